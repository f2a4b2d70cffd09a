Imports ComponentOwl.BetterListView

Partial Class frmChnlPowerMonitor
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents bttnLoad As System.Windows.Forms.Button
    Friend WithEvents bttnSave As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents bttnDelete As Button
    Friend WithEvents bttnAdd As Button
    Friend WithEvents bttnRunStop As Button
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents updnInterval As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents lblFilename As ToolStripStatusLabel
    Friend WithEvents lblViewLog As ToolStripStatusLabel
    Friend WithEvents lblLogFolder As ToolStripStatusLabel
    Friend WithEvents lblMinCount As ToolStripStatusLabel
    Friend WithEvents lblMaxCount As ToolStripStatusLabel
    Friend WithEvents lblSweepSecs As ToolStripStatusLabel
    Friend WithEvents lblRunTime As ToolStripStatusLabel
    Friend WithEvents timerRun As System.Windows.Forms.Timer
    Friend WithEvents bttnSettings As Button
    Friend WithEvents timerFreeSpace As System.Windows.Forms.Timer
    Friend WithEvents lblFreeSpace As ToolStripStatusLabel
    Friend WithEvents dropdownNewOrAppend As ToolStripDropDownButton
    Friend WithEvents NewFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AppendToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents SetMeasurementFolderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents lblGraphCoordinates As Label
    Friend WithEvents pnlExplode As Panel
    Friend WithEvents pctrExplodeImage1 As PictureBox
    Friend WithEvents bttnExplodeClose As Button
    Friend WithEvents MarkerContextMenu As ContextMenuStrip
    Friend WithEvents ClearMarker1ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ClearMarker2ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ClearAllMarkersToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Marker1PeakSearchToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Marker2PeakSearchToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents chkPlaySound As CheckBox
    Friend WithEvents blvChannelList As BetterListView
    Friend WithEvents bcolIndex As BetterListViewColumnHeader
    Friend WithEvents bcolDescription As BetterListViewColumnHeader
    Friend WithEvents bcolHostname As BetterListViewColumnHeader
End Class
