''' <summary>
''' Holds two strings, SweepTime and event, as plain properties. ConvertNulls swaps either one that
''' is Nothing for Sam.strMissingValue and leaves any other value, including an empty string, as it
''' is.
''' </summary>
Public Class clsSweepTime
#Region "Fields"
    Private _SweepTime As String
    Private _event As String
#End Region 'Fields

#Region "Properties"

    Public Property SweepTime() As String
        Get
            Return _SweepTime
        End Get
        Set(ByVal value As String)
            _SweepTime = value
        End Set
    End Property

    Public Property [event]() As String
        Get
            Return _event
        End Get
        Set(ByVal value As String)
            _event = value
        End Set
    End Property

#End Region 'Properties

#Region "Public Methods"

    Public Sub ConvertNulls()
        If SweepTime Is Nothing Then SweepTime = Sam.strMissingValue
        If [event] Is Nothing Then [event] = Sam.strMissingValue
    End Sub

#End Region 'Public Methods

End Class
