Partial Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlSpectrogramLegend As System.Windows.Forms.Panel
    Friend WithEvents bttnTraceMarker As System.Windows.Forms.Button
    Friend WithEvents lblTraceMarker As System.Windows.Forms.Label
    Friend WithEvents CursorDisplayDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents FrequecnyAndPowerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OccupiedBandwidth3DBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OccupiedBandwidth6dBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OccupiedBandwidth9DBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OccupiedBandwidth12DBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OccupiedBandwidth16DBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OccupiedBandwidth20DBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OccupiedBandwidth25DBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OccupiedBandwidth30DBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OccupiedBandwidth40DBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OccupiedBandwidth50DBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OccupiedBandwidth60DBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bttnXmitters As System.Windows.Forms.Button
    Friend WithEvents XmitterContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShowTranmistterLocationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LoadFromFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TransmitterLineColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WhiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GreenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrangeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BrownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowTransmittersOnMapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowSelectedTransmitterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowTransmittersInActiveFrequencySpanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowAllLoadedTransmitterLocationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerResize As System.Windows.Forms.Timer
    Friend WithEvents bttnPlayTraces As System.Windows.Forms.Button
    Friend WithEvents cmboTraceMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
