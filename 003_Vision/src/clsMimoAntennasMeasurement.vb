''' <summary>
''' Holds on flags and power readings for up to four antennas, with carrier, detected count, GPS and
''' status. ConvertNulls puts sentinel values into the power, carrier and count fields and cascades
''' into the GPS and status records.
''' </summary>
Public Class clsMimoAntennasMeasurement
    Public Property antennaOneOn As Boolean?
    Public Property antennaOnePower As Decimal?
    Public Property antennaThreeOn As Boolean?
    Public Property antennaThreePower As Decimal?
    Public Property antennaTwoOn As Boolean?
    Public Property antennaTwoPower As Decimal?
    Public Property antennaZeroOn As Boolean?
    Public Property antennaZeroPower As Decimal?
    Public Property carrierId As Integer?
    Public Property detectedAntennaCount As Integer?
    Public Property gps As New clsGPS
    Public Property status As New clsStatus

    ''' <summary>
    ''' Only the decimal and integer fields are converted. The four Boolean? on flags are never
    ''' touched, so consumers must still expect Nothing there after the call.
    ''' </summary>
    Public Sub ConvertNulls()
        If Me.antennaOnePower Is Nothing Then
            Me.antennaOnePower = Sam.decMissingValue
        End If

        If Me.antennaThreePower Is Nothing Then
            Me.antennaThreePower = Sam.decMissingValue
        End If

        If Me.antennaTwoPower Is Nothing Then
            Me.antennaTwoPower = Sam.decMissingValue
        End If

        If Me.antennaZeroPower Is Nothing Then
            Me.antennaZeroPower = Sam.decMissingValue
        End If

        If Me.carrierId Is Nothing Then
            Me.carrierId = Sam.intMissingValue
        End If

        If Me.detectedAntennaCount Is Nothing Then
            Me.detectedAntennaCount = Sam.intMissingValue
        End If

        Me.gps.ConvertNulls()

        Me.status.ConvertNulls()
    End Sub
End Class
