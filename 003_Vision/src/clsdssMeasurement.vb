
''' <summary>
''' Models a DSS detection result: clsdssMeasurement holds what was detected and its status, while
''' clsdssMeasurementValues holds one detected cell's reference-signal readings. Each ConvertNulls
''' swaps absent numbers for Sam's missing constants and recurses into nested objects, which the New
''' initializers create on construction.
''' </summary>
Public Class clsdssMeasurement
    Public Property beamNumberDetected As Integer?
    Public Property dssDetectStatus As New clsStatus
    ''' <summary>
    ''' Plain Boolean, never Nothing, so ConvertNulls skips it and a missing value reads as False.
    ''' </summary>
    Public Property nrCellDetected As Boolean
    Public Property nrCellId As Integer?
    Public Property ssRsrpBeamNumberDetected As Integer?
    Public Property ssbOffsetDetected As Integer?

    Public Sub ConvertNulls()
        If beamNumberDetected Is Nothing Then beamNumberDetected = Sam.intMissingValue
        ' Delegates to the nested status object, relying on it having been created by the
        ' initializer above.
        dssDetectStatus.ConvertNulls()
        If nrCellId Is Nothing Then nrCellId = Sam.intMissingValue
        If ssRsrpBeamNumberDetected Is Nothing Then ssRsrpBeamNumberDetected = Sam.intMissingValue
        If ssbOffsetDetected Is Nothing Then ssbOffsetDetected = Sam.intMissingValue
    End Sub
End Class


''' <summary>
''' Readings for one detected cell; clsLteCellScannerMeasurement holds an array of these and
''' converts each.
''' </summary>
Public Class clsdssMeasurementValues
    Public Property antPortUsedForMeas As Integer?
    Public Property cellId As Integer?
    Public Property cellIdGroup As Integer?
    Public Property crsRsrp As Decimal?
    Public Property crsRsrq As Decimal?
    Public Property crsSinr As Decimal?
    Public Property dominance As Decimal?
    ''' <summary>
    ''' Like nrCellDetected, not nullable, so it is left untouched and defaults to False.
    ''' </summary>
    Public Property dominantCell As Boolean
    Public Property frameStart As Integer?
    Public Property frequencyError As Decimal?
    Public Property pbch As New clsPowerEVM
    Public Property ppmFrequencyError As Decimal?
    Public Property sectorId As Integer?
    Public Property ssRsrp As Decimal?

    Public Sub ConvertNulls()
        If antPortUsedForMeas Is Nothing Then antPortUsedForMeas = Sam.intMissingValue
        If cellId Is Nothing Then cellId = Sam.intMissingValue
        If cellIdGroup Is Nothing Then cellIdGroup = Sam.intMissingValue
        If crsRsrp Is Nothing Then crsRsrp = Sam.decMissingValue
        If crsRsrq Is Nothing Then crsRsrq = Sam.decMissingValue
        If crsSinr Is Nothing Then crsSinr = Sam.decMissingValue
        If dominance Is Nothing Then dominance = Sam.decMissingValue
        If frameStart Is Nothing Then frameStart = Sam.intMissingValue
        If frequencyError Is Nothing Then frequencyError = Sam.decMissingValue
        ' Cascades into the nested pbch holder before the remaining fields.
        pbch.ConvertNulls()
        If ppmFrequencyError Is Nothing Then ppmFrequencyError = Sam.decMissingValue
        If sectorId Is Nothing Then sectorId = Sam.intMissingValue
        If ssRsrp Is Nothing Then ssRsrp = Sam.decMissingValue
    End Sub
End Class
