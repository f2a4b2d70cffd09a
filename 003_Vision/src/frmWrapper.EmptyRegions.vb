Partial Public Class frmWrapper
    Inherits System.Windows.Forms.Form

#Region "Files"

#End Region

#Region "Measurement"

#End Region

#Region "Cleanup"

#End Region

End Class
