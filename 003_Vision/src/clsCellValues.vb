
''' <summary>
''' Holds one cell's beam and signal readings as nullable numbers, so an absent reading stays
''' distinguishable from a real one until ConvertNulls runs.
''' </summary>
Public Class clsCellValues
    Public Property beamIndex As Integer?
    Public Property beamPresent As Integer?
    Public Property beamTimeOffset As Decimal?
    Public Property rssi As Decimal?
    Public Property ssRmsEvm As Decimal?
    Public Property ssRsrp As Decimal?
    Public Property ssRsrq As Decimal?
    Public Property ssSinr As Decimal?

    ''' <summary>
    ''' Replaces each still-empty field with Sam's integer or decimal missing-value constant to
    ''' match its type; values already set are kept, so repeated calls change nothing.
    ''' </summary>
    Public Sub ConvertNulls()
        If beamIndex Is Nothing Then beamIndex = Sam.intMissingValue
        If beamPresent Is Nothing Then beamPresent = Sam.intMissingValue
        If beamTimeOffset Is Nothing Then beamTimeOffset = Sam.decMissingValue
        If rssi Is Nothing Then rssi = Sam.decMissingValue
        If ssRmsEvm Is Nothing Then ssRmsEvm = Sam.decMissingValue
        If ssRsrp Is Nothing Then ssRsrp = Sam.decMissingValue
        If ssRsrq Is Nothing Then ssRsrq = Sam.decMissingValue
        If ssSinr Is Nothing Then ssSinr = Sam.decMissingValue
    End Sub
End Class
