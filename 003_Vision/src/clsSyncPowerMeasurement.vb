''' <summary>
''' Holds PBCH, PSS and SSS power values for one carrier with GPS and status. ConvertNulls gives
''' each absent decimal Sam.decMissingValue and an absent carrierId Sam.intMissingValue, then
''' cascades into the GPS and status objects.
''' </summary>
Public Class clsSyncPowerMeasurement
    Public Property carrierId As Integer?
    Public Property gps As New clsGPS
    Public Property pbchPower As Decimal?
    Public Property pssPower As Decimal?
    Public Property sssPower As Decimal?
    Public Property status As New clsStatus

    Public Sub ConvertNulls()
        If Me.carrierId Is Nothing Then
            Me.carrierId = Sam.intMissingValue
        End If

        Me.gps.ConvertNulls()

        If Me.pbchPower Is Nothing Then
            Me.pbchPower = Sam.decMissingValue
        End If

        If Me.pssPower Is Nothing Then
            Me.pssPower = Sam.decMissingValue
        End If

        If Me.sssPower Is Nothing Then
            Me.sssPower = Sam.decMissingValue
        End If

        Me.status.ConvertNulls()
    End Sub
End Class
