Partial Class frmWrapper
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWrapper))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlExpandUtiliies = New System.Windows.Forms.Panel()
        Me.bttnScriptRunner = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddToFavoritesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveFromFavoritesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveToTopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveToBottomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.bttnDBUtilities = New System.Windows.Forms.Button()
        Me.bttnMonitorSimulator = New System.Windows.Forms.Button()
        Me.bttnAcquisition = New System.Windows.Forms.Button()
        Me.bttnDBBrowser = New System.Windows.Forms.Button()
        Me.bttnDatabaseCreator = New System.Windows.Forms.Button()
        Me.bttnUtilities = New System.Windows.Forms.Button()
        Me.pnlExpandMeasurements = New System.Windows.Forms.Panel()
        Me.bttnDemodViewer = New System.Windows.Forms.Button()
        Me.bttnFMRadio = New System.Windows.Forms.Button()
        Me.bttnCrossPole = New System.Windows.Forms.Button()
        Me.bttnChannelOccupancy = New System.Windows.Forms.Button()
        Me.bttnTDoA = New System.Windows.Forms.Button()
        Me.bttnVisionLocate = New System.Windows.Forms.Button()
        Me.bttnMeasurements = New System.Windows.Forms.Button()
        Me.pnlExpandApplications = New System.Windows.Forms.Panel()
        Me.bttnDBTraceViewer = New System.Windows.Forms.Button()
        Me.bttnTraceMonitor = New System.Windows.Forms.Button()
        Me.bttnFileViewer = New System.Windows.Forms.Button()
        Me.bttnPortScanner = New System.Windows.Forms.Button()
        Me.bttnApplications = New System.Windows.Forms.Button()
        Me.pnlExpandFavorites = New System.Windows.Forms.Panel()
        Me.bttnFavorites = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.chkDockChild = New System.Windows.Forms.CheckBox()
        Me.bttnProgramHelp = New System.Windows.Forms.Button()
        Me.bttnWindowScreenShot = New System.Windows.Forms.Button()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.bttnMaximizeApplication = New System.Windows.Forms.Button()
        Me.bttnMinimizeApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnlProgressBar = New System.Windows.Forms.Panel()
        Me.pbarWrapperProgress = New System.Windows.Forms.ProgressBar()
        Me.pnlWrapperFileInfo = New System.Windows.Forms.Panel()
        Me.lblWrapperFileSize = New System.Windows.Forms.Label()
        Me.lblWrapperFileDate = New System.Windows.Forms.Label()
        Me.lblWrapperFilename = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenDatabaseLocationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetDatabaseRootFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenChannelListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveWindowListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepBarTraceViewer = New System.Windows.Forms.ToolStripSeparator()
        Me.RecentIQFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TraceViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpectrogramViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LiveViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.SynchronizeTracesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ArrangeWindowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadMapFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExistingMapFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SpectrumAnalyzerInformationAndSupportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuFieldMasterHomepage = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuFieldMasterProHomepage = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSiteMasterHomepage = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuGuillotineHomepage = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSleepyHollowHomepage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CheckOnlineForApplicationUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutVectorSignalAnalysisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblActiveApplication = New System.Windows.Forms.Label()
        Me.lblWarningMessage = New System.Windows.Forms.Label()
        Me.DongleTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        Me.pnlExpandUtiliies.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.pnlExpandMeasurements.SuspendLayout()
        Me.pnlExpandApplications.SuspendLayout()
        Me.pnlExpandFavorites.SuspendLayout()
        Me.pnlTitleBar.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProgressBar.SuspendLayout()
        Me.pnlWrapperFileInfo.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar
        Me.Panel1.AllowDrop = True
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.pnlExpandUtiliies)
        Me.Panel1.Controls.Add(Me.pnlExpandMeasurements)
        Me.Panel1.Controls.Add(Me.pnlExpandApplications)
        Me.Panel1.Controls.Add(Me.pnlExpandFavorites)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(2, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel1.Size = New System.Drawing.Size(112, 783)
        Me.Panel1.TabIndex = 1
        '
        'pnlExpandUtiliies
        '
        Me.pnlExpandUtiliies.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlExpandUtiliies.Controls.Add(Me.bttnScriptRunner)
        Me.pnlExpandUtiliies.Controls.Add(Me.bttnDBUtilities)
        Me.pnlExpandUtiliies.Controls.Add(Me.bttnMonitorSimulator)
        Me.pnlExpandUtiliies.Controls.Add(Me.bttnAcquisition)
        Me.pnlExpandUtiliies.Controls.Add(Me.bttnDBBrowser)
        Me.pnlExpandUtiliies.Controls.Add(Me.bttnDatabaseCreator)
        Me.pnlExpandUtiliies.Controls.Add(Me.bttnUtilities)
        Me.pnlExpandUtiliies.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlExpandUtiliies.Location = New System.Drawing.Point(1, 645)
        Me.pnlExpandUtiliies.Name = "pnlExpandUtiliies"
        Me.pnlExpandUtiliies.Size = New System.Drawing.Size(110, 138)
        Me.pnlExpandUtiliies.TabIndex = 11
        '
        'bttnScriptRunner
        '
        Me.bttnScriptRunner.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnScriptRunner.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnScriptRunner.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnScriptRunner.FlatAppearance.BorderSize = 0
        Me.bttnScriptRunner.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnScriptRunner.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnScriptRunner.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnScriptRunner.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnScriptRunner.ForeColor = System.Drawing.Color.White
        Me.bttnScriptRunner.Image = CType(resources.GetObject("bttnScriptRunner.Image"), System.Drawing.Image)
        Me.bttnScriptRunner.Location = New System.Drawing.Point(0, 395)
        Me.bttnScriptRunner.Name = "bttnScriptRunner"
        Me.bttnScriptRunner.Padding = New System.Windows.Forms.Padding(2)
        Me.bttnScriptRunner.Size = New System.Drawing.Size(106, 74)
        Me.bttnScriptRunner.TabIndex = 11
        Me.bttnScriptRunner.Tag = "true"
        Me.bttnScriptRunner.Text = "Script Runner"
        Me.bttnScriptRunner.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnScriptRunner.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnScriptRunner, "Monitor Simiulator - Simulate Rendalor remote monitors for testing and coverage ev" &
        "aluation")
        Me.bttnScriptRunner.UseVisualStyleBackColor = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToFavoritesToolStripMenuItem, Me.RemoveFromFavoritesToolStripMenuItem, Me.ToolStripSeparator4, Me.MoveToTopToolStripMenuItem, Me.MoveToBottomToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(197, 98)
        '
        'AddToFavoritesToolStripMenuItem
        '
        Me.AddToFavoritesToolStripMenuItem.Image = CType(resources.GetObject("AddToFavoritesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddToFavoritesToolStripMenuItem.Name = "AddToFavoritesToolStripMenuItem"
        Me.AddToFavoritesToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.AddToFavoritesToolStripMenuItem.Text = "Add to Favorites"
        '
        'RemoveFromFavoritesToolStripMenuItem
        '
        Me.RemoveFromFavoritesToolStripMenuItem.Image = CType(resources.GetObject("RemoveFromFavoritesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RemoveFromFavoritesToolStripMenuItem.Name = "RemoveFromFavoritesToolStripMenuItem"
        Me.RemoveFromFavoritesToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.RemoveFromFavoritesToolStripMenuItem.Text = "Remove from Favorites"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(193, 6)
        '
        'MoveToTopToolStripMenuItem
        '
        Me.MoveToTopToolStripMenuItem.Image = CType(resources.GetObject("MoveToTopToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MoveToTopToolStripMenuItem.Name = "MoveToTopToolStripMenuItem"
        Me.MoveToTopToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.MoveToTopToolStripMenuItem.Text = "Move to Top"
        '
        'MoveToBottomToolStripMenuItem
        '
        Me.MoveToBottomToolStripMenuItem.Image = CType(resources.GetObject("MoveToBottomToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MoveToBottomToolStripMenuItem.Name = "MoveToBottomToolStripMenuItem"
        Me.MoveToBottomToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.MoveToBottomToolStripMenuItem.Text = "Move to Bottom"
        '
        'bttnDBUtilities
        '
        Me.bttnDBUtilities.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnDBUtilities.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnDBUtilities.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnDBUtilities.FlatAppearance.BorderSize = 0
        Me.bttnDBUtilities.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnDBUtilities.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnDBUtilities.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnDBUtilities.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnDBUtilities.ForeColor = System.Drawing.Color.White
        Me.bttnDBUtilities.Image = CType(resources.GetObject("bttnDBUtilities.Image"), System.Drawing.Image)
        Me.bttnDBUtilities.Location = New System.Drawing.Point(0, 321)
        Me.bttnDBUtilities.Name = "bttnDBUtilities"
        Me.bttnDBUtilities.Padding = New System.Windows.Forms.Padding(2)
        Me.bttnDBUtilities.Size = New System.Drawing.Size(106, 74)
        Me.bttnDBUtilities.TabIndex = 5
        Me.bttnDBUtilities.Tag = "true"
        Me.bttnDBUtilities.Text = "Settings"
        Me.bttnDBUtilities.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnDBUtilities.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnDBUtilities, "System Utilities - Application settings, database maintenance, and system utilitie" &
        "s")
        Me.bttnDBUtilities.UseVisualStyleBackColor = True
        '
        'bttnMonitorSimulator
        '
        Me.bttnMonitorSimulator.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnMonitorSimulator.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnMonitorSimulator.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnMonitorSimulator.FlatAppearance.BorderSize = 0
        Me.bttnMonitorSimulator.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnMonitorSimulator.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnMonitorSimulator.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnMonitorSimulator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnMonitorSimulator.ForeColor = System.Drawing.Color.White
        Me.bttnMonitorSimulator.Image = CType(resources.GetObject("bttnMonitorSimulator.Image"), System.Drawing.Image)
        Me.bttnMonitorSimulator.Location = New System.Drawing.Point(0, 247)
        Me.bttnMonitorSimulator.Name = "bttnMonitorSimulator"
        Me.bttnMonitorSimulator.Padding = New System.Windows.Forms.Padding(2)
        Me.bttnMonitorSimulator.Size = New System.Drawing.Size(106, 74)
        Me.bttnMonitorSimulator.TabIndex = 6
        Me.bttnMonitorSimulator.Tag = "true"
        Me.bttnMonitorSimulator.Text = "Simulator"
        Me.bttnMonitorSimulator.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnMonitorSimulator.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnMonitorSimulator, "Monitor Simiulator - Simulate Rendalor remote monitors for testing and coverage ev" &
        "aluation")
        Me.bttnMonitorSimulator.UseVisualStyleBackColor = True
        '
        'bttnAcquisition
        '
        Me.bttnAcquisition.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnAcquisition.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnAcquisition.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnAcquisition.FlatAppearance.BorderSize = 0
        Me.bttnAcquisition.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnAcquisition.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnAcquisition.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnAcquisition.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnAcquisition.ForeColor = System.Drawing.Color.White
        Me.bttnAcquisition.Image = CType(resources.GetObject("bttnAcquisition.Image"), System.Drawing.Image)
        Me.bttnAcquisition.Location = New System.Drawing.Point(0, 173)
        Me.bttnAcquisition.Name = "bttnAcquisition"
        Me.bttnAcquisition.Size = New System.Drawing.Size(106, 74)
        Me.bttnAcquisition.TabIndex = 11
        Me.bttnAcquisition.Tag = "true"
        Me.bttnAcquisition.Text = "Trace Acquire"
        Me.bttnAcquisition.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnAcquisition.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnAcquisition, "Trace Acquire - Launches/Displays an external application for acquiring and stori" &
        "ng trace data from remote monitors.")
        Me.bttnAcquisition.UseVisualStyleBackColor = True
        '
        'bttnDBBrowser
        '
        Me.bttnDBBrowser.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnDBBrowser.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnDBBrowser.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnDBBrowser.FlatAppearance.BorderSize = 0
        Me.bttnDBBrowser.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnDBBrowser.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnDBBrowser.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnDBBrowser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnDBBrowser.ForeColor = System.Drawing.Color.White
        Me.bttnDBBrowser.Image = CType(resources.GetObject("bttnDBBrowser.Image"), System.Drawing.Image)
        Me.bttnDBBrowser.Location = New System.Drawing.Point(0, 99)
        Me.bttnDBBrowser.Name = "bttnDBBrowser"
        Me.bttnDBBrowser.Padding = New System.Windows.Forms.Padding(2)
        Me.bttnDBBrowser.Size = New System.Drawing.Size(106, 74)
        Me.bttnDBBrowser.TabIndex = 23
        Me.bttnDBBrowser.Tag = "true"
        Me.bttnDBBrowser.Text = "DB Browser"
        Me.bttnDBBrowser.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnDBBrowser.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnDBBrowser, "Database Browser - View details and load Vision databases for use in Vision Monit" &
        "or, PoA Locate, and Trace Viewer.")
        Me.bttnDBBrowser.UseVisualStyleBackColor = True
        '
        'bttnDatabaseCreator
        '
        Me.bttnDatabaseCreator.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnDatabaseCreator.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnDatabaseCreator.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnDatabaseCreator.FlatAppearance.BorderSize = 0
        Me.bttnDatabaseCreator.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnDatabaseCreator.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnDatabaseCreator.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnDatabaseCreator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnDatabaseCreator.ForeColor = System.Drawing.Color.White
        Me.bttnDatabaseCreator.Image = CType(resources.GetObject("bttnDatabaseCreator.Image"), System.Drawing.Image)
        Me.bttnDatabaseCreator.Location = New System.Drawing.Point(0, 25)
        Me.bttnDatabaseCreator.Name = "bttnDatabaseCreator"
        Me.bttnDatabaseCreator.Size = New System.Drawing.Size(106, 74)
        Me.bttnDatabaseCreator.TabIndex = 4
        Me.bttnDatabaseCreator.Tag = "true"
        Me.bttnDatabaseCreator.Text = "DB Creator"
        Me.bttnDatabaseCreator.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnDatabaseCreator.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnDatabaseCreator, "Database Creator - Create a new database for RF sweep monitoring")
        Me.bttnDatabaseCreator.UseVisualStyleBackColor = True
        '
        'bttnUtilities
        '
        Me.bttnUtilities.AutoEllipsis = True
        Me.bttnUtilities.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.bttnUtilities.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnUtilities.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(23, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.bttnUtilities.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(142, Byte), Integer))
        Me.bttnUtilities.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnUtilities.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnUtilities.ForeColor = System.Drawing.Color.White
        Me.bttnUtilities.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnUtilities.Location = New System.Drawing.Point(0, 0)
        Me.bttnUtilities.Name = "bttnUtilities"
        Me.bttnUtilities.Size = New System.Drawing.Size(106, 25)
        Me.bttnUtilities.TabIndex = 22
        Me.bttnUtilities.Text = "Utilities"
        Me.bttnUtilities.UseVisualStyleBackColor = False
        '
        'pnlExpandMeasurements
        '
        Me.pnlExpandMeasurements.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlExpandMeasurements.Controls.Add(Me.bttnDemodViewer)
        Me.pnlExpandMeasurements.Controls.Add(Me.bttnFMRadio)
        Me.pnlExpandMeasurements.Controls.Add(Me.bttnCrossPole)
        Me.pnlExpandMeasurements.Controls.Add(Me.bttnChannelOccupancy)
        Me.pnlExpandMeasurements.Controls.Add(Me.bttnTDoA)
        Me.pnlExpandMeasurements.Controls.Add(Me.bttnVisionLocate)
        Me.pnlExpandMeasurements.Controls.Add(Me.bttnMeasurements)
        Me.pnlExpandMeasurements.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlExpandMeasurements.Location = New System.Drawing.Point(1, 208)
        Me.pnlExpandMeasurements.Name = "pnlExpandMeasurements"
        Me.pnlExpandMeasurements.Size = New System.Drawing.Size(110, 437)
        Me.pnlExpandMeasurements.TabIndex = 10
        '
        'bttnDemodViewer
        '
        Me.bttnDemodViewer.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnDemodViewer.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnDemodViewer.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnDemodViewer.FlatAppearance.BorderSize = 0
        Me.bttnDemodViewer.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnDemodViewer.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnDemodViewer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnDemodViewer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnDemodViewer.ForeColor = System.Drawing.Color.White
        Me.bttnDemodViewer.Image = CType(resources.GetObject("bttnDemodViewer.Image"), System.Drawing.Image)
        Me.bttnDemodViewer.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.bttnDemodViewer.Location = New System.Drawing.Point(0, 395)
        Me.bttnDemodViewer.Name = "bttnDemodViewer"
        Me.bttnDemodViewer.Padding = New System.Windows.Forms.Padding(2)
        Me.bttnDemodViewer.Size = New System.Drawing.Size(106, 74)
        Me.bttnDemodViewer.TabIndex = 23
        Me.bttnDemodViewer.Tag = "True"
        Me.bttnDemodViewer.Text = "Demod Viewer"
        Me.bttnDemodViewer.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnDemodViewer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnDemodViewer, "4G/5G Demodulation Viewer")
        Me.bttnDemodViewer.UseVisualStyleBackColor = True
        '
        'bttnFMRadio
        '
        Me.bttnFMRadio.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnFMRadio.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnFMRadio.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnFMRadio.FlatAppearance.BorderSize = 0
        Me.bttnFMRadio.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnFMRadio.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnFMRadio.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnFMRadio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnFMRadio.ForeColor = System.Drawing.Color.White
        Me.bttnFMRadio.Image = CType(resources.GetObject("bttnFMRadio.Image"), System.Drawing.Image)
        Me.bttnFMRadio.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.bttnFMRadio.Location = New System.Drawing.Point(0, 321)
        Me.bttnFMRadio.Name = "bttnFMRadio"
        Me.bttnFMRadio.Padding = New System.Windows.Forms.Padding(2)
        Me.bttnFMRadio.Size = New System.Drawing.Size(106, 74)
        Me.bttnFMRadio.TabIndex = 11
        Me.bttnFMRadio.Tag = "True"
        Me.bttnFMRadio.Text = "Radio"
        Me.bttnFMRadio.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnFMRadio.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnFMRadio, "Radio Monitor - Stream IQ data to an audio file for playback.")
        Me.bttnFMRadio.UseVisualStyleBackColor = True
        '
        'bttnCrossPole
        '
        Me.bttnCrossPole.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnCrossPole.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnCrossPole.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnCrossPole.FlatAppearance.BorderSize = 0
        Me.bttnCrossPole.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnCrossPole.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnCrossPole.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCrossPole.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnCrossPole.ForeColor = System.Drawing.Color.White
        Me.bttnCrossPole.Image = CType(resources.GetObject("bttnCrossPole.Image"), System.Drawing.Image)
        Me.bttnCrossPole.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.bttnCrossPole.Location = New System.Drawing.Point(0, 247)
        Me.bttnCrossPole.Name = "bttnCrossPole"
        Me.bttnCrossPole.Padding = New System.Windows.Forms.Padding(2)
        Me.bttnCrossPole.Size = New System.Drawing.Size(106, 74)
        Me.bttnCrossPole.TabIndex = 6
        Me.bttnCrossPole.Tag = "True"
        Me.bttnCrossPole.Text = "Cross Pol"
        Me.bttnCrossPole.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnCrossPole.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnCrossPole, "Cross Polarization Measurement")
        Me.bttnCrossPole.UseVisualStyleBackColor = True
        '
        'bttnChannelOccupancy
        '
        Me.bttnChannelOccupancy.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnChannelOccupancy.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnChannelOccupancy.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnChannelOccupancy.FlatAppearance.BorderSize = 0
        Me.bttnChannelOccupancy.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnChannelOccupancy.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnChannelOccupancy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnChannelOccupancy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnChannelOccupancy.ForeColor = System.Drawing.Color.White
        Me.bttnChannelOccupancy.Image = CType(resources.GetObject("bttnChannelOccupancy.Image"), System.Drawing.Image)
        Me.bttnChannelOccupancy.Location = New System.Drawing.Point(0, 173)
        Me.bttnChannelOccupancy.Name = "bttnChannelOccupancy"
        Me.bttnChannelOccupancy.Size = New System.Drawing.Size(106, 74)
        Me.bttnChannelOccupancy.TabIndex = 3
        Me.bttnChannelOccupancy.Tag = "True"
        Me.bttnChannelOccupancy.Text = "Occupancy"
        Me.bttnChannelOccupancy.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnChannelOccupancy.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnChannelOccupancy, "Use historic data (from one or more databases) to generate an occupancy report ac" &
        "ross user defined channels.")
        Me.bttnChannelOccupancy.UseVisualStyleBackColor = True
        '
        'bttnTDoA
        '
        Me.bttnTDoA.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnTDoA.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnTDoA.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnTDoA.FlatAppearance.BorderSize = 0
        Me.bttnTDoA.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnTDoA.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnTDoA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnTDoA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnTDoA.ForeColor = System.Drawing.Color.White
        Me.bttnTDoA.Image = CType(resources.GetObject("bttnTDoA.Image"), System.Drawing.Image)
        Me.bttnTDoA.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.bttnTDoA.Location = New System.Drawing.Point(0, 99)
        Me.bttnTDoA.Name = "bttnTDoA"
        Me.bttnTDoA.Padding = New System.Windows.Forms.Padding(2)
        Me.bttnTDoA.Size = New System.Drawing.Size(106, 74)
        Me.bttnTDoA.TabIndex = 8
        Me.bttnTDoA.Tag = "True"
        Me.bttnTDoA.Text = "TDoA Locate"
        Me.bttnTDoA.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnTDoA.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnTDoA, "TDoA Locate - locate sources using Time Difference of Arrival (TDoA)")
        Me.bttnTDoA.UseVisualStyleBackColor = True
        '
        'bttnVisionLocate
        '
        Me.bttnVisionLocate.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnVisionLocate.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnVisionLocate.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnVisionLocate.FlatAppearance.BorderSize = 0
        Me.bttnVisionLocate.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnVisionLocate.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnVisionLocate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnVisionLocate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnVisionLocate.ForeColor = System.Drawing.Color.White
        Me.bttnVisionLocate.Image = CType(resources.GetObject("bttnVisionLocate.Image"), System.Drawing.Image)
        Me.bttnVisionLocate.Location = New System.Drawing.Point(0, 25)
        Me.bttnVisionLocate.Name = "bttnVisionLocate"
        Me.bttnVisionLocate.Size = New System.Drawing.Size(106, 74)
        Me.bttnVisionLocate.TabIndex = 2
        Me.bttnVisionLocate.Tag = "True"
        Me.bttnVisionLocate.Text = "PoA Locate"
        Me.bttnVisionLocate.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnVisionLocate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnVisionLocate, "Vision Locate - locate sources using Power of Arrival (PoA)")
        Me.bttnVisionLocate.UseVisualStyleBackColor = True
        '
        'bttnMeasurements
        '
        Me.bttnMeasurements.AutoEllipsis = True
        Me.bttnMeasurements.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.bttnMeasurements.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnMeasurements.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(23, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.bttnMeasurements.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(142, Byte), Integer))
        Me.bttnMeasurements.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnMeasurements.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnMeasurements.ForeColor = System.Drawing.Color.White
        Me.bttnMeasurements.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnMeasurements.Location = New System.Drawing.Point(0, 0)
        Me.bttnMeasurements.Name = "bttnMeasurements"
        Me.bttnMeasurements.Size = New System.Drawing.Size(106, 25)
        Me.bttnMeasurements.TabIndex = 22
        Me.bttnMeasurements.Text = "Measurements"
        Me.bttnMeasurements.UseVisualStyleBackColor = False
        '
        'pnlExpandApplications
        '
        Me.pnlExpandApplications.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlExpandApplications.Controls.Add(Me.bttnDBTraceViewer)
        Me.pnlExpandApplications.Controls.Add(Me.bttnTraceMonitor)
        Me.pnlExpandApplications.Controls.Add(Me.bttnFileViewer)
        Me.pnlExpandApplications.Controls.Add(Me.bttnPortScanner)
        Me.pnlExpandApplications.Controls.Add(Me.bttnApplications)
        Me.pnlExpandApplications.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlExpandApplications.Location = New System.Drawing.Point(1, 78)
        Me.pnlExpandApplications.Name = "pnlExpandApplications"
        Me.pnlExpandApplications.Size = New System.Drawing.Size(110, 130)
        Me.pnlExpandApplications.TabIndex = 9
        '
        'bttnDBTraceViewer
        '
        Me.bttnDBTraceViewer.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnDBTraceViewer.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnDBTraceViewer.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnDBTraceViewer.FlatAppearance.BorderSize = 0
        Me.bttnDBTraceViewer.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnDBTraceViewer.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnDBTraceViewer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnDBTraceViewer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnDBTraceViewer.ForeColor = System.Drawing.Color.White
        Me.bttnDBTraceViewer.Image = CType(resources.GetObject("bttnDBTraceViewer.Image"), System.Drawing.Image)
        Me.bttnDBTraceViewer.Location = New System.Drawing.Point(0, 247)
        Me.bttnDBTraceViewer.Name = "bttnDBTraceViewer"
        Me.bttnDBTraceViewer.Size = New System.Drawing.Size(106, 74)
        Me.bttnDBTraceViewer.TabIndex = 10
        Me.bttnDBTraceViewer.Tag = "True"
        Me.bttnDBTraceViewer.Text = "Trace Viewer"
        Me.bttnDBTraceViewer.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnDBTraceViewer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnDBTraceViewer, "Trace Viewer - Compare traces between channels")
        Me.bttnDBTraceViewer.UseVisualStyleBackColor = True
        '
        'bttnTraceMonitor
        '
        Me.bttnTraceMonitor.BackColor = System.Drawing.Color.Black
        Me.bttnTraceMonitor.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnTraceMonitor.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnTraceMonitor.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnTraceMonitor.FlatAppearance.BorderSize = 0
        Me.bttnTraceMonitor.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnTraceMonitor.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnTraceMonitor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnTraceMonitor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnTraceMonitor.ForeColor = System.Drawing.Color.White
        Me.bttnTraceMonitor.Image = CType(resources.GetObject("bttnTraceMonitor.Image"), System.Drawing.Image)
        Me.bttnTraceMonitor.Location = New System.Drawing.Point(0, 173)
        Me.bttnTraceMonitor.Name = "bttnTraceMonitor"
        Me.bttnTraceMonitor.Size = New System.Drawing.Size(106, 74)
        Me.bttnTraceMonitor.TabIndex = 1
        Me.bttnTraceMonitor.Tag = "True"
        Me.bttnTraceMonitor.Text = "Trace Monitor"
        Me.bttnTraceMonitor.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnTraceMonitor.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnTraceMonitor, "Vision Trace Monitor - View traces stored in the database")
        Me.bttnTraceMonitor.UseVisualStyleBackColor = False
        '
        'bttnFileViewer
        '
        Me.bttnFileViewer.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnFileViewer.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnFileViewer.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnFileViewer.FlatAppearance.BorderSize = 0
        Me.bttnFileViewer.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnFileViewer.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnFileViewer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnFileViewer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnFileViewer.ForeColor = System.Drawing.Color.White
        Me.bttnFileViewer.Image = CType(resources.GetObject("bttnFileViewer.Image"), System.Drawing.Image)
        Me.bttnFileViewer.Location = New System.Drawing.Point(0, 99)
        Me.bttnFileViewer.Name = "bttnFileViewer"
        Me.bttnFileViewer.Padding = New System.Windows.Forms.Padding(2)
        Me.bttnFileViewer.Size = New System.Drawing.Size(106, 74)
        Me.bttnFileViewer.TabIndex = 5
        Me.bttnFileViewer.Tag = "True"
        Me.bttnFileViewer.Text = "Scan Viewer"
        Me.bttnFileViewer.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnFileViewer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnFileViewer, "Scan Viewer - View data files from the High-Speed Port Scanner")
        Me.bttnFileViewer.UseVisualStyleBackColor = True
        '
        'bttnPortScanner
        '
        Me.bttnPortScanner.ContextMenuStrip = Me.ContextMenuStrip1
        Me.bttnPortScanner.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnPortScanner.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.bttnPortScanner.FlatAppearance.BorderSize = 0
        Me.bttnPortScanner.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.bttnPortScanner.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.bttnPortScanner.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnPortScanner.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnPortScanner.ForeColor = System.Drawing.Color.White
        Me.bttnPortScanner.Image = CType(resources.GetObject("bttnPortScanner.Image"), System.Drawing.Image)
        Me.bttnPortScanner.Location = New System.Drawing.Point(0, 25)
        Me.bttnPortScanner.Name = "bttnPortScanner"
        Me.bttnPortScanner.Size = New System.Drawing.Size(106, 74)
        Me.bttnPortScanner.TabIndex = 4
        Me.bttnPortScanner.Tag = "True"
        Me.bttnPortScanner.Text = "Port Scanner"
        Me.bttnPortScanner.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnPortScanner.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.bttnPortScanner, "High-Speed Port Scanner - Capture sweep trace data from one or more remote monito" &
        "rs.")
        Me.bttnPortScanner.UseVisualStyleBackColor = True
        '
        'bttnApplications
        '
        Me.bttnApplications.AutoEllipsis = True
        Me.bttnApplications.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.bttnApplications.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnApplications.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(23, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.bttnApplications.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(142, Byte), Integer))
        Me.bttnApplications.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnApplications.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnApplications.ForeColor = System.Drawing.Color.White
        Me.bttnApplications.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnApplications.Location = New System.Drawing.Point(0, 0)
        Me.bttnApplications.Name = "bttnApplications"
        Me.bttnApplications.Size = New System.Drawing.Size(106, 25)
        Me.bttnApplications.TabIndex = 22
        Me.bttnApplications.Text = "Applications"
        Me.bttnApplications.UseVisualStyleBackColor = False
        '
        'pnlExpandFavorites
        '
        Me.pnlExpandFavorites.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlExpandFavorites.Controls.Add(Me.bttnFavorites)
        Me.pnlExpandFavorites.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlExpandFavorites.Location = New System.Drawing.Point(1, 1)
        Me.pnlExpandFavorites.Name = "pnlExpandFavorites"
        Me.pnlExpandFavorites.Size = New System.Drawing.Size(110, 77)
        Me.pnlExpandFavorites.TabIndex = 0
        '
        'bttnFavorites
        '
        Me.bttnFavorites.AutoEllipsis = True
        Me.bttnFavorites.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.bttnFavorites.Dock = System.Windows.Forms.DockStyle.Top
        Me.bttnFavorites.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(23, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.bttnFavorites.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(142, Byte), Integer))
        Me.bttnFavorites.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnFavorites.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnFavorites.ForeColor = System.Drawing.Color.White
        Me.bttnFavorites.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnFavorites.Location = New System.Drawing.Point(0, 0)
        Me.bttnFavorites.Name = "bttnFavorites"
        Me.bttnFavorites.Size = New System.Drawing.Size(106, 25)
        Me.bttnFavorites.TabIndex = 21
        Me.bttnFavorites.Text = "Favorites"
        Me.bttnFavorites.UseVisualStyleBackColor = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Checked")
        Me.ImageList1.Images.SetKeyName(1, "Off")
        Me.ImageList1.Images.SetKeyName(2, "Yellow")
        Me.ImageList1.Images.SetKeyName(3, "Green")
        Me.ImageList1.Images.SetKeyName(4, "Maximize")
        Me.ImageList1.Images.SetKeyName(5, "Restore")
        Me.ImageList1.Images.SetKeyName(6, "Red")
        Me.ImageList1.Images.SetKeyName(7, "Play")
        Me.ImageList1.Images.SetKeyName(8, "Stop")
        Me.ImageList1.Images.SetKeyName(9, "lightbulb")
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.Controls.Add(Me.chkDockChild)
        Me.pnlTitleBar.Controls.Add(Me.bttnProgramHelp)
        Me.pnlTitleBar.Controls.Add(Me.bttnWindowScreenShot)
        Me.pnlTitleBar.Controls.Add(Me.bttnCloseApplication)
        Me.pnlTitleBar.Controls.Add(Me.bttnMaximizeApplication)
        Me.pnlTitleBar.Controls.Add(Me.bttnMinimizeApplication)
        Me.pnlTitleBar.Controls.Add(Me.lblTitleBar)
        Me.pnlTitleBar.Controls.Add(Me.PictureBox1)
        Me.pnlTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleBar.Location = New System.Drawing.Point(2, 2)
        Me.pnlTitleBar.Name = "pnlTitleBar"
        Me.pnlTitleBar.Size = New System.Drawing.Size(1176, 22)
        Me.pnlTitleBar.TabIndex = 0
        '
        'chkDockChild
        '
        Me.chkDockChild.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDockChild.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkDockChild.AutoSize = True
        Me.chkDockChild.Enabled = False
        Me.chkDockChild.FlatAppearance.BorderSize = 0
        Me.chkDockChild.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.chkDockChild.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.chkDockChild.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.chkDockChild.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkDockChild.Image = CType(resources.GetObject("chkDockChild.Image"), System.Drawing.Image)
        Me.chkDockChild.Location = New System.Drawing.Point(994, -1)
        Me.chkDockChild.Name = "chkDockChild"
        Me.chkDockChild.Size = New System.Drawing.Size(24, 22)
        Me.chkDockChild.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.chkDockChild, "Popout active window")
        Me.chkDockChild.UseVisualStyleBackColor = True
        '
        'bttnProgramHelp
        '
        Me.bttnProgramHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnProgramHelp.FlatAppearance.BorderSize = 0
        Me.bttnProgramHelp.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnProgramHelp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnProgramHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnProgramHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnProgramHelp.ForeColor = System.Drawing.Color.White
        Me.bttnProgramHelp.Location = New System.Drawing.Point(1061, -2)
        Me.bttnProgramHelp.Name = "bttnProgramHelp"
        Me.bttnProgramHelp.Size = New System.Drawing.Size(25, 24)
        Me.bttnProgramHelp.TabIndex = 5
        Me.bttnProgramHelp.Text = "?"
        Me.bttnProgramHelp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.bttnProgramHelp, "Program Help")
        Me.bttnProgramHelp.UseVisualStyleBackColor = True
        '
        'bttnWindowScreenShot
        '
        Me.bttnWindowScreenShot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnWindowScreenShot.FlatAppearance.BorderSize = 0
        Me.bttnWindowScreenShot.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnWindowScreenShot.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnWindowScreenShot.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnWindowScreenShot.Image = CType(resources.GetObject("bttnWindowScreenShot.Image"), System.Drawing.Image)
        Me.bttnWindowScreenShot.Location = New System.Drawing.Point(1028, -2)
        Me.bttnWindowScreenShot.Name = "bttnWindowScreenShot"
        Me.bttnWindowScreenShot.Size = New System.Drawing.Size(27, 24)
        Me.bttnWindowScreenShot.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.bttnWindowScreenShot, "Window image capture to Windows clipboard")
        Me.bttnWindowScreenShot.UseVisualStyleBackColor = True
        '
        'bttnCloseApplication
        '
        Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
        Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"), System.Drawing.Image)
        Me.bttnCloseApplication.Location = New System.Drawing.Point(1148, -3)
        Me.bttnCloseApplication.Name = "bttnCloseApplication"
        Me.bttnCloseApplication.Size = New System.Drawing.Size(27, 24)
        Me.bttnCloseApplication.TabIndex = 3
        Me.bttnCloseApplication.UseVisualStyleBackColor = True
        '
        'bttnMaximizeApplication
        '
        Me.bttnMaximizeApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnMaximizeApplication.FlatAppearance.BorderSize = 0
        Me.bttnMaximizeApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnMaximizeApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnMaximizeApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnMaximizeApplication.ImageIndex = 4
        Me.bttnMaximizeApplication.ImageList = Me.ImageList1
        Me.bttnMaximizeApplication.Location = New System.Drawing.Point(1120, -3)
        Me.bttnMaximizeApplication.Name = "bttnMaximizeApplication"
        Me.bttnMaximizeApplication.Size = New System.Drawing.Size(27, 24)
        Me.bttnMaximizeApplication.TabIndex = 2
        Me.bttnMaximizeApplication.UseVisualStyleBackColor = True
        '
        'bttnMinimizeApplication
        '
        Me.bttnMinimizeApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnMinimizeApplication.FlatAppearance.BorderSize = 0
        Me.bttnMinimizeApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnMinimizeApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnMinimizeApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnMinimizeApplication.Image = CType(resources.GetObject("bttnMinimizeApplication.Image"), System.Drawing.Image)
        Me.bttnMinimizeApplication.Location = New System.Drawing.Point(1093, -3)
        Me.bttnMinimizeApplication.Name = "bttnMinimizeApplication"
        Me.bttnMinimizeApplication.Size = New System.Drawing.Size(25, 24)
        Me.bttnMinimizeApplication.TabIndex = 1
        Me.bttnMinimizeApplication.UseVisualStyleBackColor = True
        '
        'lblTitleBar
        '
        Me.lblTitleBar.AutoSize = True
        Me.lblTitleBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleBar.ForeColor = System.Drawing.Color.White
        Me.lblTitleBar.Location = New System.Drawing.Point(28, 3)
        Me.lblTitleBar.Name = "lblTitleBar"
        Me.lblTitleBar.Size = New System.Drawing.Size(212, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "MX280001A - Vision Software Suite"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Black
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(26, 22)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'pnlProgressBar
        '
        Me.pnlProgressBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlProgressBar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlProgressBar.Controls.Add(Me.pbarWrapperProgress)
        Me.pnlProgressBar.Location = New System.Drawing.Point(812, 28)
        Me.pnlProgressBar.Name = "pnlProgressBar"
        Me.pnlProgressBar.Size = New System.Drawing.Size(160, 18)
        Me.pnlProgressBar.TabIndex = 17
        '
        'pbarWrapperProgress
        '
        Me.pbarWrapperProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbarWrapperProgress.Location = New System.Drawing.Point(0, 0)
        Me.pbarWrapperProgress.Name = "pbarWrapperProgress"
        Me.pbarWrapperProgress.Size = New System.Drawing.Size(156, 14)
        Me.pbarWrapperProgress.TabIndex = 16
        '
        'pnlWrapperFileInfo
        '
        Me.pnlWrapperFileInfo.AllowDrop = True
        Me.pnlWrapperFileInfo.BackColor = System.Drawing.SystemColors.Control
        Me.pnlWrapperFileInfo.Controls.Add(Me.lblWrapperFileSize)
        Me.pnlWrapperFileInfo.Controls.Add(Me.lblWrapperFileDate)
        Me.pnlWrapperFileInfo.Controls.Add(Me.lblWrapperFilename)
        Me.pnlWrapperFileInfo.Controls.Add(Me.Label1)
        Me.pnlWrapperFileInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlWrapperFileInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlWrapperFileInfo.Location = New System.Drawing.Point(114, 48)
        Me.pnlWrapperFileInfo.Name = "pnlWrapperFileInfo"
        Me.pnlWrapperFileInfo.Size = New System.Drawing.Size(1064, 27)
        Me.pnlWrapperFileInfo.TabIndex = 5
        '
        'lblWrapperFileSize
        '
        Me.lblWrapperFileSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWrapperFileSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWrapperFileSize.Location = New System.Drawing.Point(985, 6)
        Me.lblWrapperFileSize.Name = "lblWrapperFileSize"
        Me.lblWrapperFileSize.Size = New System.Drawing.Size(75, 16)
        Me.lblWrapperFileSize.TabIndex = 3
        Me.lblWrapperFileSize.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.lblWrapperFileSize, "IQ data file size")
        '
        'lblWrapperFileDate
        '
        Me.lblWrapperFileDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWrapperFileDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWrapperFileDate.Location = New System.Drawing.Point(861, 6)
        Me.lblWrapperFileDate.Name = "lblWrapperFileDate"
        Me.lblWrapperFileDate.Size = New System.Drawing.Size(123, 16)
        Me.lblWrapperFileDate.TabIndex = 2
        Me.lblWrapperFileDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.lblWrapperFileDate, "IQ data file last modified data")
        '
        'lblWrapperFilename
        '
        Me.lblWrapperFilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWrapperFilename.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWrapperFilename.Location = New System.Drawing.Point(65, 6)
        Me.lblWrapperFilename.Name = "lblWrapperFilename"
        Me.lblWrapperFilename.Size = New System.Drawing.Size(795, 16)
        Me.lblWrapperFilename.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Database:"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.MenuBar
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem, Me.MapToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(114, 24)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(5, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1064, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenDatabaseLocationToolStripMenuItem, Me.SetDatabaseRootFolderToolStripMenuItem, Me.ToolStripSeparator5, Me.OpenChannelListToolStripMenuItem, Me.SaveWindowListToolStripMenuItem, Me.sepBarTraceViewer, Me.RecentIQFilesToolStripMenuItem, Me.ToolStripSeparator7, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.MergeIndex = 0
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenDatabaseLocationToolStripMenuItem
        '
        Me.OpenDatabaseLocationToolStripMenuItem.Image = CType(resources.GetObject("OpenDatabaseLocationToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenDatabaseLocationToolStripMenuItem.MergeIndex = 0
        Me.OpenDatabaseLocationToolStripMenuItem.Name = "OpenDatabaseLocationToolStripMenuItem"
        Me.OpenDatabaseLocationToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.OpenDatabaseLocationToolStripMenuItem.Text = "Open Database"
        '
        'SetDatabaseRootFolderToolStripMenuItem
        '
        Me.SetDatabaseRootFolderToolStripMenuItem.Image = CType(resources.GetObject("SetDatabaseRootFolderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SetDatabaseRootFolderToolStripMenuItem.MergeIndex = 1
        Me.SetDatabaseRootFolderToolStripMenuItem.Name = "SetDatabaseRootFolderToolStripMenuItem"
        Me.SetDatabaseRootFolderToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.SetDatabaseRootFolderToolStripMenuItem.Text = "Set Database Root Folder"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.MergeIndex = 2
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(202, 6)
        '
        'OpenChannelListToolStripMenuItem
        '
        Me.OpenChannelListToolStripMenuItem.Image = CType(resources.GetObject("OpenChannelListToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenChannelListToolStripMenuItem.MergeIndex = 13
        Me.OpenChannelListToolStripMenuItem.Name = "OpenChannelListToolStripMenuItem"
        Me.OpenChannelListToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.OpenChannelListToolStripMenuItem.Text = "Open Window List"
        Me.OpenChannelListToolStripMenuItem.Visible = False
        '
        'SaveWindowListToolStripMenuItem
        '
        Me.SaveWindowListToolStripMenuItem.Image = CType(resources.GetObject("SaveWindowListToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveWindowListToolStripMenuItem.MergeIndex = 14
        Me.SaveWindowListToolStripMenuItem.Name = "SaveWindowListToolStripMenuItem"
        Me.SaveWindowListToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.SaveWindowListToolStripMenuItem.Text = "Save Window List"
        Me.SaveWindowListToolStripMenuItem.Visible = False
        '
        'sepBarTraceViewer
        '
        Me.sepBarTraceViewer.MergeIndex = 15
        Me.sepBarTraceViewer.Name = "sepBarTraceViewer"
        Me.sepBarTraceViewer.Size = New System.Drawing.Size(202, 6)
        Me.sepBarTraceViewer.Visible = False
        '
        'RecentIQFilesToolStripMenuItem
        '
        Me.RecentIQFilesToolStripMenuItem.Image = CType(resources.GetObject("RecentIQFilesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RecentIQFilesToolStripMenuItem.MergeIndex = 19
        Me.RecentIQFilesToolStripMenuItem.Name = "RecentIQFilesToolStripMenuItem"
        Me.RecentIQFilesToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.RecentIQFilesToolStripMenuItem.Text = "Recent Databases"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.MergeIndex = 20
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(202, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = CType(resources.GetObject("ExitToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExitToolStripMenuItem.MergeIndex = 30
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewModeToolStripMenuItem, Me.ToolStripSeparator9, Me.SynchronizeTracesToolStripMenuItem, Me.ToolStripSeparator8, Me.ArrangeWindowsToolStripMenuItem})
        Me.ViewToolStripMenuItem.MergeIndex = 3
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ViewToolStripMenuItem.Text = "View"
        Me.ViewToolStripMenuItem.Visible = False
        '
        'ViewModeToolStripMenuItem
        '
        Me.ViewModeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TraceViewToolStripMenuItem, Me.SpectrogramViewToolStripMenuItem, Me.LiveViewToolStripMenuItem})
        Me.ViewModeToolStripMenuItem.Image = CType(resources.GetObject("ViewModeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewModeToolStripMenuItem.Name = "ViewModeToolStripMenuItem"
        Me.ViewModeToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.ViewModeToolStripMenuItem.Text = "View Mode"
        '
        'TraceViewToolStripMenuItem
        '
        Me.TraceViewToolStripMenuItem.Image = CType(resources.GetObject("TraceViewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.TraceViewToolStripMenuItem.Name = "TraceViewToolStripMenuItem"
        Me.TraceViewToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.TraceViewToolStripMenuItem.Text = "Trace View"
        '
        'SpectrogramViewToolStripMenuItem
        '
        Me.SpectrogramViewToolStripMenuItem.Image = CType(resources.GetObject("SpectrogramViewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SpectrogramViewToolStripMenuItem.Name = "SpectrogramViewToolStripMenuItem"
        Me.SpectrogramViewToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.SpectrogramViewToolStripMenuItem.Text = "Spectrogram View"
        '
        'LiveViewToolStripMenuItem
        '
        Me.LiveViewToolStripMenuItem.Image = CType(resources.GetObject("LiveViewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LiveViewToolStripMenuItem.Name = "LiveViewToolStripMenuItem"
        Me.LiveViewToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.LiveViewToolStripMenuItem.Text = "Live View"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(171, 6)
        '
        'SynchronizeTracesToolStripMenuItem
        '
        Me.SynchronizeTracesToolStripMenuItem.Image = CType(resources.GetObject("SynchronizeTracesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SynchronizeTracesToolStripMenuItem.Name = "SynchronizeTracesToolStripMenuItem"
        Me.SynchronizeTracesToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.SynchronizeTracesToolStripMenuItem.Text = "Synchronize Traces"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(171, 6)
        '
        'ArrangeWindowsToolStripMenuItem
        '
        Me.ArrangeWindowsToolStripMenuItem.Image = CType(resources.GetObject("ArrangeWindowsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ArrangeWindowsToolStripMenuItem.Name = "ArrangeWindowsToolStripMenuItem"
        Me.ArrangeWindowsToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.ArrangeWindowsToolStripMenuItem.Text = "Arrange Windows"
        '
        'MapToolStripMenuItem
        '
        Me.MapToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadMapFileToolStripMenuItem, Me.ExistingMapFilesToolStripMenuItem})
        Me.MapToolStripMenuItem.MergeIndex = 4
        Me.MapToolStripMenuItem.Name = "MapToolStripMenuItem"
        Me.MapToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.MapToolStripMenuItem.Text = "Map"
        '
        'LoadMapFileToolStripMenuItem
        '
        Me.LoadMapFileToolStripMenuItem.Name = "LoadMapFileToolStripMenuItem"
        Me.LoadMapFileToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.LoadMapFileToolStripMenuItem.Text = "Load Map"
        '
        'ExistingMapFilesToolStripMenuItem
        '
        Me.ExistingMapFilesToolStripMenuItem.Name = "ExistingMapFilesToolStripMenuItem"
        Me.ExistingMapFilesToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.ExistingMapFilesToolStripMenuItem.Text = "Existing Maps"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewHelpToolStripMenuItem, Me.ToolStripSeparator1, Me.SpectrumAnalyzerInformationAndSupportToolStripMenuItem, Me.ToolStripSeparator2, Me.CheckOnlineForApplicationUpdatesToolStripMenuItem, Me.ToolStripSeparator3, Me.AboutVectorSignalAnalysisToolStripMenuItem})
        Me.HelpToolStripMenuItem.MergeIndex = 10
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ViewHelpToolStripMenuItem
        '
        Me.ViewHelpToolStripMenuItem.Image = CType(resources.GetObject("ViewHelpToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewHelpToolStripMenuItem.Name = "ViewHelpToolStripMenuItem"
        Me.ViewHelpToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.ViewHelpToolStripMenuItem.Size = New System.Drawing.Size(307, 22)
        Me.ViewHelpToolStripMenuItem.Text = "View Help (MX280001A User's Guide)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(304, 6)
        '
        'SpectrumAnalyzerInformationAndSupportToolStripMenuItem
        '
        Me.SpectrumAnalyzerInformationAndSupportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFieldMasterHomepage, Me.menuFieldMasterProHomepage, Me.menuSiteMasterHomepage, Me.menuGuillotineHomepage, Me.menuSleepyHollowHomepage})
        Me.SpectrumAnalyzerInformationAndSupportToolStripMenuItem.Name = "SpectrumAnalyzerInformationAndSupportToolStripMenuItem"
        Me.SpectrumAnalyzerInformationAndSupportToolStripMenuItem.Size = New System.Drawing.Size(307, 22)
        Me.SpectrumAnalyzerInformationAndSupportToolStripMenuItem.Text = "Spectrum Analyzer Information and Support"
        '
        'menuFieldMasterHomepage
        '
        Me.menuFieldMasterHomepage.Image = CType(resources.GetObject("menuFieldMasterHomepage.Image"), System.Drawing.Image)
        Me.menuFieldMasterHomepage.Name = "menuFieldMasterHomepage"
        Me.menuFieldMasterHomepage.Size = New System.Drawing.Size(341, 22)
        Me.menuFieldMasterHomepage.Tag = "https://www.vendor.example/en-us/test-measurement/products/ms2080a"
        Me.menuFieldMasterHomepage.Text = "MS2080A - Field Master Homepage"
        '
        'menuFieldMasterProHomepage
        '
        Me.menuFieldMasterProHomepage.Name = "menuFieldMasterProHomepage"
        Me.menuFieldMasterProHomepage.Size = New System.Drawing.Size(341, 22)
        Me.menuFieldMasterProHomepage.Tag = "https://www.vendor.example/en-us/test-measurement/products/ms2090a"
        Me.menuFieldMasterProHomepage.Text = "MS2090A - Field Master Pro Homepage"
        '
        'menuSiteMasterHomepage
        '
        Me.menuSiteMasterHomepage.Name = "menuSiteMasterHomepage"
        Me.menuSiteMasterHomepage.Size = New System.Drawing.Size(341, 22)
        Me.menuSiteMasterHomepage.Tag = "https://www.vendor.example/en-us/test-measurement/products/ms208xa"
        Me.menuSiteMasterHomepage.Text = "MS2089A - Site Master Homepage"
        '
        'menuGuillotineHomepage
        '
        Me.menuGuillotineHomepage.Image = CType(resources.GetObject("menuGuillotineHomepage.Image"), System.Drawing.Image)
        Me.menuGuillotineHomepage.Name = "menuGuillotineHomepage"
        Me.menuGuillotineHomepage.Size = New System.Drawing.Size(341, 22)
        Me.menuGuillotineHomepage.Tag = "https://www.vendor.example/en-us/test-measurement/products/ms2720xa"
        Me.menuGuillotineHomepage.Text = "Remote Spectrum Monitor MS2720xA Hompepage"
        '
        'menuSleepyHollowHomepage
        '
        Me.menuSleepyHollowHomepage.Image = CType(resources.GetObject("menuSleepyHollowHomepage.Image"), System.Drawing.Image)
        Me.menuSleepyHollowHomepage.Name = "menuSleepyHollowHomepage"
        Me.menuSleepyHollowHomepage.Size = New System.Drawing.Size(341, 22)
        Me.menuSleepyHollowHomepage.Tag = "https://www.vendor.example/en-us/test-measurement/products/ms27101a"
        Me.menuSleepyHollowHomepage.Text = "Remote Spectrum Monitor MS2710xA Hompepage"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(304, 6)
        '
        'CheckOnlineForApplicationUpdatesToolStripMenuItem
        '
        Me.CheckOnlineForApplicationUpdatesToolStripMenuItem.Image = CType(resources.GetObject("CheckOnlineForApplicationUpdatesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CheckOnlineForApplicationUpdatesToolStripMenuItem.Name = "CheckOnlineForApplicationUpdatesToolStripMenuItem"
        Me.CheckOnlineForApplicationUpdatesToolStripMenuItem.Size = New System.Drawing.Size(307, 22)
        Me.CheckOnlineForApplicationUpdatesToolStripMenuItem.Text = "Check Online for Application Updates"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(304, 6)
        '
        'AboutVectorSignalAnalysisToolStripMenuItem
        '
        Me.AboutVectorSignalAnalysisToolStripMenuItem.Image = CType(resources.GetObject("AboutVectorSignalAnalysisToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AboutVectorSignalAnalysisToolStripMenuItem.Name = "AboutVectorSignalAnalysisToolStripMenuItem"
        Me.AboutVectorSignalAnalysisToolStripMenuItem.Size = New System.Drawing.Size(307, 22)
        Me.AboutVectorSignalAnalysisToolStripMenuItem.Text = "About Vision Software Suite"
        '
        'lblActiveApplication
        '
        Me.lblActiveApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblActiveApplication.BackColor = System.Drawing.Color.White
        Me.lblActiveApplication.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblActiveApplication.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActiveApplication.ForeColor = System.Drawing.Color.Black
        Me.lblActiveApplication.Location = New System.Drawing.Point(978, 25)
        Me.lblActiveApplication.Name = "lblActiveApplication"
        Me.lblActiveApplication.Size = New System.Drawing.Size(198, 21)
        Me.lblActiveApplication.TabIndex = 4
        Me.lblActiveApplication.Text = "Vision Software Suite"
        Me.lblActiveApplication.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWarningMessage
        '
        Me.lblWarningMessage.AutoSize = True
        Me.lblWarningMessage.BackColor = System.Drawing.SystemColors.MenuBar
        Me.lblWarningMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarningMessage.ForeColor = System.Drawing.Color.Red
        Me.lblWarningMessage.Location = New System.Drawing.Point(467, 28)
        Me.lblWarningMessage.Name = "lblWarningMessage"
        Me.lblWarningMessage.Size = New System.Drawing.Size(162, 15)
        Me.lblWarningMessage.TabIndex = 3
        Me.lblWarningMessage.Text = "Press Escape to Cancel."
        Me.lblWarningMessage.Visible = False
        '
        'DongleTimer
        '
        Me.DongleTimer.Interval = 500
        '
        'frmWrapper
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1180, 809)
        Me.Controls.Add(Me.pnlProgressBar)
        Me.Controls.Add(Me.lblWarningMessage)
        Me.Controls.Add(Me.lblActiveApplication)
        Me.Controls.Add(Me.pnlWrapperFileInfo)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(1180, 724)
        Me.Name = "frmWrapper"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Text = "MX280001A - Vision Software Suite"
        Me.Panel1.ResumeLayout(False)
        Me.pnlExpandUtiliies.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.pnlExpandMeasurements.ResumeLayout(False)
        Me.pnlExpandApplications.ResumeLayout(False)
        Me.pnlExpandFavorites.ResumeLayout(False)
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProgressBar.ResumeLayout(False)
        Me.pnlWrapperFileInfo.ResumeLayout(False)
        Me.pnlWrapperFileInfo.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
