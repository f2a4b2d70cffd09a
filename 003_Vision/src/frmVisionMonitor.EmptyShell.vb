Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

End Class
