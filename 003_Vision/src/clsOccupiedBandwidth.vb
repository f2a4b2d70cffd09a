
''' <summary>
''' Keeps occupied-bandwidth results, the percent and x-dB widths with their limit-fail flags plus
''' channel power and frequency error, all as strings so they pass through unchanged.
''' </summary>
Public Class clsOccupiedBandwidth
    Public Property channelPower As String
    Public Property frequencyError As String
    Public Property percentBandwidth As String
    Public Property percentBandwidthLimitFail As String
    Public Property xdbBandwidth As String
    Public Property xdbBandwidthLimitFail As String

    ''' <summary>
    ''' Swaps only Nothing for Sam's missing string; text such as "nan" or an empty string is kept
    ''' as received.
    ''' </summary>
    Public Sub ConvertNulls()

        If channelPower Is Nothing Then channelPower = Sam.strMissingValue
        If frequencyError Is Nothing Then frequencyError = Sam.strMissingValue
        If percentBandwidth Is Nothing Then percentBandwidth = Sam.strMissingValue
        If percentBandwidthLimitFail Is Nothing Then percentBandwidthLimitFail = Sam.strMissingValue
        If xdbBandwidth Is Nothing Then xdbBandwidth = Sam.strMissingValue
        If xdbBandwidthLimitFail Is Nothing Then xdbBandwidthLimitFail = Sam.strMissingValue

    End Sub
End Class
