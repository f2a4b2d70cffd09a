Partial Class frmChnlPowerMonitor
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChnlPowerMonitor))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.dropdownNewOrAppend = New System.Windows.Forms.ToolStripDropDownButton()
        Me.NewFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppendToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetMeasurementFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblFilename = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblFreeSpace = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblMinCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblMaxCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSweepSecs = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblRunTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblViewLog = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblLogFolder = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkExpandPlots = New System.Windows.Forms.CheckBox()
        Me.bttnPrint = New System.Windows.Forms.Button()
        Me.radioShowRSSI = New System.Windows.Forms.RadioButton()
        Me.radioShowSweep = New System.Windows.Forms.RadioButton()
        Me.radioShowTable = New System.Windows.Forms.RadioButton()
        Me.chkPlaySound = New System.Windows.Forms.CheckBox()
        Me.lblGraphCoordinates = New System.Windows.Forms.Label()
        Me.bttnSettings = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.updnInterval = New System.Windows.Forms.NumericUpDown()
        Me.bttnRunStop = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.bttnDelete = New System.Windows.Forms.Button()
        Me.bttnAdd = New System.Windows.Forms.Button()
        Me.bttnLoad = New System.Windows.Forms.Button()
        Me.bttnSave = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.bttnScrollMax = New System.Windows.Forms.Button()
        Me.timerRun = New System.Windows.Forms.Timer(Me.components)
        Me.timerFreeSpace = New System.Windows.Forms.Timer(Me.components)
        Me.pnlExplode = New System.Windows.Forms.Panel()
        Me.pnlExploteHead = New System.Windows.Forms.Panel()
        Me.bttnExplodeClose = New System.Windows.Forms.Button()
        Me.pctrExplodeImage2 = New System.Windows.Forms.PictureBox()
        Me.pctrExplodeImage3 = New System.Windows.Forms.PictureBox()
        Me.pctrExplodeImage1 = New System.Windows.Forms.PictureBox()
        Me.MarkerContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Marker1PeakSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Marker2PeakSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearMarker1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearMarker2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearAllMarkersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.blvChannelList = New ComponentOwl.BetterListView.BetterListView()
        Me.bcolIndex = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolDescription = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolHostname = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolAntenna = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolStartFreq = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolStopFreq = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolRBW = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolVBW = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolRefLevel = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcoldBperDiv = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolPreamp = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolDisplayPoints = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolTraceMode = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolTraceCount = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolUpperLimit = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolLowerLimit = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolMarker1Freq = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolDeltaMarker1Freq = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolMarker1Power = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolDeltaMarker1Power = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolMarker2Freq = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolDeltaMarker2Freq = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolMarker2Power = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolDeltaMarker2Power = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolPassCount = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolPassRate = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolChannelPower = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.hscrollPvT = New System.Windows.Forms.HScrollBar()
        Me.pnlScrollBar = New System.Windows.Forms.Panel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveConfigurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripTraceView = New System.Windows.Forms.MenuStrip()
        Me.TraceDisplayOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MinHoldTraceDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaxHoldTraceDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.updnInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlExplode.SuspendLayout()
        Me.pnlExploteHead.SuspendLayout()
        CType(Me.pctrExplodeImage2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctrExplodeImage3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctrExplodeImage1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MarkerContextMenu.SuspendLayout()
        CType(Me.blvChannelList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlScrollBar.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.MenuStripTraceView.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.dropdownNewOrAppend, Me.lblFilename, Me.lblFreeSpace, Me.lblMinCount, Me.lblMaxCount, Me.lblSweepSecs, Me.lblRunTime, Me.lblViewLog, Me.lblLogFolder})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 521)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.ShowItemToolTips = True
        Me.StatusStrip1.Size = New System.Drawing.Size(1131, 24)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'dropdownNewOrAppend
        '
        Me.dropdownNewOrAppend.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.dropdownNewOrAppend.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewFileToolStripMenuItem, Me.AppendToolStripMenuItem, Me.ToolStripSeparator1, Me.SetMeasurementFolderToolStripMenuItem})
        Me.dropdownNewOrAppend.Image = CType(resources.GetObject("dropdownNewOrAppend.Image"), System.Drawing.Image)
        Me.dropdownNewOrAppend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.dropdownNewOrAppend.Name = "dropdownNewOrAppend"
        Me.dropdownNewOrAppend.Size = New System.Drawing.Size(65, 22)
        Me.dropdownNewOrAppend.Text = "New File"
        '
        'NewFileToolStripMenuItem
        '
        Me.NewFileToolStripMenuItem.Name = "NewFileToolStripMenuItem"
        Me.NewFileToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.NewFileToolStripMenuItem.Tag = "0"
        Me.NewFileToolStripMenuItem.Text = "New File"
        '
        'AppendToolStripMenuItem
        '
        Me.AppendToolStripMenuItem.Name = "AppendToolStripMenuItem"
        Me.AppendToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.AppendToolStripMenuItem.Tag = "1"
        Me.AppendToolStripMenuItem.Text = "Append"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(199, 6)
        '
        'SetMeasurementFolderToolStripMenuItem
        '
        Me.SetMeasurementFolderToolStripMenuItem.Name = "SetMeasurementFolderToolStripMenuItem"
        Me.SetMeasurementFolderToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.SetMeasurementFolderToolStripMenuItem.Tag = "SetLocation"
        Me.SetMeasurementFolderToolStripMenuItem.Text = "Set Measurement Folder"
        '
        'lblFilename
        '
        Me.lblFilename.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblFilename.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblFilename.Name = "lblFilename"
        Me.lblFilename.Size = New System.Drawing.Size(715, 19)
        Me.lblFilename.Spring = True
        Me.lblFilename.Text = "Measurement output file."
        Me.lblFilename.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFilename.ToolTipText = "Output filename"
        '
        'lblFreeSpace
        '
        Me.lblFreeSpace.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblFreeSpace.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblFreeSpace.Name = "lblFreeSpace"
        Me.lblFreeSpace.Size = New System.Drawing.Size(14, 19)
        Me.lblFreeSpace.Text = " "
        Me.lblFreeSpace.ToolTipText = "Free space on target drive."
        '
        'lblMinCount
        '
        Me.lblMinCount.AutoSize = False
        Me.lblMinCount.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblMinCount.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblMinCount.Name = "lblMinCount"
        Me.lblMinCount.Size = New System.Drawing.Size(60, 19)
        Me.lblMinCount.Text = " "
        Me.lblMinCount.ToolTipText = "Minimum number of sweeps completed"
        '
        'lblMaxCount
        '
        Me.lblMaxCount.AutoSize = False
        Me.lblMaxCount.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblMaxCount.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblMaxCount.Name = "lblMaxCount"
        Me.lblMaxCount.Size = New System.Drawing.Size(60, 19)
        Me.lblMaxCount.Text = " "
        Me.lblMaxCount.ToolTipText = "Maximum number of sweeps completed"
        '
        'lblSweepSecs
        '
        Me.lblSweepSecs.AutoSize = False
        Me.lblSweepSecs.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblSweepSecs.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblSweepSecs.Name = "lblSweepSecs"
        Me.lblSweepSecs.Size = New System.Drawing.Size(60, 19)
        Me.lblSweepSecs.Text = " "
        Me.lblSweepSecs.ToolTipText = "Time to complete last complete sweep"
        '
        'lblRunTime
        '
        Me.lblRunTime.AutoSize = False
        Me.lblRunTime.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblRunTime.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblRunTime.Name = "lblRunTime"
        Me.lblRunTime.Size = New System.Drawing.Size(100, 19)
        Me.lblRunTime.Text = " "
        Me.lblRunTime.ToolTipText = "Total Run Time"
        '
        'lblViewLog
        '
        Me.lblViewLog.AutoSize = False
        Me.lblViewLog.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblViewLog.Image = CType(resources.GetObject("lblViewLog.Image"), System.Drawing.Image)
        Me.lblViewLog.Name = "lblViewLog"
        Me.lblViewLog.Size = New System.Drawing.Size(21, 19)
        Me.lblViewLog.ToolTipText = "Click to view the output file contents"
        '
        'lblLogFolder
        '
        Me.lblLogFolder.AutoSize = False
        Me.lblLogFolder.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblLogFolder.Image = CType(resources.GetObject("lblLogFolder.Image"), System.Drawing.Image)
        Me.lblLogFolder.Name = "lblLogFolder"
        Me.lblLogFolder.Size = New System.Drawing.Size(21, 19)
        Me.lblLogFolder.ToolTipText = "Click to open the output file folder."
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.MenuStripTraceView)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.chkExpandPlots)
        Me.Panel1.Controls.Add(Me.bttnPrint)
        Me.Panel1.Controls.Add(Me.radioShowRSSI)
        Me.Panel1.Controls.Add(Me.radioShowSweep)
        Me.Panel1.Controls.Add(Me.radioShowTable)
        Me.Panel1.Controls.Add(Me.chkPlaySound)
        Me.Panel1.Controls.Add(Me.lblGraphCoordinates)
        Me.Panel1.Controls.Add(Me.bttnSettings)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.updnInterval)
        Me.Panel1.Controls.Add(Me.bttnRunStop)
        Me.Panel1.Controls.Add(Me.bttnDelete)
        Me.Panel1.Controls.Add(Me.bttnAdd)
        Me.Panel1.Controls.Add(Me.bttnLoad)
        Me.Panel1.Controls.Add(Me.bttnSave)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1131, 32)
        Me.Panel1.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.Location = New System.Drawing.Point(326, 5)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(2, 20)
        Me.Label8.TabIndex = 32
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Location = New System.Drawing.Point(296, 5)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(2, 20)
        Me.Label7.TabIndex = 31
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Location = New System.Drawing.Point(264, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(2, 20)
        Me.Label6.TabIndex = 30
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Location = New System.Drawing.Point(179, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(2, 20)
        Me.Label5.TabIndex = 29
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Location = New System.Drawing.Point(147, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(2, 20)
        Me.Label4.TabIndex = 28
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Location = New System.Drawing.Point(86, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(2, 20)
        Me.Label3.TabIndex = 27
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(58, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(2, 20)
        Me.Label2.TabIndex = 26
        '
        'chkExpandPlots
        '
        Me.chkExpandPlots.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkExpandPlots.FlatAppearance.BorderSize = 0
        Me.chkExpandPlots.FlatAppearance.MouseOverBackColor = System.Drawing.Color.PapayaWhip
        Me.chkExpandPlots.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkExpandPlots.Image = CType(resources.GetObject("chkExpandPlots.Image"), System.Drawing.Image)
        Me.chkExpandPlots.Location = New System.Drawing.Point(269, 3)
        Me.chkExpandPlots.Name = "chkExpandPlots"
        Me.chkExpandPlots.Size = New System.Drawing.Size(23, 21)
        Me.chkExpandPlots.TabIndex = 25
        Me.chkExpandPlots.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkExpandPlots.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.chkExpandPlots, "Expand selected plots")
        Me.chkExpandPlots.UseVisualStyleBackColor = True
        '
        'bttnPrint
        '
        Me.bttnPrint.FlatAppearance.BorderSize = 0
        Me.bttnPrint.FlatAppearance.MouseOverBackColor = System.Drawing.Color.PapayaWhip
        Me.bttnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnPrint.Image = CType(resources.GetObject("bttnPrint.Image"), System.Drawing.Image)
        Me.bttnPrint.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.bttnPrint.Location = New System.Drawing.Point(300, 3)
        Me.bttnPrint.Name = "bttnPrint"
        Me.bttnPrint.Size = New System.Drawing.Size(23, 21)
        Me.bttnPrint.TabIndex = 24
        Me.bttnPrint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.bttnPrint, "Print")
        Me.bttnPrint.UseVisualStyleBackColor = True
        '
        'radioShowRSSI
        '
        Me.radioShowRSSI.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioShowRSSI.FlatAppearance.BorderSize = 0
        Me.radioShowRSSI.FlatAppearance.MouseOverBackColor = System.Drawing.Color.PapayaWhip
        Me.radioShowRSSI.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioShowRSSI.Image = CType(resources.GetObject("radioShowRSSI.Image"), System.Drawing.Image)
        Me.radioShowRSSI.Location = New System.Drawing.Point(238, 3)
        Me.radioShowRSSI.Name = "radioShowRSSI"
        Me.radioShowRSSI.Size = New System.Drawing.Size(23, 21)
        Me.radioShowRSSI.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.radioShowRSSI, "RSSI (P vs. T) View")
        Me.radioShowRSSI.UseVisualStyleBackColor = True
        '
        'radioShowSweep
        '
        Me.radioShowSweep.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioShowSweep.FlatAppearance.BorderSize = 0
        Me.radioShowSweep.FlatAppearance.MouseOverBackColor = System.Drawing.Color.PapayaWhip
        Me.radioShowSweep.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioShowSweep.Image = CType(resources.GetObject("radioShowSweep.Image"), System.Drawing.Image)
        Me.radioShowSweep.Location = New System.Drawing.Point(210, 3)
        Me.radioShowSweep.Name = "radioShowSweep"
        Me.radioShowSweep.Size = New System.Drawing.Size(23, 21)
        Me.radioShowSweep.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.radioShowSweep, "Trace View")
        Me.radioShowSweep.UseVisualStyleBackColor = True
        '
        'radioShowTable
        '
        Me.radioShowTable.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioShowTable.Checked = True
        Me.radioShowTable.FlatAppearance.BorderSize = 0
        Me.radioShowTable.FlatAppearance.MouseOverBackColor = System.Drawing.Color.PapayaWhip
        Me.radioShowTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioShowTable.Image = CType(resources.GetObject("radioShowTable.Image"), System.Drawing.Image)
        Me.radioShowTable.Location = New System.Drawing.Point(182, 3)
        Me.radioShowTable.Name = "radioShowTable"
        Me.radioShowTable.Size = New System.Drawing.Size(23, 21)
        Me.radioShowTable.TabIndex = 21
        Me.radioShowTable.TabStop = True
        Me.ToolTip1.SetToolTip(Me.radioShowTable, "Table View")
        Me.radioShowTable.UseVisualStyleBackColor = True
        '
        'chkPlaySound
        '
        Me.chkPlaySound.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkPlaySound.FlatAppearance.BorderSize = 0
        Me.chkPlaySound.FlatAppearance.MouseOverBackColor = System.Drawing.Color.PapayaWhip
        Me.chkPlaySound.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkPlaySound.Image = CType(resources.GetObject("chkPlaySound.Image"), System.Drawing.Image)
        Me.chkPlaySound.Location = New System.Drawing.Point(331, 3)
        Me.chkPlaySound.Name = "chkPlaySound"
        Me.chkPlaySound.Size = New System.Drawing.Size(23, 21)
        Me.chkPlaySound.TabIndex = 20
        Me.chkPlaySound.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPlaySound.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.chkPlaySound, "Play an audible alert on limit line violations.")
        Me.chkPlaySound.UseVisualStyleBackColor = True
        '
        'lblGraphCoordinates
        '
        Me.lblGraphCoordinates.AutoSize = True
        Me.lblGraphCoordinates.Location = New System.Drawing.Point(546, 8)
        Me.lblGraphCoordinates.Name = "lblGraphCoordinates"
        Me.lblGraphCoordinates.Size = New System.Drawing.Size(16, 13)
        Me.lblGraphCoordinates.TabIndex = 19
        Me.lblGraphCoordinates.Text = "..."
        '
        'bttnSettings
        '
        Me.bttnSettings.FlatAppearance.BorderSize = 0
        Me.bttnSettings.FlatAppearance.MouseOverBackColor = System.Drawing.Color.PapayaWhip
        Me.bttnSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnSettings.Image = CType(resources.GetObject("bttnSettings.Image"), System.Drawing.Image)
        Me.bttnSettings.Location = New System.Drawing.Point(151, 3)
        Me.bttnSettings.Name = "bttnSettings"
        Me.bttnSettings.Size = New System.Drawing.Size(23, 21)
        Me.bttnSettings.TabIndex = 18
        Me.bttnSettings.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnSettings, "High-Speed Port Scanner user settings an options.")
        Me.bttnSettings.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(388, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Sweep Interval:"
        '
        'updnInterval
        '
        Me.updnInterval.Location = New System.Drawing.Point(471, 6)
        Me.updnInterval.Name = "updnInterval"
        Me.updnInterval.Size = New System.Drawing.Size(49, 20)
        Me.updnInterval.TabIndex = 7
        Me.updnInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnInterval, "Seconds between measurements on each channel.")
        Me.updnInterval.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'bttnRunStop
        '
        Me.bttnRunStop.FlatAppearance.BorderSize = 0
        Me.bttnRunStop.FlatAppearance.MouseOverBackColor = System.Drawing.Color.PapayaWhip
        Me.bttnRunStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnRunStop.ImageIndex = 0
        Me.bttnRunStop.ImageList = Me.ImageList1
        Me.bttnRunStop.Location = New System.Drawing.Point(61, 3)
        Me.bttnRunStop.Name = "bttnRunStop"
        Me.bttnRunStop.Size = New System.Drawing.Size(23, 21)
        Me.bttnRunStop.TabIndex = 2
        Me.bttnRunStop.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.bttnRunStop, "Start/Stop data collection")
        Me.bttnRunStop.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "PlayHS.png")
        Me.ImageList1.Images.SetKeyName(1, "StopHS.png")
        '
        'bttnDelete
        '
        Me.bttnDelete.FlatAppearance.BorderSize = 0
        Me.bttnDelete.FlatAppearance.MouseOverBackColor = System.Drawing.Color.PapayaWhip
        Me.bttnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnDelete.Image = CType(resources.GetObject("bttnDelete.Image"), System.Drawing.Image)
        Me.bttnDelete.Location = New System.Drawing.Point(120, 3)
        Me.bttnDelete.Name = "bttnDelete"
        Me.bttnDelete.Size = New System.Drawing.Size(23, 21)
        Me.bttnDelete.TabIndex = 4
        Me.bttnDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.bttnDelete, "Remove selected channels")
        Me.bttnDelete.UseVisualStyleBackColor = True
        '
        'bttnAdd
        '
        Me.bttnAdd.FlatAppearance.BorderSize = 0
        Me.bttnAdd.FlatAppearance.MouseOverBackColor = System.Drawing.Color.PapayaWhip
        Me.bttnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnAdd.ForeColor = System.Drawing.Color.DarkGreen
        Me.bttnAdd.Image = CType(resources.GetObject("bttnAdd.Image"), System.Drawing.Image)
        Me.bttnAdd.Location = New System.Drawing.Point(92, 3)
        Me.bttnAdd.Name = "bttnAdd"
        Me.bttnAdd.Size = New System.Drawing.Size(23, 21)
        Me.bttnAdd.TabIndex = 3
        Me.bttnAdd.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.bttnAdd, "Add channels to the list")
        Me.bttnAdd.UseVisualStyleBackColor = True
        '
        'bttnLoad
        '
        Me.bttnLoad.FlatAppearance.BorderSize = 0
        Me.bttnLoad.FlatAppearance.MouseOverBackColor = System.Drawing.Color.PapayaWhip
        Me.bttnLoad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnLoad.Image = CType(resources.GetObject("bttnLoad.Image"), System.Drawing.Image)
        Me.bttnLoad.Location = New System.Drawing.Point(2, 3)
        Me.bttnLoad.Name = "bttnLoad"
        Me.bttnLoad.Size = New System.Drawing.Size(23, 21)
        Me.bttnLoad.TabIndex = 0
        Me.bttnLoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.bttnLoad, "Open a saved configuration file.")
        Me.bttnLoad.UseVisualStyleBackColor = True
        '
        'bttnSave
        '
        Me.bttnSave.FlatAppearance.BorderSize = 0
        Me.bttnSave.FlatAppearance.MouseOverBackColor = System.Drawing.Color.PapayaWhip
        Me.bttnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnSave.Image = CType(resources.GetObject("bttnSave.Image"), System.Drawing.Image)
        Me.bttnSave.Location = New System.Drawing.Point(30, 3)
        Me.bttnSave.Name = "bttnSave"
        Me.bttnSave.Size = New System.Drawing.Size(23, 21)
        Me.bttnSave.TabIndex = 1
        Me.bttnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.bttnSave, "Save the current configuration to disk file.")
        Me.bttnSave.UseVisualStyleBackColor = True
        '
        'bttnScrollMax
        '
        Me.bttnScrollMax.Dock = System.Windows.Forms.DockStyle.Right
        Me.bttnScrollMax.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnScrollMax.Image = CType(resources.GetObject("bttnScrollMax.Image"), System.Drawing.Image)
        Me.bttnScrollMax.Location = New System.Drawing.Point(1110, 0)
        Me.bttnScrollMax.Name = "bttnScrollMax"
        Me.bttnScrollMax.Size = New System.Drawing.Size(19, 19)
        Me.bttnScrollMax.TabIndex = 9
        Me.bttnScrollMax.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ToolTip1.SetToolTip(Me.bttnScrollMax, "Open a saved configuration file.")
        Me.bttnScrollMax.UseVisualStyleBackColor = True
        '
        'timerRun
        '
        Me.timerRun.Interval = 200
        '
        'timerFreeSpace
        '
        Me.timerFreeSpace.Enabled = True
        Me.timerFreeSpace.Interval = 60000
        '
        'pnlExplode
        '
        Me.pnlExplode.BackColor = System.Drawing.Color.Black
        Me.pnlExplode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlExplode.Controls.Add(Me.pnlExploteHead)
        Me.pnlExplode.Controls.Add(Me.pctrExplodeImage2)
        Me.pnlExplode.Controls.Add(Me.pctrExplodeImage3)
        Me.pnlExplode.Controls.Add(Me.pctrExplodeImage1)
        Me.pnlExplode.Location = New System.Drawing.Point(28, 73)
        Me.pnlExplode.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlExplode.Name = "pnlExplode"
        Me.pnlExplode.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlExplode.Size = New System.Drawing.Size(187, 227)
        Me.pnlExplode.TabIndex = 6
        Me.pnlExplode.Visible = False
        '
        'pnlExploteHead
        '
        Me.pnlExploteHead.BackColor = System.Drawing.Color.Transparent
        Me.pnlExploteHead.Controls.Add(Me.bttnExplodeClose)
        Me.pnlExploteHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlExploteHead.Location = New System.Drawing.Point(1, 1)
        Me.pnlExploteHead.Name = "pnlExploteHead"
        Me.pnlExploteHead.Size = New System.Drawing.Size(181, 19)
        Me.pnlExploteHead.TabIndex = 10
        '
        'bttnExplodeClose
        '
        Me.bttnExplodeClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnExplodeClose.FlatAppearance.BorderSize = 0
        Me.bttnExplodeClose.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bttnExplodeClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.bttnExplodeClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnExplodeClose.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnExplodeClose.ForeColor = System.Drawing.Color.Red
        Me.bttnExplodeClose.Image = CType(resources.GetObject("bttnExplodeClose.Image"), System.Drawing.Image)
        Me.bttnExplodeClose.Location = New System.Drawing.Point(161, 0)
        Me.bttnExplodeClose.Margin = New System.Windows.Forms.Padding(2)
        Me.bttnExplodeClose.Name = "bttnExplodeClose"
        Me.bttnExplodeClose.Size = New System.Drawing.Size(20, 16)
        Me.bttnExplodeClose.TabIndex = 1
        Me.bttnExplodeClose.UseVisualStyleBackColor = True
        '
        'pctrExplodeImage2
        '
        Me.pctrExplodeImage2.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctrExplodeImage2.Location = New System.Drawing.Point(1, 84)
        Me.pctrExplodeImage2.Margin = New System.Windows.Forms.Padding(2)
        Me.pctrExplodeImage2.Name = "pctrExplodeImage2"
        Me.pctrExplodeImage2.Size = New System.Drawing.Size(100, 43)
        Me.pctrExplodeImage2.TabIndex = 12
        Me.pctrExplodeImage2.TabStop = False
        Me.pctrExplodeImage2.Tag = "-1"
        '
        'pctrExplodeImage3
        '
        Me.pctrExplodeImage3.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctrExplodeImage3.Location = New System.Drawing.Point(1, 146)
        Me.pctrExplodeImage3.Margin = New System.Windows.Forms.Padding(2)
        Me.pctrExplodeImage3.Name = "pctrExplodeImage3"
        Me.pctrExplodeImage3.Size = New System.Drawing.Size(100, 45)
        Me.pctrExplodeImage3.TabIndex = 11
        Me.pctrExplodeImage3.TabStop = False
        Me.pctrExplodeImage3.Tag = "-1"
        '
        'pctrExplodeImage1
        '
        Me.pctrExplodeImage1.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctrExplodeImage1.Location = New System.Drawing.Point(1, 24)
        Me.pctrExplodeImage1.Margin = New System.Windows.Forms.Padding(2)
        Me.pctrExplodeImage1.Name = "pctrExplodeImage1"
        Me.pctrExplodeImage1.Size = New System.Drawing.Size(100, 43)
        Me.pctrExplodeImage1.TabIndex = 0
        Me.pctrExplodeImage1.TabStop = False
        Me.pctrExplodeImage1.Tag = "-1"
        '
        'MarkerContextMenu
        '
        Me.MarkerContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Marker1PeakSearchToolStripMenuItem, Me.Marker2PeakSearchToolStripMenuItem, Me.ToolStripSeparator3, Me.ClearMarker1ToolStripMenuItem, Me.ClearMarker2ToolStripMenuItem, Me.ToolStripSeparator2, Me.ClearAllMarkersToolStripMenuItem})
        Me.MarkerContextMenu.Name = "MarkerContextMenu"
        Me.MarkerContextMenu.Size = New System.Drawing.Size(187, 126)
        '
        'Marker1PeakSearchToolStripMenuItem
        '
        Me.Marker1PeakSearchToolStripMenuItem.Name = "Marker1PeakSearchToolStripMenuItem"
        Me.Marker1PeakSearchToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.Marker1PeakSearchToolStripMenuItem.Text = "Marker 1 Peak Search"
        '
        'Marker2PeakSearchToolStripMenuItem
        '
        Me.Marker2PeakSearchToolStripMenuItem.Name = "Marker2PeakSearchToolStripMenuItem"
        Me.Marker2PeakSearchToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.Marker2PeakSearchToolStripMenuItem.Text = "Marker 2 Peak Search"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(183, 6)
        '
        'ClearMarker1ToolStripMenuItem
        '
        Me.ClearMarker1ToolStripMenuItem.Name = "ClearMarker1ToolStripMenuItem"
        Me.ClearMarker1ToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ClearMarker1ToolStripMenuItem.Text = "Clear Marker 1"
        '
        'ClearMarker2ToolStripMenuItem
        '
        Me.ClearMarker2ToolStripMenuItem.Name = "ClearMarker2ToolStripMenuItem"
        Me.ClearMarker2ToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ClearMarker2ToolStripMenuItem.Text = "Clear Marker 2"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(183, 6)
        '
        'ClearAllMarkersToolStripMenuItem
        '
        Me.ClearAllMarkersToolStripMenuItem.Name = "ClearAllMarkersToolStripMenuItem"
        Me.ClearAllMarkersToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ClearAllMarkersToolStripMenuItem.Text = "Clear Both Markers"
        '
        'blvChannelList
        '
        Me.blvChannelList.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.blvChannelList.Columns.Add(Me.bcolIndex)
        Me.blvChannelList.Columns.Add(Me.bcolDescription)
        Me.blvChannelList.Columns.Add(Me.bcolHostname)
        Me.blvChannelList.Columns.Add(Me.bcolAntenna)
        Me.blvChannelList.Columns.Add(Me.bcolStartFreq)
        Me.blvChannelList.Columns.Add(Me.bcolStopFreq)
        Me.blvChannelList.Columns.Add(Me.bcolRBW)
        Me.blvChannelList.Columns.Add(Me.bcolVBW)
        Me.blvChannelList.Columns.Add(Me.bcolRefLevel)
        Me.blvChannelList.Columns.Add(Me.bcoldBperDiv)
        Me.blvChannelList.Columns.Add(Me.bcolPreamp)
        Me.blvChannelList.Columns.Add(Me.bcolDisplayPoints)
        Me.blvChannelList.Columns.Add(Me.bcolTraceMode)
        Me.blvChannelList.Columns.Add(Me.bcolTraceCount)
        Me.blvChannelList.Columns.Add(Me.bcolUpperLimit)
        Me.blvChannelList.Columns.Add(Me.bcolLowerLimit)
        Me.blvChannelList.Columns.Add(Me.bcolMarker1Freq)
        Me.blvChannelList.Columns.Add(Me.bcolDeltaMarker1Freq)
        Me.blvChannelList.Columns.Add(Me.bcolMarker1Power)
        Me.blvChannelList.Columns.Add(Me.bcolDeltaMarker1Power)
        Me.blvChannelList.Columns.Add(Me.bcolMarker2Freq)
        Me.blvChannelList.Columns.Add(Me.bcolDeltaMarker2Freq)
        Me.blvChannelList.Columns.Add(Me.bcolMarker2Power)
        Me.blvChannelList.Columns.Add(Me.bcolDeltaMarker2Power)
        Me.blvChannelList.Columns.Add(Me.bcolPassCount)
        Me.blvChannelList.Columns.Add(Me.bcolPassRate)
        Me.blvChannelList.Columns.Add(Me.bcolChannelPower)
        Me.blvChannelList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.blvChannelList.FullRowSelect = False
        Me.blvChannelList.GridLines = ComponentOwl.BetterListView.BetterListViewGridLines.Grid
        Me.blvChannelList.HideSelectionMode = ComponentOwl.BetterListView.BetterListViewHideSelectionMode.KeepSelection
        Me.blvChannelList.LabelEditModeSubItems = ComponentOwl.BetterListView.BetterListViewLabelEditMode.CustomControl
        Me.blvChannelList.Location = New System.Drawing.Point(0, 32)
        Me.blvChannelList.Name = "blvChannelList"
        Me.blvChannelList.Size = New System.Drawing.Size(1131, 468)
        Me.blvChannelList.SubItemFocusBehavior = ComponentOwl.BetterListView.BetterListViewSubItemFocusBehavior.All
        Me.blvChannelList.TabIndex = 7
        '
        'bcolIndex
        '
        Me.bcolIndex.Name = "bcolIndex"
        Me.bcolIndex.Text = "#"
        Me.bcolIndex.Width = 34
        '
        'bcolDescription
        '
        Me.bcolDescription.Name = "bcolDescription"
        Me.bcolDescription.Text = "Description"
        Me.bcolDescription.Width = 120
        '
        'bcolHostname
        '
        Me.bcolHostname.Name = "bcolHostname"
        Me.bcolHostname.Text = "Host Name"
        Me.bcolHostname.Width = 120
        '
        'bcolAntenna
        '
        Me.bcolAntenna.Name = "bcolAntenna"
        Me.bcolAntenna.Text = "Ant."
        Me.bcolAntenna.Width = 34
        '
        'bcolStartFreq
        '
        Me.bcolStartFreq.Name = "bcolStartFreq"
        Me.bcolStartFreq.Text = "Start Freq. (MHz)"
        Me.bcolStartFreq.Width = 96
        '
        'bcolStopFreq
        '
        Me.bcolStopFreq.Name = "bcolStopFreq"
        Me.bcolStopFreq.Text = "Stop Freq. (MHz)"
        Me.bcolStopFreq.Width = 96
        '
        'bcolRBW
        '
        Me.bcolRBW.Name = "bcolRBW"
        Me.bcolRBW.Text = "RBW"
        Me.bcolRBW.Width = 60
        '
        'bcolVBW
        '
        Me.bcolVBW.Name = "bcolVBW"
        Me.bcolVBW.Text = "VBW"
        Me.bcolVBW.Width = 60
        '
        'bcolRefLevel
        '
        Me.bcolRefLevel.Name = "bcolRefLevel"
        Me.bcolRefLevel.Text = "Ref. Level"
        Me.bcolRefLevel.Width = 72
        '
        'bcoldBperDiv
        '
        Me.bcoldBperDiv.Name = "bcoldBperDiv"
        Me.bcoldBperDiv.Text = "dB/Div"
        Me.bcoldBperDiv.Width = 60
        '
        'bcolPreamp
        '
        Me.bcolPreamp.AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Center
        Me.bcolPreamp.Name = "bcolPreamp"
        Me.bcolPreamp.Text = "Preamp"
        Me.bcolPreamp.Width = 50
        '
        'bcolDisplayPoints
        '
        Me.bcolDisplayPoints.Name = "bcolDisplayPoints"
        Me.bcolDisplayPoints.Text = "Points"
        Me.bcolDisplayPoints.Width = 50
        '
        'bcolTraceMode
        '
        Me.bcolTraceMode.Name = "bcolTraceMode"
        Me.bcolTraceMode.Text = "Trace Mode"
        '
        'bcolTraceCount
        '
        Me.bcolTraceCount.Name = "bcolTraceCount"
        Me.bcolTraceCount.Text = "Trace Count"
        '
        'bcolUpperLimit
        '
        Me.bcolUpperLimit.Name = "bcolUpperLimit"
        Me.bcolUpperLimit.Text = "Upper LImit"
        Me.bcolUpperLimit.Width = 80
        '
        'bcolLowerLimit
        '
        Me.bcolLowerLimit.Name = "bcolLowerLimit"
        Me.bcolLowerLimit.Text = "Lower Limit"
        Me.bcolLowerLimit.Width = 80
        '
        'bcolMarker1Freq
        '
        Me.bcolMarker1Freq.Name = "bcolMarker1Freq"
        Me.bcolMarker1Freq.Text = "Marker 1 (MHz)"
        Me.bcolMarker1Freq.Width = 96
        '
        'bcolDeltaMarker1Freq
        '
        Me.bcolDeltaMarker1Freq.Name = "bcolDeltaMarker1Freq"
        Me.bcolDeltaMarker1Freq.Text = "Δ Marker 1 (MHz)"
        Me.bcolDeltaMarker1Freq.Width = 96
        '
        'bcolMarker1Power
        '
        Me.bcolMarker1Power.Name = "bcolMarker1Power"
        Me.bcolMarker1Power.Text = "Mkr. 1 (dBm)"
        Me.bcolMarker1Power.Width = 80
        '
        'bcolDeltaMarker1Power
        '
        Me.bcolDeltaMarker1Power.Name = "bcolDeltaMarker1Power"
        Me.bcolDeltaMarker1Power.Text = "Δ Mkr.  1 (dB)"
        Me.bcolDeltaMarker1Power.Width = 80
        '
        'bcolMarker2Freq
        '
        Me.bcolMarker2Freq.Name = "bcolMarker2Freq"
        Me.bcolMarker2Freq.Text = "Marker 2 (MHz)"
        Me.bcolMarker2Freq.Width = 60
        '
        'bcolDeltaMarker2Freq
        '
        Me.bcolDeltaMarker2Freq.Name = "bcolDeltaMarker2Freq"
        Me.bcolDeltaMarker2Freq.Text = "Δ Marker 2 (MHz)"
        Me.bcolDeltaMarker2Freq.Width = 60
        '
        'bcolMarker2Power
        '
        Me.bcolMarker2Power.Name = "bcolMarker2Power"
        Me.bcolMarker2Power.Text = "Mkr. 2 (dB)"
        Me.bcolMarker2Power.Width = 60
        '
        'bcolDeltaMarker2Power
        '
        Me.bcolDeltaMarker2Power.Name = "bcolDeltaMarker2Power"
        Me.bcolDeltaMarker2Power.Text = "Δ Mrk 2 (dBm)"
        Me.bcolDeltaMarker2Power.Width = 60
        '
        'bcolPassCount
        '
        Me.bcolPassCount.Name = "bcolPassCount"
        Me.bcolPassCount.Text = "Count"
        Me.bcolPassCount.Width = 60
        '
        'bcolPassRate
        '
        Me.bcolPassRate.Name = "bcolPassRate"
        Me.bcolPassRate.Text = "Pass Rate"
        Me.bcolPassRate.Width = 64
        '
        'bcolChannelPower
        '
        Me.bcolChannelPower.Name = "bcolChannelPower"
        Me.bcolChannelPower.Text = "Channel Power"
        Me.bcolChannelPower.Width = 104
        '
        'hscrollPvT
        '
        Me.hscrollPvT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.hscrollPvT.LargeChange = 5
        Me.hscrollPvT.Location = New System.Drawing.Point(0, 0)
        Me.hscrollPvT.Name = "hscrollPvT"
        Me.hscrollPvT.Size = New System.Drawing.Size(1110, 19)
        Me.hscrollPvT.TabIndex = 8
        Me.hscrollPvT.Value = 100
        '
        'pnlScrollBar
        '
        Me.pnlScrollBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlScrollBar.Controls.Add(Me.hscrollPvT)
        Me.pnlScrollBar.Controls.Add(Me.bttnScrollMax)
        Me.pnlScrollBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlScrollBar.Location = New System.Drawing.Point(0, 500)
        Me.pnlScrollBar.Name = "pnlScrollBar"
        Me.pnlScrollBar.Size = New System.Drawing.Size(1131, 21)
        Me.pnlScrollBar.TabIndex = 9
        Me.pnlScrollBar.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.MapToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(234, 71)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(88, 24)
        Me.MenuStrip1.TabIndex = 34
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SaveConfigurationToolStripMenuItem, Me.ToolStripSeparator4, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.FileToolStripMenuItem.MergeIndex = 0
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.OpenToolStripMenuItem.Text = "Open Configuration File"
        '
        'SaveConfigurationToolStripMenuItem
        '
        Me.SaveConfigurationToolStripMenuItem.Image = CType(resources.GetObject("SaveConfigurationToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveConfigurationToolStripMenuItem.Name = "SaveConfigurationToolStripMenuItem"
        Me.SaveConfigurationToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveConfigurationToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.SaveConfigurationToolStripMenuItem.Text = "Save Configuration"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(241, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = CType(resources.GetObject("ExitToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'MapToolStripMenuItem
        '
        Me.MapToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MapToolStripMenuItem.MergeIndex = 4
        Me.MapToolStripMenuItem.Name = "MapToolStripMenuItem"
        Me.MapToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.MapToolStripMenuItem.Text = "Map"
        '
        'MenuStripTraceView
        '
        Me.MenuStripTraceView.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStripTraceView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TraceDisplayOptionsToolStripMenuItem})
        Me.MenuStripTraceView.Location = New System.Drawing.Point(699, 2)
        Me.MenuStripTraceView.Name = "MenuStripTraceView"
        Me.MenuStripTraceView.Size = New System.Drawing.Size(261, 24)
        Me.MenuStripTraceView.TabIndex = 35
        Me.MenuStripTraceView.Visible = False
        '
        'TraceDisplayOptionsToolStripMenuItem
        '
        Me.TraceDisplayOptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MinHoldTraceDisplayToolStripMenuItem, Me.MaxHoldTraceDisplayToolStripMenuItem})
        Me.TraceDisplayOptionsToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.TraceDisplayOptionsToolStripMenuItem.MergeIndex = 0
        Me.TraceDisplayOptionsToolStripMenuItem.Name = "TraceDisplayOptionsToolStripMenuItem"
        Me.TraceDisplayOptionsToolStripMenuItem.Size = New System.Drawing.Size(133, 20)
        Me.TraceDisplayOptionsToolStripMenuItem.Text = "Trace Display Options"
        '
        'MinHoldTraceDisplayToolStripMenuItem
        '
        Me.MinHoldTraceDisplayToolStripMenuItem.Name = "MinHoldTraceDisplayToolStripMenuItem"
        Me.MinHoldTraceDisplayToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.MinHoldTraceDisplayToolStripMenuItem.Text = "Min Hold Trace Display"
        '
        'MaxHoldTraceDisplayToolStripMenuItem
        '
        Me.MaxHoldTraceDisplayToolStripMenuItem.Name = "MaxHoldTraceDisplayToolStripMenuItem"
        Me.MaxHoldTraceDisplayToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.MaxHoldTraceDisplayToolStripMenuItem.Text = "Max Hold Trace Display"
        '
        'frmChnlPowerMonitor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1131, 545)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.pnlExplode)
        Me.Controls.Add(Me.blvChannelList)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlScrollBar)
        Me.Controls.Add(Me.StatusStrip1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(1000, 400)
        Me.Name = "frmChnlPowerMonitor"
        Me.Text = "Vision High-Speed Port Scanner"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.updnInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlExplode.ResumeLayout(False)
        Me.pnlExploteHead.ResumeLayout(False)
        CType(Me.pctrExplodeImage2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctrExplodeImage3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctrExplodeImage1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MarkerContextMenu.ResumeLayout(False)
        CType(Me.blvChannelList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlScrollBar.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.MenuStripTraceView.ResumeLayout(False)
        Me.MenuStripTraceView.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
