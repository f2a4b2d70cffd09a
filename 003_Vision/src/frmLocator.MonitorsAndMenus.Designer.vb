Partial Class frmLocator
    Inherits System.Windows.Forms.Form

    Friend WithEvents TimerGetData As System.Windows.Forms.Timer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnlUnit3 As System.Windows.Forms.Panel
    Friend WithEvents pnlUnit2 As System.Windows.Forms.Panel
    Friend WithEvents pnlUnit1 As System.Windows.Forms.Panel
    Friend WithEvents ContextMenuPowerGraph As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PeakSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PowerThresholdToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OfBreadCrumbsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrimToSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PowerThresholdLevelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenusMonitors As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RebootToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFTPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LookupIPAddressToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenTelnetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HScrollBar3 As System.Windows.Forms.HScrollBar
    Friend WithEvents HScrollBar2 As System.Windows.Forms.HScrollBar
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents chkSynchronize As System.Windows.Forms.CheckBox
    Friend WithEvents chkLiveTraces As System.Windows.Forms.CheckBox
    Friend WithEvents pnlLoadProgress As System.Windows.Forms.Panel
    Friend WithEvents lblProgressLabel As System.Windows.Forms.Label
    Friend WithEvents lblMonitor3 As System.Windows.Forms.Label
    Friend WithEvents lblMonitor2 As System.Windows.Forms.Label
    Friend WithEvents lblMonitor1 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar3 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents comboMonitor3 As System.Windows.Forms.ComboBox
    Friend WithEvents comboMonitor2 As System.Windows.Forms.ComboBox
    Friend WithEvents MapFileViewer As VisionAPI.ctlMapFileViewer
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnlTraceGraphs As System.Windows.Forms.Panel
    Friend WithEvents lblInterfererCoords As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ContextMenuCoords As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DegreesMinutesSecondsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DecimalCoordinatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblUnits As System.Windows.Forms.Label

End Class
