Partial Class frmFileViewer
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnl3DSpectrogram As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pnl3DContainer As System.Windows.Forms.Panel
    Friend WithEvents comboFileLocation As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlLocalFolder As System.Windows.Forms.Panel
    Friend WithEvents pnlRemoteMonitor As System.Windows.Forms.Panel
    Friend WithEvents pnlCPMFile As System.Windows.Forms.Panel
    Friend WithEvents pnlHostname As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lvLocalFileList As System.Windows.Forms.ListView
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents bttnLocalFolder As System.Windows.Forms.Button
    Friend WithEvents txtLocalFolder As System.Windows.Forms.TextBox
    Friend WithEvents lvRSMFileList As System.Windows.Forms.ListView
    Friend WithEvents lvCPMFilelist As System.Windows.Forms.ListView
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents bttnOpenCPMFile As System.Windows.Forms.Button
    Friend WithEvents txtCPMFilename As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonTraceOnly As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3DSpectrogram As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonCoverageMap As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlBreadCrumbMapView As System.Windows.Forms.Panel
    Friend WithEvents radioMaxHoldTrace As System.Windows.Forms.RadioButton
    Friend WithEvents radioAverageTrace As System.Windows.Forms.RadioButton
    Friend WithEvents radioNormalTrace As System.Windows.Forms.RadioButton
    Friend WithEvents radioMiniHoldTrace As System.Windows.Forms.RadioButton
    Friend WithEvents pnlSpectrogram As System.Windows.Forms.Panel
    Friend WithEvents pctrSpectrogramMarker As System.Windows.Forms.PictureBox
    Friend WithEvents pctrSpectrogram As System.Windows.Forms.PictureBox
    Friend WithEvents pnlTraceViewer As System.Windows.Forms.Panel
    Friend WithEvents ToolStripButtonTraceSpectrogram As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonMonitorMap As System.Windows.Forms.ToolStripButton
    Friend WithEvents lstRSMFileDescription As System.Windows.Forms.ListBox
    Friend WithEvents chkSelectAllRMS As System.Windows.Forms.CheckBox
    Friend WithEvents bttnDeleteRMS As System.Windows.Forms.Button
    Friend WithEvents bttnDownloadRMS As System.Windows.Forms.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pbCPMFileLoad As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
End Class
