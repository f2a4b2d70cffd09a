''' <summary>
''' Holds one data-channel measurement as nullable fields plus nested GPS, status and per-modulation
''' power/EVM records, and ConvertNulls fills every absent value with a sentinel. Integers get
''' Sam.intMissingValue and decimals get Sam.decMissingValue, while each nested object converts its
''' own fields. The nested properties start as new instances, so the call can cascade into them
''' without null checks, and calling it again changes nothing.
''' </summary>
Public Class clsDataChannelMeasurement
    Public Property activeRbCount As Integer?
    Public Property carrierId As Integer?
    Public Property gps As New clsGPS
    Public Property ostp As Decimal?
    Public Property pdschPeakEvm As Decimal?
    Public Property pdschRmsEvm As Decimal?
    Public Property percentUtilization As Decimal?
    Public Property qam16 As New clsPowerEVM
    Public Property qam256 As New clsPowerEVM
    Public Property qam64 As New clsPowerEVM
    Public Property qpsk As New clsPowerEVM
    Public Property status As New clsStatus
    Public Sub ConvertNulls()
        If Me.activeRbCount Is Nothing Then
            Me.activeRbCount = Sam.intMissingValue
        End If

        If Me.carrierId Is Nothing Then
            Me.carrierId = Sam.intMissingValue
        End If

        ' gps is an object rather than a Nullable value, so it converts its own fields instead of
        ' receiving a sentinel.
        Me.gps.ConvertNulls()

        If Me.ostp Is Nothing Then
            Me.ostp = Sam.decMissingValue
        End If

        If Me.pdschPeakEvm Is Nothing Then
            Me.pdschPeakEvm = Sam.decMissingValue
        End If

        If Me.pdschRmsEvm Is Nothing Then
            Me.pdschRmsEvm = Sam.decMissingValue
        End If

        If Me.percentUtilization Is Nothing Then
            Me.percentUtilization = Sam.decMissingValue
        End If

        Me.qam16.ConvertNulls()

        Me.qam256.ConvertNulls()

        Me.qam64.ConvertNulls()

        Me.qpsk.ConvertNulls()

        Me.status.ConvertNulls()
    End Sub
End Class
