Partial Class frmSimulator
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents chkSource1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkSource2 As System.Windows.Forms.CheckBox
    Friend WithEvents comboNoise1Shape As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents updnNoise2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents comboNoise2Shape As System.Windows.Forms.ComboBox
    Friend WithEvents chkUseInterferer2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtInterfererLongitude2 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtInterfererLatitude2 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents updnInterfererBandwidth2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnInterfererFrequency2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents updnInterfererRefLevel2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnNoise1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents chkSource1Mobile As System.Windows.Forms.CheckBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents chkSource2Mobile As System.Windows.Forms.CheckBox
    Friend WithEvents SweepGraph1 As VisionAPI.SweepGraph
    Friend WithEvents lblSignalEdit As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents bttnTraceClose As System.Windows.Forms.Button
    Friend WithEvents bttnTraceSave As System.Windows.Forms.Button
    Friend WithEvents bttnTraceReset As System.Windows.Forms.Button
    Friend WithEvents bttnTraceRestore As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DoubleTrackPointsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HalfTrackPointsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SmoothTrackPointsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReorderSortTrackPointsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReverseTrackPointsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bttnRemoveTrace As System.Windows.Forms.Button
    Friend WithEvents bttnAddTrace As System.Windows.Forms.Button
    Friend WithEvents bttnCaptureTrace As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents updnNetworkDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents updnAltitude1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnAltitude2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label19 As System.Windows.Forms.Label

End Class
