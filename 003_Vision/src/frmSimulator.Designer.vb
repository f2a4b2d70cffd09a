Imports VisionAPI

Partial Class frmSimulator
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSimulator))
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DoubleTrackPointsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HalfTrackPointsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SmoothTrackPointsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReorderSortTrackPointsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReverseTrackPointsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportTracksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.chkFrequencyHopper = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.updnTrackPauseAtEnd = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.updnNetworkDelay = New System.Windows.Forms.NumericUpDown()
        Me.lblSignalEdit = New System.Windows.Forms.LinkLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.updnDutyCycle1 = New System.Windows.Forms.NumericUpDown()
        Me.updnAltitude1 = New System.Windows.Forms.NumericUpDown()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.updnNoise1 = New System.Windows.Forms.NumericUpDown()
        Me.comboNoise1Shape = New System.Windows.Forms.ComboBox()
        Me.chkUseInterferer1 = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtInterfererLongitude1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtInterfererLatitude1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.updnInterfererBandwidth1 = New System.Windows.Forms.NumericUpDown()
        Me.updnInterfererFrequency1 = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.updnInterfererRefLevel1 = New System.Windows.Forms.NumericUpDown()
        Me.chkOmni = New System.Windows.Forms.CheckBox()
        Me.chkAmplitudeModulation = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.updnDutyCycle2 = New System.Windows.Forms.NumericUpDown()
        Me.updnAltitude2 = New System.Windows.Forms.NumericUpDown()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.updnNoise2 = New System.Windows.Forms.NumericUpDown()
        Me.comboNoise2Shape = New System.Windows.Forms.ComboBox()
        Me.chkUseInterferer2 = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtInterfererLongitude2 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtInterfererLatitude2 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.updnInterfererBandwidth2 = New System.Windows.Forms.NumericUpDown()
        Me.updnInterfererFrequency2 = New System.Windows.Forms.NumericUpDown()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.updnInterfererRefLevel2 = New System.Windows.Forms.NumericUpDown()
        Me.comboSignalPattern = New System.Windows.Forms.ComboBox()
        Me.txtOptions = New System.Windows.Forms.TextBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.chkSource1Mobile = New System.Windows.Forms.CheckBox()
        Me.chkSource1 = New System.Windows.Forms.CheckBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.chkSource2Mobile = New System.Windows.Forms.CheckBox()
        Me.chkSource2 = New System.Windows.Forms.CheckBox()
        Me.lnklblPower = New System.Windows.Forms.LinkLabel()
        Me.bttn9024X = New System.Windows.Forms.Button()
        Me.bttn9023W = New System.Windows.Forms.Button()
        Me.bttn9022V = New System.Windows.Forms.Button()
        Me.bttn9021U = New System.Windows.Forms.Button()
        Me.bttn9020T = New System.Windows.Forms.Button()
        Me.bttn9019S = New System.Windows.Forms.Button()
        Me.bttn9018R = New System.Windows.Forms.Button()
        Me.bttn9017Q = New System.Windows.Forms.Button()
        Me.bttn9016P = New System.Windows.Forms.Button()
        Me.bttn9015O = New System.Windows.Forms.Button()
        Me.bttn9014N = New System.Windows.Forms.Button()
        Me.bttn9013M = New System.Windows.Forms.Button()
        Me.bttn9012L = New System.Windows.Forms.Button()
        Me.bttn9011K = New System.Windows.Forms.Button()
        Me.bttn9010J = New System.Windows.Forms.Button()
        Me.bttn9009I = New System.Windows.Forms.Button()
        Me.bttn9008H = New System.Windows.Forms.Button()
        Me.bttn9007G = New System.Windows.Forms.Button()
        Me.bttn9006F = New System.Windows.Forms.Button()
        Me.bttn9005E = New System.Windows.Forms.Button()
        Me.bttn9004D = New System.Windows.Forms.Button()
        Me.bttn9003C = New System.Windows.Forms.Button()
        Me.bttn9002B = New System.Windows.Forms.Button()
        Me.bttn9001A = New System.Windows.Forms.Button()
        Me.lbl9024 = New System.Windows.Forms.Label()
        Me.lbl9023 = New System.Windows.Forms.Label()
        Me.lbl9022 = New System.Windows.Forms.Label()
        Me.lbl9021 = New System.Windows.Forms.Label()
        Me.lbl9020 = New System.Windows.Forms.Label()
        Me.lbl9019 = New System.Windows.Forms.Label()
        Me.lbl9024Pwr = New System.Windows.Forms.Label()
        Me.lbl9023Pwr = New System.Windows.Forms.Label()
        Me.lbl9022Pwr = New System.Windows.Forms.Label()
        Me.lbl9021Pwr = New System.Windows.Forms.Label()
        Me.lbl9020Pwr = New System.Windows.Forms.Label()
        Me.lbl9019Pwr = New System.Windows.Forms.Label()
        Me.txt9024GPS = New System.Windows.Forms.TextBox()
        Me.txt9023GPS = New System.Windows.Forms.TextBox()
        Me.txt9022GPS = New System.Windows.Forms.TextBox()
        Me.txt9021GPS = New System.Windows.Forms.TextBox()
        Me.txt9020GPS = New System.Windows.Forms.TextBox()
        Me.txt9019GPS = New System.Windows.Forms.TextBox()
        Me.lbl9018 = New System.Windows.Forms.Label()
        Me.lbl9017 = New System.Windows.Forms.Label()
        Me.lbl9016 = New System.Windows.Forms.Label()
        Me.lbl9015 = New System.Windows.Forms.Label()
        Me.lbl9014 = New System.Windows.Forms.Label()
        Me.lbl9013 = New System.Windows.Forms.Label()
        Me.lbl9012 = New System.Windows.Forms.Label()
        Me.lbl9011 = New System.Windows.Forms.Label()
        Me.lbl9010 = New System.Windows.Forms.Label()
        Me.lbl9018Pwr = New System.Windows.Forms.Label()
        Me.lbl9017Pwr = New System.Windows.Forms.Label()
        Me.lbl9016Pwr = New System.Windows.Forms.Label()
        Me.lbl9015Pwr = New System.Windows.Forms.Label()
        Me.lbl9014Pwr = New System.Windows.Forms.Label()
        Me.lbl9013Pwr = New System.Windows.Forms.Label()
        Me.lbl9012Pwr = New System.Windows.Forms.Label()
        Me.lbl9011Pwr = New System.Windows.Forms.Label()
        Me.lbl9010Pwr = New System.Windows.Forms.Label()
        Me.txt9018GPS = New System.Windows.Forms.TextBox()
        Me.txt9017GPS = New System.Windows.Forms.TextBox()
        Me.txt9016GPS = New System.Windows.Forms.TextBox()
        Me.txt9015GPS = New System.Windows.Forms.TextBox()
        Me.txt9014GPS = New System.Windows.Forms.TextBox()
        Me.txt9013GPS = New System.Windows.Forms.TextBox()
        Me.txt9012GPS = New System.Windows.Forms.TextBox()
        Me.txt9011GPS = New System.Windows.Forms.TextBox()
        Me.txt9010GPS = New System.Windows.Forms.TextBox()
        Me.lbl9009 = New System.Windows.Forms.Label()
        Me.lbl9008 = New System.Windows.Forms.Label()
        Me.lbl9007 = New System.Windows.Forms.Label()
        Me.lbl9006 = New System.Windows.Forms.Label()
        Me.lbl9005 = New System.Windows.Forms.Label()
        Me.lbl9004 = New System.Windows.Forms.Label()
        Me.lbl9003 = New System.Windows.Forms.Label()
        Me.lbl9002 = New System.Windows.Forms.Label()
        Me.lbl9001 = New System.Windows.Forms.Label()
        Me.lbl9009Pwr = New System.Windows.Forms.Label()
        Me.lbl9008Pwr = New System.Windows.Forms.Label()
        Me.lbl9007Pwr = New System.Windows.Forms.Label()
        Me.lbl9006Pwr = New System.Windows.Forms.Label()
        Me.lbl9005Pwr = New System.Windows.Forms.Label()
        Me.lbl9004Pwr = New System.Windows.Forms.Label()
        Me.lbl9003Pwr = New System.Windows.Forms.Label()
        Me.lbl9002Pwr = New System.Windows.Forms.Label()
        Me.lbl9001Pwr = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt9009GPS = New System.Windows.Forms.TextBox()
        Me.txt9008GPS = New System.Windows.Forms.TextBox()
        Me.txt9007GPS = New System.Windows.Forms.TextBox()
        Me.txt9006GPS = New System.Windows.Forms.TextBox()
        Me.txt9005GPS = New System.Windows.Forms.TextBox()
        Me.txt9004GPS = New System.Windows.Forms.TextBox()
        Me.txt9003GPS = New System.Windows.Forms.TextBox()
        Me.txt9002GPS = New System.Windows.Forms.TextBox()
        Me.txt9001GPS = New System.Windows.Forms.TextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenConfiguratilonFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveConfigurationFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewConfigurationClearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TracksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearTrackListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportFromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.SortTracksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.StepThroughTracksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StepIntervalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sec1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sec2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sec3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sec5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sec10ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sec20ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.bttnTraceRestore = New System.Windows.Forms.Button()
        Me.bttnTraceReset = New System.Windows.Forms.Button()
        Me.bttnTraceSave = New System.Windows.Forms.Button()
        Me.bttnTraceClose = New System.Windows.Forms.Button()
        Me.bttnRemoveTrace = New System.Windows.Forms.Button()
        Me.bttnAddTrace = New System.Windows.Forms.Button()
        Me.bttnCaptureTrace = New System.Windows.Forms.Button()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.chkAutoSaveSignal = New System.Windows.Forms.CheckBox()
        Me.SweepGraph1 = New VisionAPI.SweepGraph()
        Me.MapFileViewer = New VisionAPI.ctlMapFileViewer()
        Me.pnlStartWarning = New System.Windows.Forms.Panel()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.bttnOkWarningAlways = New System.Windows.Forms.Button()
        Me.bttnOkWarning = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.updnTrackPauseAtEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnNetworkDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.updnDutyCycle1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnAltitude1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnNoise1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnInterfererBandwidth1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnInterfererFrequency1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnInterfererRefLevel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.updnDutyCycle2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnAltitude2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnNoise2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnInterfererBandwidth2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnInterfererFrequency2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnInterfererRefLevel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.pnlStartWarning.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.ListBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBox1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.IntegralHeight = False
        Me.ListBox1.Location = New System.Drawing.Point(0, 18)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(8, 3, 3, 3)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(143, 135)
        Me.ListBox1.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DoubleTrackPointsToolStripMenuItem, Me.HalfTrackPointsToolStripMenuItem, Me.ToolStripSeparator2, Me.SmoothTrackPointsToolStripMenuItem, Me.ReorderSortTrackPointsToolStripMenuItem, Me.ReverseTrackPointsToolStripMenuItem, Me.ToolStripSeparator3, Me.ExportTracksToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(214, 148)
        '
        'DoubleTrackPointsToolStripMenuItem
        '
        Me.DoubleTrackPointsToolStripMenuItem.Name = "DoubleTrackPointsToolStripMenuItem"
        Me.DoubleTrackPointsToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.DoubleTrackPointsToolStripMenuItem.Text = "Double Track Points"
        '
        'HalfTrackPointsToolStripMenuItem
        '
        Me.HalfTrackPointsToolStripMenuItem.Name = "HalfTrackPointsToolStripMenuItem"
        Me.HalfTrackPointsToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.HalfTrackPointsToolStripMenuItem.Text = "Half Track Points"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(210, 6)
        '
        'SmoothTrackPointsToolStripMenuItem
        '
        Me.SmoothTrackPointsToolStripMenuItem.Name = "SmoothTrackPointsToolStripMenuItem"
        Me.SmoothTrackPointsToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.SmoothTrackPointsToolStripMenuItem.Text = "Smooth Track Points"
        '
        'ReorderSortTrackPointsToolStripMenuItem
        '
        Me.ReorderSortTrackPointsToolStripMenuItem.Name = "ReorderSortTrackPointsToolStripMenuItem"
        Me.ReorderSortTrackPointsToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.ReorderSortTrackPointsToolStripMenuItem.Text = "Reorder (Sort) Track Points"
        '
        'ReverseTrackPointsToolStripMenuItem
        '
        Me.ReverseTrackPointsToolStripMenuItem.Name = "ReverseTrackPointsToolStripMenuItem"
        Me.ReverseTrackPointsToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.ReverseTrackPointsToolStripMenuItem.Text = "Reverse Track Points"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(210, 6)
        '
        'ExportTracksToolStripMenuItem
        '
        Me.ExportTracksToolStripMenuItem.Name = "ExportTracksToolStripMenuItem"
        Me.ExportTracksToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.ExportTracksToolStripMenuItem.Text = "Export Tracks"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Play")
        Me.ImageList1.Images.SetKeyName(1, "Stop")
        Me.ImageList1.Images.SetKeyName(2, "Off")
        Me.ImageList1.Images.SetKeyName(3, "On")
        Me.ImageList1.Images.SetKeyName(4, "StopHS")
        Me.ImageList1.Images.SetKeyName(5, "PlayHS")
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Controls.Add(Me.lnklblPower)
        Me.Panel1.Controls.Add(Me.bttn9024X)
        Me.Panel1.Controls.Add(Me.bttn9023W)
        Me.Panel1.Controls.Add(Me.bttn9022V)
        Me.Panel1.Controls.Add(Me.bttn9021U)
        Me.Panel1.Controls.Add(Me.bttn9020T)
        Me.Panel1.Controls.Add(Me.bttn9019S)
        Me.Panel1.Controls.Add(Me.bttn9018R)
        Me.Panel1.Controls.Add(Me.bttn9017Q)
        Me.Panel1.Controls.Add(Me.bttn9016P)
        Me.Panel1.Controls.Add(Me.bttn9015O)
        Me.Panel1.Controls.Add(Me.bttn9014N)
        Me.Panel1.Controls.Add(Me.bttn9013M)
        Me.Panel1.Controls.Add(Me.bttn9012L)
        Me.Panel1.Controls.Add(Me.bttn9011K)
        Me.Panel1.Controls.Add(Me.bttn9010J)
        Me.Panel1.Controls.Add(Me.bttn9009I)
        Me.Panel1.Controls.Add(Me.bttn9008H)
        Me.Panel1.Controls.Add(Me.bttn9007G)
        Me.Panel1.Controls.Add(Me.bttn9006F)
        Me.Panel1.Controls.Add(Me.bttn9005E)
        Me.Panel1.Controls.Add(Me.bttn9004D)
        Me.Panel1.Controls.Add(Me.bttn9003C)
        Me.Panel1.Controls.Add(Me.bttn9002B)
        Me.Panel1.Controls.Add(Me.bttn9001A)
        Me.Panel1.Controls.Add(Me.lbl9024)
        Me.Panel1.Controls.Add(Me.lbl9023)
        Me.Panel1.Controls.Add(Me.lbl9022)
        Me.Panel1.Controls.Add(Me.lbl9021)
        Me.Panel1.Controls.Add(Me.lbl9020)
        Me.Panel1.Controls.Add(Me.lbl9019)
        Me.Panel1.Controls.Add(Me.lbl9024Pwr)
        Me.Panel1.Controls.Add(Me.lbl9023Pwr)
        Me.Panel1.Controls.Add(Me.lbl9022Pwr)
        Me.Panel1.Controls.Add(Me.lbl9021Pwr)
        Me.Panel1.Controls.Add(Me.lbl9020Pwr)
        Me.Panel1.Controls.Add(Me.lbl9019Pwr)
        Me.Panel1.Controls.Add(Me.txt9024GPS)
        Me.Panel1.Controls.Add(Me.txt9023GPS)
        Me.Panel1.Controls.Add(Me.txt9022GPS)
        Me.Panel1.Controls.Add(Me.txt9021GPS)
        Me.Panel1.Controls.Add(Me.txt9020GPS)
        Me.Panel1.Controls.Add(Me.txt9019GPS)
        Me.Panel1.Controls.Add(Me.lbl9018)
        Me.Panel1.Controls.Add(Me.lbl9017)
        Me.Panel1.Controls.Add(Me.lbl9016)
        Me.Panel1.Controls.Add(Me.lbl9015)
        Me.Panel1.Controls.Add(Me.lbl9014)
        Me.Panel1.Controls.Add(Me.lbl9013)
        Me.Panel1.Controls.Add(Me.lbl9012)
        Me.Panel1.Controls.Add(Me.lbl9011)
        Me.Panel1.Controls.Add(Me.lbl9010)
        Me.Panel1.Controls.Add(Me.lbl9018Pwr)
        Me.Panel1.Controls.Add(Me.lbl9017Pwr)
        Me.Panel1.Controls.Add(Me.lbl9016Pwr)
        Me.Panel1.Controls.Add(Me.lbl9015Pwr)
        Me.Panel1.Controls.Add(Me.lbl9014Pwr)
        Me.Panel1.Controls.Add(Me.lbl9013Pwr)
        Me.Panel1.Controls.Add(Me.lbl9012Pwr)
        Me.Panel1.Controls.Add(Me.lbl9011Pwr)
        Me.Panel1.Controls.Add(Me.lbl9010Pwr)
        Me.Panel1.Controls.Add(Me.txt9018GPS)
        Me.Panel1.Controls.Add(Me.txt9017GPS)
        Me.Panel1.Controls.Add(Me.txt9016GPS)
        Me.Panel1.Controls.Add(Me.txt9015GPS)
        Me.Panel1.Controls.Add(Me.txt9014GPS)
        Me.Panel1.Controls.Add(Me.txt9013GPS)
        Me.Panel1.Controls.Add(Me.txt9012GPS)
        Me.Panel1.Controls.Add(Me.txt9011GPS)
        Me.Panel1.Controls.Add(Me.txt9010GPS)
        Me.Panel1.Controls.Add(Me.lbl9009)
        Me.Panel1.Controls.Add(Me.lbl9008)
        Me.Panel1.Controls.Add(Me.lbl9007)
        Me.Panel1.Controls.Add(Me.lbl9006)
        Me.Panel1.Controls.Add(Me.lbl9005)
        Me.Panel1.Controls.Add(Me.lbl9004)
        Me.Panel1.Controls.Add(Me.lbl9003)
        Me.Panel1.Controls.Add(Me.lbl9002)
        Me.Panel1.Controls.Add(Me.lbl9001)
        Me.Panel1.Controls.Add(Me.lbl9009Pwr)
        Me.Panel1.Controls.Add(Me.lbl9008Pwr)
        Me.Panel1.Controls.Add(Me.lbl9007Pwr)
        Me.Panel1.Controls.Add(Me.lbl9006Pwr)
        Me.Panel1.Controls.Add(Me.lbl9005Pwr)
        Me.Panel1.Controls.Add(Me.lbl9004Pwr)
        Me.Panel1.Controls.Add(Me.lbl9003Pwr)
        Me.Panel1.Controls.Add(Me.lbl9002Pwr)
        Me.Panel1.Controls.Add(Me.lbl9001Pwr)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.txt9009GPS)
        Me.Panel1.Controls.Add(Me.txt9008GPS)
        Me.Panel1.Controls.Add(Me.txt9007GPS)
        Me.Panel1.Controls.Add(Me.txt9006GPS)
        Me.Panel1.Controls.Add(Me.txt9005GPS)
        Me.Panel1.Controls.Add(Me.txt9004GPS)
        Me.Panel1.Controls.Add(Me.txt9003GPS)
        Me.Panel1.Controls.Add(Me.txt9002GPS)
        Me.Panel1.Controls.Add(Me.txt9001GPS)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.Panel1.Size = New System.Drawing.Size(403, 603)
        Me.Panel1.TabIndex = 18
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label22)
        Me.Panel2.Controls.Add(Me.chkFrequencyHopper)
        Me.Panel2.Controls.Add(Me.Label21)
        Me.Panel2.Controls.Add(Me.updnTrackPauseAtEnd)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.updnNetworkDelay)
        Me.Panel2.Controls.Add(Me.lblSignalEdit)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Controls.Add(Me.chkOmni)
        Me.Panel2.Controls.Add(Me.chkAmplitudeModulation)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.comboSignalPattern)
        Me.Panel2.Controls.Add(Me.txtOptions)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 321)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(401, 278)
        Me.Panel2.TabIndex = 22
        '
        'Label22
        '
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label22.Location = New System.Drawing.Point(8, 223)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(384, 2)
        Me.Label22.TabIndex = 146
        '
        'chkFrequencyHopper
        '
        Me.chkFrequencyHopper.AutoSize = True
        Me.chkFrequencyHopper.Location = New System.Drawing.Point(254, 204)
        Me.chkFrequencyHopper.Name = "chkFrequencyHopper"
        Me.chkFrequencyHopper.Size = New System.Drawing.Size(114, 17)
        Me.chkFrequencyHopper.TabIndex = 145
        Me.chkFrequencyHopper.Text = "Frequency Hopper"
        Me.ToolTip1.SetToolTip(Me.chkFrequencyHopper, "Add a frequency hopping signal.")
        Me.chkFrequencyHopper.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(7, 231)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(131, 13)
        Me.Label21.TabIndex = 143
        Me.Label21.Text = "Track Restart Delay (sec):"
        '
        'updnTrackPauseAtEnd
        '
        Me.updnTrackPauseAtEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.updnTrackPauseAtEnd.Location = New System.Drawing.Point(143, 231)
        Me.updnTrackPauseAtEnd.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.updnTrackPauseAtEnd.Name = "updnTrackPauseAtEnd"
        Me.updnTrackPauseAtEnd.Size = New System.Drawing.Size(40, 20)
        Me.updnTrackPauseAtEnd.TabIndex = 144
        Me.updnTrackPauseAtEnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnTrackPauseAtEnd.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(217, 231)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 13)
        Me.Label2.TabIndex = 141
        Me.Label2.Text = "IQ Download Delay (sec):"
        '
        'updnNetworkDelay
        '
        Me.updnNetworkDelay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.updnNetworkDelay.Location = New System.Drawing.Point(353, 231)
        Me.updnNetworkDelay.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.updnNetworkDelay.Name = "updnNetworkDelay"
        Me.updnNetworkDelay.Size = New System.Drawing.Size(40, 20)
        Me.updnNetworkDelay.TabIndex = 142
        Me.updnNetworkDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnNetworkDelay.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'lblSignalEdit
        '
        Me.lblSignalEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSignalEdit.AutoSize = True
        Me.lblSignalEdit.Location = New System.Drawing.Point(246, 258)
        Me.lblSignalEdit.Name = "lblSignalEdit"
        Me.lblSignalEdit.Size = New System.Drawing.Size(39, 13)
        Me.lblSignalEdit.TabIndex = 140
        Me.lblSignalEdit.TabStop = True
        Me.lblSignalEdit.Text = "Signal:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.updnDutyCycle1)
        Me.GroupBox1.Controls.Add(Me.updnAltitude1)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.updnNoise1)
        Me.GroupBox1.Controls.Add(Me.comboNoise1Shape)
        Me.GroupBox1.Controls.Add(Me.chkUseInterferer1)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txtInterfererLongitude1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtInterfererLatitude1)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.updnInterfererBandwidth1)
        Me.GroupBox1.Controls.Add(Me.updnInterfererFrequency1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.updnInterfererRefLevel1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(7, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(190, 197)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Interferer 1 Configuration"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(11, 174)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(78, 13)
        Me.Label19.TabIndex = 54
        Me.Label19.Text = "Duty Cycle (%):"
        '
        'updnDutyCycle1
        '
        Me.updnDutyCycle1.Location = New System.Drawing.Point(121, 172)
        Me.updnDutyCycle1.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.updnDutyCycle1.Name = "updnDutyCycle1"
        Me.updnDutyCycle1.Size = New System.Drawing.Size(57, 20)
        Me.updnDutyCycle1.TabIndex = 55
        Me.updnDutyCycle1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnDutyCycle1.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'updnAltitude1
        '
        Me.updnAltitude1.Location = New System.Drawing.Point(121, 61)
        Me.updnAltitude1.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.updnAltitude1.Name = "updnAltitude1"
        Me.updnAltitude1.Size = New System.Drawing.Size(57, 20)
        Me.updnAltitude1.TabIndex = 53
        Me.updnAltitude1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(11, 63)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(45, 13)
        Me.Label17.TabIndex = 49
        Me.Label17.Text = "Altitude:"
        '
        'updnNoise1
        '
        Me.updnNoise1.Location = New System.Drawing.Point(53, 149)
        Me.updnNoise1.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.updnNoise1.Name = "updnNoise1"
        Me.updnNoise1.Size = New System.Drawing.Size(35, 20)
        Me.updnNoise1.TabIndex = 48
        Me.updnNoise1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'comboNoise1Shape
        '
        Me.comboNoise1Shape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboNoise1Shape.FormattingEnabled = True
        Me.comboNoise1Shape.Items.AddRange(New Object() {"Gaussian", "Square"})
        Me.comboNoise1Shape.Location = New System.Drawing.Point(98, 149)
        Me.comboNoise1Shape.Name = "comboNoise1Shape"
        Me.comboNoise1Shape.Size = New System.Drawing.Size(80, 21)
        Me.comboNoise1Shape.TabIndex = 47
        '
        'chkUseInterferer1
        '
        Me.chkUseInterferer1.AutoSize = True
        Me.chkUseInterferer1.Checked = True
        Me.chkUseInterferer1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseInterferer1.Location = New System.Drawing.Point(13, 128)
        Me.chkUseInterferer1.Name = "chkUseInterferer1"
        Me.chkUseInterferer1.Size = New System.Drawing.Size(105, 17)
        Me.chkUseInterferer1.TabIndex = 40
        Me.chkUseInterferer1.Text = "Amplitude (dBm):"
        Me.chkUseInterferer1.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(11, 151)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(37, 13)
        Me.Label11.TabIndex = 36
        Me.Label11.Text = "Noise:"
        '
        'txtInterfererLongitude1
        '
        Me.txtInterfererLongitude1.Location = New System.Drawing.Point(100, 39)
        Me.txtInterfererLongitude1.Name = "txtInterfererLongitude1"
        Me.txtInterfererLongitude1.Size = New System.Drawing.Size(78, 20)
        Me.txtInterfererLongitude1.TabIndex = 27
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 42)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Longitude:"
        '
        'txtInterfererLatitude1
        '
        Me.txtInterfererLatitude1.Location = New System.Drawing.Point(100, 18)
        Me.txtInterfererLatitude1.Name = "txtInterfererLatitude1"
        Me.txtInterfererLatitude1.Size = New System.Drawing.Size(78, 20)
        Me.txtInterfererLatitude1.TabIndex = 25
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 13)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Latitude:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Frequency (MHz):"
        '
        'updnInterfererBandwidth1
        '
        Me.updnInterfererBandwidth1.Location = New System.Drawing.Point(121, 105)
        Me.updnInterfererBandwidth1.Maximum = New Decimal(New Integer() {250000, 0, 0, 0})
        Me.updnInterfererBandwidth1.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.updnInterfererBandwidth1.Name = "updnInterfererBandwidth1"
        Me.updnInterfererBandwidth1.Size = New System.Drawing.Size(57, 20)
        Me.updnInterfererBandwidth1.TabIndex = 23
        Me.updnInterfererBandwidth1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnInterfererBandwidth1.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'updnInterfererFrequency1
        '
        Me.updnInterfererFrequency1.Location = New System.Drawing.Point(121, 83)
        Me.updnInterfererFrequency1.Maximum = New Decimal(New Integer() {6000, 0, 0, 0})
        Me.updnInterfererFrequency1.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.updnInterfererFrequency1.Name = "updnInterfererFrequency1"
        Me.updnInterfererFrequency1.Size = New System.Drawing.Size(57, 20)
        Me.updnInterfererFrequency1.TabIndex = 19
        Me.updnInterfererFrequency1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnInterfererFrequency1.Value = New Decimal(New Integer() {650, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Bandwidth (kHz):"
        '
        'updnInterfererRefLevel1
        '
        Me.updnInterfererRefLevel1.Location = New System.Drawing.Point(133, 127)
        Me.updnInterfererRefLevel1.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.updnInterfererRefLevel1.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.updnInterfererRefLevel1.Name = "updnInterfererRefLevel1"
        Me.updnInterfererRefLevel1.Size = New System.Drawing.Size(45, 20)
        Me.updnInterfererRefLevel1.TabIndex = 21
        Me.updnInterfererRefLevel1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnInterfererRefLevel1.Value = New Decimal(New Integer() {50, 0, 0, -2147483648})
        '
        'chkOmni
        '
        Me.chkOmni.AutoSize = True
        Me.chkOmni.Checked = True
        Me.chkOmni.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOmni.Location = New System.Drawing.Point(13, 204)
        Me.chkOmni.Name = "chkOmni"
        Me.chkOmni.Size = New System.Drawing.Size(98, 17)
        Me.chkOmni.TabIndex = 29
        Me.chkOmni.Text = "Omni Antennas"
        Me.ToolTip1.SetToolTip(Me.chkOmni, "Assume omni-directional antennas.  If not selected, then the interference power " &
        "depends on the direction between the source and the receiver.")
        Me.chkOmni.UseVisualStyleBackColor = True
        '
        'chkAmplitudeModulation
        '
        Me.chkAmplitudeModulation.AutoSize = True
        Me.chkAmplitudeModulation.Location = New System.Drawing.Point(138, 204)
        Me.chkAmplitudeModulation.Name = "chkAmplitudeModulation"
        Me.chkAmplitudeModulation.Size = New System.Drawing.Size(97, 17)
        Me.chkAmplitudeModulation.TabIndex = 32
        Me.chkAmplitudeModulation.Text = "AM Modulation"
        Me.ToolTip1.SetToolTip(Me.chkAmplitudeModulation, "Modulate the amplitude of the interference signal")
        Me.chkAmplitudeModulation.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.updnDutyCycle2)
        Me.GroupBox2.Controls.Add(Me.updnAltitude2)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.updnNoise2)
        Me.GroupBox2.Controls.Add(Me.comboNoise2Shape)
        Me.GroupBox2.Controls.Add(Me.chkUseInterferer2)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtInterfererLongitude2)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtInterfererLatitude2)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.updnInterfererBandwidth2)
        Me.GroupBox2.Controls.Add(Me.updnInterfererFrequency2)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.updnInterfererRefLevel2)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(207, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(190, 197)
        Me.GroupBox2.TabIndex = 135
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Interferer 2 Configuration"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(11, 174)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(78, 13)
        Me.Label20.TabIndex = 56
        Me.Label20.Text = "Duty Cycle (%):"
        '
        'updnDutyCycle2
        '
        Me.updnDutyCycle2.Location = New System.Drawing.Point(121, 172)
        Me.updnDutyCycle2.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.updnDutyCycle2.Name = "updnDutyCycle2"
        Me.updnDutyCycle2.Size = New System.Drawing.Size(57, 20)
        Me.updnDutyCycle2.TabIndex = 57
        Me.updnDutyCycle2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnDutyCycle2.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'updnAltitude2
        '
        Me.updnAltitude2.Location = New System.Drawing.Point(121, 61)
        Me.updnAltitude2.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.updnAltitude2.Name = "updnAltitude2"
        Me.updnAltitude2.Size = New System.Drawing.Size(57, 20)
        Me.updnAltitude2.TabIndex = 52
        Me.updnAltitude2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(11, 63)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(45, 13)
        Me.Label18.TabIndex = 51
        Me.Label18.Text = "Altitude:"
        '
        'updnNoise2
        '
        Me.updnNoise2.Location = New System.Drawing.Point(53, 149)
        Me.updnNoise2.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.updnNoise2.Name = "updnNoise2"
        Me.updnNoise2.Size = New System.Drawing.Size(35, 20)
        Me.updnNoise2.TabIndex = 48
        Me.updnNoise2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'comboNoise2Shape
        '
        Me.comboNoise2Shape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboNoise2Shape.FormattingEnabled = True
        Me.comboNoise2Shape.Items.AddRange(New Object() {"Gaussian", "Square"})
        Me.comboNoise2Shape.Location = New System.Drawing.Point(98, 149)
        Me.comboNoise2Shape.Name = "comboNoise2Shape"
        Me.comboNoise2Shape.Size = New System.Drawing.Size(80, 21)
        Me.comboNoise2Shape.TabIndex = 47
        '
        'chkUseInterferer2
        '
        Me.chkUseInterferer2.AutoSize = True
        Me.chkUseInterferer2.Location = New System.Drawing.Point(13, 128)
        Me.chkUseInterferer2.Name = "chkUseInterferer2"
        Me.chkUseInterferer2.Size = New System.Drawing.Size(105, 17)
        Me.chkUseInterferer2.TabIndex = 40
        Me.chkUseInterferer2.Text = "Amplitude (dBm):"
        Me.chkUseInterferer2.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 151)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 13)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "Noise:"
        '
        'txtInterfererLongitude2
        '
        Me.txtInterfererLongitude2.Location = New System.Drawing.Point(100, 39)
        Me.txtInterfererLongitude2.Name = "txtInterfererLongitude2"
        Me.txtInterfererLongitude2.Size = New System.Drawing.Size(78, 20)
        Me.txtInterfererLongitude2.TabIndex = 27
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(11, 42)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(57, 13)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "Longitude:"
        '
        'txtInterfererLatitude2
        '
        Me.txtInterfererLatitude2.Location = New System.Drawing.Point(100, 18)
        Me.txtInterfererLatitude2.Name = "txtInterfererLatitude2"
        Me.txtInterfererLatitude2.Size = New System.Drawing.Size(78, 20)
        Me.txtInterfererLatitude2.TabIndex = 25
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(11, 21)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 13)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Latitude:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(11, 85)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(91, 13)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Frequency (MHz):"
        '
        'updnInterfererBandwidth2
        '
        Me.updnInterfererBandwidth2.Location = New System.Drawing.Point(121, 105)
        Me.updnInterfererBandwidth2.Maximum = New Decimal(New Integer() {250000, 0, 0, 0})
        Me.updnInterfererBandwidth2.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.updnInterfererBandwidth2.Name = "updnInterfererBandwidth2"
        Me.updnInterfererBandwidth2.Size = New System.Drawing.Size(57, 20)
        Me.updnInterfererBandwidth2.TabIndex = 23
        Me.updnInterfererBandwidth2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnInterfererBandwidth2.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'updnInterfererFrequency2
        '
        Me.updnInterfererFrequency2.Location = New System.Drawing.Point(121, 83)
        Me.updnInterfererFrequency2.Maximum = New Decimal(New Integer() {6000, 0, 0, 0})
        Me.updnInterfererFrequency2.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.updnInterfererFrequency2.Name = "updnInterfererFrequency2"
        Me.updnInterfererFrequency2.Size = New System.Drawing.Size(57, 20)
        Me.updnInterfererFrequency2.TabIndex = 19
        Me.updnInterfererFrequency2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnInterfererFrequency2.Value = New Decimal(New Integer() {650, 0, 0, 0})
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(11, 107)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(88, 13)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "Bandwidth (kHz):"
        '
        'updnInterfererRefLevel2
        '
        Me.updnInterfererRefLevel2.Location = New System.Drawing.Point(133, 127)
        Me.updnInterfererRefLevel2.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.updnInterfererRefLevel2.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.updnInterfererRefLevel2.Name = "updnInterfererRefLevel2"
        Me.updnInterfererRefLevel2.Size = New System.Drawing.Size(45, 20)
        Me.updnInterfererRefLevel2.TabIndex = 21
        Me.updnInterfererRefLevel2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnInterfererRefLevel2.Value = New Decimal(New Integer() {50, 0, 0, -2147483648})
        '
        'comboSignalPattern
        '
        Me.comboSignalPattern.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.comboSignalPattern.FormattingEnabled = True
        Me.comboSignalPattern.Items.AddRange(New Object() {"Default"})
        Me.comboSignalPattern.Location = New System.Drawing.Point(288, 255)
        Me.comboSignalPattern.Name = "comboSignalPattern"
        Me.comboSignalPattern.Size = New System.Drawing.Size(105, 21)
        Me.comboSignalPattern.TabIndex = 44
        Me.ToolTip1.SetToolTip(Me.comboSignalPattern, "Signal list. Select to change the base signal for each sweep.")
        '
        'txtOptions
        '
        Me.txtOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtOptions.Location = New System.Drawing.Point(60, 255)
        Me.txtOptions.Name = "txtOptions"
        Me.txtOptions.Size = New System.Drawing.Size(165, 20)
        Me.txtOptions.TabIndex = 38
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(253, 5)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ListBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel4)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListBox2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel5)
        Me.SplitContainer1.Size = New System.Drawing.Size(143, 293)
        Me.SplitContainer1.SplitterDistance = 153
        Me.SplitContainer1.TabIndex = 22
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.chkSource1Mobile)
        Me.Panel4.Controls.Add(Me.chkSource1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(143, 18)
        Me.Panel4.TabIndex = 2
        '
        'chkSource1Mobile
        '
        Me.chkSource1Mobile.AutoSize = True
        Me.chkSource1Mobile.Checked = True
        Me.chkSource1Mobile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSource1Mobile.Location = New System.Drawing.Point(85, 1)
        Me.chkSource1Mobile.Name = "chkSource1Mobile"
        Me.chkSource1Mobile.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkSource1Mobile.Size = New System.Drawing.Size(57, 17)
        Me.chkSource1Mobile.TabIndex = 2
        Me.chkSource1Mobile.Text = "Mobile"
        Me.ToolTip1.SetToolTip(Me.chkSource1Mobile, "Check to allow interferer 1 to move automatically")
        Me.chkSource1Mobile.UseVisualStyleBackColor = True
        '
        'chkSource1
        '
        Me.chkSource1.AutoSize = True
        Me.chkSource1.Location = New System.Drawing.Point(1, 1)
        Me.chkSource1.Name = "chkSource1"
        Me.chkSource1.Size = New System.Drawing.Size(69, 17)
        Me.chkSource1.TabIndex = 1
        Me.chkSource1.Text = "Source 1"
        Me.ToolTip1.SetToolTip(Me.chkSource1, "Check to display and activate interferer 1")
        Me.chkSource1.UseVisualStyleBackColor = True
        '
        'ListBox2
        '
        Me.ListBox2.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.ListBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBox2.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.IntegralHeight = False
        Me.ListBox2.Location = New System.Drawing.Point(0, 18)
        Me.ListBox2.Margin = New System.Windows.Forms.Padding(8, 3, 3, 3)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(143, 118)
        Me.ListBox2.TabIndex = 1
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.chkSource2Mobile)
        Me.Panel5.Controls.Add(Me.chkSource2)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(143, 18)
        Me.Panel5.TabIndex = 3
        '
        'chkSource2Mobile
        '
        Me.chkSource2Mobile.AutoSize = True
        Me.chkSource2Mobile.Checked = True
        Me.chkSource2Mobile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSource2Mobile.Location = New System.Drawing.Point(85, 1)
        Me.chkSource2Mobile.Name = "chkSource2Mobile"
        Me.chkSource2Mobile.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkSource2Mobile.Size = New System.Drawing.Size(57, 17)
        Me.chkSource2Mobile.TabIndex = 2
        Me.chkSource2Mobile.Text = "Mobile"
        Me.ToolTip1.SetToolTip(Me.chkSource2Mobile, "Check to allow interferer 2 to move automatically")
        Me.chkSource2Mobile.UseVisualStyleBackColor = True
        '
        'chkSource2
        '
        Me.chkSource2.AutoSize = True
        Me.chkSource2.Location = New System.Drawing.Point(1, 1)
        Me.chkSource2.Name = "chkSource2"
        Me.chkSource2.Size = New System.Drawing.Size(69, 17)
        Me.chkSource2.TabIndex = 2
        Me.chkSource2.Text = "Source 2"
        Me.ToolTip1.SetToolTip(Me.chkSource2, "Check to display and activate interferer 2")
        Me.chkSource2.UseVisualStyleBackColor = True
        '
        'lnklblPower
        '
        Me.lnklblPower.AutoSize = True
        Me.lnklblPower.Location = New System.Drawing.Point(210, 6)
        Me.lnklblPower.Name = "lnklblPower"
        Me.lnklblPower.Size = New System.Drawing.Size(37, 13)
        Me.lnklblPower.TabIndex = 134
        Me.lnklblPower.TabStop = True
        Me.lnklblPower.Text = "Power"
        '
        'bttn9024X
        '
        Me.bttn9024X.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9024X.FlatAppearance.BorderSize = 0
        Me.bttn9024X.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9024X.Location = New System.Drawing.Point(4, 484)
        Me.bttn9024X.Name = "bttn9024X"
        Me.bttn9024X.Size = New System.Drawing.Size(18, 19)
        Me.bttn9024X.TabIndex = 133
        Me.bttn9024X.Text = "X"
        Me.bttn9024X.UseVisualStyleBackColor = False
        '
        'bttn9023W
        '
        Me.bttn9023W.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9023W.FlatAppearance.BorderSize = 0
        Me.bttn9023W.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9023W.Location = New System.Drawing.Point(4, 464)
        Me.bttn9023W.Name = "bttn9023W"
        Me.bttn9023W.Size = New System.Drawing.Size(18, 19)
        Me.bttn9023W.TabIndex = 132
        Me.bttn9023W.Text = "W"
        Me.bttn9023W.UseVisualStyleBackColor = False
        '
        'bttn9022V
        '
        Me.bttn9022V.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9022V.FlatAppearance.BorderSize = 0
        Me.bttn9022V.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9022V.Location = New System.Drawing.Point(4, 444)
        Me.bttn9022V.Name = "bttn9022V"
        Me.bttn9022V.Size = New System.Drawing.Size(18, 19)
        Me.bttn9022V.TabIndex = 131
        Me.bttn9022V.Text = "V"
        Me.bttn9022V.UseVisualStyleBackColor = False
        '
        'bttn9021U
        '
        Me.bttn9021U.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9021U.FlatAppearance.BorderSize = 0
        Me.bttn9021U.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9021U.Location = New System.Drawing.Point(4, 424)
        Me.bttn9021U.Name = "bttn9021U"
        Me.bttn9021U.Size = New System.Drawing.Size(18, 19)
        Me.bttn9021U.TabIndex = 130
        Me.bttn9021U.Text = "U"
        Me.bttn9021U.UseVisualStyleBackColor = False
        '
        'bttn9020T
        '
        Me.bttn9020T.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9020T.FlatAppearance.BorderSize = 0
        Me.bttn9020T.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9020T.Location = New System.Drawing.Point(4, 404)
        Me.bttn9020T.Name = "bttn9020T"
        Me.bttn9020T.Size = New System.Drawing.Size(18, 19)
        Me.bttn9020T.TabIndex = 129
        Me.bttn9020T.Text = "T"
        Me.bttn9020T.UseVisualStyleBackColor = False
        '
        'bttn9019S
        '
        Me.bttn9019S.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9019S.FlatAppearance.BorderSize = 0
        Me.bttn9019S.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9019S.Location = New System.Drawing.Point(4, 384)
        Me.bttn9019S.Name = "bttn9019S"
        Me.bttn9019S.Size = New System.Drawing.Size(18, 19)
        Me.bttn9019S.TabIndex = 128
        Me.bttn9019S.Text = "S"
        Me.bttn9019S.UseVisualStyleBackColor = False
        '
        'bttn9018R
        '
        Me.bttn9018R.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9018R.FlatAppearance.BorderSize = 0
        Me.bttn9018R.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9018R.Location = New System.Drawing.Point(4, 364)
        Me.bttn9018R.Name = "bttn9018R"
        Me.bttn9018R.Size = New System.Drawing.Size(18, 19)
        Me.bttn9018R.TabIndex = 127
        Me.bttn9018R.Text = "R"
        Me.bttn9018R.UseVisualStyleBackColor = False
        '
        'bttn9017Q
        '
        Me.bttn9017Q.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9017Q.FlatAppearance.BorderSize = 0
        Me.bttn9017Q.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9017Q.Location = New System.Drawing.Point(4, 344)
        Me.bttn9017Q.Name = "bttn9017Q"
        Me.bttn9017Q.Size = New System.Drawing.Size(18, 19)
        Me.bttn9017Q.TabIndex = 126
        Me.bttn9017Q.Text = "Q"
        Me.bttn9017Q.UseVisualStyleBackColor = False
        '
        'bttn9016P
        '
        Me.bttn9016P.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9016P.FlatAppearance.BorderSize = 0
        Me.bttn9016P.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9016P.Location = New System.Drawing.Point(4, 324)
        Me.bttn9016P.Name = "bttn9016P"
        Me.bttn9016P.Size = New System.Drawing.Size(18, 19)
        Me.bttn9016P.TabIndex = 125
        Me.bttn9016P.Text = "P"
        Me.bttn9016P.UseVisualStyleBackColor = False
        '
        'bttn9015O
        '
        Me.bttn9015O.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9015O.FlatAppearance.BorderSize = 0
        Me.bttn9015O.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9015O.Location = New System.Drawing.Point(4, 304)
        Me.bttn9015O.Name = "bttn9015O"
        Me.bttn9015O.Size = New System.Drawing.Size(18, 19)
        Me.bttn9015O.TabIndex = 124
        Me.bttn9015O.Text = "O"
        Me.bttn9015O.UseVisualStyleBackColor = False
        '
        'bttn9014N
        '
        Me.bttn9014N.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9014N.FlatAppearance.BorderSize = 0
        Me.bttn9014N.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9014N.Location = New System.Drawing.Point(4, 284)
        Me.bttn9014N.Name = "bttn9014N"
        Me.bttn9014N.Size = New System.Drawing.Size(18, 19)
        Me.bttn9014N.TabIndex = 123
        Me.bttn9014N.Text = "N"
        Me.bttn9014N.UseVisualStyleBackColor = False
        '
        'bttn9013M
        '
        Me.bttn9013M.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9013M.FlatAppearance.BorderSize = 0
        Me.bttn9013M.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9013M.Location = New System.Drawing.Point(4, 264)
        Me.bttn9013M.Name = "bttn9013M"
        Me.bttn9013M.Size = New System.Drawing.Size(18, 19)
        Me.bttn9013M.TabIndex = 122
        Me.bttn9013M.Text = "M"
        Me.bttn9013M.UseVisualStyleBackColor = False
        '
        'bttn9012L
        '
        Me.bttn9012L.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9012L.FlatAppearance.BorderSize = 0
        Me.bttn9012L.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9012L.Location = New System.Drawing.Point(4, 244)
        Me.bttn9012L.Name = "bttn9012L"
        Me.bttn9012L.Size = New System.Drawing.Size(18, 19)
        Me.bttn9012L.TabIndex = 121
        Me.bttn9012L.Text = "L"
        Me.bttn9012L.UseVisualStyleBackColor = False
        '
        'bttn9011K
        '
        Me.bttn9011K.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9011K.FlatAppearance.BorderSize = 0
        Me.bttn9011K.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9011K.Location = New System.Drawing.Point(4, 224)
        Me.bttn9011K.Name = "bttn9011K"
        Me.bttn9011K.Size = New System.Drawing.Size(18, 19)
        Me.bttn9011K.TabIndex = 120
        Me.bttn9011K.Text = "K"
        Me.bttn9011K.UseVisualStyleBackColor = False
        '
        'bttn9010J
        '
        Me.bttn9010J.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9010J.FlatAppearance.BorderSize = 0
        Me.bttn9010J.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9010J.Location = New System.Drawing.Point(4, 204)
        Me.bttn9010J.Name = "bttn9010J"
        Me.bttn9010J.Size = New System.Drawing.Size(18, 19)
        Me.bttn9010J.TabIndex = 119
        Me.bttn9010J.Text = "J"
        Me.bttn9010J.UseVisualStyleBackColor = False
        '
        'bttn9009I
        '
        Me.bttn9009I.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9009I.FlatAppearance.BorderSize = 0
        Me.bttn9009I.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9009I.Location = New System.Drawing.Point(4, 184)
        Me.bttn9009I.Name = "bttn9009I"
        Me.bttn9009I.Size = New System.Drawing.Size(18, 19)
        Me.bttn9009I.TabIndex = 118
        Me.bttn9009I.Text = "I"
        Me.bttn9009I.UseVisualStyleBackColor = False
        '
        'bttn9008H
        '
        Me.bttn9008H.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9008H.FlatAppearance.BorderSize = 0
        Me.bttn9008H.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9008H.Location = New System.Drawing.Point(4, 164)
        Me.bttn9008H.Name = "bttn9008H"
        Me.bttn9008H.Size = New System.Drawing.Size(18, 19)
        Me.bttn9008H.TabIndex = 117
        Me.bttn9008H.Text = "H"
        Me.bttn9008H.UseVisualStyleBackColor = False
        '
        'bttn9007G
        '
        Me.bttn9007G.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9007G.FlatAppearance.BorderSize = 0
        Me.bttn9007G.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9007G.Location = New System.Drawing.Point(4, 144)
        Me.bttn9007G.Name = "bttn9007G"
        Me.bttn9007G.Size = New System.Drawing.Size(18, 19)
        Me.bttn9007G.TabIndex = 116
        Me.bttn9007G.Text = "G"
        Me.bttn9007G.UseVisualStyleBackColor = False
        '
        'bttn9006F
        '
        Me.bttn9006F.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9006F.FlatAppearance.BorderSize = 0
        Me.bttn9006F.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9006F.Location = New System.Drawing.Point(4, 124)
        Me.bttn9006F.Name = "bttn9006F"
        Me.bttn9006F.Size = New System.Drawing.Size(18, 19)
        Me.bttn9006F.TabIndex = 115
        Me.bttn9006F.Text = "F"
        Me.bttn9006F.UseVisualStyleBackColor = False
        '
        'bttn9005E
        '
        Me.bttn9005E.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9005E.FlatAppearance.BorderSize = 0
        Me.bttn9005E.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9005E.Location = New System.Drawing.Point(4, 104)
        Me.bttn9005E.Name = "bttn9005E"
        Me.bttn9005E.Size = New System.Drawing.Size(18, 19)
        Me.bttn9005E.TabIndex = 114
        Me.bttn9005E.Text = "E"
        Me.bttn9005E.UseVisualStyleBackColor = False
        '
        'bttn9004D
        '
        Me.bttn9004D.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9004D.FlatAppearance.BorderSize = 0
        Me.bttn9004D.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9004D.Location = New System.Drawing.Point(4, 84)
        Me.bttn9004D.Name = "bttn9004D"
        Me.bttn9004D.Size = New System.Drawing.Size(18, 19)
        Me.bttn9004D.TabIndex = 113
        Me.bttn9004D.Text = "D"
        Me.bttn9004D.UseVisualStyleBackColor = False
        '
        'bttn9003C
        '
        Me.bttn9003C.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9003C.FlatAppearance.BorderSize = 0
        Me.bttn9003C.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9003C.Location = New System.Drawing.Point(4, 64)
        Me.bttn9003C.Name = "bttn9003C"
        Me.bttn9003C.Size = New System.Drawing.Size(18, 19)
        Me.bttn9003C.TabIndex = 112
        Me.bttn9003C.Text = "C"
        Me.bttn9003C.UseVisualStyleBackColor = False
        '
        'bttn9002B
        '
        Me.bttn9002B.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9002B.FlatAppearance.BorderSize = 0
        Me.bttn9002B.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9002B.Location = New System.Drawing.Point(4, 44)
        Me.bttn9002B.Name = "bttn9002B"
        Me.bttn9002B.Size = New System.Drawing.Size(18, 19)
        Me.bttn9002B.TabIndex = 111
        Me.bttn9002B.Text = "B"
        Me.bttn9002B.UseVisualStyleBackColor = False
        '
        'bttn9001A
        '
        Me.bttn9001A.BackColor = System.Drawing.Color.LightGreen
        Me.bttn9001A.FlatAppearance.BorderSize = 0
        Me.bttn9001A.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttn9001A.Location = New System.Drawing.Point(4, 24)
        Me.bttn9001A.Name = "bttn9001A"
        Me.bttn9001A.Size = New System.Drawing.Size(18, 19)
        Me.bttn9001A.TabIndex = 110
        Me.bttn9001A.Text = "A"
        Me.bttn9001A.UseVisualStyleBackColor = False
        '
        'lbl9024
        '
        Me.lbl9024.AutoSize = True
        Me.lbl9024.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9024.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9024.Location = New System.Drawing.Point(26, 484)
        Me.lbl9024.Name = "lbl9024"
        Me.lbl9024.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9024.Size = New System.Drawing.Size(41, 19)
        Me.lbl9024.TabIndex = 109
        Me.lbl9024.Text = "9024"
        Me.lbl9024.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9024, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9023
        '
        Me.lbl9023.AutoSize = True
        Me.lbl9023.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9023.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9023.Location = New System.Drawing.Point(26, 464)
        Me.lbl9023.Name = "lbl9023"
        Me.lbl9023.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9023.Size = New System.Drawing.Size(41, 19)
        Me.lbl9023.TabIndex = 108
        Me.lbl9023.Text = "9023"
        Me.lbl9023.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9023, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9022
        '
        Me.lbl9022.AutoSize = True
        Me.lbl9022.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9022.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9022.Location = New System.Drawing.Point(26, 444)
        Me.lbl9022.Name = "lbl9022"
        Me.lbl9022.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9022.Size = New System.Drawing.Size(41, 19)
        Me.lbl9022.TabIndex = 107
        Me.lbl9022.Text = "9022"
        Me.lbl9022.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9022, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9021
        '
        Me.lbl9021.AutoSize = True
        Me.lbl9021.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9021.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9021.Location = New System.Drawing.Point(26, 424)
        Me.lbl9021.Name = "lbl9021"
        Me.lbl9021.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9021.Size = New System.Drawing.Size(41, 19)
        Me.lbl9021.TabIndex = 106
        Me.lbl9021.Text = "9021"
        Me.lbl9021.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9021, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9020
        '
        Me.lbl9020.AutoSize = True
        Me.lbl9020.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9020.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9020.Location = New System.Drawing.Point(26, 404)
        Me.lbl9020.Name = "lbl9020"
        Me.lbl9020.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9020.Size = New System.Drawing.Size(41, 19)
        Me.lbl9020.TabIndex = 105
        Me.lbl9020.Text = "9020"
        Me.lbl9020.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9020, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9019
        '
        Me.lbl9019.AutoSize = True
        Me.lbl9019.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9019.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9019.Location = New System.Drawing.Point(26, 384)
        Me.lbl9019.Name = "lbl9019"
        Me.lbl9019.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9019.Size = New System.Drawing.Size(41, 19)
        Me.lbl9019.TabIndex = 104
        Me.lbl9019.Text = "9019"
        Me.lbl9019.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9019, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9024Pwr
        '
        Me.lbl9024Pwr.Location = New System.Drawing.Point(207, 487)
        Me.lbl9024Pwr.Name = "lbl9024Pwr"
        Me.lbl9024Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9024Pwr.TabIndex = 103
        Me.lbl9024Pwr.Text = "..."
        Me.lbl9024Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9023Pwr
        '
        Me.lbl9023Pwr.Location = New System.Drawing.Point(207, 467)
        Me.lbl9023Pwr.Name = "lbl9023Pwr"
        Me.lbl9023Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9023Pwr.TabIndex = 102
        Me.lbl9023Pwr.Text = "..."
        Me.lbl9023Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9022Pwr
        '
        Me.lbl9022Pwr.Location = New System.Drawing.Point(207, 447)
        Me.lbl9022Pwr.Name = "lbl9022Pwr"
        Me.lbl9022Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9022Pwr.TabIndex = 101
        Me.lbl9022Pwr.Text = "..."
        Me.lbl9022Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9021Pwr
        '
        Me.lbl9021Pwr.Location = New System.Drawing.Point(207, 427)
        Me.lbl9021Pwr.Name = "lbl9021Pwr"
        Me.lbl9021Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9021Pwr.TabIndex = 100
        Me.lbl9021Pwr.Text = "..."
        Me.lbl9021Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9020Pwr
        '
        Me.lbl9020Pwr.Location = New System.Drawing.Point(207, 407)
        Me.lbl9020Pwr.Name = "lbl9020Pwr"
        Me.lbl9020Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9020Pwr.TabIndex = 99
        Me.lbl9020Pwr.Text = "..."
        Me.lbl9020Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9019Pwr
        '
        Me.lbl9019Pwr.Location = New System.Drawing.Point(207, 387)
        Me.lbl9019Pwr.Name = "lbl9019Pwr"
        Me.lbl9019Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9019Pwr.TabIndex = 98
        Me.lbl9019Pwr.Text = "..."
        Me.lbl9019Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt9024GPS
        '
        Me.txt9024GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9024GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9024GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9024GPS.Location = New System.Drawing.Point(69, 484)
        Me.txt9024GPS.Name = "txt9024GPS"
        Me.txt9024GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9024GPS.TabIndex = 97
        Me.txt9024GPS.Tag = "23"
        Me.txt9024GPS.Text = "38.123456, -121.123456"
        Me.txt9024GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9023GPS
        '
        Me.txt9023GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9023GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9023GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9023GPS.Location = New System.Drawing.Point(69, 464)
        Me.txt9023GPS.Name = "txt9023GPS"
        Me.txt9023GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9023GPS.TabIndex = 96
        Me.txt9023GPS.Tag = "22"
        Me.txt9023GPS.Text = "38.123456, -121.123456"
        Me.txt9023GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9022GPS
        '
        Me.txt9022GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9022GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9022GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9022GPS.Location = New System.Drawing.Point(69, 444)
        Me.txt9022GPS.Name = "txt9022GPS"
        Me.txt9022GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9022GPS.TabIndex = 95
        Me.txt9022GPS.Tag = "21"
        Me.txt9022GPS.Text = "38.123456, -121.123456"
        Me.txt9022GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9021GPS
        '
        Me.txt9021GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9021GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9021GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9021GPS.Location = New System.Drawing.Point(69, 424)
        Me.txt9021GPS.Name = "txt9021GPS"
        Me.txt9021GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9021GPS.TabIndex = 94
        Me.txt9021GPS.Tag = "20"
        Me.txt9021GPS.Text = "38.123456, -121.123456"
        Me.txt9021GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9020GPS
        '
        Me.txt9020GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9020GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9020GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9020GPS.Location = New System.Drawing.Point(69, 404)
        Me.txt9020GPS.Name = "txt9020GPS"
        Me.txt9020GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9020GPS.TabIndex = 93
        Me.txt9020GPS.Tag = "19"
        Me.txt9020GPS.Text = "38.123456, -121.123456"
        Me.txt9020GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9019GPS
        '
        Me.txt9019GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9019GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9019GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9019GPS.Location = New System.Drawing.Point(69, 384)
        Me.txt9019GPS.Name = "txt9019GPS"
        Me.txt9019GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9019GPS.TabIndex = 92
        Me.txt9019GPS.Tag = "18"
        Me.txt9019GPS.Text = "38.123456, -121.123456"
        Me.txt9019GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl9018
        '
        Me.lbl9018.AutoSize = True
        Me.lbl9018.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9018.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9018.Location = New System.Drawing.Point(26, 364)
        Me.lbl9018.Name = "lbl9018"
        Me.lbl9018.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9018.Size = New System.Drawing.Size(41, 19)
        Me.lbl9018.TabIndex = 91
        Me.lbl9018.Text = "9018"
        Me.lbl9018.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9018, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9017
        '
        Me.lbl9017.AutoSize = True
        Me.lbl9017.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9017.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9017.Location = New System.Drawing.Point(26, 344)
        Me.lbl9017.Name = "lbl9017"
        Me.lbl9017.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9017.Size = New System.Drawing.Size(41, 19)
        Me.lbl9017.TabIndex = 90
        Me.lbl9017.Text = "9017"
        Me.lbl9017.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9017, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9016
        '
        Me.lbl9016.AutoSize = True
        Me.lbl9016.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9016.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9016.Location = New System.Drawing.Point(26, 324)
        Me.lbl9016.Name = "lbl9016"
        Me.lbl9016.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9016.Size = New System.Drawing.Size(41, 19)
        Me.lbl9016.TabIndex = 89
        Me.lbl9016.Text = "9016"
        Me.lbl9016.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9016, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9015
        '
        Me.lbl9015.AutoSize = True
        Me.lbl9015.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9015.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9015.Location = New System.Drawing.Point(26, 304)
        Me.lbl9015.Name = "lbl9015"
        Me.lbl9015.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9015.Size = New System.Drawing.Size(41, 19)
        Me.lbl9015.TabIndex = 88
        Me.lbl9015.Text = "9015"
        Me.lbl9015.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9015, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9014
        '
        Me.lbl9014.AutoSize = True
        Me.lbl9014.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9014.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9014.Location = New System.Drawing.Point(26, 284)
        Me.lbl9014.Name = "lbl9014"
        Me.lbl9014.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9014.Size = New System.Drawing.Size(41, 19)
        Me.lbl9014.TabIndex = 87
        Me.lbl9014.Text = "9014"
        Me.lbl9014.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9014, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9013
        '
        Me.lbl9013.AutoSize = True
        Me.lbl9013.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9013.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9013.Location = New System.Drawing.Point(26, 264)
        Me.lbl9013.Name = "lbl9013"
        Me.lbl9013.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9013.Size = New System.Drawing.Size(41, 19)
        Me.lbl9013.TabIndex = 86
        Me.lbl9013.Text = "9013"
        Me.lbl9013.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9013, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9012
        '
        Me.lbl9012.AutoSize = True
        Me.lbl9012.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9012.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9012.Location = New System.Drawing.Point(26, 244)
        Me.lbl9012.Name = "lbl9012"
        Me.lbl9012.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9012.Size = New System.Drawing.Size(41, 19)
        Me.lbl9012.TabIndex = 85
        Me.lbl9012.Text = "9012"
        Me.lbl9012.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9012, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9011
        '
        Me.lbl9011.AutoSize = True
        Me.lbl9011.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9011.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9011.Location = New System.Drawing.Point(26, 224)
        Me.lbl9011.Name = "lbl9011"
        Me.lbl9011.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9011.Size = New System.Drawing.Size(41, 19)
        Me.lbl9011.TabIndex = 84
        Me.lbl9011.Text = "9011"
        Me.lbl9011.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9011, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9010
        '
        Me.lbl9010.AutoSize = True
        Me.lbl9010.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9010.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9010.Location = New System.Drawing.Point(26, 204)
        Me.lbl9010.Name = "lbl9010"
        Me.lbl9010.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9010.Size = New System.Drawing.Size(41, 19)
        Me.lbl9010.TabIndex = 65
        Me.lbl9010.Text = "9010"
        Me.lbl9010.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9010, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9018Pwr
        '
        Me.lbl9018Pwr.Location = New System.Drawing.Point(207, 367)
        Me.lbl9018Pwr.Name = "lbl9018Pwr"
        Me.lbl9018Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9018Pwr.TabIndex = 83
        Me.lbl9018Pwr.Text = "..."
        Me.lbl9018Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9017Pwr
        '
        Me.lbl9017Pwr.Location = New System.Drawing.Point(207, 347)
        Me.lbl9017Pwr.Name = "lbl9017Pwr"
        Me.lbl9017Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9017Pwr.TabIndex = 82
        Me.lbl9017Pwr.Text = "..."
        Me.lbl9017Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9016Pwr
        '
        Me.lbl9016Pwr.Location = New System.Drawing.Point(207, 327)
        Me.lbl9016Pwr.Name = "lbl9016Pwr"
        Me.lbl9016Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9016Pwr.TabIndex = 81
        Me.lbl9016Pwr.Text = "..."
        Me.lbl9016Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9015Pwr
        '
        Me.lbl9015Pwr.Location = New System.Drawing.Point(207, 307)
        Me.lbl9015Pwr.Name = "lbl9015Pwr"
        Me.lbl9015Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9015Pwr.TabIndex = 80
        Me.lbl9015Pwr.Text = "..."
        Me.lbl9015Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9014Pwr
        '
        Me.lbl9014Pwr.Location = New System.Drawing.Point(207, 287)
        Me.lbl9014Pwr.Name = "lbl9014Pwr"
        Me.lbl9014Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9014Pwr.TabIndex = 79
        Me.lbl9014Pwr.Text = "..."
        Me.lbl9014Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9013Pwr
        '
        Me.lbl9013Pwr.Location = New System.Drawing.Point(207, 267)
        Me.lbl9013Pwr.Name = "lbl9013Pwr"
        Me.lbl9013Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9013Pwr.TabIndex = 78
        Me.lbl9013Pwr.Text = "..."
        Me.lbl9013Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9012Pwr
        '
        Me.lbl9012Pwr.Location = New System.Drawing.Point(207, 247)
        Me.lbl9012Pwr.Name = "lbl9012Pwr"
        Me.lbl9012Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9012Pwr.TabIndex = 77
        Me.lbl9012Pwr.Text = "..."
        Me.lbl9012Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9011Pwr
        '
        Me.lbl9011Pwr.Location = New System.Drawing.Point(207, 227)
        Me.lbl9011Pwr.Name = "lbl9011Pwr"
        Me.lbl9011Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9011Pwr.TabIndex = 76
        Me.lbl9011Pwr.Text = "..."
        Me.lbl9011Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9010Pwr
        '
        Me.lbl9010Pwr.Location = New System.Drawing.Point(207, 207)
        Me.lbl9010Pwr.Name = "lbl9010Pwr"
        Me.lbl9010Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9010Pwr.TabIndex = 75
        Me.lbl9010Pwr.Text = "..."
        Me.lbl9010Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt9018GPS
        '
        Me.txt9018GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9018GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9018GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9018GPS.Location = New System.Drawing.Point(69, 364)
        Me.txt9018GPS.Name = "txt9018GPS"
        Me.txt9018GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9018GPS.TabIndex = 74
        Me.txt9018GPS.Tag = "17"
        Me.txt9018GPS.Text = "38.123456, -121.123456"
        Me.txt9018GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9017GPS
        '
        Me.txt9017GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9017GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9017GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9017GPS.Location = New System.Drawing.Point(69, 344)
        Me.txt9017GPS.Name = "txt9017GPS"
        Me.txt9017GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9017GPS.TabIndex = 73
        Me.txt9017GPS.Tag = "16"
        Me.txt9017GPS.Text = "38.123456, -121.123456"
        Me.txt9017GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9016GPS
        '
        Me.txt9016GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9016GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9016GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9016GPS.Location = New System.Drawing.Point(69, 324)
        Me.txt9016GPS.Name = "txt9016GPS"
        Me.txt9016GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9016GPS.TabIndex = 72
        Me.txt9016GPS.Tag = "15"
        Me.txt9016GPS.Text = "38.123456, -121.123456"
        Me.txt9016GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9015GPS
        '
        Me.txt9015GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9015GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9015GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9015GPS.Location = New System.Drawing.Point(69, 304)
        Me.txt9015GPS.Name = "txt9015GPS"
        Me.txt9015GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9015GPS.TabIndex = 71
        Me.txt9015GPS.Tag = "14"
        Me.txt9015GPS.Text = "38.123456, -121.123456"
        Me.txt9015GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9014GPS
        '
        Me.txt9014GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9014GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9014GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9014GPS.Location = New System.Drawing.Point(69, 284)
        Me.txt9014GPS.Name = "txt9014GPS"
        Me.txt9014GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9014GPS.TabIndex = 70
        Me.txt9014GPS.Tag = "13"
        Me.txt9014GPS.Text = "38.123456, -121.123456"
        Me.txt9014GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9013GPS
        '
        Me.txt9013GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9013GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9013GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9013GPS.Location = New System.Drawing.Point(69, 264)
        Me.txt9013GPS.Name = "txt9013GPS"
        Me.txt9013GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9013GPS.TabIndex = 69
        Me.txt9013GPS.Tag = "12"
        Me.txt9013GPS.Text = "38.123456, -121.123456"
        Me.txt9013GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9012GPS
        '
        Me.txt9012GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9012GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9012GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9012GPS.Location = New System.Drawing.Point(69, 244)
        Me.txt9012GPS.Name = "txt9012GPS"
        Me.txt9012GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9012GPS.TabIndex = 68
        Me.txt9012GPS.Tag = "11"
        Me.txt9012GPS.Text = "38.123456, -121.123456"
        Me.txt9012GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9011GPS
        '
        Me.txt9011GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9011GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9011GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9011GPS.Location = New System.Drawing.Point(69, 224)
        Me.txt9011GPS.Name = "txt9011GPS"
        Me.txt9011GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9011GPS.TabIndex = 67
        Me.txt9011GPS.Tag = "10"
        Me.txt9011GPS.Text = "38.123456, -121.123456"
        Me.txt9011GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9010GPS
        '
        Me.txt9010GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9010GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9010GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9010GPS.Location = New System.Drawing.Point(69, 204)
        Me.txt9010GPS.Name = "txt9010GPS"
        Me.txt9010GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9010GPS.TabIndex = 66
        Me.txt9010GPS.Tag = "9"
        Me.txt9010GPS.Text = "38.123456, -121.123456"
        Me.txt9010GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl9009
        '
        Me.lbl9009.AutoSize = True
        Me.lbl9009.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9009.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9009.Location = New System.Drawing.Point(26, 184)
        Me.lbl9009.Name = "lbl9009"
        Me.lbl9009.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9009.Size = New System.Drawing.Size(41, 19)
        Me.lbl9009.TabIndex = 62
        Me.lbl9009.Text = "9009"
        Me.lbl9009.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9009, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9008
        '
        Me.lbl9008.AutoSize = True
        Me.lbl9008.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9008.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9008.Location = New System.Drawing.Point(26, 164)
        Me.lbl9008.Name = "lbl9008"
        Me.lbl9008.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9008.Size = New System.Drawing.Size(41, 19)
        Me.lbl9008.TabIndex = 61
        Me.lbl9008.Text = "9008"
        Me.lbl9008.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9008, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9007
        '
        Me.lbl9007.AutoSize = True
        Me.lbl9007.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9007.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9007.Location = New System.Drawing.Point(26, 144)
        Me.lbl9007.Name = "lbl9007"
        Me.lbl9007.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9007.Size = New System.Drawing.Size(41, 19)
        Me.lbl9007.TabIndex = 60
        Me.lbl9007.Text = "9007"
        Me.lbl9007.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9007, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9006
        '
        Me.lbl9006.AutoSize = True
        Me.lbl9006.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9006.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9006.Location = New System.Drawing.Point(26, 124)
        Me.lbl9006.Name = "lbl9006"
        Me.lbl9006.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9006.Size = New System.Drawing.Size(41, 19)
        Me.lbl9006.TabIndex = 59
        Me.lbl9006.Text = "9006"
        Me.lbl9006.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9006, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9005
        '
        Me.lbl9005.AutoSize = True
        Me.lbl9005.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9005.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9005.Location = New System.Drawing.Point(26, 104)
        Me.lbl9005.Name = "lbl9005"
        Me.lbl9005.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9005.Size = New System.Drawing.Size(41, 19)
        Me.lbl9005.TabIndex = 58
        Me.lbl9005.Text = "9005"
        Me.lbl9005.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9005, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9004
        '
        Me.lbl9004.AutoSize = True
        Me.lbl9004.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9004.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9004.Location = New System.Drawing.Point(26, 84)
        Me.lbl9004.Name = "lbl9004"
        Me.lbl9004.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9004.Size = New System.Drawing.Size(41, 19)
        Me.lbl9004.TabIndex = 57
        Me.lbl9004.Text = "9004"
        Me.lbl9004.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9004, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9003
        '
        Me.lbl9003.AutoSize = True
        Me.lbl9003.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9003.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9003.Location = New System.Drawing.Point(26, 64)
        Me.lbl9003.Name = "lbl9003"
        Me.lbl9003.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9003.Size = New System.Drawing.Size(41, 19)
        Me.lbl9003.TabIndex = 56
        Me.lbl9003.Text = "9003"
        Me.lbl9003.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9003, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9002
        '
        Me.lbl9002.AutoSize = True
        Me.lbl9002.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9002.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9002.Location = New System.Drawing.Point(26, 44)
        Me.lbl9002.Name = "lbl9002"
        Me.lbl9002.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9002.Size = New System.Drawing.Size(41, 19)
        Me.lbl9002.TabIndex = 55
        Me.lbl9002.Text = "9002"
        Me.lbl9002.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9002, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9001
        '
        Me.lbl9001.AutoSize = True
        Me.lbl9001.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9001.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl9001.Location = New System.Drawing.Point(26, 24)
        Me.lbl9001.Name = "lbl9001"
        Me.lbl9001.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.lbl9001.Size = New System.Drawing.Size(41, 19)
        Me.lbl9001.TabIndex = 26
        Me.lbl9001.Text = "9001"
        Me.lbl9001.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lbl9001, "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor.")
        '
        'lbl9009Pwr
        '
        Me.lbl9009Pwr.Location = New System.Drawing.Point(207, 187)
        Me.lbl9009Pwr.Name = "lbl9009Pwr"
        Me.lbl9009Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9009Pwr.TabIndex = 49
        Me.lbl9009Pwr.Text = "..."
        Me.lbl9009Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9008Pwr
        '
        Me.lbl9008Pwr.Location = New System.Drawing.Point(207, 167)
        Me.lbl9008Pwr.Name = "lbl9008Pwr"
        Me.lbl9008Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9008Pwr.TabIndex = 48
        Me.lbl9008Pwr.Text = "..."
        Me.lbl9008Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9007Pwr
        '
        Me.lbl9007Pwr.Location = New System.Drawing.Point(207, 147)
        Me.lbl9007Pwr.Name = "lbl9007Pwr"
        Me.lbl9007Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9007Pwr.TabIndex = 47
        Me.lbl9007Pwr.Text = "..."
        Me.lbl9007Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9006Pwr
        '
        Me.lbl9006Pwr.Location = New System.Drawing.Point(207, 127)
        Me.lbl9006Pwr.Name = "lbl9006Pwr"
        Me.lbl9006Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9006Pwr.TabIndex = 46
        Me.lbl9006Pwr.Text = "..."
        Me.lbl9006Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9005Pwr
        '
        Me.lbl9005Pwr.Location = New System.Drawing.Point(207, 107)
        Me.lbl9005Pwr.Name = "lbl9005Pwr"
        Me.lbl9005Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9005Pwr.TabIndex = 45
        Me.lbl9005Pwr.Text = "..."
        Me.lbl9005Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9004Pwr
        '
        Me.lbl9004Pwr.Location = New System.Drawing.Point(207, 87)
        Me.lbl9004Pwr.Name = "lbl9004Pwr"
        Me.lbl9004Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9004Pwr.TabIndex = 44
        Me.lbl9004Pwr.Text = "..."
        Me.lbl9004Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9003Pwr
        '
        Me.lbl9003Pwr.Location = New System.Drawing.Point(207, 67)
        Me.lbl9003Pwr.Name = "lbl9003Pwr"
        Me.lbl9003Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9003Pwr.TabIndex = 43
        Me.lbl9003Pwr.Text = "..."
        Me.lbl9003Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9002Pwr
        '
        Me.lbl9002Pwr.Location = New System.Drawing.Point(207, 48)
        Me.lbl9002Pwr.Name = "lbl9002Pwr"
        Me.lbl9002Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9002Pwr.TabIndex = 42
        Me.lbl9002Pwr.Text = "..."
        Me.lbl9002Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl9001Pwr
        '
        Me.lbl9001Pwr.Location = New System.Drawing.Point(207, 27)
        Me.lbl9001Pwr.Name = "lbl9001Pwr"
        Me.lbl9001Pwr.Size = New System.Drawing.Size(39, 13)
        Me.lbl9001Pwr.TabIndex = 41
        Me.lbl9001Pwr.Text = "..."
        Me.lbl9001Pwr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(86, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 13)
        Me.Label7.TabIndex = 36
        Me.Label7.Text = "GPS Coordinates"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(34, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(26, 13)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "Port"
        '
        'txt9009GPS
        '
        Me.txt9009GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9009GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9009GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9009GPS.Location = New System.Drawing.Point(69, 184)
        Me.txt9009GPS.Name = "txt9009GPS"
        Me.txt9009GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9009GPS.TabIndex = 34
        Me.txt9009GPS.Tag = "8"
        Me.txt9009GPS.Text = "38.123456, -121.123456"
        Me.txt9009GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9008GPS
        '
        Me.txt9008GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9008GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9008GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9008GPS.Location = New System.Drawing.Point(69, 164)
        Me.txt9008GPS.Name = "txt9008GPS"
        Me.txt9008GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9008GPS.TabIndex = 33
        Me.txt9008GPS.Tag = "7"
        Me.txt9008GPS.Text = "38.123456, -121.123456"
        Me.txt9008GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9007GPS
        '
        Me.txt9007GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9007GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9007GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9007GPS.Location = New System.Drawing.Point(69, 144)
        Me.txt9007GPS.Name = "txt9007GPS"
        Me.txt9007GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9007GPS.TabIndex = 32
        Me.txt9007GPS.Tag = "6"
        Me.txt9007GPS.Text = "38.123456, -121.123456"
        Me.txt9007GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9006GPS
        '
        Me.txt9006GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9006GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9006GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9006GPS.Location = New System.Drawing.Point(69, 124)
        Me.txt9006GPS.Name = "txt9006GPS"
        Me.txt9006GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9006GPS.TabIndex = 31
        Me.txt9006GPS.Tag = "5"
        Me.txt9006GPS.Text = "38.123456, -121.123456"
        Me.txt9006GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9005GPS
        '
        Me.txt9005GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9005GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9005GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9005GPS.Location = New System.Drawing.Point(69, 104)
        Me.txt9005GPS.Name = "txt9005GPS"
        Me.txt9005GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9005GPS.TabIndex = 30
        Me.txt9005GPS.Tag = "4"
        Me.txt9005GPS.Text = "38.123456, -121.123456"
        Me.txt9005GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9004GPS
        '
        Me.txt9004GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9004GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9004GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9004GPS.Location = New System.Drawing.Point(69, 84)
        Me.txt9004GPS.Name = "txt9004GPS"
        Me.txt9004GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9004GPS.TabIndex = 29
        Me.txt9004GPS.Tag = "3"
        Me.txt9004GPS.Text = "38.123456, -121.123456"
        Me.txt9004GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9003GPS
        '
        Me.txt9003GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9003GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9003GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9003GPS.Location = New System.Drawing.Point(69, 64)
        Me.txt9003GPS.Name = "txt9003GPS"
        Me.txt9003GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9003GPS.TabIndex = 28
        Me.txt9003GPS.Tag = "2"
        Me.txt9003GPS.Text = "38.123456, -121.123456"
        Me.txt9003GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9002GPS
        '
        Me.txt9002GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9002GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9002GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9002GPS.Location = New System.Drawing.Point(69, 44)
        Me.txt9002GPS.Name = "txt9002GPS"
        Me.txt9002GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9002GPS.TabIndex = 27
        Me.txt9002GPS.Tag = "1"
        Me.txt9002GPS.Text = "38.123456, -121.123456"
        Me.txt9002GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9001GPS
        '
        Me.txt9001GPS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt9001GPS.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.txt9001GPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9001GPS.Location = New System.Drawing.Point(69, 24)
        Me.txt9001GPS.Name = "txt9001GPS"
        Me.txt9001GPS.Size = New System.Drawing.Size(133, 20)
        Me.txt9001GPS.TabIndex = 26
        Me.txt9001GPS.Tag = "0"
        Me.txt9001GPS.Text = "38.123456, -121.123456"
        Me.txt9001GPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.TracksToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(419, 78)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(96, 24)
        Me.MenuStrip1.TabIndex = 39
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenConfiguratilonFileToolStripMenuItem, Me.SaveConfigurationFileToolStripMenuItem, Me.ToolStripSeparator1, Me.NewConfigurationClearToolStripMenuItem, Me.ToolStripSeparator4, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.FileToolStripMenuItem.MergeIndex = 0
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenConfiguratilonFileToolStripMenuItem
        '
        Me.OpenConfiguratilonFileToolStripMenuItem.Image = CType(resources.GetObject("OpenConfiguratilonFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenConfiguratilonFileToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.OpenConfiguratilonFileToolStripMenuItem.MergeIndex = 3
        Me.OpenConfiguratilonFileToolStripMenuItem.Name = "OpenConfiguratilonFileToolStripMenuItem"
        Me.OpenConfiguratilonFileToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenConfiguratilonFileToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.OpenConfiguratilonFileToolStripMenuItem.Text = "Open Configuration File"
        '
        'SaveConfigurationFileToolStripMenuItem
        '
        Me.SaveConfigurationFileToolStripMenuItem.Image = CType(resources.GetObject("SaveConfigurationFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveConfigurationFileToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.SaveConfigurationFileToolStripMenuItem.MergeIndex = 4
        Me.SaveConfigurationFileToolStripMenuItem.Name = "SaveConfigurationFileToolStripMenuItem"
        Me.SaveConfigurationFileToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveConfigurationFileToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.SaveConfigurationFileToolStripMenuItem.Text = "Save Configuration File"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripSeparator1.MergeIndex = 5
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(253, 6)
        '
        'NewConfigurationClearToolStripMenuItem
        '
        Me.NewConfigurationClearToolStripMenuItem.Image = CType(resources.GetObject("NewConfigurationClearToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewConfigurationClearToolStripMenuItem.Name = "NewConfigurationClearToolStripMenuItem"
        Me.NewConfigurationClearToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewConfigurationClearToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.NewConfigurationClearToolStripMenuItem.Text = "New Configuration (Clear)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(253, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = CType(resources.GetObject("ExitToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'TracksToolStripMenuItem
        '
        Me.TracksToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearTrackListToolStripMenuItem, Me.ImportFromFileToolStripMenuItem, Me.ToolStripSeparator6, Me.SortTracksToolStripMenuItem, Me.ToolStripSeparator5, Me.StepThroughTracksToolStripMenuItem, Me.StepIntervalToolStripMenuItem})
        Me.TracksToolStripMenuItem.Name = "TracksToolStripMenuItem"
        Me.TracksToolStripMenuItem.Size = New System.Drawing.Size(51, 20)
        Me.TracksToolStripMenuItem.Text = "Tracks"
        '
        'ClearTrackListToolStripMenuItem
        '
        Me.ClearTrackListToolStripMenuItem.Image = CType(resources.GetObject("ClearTrackListToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ClearTrackListToolStripMenuItem.Name = "ClearTrackListToolStripMenuItem"
        Me.ClearTrackListToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ClearTrackListToolStripMenuItem.Text = "Clear Track List"
        '
        'ImportFromFileToolStripMenuItem
        '
        Me.ImportFromFileToolStripMenuItem.Image = CType(resources.GetObject("ImportFromFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportFromFileToolStripMenuItem.Name = "ImportFromFileToolStripMenuItem"
        Me.ImportFromFileToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ImportFromFileToolStripMenuItem.Text = "Import from File"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(196, 6)
        '
        'SortTracksToolStripMenuItem
        '
        Me.SortTracksToolStripMenuItem.Image = CType(resources.GetObject("SortTracksToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SortTracksToolStripMenuItem.Name = "SortTracksToolStripMenuItem"
        Me.SortTracksToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.SortTracksToolStripMenuItem.Text = "Sort Tracks"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(196, 6)
        '
        'StepThroughTracksToolStripMenuItem
        '
        Me.StepThroughTracksToolStripMenuItem.Image = CType(resources.GetObject("StepThroughTracksToolStripMenuItem.Image"), System.Drawing.Image)
        Me.StepThroughTracksToolStripMenuItem.Name = "StepThroughTracksToolStripMenuItem"
        Me.StepThroughTracksToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.StepThroughTracksToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.StepThroughTracksToolStripMenuItem.Text = "Step Through Tracks"
        '
        'StepIntervalToolStripMenuItem
        '
        Me.StepIntervalToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sec1ToolStripMenuItem, Me.Sec2ToolStripMenuItem, Me.Sec3ToolStripMenuItem, Me.Sec5ToolStripMenuItem, Me.Sec10ToolStripMenuItem, Me.Sec20ToolStripMenuItem})
        Me.StepIntervalToolStripMenuItem.Image = CType(resources.GetObject("StepIntervalToolStripMenuItem.Image"), System.Drawing.Image)
        Me.StepIntervalToolStripMenuItem.Name = "StepIntervalToolStripMenuItem"
        Me.StepIntervalToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.StepIntervalToolStripMenuItem.Text = "Step Interval"
        '
        'Sec1ToolStripMenuItem
        '
        Me.Sec1ToolStripMenuItem.Name = "Sec1ToolStripMenuItem"
        Me.Sec1ToolStripMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.Sec1ToolStripMenuItem.Tag = "1"
        Me.Sec1ToolStripMenuItem.Text = "1 sec."
        '
        'Sec2ToolStripMenuItem
        '
        Me.Sec2ToolStripMenuItem.Name = "Sec2ToolStripMenuItem"
        Me.Sec2ToolStripMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.Sec2ToolStripMenuItem.Tag = "2"
        Me.Sec2ToolStripMenuItem.Text = "2 sec."
        '
        'Sec3ToolStripMenuItem
        '
        Me.Sec3ToolStripMenuItem.Name = "Sec3ToolStripMenuItem"
        Me.Sec3ToolStripMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.Sec3ToolStripMenuItem.Tag = "3"
        Me.Sec3ToolStripMenuItem.Text = "3 sec."
        '
        'Sec5ToolStripMenuItem
        '
        Me.Sec5ToolStripMenuItem.Name = "Sec5ToolStripMenuItem"
        Me.Sec5ToolStripMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.Sec5ToolStripMenuItem.Tag = "5"
        Me.Sec5ToolStripMenuItem.Text = "5 sec."
        '
        'Sec10ToolStripMenuItem
        '
        Me.Sec10ToolStripMenuItem.Name = "Sec10ToolStripMenuItem"
        Me.Sec10ToolStripMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.Sec10ToolStripMenuItem.Tag = "10"
        Me.Sec10ToolStripMenuItem.Text = "10 sec."
        '
        'Sec20ToolStripMenuItem
        '
        Me.Sec20ToolStripMenuItem.Name = "Sec20ToolStripMenuItem"
        Me.Sec20ToolStripMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.Sec20ToolStripMenuItem.Tag = "20"
        Me.Sec20ToolStripMenuItem.Text = "20 sec."
        '
        'bttnTraceRestore
        '
        Me.bttnTraceRestore.Location = New System.Drawing.Point(7, 116)
        Me.bttnTraceRestore.Name = "bttnTraceRestore"
        Me.bttnTraceRestore.Size = New System.Drawing.Size(86, 26)
        Me.bttnTraceRestore.TabIndex = 23
        Me.bttnTraceRestore.Text = "Restore"
        Me.ToolTip1.SetToolTip(Me.bttnTraceRestore, "Restore to previous values")
        Me.bttnTraceRestore.UseVisualStyleBackColor = True
        '
        'bttnTraceReset
        '
        Me.bttnTraceReset.Location = New System.Drawing.Point(7, 143)
        Me.bttnTraceReset.Name = "bttnTraceReset"
        Me.bttnTraceReset.Size = New System.Drawing.Size(86, 26)
        Me.bttnTraceReset.TabIndex = 24
        Me.bttnTraceReset.Text = "Reset"
        Me.ToolTip1.SetToolTip(Me.bttnTraceReset, "Reset to factory default")
        Me.bttnTraceReset.UseVisualStyleBackColor = True
        '
        'bttnTraceSave
        '
        Me.bttnTraceSave.Location = New System.Drawing.Point(7, 27)
        Me.bttnTraceSave.Name = "bttnTraceSave"
        Me.bttnTraceSave.Size = New System.Drawing.Size(86, 26)
        Me.bttnTraceSave.TabIndex = 25
        Me.bttnTraceSave.Text = "Save"
        Me.ToolTip1.SetToolTip(Me.bttnTraceSave, "Save edited trace internally and start using.")
        Me.bttnTraceSave.UseVisualStyleBackColor = True
        '
        'bttnTraceClose
        '
        Me.bttnTraceClose.Location = New System.Drawing.Point(6, 210)
        Me.bttnTraceClose.Name = "bttnTraceClose"
        Me.bttnTraceClose.Size = New System.Drawing.Size(86, 26)
        Me.bttnTraceClose.TabIndex = 26
        Me.bttnTraceClose.Text = "Close"
        Me.ToolTip1.SetToolTip(Me.bttnTraceClose, "Close the trace editor")
        Me.bttnTraceClose.UseVisualStyleBackColor = True
        '
        'bttnRemoveTrace
        '
        Me.bttnRemoveTrace.Enabled = False
        Me.bttnRemoveTrace.Location = New System.Drawing.Point(7, 81)
        Me.bttnRemoveTrace.Name = "bttnRemoveTrace"
        Me.bttnRemoveTrace.Size = New System.Drawing.Size(86, 26)
        Me.bttnRemoveTrace.TabIndex = 27
        Me.bttnRemoveTrace.Text = "Remove"
        Me.ToolTip1.SetToolTip(Me.bttnRemoveTrace, "Remove the current trace from the list")
        Me.bttnRemoveTrace.UseVisualStyleBackColor = True
        '
        'bttnAddTrace
        '
        Me.bttnAddTrace.Location = New System.Drawing.Point(7, 54)
        Me.bttnAddTrace.Name = "bttnAddTrace"
        Me.bttnAddTrace.Size = New System.Drawing.Size(86, 26)
        Me.bttnAddTrace.TabIndex = 28
        Me.bttnAddTrace.Text = "Add"
        Me.ToolTip1.SetToolTip(Me.bttnAddTrace, "Add current trace to signal list")
        Me.bttnAddTrace.UseVisualStyleBackColor = True
        '
        'bttnCaptureTrace
        '
        Me.bttnCaptureTrace.Location = New System.Drawing.Point(7, 177)
        Me.bttnCaptureTrace.Name = "bttnCaptureTrace"
        Me.bttnCaptureTrace.Size = New System.Drawing.Size(86, 26)
        Me.bttnCaptureTrace.TabIndex = 29
        Me.bttnCaptureTrace.Text = "Capture"
        Me.ToolTip1.SetToolTip(Me.bttnCaptureTrace, "Capture trace from RSM")
        Me.bttnCaptureTrace.UseVisualStyleBackColor = True
        '
        'Timer2
        '
        Me.Timer2.Interval = 2000
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.SystemColors.Info
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel6.Controls.Add(Me.chkAutoSaveSignal)
        Me.Panel6.Controls.Add(Me.bttnCaptureTrace)
        Me.Panel6.Controls.Add(Me.bttnAddTrace)
        Me.Panel6.Controls.Add(Me.bttnRemoveTrace)
        Me.Panel6.Controls.Add(Me.bttnTraceClose)
        Me.Panel6.Controls.Add(Me.bttnTraceSave)
        Me.Panel6.Controls.Add(Me.bttnTraceReset)
        Me.Panel6.Controls.Add(Me.bttnTraceRestore)
        Me.Panel6.Controls.Add(Me.SweepGraph1)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(403, 433)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(781, 242)
        Me.Panel6.TabIndex = 23
        Me.Panel6.Visible = False
        '
        'chkAutoSaveSignal
        '
        Me.chkAutoSaveSignal.AutoSize = True
        Me.chkAutoSaveSignal.Location = New System.Drawing.Point(14, 7)
        Me.chkAutoSaveSignal.Name = "chkAutoSaveSignal"
        Me.chkAutoSaveSignal.Size = New System.Drawing.Size(74, 17)
        Me.chkAutoSaveSignal.TabIndex = 41
        Me.chkAutoSaveSignal.Text = "Auto-save"
        Me.chkAutoSaveSignal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAutoSaveSignal.UseVisualStyleBackColor = True
        '
        'SweepGraph1
        '
        Me.SweepGraph1.AllowChange = False
        Me.SweepGraph1.BackgroundImage = CType(resources.GetObject("SweepGraph1.BackgroundImage"), System.Drawing.Image)
        Me.SweepGraph1.Location = New System.Drawing.Point(99, 2)
        Me.SweepGraph1.Name = "SweepGraph1"
        Me.SweepGraph1.ReferenceLevel = CType(-20, Single)
        Me.SweepGraph1.ShowAmplitudes = True
        Me.SweepGraph1.ShowFrequencies = False
        Me.SweepGraph1.Size = New System.Drawing.Size(509, 235)
        Me.SweepGraph1.StartFrequency = CType(88000000, Long)
        Me.SweepGraph1.StopFrequency = CType(108000000, Long)
        Me.SweepGraph1.TabIndex = 22
        Me.SweepGraph1.TraceData = New Single() {CType(-74.51!, Single), CType(-77.52!, Single), CType(-79.4!, Single), CType(-80.62!, Single), CType(-80.38!, Single), CType(-78.92!, Single), CType(-77.63!, Single), CType(-76.89!, Single), CType(-76.17!, Single), CType(-75.28!, Single), CType(-74.31!, Single), CType(-73.54!, Single), CType(-73.27!, Single), CType(-73.89!, Single), CType(-75.16!, Single), CType(-76.94!, Single), CType(-78.71!, Single), CType(-79.33!, Single), CType(-78.01!, Single), CType(-76.25!, Single)}
        '
        'MapFileViewer
        '
        Me.MapFileViewer.AllowAddMonitors = False
        Me.MapFileViewer.AllowKMLImport = False
        Me.MapFileViewer.AllowMonitorDrag = False
        Me.MapFileViewer.AllowTrackMerge = False
        Me.MapFileViewer.ArcLengths = 12
        Me.MapFileViewer.Coordinates = VisionAPI.ctlMapFileViewer.GPSFormat.Degrees
        Me.MapFileViewer.DrawLastTrackPoint = False
        Me.MapFileViewer.DrawTrackingPoints = True
        Me.MapFileViewer.Filename = ""
        Me.MapFileViewer.Location = New System.Drawing.Point(558, 122)
        Me.MapFileViewer.MapCenter = CType(resources.GetObject("MapFileViewer.MapCenter"), System.Drawing.PointF)
        Me.MapFileViewer.MonitorDistance = 500
        Me.MapFileViewer.Name = "MapFileViewer"
        Me.MapFileViewer.ShowMonitorTips = False
        Me.MapFileViewer.ShowTrackingMenu = False
        Me.MapFileViewer.Size = New System.Drawing.Size(444, 371)
        Me.MapFileViewer.TabIndex = 21
        Me.MapFileViewer.TrackAveraging = VisionAPI.ctlMapFileViewer.TrackSmoothing.Medium
        Me.MapFileViewer.Zoom = 0
        Me.MapFileViewer.ZoomControl = VisionAPI.ctlMapFileViewer.ZoomLocation.TopLeft
        '
        'pnlStartWarning
        '
        Me.pnlStartWarning.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.pnlStartWarning.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlStartWarning.Controls.Add(Me.Label25)
        Me.pnlStartWarning.Controls.Add(Me.bttnOkWarningAlways)
        Me.pnlStartWarning.Controls.Add(Me.bttnOkWarning)
        Me.pnlStartWarning.Controls.Add(Me.Label24)
        Me.pnlStartWarning.Controls.Add(Me.Label23)
        Me.pnlStartWarning.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlStartWarning.Location = New System.Drawing.Point(0, 0)
        Me.pnlStartWarning.Name = "pnlStartWarning"
        Me.pnlStartWarning.Size = New System.Drawing.Size(1184, 72)
        Me.pnlStartWarning.TabIndex = 24
        '
        'Label25
        '
        Me.Label25.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(10, 44)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(990, 20)
        Me.Label25.TabIndex = 5
        Me.Label25.Text = "The number of remote monitors in the configuration will affect performance.  The s" &
    "imulator will run slower with a large number of monitors in play."
        '
        'bttnOkWarningAlways
        '
        Me.bttnOkWarningAlways.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnOkWarningAlways.Location = New System.Drawing.Point(1096, 3)
        Me.bttnOkWarningAlways.Name = "bttnOkWarningAlways"
        Me.bttnOkWarningAlways.Size = New System.Drawing.Size(82, 25)
        Me.bttnOkWarningAlways.TabIndex = 4
        Me.bttnOkWarningAlways.Text = "Always Hide"
        Me.bttnOkWarningAlways.UseVisualStyleBackColor = True
        '
        'bttnOkWarning
        '
        Me.bttnOkWarning.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnOkWarning.Location = New System.Drawing.Point(1030, 3)
        Me.bttnOkWarning.Name = "bttnOkWarning"
        Me.bttnOkWarning.Size = New System.Drawing.Size(65, 25)
        Me.bttnOkWarning.TabIndex = 3
        Me.bttnOkWarning.Text = "Hide"
        Me.bttnOkWarning.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(10, 23)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(990, 20)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "Up to 24 remote spectrum monitors can be simulated at once. This provides a full d" &
    "emonstration of monitoring and signal finding capability."
        '
        'Label23
        '
        Me.Label23.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(10, 5)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(990, 17)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "This simulator will allow you to setup, test, and demonstrate a remote monitor de" &
    "ployment as though in the field."
        '
        'frmSimulator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1184, 675)
        Me.Controls.Add(Me.MapFileViewer)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlStartWarning)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmSimulator"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Vision Simulator Control"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.updnTrackPauseAtEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnNetworkDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.updnDutyCycle1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnAltitude1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnNoise1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnInterfererBandwidth1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnInterfererFrequency1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnInterfererRefLevel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.updnDutyCycle2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnAltitude2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnNoise2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnInterfererBandwidth2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnInterfererFrequency2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnInterfererRefLevel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.pnlStartWarning.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
