''' <summary>
''' Scanner variant that, before entering the inherited endless sweep loop, sends two setup commands
''' putting the instrument into FFT sweep mode and static input routing, ignoring their replies.
''' </summary>
Public Class PortScannerMS2710
  Inherits PortScannerStrategy

  Public Sub New(ChannelList As List(Of CMPSam.ChannelDefinition), SweepInterval As Double, GetNewGpsInfo As Boolean, PostScanDelay As Double, connectionManager As HfComm.HfConnectionManager)
    MyBase.New(ChannelList, SweepInterval, GetNewGpsInfo, PostScanDelay, connectionManager)

  End Sub

  Public Overrides Sub ScanChannels()
    SendSCPI(":SWEep:MODE FFT", HostAddress)
    SendSCPI("ROUTe:INPut:CLOSe:MODE STATic", HostAddress)
    MyBase.ScanChannels()
  End Sub

End Class
