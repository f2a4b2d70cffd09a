''' <summary>
''' Item of the archive combo boxes: Value is the enum member, Text what the list shows.
''' </summary>
Public Class ComboBoxItem
    Public Property Value As Object
    Public Property Text As String

    Public Sub New(ByVal value As Object, ByVal text As String)
        Me.Value = value
        Me.Text = text
    End Sub
End Class
