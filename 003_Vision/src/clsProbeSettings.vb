''' <summary>
''' Setting-change and new-trace events carry only string fields; ConvertNulls swaps each Nothing
''' for the string missing-value constant, and the trace event also converts its nested start and
''' stop pair.
''' </summary>
Public Class clsSettingChanged
    Public Property [event] As String
    Public Property id As String
    Public Property value As String

    Public Sub ConvertNulls()
        If Me.id Is Nothing Then Me.id = strMissingValue
        If Me.value Is Nothing Then Me.value = strMissingValue
        If Me.event Is Nothing Then Me.event = strMissingValue
    End Sub
End Class

Public Class clsNewTraceDataEvent
    Public Property [event] As String
    Public Property value As New clsNewTraceData

    Public Sub ConvertNulls()
        If Me.event Is Nothing Then Me.event = strMissingValue
        ' Precondition: value must not be Nothing; it starts as a new instance.
        Me.value.ConvertNulls()
    End Sub
End Class

Public Class clsNewTraceData
    Public Property start As String
    Public Property [stop] As String

    Public Sub ConvertNulls()
        If Me.start Is Nothing Then Me.start = strMissingValue
        If Me.stop Is Nothing Then Me.stop = strMissingValue
    End Sub
End Class
