Partial Class frmLocator
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLocator))
        Me.TimerGetData = New System.Windows.Forms.Timer(Me.components)
        Me.pnlLoadProgress = New System.Windows.Forms.Panel()
        Me.lblProgressLabel = New System.Windows.Forms.Label()
        Me.lblMonitor3 = New System.Windows.Forms.Label()
        Me.lblMonitor2 = New System.Windows.Forms.Label()
        Me.lblMonitor1 = New System.Windows.Forms.Label()
        Me.ProgressBar3 = New System.Windows.Forms.ProgressBar()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.bttnFindMaximumPowerSectors = New System.Windows.Forms.Button()
        Me.chkTracking = New System.Windows.Forms.CheckBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.chkOverlapOnly = New System.Windows.Forms.CheckBox()
        Me.bttnSaveResults = New System.Windows.Forms.Button()
        Me.chkPeakTrack = New System.Windows.Forms.CheckBox()
        Me.chkHeatMap = New System.Windows.Forms.CheckBox()
        Me.chkShowDatabase = New System.Windows.Forms.CheckBox()
        Me.lblUnits = New System.Windows.Forms.Label()
        Me.txtSourceFrequency = New System.Windows.Forms.TextBox()
        Me.lblFrequency = New System.Windows.Forms.Label()
        Me.chkLiveTraces = New System.Windows.Forms.CheckBox()
        Me.chkSynchronize = New System.Windows.Forms.CheckBox()
        Me.ContextMenuPowerGraph = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PeakSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.PowerThresholdToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PowerThresholdLevelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OfBreadCrumbsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrimToSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.statusCenterMap = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblInterfererCoords = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusMode = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusSynch = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusRestrict = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusPeakTrack = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusTracking = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.bttnCreateTracks = New System.Windows.Forms.Button()
        Me.bttnClearTracks = New System.Windows.Forms.Button()
        Me.bttnReport = New System.Windows.Forms.Button()
        Me.cmboRBW = New System.Windows.Forms.ComboBox()
        Me.cmboVBW = New System.Windows.Forms.ComboBox()
        Me.cmboTraceMode = New System.Windows.Forms.ComboBox()
        Me.cmboPreamp = New System.Windows.Forms.ComboBox()
        Me.bttnApplyAll = New System.Windows.Forms.Button()
        Me.bttnApply = New System.Windows.Forms.Button()
        Me.bttnReset = New System.Windows.Forms.Button()
        Me.txtStartFreq = New System.Windows.Forms.TextBox()
        Me.txtStopFreq = New System.Windows.Forms.TextBox()
        Me.txtReferenceLevel = New System.Windows.Forms.TextBox()
        Me.txtRefLevelOffset = New System.Windows.Forms.TextBox()
        Me.radioTrackingAveHigh = New System.Windows.Forms.RadioButton()
        Me.radioTrackingAveMedium = New System.Windows.Forms.RadioButton()
        Me.radioTrackingAveLow = New System.Windows.Forms.RadioButton()
        Me.radioThreeMonitor = New System.Windows.Forms.RadioButton()
        Me.radioOneMonitor = New System.Windows.Forms.RadioButton()
        Me.radioAMPoA = New System.Windows.Forms.RadioButton()
        Me.radioTrackingAveNone = New System.Windows.Forms.RadioButton()
        Me.chkZoomTraces = New System.Windows.Forms.CheckBox()
        Me.trackbarRectangleSize = New System.Windows.Forms.TrackBar()
        Me.comboMonitor2 = New System.Windows.Forms.ComboBox()
        Me.comboMonitor3 = New System.Windows.Forms.ComboBox()
        Me.comboMonitor1 = New System.Windows.Forms.ComboBox()
        Me.chkOptions = New System.Windows.Forms.CheckBox()
        Me.trackbatHeatMapIntensity = New System.Windows.Forms.TrackBar()
        Me.ContextMenusMonitors = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RebootToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFTPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LookupIPAddressToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenTelnetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlTraceGraphs = New System.Windows.Forms.Panel()
        Me.pnlTopButtons = New System.Windows.Forms.Panel()
        Me.pnlUnit1 = New System.Windows.Forms.Panel()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.pnlUnit2 = New System.Windows.Forms.Panel()
        Me.HScrollBar2 = New System.Windows.Forms.HScrollBar()
        Me.pnlUnit3 = New System.Windows.Forms.Panel()
        Me.HScrollBar3 = New System.Windows.Forms.HScrollBar()
        Me.pnlToolBar = New System.Windows.Forms.Panel()
        Me.pnlSweepSettings = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pnlTracking = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlSettingsAndControl = New System.Windows.Forms.Panel()
        Me.pnlHeatMapIntensity = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.pnlRectangleSize = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlPoAMode = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ContextMenuCoords = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DegreesMinutesSecondsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DecimalCoordinatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblSignalLostWarning = New System.Windows.Forms.Label()
        Me.MapFileViewer = New VisionAPI.ctlMapFileViewer
        Me.pnlLoadProgress.SuspendLayout()
        Me.ContextMenuPowerGraph.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.trackbarRectangleSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trackbatHeatMapIntensity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenusMonitors.SuspendLayout()
        Me.pnlTraceGraphs.SuspendLayout()
        Me.pnlTopButtons.SuspendLayout()
        Me.pnlUnit1.SuspendLayout()
        Me.pnlUnit2.SuspendLayout()
        Me.pnlUnit3.SuspendLayout()
        Me.pnlToolBar.SuspendLayout()
        Me.pnlSweepSettings.SuspendLayout()
        Me.pnlTracking.SuspendLayout()
        Me.pnlSettingsAndControl.SuspendLayout()
        Me.pnlHeatMapIntensity.SuspendLayout()
        Me.pnlRectangleSize.SuspendLayout()
        Me.pnlPoAMode.SuspendLayout()
        Me.ContextMenuCoords.SuspendLayout()
        Me.SuspendLayout()
        '
        'TimerGetData
        '
        Me.TimerGetData.Interval = 250
        '
        'pnlLoadProgress
        '
        Me.pnlLoadProgress.BackColor = System.Drawing.Color.Black
        Me.pnlLoadProgress.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlLoadProgress.Controls.Add(Me.lblProgressLabel)
        Me.pnlLoadProgress.Controls.Add(Me.lblMonitor3)
        Me.pnlLoadProgress.Controls.Add(Me.lblMonitor2)
        Me.pnlLoadProgress.Controls.Add(Me.lblMonitor1)
        Me.pnlLoadProgress.Controls.Add(Me.ProgressBar3)
        Me.pnlLoadProgress.Controls.Add(Me.ProgressBar2)
        Me.pnlLoadProgress.Controls.Add(Me.ProgressBar1)
        Me.pnlLoadProgress.Location = New System.Drawing.Point(716, 55)
        Me.pnlLoadProgress.Name = "pnlLoadProgress"
        Me.pnlLoadProgress.Size = New System.Drawing.Size(278, 132)
        Me.pnlLoadProgress.TabIndex = 2
        Me.pnlLoadProgress.Visible = False
        '
        'lblProgressLabel
        '
        Me.lblProgressLabel.AutoSize = True
        Me.lblProgressLabel.ForeColor = System.Drawing.Color.White
        Me.lblProgressLabel.Location = New System.Drawing.Point(23, 12)
        Me.lblProgressLabel.Name = "lblProgressLabel"
        Me.lblProgressLabel.Size = New System.Drawing.Size(178, 13)
        Me.lblProgressLabel.TabIndex = 0
        Me.lblProgressLabel.Text = "Loading trace data from database ..."
        '
        'lblMonitor3
        '
        Me.lblMonitor3.AutoSize = True
        Me.lblMonitor3.ForeColor = System.Drawing.Color.White
        Me.lblMonitor3.Location = New System.Drawing.Point(13, 100)
        Me.lblMonitor3.Name = "lblMonitor3"
        Me.lblMonitor3.Size = New System.Drawing.Size(54, 13)
        Me.lblMonitor3.TabIndex = 4
        Me.lblMonitor3.Text = "Monitor 3:"
        '
        'lblMonitor2
        '
        Me.lblMonitor2.AutoSize = True
        Me.lblMonitor2.ForeColor = System.Drawing.Color.White
        Me.lblMonitor2.Location = New System.Drawing.Point(13, 71)
        Me.lblMonitor2.Name = "lblMonitor2"
        Me.lblMonitor2.Size = New System.Drawing.Size(54, 13)
        Me.lblMonitor2.TabIndex = 3
        Me.lblMonitor2.Text = "Monitor 2:"
        '
        'lblMonitor1
        '
        Me.lblMonitor1.AutoSize = True
        Me.lblMonitor1.ForeColor = System.Drawing.Color.White
        Me.lblMonitor1.Location = New System.Drawing.Point(13, 42)
        Me.lblMonitor1.Name = "lblMonitor1"
        Me.lblMonitor1.Size = New System.Drawing.Size(54, 13)
        Me.lblMonitor1.TabIndex = 1
        Me.lblMonitor1.Text = "Monitor 1:"
        '
        'ProgressBar3
        '
        Me.ProgressBar3.ForeColor = System.Drawing.Color.White
        Me.ProgressBar3.Location = New System.Drawing.Point(69, 95)
        Me.ProgressBar3.Name = "ProgressBar3"
        Me.ProgressBar3.Size = New System.Drawing.Size(188, 23)
        Me.ProgressBar3.TabIndex = 5
        '
        'ProgressBar2
        '
        Me.ProgressBar2.ForeColor = System.Drawing.Color.White
        Me.ProgressBar2.Location = New System.Drawing.Point(69, 66)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(188, 23)
        Me.ProgressBar2.TabIndex = 3
        '
        'ProgressBar1
        '
        Me.ProgressBar1.ForeColor = System.Drawing.Color.White
        Me.ProgressBar1.Location = New System.Drawing.Point(69, 37)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(188, 23)
        Me.ProgressBar1.TabIndex = 2
        '
        'bttnFindMaximumPowerSectors
        '
        Me.bttnFindMaximumPowerSectors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnFindMaximumPowerSectors.Image = CType(resources.GetObject("bttnFindMaximumPowerSectors.Image"), System.Drawing.Image)
        Me.bttnFindMaximumPowerSectors.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnFindMaximumPowerSectors.Location = New System.Drawing.Point(144, 101)
        Me.bttnFindMaximumPowerSectors.Name = "bttnFindMaximumPowerSectors"
        Me.bttnFindMaximumPowerSectors.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnFindMaximumPowerSectors.Size = New System.Drawing.Size(139, 24)
        Me.bttnFindMaximumPowerSectors.TabIndex = 3
        Me.bttnFindMaximumPowerSectors.Text = "      Optimize sectors"
        Me.ToolTip1.SetToolTip(Me.bttnFindMaximumPowerSectors, "Find Sectors with maximum power at source frequency.")
        Me.bttnFindMaximumPowerSectors.UseVisualStyleBackColor = False
        '
        'chkTracking
        '
        Me.chkTracking.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkTracking.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.chkTracking.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.chkTracking.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTracking.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkTracking.ImageIndex = 4
        Me.chkTracking.ImageList = Me.ImageList1
        Me.chkTracking.Location = New System.Drawing.Point(5, 30)
        Me.chkTracking.Name = "chkTracking"
        Me.chkTracking.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chkTracking.Size = New System.Drawing.Size(89, 24)
        Me.chkTracking.TabIndex = 0
        Me.chkTracking.Text = "  Track"
        Me.chkTracking.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.chkTracking, "Toggle Tracking mode (Bread crumbs on map to track  source location)")
        Me.chkTracking.UseVisualStyleBackColor = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "dbs.ico")
        Me.ImageList1.Images.SetKeyName(1, "Live.png")
        Me.ImageList1.Images.SetKeyName(2, "Zoom")
        Me.ImageList1.Images.SetKeyName(3, "Expand")
        Me.ImageList1.Images.SetKeyName(4, "TrackOff")
        Me.ImageList1.Images.SetKeyName(5, "TrackOn")
        Me.ImageList1.Images.SetKeyName(6, "Down")
        Me.ImageList1.Images.SetKeyName(7, "Up")
        Me.ImageList1.Images.SetKeyName(8, "Left")
        Me.ImageList1.Images.SetKeyName(9, "Right")
        Me.ImageList1.Images.SetKeyName(10, "Play")
        Me.ImageList1.Images.SetKeyName(11, "Stop")
        Me.ImageList1.Images.SetKeyName(12, "PeakTrack_Off")
        Me.ImageList1.Images.SetKeyName(13, "PeakTrack_On")
        Me.ImageList1.Images.SetKeyName(14, "Sync_Off")
        Me.ImageList1.Images.SetKeyName(15, "Sync_On")
        Me.ImageList1.Images.SetKeyName(16, "Auto_RF_Off")
        Me.ImageList1.Images.SetKeyName(17, "Auto_RF_On")
        Me.ImageList1.Images.SetKeyName(18, "Average_Off")
        Me.ImageList1.Images.SetKeyName(19, "Average_On")
        Me.ImageList1.Images.SetKeyName(20, "RF_Off")
        Me.ImageList1.Images.SetKeyName(21, "RF_On")
        Me.ImageList1.Images.SetKeyName(22, "RF_Wait_Off")
        Me.ImageList1.Images.SetKeyName(23, "RF_Wait_On")
        Me.ImageList1.Images.SetKeyName(24, "AM_Mod_Off")
        Me.ImageList1.Images.SetKeyName(25, "AM_Mod_On")
        Me.ImageList1.Images.SetKeyName(26, "RadioButton_Off")
        Me.ImageList1.Images.SetKeyName(27, "RadioButton_On")
        Me.ImageList1.Images.SetKeyName(28, "ZoomHS")
        '
        'chkOverlapOnly
        '
        Me.chkOverlapOnly.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkOverlapOnly.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.chkOverlapOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOverlapOnly.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkOverlapOnly.ImageIndex = 3
        Me.chkOverlapOnly.ImageList = Me.ImageList1
        Me.chkOverlapOnly.Location = New System.Drawing.Point(144, 51)
        Me.chkOverlapOnly.Name = "chkOverlapOnly"
        Me.chkOverlapOnly.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.chkOverlapOnly.Size = New System.Drawing.Size(139, 24)
        Me.chkOverlapOnly.TabIndex = 1
        Me.chkOverlapOnly.Text = "      Restrict search area"
        Me.chkOverlapOnly.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.chkOverlapOnly, "Toggle Clipping mode: Only looks for sources in the overlap region of sectors.")
        Me.chkOverlapOnly.UseVisualStyleBackColor = False
        '
        'bttnSaveResults
        '
        Me.bttnSaveResults.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.bttnSaveResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnSaveResults.Image = CType(resources.GetObject("bttnSaveResults.Image"), System.Drawing.Image)
        Me.bttnSaveResults.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnSaveResults.Location = New System.Drawing.Point(144, 198)
        Me.bttnSaveResults.Name = "bttnSaveResults"
        Me.bttnSaveResults.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.bttnSaveResults.Size = New System.Drawing.Size(139, 27)
        Me.bttnSaveResults.TabIndex = 1
        Me.bttnSaveResults.Text = "Export Location"
        Me.ToolTip1.SetToolTip(Me.bttnSaveResults, "Save/Export location estimate results")
        Me.bttnSaveResults.UseVisualStyleBackColor = False
        '
        'chkPeakTrack
        '
        Me.chkPeakTrack.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkPeakTrack.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.chkPeakTrack.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPeakTrack.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkPeakTrack.ImageIndex = 12
        Me.chkPeakTrack.ImageList = Me.ImageList1
        Me.chkPeakTrack.Location = New System.Drawing.Point(144, 76)
        Me.chkPeakTrack.Name = "chkPeakTrack"
        Me.chkPeakTrack.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.chkPeakTrack.Size = New System.Drawing.Size(139, 24)
        Me.chkPeakTrack.TabIndex = 2
        Me.chkPeakTrack.Text = "    Track peaks"
        Me.chkPeakTrack.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.chkPeakTrack, "Peak Tracking")
        Me.chkPeakTrack.UseVisualStyleBackColor = False
        '
        'chkHeatMap
        '
        Me.chkHeatMap.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkHeatMap.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.chkHeatMap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHeatMap.Image = CType(resources.GetObject("chkHeatMap.Image"), System.Drawing.Image)
        Me.chkHeatMap.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkHeatMap.Location = New System.Drawing.Point(144, 126)
        Me.chkHeatMap.Name = "chkHeatMap"
        Me.chkHeatMap.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.chkHeatMap.Size = New System.Drawing.Size(139, 24)
        Me.chkHeatMap.TabIndex = 4
        Me.chkHeatMap.Text = "    Heatmap"
        Me.chkHeatMap.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.chkHeatMap, "Show Heat Map")
        Me.chkHeatMap.UseVisualStyleBackColor = False
        '
        'chkShowDatabase
        '
        Me.chkShowDatabase.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkShowDatabase.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.chkShowDatabase.Checked = True
        Me.chkShowDatabase.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowDatabase.ImageIndex = 0
        Me.chkShowDatabase.ImageList = Me.ImageList1
        Me.chkShowDatabase.Location = New System.Drawing.Point(27, 3)
        Me.chkShowDatabase.Name = "chkShowDatabase"
        Me.chkShowDatabase.Size = New System.Drawing.Size(26, 24)
        Me.chkShowDatabase.TabIndex = 1
        Me.chkShowDatabase.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.chkShowDatabase, "Toggle display mode between database view and live capture view.")
        Me.chkShowDatabase.UseVisualStyleBackColor = True
        '
        'lblUnits
        '
        Me.lblUnits.AutoSize = True
        Me.lblUnits.Location = New System.Drawing.Point(257, 10)
        Me.lblUnits.Name = "lblUnits"
        Me.lblUnits.Size = New System.Drawing.Size(29, 13)
        Me.lblUnits.TabIndex = 5
        Me.lblUnits.Text = "MHz"
        '
        'txtSourceFrequency
        '
        Me.txtSourceFrequency.Location = New System.Drawing.Point(173, 7)
        Me.txtSourceFrequency.Name = "txtSourceFrequency"
        Me.txtSourceFrequency.Size = New System.Drawing.Size(82, 20)
        Me.txtSourceFrequency.TabIndex = 4
        Me.txtSourceFrequency.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtSourceFrequency, "Frequency of the RF source at which the location is estimated.")
        '
        'lblFrequency
        '
        Me.lblFrequency.AutoSize = True
        Me.lblFrequency.Location = New System.Drawing.Point(110, 10)
        Me.lblFrequency.Name = "lblFrequency"
        Me.lblFrequency.Size = New System.Drawing.Size(60, 13)
        Me.lblFrequency.TabIndex = 3
        Me.lblFrequency.Text = "Frequency:"
        '
        'chkLiveTraces
        '
        Me.chkLiveTraces.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkLiveTraces.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.chkLiveTraces.Image = CType(resources.GetObject("chkLiveTraces.Image"), System.Drawing.Image)
        Me.chkLiveTraces.Location = New System.Drawing.Point(2, 3)
        Me.chkLiveTraces.Name = "chkLiveTraces"
        Me.chkLiveTraces.Size = New System.Drawing.Size(26, 24)
        Me.chkLiveTraces.TabIndex = 0
        Me.chkLiveTraces.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.chkLiveTraces, "Capture live traces from remote monitors")
        Me.chkLiveTraces.UseVisualStyleBackColor = True
        '
        'chkSynchronize
        '
        Me.chkSynchronize.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSynchronize.BackColor = System.Drawing.SystemColors.Control
        Me.chkSynchronize.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.chkSynchronize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSynchronize.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkSynchronize.ImageIndex = 14
        Me.chkSynchronize.ImageList = Me.ImageList1
        Me.chkSynchronize.Location = New System.Drawing.Point(144, 26)
        Me.chkSynchronize.Name = "chkSynchronize"
        Me.chkSynchronize.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.chkSynchronize.Size = New System.Drawing.Size(139, 24)
        Me.chkSynchronize.TabIndex = 0
        Me.chkSynchronize.Text = "      Synchronize traces"
        Me.chkSynchronize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.chkSynchronize, "Synchronize traces in time")
        Me.chkSynchronize.UseVisualStyleBackColor = False
        '
        'ContextMenuPowerGraph
        '
        Me.ContextMenuPowerGraph.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PeakSearchToolStripMenuItem, Me.ToolStripSeparator10, Me.PowerThresholdToolStripMenuItem, Me.PowerThresholdLevelToolStripMenuItem, Me.OfBreadCrumbsToolStripMenuItem, Me.ToolStripSeparator9, Me.DeleteSelectionToolStripMenuItem, Me.TrimToSelectionToolStripMenuItem, Me.DeleteAllToolStripMenuItem})
        Me.ContextMenuPowerGraph.Name = "ContextMenuStrip1"
        Me.ContextMenuPowerGraph.Size = New System.Drawing.Size(208, 170)
        '
        'PeakSearchToolStripMenuItem
        '
        Me.PeakSearchToolStripMenuItem.Name = "PeakSearchToolStripMenuItem"
        Me.PeakSearchToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.PeakSearchToolStripMenuItem.Text = "Peak Search"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(204, 6)
        '
        'PowerThresholdToolStripMenuItem
        '
        Me.PowerThresholdToolStripMenuItem.Name = "PowerThresholdToolStripMenuItem"
        Me.PowerThresholdToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.PowerThresholdToolStripMenuItem.Text = "Power Threshold"
        '
        'PowerThresholdLevelToolStripMenuItem
        '
        Me.PowerThresholdLevelToolStripMenuItem.Name = "PowerThresholdLevelToolStripMenuItem"
        Me.PowerThresholdLevelToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.PowerThresholdLevelToolStripMenuItem.Text = "Power Threshold Level  ..."
        '
        'OfBreadCrumbsToolStripMenuItem
        '
        Me.OfBreadCrumbsToolStripMenuItem.Name = "OfBreadCrumbsToolStripMenuItem"
        Me.OfBreadCrumbsToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.OfBreadCrumbsToolStripMenuItem.Text = "# of Bread crumbs ..."
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(204, 6)
        '
        'DeleteSelectionToolStripMenuItem
        '
        Me.DeleteSelectionToolStripMenuItem.Name = "DeleteSelectionToolStripMenuItem"
        Me.DeleteSelectionToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.DeleteSelectionToolStripMenuItem.Text = "Delete Selection"
        '
        'TrimToSelectionToolStripMenuItem
        '
        Me.TrimToSelectionToolStripMenuItem.Name = "TrimToSelectionToolStripMenuItem"
        Me.TrimToSelectionToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.TrimToSelectionToolStripMenuItem.Text = "Trim to Selection"
        '
        'DeleteAllToolStripMenuItem
        '
        Me.DeleteAllToolStripMenuItem.Name = "DeleteAllToolStripMenuItem"
        Me.DeleteAllToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.DeleteAllToolStripMenuItem.Text = "Delete All"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusCenterMap, Me.ToolStripStatusLabel1, Me.lblInterfererCoords, Me.ToolStripStatusLabel2, Me.statusMode, Me.statusSynch, Me.statusRestrict, Me.statusPeakTrack, Me.statusTracking})
        Me.StatusStrip1.Location = New System.Drawing.Point(292, 572)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.ShowItemToolTips = True
        Me.StatusStrip1.Size = New System.Drawing.Size(832, 29)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 113
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'statusCenterMap
        '
        Me.statusCenterMap.AutoSize = False
        Me.statusCenterMap.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.statusCenterMap.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.statusCenterMap.Image = CType(resources.GetObject("statusCenterMap.Image"), System.Drawing.Image)
        Me.statusCenterMap.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.statusCenterMap.Name = "statusCenterMap"
        Me.statusCenterMap.Size = New System.Drawing.Size(24, 24)
        Me.statusCenterMap.ToolTipText = "Center map on monitors"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(609, 24)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'lblInterfererCoords
        '
        Me.lblInterfererCoords.Name = "lblInterfererCoords"
        Me.lblInterfererCoords.Size = New System.Drawing.Size(10, 24)
        Me.lblInterfererCoords.Tag = " "
        Me.lblInterfererCoords.Text = " "
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(36, 24)
        Me.ToolStripStatusLabel2.Text = "..."
        Me.ToolStripStatusLabel2.ToolTipText = "Selected monitor name"
        '
        'statusMode
        '
        Me.statusMode.AutoSize = False
        Me.statusMode.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.statusMode.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.statusMode.Image = CType(resources.GetObject("statusMode.Image"), System.Drawing.Image)
        Me.statusMode.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.statusMode.Name = "statusMode"
        Me.statusMode.Size = New System.Drawing.Size(58, 24)
        '
        'statusSynch
        '
        Me.statusSynch.AutoSize = False
        Me.statusSynch.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.statusSynch.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.statusSynch.Enabled = False
        Me.statusSynch.Image = CType(resources.GetObject("statusSynch.Image"), System.Drawing.Image)
        Me.statusSynch.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.statusSynch.Name = "statusSynch"
        Me.statusSynch.Size = New System.Drawing.Size(20, 24)
        Me.statusSynch.ToolTipText = "Indicates if sweep traces are to be synchronized in time."
        '
        'statusRestrict
        '
        Me.statusRestrict.AutoSize = False
        Me.statusRestrict.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.statusRestrict.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.statusRestrict.Enabled = False
        Me.statusRestrict.Image = CType(resources.GetObject("statusRestrict.Image"), System.Drawing.Image)
        Me.statusRestrict.Name = "statusRestrict"
        Me.statusRestrict.Size = New System.Drawing.Size(20, 24)
        Me.statusRestrict.ToolTipText = "Indicates if POA measurements will be restricted to the overlaping area of direct" & _
            "ional antennas. This should onlly be used for sectorized or directional antennas" & _
            "."
        '
        'statusPeakTrack
        '
        Me.statusPeakTrack.AutoSize = False
        Me.statusPeakTrack.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.statusPeakTrack.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.statusPeakTrack.Enabled = False
        Me.statusPeakTrack.Image = CType(resources.GetObject("statusPeakTrack.Image"), System.Drawing.Image)
        Me.statusPeakTrack.Name = "statusPeakTrack"
        Me.statusPeakTrack.Size = New System.Drawing.Size(20, 24)
        Me.statusPeakTrack.ToolTipText = "Indicates if Peak Tracking is On. When On, POA will follow the peak value if it d" & _
            "rifts in frequency from sweep to sweep."
        '
        'statusTracking
        '
        Me.statusTracking.AutoSize = False
        Me.statusTracking.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.statusTracking.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.statusTracking.Enabled = False
        Me.statusTracking.Image = CType(resources.GetObject("statusTracking.Image"), System.Drawing.Image)
        Me.statusTracking.Name = "statusTracking"
        Me.statusTracking.Size = New System.Drawing.Size(20, 24)
        Me.statusTracking.ToolTipText = "Indicates if Tracking is active"
        '
        'bttnCreateTracks
        '
        Me.bttnCreateTracks.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.bttnCreateTracks.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.bttnCreateTracks.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bttnCreateTracks.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Highlight
        Me.bttnCreateTracks.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ActiveCaption
        Me.bttnCreateTracks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnCreateTracks.Image = CType(resources.GetObject("bttnCreateTracks.Image"), System.Drawing.Image)
        Me.bttnCreateTracks.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnCreateTracks.Location = New System.Drawing.Point(94, 30)
        Me.bttnCreateTracks.Name = "bttnCreateTracks"
        Me.bttnCreateTracks.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.bttnCreateTracks.Size = New System.Drawing.Size(85, 24)
        Me.bttnCreateTracks.TabIndex = 1
        Me.bttnCreateTracks.Text = "    Create"
        Me.ToolTip1.SetToolTip(Me.bttnCreateTracks, "Create tracks based on traces in the database.")
        Me.bttnCreateTracks.UseVisualStyleBackColor = False
        '
        'bttnClearTracks
        '
        Me.bttnClearTracks.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.bttnClearTracks.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.bttnClearTracks.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bttnClearTracks.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Highlight
        Me.bttnClearTracks.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ActiveCaption
        Me.bttnClearTracks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnClearTracks.Image = CType(resources.GetObject("bttnClearTracks.Image"), System.Drawing.Image)
        Me.bttnClearTracks.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnClearTracks.Location = New System.Drawing.Point(180, 30)
        Me.bttnClearTracks.Name = "bttnClearTracks"
        Me.bttnClearTracks.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.bttnClearTracks.Size = New System.Drawing.Size(83, 24)
        Me.bttnClearTracks.TabIndex = 2
        Me.bttnClearTracks.Text = "  New"
        Me.ToolTip1.SetToolTip(Me.bttnClearTracks, "Remove existing tracks and prepare for a new tracking measurement.")
        Me.bttnClearTracks.UseVisualStyleBackColor = False
        '
        'bttnReport
        '
        Me.bttnReport.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.bttnReport.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.bttnReport.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bttnReport.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Highlight
        Me.bttnReport.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ActiveCaption
        Me.bttnReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnReport.Image = CType(resources.GetObject("bttnReport.Image"), System.Drawing.Image)
        Me.bttnReport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnReport.Location = New System.Drawing.Point(8, 199)
        Me.bttnReport.Name = "bttnReport"
        Me.bttnReport.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.bttnReport.Size = New System.Drawing.Size(132, 27)
        Me.bttnReport.TabIndex = 0
        Me.bttnReport.Text = "Create Report"
        Me.ToolTip1.SetToolTip(Me.bttnReport, "Generate a report for the current location estimate.")
        Me.bttnReport.UseVisualStyleBackColor = False
        '
        'cmboRBW
        '
        Me.cmboRBW.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cmboRBW.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmboRBW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboRBW.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmboRBW.FormattingEnabled = True
        Me.cmboRBW.Items.AddRange(New Object() {"1 Hz", "3 Hz", "10 Hz", "30 Hz", "100 Hz", "300 Hz", "1 kHz", "3 kHz", "10 kHz", "30 kHz", "100 kHz", "300 kHz", "1 MHz", "3 MHZ"})
        Me.cmboRBW.Location = New System.Drawing.Point(222, 28)
        Me.cmboRBW.MaxDropDownItems = 2
        Me.cmboRBW.Name = "cmboRBW"
        Me.cmboRBW.Size = New System.Drawing.Size(60, 21)
        Me.cmboRBW.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.cmboRBW, "Set Resolution Bandwidth (RBW) for live sweeps.")
        '
        'cmboVBW
        '
        Me.cmboVBW.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cmboVBW.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmboVBW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboVBW.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmboVBW.FormattingEnabled = True
        Me.cmboVBW.Items.AddRange(New Object() {"1 Hz", "3 Hz", "10 Hz", "30 Hz", "100 Hz", "300 Hz", "1 kHz", "3 kHz", "10 kHz", "30 kHz", "100 kHz", "300 kHz", "1 MHz", "3 MHZ"})
        Me.cmboVBW.Location = New System.Drawing.Point(222, 52)
        Me.cmboVBW.MaxDropDownItems = 2
        Me.cmboVBW.Name = "cmboVBW"
        Me.cmboVBW.Size = New System.Drawing.Size(60, 21)
        Me.cmboVBW.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.cmboVBW, "Set Video Bandwidth (VBW) for live sweeps")
        '
        'cmboTraceMode
        '
        Me.cmboTraceMode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cmboTraceMode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmboTraceMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboTraceMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmboTraceMode.FormattingEnabled = True
        Me.cmboTraceMode.Items.AddRange(New Object() {"Normal", "Rolling Min Hold", "Rolling Max Hold", "Average", "Min Hold", "Max Hold"})
        Me.cmboTraceMode.Location = New System.Drawing.Point(222, 100)
        Me.cmboTraceMode.MaxDropDownItems = 2
        Me.cmboTraceMode.Name = "cmboTraceMode"
        Me.cmboTraceMode.Size = New System.Drawing.Size(60, 21)
        Me.cmboTraceMode.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.cmboTraceMode, "Set trace averaging mode (Normal, Max hold, Min hold, Average)")
        '
        'cmboPreamp
        '
        Me.cmboPreamp.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cmboPreamp.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmboPreamp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboPreamp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmboPreamp.FormattingEnabled = True
        Me.cmboPreamp.Items.AddRange(New Object() {"Off", "On"})
        Me.cmboPreamp.Location = New System.Drawing.Point(222, 76)
        Me.cmboPreamp.MaxDropDownItems = 2
        Me.cmboPreamp.Name = "cmboPreamp"
        Me.cmboPreamp.Size = New System.Drawing.Size(60, 21)
        Me.cmboPreamp.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.cmboPreamp, "Toggle preamp state (On/Off)")
        '
        'bttnApplyAll
        '
        Me.bttnApplyAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnApplyAll.Location = New System.Drawing.Point(203, 125)
        Me.bttnApplyAll.Name = "bttnApplyAll"
        Me.bttnApplyAll.Size = New System.Drawing.Size(79, 25)
        Me.bttnApplyAll.TabIndex = 22
        Me.bttnApplyAll.Text = "Apply to All"
        Me.ToolTip1.SetToolTip(Me.bttnApplyAll, "Apply the current settings above to all three Monitors.")
        Me.bttnApplyAll.UseVisualStyleBackColor = False
        '
        'bttnApply
        '
        Me.bttnApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnApply.Location = New System.Drawing.Point(111, 125)
        Me.bttnApply.Name = "bttnApply"
        Me.bttnApply.Size = New System.Drawing.Size(93, 25)
        Me.bttnApply.TabIndex = 21
        Me.bttnApply.Text = "Apply to Current"
        Me.ToolTip1.SetToolTip(Me.bttnApply, "Apply the current settings above to the selected Monitor.")
        Me.bttnApply.UseVisualStyleBackColor = False
        '
        'bttnReset
        '
        Me.bttnReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnReset.Location = New System.Drawing.Point(4, 125)
        Me.bttnReset.Name = "bttnReset"
        Me.bttnReset.Size = New System.Drawing.Size(108, 25)
        Me.bttnReset.TabIndex = 20
        Me.bttnReset.Text = "Reload Parameters"
        Me.ToolTip1.SetToolTip(Me.bttnReset, "Reset Monitor Sweep Parameters from database.")
        Me.bttnReset.UseVisualStyleBackColor = False
        '
        'txtStartFreq
        '
        Me.txtStartFreq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStartFreq.Location = New System.Drawing.Point(62, 28)
        Me.txtStartFreq.MaxLength = 13
        Me.txtStartFreq.Name = "txtStartFreq"
        Me.txtStartFreq.Size = New System.Drawing.Size(70, 20)
        Me.txtStartFreq.TabIndex = 1
        Me.txtStartFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtStartFreq, "Start frequncy for live sweeps.")
        '
        'txtStopFreq
        '
        Me.txtStopFreq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStopFreq.Location = New System.Drawing.Point(62, 52)
        Me.txtStopFreq.MaxLength = 13
        Me.txtStopFreq.Name = "txtStopFreq"
        Me.txtStopFreq.Size = New System.Drawing.Size(70, 20)
        Me.txtStopFreq.TabIndex = 3
        Me.txtStopFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtStopFreq, "Stop frequncy for live sweeps.")
        '
        'txtReferenceLevel
        '
        Me.txtReferenceLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReferenceLevel.Location = New System.Drawing.Point(62, 76)
        Me.txtReferenceLevel.MaxLength = 8
        Me.txtReferenceLevel.Name = "txtReferenceLevel"
        Me.txtReferenceLevel.Size = New System.Drawing.Size(70, 20)
        Me.txtReferenceLevel.TabIndex = 5
        Me.txtReferenceLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtReferenceLevel, "Reference level for live sweeps.")
        '
        'txtRefLevelOffset
        '
        Me.txtRefLevelOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRefLevelOffset.Location = New System.Drawing.Point(62, 100)
        Me.txtRefLevelOffset.MaxLength = 8
        Me.txtRefLevelOffset.Name = "txtRefLevelOffset"
        Me.txtRefLevelOffset.Size = New System.Drawing.Size(70, 20)
        Me.txtRefLevelOffset.TabIndex = 7
        Me.txtRefLevelOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtRefLevelOffset, "Reference level offset for live sweeps.")
        '
        'radioTrackingAveHigh
        '
        Me.radioTrackingAveHigh.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioTrackingAveHigh.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.radioTrackingAveHigh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioTrackingAveHigh.Location = New System.Drawing.Point(215, 60)
        Me.radioTrackingAveHigh.Name = "radioTrackingAveHigh"
        Me.radioTrackingAveHigh.Size = New System.Drawing.Size(47, 22)
        Me.radioTrackingAveHigh.TabIndex = 7
        Me.radioTrackingAveHigh.Text = "High"
        Me.radioTrackingAveHigh.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.radioTrackingAveHigh, "Set track averaging to High. Very smooth path, will round corners and turns.  Sma" & _
                "ll detours will be lost.")
        Me.radioTrackingAveHigh.UseVisualStyleBackColor = False
        '
        'radioTrackingAveMedium
        '
        Me.radioTrackingAveMedium.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioTrackingAveMedium.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.radioTrackingAveMedium.Checked = True
        Me.radioTrackingAveMedium.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioTrackingAveMedium.ForeColor = System.Drawing.Color.Navy
        Me.radioTrackingAveMedium.Location = New System.Drawing.Point(167, 60)
        Me.radioTrackingAveMedium.Name = "radioTrackingAveMedium"
        Me.radioTrackingAveMedium.Size = New System.Drawing.Size(47, 22)
        Me.radioTrackingAveMedium.TabIndex = 6
        Me.radioTrackingAveMedium.TabStop = True
        Me.radioTrackingAveMedium.Text = "Med."
        Me.radioTrackingAveMedium.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.radioTrackingAveMedium, "Set track averaging to Medium. Best setting under normal conditions. Gives a fair" & _
                "ly smooth path. but may round some corners.")
        Me.radioTrackingAveMedium.UseVisualStyleBackColor = False
        '
        'radioTrackingAveLow
        '
        Me.radioTrackingAveLow.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioTrackingAveLow.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.radioTrackingAveLow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioTrackingAveLow.Location = New System.Drawing.Point(119, 60)
        Me.radioTrackingAveLow.Name = "radioTrackingAveLow"
        Me.radioTrackingAveLow.Size = New System.Drawing.Size(47, 22)
        Me.radioTrackingAveLow.TabIndex = 5
        Me.radioTrackingAveLow.Text = "Low"
        Me.radioTrackingAveLow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.radioTrackingAveLow, "Set track averaging to Low.  May increase resolution, but also increasess path no" & _
                "ise.")
        Me.radioTrackingAveLow.UseVisualStyleBackColor = False
        '
        'radioThreeMonitor
        '
        Me.radioThreeMonitor.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.radioThreeMonitor.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioThreeMonitor.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.radioThreeMonitor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioThreeMonitor.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radioThreeMonitor.ImageIndex = 27
        Me.radioThreeMonitor.ImageList = Me.ImageList1
        Me.radioThreeMonitor.Location = New System.Drawing.Point(4, 22)
        Me.radioThreeMonitor.Name = "radioThreeMonitor"
        Me.radioThreeMonitor.Size = New System.Drawing.Size(124, 27)
        Me.radioThreeMonitor.TabIndex = 6
        Me.radioThreeMonitor.Text = "3-Monitor-PoA"
        Me.radioThreeMonitor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.radioThreeMonitor, "Set PoA mode to 3-Monitor  - Normal.")
        Me.radioThreeMonitor.UseVisualStyleBackColor = False
        '
        'radioOneMonitor
        '
        Me.radioOneMonitor.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioOneMonitor.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.radioOneMonitor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioOneMonitor.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radioOneMonitor.ImageIndex = 26
        Me.radioOneMonitor.ImageList = Me.ImageList1
        Me.radioOneMonitor.Location = New System.Drawing.Point(4, 76)
        Me.radioOneMonitor.Name = "radioOneMonitor"
        Me.radioOneMonitor.Size = New System.Drawing.Size(124, 27)
        Me.radioOneMonitor.TabIndex = 7
        Me.radioOneMonitor.Text = "1-Monitor-PoA"
        Me.radioOneMonitor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.radioOneMonitor, "Set PoA mode to 1-Monitor (Angle of Arrival)")
        Me.radioOneMonitor.UseVisualStyleBackColor = False
        '
        'radioAMPoA
        '
        Me.radioAMPoA.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.radioAMPoA.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioAMPoA.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.radioAMPoA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioAMPoA.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radioAMPoA.ImageIndex = 26
        Me.radioAMPoA.ImageList = Me.ImageList1
        Me.radioAMPoA.Location = New System.Drawing.Point(4, 49)
        Me.radioAMPoA.Name = "radioAMPoA"
        Me.radioAMPoA.Size = New System.Drawing.Size(124, 27)
        Me.radioAMPoA.TabIndex = 8
        Me.radioAMPoA.Text = "3-Monitor-AM"
        Me.radioAMPoA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.radioAMPoA, "Set PoA mode to 3-Monitor - Amplitude Modulated")
        Me.radioAMPoA.UseVisualStyleBackColor = False
        '
        'radioTrackingAveNone
        '
        Me.radioTrackingAveNone.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioTrackingAveNone.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.radioTrackingAveNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioTrackingAveNone.Location = New System.Drawing.Point(71, 60)
        Me.radioTrackingAveNone.Name = "radioTrackingAveNone"
        Me.radioTrackingAveNone.Size = New System.Drawing.Size(47, 22)
        Me.radioTrackingAveNone.TabIndex = 9
        Me.radioTrackingAveNone.Text = "None"
        Me.radioTrackingAveNone.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.radioTrackingAveNone, "Set track averaging off. ")
        Me.radioTrackingAveNone.UseVisualStyleBackColor = False
        '
        'chkZoomTraces
        '
        Me.chkZoomTraces.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkZoomTraces.CheckAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.chkZoomTraces.Image = CType(resources.GetObject("chkZoomTraces.Image"), System.Drawing.Image)
        Me.chkZoomTraces.Location = New System.Drawing.Point(52, 3)
        Me.chkZoomTraces.Name = "chkZoomTraces"
        Me.chkZoomTraces.Size = New System.Drawing.Size(26, 24)
        Me.chkZoomTraces.TabIndex = 7
        Me.chkZoomTraces.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.chkZoomTraces, "Zoom in trace display around selected frequency.")
        Me.chkZoomTraces.UseVisualStyleBackColor = True
        '
        'trackbarRectangleSize
        '
        Me.trackbarRectangleSize.AutoSize = False
        Me.trackbarRectangleSize.LargeChange = 10
        Me.trackbarRectangleSize.Location = New System.Drawing.Point(4, 22)
        Me.trackbarRectangleSize.Maximum = 75
        Me.trackbarRectangleSize.Minimum = 3
        Me.trackbarRectangleSize.Name = "trackbarRectangleSize"
        Me.trackbarRectangleSize.Size = New System.Drawing.Size(124, 15)
        Me.trackbarRectangleSize.SmallChange = 10
        Me.trackbarRectangleSize.TabIndex = 18
        Me.trackbarRectangleSize.TickFrequency = 10
        Me.trackbarRectangleSize.TickStyle = System.Windows.Forms.TickStyle.None
        Me.ToolTip1.SetToolTip(Me.trackbarRectangleSize, "Adjust the size of the rectangle used to locate the interferer. " & Global.Microsoft.VisualBasic.ChrW(13) & "(A larger rectangle increases the likeliho" & _
                "od of false positives.)")
        Me.trackbarRectangleSize.Value = 50
        '
        'comboMonitor2
        '
        Me.comboMonitor2.FormattingEnabled = True
        Me.comboMonitor2.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12"})
        Me.comboMonitor2.Location = New System.Drawing.Point(251, 0)
        Me.comboMonitor2.Name = "comboMonitor2"
        Me.comboMonitor2.Size = New System.Drawing.Size(34, 21)
        Me.comboMonitor2.TabIndex = 0
        Me.comboMonitor2.Text = "1"
        Me.ToolTip1.SetToolTip(Me.comboMonitor2, "Select desired channel.")
        '
        'comboMonitor3
        '
        Me.comboMonitor3.FormattingEnabled = True
        Me.comboMonitor3.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12"})
        Me.comboMonitor3.Location = New System.Drawing.Point(251, 0)
        Me.comboMonitor3.Name = "comboMonitor3"
        Me.comboMonitor3.Size = New System.Drawing.Size(34, 21)
        Me.comboMonitor3.TabIndex = 0
        Me.comboMonitor3.Text = "1"
        Me.ToolTip1.SetToolTip(Me.comboMonitor3, "Select desired channel.")
        '
        'comboMonitor1
        '
        Me.comboMonitor1.FormattingEnabled = True
        Me.comboMonitor1.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12"})
        Me.comboMonitor1.Location = New System.Drawing.Point(251, 0)
        Me.comboMonitor1.Name = "comboMonitor1"
        Me.comboMonitor1.Size = New System.Drawing.Size(34, 21)
        Me.comboMonitor1.TabIndex = 0
        Me.comboMonitor1.Text = "1"
        Me.ToolTip1.SetToolTip(Me.comboMonitor1, "Select desired channel.")
        '
        'chkOptions
        '
        Me.chkOptions.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkOptions.Image = CType(resources.GetObject("chkOptions.Image"), System.Drawing.Image)
        Me.chkOptions.Location = New System.Drawing.Point(78, 3)
        Me.chkOptions.Name = "chkOptions"
        Me.chkOptions.Size = New System.Drawing.Size(26, 24)
        Me.chkOptions.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.chkOptions, "Hide/Show locate options and settings")
        Me.chkOptions.UseVisualStyleBackColor = True
        '
        'trackbatHeatMapIntensity
        '
        Me.trackbatHeatMapIntensity.AutoSize = False
        Me.trackbatHeatMapIntensity.LargeChange = 20
        Me.trackbatHeatMapIntensity.Location = New System.Drawing.Point(4, 22)
        Me.trackbatHeatMapIntensity.Maximum = 200
        Me.trackbatHeatMapIntensity.Minimum = 50
        Me.trackbatHeatMapIntensity.Name = "trackbatHeatMapIntensity"
        Me.trackbatHeatMapIntensity.Size = New System.Drawing.Size(131, 15)
        Me.trackbatHeatMapIntensity.SmallChange = 10
        Me.trackbatHeatMapIntensity.TabIndex = 18
        Me.trackbatHeatMapIntensity.TickFrequency = 10
        Me.trackbatHeatMapIntensity.TickStyle = System.Windows.Forms.TickStyle.None
        Me.ToolTip1.SetToolTip(Me.trackbatHeatMapIntensity, "Adjust color intensity and transparency for heat maps.")
        Me.trackbatHeatMapIntensity.Value = 75
        '
        'ContextMenusMonitors
        '
        Me.ContextMenusMonitors.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PingToolStripMenuItem, Me.RebootToolStripMenuItem, Me.OpenFTPToolStripMenuItem, Me.LookupIPAddressToolStripMenuItem, Me.OpenTelnetToolStripMenuItem})
        Me.ContextMenusMonitors.Name = "ContextMenusMonitors"
        Me.ContextMenusMonitors.Size = New System.Drawing.Size(173, 114)
        '
        'PingToolStripMenuItem
        '
        Me.PingToolStripMenuItem.Name = "PingToolStripMenuItem"
        Me.PingToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.PingToolStripMenuItem.Text = "Ping"
        '
        'RebootToolStripMenuItem
        '
        Me.RebootToolStripMenuItem.Name = "RebootToolStripMenuItem"
        Me.RebootToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.RebootToolStripMenuItem.Text = "Reboot"
        '
        'OpenFTPToolStripMenuItem
        '
        Me.OpenFTPToolStripMenuItem.Name = "OpenFTPToolStripMenuItem"
        Me.OpenFTPToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.OpenFTPToolStripMenuItem.Text = "Open FTP"
        '
        'LookupIPAddressToolStripMenuItem
        '
        Me.LookupIPAddressToolStripMenuItem.Name = "LookupIPAddressToolStripMenuItem"
        Me.LookupIPAddressToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.LookupIPAddressToolStripMenuItem.Text = "Lookup IP Address"
        '
        'OpenTelnetToolStripMenuItem
        '
        Me.OpenTelnetToolStripMenuItem.Name = "OpenTelnetToolStripMenuItem"
        Me.OpenTelnetToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.OpenTelnetToolStripMenuItem.Text = "Open Telnet"
        '
        'pnlTraceGraphs
        '
        Me.pnlTraceGraphs.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.pnlTraceGraphs.Controls.Add(Me.pnlTopButtons)
        Me.pnlTraceGraphs.Controls.Add(Me.pnlUnit1)
        Me.pnlTraceGraphs.Controls.Add(Me.pnlUnit2)
        Me.pnlTraceGraphs.Controls.Add(Me.pnlUnit3)
        Me.pnlTraceGraphs.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTraceGraphs.Location = New System.Drawing.Point(292, 0)
        Me.pnlTraceGraphs.Name = "pnlTraceGraphs"
        Me.pnlTraceGraphs.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlTraceGraphs.Size = New System.Drawing.Size(296, 572)
        Me.pnlTraceGraphs.TabIndex = 0
        '
        'pnlTopButtons
        '
        Me.pnlTopButtons.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTopButtons.Controls.Add(Me.chkOptions)
        Me.pnlTopButtons.Controls.Add(Me.chkZoomTraces)
        Me.pnlTopButtons.Controls.Add(Me.chkShowDatabase)
        Me.pnlTopButtons.Controls.Add(Me.txtSourceFrequency)
        Me.pnlTopButtons.Controls.Add(Me.lblUnits)
        Me.pnlTopButtons.Controls.Add(Me.chkLiveTraces)
        Me.pnlTopButtons.Controls.Add(Me.lblFrequency)
        Me.pnlTopButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopButtons.Location = New System.Drawing.Point(2, 2)
        Me.pnlTopButtons.Name = "pnlTopButtons"
        Me.pnlTopButtons.Size = New System.Drawing.Size(292, 30)
        Me.pnlTopButtons.TabIndex = 0
        '
        'pnlUnit1
        '
        Me.pnlUnit1.AllowDrop = True
        Me.pnlUnit1.BackColor = System.Drawing.SystemColors.Control
        Me.pnlUnit1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlUnit1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlUnit1.Controls.Add(Me.comboMonitor1)
        Me.pnlUnit1.Controls.Add(Me.HScrollBar1)
        Me.pnlUnit1.Location = New System.Drawing.Point(4, 34)
        Me.pnlUnit1.Name = "pnlUnit1"
        Me.pnlUnit1.Size = New System.Drawing.Size(288, 128)
        Me.pnlUnit1.TabIndex = 1
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HScrollBar1.LargeChange = 1
        Me.HScrollBar1.Location = New System.Drawing.Point(0, 110)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(284, 14)
        Me.HScrollBar1.TabIndex = 1
        '
        'pnlUnit2
        '
        Me.pnlUnit2.AllowDrop = True
        Me.pnlUnit2.BackColor = System.Drawing.SystemColors.Control
        Me.pnlUnit2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlUnit2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlUnit2.Controls.Add(Me.comboMonitor2)
        Me.pnlUnit2.Controls.Add(Me.HScrollBar2)
        Me.pnlUnit2.Location = New System.Drawing.Point(4, 164)
        Me.pnlUnit2.Name = "pnlUnit2"
        Me.pnlUnit2.Size = New System.Drawing.Size(288, 128)
        Me.pnlUnit2.TabIndex = 2
        '
        'HScrollBar2
        '
        Me.HScrollBar2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HScrollBar2.LargeChange = 1
        Me.HScrollBar2.Location = New System.Drawing.Point(0, 110)
        Me.HScrollBar2.Name = "HScrollBar2"
        Me.HScrollBar2.Size = New System.Drawing.Size(284, 14)
        Me.HScrollBar2.TabIndex = 1
        '
        'pnlUnit3
        '
        Me.pnlUnit3.AllowDrop = True
        Me.pnlUnit3.BackColor = System.Drawing.SystemColors.Control
        Me.pnlUnit3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlUnit3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlUnit3.Controls.Add(Me.comboMonitor3)
        Me.pnlUnit3.Controls.Add(Me.HScrollBar3)
        Me.pnlUnit3.Location = New System.Drawing.Point(4, 294)
        Me.pnlUnit3.Name = "pnlUnit3"
        Me.pnlUnit3.Size = New System.Drawing.Size(288, 128)
        Me.pnlUnit3.TabIndex = 3
        '
        'HScrollBar3
        '
        Me.HScrollBar3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HScrollBar3.LargeChange = 1
        Me.HScrollBar3.Location = New System.Drawing.Point(0, 110)
        Me.HScrollBar3.Name = "HScrollBar3"
        Me.HScrollBar3.Size = New System.Drawing.Size(284, 14)
        Me.HScrollBar3.TabIndex = 1
        '
        'pnlToolBar
        '
        Me.pnlToolBar.Controls.Add(Me.pnlSweepSettings)
        Me.pnlToolBar.Controls.Add(Me.pnlTracking)
        Me.pnlToolBar.Controls.Add(Me.pnlSettingsAndControl)
        Me.pnlToolBar.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlToolBar.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolBar.Name = "pnlToolBar"
        Me.pnlToolBar.Padding = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.pnlToolBar.Size = New System.Drawing.Size(292, 601)
        Me.pnlToolBar.TabIndex = 3
        '
        'pnlSweepSettings
        '
        Me.pnlSweepSettings.Controls.Add(Me.cmboRBW)
        Me.pnlSweepSettings.Controls.Add(Me.Label6)
        Me.pnlSweepSettings.Controls.Add(Me.cmboVBW)
        Me.pnlSweepSettings.Controls.Add(Me.txtStartFreq)
        Me.pnlSweepSettings.Controls.Add(Me.cmboTraceMode)
        Me.pnlSweepSettings.Controls.Add(Me.Label23)
        Me.pnlSweepSettings.Controls.Add(Me.cmboPreamp)
        Me.pnlSweepSettings.Controls.Add(Me.Label24)
        Me.pnlSweepSettings.Controls.Add(Me.Label19)
        Me.pnlSweepSettings.Controls.Add(Me.Label27)
        Me.pnlSweepSettings.Controls.Add(Me.Label18)
        Me.pnlSweepSettings.Controls.Add(Me.Label28)
        Me.pnlSweepSettings.Controls.Add(Me.bttnApplyAll)
        Me.pnlSweepSettings.Controls.Add(Me.Label22)
        Me.pnlSweepSettings.Controls.Add(Me.bttnApply)
        Me.pnlSweepSettings.Controls.Add(Me.txtRefLevelOffset)
        Me.pnlSweepSettings.Controls.Add(Me.Label20)
        Me.pnlSweepSettings.Controls.Add(Me.txtReferenceLevel)
        Me.pnlSweepSettings.Controls.Add(Me.bttnReset)
        Me.pnlSweepSettings.Controls.Add(Me.txtStopFreq)
        Me.pnlSweepSettings.Controls.Add(Me.Label17)
        Me.pnlSweepSettings.Controls.Add(Me.Label3)
        Me.pnlSweepSettings.Controls.Add(Me.Label21)
        Me.pnlSweepSettings.Controls.Add(Me.Label4)
        Me.pnlSweepSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSweepSettings.Location = New System.Drawing.Point(2, 320)
        Me.pnlSweepSettings.Name = "pnlSweepSettings"
        Me.pnlSweepSettings.Padding = New System.Windows.Forms.Padding(2, 6, 2, 2)
        Me.pnlSweepSettings.Size = New System.Drawing.Size(288, 155)
        Me.pnlSweepSettings.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(2, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Label6.Size = New System.Drawing.Size(284, 17)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Live Sweep Settings"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(133, 103)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(28, 13)
        Me.Label23.TabIndex = 17
        Me.Label23.Text = "dBm"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(133, 79)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(28, 13)
        Me.Label24.TabIndex = 14
        Me.Label24.Text = "dBm"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(173, 52)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(35, 13)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "VBW:"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(133, 55)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(29, 13)
        Me.Label27.TabIndex = 11
        Me.Label27.Text = "MHz"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(3, 79)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(56, 13)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Ref Level:"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(133, 31)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(29, 13)
        Me.Label28.TabIndex = 8
        Me.Label28.Text = "MHz"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(4, 31)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(56, 13)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Start Freq:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(173, 31)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(36, 13)
        Me.Label20.TabIndex = 9
        Me.Label20.Text = "RBW:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(4, 103)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(55, 13)
        Me.Label17.TabIndex = 6
        Me.Label17.Text = "RL Offset:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(173, 103)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Trace: "
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(4, 55)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(56, 13)
        Me.Label21.TabIndex = 2
        Me.Label21.Text = "Stop Freq:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(173, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Preamp: "
        '
        'pnlTracking
        '
        Me.pnlTracking.Controls.Add(Me.radioTrackingAveNone)
        Me.pnlTracking.Controls.Add(Me.chkTracking)
        Me.pnlTracking.Controls.Add(Me.radioTrackingAveHigh)
        Me.pnlTracking.Controls.Add(Me.bttnCreateTracks)
        Me.pnlTracking.Controls.Add(Me.Label1)
        Me.pnlTracking.Controls.Add(Me.radioTrackingAveMedium)
        Me.pnlTracking.Controls.Add(Me.bttnClearTracks)
        Me.pnlTracking.Controls.Add(Me.radioTrackingAveLow)
        Me.pnlTracking.Controls.Add(Me.Label2)
        Me.pnlTracking.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTracking.Location = New System.Drawing.Point(2, 229)
        Me.pnlTracking.Name = "pnlTracking"
        Me.pnlTracking.Padding = New System.Windows.Forms.Padding(2, 6, 2, 2)
        Me.pnlTracking.Size = New System.Drawing.Size(288, 91)
        Me.pnlTracking.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Smoothing:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(2, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Label2.Size = New System.Drawing.Size(284, 17)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Tracking Options"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSettingsAndControl
        '
        Me.pnlSettingsAndControl.Controls.Add(Me.pnlHeatMapIntensity)
        Me.pnlSettingsAndControl.Controls.Add(Me.pnlRectangleSize)
        Me.pnlSettingsAndControl.Controls.Add(Me.bttnReport)
        Me.pnlSettingsAndControl.Controls.Add(Me.pnlPoAMode)
        Me.pnlSettingsAndControl.Controls.Add(Me.Label9)
        Me.pnlSettingsAndControl.Controls.Add(Me.bttnSaveResults)
        Me.pnlSettingsAndControl.Controls.Add(Me.chkSynchronize)
        Me.pnlSettingsAndControl.Controls.Add(Me.chkPeakTrack)
        Me.pnlSettingsAndControl.Controls.Add(Me.bttnFindMaximumPowerSectors)
        Me.pnlSettingsAndControl.Controls.Add(Me.chkOverlapOnly)
        Me.pnlSettingsAndControl.Controls.Add(Me.chkHeatMap)
        Me.pnlSettingsAndControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSettingsAndControl.Location = New System.Drawing.Point(2, 0)
        Me.pnlSettingsAndControl.Name = "pnlSettingsAndControl"
        Me.pnlSettingsAndControl.Padding = New System.Windows.Forms.Padding(2, 6, 2, 2)
        Me.pnlSettingsAndControl.Size = New System.Drawing.Size(288, 229)
        Me.pnlSettingsAndControl.TabIndex = 0
        '
        'pnlHeatMapIntensity
        '
        Me.pnlHeatMapIntensity.Controls.Add(Me.Label7)
        Me.pnlHeatMapIntensity.Controls.Add(Me.trackbatHeatMapIntensity)
        Me.pnlHeatMapIntensity.Location = New System.Drawing.Point(144, 155)
        Me.pnlHeatMapIntensity.Name = "pnlHeatMapIntensity"
        Me.pnlHeatMapIntensity.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlHeatMapIntensity.Size = New System.Drawing.Size(139, 40)
        Me.pnlHeatMapIntensity.TabIndex = 30
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(2, 2)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(135, 15)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Heat Map Intensity:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlRectangleSize
        '
        Me.pnlRectangleSize.Controls.Add(Me.Label5)
        Me.pnlRectangleSize.Controls.Add(Me.trackbarRectangleSize)
        Me.pnlRectangleSize.Location = New System.Drawing.Point(8, 155)
        Me.pnlRectangleSize.Name = "pnlRectangleSize"
        Me.pnlRectangleSize.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlRectangleSize.Size = New System.Drawing.Size(132, 40)
        Me.pnlRectangleSize.TabIndex = 29
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(2, 2)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(128, 15)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Search Area Size:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlPoAMode
        '
        Me.pnlPoAMode.Controls.Add(Me.Label8)
        Me.pnlPoAMode.Controls.Add(Me.radioThreeMonitor)
        Me.pnlPoAMode.Controls.Add(Me.radioOneMonitor)
        Me.pnlPoAMode.Controls.Add(Me.radioAMPoA)
        Me.pnlPoAMode.Location = New System.Drawing.Point(8, 27)
        Me.pnlPoAMode.Name = "pnlPoAMode"
        Me.pnlPoAMode.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlPoAMode.Size = New System.Drawing.Size(132, 122)
        Me.pnlPoAMode.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(2, 2)
        Me.Label8.Name = "Label8"
        Me.Label8.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Label8.Size = New System.Drawing.Size(128, 17)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "PoA Mode"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(2, 6)
        Me.Label9.Name = "Label9"
        Me.Label9.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Label9.Size = New System.Drawing.Size(284, 17)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "PoA Settings && Control"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ContextMenuCoords
        '
        Me.ContextMenuCoords.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.ToolStripSeparator1, Me.DegreesMinutesSecondsToolStripMenuItem, Me.DecimalCoordinatesToolStripMenuItem})
        Me.ContextMenuCoords.Name = "ContextMenuCoords"
        Me.ContextMenuCoords.Size = New System.Drawing.Size(216, 76)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(212, 6)
        '
        'DegreesMinutesSecondsToolStripMenuItem
        '
        Me.DegreesMinutesSecondsToolStripMenuItem.Checked = True
        Me.DegreesMinutesSecondsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DegreesMinutesSecondsToolStripMenuItem.Name = "DegreesMinutesSecondsToolStripMenuItem"
        Me.DegreesMinutesSecondsToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.DegreesMinutesSecondsToolStripMenuItem.Text = "Degrees, Minutes, Seconds"
        '
        'DecimalCoordinatesToolStripMenuItem
        '
        Me.DecimalCoordinatesToolStripMenuItem.Name = "DecimalCoordinatesToolStripMenuItem"
        Me.DecimalCoordinatesToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.DecimalCoordinatesToolStripMenuItem.Text = "Decimal Coordinates"
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "AM-PoA")
        Me.ImageList2.Images.SetKeyName(1, "AoA-1")
        Me.ImageList2.Images.SetKeyName(2, "AoA-3")
        Me.ImageList2.Images.SetKeyName(3, "PoA-3")
        Me.ImageList2.Images.SetKeyName(4, "TDoA")
        '
        'lblSignalLostWarning
        '
        Me.lblSignalLostWarning.BackColor = System.Drawing.Color.White
        Me.lblSignalLostWarning.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSignalLostWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSignalLostWarning.ForeColor = System.Drawing.Color.Red
        Me.lblSignalLostWarning.Location = New System.Drawing.Point(604, 12)
        Me.lblSignalLostWarning.Name = "lblSignalLostWarning"
        Me.lblSignalLostWarning.Size = New System.Drawing.Size(477, 28)
        Me.lblSignalLostWarning.TabIndex = 0
        Me.lblSignalLostWarning.Text = "Signal Lost Warning Text"
        Me.lblSignalLostWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSignalLostWarning.Visible = False
        '
        'MapFileViewer
        '
        Me.MapFileViewer.AllowAddMonitors = False
        Me.MapFileViewer.AllowKMLImport = False
        Me.MapFileViewer.AllowMonitorDrag = False
        Me.MapFileViewer.AllowTrackMerge = False
        Me.MapFileViewer.ArcLengths = 12
        Me.MapFileViewer.Coordinates = VisionAPI.ctlMapFileViewer.GPSFormat.GPS_DMS
        Me.MapFileViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MapFileViewer.DrawLastTrackPoint = False
        Me.MapFileViewer.DrawTrackingPoints = True
        Me.MapFileViewer.Filename = ""
        Me.MapFileViewer.Location = New System.Drawing.Point(588, 0)
        Me.MapFileViewer.MapCenter = CType(resources.GetObject("MapFileViewer.MapCenter"), System.Drawing.PointF)
        Me.MapFileViewer.MonitorDistance = 500
        Me.MapFileViewer.Name = "MapFileViewer"
        Me.MapFileViewer.ShowMonitorTips = False
        Me.MapFileViewer.ShowTrackingMenu = False
        Me.MapFileViewer.Size = New System.Drawing.Size(536, 572)
        Me.MapFileViewer.TabIndex = 3
        Me.MapFileViewer.TrackAveraging = VisionAPI.ctlMapFileViewer.TrackSmoothing.TRACK_AVE_MEDIUM
        Me.MapFileViewer.Zoom = 0
        Me.MapFileViewer.ZoomControl = VisionAPI.ctlMapFileViewer.ZoomLocation.ZOOM_BOTTOM_RIGHT
        '
        'frmLocator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1124, 601)
        Me.Controls.Add(Me.lblSignalLostWarning)
        Me.Controls.Add(Me.pnlLoadProgress)
        Me.Controls.Add(Me.MapFileViewer)
        Me.Controls.Add(Me.pnlTraceGraphs)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.pnlToolBar)
        Me.ForeColor = System.Drawing.Color.Black
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(800, 640)
        Me.Name = "frmLocator"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Vision - Source Locator"
        Me.pnlLoadProgress.ResumeLayout(False)
        Me.pnlLoadProgress.PerformLayout()
        Me.ContextMenuPowerGraph.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.trackbarRectangleSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trackbatHeatMapIntensity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenusMonitors.ResumeLayout(False)
        Me.pnlTraceGraphs.ResumeLayout(False)
        Me.pnlTopButtons.ResumeLayout(False)
        Me.pnlTopButtons.PerformLayout()
        Me.pnlUnit1.ResumeLayout(False)
        Me.pnlUnit2.ResumeLayout(False)
        Me.pnlUnit3.ResumeLayout(False)
        Me.pnlToolBar.ResumeLayout(False)
        Me.pnlSweepSettings.ResumeLayout(False)
        Me.pnlSweepSettings.PerformLayout()
        Me.pnlTracking.ResumeLayout(False)
        Me.pnlTracking.PerformLayout()
        Me.pnlSettingsAndControl.ResumeLayout(False)
        Me.pnlHeatMapIntensity.ResumeLayout(False)
        Me.pnlRectangleSize.ResumeLayout(False)
        Me.pnlPoAMode.ResumeLayout(False)
        Me.ContextMenuCoords.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
