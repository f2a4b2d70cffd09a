
''' <summary>
''' Gathers one LTE scanner result: carrier, detection summary, position, status and per-cell
''' values, with ConvertNulls cascading through each part.
''' </summary>
Public Class clsLteCellScannerMeasurement
    Public Property carrierId As Integer?
    Public Property dssMeasurement As New clsdssMeasurement
    Public Property gps As New clsGPS
    Public Property status As New clsStatus
    Public Property values As clsdssMeasurementValues()

    Public Sub ConvertNulls()
        If carrierId Is Nothing Then carrierId = Sam.intMissingValue
        dssMeasurement.ConvertNulls()
        gps.ConvertNulls()
        status.ConvertNulls()
        ' A missing array becomes one default entry, which the loop below then fills with missing
        ' values; an empty array stays empty.
        If values Is Nothing Then
            values = New clsdssMeasurementValues() {New clsdssMeasurementValues}
        End If
        For Each e In values
            e.ConvertNulls()
        Next
    End Sub
End Class
