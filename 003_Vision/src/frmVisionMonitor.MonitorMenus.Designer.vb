Partial Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    Friend WithEvents GTrackBar1 As gTrackBar.gTrackBar
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtCableLoss As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtChannelDelay As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents SignalIDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents timerAudioStream As System.Windows.Forms.Timer
    Friend WithEvents MonitorCommunicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearActiveStatusCurrentMonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearActiveStatusAllMonitorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ResetMonitorCommunicationPortCurrentMonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetMonitorCommunicationPortAllMonitorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetMonitorWebPortToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UpdateGPSLocationCurrentMonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateGPSLocationAllMonitorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bttnColapseSweepParams As System.Windows.Forms.Button
    Friend WithEvents EnableDisableChannelSweepingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnableAllChannelsOnCurrentMonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisableAllChannelsOnCurrentMonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EnableAllChannelsAllMonitorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisableAllChanelsAllMonitorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents timerTrackingLabel As System.Windows.Forms.Timer
    Friend WithEvents LogContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PauseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpectrogramScaleMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AutoScaleSpectrogramToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UpperLimitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
End Class
