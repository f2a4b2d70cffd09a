
''' <summary>
''' Carries beam, carrier and per-modulation constellation points; ConvertNulls fills only the two
''' identifiers, leaving the point arrays and any Nothing entries in them as they are.
''' </summary>
Public Class clsConstellationMeasurement
    Public Property beam As Integer?
    Public Property carrierId As Integer?
    Public Property qpsk As Decimal?()()
    Public Property qam16 As Decimal?()()
    Public Property qam64 As Decimal?()()
    Public Property qam256 As Decimal?()()

    Public Sub ConvertNulls()

        If carrierId Is Nothing Then carrierId = Sam.intMissingValue
        If beam Is Nothing Then beam = Sam.intMissingValue

    End Sub
End Class
