''' <summary>
''' Scanner variant with no behaviour of its own: its constructor and ScanChannels only forward to
''' the base class, so it runs the default loop unchanged.
''' </summary>
Public Class PortScannerRaptor
  Inherits PortScannerStrategy

  Public Sub New(ChannelList As List(Of CMPSam.ChannelDefinition), SweepInterval As Double, GetNewGpsInfo As Boolean, PostScanDelay As Double, connectionManager As HfComm.HfConnectionManager)
    MyBase.New(ChannelList, SweepInterval, GetNewGpsInfo, PostScanDelay, connectionManager)

  End Sub

  Public Overrides Sub ScanChannels()
    MyBase.ScanChannels()
  End Sub

End Class
