''' <summary>
''' Holds two strings, coordinates and time, as plain properties. ConvertNulls replaces either one
''' that is Nothing with Sam.strMissingValue, so later consumers see a placeholder rather than
''' Nothing.
''' </summary>
Public Class clsGPS
#Region "Fields"
    Private _coordinates As String
    Private _time As String
#End Region 'Fields

#Region "Properties"

    Public Property coordinates() As String
        Get
            Return _coordinates
        End Get
        Set(ByVal value As String)
            _coordinates = value
        End Set
    End Property

    Public Property time() As String
        Get
            Return _time
        End Get
        Set(ByVal value As String)
            _time = value
        End Set
    End Property

#End Region 'Properties

#Region "Public Methods"

    Public Sub ConvertNulls()
        If coordinates Is Nothing Then coordinates = Sam.strMissingValue
        If time Is Nothing Then time = Sam.strMissingValue
    End Sub

#End Region 'Public Methods

End Class
