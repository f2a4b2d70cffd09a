''' <summary>
''' Normalizes an SSB measurement tree by writing missing-value constants into every unset nullable
''' field. The measurement fills its carrier and best-beam ids, converts GPS and status, then
''' converts each values entry. Each entry converts its four power/EVM blocks and its four decimal
''' readings, and each power/EVM block converts its peak EVM record before its own decimals. The LTE
''' classes follow the same pattern, with EVM and power split into separate parts that convert in
''' turn.
''' </summary>
Public Class clsSsbMeasurement
    Public Property bestEvmBeam As Integer?
    Public Property bestPowerBeam As Integer?
    Public Property carrierId As Integer?
    Public Property gps As New clsGPS
    Public Property status As New clsStatus
    Public Property values As clsSsbMeasurementValues()

    Public Sub ConvertNulls()
        If Not carrierId.HasValue Then carrierId = intMissingValue
        If Not bestEvmBeam.HasValue Then bestEvmBeam = intMissingValue
        If Not bestPowerBeam.HasValue Then bestPowerBeam = intMissingValue
        gps.ConvertNulls()
        status.ConvertNulls()
        ' A missing array yields exactly one converted placeholder entry, but an array that is
        ' already empty stays empty.
        If Me.values Is Nothing Then Me.values = {New clsSsbMeasurementValues}
        For Each c In Me.values
            c.ConvertNulls()
        Next
    End Sub
End Class

Public Class clsPeakEVM
    Public Property percent As Decimal?
    Public Property subcarrierNumber As Integer?
    Public Property symbolNumber As Integer?

    Public Sub ConvertNulls()
        If Not percent.HasValue Then percent = decMissingValue
        If Not subcarrierNumber.HasValue Then subcarrierNumber = intMissingValue
        If Not symbolNumber.HasValue Then symbolNumber = intMissingValue
    End Sub
End Class

''' <summary>
''' Used four times per SSB values entry; its nested peakEvm starts as a new instance and must stay
''' non-null for ConvertNulls to run.
''' </summary>
Public Class clsPowerEVM
    Public Property peakEvm As New clsPeakEVM
    Public Property power As Decimal?
    Public Property PercentUtilization As Decimal?
    Public Property rmsEvm As Decimal?

    Public Sub ConvertNulls()
        peakEvm.ConvertNulls()
        If Not power.HasValue Then power = decMissingValue
        If Not PercentUtilization.HasValue Then PercentUtilization = decMissingValue
        If Not rmsEvm.HasValue Then rmsEvm = decMissingValue
    End Sub
End Class

Public Class clsLTEPowerEVM
    Public Property evm As New clsLTEEVM
    Public Property power As New clsLTEPower

    Public Sub ConvertNulls()
        evm.ConvertNulls()
        power.ConvertNulls()
    End Sub
End Class

''' <summary>
''' Same shape as the peak-plus-RMS part of clsPowerEVM, without the power or utilization fields.
''' </summary>
Public Class clsLTEEVM
    Public Property peakEVM As New clsPeakEVM
    Public Property rmsEVM As Decimal?

    Public Sub ConvertNulls()
        peakEVM.ConvertNulls()
        If Not rmsEVM.HasValue Then rmsEVM = decMissingValue
    End Sub
End Class

''' <summary>
''' Both dBm and watts figures are stored; none is derived from another here, so each one gets its
''' own missing-value check.
''' </summary>
Public Class clsLTEPower
    Public Property perReDBM As Decimal?
    Public Property perReWatts As Decimal?
    Public Property totalDBM As Decimal?
    Public Property totalWatts As Decimal?

    Public Sub ConvertNulls()
        If Not perReDBM.HasValue Then perReDBM = decMissingValue
        If Not perReWatts.HasValue Then perReWatts = decMissingValue
        If Not totalDBM.HasValue Then totalDBM = decMissingValue
        If Not totalWatts.HasValue Then totalWatts = decMissingValue
    End Sub
End Class

Public Class clsSsbMeasurementValues
    Public Property dmRsPbch As New clsPowerEVM
    Public Property pbch As New clsPowerEVM
    Public Property pss As New clsPowerEVM
    Public Property rssi As Decimal?
    Public Property ssRsrp As Decimal?
    Public Property ssRsrq As Decimal?
    Public Property ssSinr As Decimal?
    Public Property sss As New clsPowerEVM

    Public Sub ConvertNulls()
        dmRsPbch.ConvertNulls()
        pbch.ConvertNulls()
        pss.ConvertNulls()
        If Not rssi.HasValue Then rssi = decMissingValue
        If Not ssRsrp.HasValue Then ssRsrp = decMissingValue
        If Not ssRsrq.HasValue Then ssRsrq = decMissingValue
        If Not ssSinr.HasValue Then ssSinr = decMissingValue
        sss.ConvertNulls()
    End Sub
End Class
