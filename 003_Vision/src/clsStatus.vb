''' <summary>
''' Groups a status message, a nullable status number and a clsHardwareErrors object. The
''' constructor creates an empty clsHardwareErrors, so a new instance never has hardwareError as
''' Nothing, though the setter accepts Nothing. ConvertNulls first delegates to
''' hardwareError.ConvertNulls when it is present. It then replaces a Nothing message with
''' Sam.strMissingValue and a Nothing number with Sam.intMissingValue.
''' </summary>
Public Class clsStatus
#Region "Fields"
    Private _hardwareError As clsHardwareErrors
    Private _statusMessage As String
    Private _statusNumber As Integer?
#End Region 'Fields
#Region "Constructors"

    Public Sub New()
        hardwareError = New clsHardwareErrors()
    End Sub

#End Region 'Constructors
#Region "Properties"

    Public Property hardwareError() As clsHardwareErrors
        Get
            Return _hardwareError
        End Get
        Set(ByVal value As clsHardwareErrors)
            _hardwareError = value
        End Set
    End Property

    Public Property statusMessage() As String
        Get
            Return _statusMessage
        End Get
        Set(ByVal value As String)
            _statusMessage = value
        End Set
    End Property

    Public Property statusNumber() As Integer?
        Get
            Return _statusNumber
        End Get
        Set(ByVal value As Integer?)
            _statusNumber = value
        End Set
    End Property

#End Region 'Properties

#Region "Methods"

    Public Sub ConvertNulls()
        If hardwareError IsNot Nothing Then
            hardwareError.ConvertNulls()
        End If
        If statusMessage Is Nothing Then statusMessage = Sam.strMissingValue
        If statusNumber Is Nothing Then statusNumber = Sam.intMissingValue
    End Sub

#End Region 'Methods

End Class
