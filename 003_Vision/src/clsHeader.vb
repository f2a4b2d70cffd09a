''' <summary>
''' One line of the analyzer's event stream: the event name, its id and the measurement itself,
''' kept as raw JSON (value.ToString) for the event's own class to read.
''' </summary>
Public Class clsHeader
    Public Property [event] As String
    Public Property id As String
    Public Property value As Object
End Class
