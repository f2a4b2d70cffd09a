''' <summary>
''' Picks the scanner by sending *IDN? to the first channel's host: a reply containing MS2710 gives
''' a 0.05 post-scan delay, and any other reply a Raptor scanner with 0.25.
''' </summary>
Public Class PortScannerStrategyFactory
  Public Shared Function CreatePortScannerStrategy(channelList As List(Of CMPSam.ChannelDefinition), sweepInterval As Double, getNewGpsInfo As Boolean, connectionManager As HfComm.HfConnectionManager) As IPortScannerStrategy
    If Sam.SendSCPI("*IDN?", channelList(0).Hostname, 5000).Contains("MS2710") Then
      Return New PortScannerMS2710(channelList, sweepInterval, getNewGpsInfo, 0.05, connectionManager)
    Else
      Return New PortScannerRaptor(channelList, sweepInterval, getNewGpsInfo, 0.25, connectionManager)
    End If
  End Function
End Class
