Option Explicit On
Imports VisionAPI

Partial Public Class frmSimulator
    Inherits System.Windows.Forms.Form

End Class
