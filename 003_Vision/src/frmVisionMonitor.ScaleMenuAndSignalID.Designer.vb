Partial Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    Friend WithEvents DBmToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LowerLimitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem18 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem24 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBmToolStripMenuItem25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bttnZoomGraph As System.Windows.Forms.Button
    Friend WithEvents bttnGraphHelp As System.Windows.Forms.Button
    Friend WithEvents tabSignalID As System.Windows.Forms.TabControl
    Friend WithEvents pgSignalID As System.Windows.Forms.TabPage
    Friend WithEvents lblProfileLabel As System.Windows.Forms.Label
    Friend WithEvents lblChannelLabel As System.Windows.Forms.Label
    Friend WithEvents lbSigIDMatchKnownXmitter As System.Windows.Forms.ListBox
    Friend WithEvents pbSigIDProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents lblSigIDChannelPower As System.Windows.Forms.Label
    Friend WithEvents lblSigIDKnownFreq As System.Windows.Forms.Label
    Friend WithEvents lbSigIDMatchShapeMatching As System.Windows.Forms.ListBox
    Friend WithEvents lbSigIDMatchChannelMatching As System.Windows.Forms.ListBox
    Friend WithEvents lblSigIDChannelMatch As System.Windows.Forms.Label
    Friend WithEvents lblSigIDFM As System.Windows.Forms.Label
    Friend WithEvents lblSigIDFMDeviation As System.Windows.Forms.Label
    Friend WithEvents lblSigIDAM As System.Windows.Forms.Label
    Friend WithEvents lblSigIDAMModulation As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lblSigIDBandwidth As System.Windows.Forms.Label
    Friend WithEvents lblFrequency As System.Windows.Forms.Label
    Friend WithEvents lblSigIDFrequency As System.Windows.Forms.Label
    Friend WithEvents pgChannels As System.Windows.Forms.TabPage
    Friend WithEvents chkShow4AllTraces As System.Windows.Forms.CheckBox
    Friend WithEvents cmboChannelThreshold As System.Windows.Forms.ComboBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
End Class
