''' <summary>
''' Fills every unset value in a cell scanner measurement with the missing-value constants, working
''' top-down: the measurement handles its carrier id, then its GPS and status parts, then each
''' scanner value, which in turn hands off to its cell values.
''' </summary>
Public Class clsCellScannerMeasurement
    Public Property carrierId As Integer?
    Public Property gps As New clsGPS
    Public Property status As New clsStatus
    Public Property values As clsScannerValues()

    Public Sub ConvertNulls()
        If Not carrierId.HasValue Then carrierId = intMissingValue
        gps.ConvertNulls()
        status.ConvertNulls()
        ' An absent array becomes one fresh entry, which the loop below then converts like any
        ' other entry.
        If Me.values Is Nothing Then Me.values = {New clsScannerValues}
        For Each c In Me.values
            c.ConvertNulls()
        Next
    End Sub
End Class

Public Class clsScannerValues
    Public Property cellId As Integer?
    Public Property cellIdGroup As Integer?
    Public Property frameStart As Integer?
    Public Property sectorId As Integer?
    Public Property timeOffset As Decimal?
    Public Property values As clsCellValues()

    Public Sub ConvertNulls()
        If Not cellId.HasValue Then cellId = intMissingValue
        If Not cellIdGroup.HasValue Then cellIdGroup = intMissingValue
        If Not frameStart.HasValue Then frameStart = intMissingValue
        If Not sectorId.HasValue Then sectorId = intMissingValue
        If Not timeOffset.HasValue Then timeOffset = decMissingValue
        ' Same rule one level down: a missing cell values array becomes one converted placeholder.
        If Me.values Is Nothing Then Me.values = {New clsCellValues}
        For Each c In Me.values
            c.ConvertNulls()
        Next
    End Sub
End Class
