<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCrossPole
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCrossPole))
        Me.pnlCrossPoleSettings = New System.Windows.Forms.Panel
        Me.pnlRunningPowerRatio = New System.Windows.Forms.Panel
        Me.pctrPowerRatioPlot = New System.Windows.Forms.PictureBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.radioGraphRatio = New System.Windows.Forms.RadioButton
        Me.radioGraphDiff = New System.Windows.Forms.RadioButton
        Me.Label16 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.lblPowerRatio = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.updnMarker1 = New System.Windows.Forms.NumericUpDown
        Me.lblChannelPower2 = New System.Windows.Forms.Label
        Me.lblMarkerPower1 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblChannelPower1 = New System.Windows.Forms.Label
        Me.updnMarker2 = New System.Windows.Forms.NumericUpDown
        Me.lblMarkerPower2 = New System.Windows.Forms.Label
        Me.chkMarker4 = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.chkMarker3 = New System.Windows.Forms.CheckBox
        Me.updnMarker3 = New System.Windows.Forms.NumericUpDown
        Me.chkMarker2 = New System.Windows.Forms.CheckBox
        Me.lblMarkerPower3 = New System.Windows.Forms.Label
        Me.chkMarker1 = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblMarkerPower4 = New System.Windows.Forms.Label
        Me.updnMarker4 = New System.Windows.Forms.NumericUpDown
        Me.pnlSweepSetup = New System.Windows.Forms.Panel
        Me.bttnPortHelp = New System.Windows.Forms.Button
        Me.comboHostname2 = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.chkPreamp = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.comboHostname1 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.comboRBW = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.comboVBW = New System.Windows.Forms.ComboBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.lblStopUnits = New System.Windows.Forms.Label
        Me.lblStartUnits = New System.Windows.Forms.Label
        Me.updnStartFreq = New System.Windows.Forms.NumericUpDown
        Me.updnStopFreq = New System.Windows.Forms.NumericUpDown
        Me.updnRefLevel = New System.Windows.Forms.NumericUpDown
        Me.chkUnit2Hostname = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.bttnRunOnce = New System.Windows.Forms.Button
        Me.bttnRun = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pctTraces = New System.Windows.Forms.PictureBox
        Me.pctrDifference = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlSweepCompare = New System.Windows.Forms.Panel
        Me.pnlSweepTraces = New System.Windows.Forms.Panel
        Me.lblMarkerText = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlCrossPoleSettings.SuspendLayout()
        Me.pnlRunningPowerRatio.SuspendLayout()
        CType(Me.pctrPowerRatioPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.updnMarker1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnMarker2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnMarker3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnMarker4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSweepSetup.SuspendLayout()
        CType(Me.updnStartFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnStopFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRefLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.pctTraces, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctrDifference, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.pnlSweepCompare.SuspendLayout()
        Me.pnlSweepTraces.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlCrossPoleSettings
        '
        Me.pnlCrossPoleSettings.Controls.Add(Me.pnlRunningPowerRatio)
        Me.pnlCrossPoleSettings.Controls.Add(Me.Label11)
        Me.pnlCrossPoleSettings.Controls.Add(Me.Panel4)
        Me.pnlCrossPoleSettings.Controls.Add(Me.Panel3)
        Me.pnlCrossPoleSettings.Controls.Add(Me.pnlSweepSetup)
        Me.pnlCrossPoleSettings.Controls.Add(Me.Panel1)
        Me.pnlCrossPoleSettings.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlCrossPoleSettings.Location = New System.Drawing.Point(0, 0)
        Me.pnlCrossPoleSettings.Name = "pnlCrossPoleSettings"
        Me.pnlCrossPoleSettings.Size = New System.Drawing.Size(276, 578)
        Me.pnlCrossPoleSettings.TabIndex = 0
        '
        'pnlRunningPowerRatio
        '
        Me.pnlRunningPowerRatio.Controls.Add(Me.pctrPowerRatioPlot)
        Me.pnlRunningPowerRatio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRunningPowerRatio.Location = New System.Drawing.Point(0, 462)
        Me.pnlRunningPowerRatio.Name = "pnlRunningPowerRatio"
        Me.pnlRunningPowerRatio.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlRunningPowerRatio.Size = New System.Drawing.Size(276, 116)
        Me.pnlRunningPowerRatio.TabIndex = 9
        '
        'pctrPowerRatioPlot
        '
        Me.pctrPowerRatioPlot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pctrPowerRatioPlot.Location = New System.Drawing.Point(4, 4)
        Me.pctrPowerRatioPlot.Name = "pctrPowerRatioPlot"
        Me.pctrPowerRatioPlot.Size = New System.Drawing.Size(268, 108)
        Me.pctrPowerRatioPlot.TabIndex = 1
        Me.pctrPowerRatioPlot.TabStop = False
        '
        'Label11
        '
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label11.Location = New System.Drawing.Point(0, 460)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(276, 2)
        Me.Label11.TabIndex = 8
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Controls.Add(Me.Label16)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 425)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Padding = New System.Windows.Forms.Padding(4)
        Me.Panel4.Size = New System.Drawing.Size(276, 35)
        Me.Panel4.TabIndex = 4
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.radioGraphRatio)
        Me.Panel6.Controls.Add(Me.radioGraphDiff)
        Me.Panel6.Location = New System.Drawing.Point(93, 7)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(176, 21)
        Me.Panel6.TabIndex = 5
        '
        'radioGraphRatio
        '
        Me.radioGraphRatio.AutoSize = True
        Me.radioGraphRatio.Location = New System.Drawing.Point(86, 2)
        Me.radioGraphRatio.Name = "radioGraphRatio"
        Me.radioGraphRatio.Size = New System.Drawing.Size(50, 17)
        Me.radioGraphRatio.TabIndex = 48
        Me.radioGraphRatio.Text = "Ratio"
        Me.ToolTip1.SetToolTip(Me.radioGraphRatio, "Set time graph to Ratio mode.")
        Me.radioGraphRatio.UseVisualStyleBackColor = True
        '
        'radioGraphDiff
        '
        Me.radioGraphDiff.AutoSize = True
        Me.radioGraphDiff.Checked = True
        Me.radioGraphDiff.Location = New System.Drawing.Point(3, 2)
        Me.radioGraphDiff.Name = "radioGraphDiff"
        Me.radioGraphDiff.Size = New System.Drawing.Size(74, 17)
        Me.radioGraphDiff.TabIndex = 46
        Me.radioGraphDiff.TabStop = True
        Me.radioGraphDiff.Text = "Difference"
        Me.ToolTip1.SetToolTip(Me.radioGraphDiff, "Set time graph to Difference mode.")
        Me.radioGraphDiff.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(8, 11)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(69, 13)
        Me.Label16.TabIndex = 43
        Me.Label16.Text = "Graph Mode:"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblPowerRatio)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.Label13)
        Me.Panel3.Controls.Add(Me.updnMarker1)
        Me.Panel3.Controls.Add(Me.lblChannelPower2)
        Me.Panel3.Controls.Add(Me.lblMarkerPower1)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.lblChannelPower1)
        Me.Panel3.Controls.Add(Me.updnMarker2)
        Me.Panel3.Controls.Add(Me.lblMarkerPower2)
        Me.Panel3.Controls.Add(Me.chkMarker4)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.chkMarker3)
        Me.Panel3.Controls.Add(Me.updnMarker3)
        Me.Panel3.Controls.Add(Me.chkMarker2)
        Me.Panel3.Controls.Add(Me.lblMarkerPower3)
        Me.Panel3.Controls.Add(Me.chkMarker1)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.lblMarkerPower4)
        Me.Panel3.Controls.Add(Me.updnMarker4)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 249)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(4)
        Me.Panel3.Size = New System.Drawing.Size(276, 176)
        Me.Panel3.TabIndex = 5
        '
        'lblPowerRatio
        '
        Me.lblPowerRatio.BackColor = System.Drawing.Color.Black
        Me.lblPowerRatio.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPowerRatio.ForeColor = System.Drawing.Color.White
        Me.lblPowerRatio.Location = New System.Drawing.Point(195, 53)
        Me.lblPowerRatio.Name = "lblPowerRatio"
        Me.lblPowerRatio.Size = New System.Drawing.Size(71, 20)
        Me.lblPowerRatio.TabIndex = 94
        Me.lblPowerRatio.Text = "0.000"
        Me.lblPowerRatio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(118, 13)
        Me.Label5.TabIndex = 89
        Me.Label5.Text = "Channel 1 Total Power:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(171, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 70
        Me.Label3.Text = "MHz"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(9, 57)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(178, 13)
        Me.Label13.TabIndex = 93
        Me.Label13.Text = "Power Ratio (Channel 1/Channel 2):"
        '
        'updnMarker1
        '
        Me.updnMarker1.DecimalPlaces = 4
        Me.updnMarker1.Location = New System.Drawing.Point(87, 82)
        Me.updnMarker1.Maximum = New Decimal(New Integer() {6000, 0, 0, 0})
        Me.updnMarker1.Minimum = New Decimal(New Integer() {7, 0, 0, 196608})
        Me.updnMarker1.Name = "updnMark1"
        Me.updnMarker1.Size = New System.Drawing.Size(80, 20)
        Me.updnMarker1.TabIndex = 71
        Me.updnMarker1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnMarker1, "Marker 1 frequency.  Set with mouse-click on the sweep graph.")
        Me.updnMarker1.Value = New Decimal(New Integer() {820, 0, 0, 0})
        '
        'lblChannelPower2
        '
        Me.lblChannelPower2.BackColor = System.Drawing.Color.Black
        Me.lblChannelPower2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblChannelPower2.ForeColor = System.Drawing.Color.White
        Me.lblChannelPower2.Location = New System.Drawing.Point(195, 31)
        Me.lblChannelPower2.Name = "lblChannelPower2"
        Me.lblChannelPower2.Size = New System.Drawing.Size(71, 20)
        Me.lblChannelPower2.TabIndex = 92
        Me.lblChannelPower2.Text = "0.00 dBm"
        Me.lblChannelPower2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMarkerPower1
        '
        Me.lblMarkerPower1.BackColor = System.Drawing.Color.Black
        Me.lblMarkerPower1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMarkerPower1.ForeColor = System.Drawing.Color.White
        Me.lblMarkerPower1.Location = New System.Drawing.Point(207, 80)
        Me.lblMarkerPower1.Name = "lblMarkerPower1"
        Me.lblMarkerPower1.Size = New System.Drawing.Size(59, 20)
        Me.lblMarkerPower1.TabIndex = 72
        Me.lblMarkerPower1.Text = "0.00 dB"
        Me.lblMarkerPower1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 35)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(118, 13)
        Me.Label10.TabIndex = 91
        Me.Label10.Text = "Channel 2 Total Power:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(171, 106)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 13)
        Me.Label6.TabIndex = 74
        Me.Label6.Text = "MHz"
        '
        'lblChannelPower1
        '
        Me.lblChannelPower1.BackColor = System.Drawing.Color.Black
        Me.lblChannelPower1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblChannelPower1.ForeColor = System.Drawing.Color.White
        Me.lblChannelPower1.Location = New System.Drawing.Point(195, 9)
        Me.lblChannelPower1.Name = "lblChannelPower1"
        Me.lblChannelPower1.Size = New System.Drawing.Size(71, 20)
        Me.lblChannelPower1.TabIndex = 90
        Me.lblChannelPower1.Text = "0.00 dBm"
        Me.lblChannelPower1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'updnMarker2
        '
        Me.updnMarker2.DecimalPlaces = 4
        Me.updnMarker2.Location = New System.Drawing.Point(87, 104)
        Me.updnMarker2.Maximum = New Decimal(New Integer() {6000, 0, 0, 0})
        Me.updnMarker2.Minimum = New Decimal(New Integer() {7, 0, 0, 196608})
        Me.updnMarker2.Name = "updnMarker2"
        Me.updnMarker2.Size = New System.Drawing.Size(80, 20)
        Me.updnMarker2.TabIndex = 75
        Me.updnMarker2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnMarker2, "Marker 2 frequency.  Set with Shift-click on the sweep graph.")
        Me.updnMarker2.Value = New Decimal(New Integer() {840, 0, 0, 0})
        '
        'lblMarkerPower2
        '
        Me.lblMarkerPower2.BackColor = System.Drawing.Color.Black
        Me.lblMarkerPower2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMarkerPower2.ForeColor = System.Drawing.Color.White
        Me.lblMarkerPower2.Location = New System.Drawing.Point(207, 102)
        Me.lblMarkerPower2.Name = "lblMarkerPower2"
        Me.lblMarkerPower2.Size = New System.Drawing.Size(59, 20)
        Me.lblMarkerPower2.TabIndex = 76
        Me.lblMarkerPower2.Text = "0.00 dB"
        Me.lblMarkerPower2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkMarker4
        '
        Me.chkMarker4.AutoSize = True
        Me.chkMarker4.Location = New System.Drawing.Point(12, 150)
        Me.chkMarker4.Name = "chkMarker4"
        Me.chkMarker4.Size = New System.Drawing.Size(71, 17)
        Me.chkMarker4.TabIndex = 88
        Me.chkMarker4.Text = "Marker 4:"
        Me.ToolTip1.SetToolTip(Me.chkMarker4, "Activate marker 4.  Set with Alt-click on the sweep graph.")
        Me.chkMarker4.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(171, 128)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 13)
        Me.Label9.TabIndex = 78
        Me.Label9.Text = "MHz"
        '
        'chkMarker3
        '
        Me.chkMarker3.AutoSize = True
        Me.chkMarker3.Location = New System.Drawing.Point(12, 128)
        Me.chkMarker3.Name = "chkMarker3"
        Me.chkMarker3.Size = New System.Drawing.Size(71, 17)
        Me.chkMarker3.TabIndex = 87
        Me.chkMarker3.Text = "Marker 3:"
        Me.ToolTip1.SetToolTip(Me.chkMarker3, "Activate marker 3.  Set with Ctrl-click on the sweep graph.")
        Me.chkMarker3.UseVisualStyleBackColor = True
        '
        'updnMarker3
        '
        Me.updnMarker3.DecimalPlaces = 4
        Me.updnMarker3.Location = New System.Drawing.Point(87, 126)
        Me.updnMarker3.Maximum = New Decimal(New Integer() {6000, 0, 0, 0})
        Me.updnMarker3.Minimum = New Decimal(New Integer() {7, 0, 0, 196608})
        Me.updnMarker3.Name = "updnMarker3"
        Me.updnMarker3.Size = New System.Drawing.Size(80, 20)
        Me.updnMarker3.TabIndex = 79
        Me.updnMarker3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnMarker3, "Marker 3 frequency.  Set with Ctrl-click on the sweep graph.")
        Me.updnMarker3.Value = New Decimal(New Integer() {860, 0, 0, 0})
        '
        'chkMarker2
        '
        Me.chkMarker2.AutoSize = True
        Me.chkMarker2.Location = New System.Drawing.Point(12, 106)
        Me.chkMarker2.Name = "chkMarker2"
        Me.chkMarker2.Size = New System.Drawing.Size(71, 17)
        Me.chkMarker2.TabIndex = 86
        Me.chkMarker2.Text = "Marker 2:"
        Me.ToolTip1.SetToolTip(Me.chkMarker2, "Activate marker 2.  Set with shift-click on the sweep graph.")
        Me.chkMarker2.UseVisualStyleBackColor = True
        '
        'lblMarkerPower3
        '
        Me.lblMarkerPower3.BackColor = System.Drawing.Color.Black
        Me.lblMarkerPower3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMarkerPower3.ForeColor = System.Drawing.Color.White
        Me.lblMarkerPower3.Location = New System.Drawing.Point(207, 124)
        Me.lblMarkerPower3.Name = "lblMarkerPower3"
        Me.lblMarkerPower3.Size = New System.Drawing.Size(59, 20)
        Me.lblMarkerPower3.TabIndex = 80
        Me.lblMarkerPower3.Text = "0.00 dB"
        Me.lblMarkerPower3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkMarker1
        '
        Me.chkMarker1.AutoSize = True
        Me.chkMarker1.Location = New System.Drawing.Point(12, 83)
        Me.chkMarker1.Name = "chkMarker1"
        Me.chkMarker1.Size = New System.Drawing.Size(71, 17)
        Me.chkMarker1.TabIndex = 85
        Me.chkMarker1.Text = "Marker 1:"
        Me.ToolTip1.SetToolTip(Me.chkMarker1, "Activate marker 1.  Set by clicking on the sweep graph.")
        Me.chkMarker1.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(171, 150)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 13)
        Me.Label12.TabIndex = 82
        Me.Label12.Text = "MHz"
        '
        'lblMarkerPower4
        '
        Me.lblMarkerPower4.BackColor = System.Drawing.Color.Black
        Me.lblMarkerPower4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMarkerPower4.ForeColor = System.Drawing.Color.White
        Me.lblMarkerPower4.Location = New System.Drawing.Point(207, 146)
        Me.lblMarkerPower4.Name = "lblMarkerPower4"
        Me.lblMarkerPower4.Size = New System.Drawing.Size(59, 20)
        Me.lblMarkerPower4.TabIndex = 84
        Me.lblMarkerPower4.Text = "0.00 dB"
        Me.lblMarkerPower4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'updnMarker4
        '
        Me.updnMarker4.DecimalPlaces = 4
        Me.updnMarker4.Location = New System.Drawing.Point(87, 148)
        Me.updnMarker4.Maximum = New Decimal(New Integer() {6000, 0, 0, 0})
        Me.updnMarker4.Minimum = New Decimal(New Integer() {7, 0, 0, 196608})
        Me.updnMarker4.Name = "updnMarker4"
        Me.updnMarker4.Size = New System.Drawing.Size(80, 20)
        Me.updnMarker4.TabIndex = 83
        Me.updnMarker4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnMarker4, "Marker 1 frequency.  Set with Alt-click on the sweep graph.")
        Me.updnMarker4.Value = New Decimal(New Integer() {880, 0, 0, 0})
        '
        'pnlSweepSetup
        '
        Me.pnlSweepSetup.Controls.Add(Me.bttnPortHelp)
        Me.pnlSweepSetup.Controls.Add(Me.comboHostname2)
        Me.pnlSweepSetup.Controls.Add(Me.Label22)
        Me.pnlSweepSetup.Controls.Add(Me.chkPreamp)
        Me.pnlSweepSetup.Controls.Add(Me.Label4)
        Me.pnlSweepSetup.Controls.Add(Me.comboHostname1)
        Me.pnlSweepSetup.Controls.Add(Me.Label1)
        Me.pnlSweepSetup.Controls.Add(Me.Label18)
        Me.pnlSweepSetup.Controls.Add(Me.comboRBW)
        Me.pnlSweepSetup.Controls.Add(Me.Label19)
        Me.pnlSweepSetup.Controls.Add(Me.comboVBW)
        Me.pnlSweepSetup.Controls.Add(Me.Label20)
        Me.pnlSweepSetup.Controls.Add(Me.Label21)
        Me.pnlSweepSetup.Controls.Add(Me.Label24)
        Me.pnlSweepSetup.Controls.Add(Me.lblStopUnits)
        Me.pnlSweepSetup.Controls.Add(Me.lblStartUnits)
        Me.pnlSweepSetup.Controls.Add(Me.updnStartFreq)
        Me.pnlSweepSetup.Controls.Add(Me.updnStopFreq)
        Me.pnlSweepSetup.Controls.Add(Me.updnRefLevel)
        Me.pnlSweepSetup.Controls.Add(Me.chkUnit2Hostname)
        Me.pnlSweepSetup.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSweepSetup.Location = New System.Drawing.Point(0, 30)
        Me.pnlSweepSetup.Name = "pnlSweepSetup"
        Me.pnlSweepSetup.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlSweepSetup.Size = New System.Drawing.Size(276, 219)
        Me.pnlSweepSetup.TabIndex = 4
        '
        'bttnPortHelp
        '
        Me.bttnPortHelp.FlatAppearance.BorderSize = 0
        Me.bttnPortHelp.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnPortHelp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.bttnPortHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnPortHelp.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnPortHelp.ForeColor = System.Drawing.Color.Black
        Me.bttnPortHelp.Location = New System.Drawing.Point(256, 7)
        Me.bttnPortHelp.Name = "bttnPortHelp"
        Me.bttnPortHelp.Size = New System.Drawing.Size(17, 22)
        Me.bttnPortHelp.TabIndex = 36
        Me.bttnPortHelp.Text = "?"
        Me.bttnPortHelp.UseVisualStyleBackColor = True
        '
        'comboHostname2
        '
        Me.comboHostname2.Enabled = False
        Me.comboHostname2.FormattingEnabled = True
        Me.comboHostname2.Location = New System.Drawing.Point(122, 30)
        Me.comboHostname2.Name = "comboHostname2"
        Me.comboHostname2.Size = New System.Drawing.Size(132, 21)
        Me.comboHostname2.TabIndex = 70
        Me.ToolTip1.SetToolTip(Me.comboHostname2, "Hostname or IP address of the 2nd spectrum analyzer")
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 60)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(111, 13)
        Me.Label22.TabIndex = 41
        Me.Label22.Text = "Start Frequency: . . . . . . . "
        '
        'chkPreamp
        '
        Me.chkPreamp.AutoSize = True
        Me.chkPreamp.Location = New System.Drawing.Point(122, 192)
        Me.chkPreamp.Name = "chkPreamp"
        Me.chkPreamp.Size = New System.Drawing.Size(15, 14)
        Me.chkPreamp.TabIndex = 63
        Me.ToolTip1.SetToolTip(Me.chkPreamp, "Check to turn preamp on.")
        Me.chkPreamp.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 190)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 13)
        Me.Label4.TabIndex = 62
        Me.Label4.Text = "Preamp:  . . . . . . . . . . . ."
        '
        'comboHostname1
        '
        Me.comboHostname1.FormattingEnabled = True
        Me.comboHostname1.Location = New System.Drawing.Point(122, 7)
        Me.comboHostname1.Name = "comboHostname1"
        Me.comboHostname1.Size = New System.Drawing.Size(132, 21)
        Me.comboHostname1.TabIndex = 35
        Me.ToolTip1.SetToolTip(Me.comboHostname1, "Hostname or IP address of the spectrum analyzer.")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Unit 1 hostname: . . . . . . . "
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(8, 169)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(111, 13)
        Me.Label18.TabIndex = 53
        Me.Label18.Text = "Reference Level: . . . . . . . "
        '
        'comboRBW
        '
        Me.comboRBW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboRBW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.comboRBW.FormattingEnabled = True
        Me.comboRBW.Items.AddRange(New Object() {"10 Hz", "30 Hz", "100 Hz", "300 Hz", "1 kHz", "3 kHz", "10 kHz", "30 kHz", "100 kHz", "300 kHz", "1 MHz", "3 MHz"})
        Me.comboRBW.Location = New System.Drawing.Point(122, 111)
        Me.comboRBW.Name = "comboRBW"
        Me.comboRBW.Size = New System.Drawing.Size(95, 21)
        Me.comboRBW.TabIndex = 50
        Me.ToolTip1.SetToolTip(Me.comboRBW, "RBW for cross polarization measurement.")
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 137)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(111, 13)
        Me.Label19.TabIndex = 51
        Me.Label19.Text = "VBW: . . . . . . . . . . . . . . "
        '
        'comboVBW
        '
        Me.comboVBW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboVBW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.comboVBW.FormattingEnabled = True
        Me.comboVBW.Items.AddRange(New Object() {"10 Hz", "30 Hz", "100 Hz", "300 Hz", "1 kHz", "3 kHz", "10 kHz", "30 kHz", "100 kHz", "300 kHz", "1 MHz", "3 MHz"})
        Me.comboVBW.Location = New System.Drawing.Point(122, 134)
        Me.comboVBW.Name = "comboVBW"
        Me.comboVBW.Size = New System.Drawing.Size(95, 21)
        Me.comboVBW.TabIndex = 52
        Me.ToolTip1.SetToolTip(Me.comboVBW, "VBW for cross polarization measurement.")
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 114)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(111, 13)
        Me.Label20.TabIndex = 49
        Me.Label20.Text = "RBW: . . . . . . . . . . . . . . "
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(8, 82)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(111, 13)
        Me.Label21.TabIndex = 44
        Me.Label21.Text = "Stop Frequency: . . . . . . . "
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(193, 173)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(28, 13)
        Me.Label24.TabIndex = 55
        Me.Label24.Text = "dBm"
        '
        'lblStopUnits
        '
        Me.lblStopUnits.AutoSize = True
        Me.lblStopUnits.Location = New System.Drawing.Point(230, 86)
        Me.lblStopUnits.Name = "lblStopUnits"
        Me.lblStopUnits.Size = New System.Drawing.Size(29, 13)
        Me.lblStopUnits.TabIndex = 46
        Me.lblStopUnits.Text = "MHz"
        '
        'lblStartUnits
        '
        Me.lblStartUnits.AutoSize = True
        Me.lblStartUnits.Location = New System.Drawing.Point(230, 64)
        Me.lblStartUnits.Name = "lblStartUnits"
        Me.lblStartUnits.Size = New System.Drawing.Size(29, 13)
        Me.lblStartUnits.TabIndex = 43
        Me.lblStartUnits.Text = "MHz"
        '
        'updnStartFreq
        '
        Me.updnStartFreq.DecimalPlaces = 4
        Me.updnStartFreq.Location = New System.Drawing.Point(122, 58)
        Me.updnStartFreq.Maximum = New Decimal(New Integer() {6000, 0, 0, 0})
        Me.updnStartFreq.Minimum = New Decimal(New Integer() {7, 0, 0, 196608})
        Me.updnStartFreq.Name = "updnStartFreq"
        Me.updnStartFreq.Size = New System.Drawing.Size(98, 20)
        Me.updnStartFreq.TabIndex = 66
        Me.updnStartFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnStartFreq, "Start frequency for cross polarization measurement.")
        Me.updnStartFreq.Value = New Decimal(New Integer() {800, 0, 0, 0})
        '
        'updnStopFreq
        '
        Me.updnStopFreq.DecimalPlaces = 4
        Me.updnStopFreq.Location = New System.Drawing.Point(122, 80)
        Me.updnStopFreq.Maximum = New Decimal(New Integer() {6000, 0, 0, 0})
        Me.updnStopFreq.Minimum = New Decimal(New Integer() {7, 0, 0, 196608})
        Me.updnStopFreq.Name = "updnStopFreq"
        Me.updnStopFreq.Size = New System.Drawing.Size(98, 20)
        Me.updnStopFreq.TabIndex = 67
        Me.updnStopFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnStopFreq, "Stop frequency for cross polarization measurement.")
        Me.updnStopFreq.Value = New Decimal(New Integer() {900, 0, 0, 0})
        '
        'updnRefLevel
        '
        Me.updnRefLevel.DecimalPlaces = 1
        Me.updnRefLevel.Location = New System.Drawing.Point(122, 167)
        Me.updnRefLevel.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.updnRefLevel.Minimum = New Decimal(New Integer() {80, 0, 0, -2147483648})
        Me.updnRefLevel.Name = "updnRefLevel"
        Me.updnRefLevel.Size = New System.Drawing.Size(62, 20)
        Me.updnRefLevel.TabIndex = 68
        Me.updnRefLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnRefLevel, "Reference level for cross polarization measurement.")
        Me.updnRefLevel.Value = New Decimal(New Integer() {20, 0, 0, -2147483648})
        '
        'chkUnit2Hostname
        '
        Me.chkUnit2Hostname.AutoSize = True
        Me.chkUnit2Hostname.Location = New System.Drawing.Point(9, 32)
        Me.chkUnit2Hostname.Name = "chkUnit2Hostname"
        Me.chkUnit2Hostname.Size = New System.Drawing.Size(112, 17)
        Me.chkUnit2Hostname.TabIndex = 71
        Me.chkUnit2Hostname.Text = "Unit 2 hostname: ."
        Me.ToolTip1.SetToolTip(Me.chkUnit2Hostname, "If using two spectrum analyzers, check here and enter the address of the 2nd i.")
        Me.chkUnit2Hostname.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.bttnRunOnce)
        Me.Panel1.Controls.Add(Me.bttnRun)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Panel1.Size = New System.Drawing.Size(276, 30)
        Me.Panel1.TabIndex = 2
        '
        'bttnRunOnce
        '
        Me.bttnRunOnce.Dock = System.Windows.Forms.DockStyle.Left
        Me.bttnRunOnce.Image = CType(resources.GetObject("bttnRunOnce.Image"), System.Drawing.Image)
        Me.bttnRunOnce.Location = New System.Drawing.Point(63, 1)
        Me.bttnRunOnce.Name = "bttnRunOnce"
        Me.bttnRunOnce.Size = New System.Drawing.Size(86, 28)
        Me.bttnRunOnce.TabIndex = 3
        Me.bttnRunOnce.Text = " Run Once"
        Me.bttnRunOnce.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnRunOnce, "Run Cross Polarization measuremnt once.")
        Me.bttnRunOnce.UseVisualStyleBackColor = True
        '
        'bttnRun
        '
        Me.bttnRun.Dock = System.Windows.Forms.DockStyle.Left
        Me.bttnRun.ImageIndex = 1
        Me.bttnRun.ImageList = Me.ImageList1
        Me.bttnRun.Location = New System.Drawing.Point(2, 1)
        Me.bttnRun.Name = "bttnRun"
        Me.bttnRun.Size = New System.Drawing.Size(61, 28)
        Me.bttnRun.TabIndex = 2
        Me.bttnRun.Text = " Run"
        Me.bttnRun.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnRun, "Run Cross Polarization measurement continuously")
        Me.bttnRun.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Next")
        Me.ImageList1.Images.SetKeyName(1, "Play")
        Me.ImageList1.Images.SetKeyName(2, "Stop")
        '
        'pctTraces
        '
        Me.pctTraces.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pctTraces.Location = New System.Drawing.Point(4, 4)
        Me.pctTraces.Name = "pctTraces"
        Me.pctTraces.Size = New System.Drawing.Size(682, 367)
        Me.pctTraces.TabIndex = 1
        Me.pctTraces.TabStop = False
        '
        'pctrDifference
        '
        Me.pctrDifference.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pctrDifference.Location = New System.Drawing.Point(4, 4)
        Me.pctrDifference.Name = "pctrDifference"
        Me.pctrDifference.Padding = New System.Windows.Forms.Padding(4)
        Me.pctrDifference.Size = New System.Drawing.Size(682, 191)
        Me.pctrDifference.TabIndex = 2
        Me.pctrDifference.TabStop = False
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label2.Location = New System.Drawing.Point(276, 574)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(690, 4)
        Me.Label2.TabIndex = 3
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(20, 29)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(45, 24)
        Me.MenuStrip1.TabIndex = 35
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.ToolStripSeparator4, Me.ExitToolStripMenuItem})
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
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(100, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = CType(resources.GetObject("ExitToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'pnlSweepCompare
        '
        Me.pnlSweepCompare.Controls.Add(Me.pctrDifference)
        Me.pnlSweepCompare.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSweepCompare.Location = New System.Drawing.Point(276, 375)
        Me.pnlSweepCompare.Name = "pnlSweepCompare"
        Me.pnlSweepCompare.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlSweepCompare.Size = New System.Drawing.Size(690, 199)
        Me.pnlSweepCompare.TabIndex = 36
        '
        'pnlSweepTraces
        '
        Me.pnlSweepTraces.Controls.Add(Me.lblMarkerText)
        Me.pnlSweepTraces.Controls.Add(Me.MenuStrip1)
        Me.pnlSweepTraces.Controls.Add(Me.pctTraces)
        Me.pnlSweepTraces.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSweepTraces.Location = New System.Drawing.Point(276, 0)
        Me.pnlSweepTraces.Name = "pnlSweepTraces"
        Me.pnlSweepTraces.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlSweepTraces.Size = New System.Drawing.Size(690, 375)
        Me.pnlSweepTraces.TabIndex = 0
        '
        'lblMarkerText
        '
        Me.lblMarkerText.AutoSize = True
        Me.lblMarkerText.BackColor = System.Drawing.Color.Black
        Me.lblMarkerText.ForeColor = System.Drawing.Color.White
        Me.lblMarkerText.Location = New System.Drawing.Point(290, 181)
        Me.lblMarkerText.Name = "lblMarkerText"
        Me.lblMarkerText.Size = New System.Drawing.Size(16, 13)
        Me.lblMarkerText.TabIndex = 36
        Me.lblMarkerText.Text = "..."
        Me.lblMarkerText.Visible = False
        '
        'frmCrossPole
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(966, 578)
        Me.Controls.Add(Me.pnlSweepTraces)
        Me.Controls.Add(Me.pnlSweepCompare)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.pnlCrossPoleSettings)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(800, 500)
        Me.Name = "frmCrossPole"
        Me.Text = "Cross Polarization Testing"
        Me.pnlCrossPoleSettings.ResumeLayout(False)
        Me.pnlRunningPowerRatio.ResumeLayout(False)
        CType(Me.pctrPowerRatioPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.updnMarker1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnMarker2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnMarker3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnMarker4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSweepSetup.ResumeLayout(False)
        Me.pnlSweepSetup.PerformLayout()
        CType(Me.updnStartFreq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnStopFreq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRefLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.pctTraces, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctrDifference, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.pnlSweepCompare.ResumeLayout(False)
        Me.pnlSweepTraces.ResumeLayout(False)
        Me.pnlSweepTraces.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlCrossPoleSettings As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents comboHostname1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblStartUnits As System.Windows.Forms.Label
    Friend WithEvents lblStopUnits As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents comboVBW As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents comboRBW As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkPreamp As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pctTraces As System.Windows.Forms.PictureBox
    Friend WithEvents bttnRun As System.Windows.Forms.Button
    Friend WithEvents pctrDifference As System.Windows.Forms.PictureBox
    Friend WithEvents updnRefLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnStopFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnStartFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkMarker4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMarker3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMarker2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMarker1 As System.Windows.Forms.CheckBox
    Friend WithEvents lblMarkerPower4 As System.Windows.Forms.Label
    Friend WithEvents updnMarker4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblMarkerPower3 As System.Windows.Forms.Label
    Friend WithEvents updnMarker3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblMarkerPower2 As System.Windows.Forms.Label
    Friend WithEvents updnMarker2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblMarkerPower1 As System.Windows.Forms.Label
    Friend WithEvents updnMarker1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bttnRunOnce As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblPowerRatio As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblChannelPower2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblChannelPower1 As System.Windows.Forms.Label
    Friend WithEvents pnlSweepSetup As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents radioGraphRatio As System.Windows.Forms.RadioButton
    Friend WithEvents radioGraphDiff As System.Windows.Forms.RadioButton
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlSweepCompare As System.Windows.Forms.Panel
    Friend WithEvents pnlSweepTraces As System.Windows.Forms.Panel
    Friend WithEvents comboHostname2 As System.Windows.Forms.ComboBox
    Friend WithEvents chkUnit2Hostname As System.Windows.Forms.CheckBox
    Friend WithEvents pnlRunningPowerRatio As System.Windows.Forms.Panel
    Friend WithEvents pctrPowerRatioPlot As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents bttnPortHelp As System.Windows.Forms.Button
    Friend WithEvents lblMarkerText As System.Windows.Forms.Label
End Class
