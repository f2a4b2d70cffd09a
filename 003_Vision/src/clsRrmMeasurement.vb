''' <summary>
''' Holds CRS-based RSRP, RSRQ and SINR readings for one carrier with GPS and status. ConvertNulls
''' swaps any Nothing among them for Sam.decMissingValue, or Sam.intMissingValue for carrierId,
''' before cascading into the nested records.
''' </summary>
Public Class clsRrmMeasurement
    Public Property carrierId As Integer?
    Public Property crsRsrp As Decimal?
    Public Property crsRsrq As Decimal?
    Public Property crsSinr As Decimal?
    Public Property gps As New clsGPS
    Public Property status As New clsStatus

    Public Sub ConvertNulls()
        If Me.carrierId Is Nothing Then
            Me.carrierId = Sam.intMissingValue
        End If

        If Me.crsRsrp Is Nothing Then
            Me.crsRsrp = Sam.decMissingValue
        End If

        If Me.crsRsrq Is Nothing Then
            Me.crsRsrq = Sam.decMissingValue
        End If

        If Me.crsSinr Is Nothing Then
            Me.crsSinr = Sam.decMissingValue
        End If

        Me.gps.ConvertNulls()

        Me.status.ConvertNulls()
    End Sub
End Class
