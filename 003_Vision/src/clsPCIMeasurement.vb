''' <summary>
''' Normalizes a PCI measurement in one pass: each nullable field left empty is set to the
''' missing-value constant of its type, and the GPS and status parts convert their own fields.
''' Afterwards every nullable member holds a value, so readers can use .Value without a HasValue
''' check.
''' </summary>
Public Class clsPCIMeasurement
    Public Property carrierId As Integer?
    Public Property cellId As Integer?
    Public Property cellIdGroup As Integer?
    Public Property correctedCarrierFrequency As Decimal?
    Public Property detectedBeam As Integer?
    Public Property frameStart As Long?
    Public Property frequencyError As Decimal?
    Public Property gps As New clsGPS
    Public Property ppmFrequencyError As Decimal?
    Public Property sectorId As Integer?
    Public Property status As New clsStatus
    Public Property timeOffset As Decimal?
    Public Property Bandwidth As Long?

    Public Sub ConvertNulls()
        If Not carrierId.HasValue Then carrierId = intMissingValue
        If Not cellId.HasValue Then cellId = intMissingValue
        If Not cellIdGroup.HasValue Then cellIdGroup = intMissingValue
        If Not correctedCarrierFrequency.HasValue Then correctedCarrierFrequency = decMissingValue
        If Not detectedBeam.HasValue Then detectedBeam = intMissingValue
        ' frameStart and Bandwidth are Long here, so they take the Long constant rather than the
        ' Integer one used elsewhere.
        If Not frameStart.HasValue Then frameStart = lngMissingValue
        If Not frequencyError.HasValue Then frequencyError = decMissingValue
        gps.ConvertNulls()
        If Not ppmFrequencyError.HasValue Then ppmFrequencyError = decMissingValue
        If Not sectorId.HasValue Then sectorId = intMissingValue
        status.ConvertNulls()
        If Not timeOffset.HasValue Then timeOffset = decMissingValue
        If Not Bandwidth.HasValue Then Bandwidth = lngMissingValue
    End Sub
End Class
