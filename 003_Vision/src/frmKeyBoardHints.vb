''' <summary>
''' Keyboard and mouse hints for the Trace Monitor's trace graph, opened by its "?" button.
''' </summary>
Public Class frmKeyBoardHints

    Private Sub bttnClose_Click(sender As Object, e As EventArgs) Handles bttnClose.Click
        Close()
    End Sub

End Class
