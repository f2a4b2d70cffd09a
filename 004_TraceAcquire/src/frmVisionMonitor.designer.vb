Partial Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVisionMonitor))
        Me.SystemTrayIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.SystemTrayContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewSchedulerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.StartDataCollectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopDataCollectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SweepOnceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrimTracesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.DisregardBusyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UsePingToVerifyRemoteMonitorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.LaunchVisionAcquireOnPCStartupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtDBPath = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.bttnDBCompress = New System.Windows.Forms.Button()
        Me.bttnDBArchive = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.bttnDeleteContact = New System.Windows.Forms.Button()
        Me.bttnCreateReport = New System.Windows.Forms.Button()
        Me.bttnSetup = New System.Windows.Forms.Button()
        Me.emailAddressList = New ComponentOwl.BetterListView.BetterListView()
        Me.blvcEmails = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.blvcDaily = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.blvcWeekly = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bttnTestContact = New System.Windows.Forms.Button()
        Me.bttnAddContact = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkRemoveStaleTraces = New System.Windows.Forms.CheckBox()
        Me.chkMonitoring = New System.Windows.Forms.CheckBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TimerGetAllTraces = New System.Windows.Forms.Timer(Me.components)
        Me.updownThreadCount = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblProcessorCount = New System.Windows.Forms.Label()
        Me.lblProcessStatus = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.bttnSetDBPath = New System.Windows.Forms.Button()
        Me.comboSweepPeriod = New System.Windows.Forms.ComboBox()
        Me.bttnSweepOnce = New System.Windows.Forms.Button()
        Me.bttnTrimTraces = New System.Windows.Forms.Button()
        Me.bttnViewLog = New System.Windows.Forms.Button()
        Me.bttnProgramHelp = New System.Windows.Forms.Button()
        Me.bttnScheduler = New System.Windows.Forms.Button()
        Me.chkAutoArchiveLog = New System.Windows.Forms.CheckBox()
        Me.comboArchivePeriod = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblInUseLED = New System.Windows.Forms.Label()
        Me.lblOffLineLED = New System.Windows.Forms.Label()
        Me.TimerDBSchedule = New System.Windows.Forms.Timer(Me.components)
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanelAutoArchiveSettings = New System.Windows.Forms.FlowLayoutPanel()
        Me.comboArchiveMode = New System.Windows.Forms.ComboBox()
        Me.lblArchiveEvery = New System.Windows.Forms.Label()
        Me.lblArchiveTime = New System.Windows.Forms.Label()
        Me.updownAutoArchiveSizeValue = New System.Windows.Forms.NumericUpDown()
        Me.comboAutoArchiveSizeUnit = New System.Windows.Forms.ComboBox()
        Me.SystemTrayContextMenuStrip.SuspendLayout
        Me.GroupBox2.SuspendLayout
        CType(Me.emailAddressList,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.updownThreadCount,System.ComponentModel.ISupportInitialize).BeginInit
        Me.Panel1.SuspendLayout
        Me.pnlTitleBar.SuspendLayout
        CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.Panel2.SuspendLayout
        Me.GroupBox1.SuspendLayout
        Me.FlowLayoutPanelAutoArchiveSettings.SuspendLayout
        CType(Me.updownAutoArchiveSizeValue,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'SystemTrayIcon
        '
        Me.SystemTrayIcon.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.SystemTrayIcon.BalloonTipText = "Rendalor - Vision Monitoring"
        Me.SystemTrayIcon.BalloonTipTitle = "Rendalor - Vision Monitoring"
        Me.SystemTrayIcon.ContextMenuStrip = Me.SystemTrayContextMenuStrip
        Me.SystemTrayIcon.Icon = CType(resources.GetObject("SystemTrayIcon.Icon"),System.Drawing.Icon)
        Me.SystemTrayIcon.Text = "Rendalor - Vision Acquire"
        Me.SystemTrayIcon.Visible = true
        '
        'SystemTrayContextMenuStrip
        '
        Me.SystemTrayContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowToolStripMenuItem, Me.ToolStripSeparator4, Me.ViewLogToolStripMenuItem, Me.ViewSchedulerToolStripMenuItem, Me.ToolStripSeparator3, Me.StartDataCollectionToolStripMenuItem, Me.StopDataCollectionToolStripMenuItem, Me.ToolStripSeparator2, Me.SweepOnceToolStripMenuItem, Me.TrimTracesToolStripMenuItem, Me.ToolStripSeparator7, Me.DisregardBusyToolStripMenuItem, Me.UsePingToVerifyRemoteMonitorsToolStripMenuItem, Me.ToolStripSeparator6, Me.LaunchVisionAcquireOnPCStartupToolStripMenuItem, Me.ToolStripSeparator1, Me.ExitToolStripMenuItem})
        Me.SystemTrayContextMenuStrip.Name = "ContextMenuStrip1"
        Me.SystemTrayContextMenuStrip.Size = New System.Drawing.Size(268, 282)
        '
        'ShowToolStripMenuItem
        '
        Me.ShowToolStripMenuItem.Image = CType(resources.GetObject("ShowToolStripMenuItem.Image"),System.Drawing.Image)
        Me.ShowToolStripMenuItem.Name = "ShowToolStripMenuItem"
        Me.ShowToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.ShowToolStripMenuItem.Text = "Show Vision Acquire"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(264, 6)
        '
        'ViewLogToolStripMenuItem
        '
        Me.ViewLogToolStripMenuItem.Image = CType(resources.GetObject("ViewLogToolStripMenuItem.Image"),System.Drawing.Image)
        Me.ViewLogToolStripMenuItem.Name = "ViewLogToolStripMenuItem"
        Me.ViewLogToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.ViewLogToolStripMenuItem.Text = "View Log"
        '
        'ViewSchedulerToolStripMenuItem
        '
        Me.ViewSchedulerToolStripMenuItem.Image = CType(resources.GetObject("ViewSchedulerToolStripMenuItem.Image"),System.Drawing.Image)
        Me.ViewSchedulerToolStripMenuItem.Name = "ViewSchedulerToolStripMenuItem"
        Me.ViewSchedulerToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.ViewSchedulerToolStripMenuItem.Text = "View Scheduler"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(264, 6)
        '
        'StartDataCollectionToolStripMenuItem
        '
        Me.StartDataCollectionToolStripMenuItem.Image = My.Resources.Resources.play_icon
        Me.StartDataCollectionToolStripMenuItem.Name = "StartDataCollectionToolStripMenuItem"
        Me.StartDataCollectionToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.StartDataCollectionToolStripMenuItem.Text = "Sweep Monitors"
        '
        'StopDataCollectionToolStripMenuItem
        '
        Me.StopDataCollectionToolStripMenuItem.Image = My.Resources.Resources.stop_icon
        Me.StopDataCollectionToolStripMenuItem.Name = "StopDataCollectionToolStripMenuItem"
        Me.StopDataCollectionToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.StopDataCollectionToolStripMenuItem.Text = "Stop Sweeping"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(264, 6)
        '
        'SweepOnceToolStripMenuItem
        '
        Me.SweepOnceToolStripMenuItem.Image = CType(resources.GetObject("SweepOnceToolStripMenuItem.Image"),System.Drawing.Image)
        Me.SweepOnceToolStripMenuItem.Name = "SweepOnceToolStripMenuItem"
        Me.SweepOnceToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.SweepOnceToolStripMenuItem.Text = "Sweep Once"
        '
        'TrimTracesToolStripMenuItem
        '
        Me.TrimTracesToolStripMenuItem.Image = CType(resources.GetObject("TrimTracesToolStripMenuItem.Image"),System.Drawing.Image)
        Me.TrimTracesToolStripMenuItem.Name = "TrimTracesToolStripMenuItem"
        Me.TrimTracesToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.TrimTracesToolStripMenuItem.Text = "Trim Old Traces"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(264, 6)
        '
        'DisregardBusyToolStripMenuItem
        '
        Me.DisregardBusyToolStripMenuItem.Name = "DisregardBusyToolStripMenuItem"
        Me.DisregardBusyToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.DisregardBusyToolStripMenuItem.Text = "Disregard 'Busy' on remote monitors"
        '
        'UsePingToVerifyRemoteMonitorsToolStripMenuItem
        '
        Me.UsePingToVerifyRemoteMonitorsToolStripMenuItem.Name = "UsePingToVerifyRemoteMonitorsToolStripMenuItem"
        Me.UsePingToVerifyRemoteMonitorsToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.UsePingToVerifyRemoteMonitorsToolStripMenuItem.Text = "Use 'Ping' to verify Remote Monitors"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(264, 6)
        '
        'LaunchVisionAcquireOnPCStartupToolStripMenuItem
        '
        Me.LaunchVisionAcquireOnPCStartupToolStripMenuItem.Name = "LaunchVisionAcquireOnPCStartupToolStripMenuItem"
        Me.LaunchVisionAcquireOnPCStartupToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.LaunchVisionAcquireOnPCStartupToolStripMenuItem.Tag = "Set Program to Run Automatically"
        Me.LaunchVisionAcquireOnPCStartupToolStripMenuItem.Text = "Set Program to Run Automatically"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(264, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'txtDBPath
        '
        Me.txtDBPath.Location = New System.Drawing.Point(97, 280)
        Me.txtDBPath.Name = "txtDBPath"
        Me.txtDBPath.ReadOnly = true
        Me.txtDBPath.Size = New System.Drawing.Size(440, 20)
        Me.txtDBPath.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(14, 283)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Database Path:"
        '
        'bttnDBCompress
        '
        Me.bttnDBCompress.Image = CType(resources.GetObject("bttnDBCompress.Image"),System.Drawing.Image)
        Me.bttnDBCompress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnDBCompress.Location = New System.Drawing.Point(204, 243)
        Me.bttnDBCompress.Name = "bttnDBCompress"
        Me.bttnDBCompress.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnDBCompress.Size = New System.Drawing.Size(89, 31)
        Me.bttnDBCompress.TabIndex = 5
        Me.bttnDBCompress.Text = " Compress"
        Me.bttnDBCompress.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnDBCompress, "Compact and repair the database tables.")
        Me.bttnDBCompress.UseVisualStyleBackColor = true
        '
        'bttnDBArchive
        '
        Me.bttnDBArchive.Image = CType(resources.GetObject("bttnDBArchive.Image"),System.Drawing.Image)
        Me.bttnDBArchive.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnDBArchive.Location = New System.Drawing.Point(294, 243)
        Me.bttnDBArchive.Name = "bttnDBArchive"
        Me.bttnDBArchive.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnDBArchive.Size = New System.Drawing.Size(90, 31)
        Me.bttnDBArchive.TabIndex = 6
        Me.bttnDBArchive.Text = "  Archive"
        Me.bttnDBArchive.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnDBArchive, "Backup and clear database tables.")
        Me.bttnDBArchive.UseVisualStyleBackColor = true
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.ProgressBar1.Location = New System.Drawing.Point(401, 0)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(185, 18)
        Me.ProgressBar1.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.bttnDeleteContact)
        Me.GroupBox2.Controls.Add(Me.bttnCreateReport)
        Me.GroupBox2.Controls.Add(Me.bttnSetup)
        Me.GroupBox2.Controls.Add(Me.emailAddressList)
        Me.GroupBox2.Controls.Add(Me.bttnTestContact)
        Me.GroupBox2.Controls.Add(Me.bttnAddContact)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Location = New System.Drawing.Point(228, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(349, 231)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = false
        Me.GroupBox2.Text = "Notifications"
        '
        'bttnDeleteContact
        '
        Me.bttnDeleteContact.Enabled = false
        Me.bttnDeleteContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.bttnDeleteContact.Image = CType(resources.GetObject("bttnDeleteContact.Image"),System.Drawing.Image)
        Me.bttnDeleteContact.Location = New System.Drawing.Point(228, 199)
        Me.bttnDeleteContact.Name = "bttnDeleteContact"
        Me.bttnDeleteContact.Size = New System.Drawing.Size(28, 25)
        Me.bttnDeleteContact.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.bttnDeleteContact, "Remove selected e-mail address")
        Me.bttnDeleteContact.UseVisualStyleBackColor = true
        '
        'bttnCreateReport
        '
        Me.bttnCreateReport.Image = CType(resources.GetObject("bttnCreateReport.Image"),System.Drawing.Image)
        Me.bttnCreateReport.Location = New System.Drawing.Point(314, 199)
        Me.bttnCreateReport.Name = "bttnCreateReport"
        Me.bttnCreateReport.Size = New System.Drawing.Size(28, 25)
        Me.bttnCreateReport.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.bttnCreateReport, "Display database status report")
        Me.bttnCreateReport.UseVisualStyleBackColor = true
        '
        'bttnSetup
        '
        Me.bttnSetup.Image = CType(resources.GetObject("bttnSetup.Image"),System.Drawing.Image)
        Me.bttnSetup.Location = New System.Drawing.Point(258, 199)
        Me.bttnSetup.Name = "bttnSetup"
        Me.bttnSetup.Size = New System.Drawing.Size(28, 25)
        Me.bttnSetup.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.bttnSetup, "Configure e-mail ")
        Me.bttnSetup.UseVisualStyleBackColor = true
        '
        'emailAddressList
        '
        Me.emailAddressList.Columns.Add(Me.blvcEmails)
        Me.emailAddressList.Columns.Add(Me.blvcDaily)
        Me.emailAddressList.Columns.Add(Me.blvcWeekly)
        Me.emailAddressList.LabelEditModeItems = ComponentOwl.BetterListView.BetterListViewLabelEditMode.Text
        Me.emailAddressList.Location = New System.Drawing.Point(8, 26)
        Me.emailAddressList.MultiSelect = false
        Me.emailAddressList.Name = "emailAddressList"
        Me.emailAddressList.Size = New System.Drawing.Size(335, 158)
        Me.emailAddressList.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.emailAddressList, "Check 'Daily' for a daily database status report email. Check 'Weekly' for a wee"& _ 
                "kly database status report email, sent each Monday.")
        '
        'blvcEmails
        '
        Me.blvcEmails.AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Left
        Me.blvcEmails.Name = "blvcEmails"
        Me.blvcEmails.Text = "E-mail Address"
        Me.blvcEmails.Width = 215
        '
        'blvcDaily
        '
        Me.blvcDaily.AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Center
        Me.blvcDaily.Name = "blvcDaily"
        Me.blvcDaily.Text = "Daily"
        Me.blvcDaily.Width = 55
        '
        'blvcWeekly
        '
        Me.blvcWeekly.AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Center
        Me.blvcWeekly.Name = "blvcWeekly"
        Me.blvcWeekly.Text = "Weekly"
        Me.blvcWeekly.Width = 58
        '
        'bttnTestContact
        '
        Me.bttnTestContact.Image = CType(resources.GetObject("bttnTestContact.Image"),System.Drawing.Image)
        Me.bttnTestContact.Location = New System.Drawing.Point(286, 199)
        Me.bttnTestContact.Name = "bttnTestContact"
        Me.bttnTestContact.Size = New System.Drawing.Size(28, 25)
        Me.bttnTestContact.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.bttnTestContact, "Send database status report to selected e-mail address")
        Me.bttnTestContact.UseVisualStyleBackColor = true
        '
        'bttnAddContact
        '
        Me.bttnAddContact.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.bttnAddContact.Image = CType(resources.GetObject("bttnAddContact.Image"),System.Drawing.Image)
        Me.bttnAddContact.Location = New System.Drawing.Point(200, 199)
        Me.bttnAddContact.Name = "bttnAddContact"
        Me.bttnAddContact.Size = New System.Drawing.Size(28, 25)
        Me.bttnAddContact.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.bttnAddContact, "Add new e-mail address")
        Me.bttnAddContact.UseVisualStyleBackColor = true
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(223, 10)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(114, 183)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = false
        Me.GroupBox3.Text = "Status Notification"
        '
        'chkRemoveStaleTraces
        '
        Me.chkRemoveStaleTraces.AutoSize = true
        Me.chkRemoveStaleTraces.Location = New System.Drawing.Point(9, 91)
        Me.chkRemoveStaleTraces.Name = "chkRemoveStaleTraces"
        Me.chkRemoveStaleTraces.Size = New System.Drawing.Size(156, 17)
        Me.chkRemoveStaleTraces.TabIndex = 7
        Me.chkRemoveStaleTraces.Text = "Automatically trim old traces"
        Me.ToolTip1.SetToolTip(Me.chkRemoveStaleTraces, "Automatically remove old traces from database tables. This will keep about 3000 t"& _ 
                "races per channel.")
        Me.chkRemoveStaleTraces.UseVisualStyleBackColor = true
        '
        'chkMonitoring
        '
        Me.chkMonitoring.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkMonitoring.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkMonitoring.ImageKey = "Play"
        Me.chkMonitoring.ImageList = Me.ImageList1
        Me.chkMonitoring.Location = New System.Drawing.Point(7, 7)
        Me.chkMonitoring.Name = "chkMonitoring"
        Me.chkMonitoring.Size = New System.Drawing.Size(117, 29)
        Me.chkMonitoring.TabIndex = 0
        Me.chkMonitoring.Text = "Sweep Monitors  "
        Me.chkMonitoring.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.chkMonitoring, "Click this check box to enable data collection.")
        Me.chkMonitoring.UseVisualStyleBackColor = true
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"),System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Play")
        Me.ImageList1.Images.SetKeyName(1, "Stop")
        '
        'updownThreadCount
        '
        Me.updownThreadCount.Location = New System.Drawing.Point(130, 44)
        Me.updownThreadCount.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.updownThreadCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updownThreadCount.Name = "updownThreadCount"
        Me.updownThreadCount.Size = New System.Drawing.Size(43, 20)
        Me.updownThreadCount.TabIndex = 3
        Me.updownThreadCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updownThreadCount, "Set the number of simultaneous monitors used in data collection.")
        Me.updownThreadCount.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(6, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(118, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Max number of threads:"
        '
        'lblProcessorCount
        '
        Me.lblProcessorCount.AutoSize = true
        Me.lblProcessorCount.Location = New System.Drawing.Point(20, 67)
        Me.lblProcessorCount.Name = "lblProcessorCount"
        Me.lblProcessorCount.Size = New System.Drawing.Size(101, 13)
        Me.lblProcessorCount.TabIndex = 4
        Me.lblProcessorCount.Text = "Logical processors: "
        Me.ToolTip1.SetToolTip(Me.lblProcessorCount, "This indicates how many logival processors this computer has.  Maximum number of t"& _ 
                "hreads should not be more than 4 times this number.")
        '
        'lblProcessStatus
        '
        Me.lblProcessStatus.AutoEllipsis = true
        Me.lblProcessStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProcessStatus.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblProcessStatus.Location = New System.Drawing.Point(29, 0)
        Me.lblProcessStatus.Margin = New System.Windows.Forms.Padding(10, 2, 2, 2)
        Me.lblProcessStatus.Name = "lblProcessStatus"
        Me.lblProcessStatus.Padding = New System.Windows.Forms.Padding(2, 2, 6, 2)
        Me.lblProcessStatus.Size = New System.Drawing.Size(372, 18)
        Me.lblProcessStatus.TabIndex = 0
        Me.lblProcessStatus.Text = "Process Status:  Idle"
        Me.lblProcessStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bttnSetDBPath
        '
        Me.bttnSetDBPath.Image = CType(resources.GetObject("bttnSetDBPath.Image"),System.Drawing.Image)
        Me.bttnSetDBPath.Location = New System.Drawing.Point(540, 276)
        Me.bttnSetDBPath.Name = "bttnSetDBPath"
        Me.bttnSetDBPath.Size = New System.Drawing.Size(30, 27)
        Me.bttnSetDBPath.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.bttnSetDBPath, "Select database location in file system.")
        Me.bttnSetDBPath.UseVisualStyleBackColor = true
        '
        'comboSweepPeriod
        '
        Me.comboSweepPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSweepPeriod.FormattingEnabled = true
        Me.comboSweepPeriod.Items.AddRange(New Object() {"1 Second", "3 Seconds", "5 Seconds", "10 Seconds", "20 Seconds", "40 Seconds", "1 Minute", "4 Minutes", "8 Minutes", "15 Minutes", "30 Minutes", "1 Hour"})
        Me.comboSweepPeriod.Location = New System.Drawing.Point(130, 11)
        Me.comboSweepPeriod.Name = "comboSweepPeriod"
        Me.comboSweepPeriod.Size = New System.Drawing.Size(92, 21)
        Me.comboSweepPeriod.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.comboSweepPeriod, "Select the time period for data collection.")
        '
        'bttnSweepOnce
        '
        Me.bttnSweepOnce.Image = CType(resources.GetObject("bttnSweepOnce.Image"),System.Drawing.Image)
        Me.bttnSweepOnce.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnSweepOnce.Location = New System.Drawing.Point(16, 243)
        Me.bttnSweepOnce.Name = "bttnSweepOnce"
        Me.bttnSweepOnce.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnSweepOnce.Size = New System.Drawing.Size(102, 31)
        Me.bttnSweepOnce.TabIndex = 48
        Me.bttnSweepOnce.Text = "Sweep Once"
        Me.bttnSweepOnce.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnSweepOnce, "Sweep all monitors immediately and store traces.")
        Me.bttnSweepOnce.UseVisualStyleBackColor = true
        '
        'bttnTrimTraces
        '
        Me.bttnTrimTraces.Image = CType(resources.GetObject("bttnTrimTraces.Image"),System.Drawing.Image)
        Me.bttnTrimTraces.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnTrimTraces.Location = New System.Drawing.Point(119, 243)
        Me.bttnTrimTraces.Name = "bttnTrimTraces"
        Me.bttnTrimTraces.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnTrimTraces.Size = New System.Drawing.Size(84, 31)
        Me.bttnTrimTraces.TabIndex = 49
        Me.bttnTrimTraces.Text = "  Trim"
        Me.bttnTrimTraces.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnTrimTraces, "Remove old traces from database tables.")
        Me.bttnTrimTraces.UseVisualStyleBackColor = true
        '
        'bttnViewLog
        '
        Me.bttnViewLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.bttnViewLog.Image = CType(resources.GetObject("bttnViewLog.Image"),System.Drawing.Image)
        Me.bttnViewLog.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnViewLog.Location = New System.Drawing.Point(385, 243)
        Me.bttnViewLog.Name = "bttnViewLog"
        Me.bttnViewLog.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnViewLog.Size = New System.Drawing.Size(90, 31)
        Me.bttnViewLog.TabIndex = 50
        Me.bttnViewLog.Text = "  View Log"
        Me.bttnViewLog.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnViewLog, "View the Vision Acquire log file.")
        Me.bttnViewLog.UseVisualStyleBackColor = true
        '
        'bttnProgramHelp
        '
        Me.bttnProgramHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.bttnProgramHelp.FlatAppearance.BorderSize = 0
        Me.bttnProgramHelp.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnProgramHelp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.bttnProgramHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnProgramHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.bttnProgramHelp.ForeColor = System.Drawing.Color.White
        Me.bttnProgramHelp.Location = New System.Drawing.Point(540, -2)
        Me.bttnProgramHelp.Name = "bttnProgramHelp"
        Me.bttnProgramHelp.Size = New System.Drawing.Size(25, 24)
        Me.bttnProgramHelp.TabIndex = 5
        Me.bttnProgramHelp.Text = "?"
        Me.bttnProgramHelp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.bttnProgramHelp, "Program Help")
        Me.bttnProgramHelp.UseVisualStyleBackColor = true
        '
        'bttnScheduler
        '
        Me.bttnScheduler.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.bttnScheduler.Image = CType(resources.GetObject("bttnScheduler.Image"),System.Drawing.Image)
        Me.bttnScheduler.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnScheduler.Location = New System.Drawing.Point(476, 243)
        Me.bttnScheduler.Name = "bttnScheduler"
        Me.bttnScheduler.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnScheduler.Size = New System.Drawing.Size(94, 31)
        Me.bttnScheduler.TabIndex = 51
        Me.bttnScheduler.Text = "  Scheduler"
        Me.bttnScheduler.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnScheduler, "View the Advance Database Scheduler")
        Me.bttnScheduler.UseVisualStyleBackColor = true
        '
        'chkAutoArchiveLog
        '
        Me.chkAutoArchiveLog.AutoSize = true
        Me.chkAutoArchiveLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkAutoArchiveLog.Location = New System.Drawing.Point(3, 30)
        Me.chkAutoArchiveLog.Name = "chkAutoArchiveLog"
        Me.chkAutoArchiveLog.Size = New System.Drawing.Size(159, 17)
        Me.chkAutoArchiveLog.TabIndex = 57
        Me.chkAutoArchiveLog.Text = "Automatically archive log file"
        Me.ToolTip1.SetToolTip(Me.chkAutoArchiveLog, "Automatically archive the log file when trace tables are automatically archived.")
        Me.chkAutoArchiveLog.UseVisualStyleBackColor = true
        Me.chkAutoArchiveLog.Visible = false
        '
        'comboArchivePeriod
        '
        Me.comboArchivePeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboArchivePeriod.FormattingEnabled = true
        Me.comboArchivePeriod.Items.AddRange(New Object() {"3 hours", "6 hours", "12 hours", "24 hours", "48 hours", "4 days", "7 days", "2 weeks", "4 weeks", "8 weeks", "3 months", "6 months", "1 year"})
        Me.comboArchivePeriod.Location = New System.Drawing.Point(84, 53)
        Me.comboArchivePeriod.Name = "comboArchivePeriod"
        Me.comboArchivePeriod.Size = New System.Drawing.Size(106, 21)
        Me.comboArchivePeriod.TabIndex = 55
        Me.ToolTip1.SetToolTip(Me.comboArchivePeriod, "Select the time period for automatic database archival.")
        Me.comboArchivePeriod.Visible = false
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lblProcessStatus)
        Me.Panel1.Controls.Add(Me.lblInUseLED)
        Me.Panel1.Controls.Add(Me.lblOffLineLED)
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 309)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(590, 22)
        Me.Panel1.TabIndex = 43
        '
        'lblInUseLED
        '
        Me.lblInUseLED.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblInUseLED.Font = New System.Drawing.Font("Webdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2,Byte))
        Me.lblInUseLED.ForeColor = System.Drawing.Color.Silver
        Me.lblInUseLED.Location = New System.Drawing.Point(15, 0)
        Me.lblInUseLED.Name = "lblInUseLED"
        Me.lblInUseLED.Size = New System.Drawing.Size(14, 18)
        Me.lblInUseLED.TabIndex = 7
        Me.lblInUseLED.Text = "n"
        '
        'lblOffLineLED
        '
        Me.lblOffLineLED.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblOffLineLED.Font = New System.Drawing.Font("Webdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2,Byte))
        Me.lblOffLineLED.ForeColor = System.Drawing.Color.Silver
        Me.lblOffLineLED.Location = New System.Drawing.Point(0, 0)
        Me.lblOffLineLED.Name = "lblOffLineLED"
        Me.lblOffLineLED.Size = New System.Drawing.Size(15, 18)
        Me.lblOffLineLED.TabIndex = 6
        Me.lblOffLineLED.Text = "n"
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(43,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(122,Byte),Integer))
        Me.pnlTitleBar.Controls.Add(Me.bttnProgramHelp)
        Me.pnlTitleBar.Controls.Add(Me.bttnCloseApplication)
        Me.pnlTitleBar.Controls.Add(Me.lblTitleBar)
        Me.pnlTitleBar.Controls.Add(Me.PictureBox1)
        Me.pnlTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleBar.Location = New System.Drawing.Point(2, 2)
        Me.pnlTitleBar.Name = "pnlTitleBar"
        Me.pnlTitleBar.Size = New System.Drawing.Size(590, 22)
        Me.pnlTitleBar.TabIndex = 51
        '
        'bttnCloseApplication
        '
        Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
        Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"),System.Drawing.Image)
        Me.bttnCloseApplication.Location = New System.Drawing.Point(562, -3)
        Me.bttnCloseApplication.Name = "bttnCloseApplication"
        Me.bttnCloseApplication.Size = New System.Drawing.Size(27, 24)
        Me.bttnCloseApplication.TabIndex = 3
        Me.bttnCloseApplication.UseVisualStyleBackColor = true
        '
        'lblTitleBar
        '
        Me.lblTitleBar.AutoSize = true
        Me.lblTitleBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblTitleBar.ForeColor = System.Drawing.Color.White
        Me.lblTitleBar.Location = New System.Drawing.Point(28, 3)
        Me.lblTitleBar.Name = "lblTitleBar"
        Me.lblTitleBar.Size = New System.Drawing.Size(173, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "MX280001A - Vision Acquire"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = My.Resources.Resources.VisionAcquireIcon
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = false
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Controls.Add(Me.bttnScheduler)
        Me.Panel2.Controls.Add(Me.chkMonitoring)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.bttnDBArchive)
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.bttnViewLog)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.bttnTrimTraces)
        Me.Panel2.Controls.Add(Me.txtDBPath)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.bttnDBCompress)
        Me.Panel2.Controls.Add(Me.updownThreadCount)
        Me.Panel2.Controls.Add(Me.lblProcessorCount)
        Me.Panel2.Controls.Add(Me.bttnSetDBPath)
        Me.Panel2.Controls.Add(Me.bttnSweepOnce)
        Me.Panel2.Controls.Add(Me.chkRemoveStaleTraces)
        Me.Panel2.Controls.Add(Me.comboSweepPeriod)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(2, 24)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(590, 331)
        Me.Panel2.TabIndex = 52
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.FlowLayoutPanelAutoArchiveSettings)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 115)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(215, 122)
        Me.GroupBox1.TabIndex = 53
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "Automatically archive trace tables"
        '
        'FlowLayoutPanelAutoArchiveSettings
        '
        Me.FlowLayoutPanelAutoArchiveSettings.Controls.Add(Me.comboArchiveMode)
        Me.FlowLayoutPanelAutoArchiveSettings.Controls.Add(Me.chkAutoArchiveLog)
        Me.FlowLayoutPanelAutoArchiveSettings.Controls.Add(Me.lblArchiveEvery)
        Me.FlowLayoutPanelAutoArchiveSettings.Controls.Add(Me.comboArchivePeriod)
        Me.FlowLayoutPanelAutoArchiveSettings.Controls.Add(Me.lblArchiveTime)
        Me.FlowLayoutPanelAutoArchiveSettings.Controls.Add(Me.updownAutoArchiveSizeValue)
        Me.FlowLayoutPanelAutoArchiveSettings.Controls.Add(Me.comboAutoArchiveSizeUnit)
        Me.FlowLayoutPanelAutoArchiveSettings.Location = New System.Drawing.Point(6, 19)
        Me.FlowLayoutPanelAutoArchiveSettings.Name = "FlowLayoutPanelAutoArchiveSettings"
        Me.FlowLayoutPanelAutoArchiveSettings.Size = New System.Drawing.Size(203, 97)
        Me.FlowLayoutPanelAutoArchiveSettings.TabIndex = 59
        '
        'comboArchiveMode
        '
        Me.comboArchiveMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboArchiveMode.FormattingEnabled = true
        Me.comboArchiveMode.Location = New System.Drawing.Point(3, 3)
        Me.comboArchiveMode.Name = "comboArchiveMode"
        Me.comboArchiveMode.Size = New System.Drawing.Size(187, 21)
        Me.comboArchiveMode.TabIndex = 58
        '
        'lblArchiveEvery
        '
        Me.lblArchiveEvery.AutoSize = true
        Me.lblArchiveEvery.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblArchiveEvery.Location = New System.Drawing.Point(3, 50)
        Me.lblArchiveEvery.Name = "lblArchiveEvery"
        Me.lblArchiveEvery.Size = New System.Drawing.Size(75, 27)
        Me.lblArchiveEvery.TabIndex = 56
        Me.lblArchiveEvery.Text = "Archive every:"
        Me.lblArchiveEvery.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblArchiveEvery.Visible = false
        '
        'lblArchiveTime
        '
        Me.lblArchiveTime.AutoSize = true
        Me.lblArchiveTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblArchiveTime.Location = New System.Drawing.Point(3, 77)
        Me.lblArchiveTime.Name = "lblArchiveTime"
        Me.lblArchiveTime.Size = New System.Drawing.Size(71, 26)
        Me.lblArchiveTime.TabIndex = 54
        Me.lblArchiveTime.Text = "Next Archive:"
        Me.lblArchiveTime.Visible = false
        '
        'updownAutoArchiveSizeValue
        '
        Me.updownAutoArchiveSizeValue.Location = New System.Drawing.Point(80, 80)
        Me.updownAutoArchiveSizeValue.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.updownAutoArchiveSizeValue.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updownAutoArchiveSizeValue.Name = "updownAutoArchiveSizeValue"
        Me.updownAutoArchiveSizeValue.Size = New System.Drawing.Size(107, 20)
        Me.updownAutoArchiveSizeValue.TabIndex = 59
        Me.updownAutoArchiveSizeValue.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updownAutoArchiveSizeValue.Visible = false
        '
        'comboAutoArchiveSizeUnit
        '
        Me.comboAutoArchiveSizeUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboAutoArchiveSizeUnit.DropDownWidth = 50
        Me.comboAutoArchiveSizeUnit.FormattingEnabled = true
        Me.comboAutoArchiveSizeUnit.Location = New System.Drawing.Point(3, 106)
        Me.comboAutoArchiveSizeUnit.Name = "comboAutoArchiveSizeUnit"
        Me.comboAutoArchiveSizeUnit.Size = New System.Drawing.Size(75, 21)
        Me.comboAutoArchiveSizeUnit.TabIndex = 58
        Me.comboAutoArchiveSizeUnit.Visible = false
        '
        'frmVisionMonitor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(122,Byte),Integer))
        Me.ClientSize = New System.Drawing.Size(594, 357)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.KeyPreview = true
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "frmVisionMonitor"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Text = "Rendalor -  Vision Acquire"
        Me.SystemTrayContextMenuStrip.ResumeLayout(false)
        Me.GroupBox2.ResumeLayout(false)
        CType(Me.emailAddressList,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.updownThreadCount,System.ComponentModel.ISupportInitialize).EndInit
        Me.Panel1.ResumeLayout(false)
        Me.pnlTitleBar.ResumeLayout(false)
        Me.pnlTitleBar.PerformLayout
        CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).EndInit
        Me.Panel2.ResumeLayout(false)
        Me.Panel2.PerformLayout
        Me.GroupBox1.ResumeLayout(false)
        Me.FlowLayoutPanelAutoArchiveSettings.ResumeLayout(false)
        Me.FlowLayoutPanelAutoArchiveSettings.PerformLayout
        CType(Me.updownAutoArchiveSizeValue,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

    End Sub

End Class
