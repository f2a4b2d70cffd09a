Partial Class frmCreateDB
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreateDB))
        Me.bttnLoad = New System.Windows.Forms.Button
        Me.bttnSave = New System.Windows.Forms.Button
        Me.bttnSelectDestination = New System.Windows.Forms.Button
        Me.cmboSweepPeriod = New System.Windows.Forms.ComboBox
        Me.bttnCreate = New System.Windows.Forms.Button
        Me.bttnImportMasks = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.bttnCreateAndOpen = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.QuickDatabasesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddRemoteSpectrumMonitorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadFromListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadFromDatabaseToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CreateFromPatternToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.SearchLocalNetworkToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AddChannelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SingleChannelOmniToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SingleChannelSectorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.WiFiBandsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.CaptureFromSingleRSMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CaptureFromEachRSMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.bttnLocate = New System.Windows.Forms.Button
        Me.bttnPing = New System.Windows.Forms.Button
        Me.bttnNew = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lstOutput = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.pnlMasks = New System.Windows.Forms.Panel
        Me.blvMaskData = New ComponentOwl.BetterListView.BetterListView
        Me.blvmasks = New ComponentOwl.BetterListView.BetterListView
        Me.bcolMaskName = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolMaskType = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolMaskSegments = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.pnlMaskHeader = New System.Windows.Forms.Panel
        Me.bttnClearMasks = New System.Windows.Forms.Button
        Me.lblMaskSection = New System.Windows.Forms.Label
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.bttnAddMonitor = New System.Windows.Forms.Button
        Me.blvBaseStations = New ComponentOwl.BetterListView.BetterListView
        Me.bcolName = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolDescription = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolLatitude = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolLongitude = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolHostName = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolGroup = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolContact = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolHeight = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolPort = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bttnDeleteMonitor = New System.Windows.Forms.Button
        Me.bttnClearMonitors = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.blvChannels = New ComponentOwl.BetterListView.BetterListView
        Me.vbcolNumber = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolStartFreq = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolStopFreq = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolRBW = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolVBW = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolRefLevel = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolRefLevelOffset = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolAttenuationLevel = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolActive = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolMask = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolTraceMode = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolSector = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolFrequency = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolPreamp = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bcolFFT = New ComponentOwl.BetterListView.BetterListViewColumnHeader
        Me.bttnAddChannel = New System.Windows.Forms.Button
        Me.bttnDeleteChannel = New System.Windows.Forms.Button
        Me.bttnClearChannels = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.toolTipButtons = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.Panel1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlMasks.SuspendLayout()
        CType(Me.blvMaskData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.blvmasks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMaskHeader.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.blvBaseStations, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.blvChannels, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'bttnLoad
        '
        Me.bttnLoad.Image = CType(resources.GetObject("bttnLoad.Image"), System.Drawing.Image)
        Me.bttnLoad.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnLoad.Location = New System.Drawing.Point(76, 3)
        Me.bttnLoad.Name = "bttnLoad"
        Me.bttnLoad.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.bttnLoad.Size = New System.Drawing.Size(73, 24)
        Me.bttnLoad.TabIndex = 1
        Me.bttnLoad.Text = "  Load"
        Me.bttnLoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bttnLoad.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.toolTipButtons.SetToolTip(Me.bttnLoad, "Load database definitions")
        Me.bttnLoad.UseVisualStyleBackColor = True
        '
        'bttnSave
        '
        Me.bttnSave.Image = CType(resources.GetObject("bttnSave.Image"), System.Drawing.Image)
        Me.bttnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnSave.Location = New System.Drawing.Point(149, 3)
        Me.bttnSave.Name = "bttnSave"
        Me.bttnSave.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.bttnSave.Size = New System.Drawing.Size(73, 24)
        Me.bttnSave.TabIndex = 2
        Me.bttnSave.Text = "  Save"
        Me.bttnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bttnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.toolTipButtons.SetToolTip(Me.bttnSave, "Save database definitions")
        Me.bttnSave.UseVisualStyleBackColor = True
        '
        'bttnSelectDestination
        '
        Me.bttnSelectDestination.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnSelectDestination.Image = CType(resources.GetObject("bttnSelectDestination.Image"), System.Drawing.Image)
        Me.bttnSelectDestination.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnSelectDestination.Location = New System.Drawing.Point(226, 3)
        Me.bttnSelectDestination.Name = "bttnSelectDestination"
        Me.bttnSelectDestination.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.bttnSelectDestination.Size = New System.Drawing.Size(73, 24)
        Me.bttnSelectDestination.TabIndex = 3
        Me.bttnSelectDestination.Text = " Path"
        Me.bttnSelectDestination.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bttnSelectDestination.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.toolTipButtons.SetToolTip(Me.bttnSelectDestination, "Set location where the database will be created.")
        Me.bttnSelectDestination.UseVisualStyleBackColor = True
        '
        'cmboSweepPeriod
        '
        Me.cmboSweepPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboSweepPeriod.FormattingEnabled = True
        Me.cmboSweepPeriod.IntegralHeight = False
        Me.cmboSweepPeriod.Items.AddRange(New Object() {"1 Second", "3 Seconds", "5 Seconds", "10 Seconds", "20 Seconds", "40 Seconds", "1 Minute", "4 Minutes", "8 Minutes", "15 Minutes", "30 Minutes", "1 Hour"})
        Me.cmboSweepPeriod.Location = New System.Drawing.Point(456, 4)
        Me.cmboSweepPeriod.Name = "cmboSweepPeriod"
        Me.cmboSweepPeriod.Size = New System.Drawing.Size(77, 21)
        Me.cmboSweepPeriod.TabIndex = 6
        Me.toolTipButtons.SetToolTip(Me.cmboSweepPeriod, "Sweep Rate.")
        '
        'bttnCreate
        '
        Me.bttnCreate.Image = CType(resources.GetObject("bttnCreate.Image"), System.Drawing.Image)
        Me.bttnCreate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnCreate.Location = New System.Drawing.Point(539, 3)
        Me.bttnCreate.Name = "bttnCreate"
        Me.bttnCreate.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.bttnCreate.Size = New System.Drawing.Size(73, 24)
        Me.bttnCreate.TabIndex = 7
        Me.bttnCreate.Text = "  Create"
        Me.bttnCreate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bttnCreate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.toolTipButtons.SetToolTip(Me.bttnCreate, "Create database files in specified path.")
        Me.bttnCreate.UseVisualStyleBackColor = True
        '
        'bttnImportMasks
        '
        Me.bttnImportMasks.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnImportMasks.Image = CType(resources.GetObject("bttnImportMasks.Image"), System.Drawing.Image)
        Me.bttnImportMasks.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnImportMasks.Location = New System.Drawing.Point(230, 1)
        Me.bttnImportMasks.Name = "bttnImportMasks"
        Me.bttnImportMasks.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.bttnImportMasks.Size = New System.Drawing.Size(73, 22)
        Me.bttnImportMasks.TabIndex = 1
        Me.bttnImportMasks.Text = " Masks"
        Me.bttnImportMasks.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bttnImportMasks.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.toolTipButtons.SetToolTip(Me.bttnImportMasks, "Import trace masks saved from Vision mask editor.")
        Me.bttnImportMasks.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.bttnCreateAndOpen)
        Me.Panel1.Controls.Add(Me.MenuStrip1)
        Me.Panel1.Controls.Add(Me.bttnLocate)
        Me.Panel1.Controls.Add(Me.bttnPing)
        Me.Panel1.Controls.Add(Me.bttnNew)
        Me.Panel1.Controls.Add(Me.bttnCreate)
        Me.Panel1.Controls.Add(Me.cmboSweepPeriod)
        Me.Panel1.Controls.Add(Me.bttnSelectDestination)
        Me.Panel1.Controls.Add(Me.bttnLoad)
        Me.Panel1.Controls.Add(Me.bttnSave)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1004, 30)
        Me.Panel1.TabIndex = 0
        '
        'bttnCreateAndOpen
        '
        Me.bttnCreateAndOpen.Image = CType(resources.GetObject("bttnCreateAndOpen.Image"), System.Drawing.Image)
        Me.bttnCreateAndOpen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnCreateAndOpen.Location = New System.Drawing.Point(612, 3)
        Me.bttnCreateAndOpen.Name = "bttnCreateAndOpen"
        Me.bttnCreateAndOpen.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.bttnCreateAndOpen.Size = New System.Drawing.Size(120, 24)
        Me.bttnCreateAndOpen.TabIndex = 9
        Me.bttnCreateAndOpen.Text = "  Create && Open"
        Me.bttnCreateAndOpen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bttnCreateAndOpen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.toolTipButtons.SetToolTip(Me.bttnCreateAndOpen, "Create database files in specified path, and load in Vision Monitor and Vision Ac" & _
                "quire.")
        Me.bttnCreateAndOpen.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AllowMerge = False
        Me.MenuStrip1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QuickDatabasesToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(869, 4)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(130, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'QuickDatabasesToolStripMenuItem
        '
        Me.QuickDatabasesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddRemoteSpectrumMonitorsToolStripMenuItem, Me.AddChannelsToolStripMenuItem})
        Me.QuickDatabasesToolStripMenuItem.Image = CType(resources.GetObject("QuickDatabasesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.QuickDatabasesToolStripMenuItem.Name = "QuickDatabasesToolStripMenuItem"
        Me.QuickDatabasesToolStripMenuItem.Size = New System.Drawing.Size(122, 20)
        Me.QuickDatabasesToolStripMenuItem.Text = "Quick Databases"
        '
        'AddRemoteSpectrumMonitorsToolStripMenuItem
        '
        Me.AddRemoteSpectrumMonitorsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadFromListToolStripMenuItem1, Me.LoadFromDatabaseToolStripMenuItem1, Me.CreateFromPatternToolStripMenuItem1, Me.SearchLocalNetworkToolStripMenuItem1})
        Me.AddRemoteSpectrumMonitorsToolStripMenuItem.Name = "AddRemoteSpectrumMonitorsToolStripMenuItem"
        Me.AddRemoteSpectrumMonitorsToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.AddRemoteSpectrumMonitorsToolStripMenuItem.Text = "Add Monitor"
        '
        'LoadFromListToolStripMenuItem1
        '
        Me.LoadFromListToolStripMenuItem1.Name = "LoadFromListToolStripMenuItem1"
        Me.LoadFromListToolStripMenuItem1.Size = New System.Drawing.Size(188, 22)
        Me.LoadFromListToolStripMenuItem1.Text = "Load from List"
        '
        'LoadFromDatabaseToolStripMenuItem1
        '
        Me.LoadFromDatabaseToolStripMenuItem1.Name = "LoadFromDatabaseToolStripMenuItem1"
        Me.LoadFromDatabaseToolStripMenuItem1.Size = New System.Drawing.Size(188, 22)
        Me.LoadFromDatabaseToolStripMenuItem1.Text = "Load from Database"
        '
        'CreateFromPatternToolStripMenuItem1
        '
        Me.CreateFromPatternToolStripMenuItem1.Name = "CreateFromPatternToolStripMenuItem1"
        Me.CreateFromPatternToolStripMenuItem1.Size = New System.Drawing.Size(188, 22)
        Me.CreateFromPatternToolStripMenuItem1.Text = "Create from Pattern"
        '
        'SearchLocalNetworkToolStripMenuItem1
        '
        Me.SearchLocalNetworkToolStripMenuItem1.Name = "SearchLocalNetworkToolStripMenuItem1"
        Me.SearchLocalNetworkToolStripMenuItem1.Size = New System.Drawing.Size(188, 22)
        Me.SearchLocalNetworkToolStripMenuItem1.Text = "Search Local Network"
        '
        'AddChannelsToolStripMenuItem
        '
        Me.AddChannelsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SingleChannelOmniToolStripMenuItem, Me.SingleChannelSectorsToolStripMenuItem, Me.ToolStripSeparator2, Me.WiFiBandsToolStripMenuItem, Me.ToolStripSeparator3, Me.CaptureFromSingleRSMToolStripMenuItem, Me.CaptureFromEachRSMToolStripMenuItem})
        Me.AddChannelsToolStripMenuItem.Name = "AddChannelsToolStripMenuItem"
        Me.AddChannelsToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.AddChannelsToolStripMenuItem.Text = "Add Channels"
        '
        'SingleChannelOmniToolStripMenuItem
        '
        Me.SingleChannelOmniToolStripMenuItem.Name = "SingleChannelOmniToolStripMenuItem"
        Me.SingleChannelOmniToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.SingleChannelOmniToolStripMenuItem.Text = "Single Channel - Omni"
        '
        'SingleChannelSectorsToolStripMenuItem
        '
        Me.SingleChannelSectorsToolStripMenuItem.Name = "SingleChannelSectorsToolStripMenuItem"
        Me.SingleChannelSectorsToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.SingleChannelSectorsToolStripMenuItem.Text = "Single Channel - Sectors"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(284, 6)
        '
        'WiFiBandsToolStripMenuItem
        '
        Me.WiFiBandsToolStripMenuItem.Name = "WiFiBandsToolStripMenuItem"
        Me.WiFiBandsToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.WiFiBandsToolStripMenuItem.Text = "Wi-Fi Bands"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(284, 6)
        '
        'CaptureFromSingleRSMToolStripMenuItem
        '
        Me.CaptureFromSingleRSMToolStripMenuItem.Name = "CaptureFromSingleRSMToolStripMenuItem"
        Me.CaptureFromSingleRSMToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.CaptureFromSingleRSMToolStripMenuItem.Text = "Capture from Single Monitor (Duplicate)"
        '
        'CaptureFromEachRSMToolStripMenuItem
        '
        Me.CaptureFromEachRSMToolStripMenuItem.Name = "CaptureFromEachRSMToolStripMenuItem"
        Me.CaptureFromEachRSMToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.CaptureFromEachRSMToolStripMenuItem.Text = "Capture from each Monitor"
        '
        'bttnLocate
        '
        Me.bttnLocate.Image = CType(resources.GetObject("bttnLocate.Image"), System.Drawing.Image)
        Me.bttnLocate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnLocate.Location = New System.Drawing.Point(377, 3)
        Me.bttnLocate.Name = "bttnLocate"
        Me.bttnLocate.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.bttnLocate.Size = New System.Drawing.Size(73, 24)
        Me.bttnLocate.TabIndex = 5
        Me.bttnLocate.Text = "  Locate"
        Me.bttnLocate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bttnLocate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.toolTipButtons.SetToolTip(Me.bttnLocate, "Get GPS Coordinates for all Base Stations")
        Me.bttnLocate.UseVisualStyleBackColor = True
        '
        'bttnPing
        '
        Me.bttnPing.Image = CType(resources.GetObject("bttnPing.Image"), System.Drawing.Image)
        Me.bttnPing.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnPing.Location = New System.Drawing.Point(304, 3)
        Me.bttnPing.Name = "bttnPing"
        Me.bttnPing.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.bttnPing.Size = New System.Drawing.Size(73, 24)
        Me.bttnPing.TabIndex = 4
        Me.bttnPing.Text = "  Ping"
        Me.bttnPing.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bttnPing.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.toolTipButtons.SetToolTip(Me.bttnPing, "Ping all Base Stations.")
        Me.bttnPing.UseVisualStyleBackColor = True
        '
        'bttnNew
        '
        Me.bttnNew.Image = CType(resources.GetObject("bttnNew.Image"), System.Drawing.Image)
        Me.bttnNew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnNew.Location = New System.Drawing.Point(3, 3)
        Me.bttnNew.Name = "bttnNew"
        Me.bttnNew.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.bttnNew.Size = New System.Drawing.Size(73, 24)
        Me.bttnNew.TabIndex = 0
        Me.bttnNew.Text = "  New"
        Me.bttnNew.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bttnNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.toolTipButtons.SetToolTip(Me.bttnNew, "Create database files in specified path.")
        Me.bttnNew.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lstOutput)
        Me.Panel2.Controls.Add(Me.pnlMasks)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(2, 411)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(4)
        Me.Panel2.Size = New System.Drawing.Size(1004, 196)
        Me.Panel2.TabIndex = 2
        '
        'lstOutput
        '
        Me.lstOutput.BackColor = System.Drawing.Color.Black
        Me.lstOutput.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOutput.ForeColor = System.Drawing.Color.White
        Me.lstOutput.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstOutput.HideSelection = False
        Me.lstOutput.Location = New System.Drawing.Point(359, 4)
        Me.lstOutput.Name = "lstOutput"
        Me.lstOutput.Size = New System.Drawing.Size(641, 188)
        Me.lstOutput.TabIndex = 2
        Me.lstOutput.UseCompatibleStateImageBehavior = False
        Me.lstOutput.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 600
        '
        'pnlMasks
        '
        Me.pnlMasks.Controls.Add(Me.blvMaskData)
        Me.pnlMasks.Controls.Add(Me.blvmasks)
        Me.pnlMasks.Controls.Add(Me.pnlMaskHeader)
        Me.pnlMasks.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMasks.Location = New System.Drawing.Point(4, 4)
        Me.pnlMasks.Name = "pnlMasks"
        Me.pnlMasks.Padding = New System.Windows.Forms.Padding(4, 4, 6, 4)
        Me.pnlMasks.Size = New System.Drawing.Size(355, 188)
        Me.pnlMasks.TabIndex = 1
        '
        'blvMaskData
        '
        Me.blvMaskData.BackColor = System.Drawing.SystemColors.ControlLight
        Me.blvMaskData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.blvMaskData.Location = New System.Drawing.Point(4, 128)
        Me.blvMaskData.Name = "blvMaskData"
        Me.blvMaskData.Size = New System.Drawing.Size(345, 56)
        Me.blvMaskData.TabIndex = 2
        '
        'blvmasks
        '
        Me.blvmasks.BackColor = System.Drawing.SystemColors.ControlLight
        Me.blvmasks.Columns.Add(Me.bcolMaskName)
        Me.blvmasks.Columns.Add(Me.bcolMaskType)
        Me.blvmasks.Columns.Add(Me.bcolMaskSegments)
        Me.blvmasks.Dock = System.Windows.Forms.DockStyle.Top
        Me.blvmasks.LabelEditModeItems = ComponentOwl.BetterListView.BetterListViewLabelEditMode.Text
        Me.blvmasks.Location = New System.Drawing.Point(4, 28)
        Me.blvmasks.Name = "blvmasks"
        Me.blvmasks.Size = New System.Drawing.Size(345, 100)
        Me.blvmasks.TabIndex = 1
        '
        'bcolMaskName
        '
        Me.bcolMaskName.Name = "bcolMaskName"
        Me.bcolMaskName.Text = "Name"
        Me.bcolMaskName.Width = 160
        '
        'bcolMaskType
        '
        Me.bcolMaskType.Name = "bcolMaskType"
        Me.bcolMaskType.Text = "Mask Type"
        Me.bcolMaskType.Width = 100
        '
        'bcolMaskSegments
        '
        Me.bcolMaskSegments.Name = "bcolMaskSegments"
        Me.bcolMaskSegments.Text = "Segments"
        Me.bcolMaskSegments.Width = 72
        '
        'pnlMaskHeader
        '
        Me.pnlMaskHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.pnlMaskHeader.Controls.Add(Me.bttnClearMasks)
        Me.pnlMaskHeader.Controls.Add(Me.lblMaskSection)
        Me.pnlMaskHeader.Controls.Add(Me.bttnImportMasks)
        Me.pnlMaskHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMaskHeader.Location = New System.Drawing.Point(4, 4)
        Me.pnlMaskHeader.Name = "pnlMaskHeader"
        Me.pnlMaskHeader.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMaskHeader.Size = New System.Drawing.Size(345, 24)
        Me.pnlMaskHeader.TabIndex = 0
        '
        'bttnClearMasks
        '
        Me.bttnClearMasks.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnClearMasks.Location = New System.Drawing.Point(303, 1)
        Me.bttnClearMasks.Name = "bttnClearMasks"
        Me.bttnClearMasks.Size = New System.Drawing.Size(40, 22)
        Me.bttnClearMasks.TabIndex = 2
        Me.bttnClearMasks.Text = "Clear"
        Me.toolTipButtons.SetToolTip(Me.bttnClearMasks, "Clear mask list")
        Me.bttnClearMasks.UseVisualStyleBackColor = True
        '
        'lblMaskSection
        '
        Me.lblMaskSection.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.lblMaskSection.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblMaskSection.ForeColor = System.Drawing.Color.White
        Me.lblMaskSection.Location = New System.Drawing.Point(2, 2)
        Me.lblMaskSection.Name = "lblMaskSection"
        Me.lblMaskSection.Size = New System.Drawing.Size(97, 20)
        Me.lblMaskSection.TabIndex = 0
        Me.lblMaskSection.Text = "Mask Definitions"
        Me.lblMaskSection.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(2, 32)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.bttnAddMonitor)
        Me.SplitContainer1.Panel1.Controls.Add(Me.blvBaseStations)
        Me.SplitContainer1.Panel1.Controls.Add(Me.bttnDeleteMonitor)
        Me.SplitContainer1.Panel1.Controls.Add(Me.bttnClearMonitors)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Padding = New System.Windows.Forms.Padding(4)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.blvChannels)
        Me.SplitContainer1.Panel2.Controls.Add(Me.bttnAddChannel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.bttnDeleteChannel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.bttnClearChannels)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Padding = New System.Windows.Forms.Padding(4)
        Me.SplitContainer1.Size = New System.Drawing.Size(1004, 379)
        Me.SplitContainer1.SplitterDistance = 185
        Me.SplitContainer1.TabIndex = 1
        Me.SplitContainer1.TabStop = False
        '
        'bttnAddMonitor
        '
        Me.bttnAddMonitor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnAddMonitor.Font = New System.Drawing.Font("Wingdings 2", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnAddMonitor.ForeColor = System.Drawing.Color.Green
        Me.bttnAddMonitor.Location = New System.Drawing.Point(916, 4)
        Me.bttnAddMonitor.Name = "bttnAddMonitor"
        Me.bttnAddMonitor.Size = New System.Drawing.Size(22, 20)
        Me.bttnAddMonitor.TabIndex = 1
        Me.bttnAddMonitor.Text = "É"
        Me.bttnAddMonitor.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.toolTipButtons.SetToolTip(Me.bttnAddMonitor, "Add a new monitor")
        Me.bttnAddMonitor.UseVisualStyleBackColor = True
        '
        'blvBaseStations
        '
        Me.blvBaseStations.BackColor = System.Drawing.SystemColors.ControlLight
        Me.blvBaseStations.Columns.Add(Me.bcolName)
        Me.blvBaseStations.Columns.Add(Me.bcolDescription)
        Me.blvBaseStations.Columns.Add(Me.bcolLatitude)
        Me.blvBaseStations.Columns.Add(Me.bcolLongitude)
        Me.blvBaseStations.Columns.Add(Me.bcolHostName)
        Me.blvBaseStations.Columns.Add(Me.bcolGroup)
        Me.blvBaseStations.Columns.Add(Me.bcolContact)
        Me.blvBaseStations.Columns.Add(Me.bcolHeight)
        Me.blvBaseStations.Columns.Add(Me.bcolPort)
        Me.blvBaseStations.Dock = System.Windows.Forms.DockStyle.Fill
        Me.blvBaseStations.FullRowSelect = False
        Me.blvBaseStations.HideSelectionMode = CType(1, ComponentOwl.BetterListView.BetterListViewHideSelectionMode)
        Me.blvBaseStations.LabelEditActivation = CType(13, ComponentOwl.BetterListView.BetterListViewLabelEditActivation)
        Me.blvBaseStations.LabelEditModeItems = ComponentOwl.BetterListView.BetterListViewLabelEditMode.Text
        Me.blvBaseStations.LabelEditModeSubItems = ComponentOwl.BetterListView.BetterListViewLabelEditMode.Text
        Me.blvBaseStations.Location = New System.Drawing.Point(4, 24)
        Me.blvBaseStations.Name = "blvBaseStations"
        Me.blvBaseStations.Size = New System.Drawing.Size(996, 157)
        Me.blvBaseStations.TabIndex = 0
        '
        'bcolName
        '
        Me.bcolName.Name = "bcolName"
        Me.bcolName.Style = CType(1, ComponentOwl.BetterListView.BetterListViewColumnHeaderStyle)
        Me.bcolName.Text = "Name"
        Me.bcolName.Width = 120
        '
        'bcolDescription
        '
        Me.bcolDescription.Name = "bcolDescription"
        Me.bcolDescription.Text = "Description"
        Me.bcolDescription.Width = 220
        '
        'bcolLatitude
        '
        Me.bcolLatitude.Name = "bcolLatitude"
        Me.bcolLatitude.Text = "Latitude"
        Me.bcolLatitude.Width = 118
        '
        'bcolLongitude
        '
        Me.bcolLongitude.Name = "bcolLongitude"
        Me.bcolLongitude.Text = "Longitude"
        Me.bcolLongitude.Width = 118
        '
        'bcolHostName
        '
        Me.bcolHostName.Name = "bcolHostName"
        Me.bcolHostName.Text = "Host Name"
        Me.bcolHostName.Width = 118
        '
        'bcolGroup
        '
        Me.bcolGroup.Name = "bcolGroup"
        Me.bcolGroup.Text = "Group"
        Me.bcolGroup.Width = 100
        '
        'bcolContact
        '
        Me.bcolContact.Name = "bcolContact"
        Me.bcolContact.Text = "Contact"
        Me.bcolContact.Width = 100
        '
        'bcolHeight
        '
        Me.bcolHeight.Name = "bcolHeight"
        Me.bcolHeight.Text = "Height"
        Me.bcolHeight.Width = 50
        '
        'bcolPort
        '
        Me.bcolPort.Name = "bcolPort"
        Me.bcolPort.Text = "Port"
        Me.bcolPort.Width = 44
        '
        'bttnDeleteMonitor
        '
        Me.bttnDeleteMonitor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnDeleteMonitor.Font = New System.Drawing.Font("Wingdings 2", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnDeleteMonitor.ForeColor = System.Drawing.Color.Red
        Me.bttnDeleteMonitor.Location = New System.Drawing.Point(938, 4)
        Me.bttnDeleteMonitor.Name = "bttnDeleteMonitor"
        Me.bttnDeleteMonitor.Size = New System.Drawing.Size(22, 20)
        Me.bttnDeleteMonitor.TabIndex = 2
        Me.bttnDeleteMonitor.Text = "Ð"
        Me.toolTipButtons.SetToolTip(Me.bttnDeleteMonitor, "Delete selected monitor")
        Me.bttnDeleteMonitor.UseVisualStyleBackColor = True
        '
        'bttnClearMonitors
        '
        Me.bttnClearMonitors.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnClearMonitors.Location = New System.Drawing.Point(960, 4)
        Me.bttnClearMonitors.Name = "bttnClearMonitors"
        Me.bttnClearMonitors.Size = New System.Drawing.Size(40, 20)
        Me.bttnClearMonitors.TabIndex = 3
        Me.bttnClearMonitors.Text = "Clear"
        Me.toolTipButtons.SetToolTip(Me.bttnClearMonitors, "clear monitor list")
        Me.bttnClearMonitors.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(4, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.Label4.Size = New System.Drawing.Size(996, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Monitor Installation Details"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'blvChannels
        '
        Me.blvChannels.BackColor = System.Drawing.SystemColors.ControlLight
        Me.blvChannels.Columns.Add(Me.vbcolNumber)
        Me.blvChannels.Columns.Add(Me.bcolStartFreq)
        Me.blvChannels.Columns.Add(Me.bcolStopFreq)
        Me.blvChannels.Columns.Add(Me.bcolRBW)
        Me.blvChannels.Columns.Add(Me.bcolVBW)
        Me.blvChannels.Columns.Add(Me.bcolRefLevel)
        Me.blvChannels.Columns.Add(Me.bcolRefLevelOffset)
        Me.blvChannels.Columns.Add(Me.bcolAttenuationLevel)
        Me.blvChannels.Columns.Add(Me.bcolActive)
        Me.blvChannels.Columns.Add(Me.bcolMask)
        Me.blvChannels.Columns.Add(Me.bcolTraceMode)
        Me.blvChannels.Columns.Add(Me.bcolSector)
        Me.blvChannels.Columns.Add(Me.bcolFrequency)
        Me.blvChannels.Columns.Add(Me.bcolPreamp)
        Me.blvChannels.Columns.Add(Me.bcolFFT)
        Me.blvChannels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.blvChannels.FullRowSelect = False
        Me.blvChannels.LabelEditActivation = CType(15, ComponentOwl.BetterListView.BetterListViewLabelEditActivation)
        Me.blvChannels.LabelEditModeItems = ComponentOwl.BetterListView.BetterListViewLabelEditMode.CustomControl
        Me.blvChannels.LabelEditModeSubItems = ComponentOwl.BetterListView.BetterListViewLabelEditMode.CustomControl
        Me.blvChannels.Location = New System.Drawing.Point(4, 24)
        Me.blvChannels.Name = "blvChannels"
        Me.blvChannels.Size = New System.Drawing.Size(996, 162)
        Me.blvChannels.TabIndex = 0
        '
        'vbcolNumber
        '
        Me.vbcolNumber.Name = "vbcolNumber"
        Me.vbcolNumber.Text = "Port"
        Me.vbcolNumber.Width = 40
        '
        'bcolStartFreq
        '
        Me.bcolStartFreq.Name = "bcolStartFreq"
        Me.bcolStartFreq.Text = "Start Freq."
        Me.bcolStartFreq.Width = 80
        '
        'bcolStopFreq
        '
        Me.bcolStopFreq.Name = "bcolStopFreq"
        Me.bcolStopFreq.Text = "Stop Freq."
        Me.bcolStopFreq.Width = 80
        '
        'bcolRBW
        '
        Me.bcolRBW.Name = "bcolRBW"
        Me.bcolRBW.Text = "RBW"
        Me.bcolRBW.Width = 64
        '
        'bcolVBW
        '
        Me.bcolVBW.Name = "bcolVBW"
        Me.bcolVBW.Text = "VBW"
        Me.bcolVBW.Width = 64
        '
        'bcolRefLevel
        '
        Me.bcolRefLevel.Name = "bcolRefLevel"
        Me.bcolRefLevel.Text = "Ref. Level"
        Me.bcolRefLevel.Width = 72
        '
        'bcolRefLevelOffset
        '
        Me.bcolRefLevelOffset.Name = "bcolRefLevelOffset"
        Me.bcolRefLevelOffset.Text = "RL Offset"
        Me.bcolRefLevelOffset.Width = 72
        '
        'bcolAttenuationLevel
        '
        Me.bcolAttenuationLevel.Name = "bcolAttenuationLevel"
        Me.bcolAttenuationLevel.Text = "Atten. Level"
        Me.bcolAttenuationLevel.Width = 72
        '
        'bcolActive
        '
        Me.bcolActive.Name = "bcolActive"
        Me.bcolActive.Text = "Active"
        Me.bcolActive.Width = 48
        '
        'bcolMask
        '
        Me.bcolMask.Name = "bcolMask"
        Me.bcolMask.Text = "Mask"
        Me.bcolMask.Width = 110
        '
        'bcolTraceMode
        '
        Me.bcolTraceMode.Name = "bcolTraceMode"
        Me.bcolTraceMode.Text = "Trace Mode"
        Me.bcolTraceMode.Width = 108
        '
        'bcolSector
        '
        Me.bcolSector.Name = "bcolSector"
        Me.bcolSector.Text = "Sector"
        Me.bcolSector.Width = 48
        '
        'bcolFrequency
        '
        Me.bcolFrequency.Name = "bcolFrequency"
        Me.bcolFrequency.Text = "Frequency"
        Me.bcolFrequency.Width = 70
        '
        'bcolPreamp
        '
        Me.bcolPreamp.Name = "bcolPreamp"
        Me.bcolPreamp.Text = "Preamp"
        Me.bcolPreamp.Width = 52
        '
        'bcolFFT
        '
        Me.bcolFFT.Name = "bcolFFT"
        Me.bcolFFT.Text = "FFT"
        Me.bcolFFT.Width = 42
        '
        'bttnAddChannel
        '
        Me.bttnAddChannel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnAddChannel.Font = New System.Drawing.Font("Wingdings 2", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnAddChannel.ForeColor = System.Drawing.Color.Green
        Me.bttnAddChannel.Location = New System.Drawing.Point(916, 4)
        Me.bttnAddChannel.Name = "bttnAddChannel"
        Me.bttnAddChannel.Size = New System.Drawing.Size(22, 20)
        Me.bttnAddChannel.TabIndex = 1
        Me.bttnAddChannel.Text = "É"
        Me.bttnAddChannel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.toolTipButtons.SetToolTip(Me.bttnAddChannel, "Add a new channel")
        Me.bttnAddChannel.UseVisualStyleBackColor = True
        '
        'bttnDeleteChannel
        '
        Me.bttnDeleteChannel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnDeleteChannel.Font = New System.Drawing.Font("Wingdings 2", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnDeleteChannel.ForeColor = System.Drawing.Color.Red
        Me.bttnDeleteChannel.Location = New System.Drawing.Point(938, 4)
        Me.bttnDeleteChannel.Name = "bttnDeleteChannel"
        Me.bttnDeleteChannel.Size = New System.Drawing.Size(22, 20)
        Me.bttnDeleteChannel.TabIndex = 2
        Me.bttnDeleteChannel.Text = "Ð"
        Me.toolTipButtons.SetToolTip(Me.bttnDeleteChannel, "Delete selected channel")
        Me.bttnDeleteChannel.UseVisualStyleBackColor = True
        '
        'bttnClearChannels
        '
        Me.bttnClearChannels.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnClearChannels.Location = New System.Drawing.Point(960, 4)
        Me.bttnClearChannels.Name = "bttnClearChannels"
        Me.bttnClearChannels.Size = New System.Drawing.Size(40, 20)
        Me.bttnClearChannels.TabIndex = 3
        Me.bttnClearChannels.Text = "Clear"
        Me.toolTipButtons.SetToolTip(Me.bttnClearChannels, "clear channel list")
        Me.bttnClearChannels.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(4, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.Label3.Size = New System.Drawing.Size(996, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Channel Definitions"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(2, 607)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.ShowItemToolTips = True
        Me.StatusStrip1.Size = New System.Drawing.Size(1004, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblStatus.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(989, 17)
        Me.lblStatus.Spring = True
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmCreateDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 631)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(860, 600)
        Me.Name = "frmCreateDB"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Tag = "Database Creator"
        Me.Text = "Vision - Database Creator"
        Me.toolTipButtons.SetToolTip(Me, "ww")
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.pnlMasks.ResumeLayout(False)
        CType(Me.blvMaskData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.blvmasks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMaskHeader.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.blvBaseStations, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.blvChannels, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
