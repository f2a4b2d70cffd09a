Partial Class frmFileViewer
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
		Dim ListViewGroup4 as new System.Windows.Forms.ListViewGroup("RSM Traces", System.Windows.Forms.HorizontalAlignment.Left)
		Dim ListViewGroup5 as new System.Windows.Forms.ListViewGroup("SPA Traces", System.Windows.Forms.HorizontalAlignment.Left)
		Dim ListViewGroup6 as new System.Windows.Forms.ListViewGroup("Setup", System.Windows.Forms.HorizontalAlignment.Left)
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFileViewer))
		Me.pnl3DSpectrogram = New System.Windows.Forms.Panel()
		Me.TrackBarScaling = New System.Windows.Forms.TrackBar()
		Me.TrackBarStartAt = New System.Windows.Forms.TrackBar()
		Me.TrackBarTraceCount = New System.Windows.Forms.TrackBar()
		Me.TrackBarZ = New System.Windows.Forms.TrackBar()
		Me.TrackBarY = New System.Windows.Forms.TrackBar()
		Me.TrackBarX = New System.Windows.Forms.TrackBar()
		Me.TrackBarTraceMarker = New System.Windows.Forms.TrackBar()
		Me.Panel2 = New System.Windows.Forms.Panel()
		Me.pnlLocalFolder = New System.Windows.Forms.Panel()
		Me.lvLocalFileList = New System.Windows.Forms.ListView()
		Me.colLocalFilename = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.colLocalSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.colLocalCreatedOn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.Panel5 = New System.Windows.Forms.Panel()
		Me.bttnLocalFolder = New System.Windows.Forms.Button()
		Me.txtLocalFolder = New System.Windows.Forms.TextBox()
		Me.lstRSMFileDescription = New System.Windows.Forms.ListBox()
		Me.bttnCreateCPM = New System.Windows.Forms.Button()
		Me.pbCreateCPM = New System.Windows.Forms.ProgressBar()
		Me.pnlRemoteMonitor = New System.Windows.Forms.Panel()
		Me.lvRSMFileList = New System.Windows.Forms.ListView()
		Me.colFilename = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.colSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.colRSMDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.Panel6 = New System.Windows.Forms.Panel()
		Me.bttnDownloadAndConvert = New System.Windows.Forms.Button()
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
		Me.bttnDeleteRMS = New System.Windows.Forms.Button()
		Me.chkSelectAllRMS = New System.Windows.Forms.CheckBox()
		Me.bttnDownloadRMS = New System.Windows.Forms.Button()
		Me.pnlHostname = New System.Windows.Forms.Panel()
		Me.bttnRefreshRemoteFileList = New System.Windows.Forms.Button()
		Me.txtRemoteHostName = New System.Windows.Forms.TextBox()
		Me.treeRemoteFolders = New System.Windows.Forms.TreeView()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.pnlCPMFile = New System.Windows.Forms.Panel()
		Me.lvCPMFilelist = New System.Windows.Forms.ListView()
		Me.colCPMDescription = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.colCPMChannel = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.colCPMCHannelCount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.colCPMCenterFreq = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.lblCityName = New System.Windows.Forms.Label()
		Me.pbCPMFileLoad = New System.Windows.Forms.ProgressBar()
		Me.Panel4 = New System.Windows.Forms.Panel()
		Me.bttnOpenCPMFile = New System.Windows.Forms.Button()
		Me.txtCPMFilename = New System.Windows.Forms.TextBox()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.comboFileLocation = New System.Windows.Forms.ComboBox()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.pnl3DContainer = New System.Windows.Forms.Panel()
		Me.pnl3DControls = New System.Windows.Forms.Panel()
		Me.lblScaling = New System.Windows.Forms.Label()
		Me.lblStartAt = New System.Windows.Forms.Label()
		Me.lblTraceCount = New System.Windows.Forms.Label()
		Me.pnlScale = New System.Windows.Forms.Panel()
		Me.lblMarkerTimeStamp = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.lblFreqMarker = New System.Windows.Forms.Label()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.lblMarkerPower = New System.Windows.Forms.Label()
		Me.lblTraceMarker = New System.Windows.Forms.Label()
		Me.chkAutoScale = New System.Windows.Forms.CheckBox()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.bttnReload = New System.Windows.Forms.Button()
		Me.radioMergeMaxMin = New System.Windows.Forms.RadioButton()
		Me.radioMergeMean = New System.Windows.Forms.RadioButton()
		Me.radioMergeMin = New System.Windows.Forms.RadioButton()
		Me.radioMergeMax = New System.Windows.Forms.RadioButton()
		Me.bttnMergeTraces = New System.Windows.Forms.Button()
		Me.pctrMarkerTrace = New System.Windows.Forms.PictureBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.chkShowFrame = New System.Windows.Forms.CheckBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Panel3 = New System.Windows.Forms.Panel()
		Me.bttnNextPeak = New System.Windows.Forms.Button()
		Me.bttnPeakSearch = New System.Windows.Forms.Button()
		Me.bttnPreviousPeak = New System.Windows.Forms.Button()
		Me.TrackBarFreqMarker = New System.Windows.Forms.TrackBar()
		Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
		Me.ToolStripButtonTraceOnly = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripButtonTraceSpectrogram = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripButton3DSpectrogram = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
		Me.ToolStripButtonMonitorMap = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripButtonCoverageMap = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
		Me.ToolStripButtonPowerVsTime = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
		Me.ToolStripButtonExportKML = New System.Windows.Forms.ToolStripButton()
		Me.pnlBreadCrumbMapView = New System.Windows.Forms.Panel()
		Me.pnlCrumbControl = New System.Windows.Forms.Panel()
		Me.pnlPreview = New System.Windows.Forms.Panel()
		Me.pnlLiveSetup = New System.Windows.Forms.Panel()
		Me.bttnLiveCancel = New System.Windows.Forms.Button()
		Me.bttnLiveOk = New System.Windows.Forms.Button()
		Me.updnLiveAntenna = New System.Windows.Forms.NumericUpDown()
		Me.Label14 = New System.Windows.Forms.Label()
		Me.txtLiveURL = New System.Windows.Forms.TextBox()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.pctrTrace = New System.Windows.Forms.PictureBox()
		Me.radioMaxHoldTrace = New System.Windows.Forms.RadioButton()
		Me.radioAverageTrace = New System.Windows.Forms.RadioButton()
		Me.radioNormalTrace = New System.Windows.Forms.RadioButton()
		Me.radioMiniHoldTrace = New System.Windows.Forms.RadioButton()
		Me.pnlMarkerTable = New System.Windows.Forms.Panel()
		Me.lblDateTime = New System.Windows.Forms.CheckBox()
		Me.lblTraceChnlPwr = New System.Windows.Forms.Label()
		Me.lblTraceOBW = New System.Windows.Forms.Label()
		Me.lblTraceChnlPwrCaption = New System.Windows.Forms.Label()
		Me.lblTraceOBWCaption = New System.Windows.Forms.Label()
		Me.lblTraceDeltaMarker = New System.Windows.Forms.CheckBox()
		Me.lblTraceViewMarker = New System.Windows.Forms.CheckBox()
		Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
		Me.pnlMultiTraceControls = New System.Windows.Forms.Panel()
		Me.radioLiveTrace = New System.Windows.Forms.RadioButton()
		Me.chkDisplayMean = New System.Windows.Forms.CheckBox()
		Me.chkDisplayMaxHold = New System.Windows.Forms.CheckBox()
		Me.RadioTraceSingle = New System.Windows.Forms.RadioButton()
		Me.chkDisplayMinHold = New System.Windows.Forms.CheckBox()
		Me.bttnPlayTraces = New System.Windows.Forms.Button()
		Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
		Me.radioTraceAll = New System.Windows.Forms.RadioButton()
		Me.pnlSpectrogram = New System.Windows.Forms.Panel()
		Me.pctrSpectrogramMarker = New System.Windows.Forms.PictureBox()
		Me.pctrSpectrogram = New System.Windows.Forms.PictureBox()
		Me.pnlTraceViewer = New System.Windows.Forms.Panel()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.timerLiveCapture = New System.Windows.Forms.Timer(Me.components)
		Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
		Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
		Me.RefreshFileListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
		Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.LockRemoteFileDeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
		CType(Me.TrackBarScaling, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.TrackBarStartAt, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.TrackBarTraceCount, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.TrackBarZ, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.TrackBarY, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.TrackBarX, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.TrackBarTraceMarker, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel2.SuspendLayout
		Me.pnlLocalFolder.SuspendLayout
		Me.Panel5.SuspendLayout
		Me.pnlRemoteMonitor.SuspendLayout
		Me.Panel6.SuspendLayout
		Me.pnlHostname.SuspendLayout
		Me.pnlCPMFile.SuspendLayout
		Me.Panel4.SuspendLayout
		Me.Panel1.SuspendLayout
		Me.pnl3DContainer.SuspendLayout
		Me.pnl3DControls.SuspendLayout
		Me.GroupBox1.SuspendLayout
		CType(Me.pctrMarkerTrace, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel3.SuspendLayout
		CType(Me.TrackBarFreqMarker, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.ToolStrip1.SuspendLayout
		Me.pnlBreadCrumbMapView.SuspendLayout
		Me.pnlPreview.SuspendLayout
		Me.pnlLiveSetup.SuspendLayout
		CType(Me.updnLiveAntenna, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pctrTrace, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlMarkerTable.SuspendLayout
		Me.pnlMultiTraceControls.SuspendLayout
		Me.pnlSpectrogram.SuspendLayout
		CType(Me.pctrSpectrogramMarker, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pctrSpectrogram, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlTraceViewer.SuspendLayout
		Me.MenuStrip1.SuspendLayout
		Me.SuspendLayout
		'
		'pnl3DSpectrogram
		'
		Me.pnl3DSpectrogram.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnl3DSpectrogram.Location = New System.Drawing.Point(4, 4)
		Me.pnl3DSpectrogram.Name = "pnl3DSpectrogram"
		Me.pnl3DSpectrogram.Size = New System.Drawing.Size(274, 567)
		Me.pnl3DSpectrogram.TabIndex = 0
		'
		'TrackBarScaling
		'
		Me.TrackBarScaling.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.TrackBarScaling.AutoSize = false
		Me.TrackBarScaling.BackColor = System.Drawing.Color.Black
		Me.TrackBarScaling.LargeChange = 10
		Me.TrackBarScaling.Location = New System.Drawing.Point(78, 96)
		Me.TrackBarScaling.Maximum = 5
		Me.TrackBarScaling.Minimum = 1
		Me.TrackBarScaling.Name = "TrackBarScaling"
		Me.TrackBarScaling.Size = New System.Drawing.Size(74, 17)
		Me.TrackBarScaling.TabIndex = 10
		Me.TrackBarScaling.TickStyle = System.Windows.Forms.TickStyle.None
		Me.TrackBarScaling.Value = 1
		'
		'TrackBarStartAt
		'
		Me.TrackBarStartAt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.TrackBarStartAt.AutoSize = false
		Me.TrackBarStartAt.BackColor = System.Drawing.Color.Black
		Me.TrackBarStartAt.LargeChange = 10
		Me.TrackBarStartAt.Location = New System.Drawing.Point(78, 78)
		Me.TrackBarStartAt.Maximum = 100
		Me.TrackBarStartAt.Name = "TrackBarStartAt"
		Me.TrackBarStartAt.Size = New System.Drawing.Size(74, 17)
		Me.TrackBarStartAt.TabIndex = 9
		Me.TrackBarStartAt.TickStyle = System.Windows.Forms.TickStyle.None
		'
		'TrackBarTraceCount
		'
		Me.TrackBarTraceCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.TrackBarTraceCount.AutoSize = false
		Me.TrackBarTraceCount.BackColor = System.Drawing.Color.Black
		Me.TrackBarTraceCount.LargeChange = 10
		Me.TrackBarTraceCount.Location = New System.Drawing.Point(78, 60)
		Me.TrackBarTraceCount.Maximum = 100
		Me.TrackBarTraceCount.Name = "TrackBarTraceCount"
		Me.TrackBarTraceCount.Size = New System.Drawing.Size(74, 17)
		Me.TrackBarTraceCount.TabIndex = 8
		Me.TrackBarTraceCount.TickStyle = System.Windows.Forms.TickStyle.None
		Me.TrackBarTraceCount.Value = 50
		'
		'TrackBarZ
		'
		Me.TrackBarZ.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.TrackBarZ.AutoSize = false
		Me.TrackBarZ.BackColor = System.Drawing.Color.Black
		Me.TrackBarZ.LargeChange = 10
		Me.TrackBarZ.Location = New System.Drawing.Point(27, 42)
		Me.TrackBarZ.Maximum = 45
		Me.TrackBarZ.Minimum = -45
		Me.TrackBarZ.Name = "TrackBarZ"
		Me.TrackBarZ.Size = New System.Drawing.Size(155, 17)
		Me.TrackBarZ.TabIndex = 7
		Me.TrackBarZ.TickStyle = System.Windows.Forms.TickStyle.None
		Me.TrackBarZ.Value = 8
		'
		'TrackBarY
		'
		Me.TrackBarY.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.TrackBarY.AutoSize = false
		Me.TrackBarY.BackColor = System.Drawing.Color.Black
		Me.TrackBarY.LargeChange = 10
		Me.TrackBarY.Location = New System.Drawing.Point(27, 24)
		Me.TrackBarY.Maximum = 0
		Me.TrackBarY.Minimum = -90
		Me.TrackBarY.Name = "TrackBarY"
		Me.TrackBarY.Size = New System.Drawing.Size(155, 17)
		Me.TrackBarY.TabIndex = 6
		Me.TrackBarY.TickStyle = System.Windows.Forms.TickStyle.None
		Me.TrackBarY.Value = -25
		'
		'TrackBarX
		'
		Me.TrackBarX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.TrackBarX.AutoSize = false
		Me.TrackBarX.BackColor = System.Drawing.Color.Black
		Me.TrackBarX.LargeChange = 10
		Me.TrackBarX.Location = New System.Drawing.Point(27, 5)
		Me.TrackBarX.Maximum = 90
		Me.TrackBarX.Name = "TrackBarX"
		Me.TrackBarX.Size = New System.Drawing.Size(155, 17)
		Me.TrackBarX.TabIndex = 5
		Me.TrackBarX.TickStyle = System.Windows.Forms.TickStyle.None
		Me.TrackBarX.Value = 70
		'
		'TrackBarTraceMarker
		'
		Me.TrackBarTraceMarker.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.TrackBarTraceMarker.AutoSize = false
		Me.TrackBarTraceMarker.BackColor = System.Drawing.Color.Black
		Me.TrackBarTraceMarker.LargeChange = 10
		Me.TrackBarTraceMarker.Location = New System.Drawing.Point(12, 334)
		Me.TrackBarTraceMarker.Maximum = 90
		Me.TrackBarTraceMarker.Name = "TrackBarTraceMarker"
		Me.TrackBarTraceMarker.Size = New System.Drawing.Size(171, 17)
		Me.TrackBarTraceMarker.TabIndex = 4
		Me.TrackBarTraceMarker.TickStyle = System.Windows.Forms.TickStyle.None
		Me.TrackBarTraceMarker.Value = 70
		'
		'Panel2
		'
		Me.Panel2.BackColor = System.Drawing.SystemColors.Control
		Me.Panel2.Controls.Add(Me.pnlLocalFolder)
		Me.Panel2.Controls.Add(Me.pnlRemoteMonitor)
		Me.Panel2.Controls.Add(Me.pnlCPMFile)
		Me.Panel2.Controls.Add(Me.Panel1)
		Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
		Me.Panel2.Location = New System.Drawing.Point(0, 0)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(290, 636)
		Me.Panel2.TabIndex = 23
		'
		'pnlLocalFolder
		'
		Me.pnlLocalFolder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pnlLocalFolder.Controls.Add(Me.lvLocalFileList)
		Me.pnlLocalFolder.Controls.Add(Me.Panel5)
		Me.pnlLocalFolder.Controls.Add(Me.lstRSMFileDescription)
		Me.pnlLocalFolder.Controls.Add(Me.bttnCreateCPM)
		Me.pnlLocalFolder.Controls.Add(Me.pbCreateCPM)
		Me.pnlLocalFolder.Location = New System.Drawing.Point(7, 41)
		Me.pnlLocalFolder.Name = "pnlLocalFolder"
		Me.pnlLocalFolder.Padding = New System.Windows.Forms.Padding(4)
		Me.pnlLocalFolder.Size = New System.Drawing.Size(276, 191)
		Me.pnlLocalFolder.TabIndex = 25
		'
		'lvLocalFileList
		'
		Me.lvLocalFileList.Columns.AddRange(New System.Windows.Forms.ColumnHeader(){Me.colLocalFilename, Me.colLocalSize, Me.colLocalCreatedOn})
		Me.lvLocalFileList.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lvLocalFileList.FullRowSelect = true
		ListViewGroup4.Header = "RSM Traces"
		ListViewGroup4.Name = "grpRSMTraces"
		ListViewGroup5.Header = "SPA Traces"
		ListViewGroup5.Name = "grpSPATraces"
		ListViewGroup6.Header = "Setup"
		ListViewGroup6.Name = "grpSetup"
		Me.lvLocalFileList.Groups.AddRange(New System.Windows.Forms.ListViewGroup(){ListViewGroup4, ListViewGroup5, ListViewGroup6})
		Me.lvLocalFileList.HideSelection = false
		Me.lvLocalFileList.Location = New System.Drawing.Point(4, 35)
		Me.lvLocalFileList.Name = "lvLocalFileList"
		Me.lvLocalFileList.Size = New System.Drawing.Size(264, 38)
		Me.lvLocalFileList.TabIndex = 6
		Me.lvLocalFileList.UseCompatibleStateImageBehavior = false
		Me.lvLocalFileList.View = System.Windows.Forms.View.Details
		'
		'colLocalFilename
		'
		Me.colLocalFilename.Text = "Filename"
		Me.colLocalFilename.Width = 100
		'
		'colLocalSize
		'
		Me.colLocalSize.Text = "Size"
		'
		'colLocalCreatedOn
		'
		Me.colLocalCreatedOn.Text = "Created"
		Me.colLocalCreatedOn.Width = 128
		'
		'Panel5
		'
		Me.Panel5.Controls.Add(Me.bttnLocalFolder)
		Me.Panel5.Controls.Add(Me.txtLocalFolder)
		Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel5.Location = New System.Drawing.Point(4, 4)
		Me.Panel5.Name = "Panel5"
		Me.Panel5.Size = New System.Drawing.Size(264, 31)
		Me.Panel5.TabIndex = 7
		'
		'bttnLocalFolder
		'
		Me.bttnLocalFolder.Image = CType(resources.GetObject("bttnLocalFolder.Image"),System.Drawing.Image)
		Me.bttnLocalFolder.Location = New System.Drawing.Point(1, 3)
		Me.bttnLocalFolder.Name = "bttnLocalFolder"
		Me.bttnLocalFolder.Size = New System.Drawing.Size(59, 23)
		Me.bttnLocalFolder.TabIndex = 8
		Me.bttnLocalFolder.Text = " Path:"
		Me.bttnLocalFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.bttnLocalFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.bttnLocalFolder.UseVisualStyleBackColor = true
		'
		'txtLocalFolder
		'
		Me.txtLocalFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.txtLocalFolder.Location = New System.Drawing.Point(63, 5)
		Me.txtLocalFolder.Name = "txtLocalFolder"
		Me.txtLocalFolder.Size = New System.Drawing.Size(199, 20)
		Me.txtLocalFolder.TabIndex = 2
		'
		'lstRSMFileDescription
		'
		Me.lstRSMFileDescription.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.lstRSMFileDescription.FormattingEnabled = true
		Me.lstRSMFileDescription.IntegralHeight = false
		Me.lstRSMFileDescription.Location = New System.Drawing.Point(4, 73)
		Me.lstRSMFileDescription.Name = "lstRSMFileDescription"
		Me.lstRSMFileDescription.Size = New System.Drawing.Size(264, 83)
		Me.lstRSMFileDescription.TabIndex = 3
		'
		'bttnCreateCPM
		'
		Me.bttnCreateCPM.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.bttnCreateCPM.Location = New System.Drawing.Point(4, 156)
		Me.bttnCreateCPM.Name = "bttnCreateCPM"
		Me.bttnCreateCPM.Size = New System.Drawing.Size(264, 23)
		Me.bttnCreateCPM.TabIndex = 8
		Me.bttnCreateCPM.Text = "Create CPM File"
		Me.bttnCreateCPM.UseVisualStyleBackColor = true
		'
		'pbCreateCPM
		'
		Me.pbCreateCPM.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pbCreateCPM.Location = New System.Drawing.Point(4, 179)
		Me.pbCreateCPM.Name = "pbCreateCPM"
		Me.pbCreateCPM.Size = New System.Drawing.Size(264, 4)
		Me.pbCreateCPM.Style = System.Windows.Forms.ProgressBarStyle.Continuous
		Me.pbCreateCPM.TabIndex = 28
		'
		'pnlRemoteMonitor
		'
		Me.pnlRemoteMonitor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pnlRemoteMonitor.Controls.Add(Me.lvRSMFileList)
		Me.pnlRemoteMonitor.Controls.Add(Me.Panel6)
		Me.pnlRemoteMonitor.Controls.Add(Me.pnlHostname)
		Me.pnlRemoteMonitor.Location = New System.Drawing.Point(7, 238)
		Me.pnlRemoteMonitor.Name = "pnlRemoteMonitor"
		Me.pnlRemoteMonitor.Padding = New System.Windows.Forms.Padding(4)
		Me.pnlRemoteMonitor.Size = New System.Drawing.Size(276, 233)
		Me.pnlRemoteMonitor.TabIndex = 0
		'
		'lvRSMFileList
		'
		Me.lvRSMFileList.CheckBoxes = true
		Me.lvRSMFileList.Columns.AddRange(New System.Windows.Forms.ColumnHeader(){Me.colFilename, Me.colSize, Me.colRSMDate})
		Me.lvRSMFileList.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lvRSMFileList.FullRowSelect = true
		Me.lvRSMFileList.HideSelection = false
		Me.lvRSMFileList.Location = New System.Drawing.Point(4, 120)
		Me.lvRSMFileList.Name = "lvRSMFileList"
		Me.lvRSMFileList.Size = New System.Drawing.Size(264, 55)
		Me.lvRSMFileList.TabIndex = 1
		Me.lvRSMFileList.UseCompatibleStateImageBehavior = false
		Me.lvRSMFileList.View = System.Windows.Forms.View.Details
		'
		'colFilename
		'
		Me.colFilename.Text = "Filename"
		Me.colFilename.Width = 112
		'
		'colSize
		'
		Me.colSize.Text = "Size"
		Me.colSize.Width = 52
		'
		'colRSMDate
		'
		Me.colRSMDate.Text = "Modified"
		Me.colRSMDate.Width = 104
		'
		'Panel6
		'
		Me.Panel6.Controls.Add(Me.bttnDownloadAndConvert)
		Me.Panel6.Controls.Add(Me.ProgressBar1)
		Me.Panel6.Controls.Add(Me.bttnDeleteRMS)
		Me.Panel6.Controls.Add(Me.chkSelectAllRMS)
		Me.Panel6.Controls.Add(Me.bttnDownloadRMS)
		Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Panel6.Location = New System.Drawing.Point(4, 175)
		Me.Panel6.Name = "Panel6"
		Me.Panel6.Size = New System.Drawing.Size(264, 50)
		Me.Panel6.TabIndex = 7
		'
		'bttnDownloadAndConvert
		'
		Me.bttnDownloadAndConvert.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.bttnDownloadAndConvert.Location = New System.Drawing.Point(1, 22)
		Me.bttnDownloadAndConvert.Name = "bttnDownloadAndConvert"
		Me.bttnDownloadAndConvert.Size = New System.Drawing.Size(127, 26)
		Me.bttnDownloadAndConvert.TabIndex = 30
		Me.bttnDownloadAndConvert.Text = "Download All && Convert"
		Me.bttnDownloadAndConvert.UseVisualStyleBackColor = true
		'
		'ProgressBar1
		'
		Me.ProgressBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.ProgressBar1.Location = New System.Drawing.Point(84, 7)
		Me.ProgressBar1.Name = "ProgressBar1"
		Me.ProgressBar1.Size = New System.Drawing.Size(176, 11)
		Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
		Me.ProgressBar1.TabIndex = 29
		'
		'bttnDeleteRMS
		'
		Me.bttnDeleteRMS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.bttnDeleteRMS.Location = New System.Drawing.Point(195, 22)
		Me.bttnDeleteRMS.Name = "bttnDeleteRMS"
		Me.bttnDeleteRMS.Size = New System.Drawing.Size(66, 26)
		Me.bttnDeleteRMS.TabIndex = 5
		Me.bttnDeleteRMS.Text = "Delete"
		Me.bttnDeleteRMS.UseVisualStyleBackColor = true
		'
		'chkSelectAllRMS
		'
		Me.chkSelectAllRMS.AutoSize = true
		Me.chkSelectAllRMS.Location = New System.Drawing.Point(5, 5)
		Me.chkSelectAllRMS.Name = "chkSelectAllRMS"
		Me.chkSelectAllRMS.Size = New System.Drawing.Size(70, 17)
		Me.chkSelectAllRMS.TabIndex = 6
		Me.chkSelectAllRMS.Text = "Select All"
		Me.chkSelectAllRMS.UseVisualStyleBackColor = true
		'
		'bttnDownloadRMS
		'
		Me.bttnDownloadRMS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.bttnDownloadRMS.Location = New System.Drawing.Point(128, 22)
		Me.bttnDownloadRMS.Name = "bttnDownloadRMS"
		Me.bttnDownloadRMS.Size = New System.Drawing.Size(67, 26)
		Me.bttnDownloadRMS.TabIndex = 4
		Me.bttnDownloadRMS.Text = "Download"
		Me.bttnDownloadRMS.UseVisualStyleBackColor = true
		'
		'pnlHostname
		'
		Me.pnlHostname.Controls.Add(Me.bttnRefreshRemoteFileList)
		Me.pnlHostname.Controls.Add(Me.txtRemoteHostName)
		Me.pnlHostname.Controls.Add(Me.treeRemoteFolders)
		Me.pnlHostname.Controls.Add(Me.Label11)
		Me.pnlHostname.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlHostname.Location = New System.Drawing.Point(4, 4)
		Me.pnlHostname.Name = "pnlHostname"
		Me.pnlHostname.Size = New System.Drawing.Size(264, 116)
		Me.pnlHostname.TabIndex = 0
		'
		'bttnRefreshRemoteFileList
		'
		Me.bttnRefreshRemoteFileList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.bttnRefreshRemoteFileList.FlatAppearance.BorderSize = 0
		Me.bttnRefreshRemoteFileList.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224,Byte),Integer), CType(CType(224,Byte),Integer), CType(CType(224,Byte),Integer))
		Me.bttnRefreshRemoteFileList.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))
		Me.bttnRefreshRemoteFileList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.bttnRefreshRemoteFileList.Image = CType(resources.GetObject("bttnRefreshRemoteFileList.Image"),System.Drawing.Image)
		Me.bttnRefreshRemoteFileList.Location = New System.Drawing.Point(236, 1)
		Me.bttnRefreshRemoteFileList.Name = "bttnRefreshRemoteFileList"
		Me.bttnRefreshRemoteFileList.Size = New System.Drawing.Size(25, 22)
		Me.bttnRefreshRemoteFileList.TabIndex = 5
		Me.ToolTip1.SetToolTip(Me.bttnRefreshRemoteFileList, "Refresh remote folder and file list.")
		Me.bttnRefreshRemoteFileList.UseVisualStyleBackColor = true
		'
		'txtRemoteHostName
		'
		Me.txtRemoteHostName.AcceptsReturn = true
		Me.txtRemoteHostName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.txtRemoteHostName.Location = New System.Drawing.Point(64, 3)
		Me.txtRemoteHostName.Name = "txtRemoteHostName"
		Me.txtRemoteHostName.Size = New System.Drawing.Size(172, 20)
		Me.txtRemoteHostName.TabIndex = 4
		'
		'treeRemoteFolders
		'
		Me.treeRemoteFolders.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.treeRemoteFolders.Location = New System.Drawing.Point(0, 26)
		Me.treeRemoteFolders.Name = "treeRemoteFolders"
		Me.treeRemoteFolders.Size = New System.Drawing.Size(264, 90)
		Me.treeRemoteFolders.TabIndex = 3
		'
		'Label11
		'
		Me.Label11.AutoSize = true
		Me.Label11.Location = New System.Drawing.Point(0, 6)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(61, 13)
		Me.Label11.TabIndex = 1
		Me.Label11.Text = "Host name:"
		'
		'pnlCPMFile
		'
		Me.pnlCPMFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pnlCPMFile.Controls.Add(Me.lvCPMFilelist)
		Me.pnlCPMFile.Controls.Add(Me.lblCityName)
		Me.pnlCPMFile.Controls.Add(Me.pbCPMFileLoad)
		Me.pnlCPMFile.Controls.Add(Me.Panel4)
		Me.pnlCPMFile.Location = New System.Drawing.Point(7, 475)
		Me.pnlCPMFile.Name = "pnlCPMFile"
		Me.pnlCPMFile.Padding = New System.Windows.Forms.Padding(4)
		Me.pnlCPMFile.Size = New System.Drawing.Size(276, 153)
		Me.pnlCPMFile.TabIndex = 0
		'
		'lvCPMFilelist
		'
		Me.lvCPMFilelist.Columns.AddRange(New System.Windows.Forms.ColumnHeader(){Me.colCPMDescription, Me.colCPMChannel, Me.colCPMCHannelCount, Me.colCPMCenterFreq})
		Me.lvCPMFilelist.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lvCPMFilelist.FullRowSelect = true
		Me.lvCPMFilelist.HideSelection = false
		Me.lvCPMFilelist.Location = New System.Drawing.Point(4, 37)
		Me.lvCPMFilelist.Name = "lvCPMFilelist"
		Me.lvCPMFilelist.Size = New System.Drawing.Size(264, 85)
		Me.lvCPMFilelist.Sorting = System.Windows.Forms.SortOrder.Ascending
		Me.lvCPMFilelist.TabIndex = 3
		Me.lvCPMFilelist.UseCompatibleStateImageBehavior = false
		Me.lvCPMFilelist.View = System.Windows.Forms.View.Details
		'
		'colCPMDescription
		'
		Me.colCPMDescription.Text = "Description"
		Me.colCPMDescription.Width = 80
		'
		'colCPMChannel
		'
		Me.colCPMChannel.Text = "Ant."
		Me.colCPMChannel.Width = 40
		'
		'colCPMCHannelCount
		'
		Me.colCPMCHannelCount.Text = "Count"
		'
		'colCPMCenterFreq
		'
		Me.colCPMCenterFreq.Text = "Center Freq"
		Me.colCPMCenterFreq.Width = 100
		'
		'lblCityName
		'
		Me.lblCityName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblCityName.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.lblCityName.Location = New System.Drawing.Point(4, 122)
		Me.lblCityName.Name = "lblCityName"
		Me.lblCityName.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
		Me.lblCityName.Size = New System.Drawing.Size(264, 23)
		Me.lblCityName.TabIndex = 29
		Me.lblCityName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'pbCPMFileLoad
		'
		Me.pbCPMFileLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.pbCPMFileLoad.Location = New System.Drawing.Point(6, 30)
		Me.pbCPMFileLoad.Name = "pbCPMFileLoad"
		Me.pbCPMFileLoad.Size = New System.Drawing.Size(258, 4)
		Me.pbCPMFileLoad.Style = System.Windows.Forms.ProgressBarStyle.Continuous
		Me.pbCPMFileLoad.TabIndex = 28
		'
		'Panel4
		'
		Me.Panel4.Controls.Add(Me.bttnOpenCPMFile)
		Me.Panel4.Controls.Add(Me.txtCPMFilename)
		Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel4.Location = New System.Drawing.Point(4, 4)
		Me.Panel4.Name = "Panel4"
		Me.Panel4.Size = New System.Drawing.Size(264, 33)
		Me.Panel4.TabIndex = 6
		'
		'bttnOpenCPMFile
		'
		Me.bttnOpenCPMFile.Image = CType(resources.GetObject("bttnOpenCPMFile.Image"),System.Drawing.Image)
		Me.bttnOpenCPMFile.Location = New System.Drawing.Point(1, 3)
		Me.bttnOpenCPMFile.Name = "bttnOpenCPMFile"
		Me.bttnOpenCPMFile.Size = New System.Drawing.Size(81, 23)
		Me.bttnOpenCPMFile.TabIndex = 9
		Me.bttnOpenCPMFile.Text = " Filename:"
		Me.bttnOpenCPMFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.bttnOpenCPMFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.bttnOpenCPMFile.UseVisualStyleBackColor = true
		'
		'txtCPMFilename
		'
		Me.txtCPMFilename.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.txtCPMFilename.Location = New System.Drawing.Point(84, 5)
		Me.txtCPMFilename.Name = "txtCPMFilename"
		Me.txtCPMFilename.Size = New System.Drawing.Size(177, 20)
		Me.txtCPMFilename.TabIndex = 2
		'
		'Panel1
		'
		Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Panel1.Controls.Add(Me.comboFileLocation)
		Me.Panel1.Controls.Add(Me.Label9)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel1.Location = New System.Drawing.Point(0, 0)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(290, 36)
		Me.Panel1.TabIndex = 2
		'
		'comboFileLocation
		'
		Me.comboFileLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboFileLocation.FormattingEnabled = true
		Me.comboFileLocation.Items.AddRange(New Object(){"Remote Monitor", "Local Measurement Folder", "CPM Measurement File"})
		Me.comboFileLocation.Location = New System.Drawing.Point(93, 7)
		Me.comboFileLocation.Name = "comboFileLocation"
		Me.comboFileLocation.Size = New System.Drawing.Size(182, 21)
		Me.comboFileLocation.TabIndex = 1
		'
		'Label9
		'
		Me.Label9.AutoSize = true
		Me.Label9.Location = New System.Drawing.Point(6, 10)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(78, 13)
		Me.Label9.TabIndex = 0
		Me.Label9.Text = "Location Type:"
		'
		'pnl3DContainer
		'
		Me.pnl3DContainer.BackColor = System.Drawing.Color.Black
		Me.pnl3DContainer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pnl3DContainer.Controls.Add(Me.pnl3DSpectrogram)
		Me.pnl3DContainer.Controls.Add(Me.pnl3DControls)
		Me.pnl3DContainer.Location = New System.Drawing.Point(737, 53)
		Me.pnl3DContainer.Name = "pnl3DContainer"
		Me.pnl3DContainer.Padding = New System.Windows.Forms.Padding(4)
		Me.pnl3DContainer.Size = New System.Drawing.Size(482, 579)
		Me.pnl3DContainer.TabIndex = 24
		'
		'pnl3DControls
		'
		Me.pnl3DControls.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pnl3DControls.Controls.Add(Me.lblScaling)
		Me.pnl3DControls.Controls.Add(Me.lblStartAt)
		Me.pnl3DControls.Controls.Add(Me.lblTraceCount)
		Me.pnl3DControls.Controls.Add(Me.TrackBarScaling)
		Me.pnl3DControls.Controls.Add(Me.TrackBarTraceMarker)
		Me.pnl3DControls.Controls.Add(Me.TrackBarStartAt)
		Me.pnl3DControls.Controls.Add(Me.pnlScale)
		Me.pnl3DControls.Controls.Add(Me.TrackBarTraceCount)
		Me.pnl3DControls.Controls.Add(Me.lblMarkerTimeStamp)
		Me.pnl3DControls.Controls.Add(Me.Label10)
		Me.pnl3DControls.Controls.Add(Me.lblFreqMarker)
		Me.pnl3DControls.Controls.Add(Me.Label12)
		Me.pnl3DControls.Controls.Add(Me.lblMarkerPower)
		Me.pnl3DControls.Controls.Add(Me.lblTraceMarker)
		Me.pnl3DControls.Controls.Add(Me.chkAutoScale)
		Me.pnl3DControls.Controls.Add(Me.Label8)
		Me.pnl3DControls.Controls.Add(Me.Label7)
		Me.pnl3DControls.Controls.Add(Me.GroupBox1)
		Me.pnl3DControls.Controls.Add(Me.pctrMarkerTrace)
		Me.pnl3DControls.Controls.Add(Me.Label5)
		Me.pnl3DControls.Controls.Add(Me.chkShowFrame)
		Me.pnl3DControls.Controls.Add(Me.Label3)
		Me.pnl3DControls.Controls.Add(Me.Label1)
		Me.pnl3DControls.Controls.Add(Me.Label2)
		Me.pnl3DControls.Controls.Add(Me.Label6)
		Me.pnl3DControls.Controls.Add(Me.Label4)
		Me.pnl3DControls.Controls.Add(Me.Panel3)
		Me.pnl3DControls.Controls.Add(Me.TrackBarFreqMarker)
		Me.pnl3DControls.Controls.Add(Me.TrackBarZ)
		Me.pnl3DControls.Controls.Add(Me.TrackBarY)
		Me.pnl3DControls.Controls.Add(Me.TrackBarX)
		Me.pnl3DControls.Dock = System.Windows.Forms.DockStyle.Right
		Me.pnl3DControls.Location = New System.Drawing.Point(278, 4)
		Me.pnl3DControls.Name = "pnl3DControls"
		Me.pnl3DControls.Padding = New System.Windows.Forms.Padding(3)
		Me.pnl3DControls.Size = New System.Drawing.Size(196, 567)
		Me.pnl3DControls.TabIndex = 22
		'
		'lblScaling
		'
		Me.lblScaling.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lblScaling.AutoSize = true
		Me.lblScaling.ForeColor = System.Drawing.Color.White
		Me.lblScaling.Location = New System.Drawing.Point(152, 96)
		Me.lblScaling.Name = "lblScaling"
		Me.lblScaling.Size = New System.Drawing.Size(25, 13)
		Me.lblScaling.TabIndex = 18
		Me.lblScaling.Text = "( 0 )"
		'
		'lblStartAt
		'
		Me.lblStartAt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lblStartAt.AutoSize = true
		Me.lblStartAt.ForeColor = System.Drawing.Color.White
		Me.lblStartAt.Location = New System.Drawing.Point(152, 78)
		Me.lblStartAt.Name = "lblStartAt"
		Me.lblStartAt.Size = New System.Drawing.Size(25, 13)
		Me.lblStartAt.TabIndex = 18
		Me.lblStartAt.Text = "( 0 )"
		'
		'lblTraceCount
		'
		Me.lblTraceCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lblTraceCount.AutoSize = true
		Me.lblTraceCount.ForeColor = System.Drawing.Color.White
		Me.lblTraceCount.Location = New System.Drawing.Point(152, 60)
		Me.lblTraceCount.Name = "lblTraceCount"
		Me.lblTraceCount.Size = New System.Drawing.Size(25, 13)
		Me.lblTraceCount.TabIndex = 17
		Me.lblTraceCount.Text = "( 0 )"
		'
		'pnlScale
		'
		Me.pnlScale.Location = New System.Drawing.Point(101, 145)
		Me.pnlScale.Name = "pnlScale"
		Me.pnlScale.Size = New System.Drawing.Size(85, 145)
		Me.pnlScale.TabIndex = 41
		'
		'lblMarkerTimeStamp
		'
		Me.lblMarkerTimeStamp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lblMarkerTimeStamp.AutoSize = true
		Me.lblMarkerTimeStamp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblMarkerTimeStamp.ForeColor = System.Drawing.Color.White
		Me.lblMarkerTimeStamp.Location = New System.Drawing.Point(84, 314)
		Me.lblMarkerTimeStamp.MinimumSize = New System.Drawing.Size(50, 2)
		Me.lblMarkerTimeStamp.Name = "lblMarkerTimeStamp"
		Me.lblMarkerTimeStamp.Size = New System.Drawing.Size(50, 15)
		Me.lblMarkerTimeStamp.TabIndex = 39
		Me.lblMarkerTimeStamp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label10
		'
		Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.Label10.AutoSize = true
		Me.Label10.ForeColor = System.Drawing.Color.White
		Me.Label10.Location = New System.Drawing.Point(7, 316)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(66, 13)
		Me.Label10.TabIndex = 38
		Me.Label10.Text = "Time Stamp:"
		'
		'lblFreqMarker
		'
		Me.lblFreqMarker.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lblFreqMarker.AutoSize = true
		Me.lblFreqMarker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblFreqMarker.ForeColor = System.Drawing.Color.White
		Me.lblFreqMarker.Location = New System.Drawing.Point(90, 349)
		Me.lblFreqMarker.MinimumSize = New System.Drawing.Size(50, 2)
		Me.lblFreqMarker.Name = "lblFreqMarker"
		Me.lblFreqMarker.Size = New System.Drawing.Size(50, 15)
		Me.lblFreqMarker.TabIndex = 37
		Me.lblFreqMarker.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label12
		'
		Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.Label12.AutoSize = true
		Me.Label12.ForeColor = System.Drawing.Color.White
		Me.Label12.Location = New System.Drawing.Point(7, 351)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(66, 13)
		Me.Label12.TabIndex = 36
		Me.Label12.Text = "Freq marker:"
		'
		'lblMarkerPower
		'
		Me.lblMarkerPower.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lblMarkerPower.AutoSize = true
		Me.lblMarkerPower.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblMarkerPower.ForeColor = System.Drawing.Color.White
		Me.lblMarkerPower.Location = New System.Drawing.Point(90, 368)
		Me.lblMarkerPower.MinimumSize = New System.Drawing.Size(50, 2)
		Me.lblMarkerPower.Name = "lblMarkerPower"
		Me.lblMarkerPower.Size = New System.Drawing.Size(50, 15)
		Me.lblMarkerPower.TabIndex = 35
		Me.lblMarkerPower.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblTraceMarker
		'
		Me.lblTraceMarker.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lblTraceMarker.AutoSize = true
		Me.lblTraceMarker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblTraceMarker.ForeColor = System.Drawing.Color.White
		Me.lblTraceMarker.Location = New System.Drawing.Point(84, 295)
		Me.lblTraceMarker.MinimumSize = New System.Drawing.Size(50, 2)
		Me.lblTraceMarker.Name = "lblTraceMarker"
		Me.lblTraceMarker.Size = New System.Drawing.Size(50, 15)
		Me.lblTraceMarker.TabIndex = 34
		Me.lblTraceMarker.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'chkAutoScale
		'
		Me.chkAutoScale.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.chkAutoScale.AutoSize = true
		Me.chkAutoScale.Checked = true
		Me.chkAutoScale.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkAutoScale.ForeColor = System.Drawing.Color.White
		Me.chkAutoScale.Location = New System.Drawing.Point(13, 119)
		Me.chkAutoScale.Name = "chkAutoScale"
		Me.chkAutoScale.Size = New System.Drawing.Size(78, 17)
		Me.chkAutoScale.TabIndex = 33
		Me.chkAutoScale.Text = "Auto-Scale"
		Me.chkAutoScale.UseVisualStyleBackColor = true
		'
		'Label8
		'
		Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.Label8.AutoSize = true
		Me.Label8.ForeColor = System.Drawing.Color.White
		Me.Label8.Location = New System.Drawing.Point(7, 370)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(76, 13)
		Me.Label8.TabIndex = 32
		Me.Label8.Text = "Marker Power:"
		'
		'Label7
		'
		Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.Label7.AutoSize = true
		Me.Label7.ForeColor = System.Drawing.Color.White
		Me.Label7.Location = New System.Drawing.Point(7, 297)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(73, 13)
		Me.Label7.TabIndex = 31
		Me.Label7.Text = "Trace marker:"
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.bttnReload)
		Me.GroupBox1.Controls.Add(Me.radioMergeMaxMin)
		Me.GroupBox1.Controls.Add(Me.radioMergeMean)
		Me.GroupBox1.Controls.Add(Me.radioMergeMin)
		Me.GroupBox1.Controls.Add(Me.radioMergeMax)
		Me.GroupBox1.Controls.Add(Me.bttnMergeTraces)
		Me.GroupBox1.Location = New System.Drawing.Point(9, 140)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(82, 148)
		Me.GroupBox1.TabIndex = 28
		Me.GroupBox1.TabStop = false
		'
		'bttnReload
		'
		Me.bttnReload.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.bttnReload.Location = New System.Drawing.Point(3, 121)
		Me.bttnReload.Name = "bttnReload"
		Me.bttnReload.Size = New System.Drawing.Size(75, 23)
		Me.bttnReload.TabIndex = 25
		Me.bttnReload.Text = "Reload"
		Me.bttnReload.UseVisualStyleBackColor = true
		'
		'radioMergeMaxMin
		'
		Me.radioMergeMaxMin.AutoSize = true
		Me.radioMergeMaxMin.ForeColor = System.Drawing.Color.White
		Me.radioMergeMaxMin.Location = New System.Drawing.Point(7, 98)
		Me.radioMergeMaxMin.Name = "radioMergeMaxMin"
		Me.radioMergeMaxMin.Size = New System.Drawing.Size(67, 17)
		Me.radioMergeMaxMin.TabIndex = 24
		Me.radioMergeMaxMin.Text = "Max/Min"
		Me.radioMergeMaxMin.UseVisualStyleBackColor = true
		'
		'radioMergeMean
		'
		Me.radioMergeMean.AutoSize = true
		Me.radioMergeMean.ForeColor = System.Drawing.Color.White
		Me.radioMergeMean.Location = New System.Drawing.Point(7, 78)
		Me.radioMergeMean.Name = "radioMergeMean"
		Me.radioMergeMean.Size = New System.Drawing.Size(52, 17)
		Me.radioMergeMean.TabIndex = 23
		Me.radioMergeMean.Text = "Mean"
		Me.radioMergeMean.UseVisualStyleBackColor = true
		'
		'radioMergeMin
		'
		Me.radioMergeMin.AutoSize = true
		Me.radioMergeMin.ForeColor = System.Drawing.Color.White
		Me.radioMergeMin.Location = New System.Drawing.Point(7, 58)
		Me.radioMergeMin.Name = "radioMergeMin"
		Me.radioMergeMin.Size = New System.Drawing.Size(66, 17)
		Me.radioMergeMin.TabIndex = 22
		Me.radioMergeMin.Text = "Minimum"
		Me.radioMergeMin.UseVisualStyleBackColor = true
		'
		'radioMergeMax
		'
		Me.radioMergeMax.AutoSize = true
		Me.radioMergeMax.Checked = true
		Me.radioMergeMax.ForeColor = System.Drawing.Color.White
		Me.radioMergeMax.Location = New System.Drawing.Point(7, 38)
		Me.radioMergeMax.Name = "radioMergeMax"
		Me.radioMergeMax.Size = New System.Drawing.Size(69, 17)
		Me.radioMergeMax.TabIndex = 21
		Me.radioMergeMax.TabStop = true
		Me.radioMergeMax.Text = "Maximum"
		Me.radioMergeMax.UseVisualStyleBackColor = true
		'
		'bttnMergeTraces
		'
		Me.bttnMergeTraces.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.bttnMergeTraces.Location = New System.Drawing.Point(3, 10)
		Me.bttnMergeTraces.Name = "bttnMergeTraces"
		Me.bttnMergeTraces.Size = New System.Drawing.Size(75, 23)
		Me.bttnMergeTraces.TabIndex = 20
		Me.bttnMergeTraces.Text = "Merge"
		Me.bttnMergeTraces.UseVisualStyleBackColor = true
		'
		'pctrMarkerTrace
		'
		Me.pctrMarkerTrace.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pctrMarkerTrace.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pctrMarkerTrace.Location = New System.Drawing.Point(3, 403)
		Me.pctrMarkerTrace.Name = "pctrMarkerTrace"
		Me.pctrMarkerTrace.Size = New System.Drawing.Size(188, 131)
		Me.pctrMarkerTrace.TabIndex = 27
		Me.pctrMarkerTrace.TabStop = false
		'
		'Label5
		'
		Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.Label5.AutoSize = true
		Me.Label5.ForeColor = System.Drawing.Color.White
		Me.Label5.Location = New System.Drawing.Point(9, 78)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(63, 13)
		Me.Label5.TabIndex = 15
		Me.Label5.Text = "Start Trace:"
		'
		'chkShowFrame
		'
		Me.chkShowFrame.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.chkShowFrame.AutoSize = true
		Me.chkShowFrame.Checked = true
		Me.chkShowFrame.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkShowFrame.ForeColor = System.Drawing.Color.White
		Me.chkShowFrame.Location = New System.Drawing.Point(102, 119)
		Me.chkShowFrame.Name = "chkShowFrame"
		Me.chkShowFrame.Size = New System.Drawing.Size(85, 17)
		Me.chkShowFrame.TabIndex = 8
		Me.chkShowFrame.Text = "Show Frame"
		Me.chkShowFrame.UseVisualStyleBackColor = true
		'
		'Label3
		'
		Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.Label3.AutoSize = true
		Me.Label3.ForeColor = System.Drawing.Color.White
		Me.Label3.Location = New System.Drawing.Point(6, 42)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(17, 13)
		Me.Label3.TabIndex = 12
		Me.Label3.Text = "Z:"
		'
		'Label1
		'
		Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.Label1.AutoSize = true
		Me.Label1.ForeColor = System.Drawing.Color.White
		Me.Label1.Location = New System.Drawing.Point(6, 6)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(17, 13)
		Me.Label1.TabIndex = 10
		Me.Label1.Text = "X:"
		'
		'Label2
		'
		Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.Label2.AutoSize = true
		Me.Label2.ForeColor = System.Drawing.Color.White
		Me.Label2.Location = New System.Drawing.Point(6, 24)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(17, 13)
		Me.Label2.TabIndex = 11
		Me.Label2.Text = "Y:"
		'
		'Label6
		'
		Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.Label6.AutoSize = true
		Me.Label6.ForeColor = System.Drawing.Color.White
		Me.Label6.Location = New System.Drawing.Point(9, 96)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(45, 13)
		Me.Label6.TabIndex = 17
		Me.Label6.Text = "Scaling:"
		'
		'Label4
		'
		Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.Label4.AutoSize = true
		Me.Label4.ForeColor = System.Drawing.Color.White
		Me.Label4.Location = New System.Drawing.Point(9, 60)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(69, 13)
		Me.Label4.TabIndex = 13
		Me.Label4.Text = "Trace Count:"
		'
		'Panel3
		'
		Me.Panel3.Controls.Add(Me.bttnNextPeak)
		Me.Panel3.Controls.Add(Me.bttnPeakSearch)
		Me.Panel3.Controls.Add(Me.bttnPreviousPeak)
		Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Panel3.Location = New System.Drawing.Point(3, 534)
		Me.Panel3.Name = "Panel3"
		Me.Panel3.Size = New System.Drawing.Size(188, 28)
		Me.Panel3.TabIndex = 40
		'
		'bttnNextPeak
		'
		Me.bttnNextPeak.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.bttnNextPeak.Location = New System.Drawing.Point(124, 2)
		Me.bttnNextPeak.Name = "bttnNextPeak"
		Me.bttnNextPeak.Size = New System.Drawing.Size(61, 23)
		Me.bttnNextPeak.TabIndex = 23
		Me.bttnNextPeak.Text = "Next"
		Me.bttnNextPeak.UseVisualStyleBackColor = true
		'
		'bttnPeakSearch
		'
		Me.bttnPeakSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.bttnPeakSearch.Location = New System.Drawing.Point(63, 2)
		Me.bttnPeakSearch.Name = "bttnPeakSearch"
		Me.bttnPeakSearch.Size = New System.Drawing.Size(61, 23)
		Me.bttnPeakSearch.TabIndex = 22
		Me.bttnPeakSearch.Text = "Peak"
		Me.bttnPeakSearch.UseVisualStyleBackColor = true
		'
		'bttnPreviousPeak
		'
		Me.bttnPreviousPeak.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.bttnPreviousPeak.Location = New System.Drawing.Point(2, 2)
		Me.bttnPreviousPeak.Name = "bttnPreviousPeak"
		Me.bttnPreviousPeak.Size = New System.Drawing.Size(61, 23)
		Me.bttnPreviousPeak.TabIndex = 21
		Me.bttnPreviousPeak.Text = "Previous"
		Me.bttnPreviousPeak.UseVisualStyleBackColor = true
		'
		'TrackBarFreqMarker
		'
		Me.TrackBarFreqMarker.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.TrackBarFreqMarker.AutoSize = false
		Me.TrackBarFreqMarker.BackColor = System.Drawing.Color.Black
		Me.TrackBarFreqMarker.LargeChange = 10
		Me.TrackBarFreqMarker.Location = New System.Drawing.Point(12, 388)
		Me.TrackBarFreqMarker.Maximum = 0
		Me.TrackBarFreqMarker.Minimum = -90
		Me.TrackBarFreqMarker.Name = "TrackBarFreqMarker"
		Me.TrackBarFreqMarker.Size = New System.Drawing.Size(171, 17)
		Me.TrackBarFreqMarker.TabIndex = 3
		Me.TrackBarFreqMarker.TickStyle = System.Windows.Forms.TickStyle.None
		Me.TrackBarFreqMarker.Value = -25
		'
		'ToolStrip1
		'
		Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem(){Me.ToolStripButtonTraceOnly, Me.ToolStripButtonTraceSpectrogram, Me.ToolStripButton3DSpectrogram, Me.ToolStripSeparator4, Me.ToolStripButtonMonitorMap, Me.ToolStripButtonCoverageMap, Me.ToolStripSeparator5, Me.ToolStripButtonPowerVsTime, Me.ToolStripSeparator1, Me.ToolStripButtonExportKML})
		Me.ToolStrip1.Location = New System.Drawing.Point(290, 0)
		Me.ToolStrip1.Name = "ToolStrip1"
		Me.ToolStrip1.Size = New System.Drawing.Size(941, 25)
		Me.ToolStrip1.TabIndex = 25
		Me.ToolStrip1.Text = "ToolStrip1"
		'
		'ToolStripButtonTraceOnly
		'
		Me.ToolStripButtonTraceOnly.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.ToolStripButtonTraceOnly.Image = CType(resources.GetObject("ToolStripButtonTraceOnly.Image"),System.Drawing.Image)
		Me.ToolStripButtonTraceOnly.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ToolStripButtonTraceOnly.Name = "ToolStripButtonTraceOnly"
		Me.ToolStripButtonTraceOnly.Size = New System.Drawing.Size(23, 22)
		Me.ToolStripButtonTraceOnly.Text = "Trace View"
		'
		'ToolStripButtonTraceSpectrogram
		'
		Me.ToolStripButtonTraceSpectrogram.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.ToolStripButtonTraceSpectrogram.Image = CType(resources.GetObject("ToolStripButtonTraceSpectrogram.Image"),System.Drawing.Image)
		Me.ToolStripButtonTraceSpectrogram.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ToolStripButtonTraceSpectrogram.Name = "ToolStripButtonTraceSpectrogram"
		Me.ToolStripButtonTraceSpectrogram.Size = New System.Drawing.Size(23, 22)
		Me.ToolStripButtonTraceSpectrogram.Text = "Trace + Spectrogram"
		Me.ToolStripButtonTraceSpectrogram.ToolTipText = "View Trace & Spectrogram"
		'
		'ToolStripButton3DSpectrogram
		'
		Me.ToolStripButton3DSpectrogram.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.ToolStripButton3DSpectrogram.Image = CType(resources.GetObject("ToolStripButton3DSpectrogram.Image"),System.Drawing.Image)
		Me.ToolStripButton3DSpectrogram.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ToolStripButton3DSpectrogram.Name = "ToolStripButton3DSpectrogram"
		Me.ToolStripButton3DSpectrogram.Size = New System.Drawing.Size(23, 22)
		Me.ToolStripButton3DSpectrogram.Text = "3D Spectrogram"
		'
		'ToolStripSeparator4
		'
		Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
		Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
		'
		'ToolStripButtonMonitorMap
		'
		Me.ToolStripButtonMonitorMap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.ToolStripButtonMonitorMap.Image = CType(resources.GetObject("ToolStripButtonMonitorMap.Image"),System.Drawing.Image)
		Me.ToolStripButtonMonitorMap.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ToolStripButtonMonitorMap.Name = "ToolStripButtonMonitorMap"
		Me.ToolStripButtonMonitorMap.Size = New System.Drawing.Size(23, 22)
		Me.ToolStripButtonMonitorMap.Text = "Monitor Map"
		'
		'ToolStripButtonCoverageMap
		'
		Me.ToolStripButtonCoverageMap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.ToolStripButtonCoverageMap.Image = CType(resources.GetObject("ToolStripButtonCoverageMap.Image"),System.Drawing.Image)
		Me.ToolStripButtonCoverageMap.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ToolStripButtonCoverageMap.Name = "ToolStripButtonCoverageMap"
		Me.ToolStripButtonCoverageMap.Size = New System.Drawing.Size(23, 22)
		Me.ToolStripButtonCoverageMap.Text = "Breadcrumb Map"
		Me.ToolStripButtonCoverageMap.ToolTipText = "Breadcrumb Map (Coverage Mapping)"
		'
		'ToolStripSeparator5
		'
		Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
		Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
		'
		'ToolStripButtonPowerVsTime
		'
		Me.ToolStripButtonPowerVsTime.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.ToolStripButtonPowerVsTime.Image = CType(resources.GetObject("ToolStripButtonPowerVsTime.Image"),System.Drawing.Image)
		Me.ToolStripButtonPowerVsTime.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ToolStripButtonPowerVsTime.Name = "ToolStripButtonPowerVsTime"
		Me.ToolStripButtonPowerVsTime.Size = New System.Drawing.Size(23, 22)
		Me.ToolStripButtonPowerVsTime.Text = "Power vs. Time"
		Me.ToolStripButtonPowerVsTime.ToolTipText = "Power vs. Time Chart"
		'
		'ToolStripSeparator1
		'
		Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
		Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
		'
		'ToolStripButtonExportKML
		'
		Me.ToolStripButtonExportKML.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.ToolStripButtonExportKML.Image = CType(resources.GetObject("ToolStripButtonExportKML.Image"),System.Drawing.Image)
		Me.ToolStripButtonExportKML.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ToolStripButtonExportKML.Name = "ToolStripButtonExportKML"
		Me.ToolStripButtonExportKML.Size = New System.Drawing.Size(23, 22)
		Me.ToolStripButtonExportKML.Text = "ToolStripButton1"
		Me.ToolStripButtonExportKML.ToolTipText = "Export coverage mapping details to KML file."
		'
		'pnlBreadCrumbMapView
		'
		Me.pnlBreadCrumbMapView.Controls.Add(Me.pnlCrumbControl)
		Me.pnlBreadCrumbMapView.Location = New System.Drawing.Point(321, 55)
		Me.pnlBreadCrumbMapView.Name = "pnlBreadCrumbMapView"
		Me.pnlBreadCrumbMapView.Size = New System.Drawing.Size(407, 194)
		Me.pnlBreadCrumbMapView.TabIndex = 26
		'
		'pnlCrumbControl
		'
		Me.pnlCrumbControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.pnlCrumbControl.BackColor = System.Drawing.Color.Black
		Me.pnlCrumbControl.Location = New System.Drawing.Point(309, 10)
		Me.pnlCrumbControl.Name = "pnlCrumbControl"
		Me.pnlCrumbControl.Size = New System.Drawing.Size(86, 147)
		Me.pnlCrumbControl.TabIndex = 1
		Me.pnlCrumbControl.Visible = false
		'
		'pnlPreview
		'
		Me.pnlPreview.AutoScroll = true
		Me.pnlPreview.BackColor = System.Drawing.Color.Black
		Me.pnlPreview.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.pnlPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pnlPreview.Controls.Add(Me.pnlLiveSetup)
		Me.pnlPreview.Controls.Add(Me.pctrTrace)
		Me.pnlPreview.Controls.Add(Me.radioMaxHoldTrace)
		Me.pnlPreview.Controls.Add(Me.radioAverageTrace)
		Me.pnlPreview.Controls.Add(Me.radioNormalTrace)
		Me.pnlPreview.Controls.Add(Me.radioMiniHoldTrace)
		Me.pnlPreview.Controls.Add(Me.pnlMarkerTable)
		Me.pnlPreview.Controls.Add(Me.HScrollBar1)
		Me.pnlPreview.Location = New System.Drawing.Point(11, 10)
		Me.pnlPreview.Name = "pnlPreview"
		Me.pnlPreview.Size = New System.Drawing.Size(388, 144)
		Me.pnlPreview.TabIndex = 2
		'
		'pnlLiveSetup
		'
		Me.pnlLiveSetup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.pnlLiveSetup.BackColor = System.Drawing.SystemColors.Control
		Me.pnlLiveSetup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pnlLiveSetup.Controls.Add(Me.bttnLiveCancel)
		Me.pnlLiveSetup.Controls.Add(Me.bttnLiveOk)
		Me.pnlLiveSetup.Controls.Add(Me.updnLiveAntenna)
		Me.pnlLiveSetup.Controls.Add(Me.Label14)
		Me.pnlLiveSetup.Controls.Add(Me.txtLiveURL)
		Me.pnlLiveSetup.Controls.Add(Me.Label13)
		Me.pnlLiveSetup.Location = New System.Drawing.Point(105, 1)
		Me.pnlLiveSetup.Name = "pnlLiveSetup"
		Me.pnlLiveSetup.Size = New System.Drawing.Size(277, 51)
		Me.pnlLiveSetup.TabIndex = 5
		Me.pnlLiveSetup.Visible = false
		'
		'bttnLiveCancel
		'
		Me.bttnLiveCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.bttnLiveCancel.FlatAppearance.BorderSize = 0
		Me.bttnLiveCancel.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(0,Byte),Integer))
		Me.bttnLiveCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.LightSteelBlue
		Me.bttnLiveCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.SkyBlue
		Me.bttnLiveCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.bttnLiveCancel.ImageKey = "(none)"
		Me.bttnLiveCancel.Location = New System.Drawing.Point(217, 25)
		Me.bttnLiveCancel.Name = "bttnLiveCancel"
		Me.bttnLiveCancel.Size = New System.Drawing.Size(51, 22)
		Me.bttnLiveCancel.TabIndex = 45
		Me.bttnLiveCancel.Text = "Cancel"
		Me.ToolTip1.SetToolTip(Me.bttnLiveCancel, "Play through all traces sequentially")
		Me.bttnLiveCancel.UseVisualStyleBackColor = true
		'
		'bttnLiveOk
		'
		Me.bttnLiveOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.bttnLiveOk.FlatAppearance.BorderSize = 0
		Me.bttnLiveOk.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(0,Byte),Integer))
		Me.bttnLiveOk.FlatAppearance.MouseDownBackColor = System.Drawing.Color.LightSteelBlue
		Me.bttnLiveOk.FlatAppearance.MouseOverBackColor = System.Drawing.Color.SkyBlue
		Me.bttnLiveOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.bttnLiveOk.ImageKey = "(none)"
		Me.bttnLiveOk.Location = New System.Drawing.Point(177, 25)
		Me.bttnLiveOk.Name = "bttnLiveOk"
		Me.bttnLiveOk.Size = New System.Drawing.Size(36, 22)
		Me.bttnLiveOk.TabIndex = 44
		Me.bttnLiveOk.Text = "Ok"
		Me.ToolTip1.SetToolTip(Me.bttnLiveOk, "Play through all traces sequentially")
		Me.bttnLiveOk.UseVisualStyleBackColor = true
		'
		'updnLiveAntenna
		'
		Me.updnLiveAntenna.Location = New System.Drawing.Point(83, 26)
		Me.updnLiveAntenna.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
		Me.updnLiveAntenna.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.updnLiveAntenna.Name = "updnLiveAntenna"
		Me.updnLiveAntenna.Size = New System.Drawing.Size(40, 20)
		Me.updnLiveAntenna.TabIndex = 8
		Me.updnLiveAntenna.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.updnLiveAntenna.Value = New Decimal(New Integer() {1, 0, 0, 0})
		'
		'Label14
		'
		Me.Label14.AutoSize = true
		Me.Label14.Location = New System.Drawing.Point(5, 28)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(72, 13)
		Me.Label14.TabIndex = 7
		Me.Label14.Text = "Antenna Port:"
		'
		'txtLiveURL
		'
		Me.txtLiveURL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.txtLiveURL.Location = New System.Drawing.Point(69, 3)
		Me.txtLiveURL.Name = "txtLiveURL"
		Me.txtLiveURL.Size = New System.Drawing.Size(202, 20)
		Me.txtLiveURL.TabIndex = 6
		'
		'Label13
		'
		Me.Label13.AutoSize = true
		Me.Label13.Location = New System.Drawing.Point(5, 6)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(61, 13)
		Me.Label13.TabIndex = 5
		Me.Label13.Text = "Host name:"
		'
		'pctrTrace
		'
		Me.pctrTrace.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.pctrTrace.Cursor = System.Windows.Forms.Cursors.Cross
		Me.pctrTrace.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pctrTrace.Location = New System.Drawing.Point(0, 0)
		Me.pctrTrace.Name = "pctrTrace"
		Me.pctrTrace.Size = New System.Drawing.Size(384, 75)
		Me.pctrTrace.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.pctrTrace.TabIndex = 3
		Me.pctrTrace.TabStop = false
		'
		'radioMaxHoldTrace
		'
		Me.radioMaxHoldTrace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.radioMaxHoldTrace.Appearance = System.Windows.Forms.Appearance.Button
		Me.radioMaxHoldTrace.Font = New System.Drawing.Font("Wingdings 3", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2,Byte))
		Me.radioMaxHoldTrace.Location = New System.Drawing.Point(339, 0)
		Me.radioMaxHoldTrace.Name = "radioMaxHoldTrace"
		Me.radioMaxHoldTrace.Size = New System.Drawing.Size(23, 21)
		Me.radioMaxHoldTrace.TabIndex = 1
		Me.radioMaxHoldTrace.Text = "+"
		Me.radioMaxHoldTrace.UseVisualStyleBackColor = true
		Me.radioMaxHoldTrace.Visible = false
		'
		'radioAverageTrace
		'
		Me.radioAverageTrace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.radioAverageTrace.Appearance = System.Windows.Forms.Appearance.Button
		Me.radioAverageTrace.Font = New System.Drawing.Font("Wingdings 3", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2,Byte))
		Me.radioAverageTrace.Location = New System.Drawing.Point(360, 0)
		Me.radioAverageTrace.Name = "radioAverageTrace"
		Me.radioAverageTrace.Size = New System.Drawing.Size(23, 21)
		Me.radioAverageTrace.TabIndex = 2
		Me.radioAverageTrace.Text = "*"
		Me.radioAverageTrace.UseVisualStyleBackColor = true
		Me.radioAverageTrace.Visible = false
		'
		'radioNormalTrace
		'
		Me.radioNormalTrace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.radioNormalTrace.Appearance = System.Windows.Forms.Appearance.Button
		Me.radioNormalTrace.Checked = true
		Me.radioNormalTrace.Font = New System.Drawing.Font("Wingdings 3", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2,Byte))
		Me.radioNormalTrace.Location = New System.Drawing.Point(297, 0)
		Me.radioNormalTrace.Name = "radioNormalTrace"
		Me.radioNormalTrace.Size = New System.Drawing.Size(23, 21)
		Me.radioNormalTrace.TabIndex = 0
		Me.radioNormalTrace.TabStop = true
		Me.radioNormalTrace.Text = "2"
		Me.radioNormalTrace.UseVisualStyleBackColor = true
		Me.radioNormalTrace.Visible = false
		'
		'radioMiniHoldTrace
		'
		Me.radioMiniHoldTrace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.radioMiniHoldTrace.Appearance = System.Windows.Forms.Appearance.Button
		Me.radioMiniHoldTrace.Font = New System.Drawing.Font("Wingdings 3", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2,Byte))
		Me.radioMiniHoldTrace.Location = New System.Drawing.Point(318, 0)
		Me.radioMiniHoldTrace.Name = "radioMiniHoldTrace"
		Me.radioMiniHoldTrace.Size = New System.Drawing.Size(23, 21)
		Me.radioMiniHoldTrace.TabIndex = 1
		Me.radioMiniHoldTrace.Text = ","
		Me.radioMiniHoldTrace.UseVisualStyleBackColor = true
		Me.radioMiniHoldTrace.Visible = false
		'
		'pnlMarkerTable
		'
		Me.pnlMarkerTable.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pnlMarkerTable.Controls.Add(Me.lblDateTime)
		Me.pnlMarkerTable.Controls.Add(Me.lblTraceChnlPwr)
		Me.pnlMarkerTable.Controls.Add(Me.lblTraceOBW)
		Me.pnlMarkerTable.Controls.Add(Me.lblTraceChnlPwrCaption)
		Me.pnlMarkerTable.Controls.Add(Me.lblTraceOBWCaption)
		Me.pnlMarkerTable.Controls.Add(Me.lblTraceDeltaMarker)
		Me.pnlMarkerTable.Controls.Add(Me.lblTraceViewMarker)
		Me.pnlMarkerTable.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnlMarkerTable.Location = New System.Drawing.Point(0, 75)
		Me.pnlMarkerTable.Name = "pnlMarkerTable"
		Me.pnlMarkerTable.Padding = New System.Windows.Forms.Padding(4)
		Me.pnlMarkerTable.Size = New System.Drawing.Size(384, 48)
		Me.pnlMarkerTable.TabIndex = 4
		'
		'lblDateTime
		'
		Me.lblDateTime.Appearance = System.Windows.Forms.Appearance.Button
		Me.lblDateTime.FlatAppearance.BorderSize = 0
		Me.lblDateTime.FlatAppearance.CheckedBackColor = System.Drawing.Color.Black
		Me.lblDateTime.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
		Me.lblDateTime.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer))
		Me.lblDateTime.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.lblDateTime.ForeColor = System.Drawing.Color.White
		Me.lblDateTime.Location = New System.Drawing.Point(71, 4)
		Me.lblDateTime.Name = "lblDateTime"
		Me.lblDateTime.Size = New System.Drawing.Size(84, 37)
		Me.lblDateTime.TabIndex = 41
		Me.lblDateTime.Tag = "Marker:  "
		Me.lblDateTime.Text = "Date Time"
		Me.lblDateTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.lblDateTime.UseVisualStyleBackColor = true
		'
		'lblTraceChnlPwr
		'
		Me.lblTraceChnlPwr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lblTraceChnlPwr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblTraceChnlPwr.ForeColor = System.Drawing.Color.White
		Me.lblTraceChnlPwr.Location = New System.Drawing.Point(282, 25)
		Me.lblTraceChnlPwr.Name = "lblTraceChnlPwr"
		Me.lblTraceChnlPwr.Size = New System.Drawing.Size(78, 16)
		Me.lblTraceChnlPwr.TabIndex = 40
		Me.lblTraceChnlPwr.Tag = "Channel Power: "
		Me.lblTraceChnlPwr.Text = "--"
		Me.lblTraceChnlPwr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblTraceOBW
		'
		Me.lblTraceOBW.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lblTraceOBW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblTraceOBW.ForeColor = System.Drawing.Color.White
		Me.lblTraceOBW.Location = New System.Drawing.Point(282, 5)
		Me.lblTraceOBW.Name = "lblTraceOBW"
		Me.lblTraceOBW.Size = New System.Drawing.Size(78, 16)
		Me.lblTraceOBW.TabIndex = 39
		Me.lblTraceOBW.Tag = "OBW: "
		Me.lblTraceOBW.Text = "--"
		Me.lblTraceOBW.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblTraceChnlPwrCaption
		'
		Me.lblTraceChnlPwrCaption.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lblTraceChnlPwrCaption.AutoSize = true
		Me.lblTraceChnlPwrCaption.ForeColor = System.Drawing.Color.White
		Me.lblTraceChnlPwrCaption.Location = New System.Drawing.Point(194, 27)
		Me.lblTraceChnlPwrCaption.Name = "lblTraceChnlPwrCaption"
		Me.lblTraceChnlPwrCaption.Size = New System.Drawing.Size(82, 13)
		Me.lblTraceChnlPwrCaption.TabIndex = 38
		Me.lblTraceChnlPwrCaption.Tag = ""
		Me.lblTraceChnlPwrCaption.Text = "Channel Power:"
		Me.lblTraceChnlPwrCaption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblTraceOBWCaption
		'
		Me.lblTraceOBWCaption.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.lblTraceOBWCaption.AutoSize = true
		Me.lblTraceOBWCaption.ForeColor = System.Drawing.Color.White
		Me.lblTraceOBWCaption.Location = New System.Drawing.Point(240, 7)
		Me.lblTraceOBWCaption.Name = "lblTraceOBWCaption"
		Me.lblTraceOBWCaption.Size = New System.Drawing.Size(36, 13)
		Me.lblTraceOBWCaption.TabIndex = 37
		Me.lblTraceOBWCaption.Tag = ""
		Me.lblTraceOBWCaption.Text = "OBW:"
		Me.lblTraceOBWCaption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblTraceDeltaMarker
		'
		Me.lblTraceDeltaMarker.Appearance = System.Windows.Forms.Appearance.Button
		Me.lblTraceDeltaMarker.AutoSize = true
		Me.lblTraceDeltaMarker.FlatAppearance.BorderSize = 0
		Me.lblTraceDeltaMarker.FlatAppearance.CheckedBackColor = System.Drawing.Color.Black
		Me.lblTraceDeltaMarker.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
		Me.lblTraceDeltaMarker.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer))
		Me.lblTraceDeltaMarker.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.lblTraceDeltaMarker.ForeColor = System.Drawing.Color.White
		Me.lblTraceDeltaMarker.Location = New System.Drawing.Point(2, 22)
		Me.lblTraceDeltaMarker.Name = "lblTraceDeltaMarker"
		Me.lblTraceDeltaMarker.Size = New System.Drawing.Size(63, 23)
		Me.lblTraceDeltaMarker.TabIndex = 2
		Me.lblTraceDeltaMarker.Tag = "Δ Marker:  "
		Me.lblTraceDeltaMarker.Text = "Δ Marker:"
		Me.lblTraceDeltaMarker.UseVisualStyleBackColor = true
		Me.lblTraceDeltaMarker.Visible = false
		'
		'lblTraceViewMarker
		'
		Me.lblTraceViewMarker.Appearance = System.Windows.Forms.Appearance.Button
		Me.lblTraceViewMarker.AutoSize = true
		Me.lblTraceViewMarker.FlatAppearance.BorderSize = 0
		Me.lblTraceViewMarker.FlatAppearance.CheckedBackColor = System.Drawing.Color.Black
		Me.lblTraceViewMarker.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
		Me.lblTraceViewMarker.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer))
		Me.lblTraceViewMarker.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.lblTraceViewMarker.ForeColor = System.Drawing.Color.White
		Me.lblTraceViewMarker.Location = New System.Drawing.Point(2, 2)
		Me.lblTraceViewMarker.Name = "lblTraceViewMarker"
		Me.lblTraceViewMarker.Size = New System.Drawing.Size(53, 23)
		Me.lblTraceViewMarker.TabIndex = 0
		Me.lblTraceViewMarker.Tag = "Marker:  "
		Me.lblTraceViewMarker.Text = "Marker:"
		Me.lblTraceViewMarker.UseVisualStyleBackColor = true
		'
		'HScrollBar1
		'
		Me.HScrollBar1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.HScrollBar1.LargeChange = 1
		Me.HScrollBar1.Location = New System.Drawing.Point(0, 123)
		Me.HScrollBar1.Name = "HScrollBar1"
		Me.HScrollBar1.Size = New System.Drawing.Size(384, 17)
		Me.HScrollBar1.TabIndex = 3
		'
		'pnlMultiTraceControls
		'
		Me.pnlMultiTraceControls.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.pnlMultiTraceControls.BackColor = System.Drawing.Color.Black
		Me.pnlMultiTraceControls.Controls.Add(Me.radioLiveTrace)
		Me.pnlMultiTraceControls.Controls.Add(Me.chkDisplayMean)
		Me.pnlMultiTraceControls.Controls.Add(Me.chkDisplayMaxHold)
		Me.pnlMultiTraceControls.Controls.Add(Me.RadioTraceSingle)
		Me.pnlMultiTraceControls.Controls.Add(Me.chkDisplayMinHold)
		Me.pnlMultiTraceControls.Controls.Add(Me.bttnPlayTraces)
		Me.pnlMultiTraceControls.Controls.Add(Me.radioTraceAll)
		Me.pnlMultiTraceControls.Location = New System.Drawing.Point(1065, 1)
		Me.pnlMultiTraceControls.Name = "pnlMultiTraceControls"
		Me.pnlMultiTraceControls.Size = New System.Drawing.Size(164, 24)
		Me.pnlMultiTraceControls.TabIndex = 42
		Me.pnlMultiTraceControls.Visible = false
		'
		'radioLiveTrace
		'
		Me.radioLiveTrace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.radioLiveTrace.Appearance = System.Windows.Forms.Appearance.Button
		Me.radioLiveTrace.FlatAppearance.BorderSize = 0
		Me.radioLiveTrace.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(0,Byte),Integer))
		Me.radioLiveTrace.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Navy
		Me.radioLiveTrace.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(192,Byte),Integer))
		Me.radioLiveTrace.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.radioLiveTrace.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.radioLiveTrace.Image = CType(resources.GetObject("radioLiveTrace.Image"),System.Drawing.Image)
		Me.radioLiveTrace.Location = New System.Drawing.Point(44, 0)
		Me.radioLiveTrace.Name = "radioLiveTrace"
		Me.radioLiveTrace.Size = New System.Drawing.Size(19, 22)
		Me.radioLiveTrace.TabIndex = 46
		Me.radioLiveTrace.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.ToolTip1.SetToolTip(Me.radioLiveTrace, "Display Live traces from connected analyzer")
		Me.radioLiveTrace.UseVisualStyleBackColor = true
		'
		'chkDisplayMean
		'
		Me.chkDisplayMean.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.chkDisplayMean.Appearance = System.Windows.Forms.Appearance.Button
		Me.chkDisplayMean.FlatAppearance.BorderSize = 0
		Me.chkDisplayMean.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(0,Byte),Integer))
		Me.chkDisplayMean.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Navy
		Me.chkDisplayMean.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(192,Byte),Integer))
		Me.chkDisplayMean.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkDisplayMean.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.chkDisplayMean.ForeColor = System.Drawing.Color.Black
		Me.chkDisplayMean.Image = CType(resources.GetObject("chkDisplayMean.Image"),System.Drawing.Image)
		Me.chkDisplayMean.Location = New System.Drawing.Point(114, 0)
		Me.chkDisplayMean.Name = "chkDisplayMean"
		Me.chkDisplayMean.Size = New System.Drawing.Size(19, 22)
		Me.chkDisplayMean.TabIndex = 45
		Me.ToolTip1.SetToolTip(Me.chkDisplayMean, "Display Average Trace")
		Me.chkDisplayMean.UseVisualStyleBackColor = true
		'
		'chkDisplayMaxHold
		'
		Me.chkDisplayMaxHold.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.chkDisplayMaxHold.Appearance = System.Windows.Forms.Appearance.Button
		Me.chkDisplayMaxHold.FlatAppearance.BorderSize = 0
		Me.chkDisplayMaxHold.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(0,Byte),Integer))
		Me.chkDisplayMaxHold.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Navy
		Me.chkDisplayMaxHold.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(192,Byte),Integer))
		Me.chkDisplayMaxHold.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkDisplayMaxHold.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.chkDisplayMaxHold.ForeColor = System.Drawing.Color.Black
		Me.chkDisplayMaxHold.Image = CType(resources.GetObject("chkDisplayMaxHold.Image"),System.Drawing.Image)
		Me.chkDisplayMaxHold.Location = New System.Drawing.Point(94, 0)
		Me.chkDisplayMaxHold.Name = "chkDisplayMaxHold"
		Me.chkDisplayMaxHold.Size = New System.Drawing.Size(19, 22)
		Me.chkDisplayMaxHold.TabIndex = 44
		Me.ToolTip1.SetToolTip(Me.chkDisplayMaxHold, "Display Max Hold Trace")
		Me.chkDisplayMaxHold.UseVisualStyleBackColor = true
		'
		'RadioTraceSingle
		'
		Me.RadioTraceSingle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.RadioTraceSingle.Appearance = System.Windows.Forms.Appearance.Button
		Me.RadioTraceSingle.Checked = true
		Me.RadioTraceSingle.FlatAppearance.BorderSize = 0
		Me.RadioTraceSingle.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(0,Byte),Integer))
		Me.RadioTraceSingle.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Navy
		Me.RadioTraceSingle.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(192,Byte),Integer))
		Me.RadioTraceSingle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.RadioTraceSingle.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.RadioTraceSingle.Image = CType(resources.GetObject("RadioTraceSingle.Image"),System.Drawing.Image)
		Me.RadioTraceSingle.Location = New System.Drawing.Point(2, 0)
		Me.RadioTraceSingle.Name = "RadioTraceSingle"
		Me.RadioTraceSingle.Size = New System.Drawing.Size(20, 22)
		Me.RadioTraceSingle.TabIndex = 9
		Me.RadioTraceSingle.TabStop = true
		Me.RadioTraceSingle.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.ToolTip1.SetToolTip(Me.RadioTraceSingle, "Single Trace")
		Me.RadioTraceSingle.UseVisualStyleBackColor = true
		'
		'chkDisplayMinHold
		'
		Me.chkDisplayMinHold.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.chkDisplayMinHold.Appearance = System.Windows.Forms.Appearance.Button
		Me.chkDisplayMinHold.FlatAppearance.BorderSize = 0
		Me.chkDisplayMinHold.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(0,Byte),Integer))
		Me.chkDisplayMinHold.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Navy
		Me.chkDisplayMinHold.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(192,Byte),Integer))
		Me.chkDisplayMinHold.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.chkDisplayMinHold.Font = New System.Drawing.Font("Times New Roman", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.chkDisplayMinHold.ForeColor = System.Drawing.Color.Black
		Me.chkDisplayMinHold.Image = CType(resources.GetObject("chkDisplayMinHold.Image"),System.Drawing.Image)
		Me.chkDisplayMinHold.Location = New System.Drawing.Point(74, 0)
		Me.chkDisplayMinHold.Name = "chkDisplayMinHold"
		Me.chkDisplayMinHold.Size = New System.Drawing.Size(19, 22)
		Me.chkDisplayMinHold.TabIndex = 43
		Me.ToolTip1.SetToolTip(Me.chkDisplayMinHold, "Display Min Hold Trace")
		Me.chkDisplayMinHold.UseVisualStyleBackColor = true
		'
		'bttnPlayTraces
		'
		Me.bttnPlayTraces.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.bttnPlayTraces.FlatAppearance.BorderSize = 0
		Me.bttnPlayTraces.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(0,Byte),Integer))
		Me.bttnPlayTraces.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Navy
		Me.bttnPlayTraces.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(192,Byte),Integer))
		Me.bttnPlayTraces.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.bttnPlayTraces.ImageIndex = 0
		Me.bttnPlayTraces.ImageList = Me.ImageList1
		Me.bttnPlayTraces.Location = New System.Drawing.Point(141, 0)
		Me.bttnPlayTraces.Name = "bttnPlayTraces"
		Me.bttnPlayTraces.Size = New System.Drawing.Size(23, 22)
		Me.bttnPlayTraces.TabIndex = 43
		Me.bttnPlayTraces.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.ToolTip1.SetToolTip(Me.bttnPlayTraces, "Play through all traces sequentially")
		Me.bttnPlayTraces.UseVisualStyleBackColor = true
		'
		'ImageList1
		'
		Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"),System.Windows.Forms.ImageListStreamer)
		Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
		Me.ImageList1.Images.SetKeyName(0, "PlayHS.png")
		Me.ImageList1.Images.SetKeyName(1, "StopHS.png")
		'
		'radioTraceAll
		'
		Me.radioTraceAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.radioTraceAll.Appearance = System.Windows.Forms.Appearance.Button
		Me.radioTraceAll.FlatAppearance.BorderSize = 0
		Me.radioTraceAll.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(0,Byte),Integer))
		Me.radioTraceAll.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Navy
		Me.radioTraceAll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(192,Byte),Integer))
		Me.radioTraceAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.radioTraceAll.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.radioTraceAll.Image = CType(resources.GetObject("radioTraceAll.Image"),System.Drawing.Image)
		Me.radioTraceAll.Location = New System.Drawing.Point(24, 0)
		Me.radioTraceAll.Name = "radioTraceAll"
		Me.radioTraceAll.Size = New System.Drawing.Size(19, 22)
		Me.radioTraceAll.TabIndex = 5
		Me.radioTraceAll.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.ToolTip1.SetToolTip(Me.radioTraceAll, "All Traces")
		Me.radioTraceAll.UseVisualStyleBackColor = true
		'
		'pnlSpectrogram
		'
		Me.pnlSpectrogram.AutoScroll = true
		Me.pnlSpectrogram.BackColor = System.Drawing.Color.Black
		Me.pnlSpectrogram.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.pnlSpectrogram.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pnlSpectrogram.Controls.Add(Me.pctrSpectrogramMarker)
		Me.pnlSpectrogram.Controls.Add(Me.pctrSpectrogram)
		Me.pnlSpectrogram.Location = New System.Drawing.Point(9, 239)
		Me.pnlSpectrogram.Name = "pnlSpectrogram"
		Me.pnlSpectrogram.Size = New System.Drawing.Size(388, 119)
		Me.pnlSpectrogram.TabIndex = 1
		'
		'pctrSpectrogramMarker
		'
		Me.pctrSpectrogramMarker.BackColor = System.Drawing.Color.Black
		Me.pctrSpectrogramMarker.Dock = System.Windows.Forms.DockStyle.Left
		Me.pctrSpectrogramMarker.Location = New System.Drawing.Point(0, 0)
		Me.pctrSpectrogramMarker.Name = "pctrSpectrogramMarker"
		Me.pctrSpectrogramMarker.Size = New System.Drawing.Size(11, 115)
		Me.pctrSpectrogramMarker.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.pctrSpectrogramMarker.TabIndex = 2
		Me.pctrSpectrogramMarker.TabStop = false
		'
		'pctrSpectrogram
		'
		Me.pctrSpectrogram.Location = New System.Drawing.Point(54, 37)
		Me.pctrSpectrogram.Name = "pctrSpectrogram"
		Me.pctrSpectrogram.Size = New System.Drawing.Size(232, 44)
		Me.pctrSpectrogram.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.pctrSpectrogram.TabIndex = 1
		Me.pctrSpectrogram.TabStop = false
		'
		'pnlTraceViewer
		'
		Me.pnlTraceViewer.Controls.Add(Me.pnlPreview)
		Me.pnlTraceViewer.Controls.Add(Me.pnlSpectrogram)
		Me.pnlTraceViewer.Location = New System.Drawing.Point(321, 265)
		Me.pnlTraceViewer.Name = "pnlTraceViewer"
		Me.pnlTraceViewer.Size = New System.Drawing.Size(407, 367)
		Me.pnlTraceViewer.TabIndex = 27
		'
		'timerLiveCapture
		'
		Me.timerLiveCapture.Interval = 1000
		'
		'MenuStrip1
		'
		Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
		Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem(){Me.FileToolStripMenuItem})
		Me.MenuStrip1.Location = New System.Drawing.Point(307, 28)
		Me.MenuStrip1.Name = "MenuStrip1"
		Me.MenuStrip1.Size = New System.Drawing.Size(165, 24)
		Me.MenuStrip1.TabIndex = 43
		Me.MenuStrip1.Text = "MenuStrip1"
		'
		'FileToolStripMenuItem
		'
		Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem(){Me.OpenToolStripMenuItem, Me.ToolStripSeparator2, Me.RefreshFileListToolStripMenuItem, Me.ToolStripSeparator6, Me.LockRemoteFileDeleteToolStripMenuItem, Me.ToolStripSeparator3, Me.ExitToolStripMenuItem})
		Me.FileToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
		Me.FileToolStripMenuItem.MergeIndex = 0
		Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
		Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
		Me.FileToolStripMenuItem.Text = "File"
		'
		'OpenToolStripMenuItem
		'
		Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"),System.Drawing.Image)
		Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
		Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O),System.Windows.Forms.Keys)
		Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
		Me.OpenToolStripMenuItem.Text = "Open CPM Measurement File"
		'
		'ToolStripSeparator2
		'
		Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
		Me.ToolStripSeparator2.Size = New System.Drawing.Size(269, 6)
		'
		'RefreshFileListToolStripMenuItem
		'
		Me.RefreshFileListToolStripMenuItem.Image = CType(resources.GetObject("RefreshFileListToolStripMenuItem.Image"),System.Drawing.Image)
		Me.RefreshFileListToolStripMenuItem.Name = "RefreshFileListToolStripMenuItem"
		Me.RefreshFileListToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
		Me.RefreshFileListToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
		Me.RefreshFileListToolStripMenuItem.Text = "Refresh File List"
		'
		'ToolStripSeparator6
		'
		Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
		Me.ToolStripSeparator6.Size = New System.Drawing.Size(269, 6)
		'
		'ExitToolStripMenuItem
		'
		Me.ExitToolStripMenuItem.Image = CType(resources.GetObject("ExitToolStripMenuItem.Image"),System.Drawing.Image)
		Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
		Me.ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4),System.Windows.Forms.Keys)
		Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
		Me.ExitToolStripMenuItem.Text = "Exit"
		'
		'LockRemoteFileDeleteToolStripMenuItem
		'
		Me.LockRemoteFileDeleteToolStripMenuItem.Image = CType(resources.GetObject("LockRemoteFileDeleteToolStripMenuItem.Image"),System.Drawing.Image)
		Me.LockRemoteFileDeleteToolStripMenuItem.Name = "LockRemoteFileDeleteToolStripMenuItem"
		Me.LockRemoteFileDeleteToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
		Me.LockRemoteFileDeleteToolStripMenuItem.Text = "Lock Remote File Delete"
		'
		'ToolStripSeparator3
		'
		Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
		Me.ToolStripSeparator3.Size = New System.Drawing.Size(269, 6)
		'
		'frmFileViewer
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(1231, 636)
		Me.Controls.Add(Me.MenuStrip1)
		Me.Controls.Add(Me.pnlMultiTraceControls)
		Me.Controls.Add(Me.pnlTraceViewer)
		Me.Controls.Add(Me.pnlBreadCrumbMapView)
		Me.Controls.Add(Me.pnl3DContainer)
		Me.Controls.Add(Me.ToolStrip1)
		Me.Controls.Add(Me.Panel2)
		Me.KeyPreview = true
		Me.MinimumSize = New System.Drawing.Size(1000, 670)
		Me.Name = "frmFileViewer"
		Me.Text = "Vision Scan Viewer"
		CType(Me.TrackBarScaling, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.TrackBarStartAt, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.TrackBarTraceCount, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.TrackBarZ, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.TrackBarY, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.TrackBarX, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.TrackBarTraceMarker, System.ComponentModel.ISupportInitialize).EndInit
		Me.Panel2.ResumeLayout(false)
		Me.pnlLocalFolder.ResumeLayout(false)
		Me.Panel5.ResumeLayout(false)
		Me.Panel5.PerformLayout
		Me.pnlRemoteMonitor.ResumeLayout(false)
		Me.Panel6.ResumeLayout(false)
		Me.Panel6.PerformLayout
		Me.pnlHostname.ResumeLayout(false)
		Me.pnlHostname.PerformLayout
		Me.pnlCPMFile.ResumeLayout(false)
		Me.Panel4.ResumeLayout(false)
		Me.Panel4.PerformLayout
		Me.Panel1.ResumeLayout(false)
		Me.Panel1.PerformLayout
		Me.pnl3DContainer.ResumeLayout(false)
		Me.pnl3DControls.ResumeLayout(false)
		Me.pnl3DControls.PerformLayout
		Me.GroupBox1.ResumeLayout(false)
		Me.GroupBox1.PerformLayout
		CType(Me.pctrMarkerTrace, System.ComponentModel.ISupportInitialize).EndInit
		Me.Panel3.ResumeLayout(false)
		CType(Me.TrackBarFreqMarker, System.ComponentModel.ISupportInitialize).EndInit
		Me.ToolStrip1.ResumeLayout(false)
		Me.ToolStrip1.PerformLayout
		Me.pnlBreadCrumbMapView.ResumeLayout(false)
		Me.pnlPreview.ResumeLayout(false)
		Me.pnlLiveSetup.ResumeLayout(false)
		Me.pnlLiveSetup.PerformLayout
		CType(Me.updnLiveAntenna, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.pctrTrace, System.ComponentModel.ISupportInitialize).EndInit
		Me.pnlMarkerTable.ResumeLayout(false)
		Me.pnlMarkerTable.PerformLayout
		Me.pnlMultiTraceControls.ResumeLayout(false)
		Me.pnlSpectrogram.ResumeLayout(false)
		CType(Me.pctrSpectrogramMarker, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.pctrSpectrogram, System.ComponentModel.ISupportInitialize).EndInit
		Me.pnlTraceViewer.ResumeLayout(false)
		Me.MenuStrip1.ResumeLayout(false)
		Me.MenuStrip1.PerformLayout
		Me.ResumeLayout(false)
		Me.PerformLayout

End Sub

End Class
