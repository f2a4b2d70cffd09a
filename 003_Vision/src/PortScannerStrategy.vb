' Polls one networked instrument over SCPI, channel by channel, in an endless sweep loop and
' reports each trace to listeners. ScanChannels drives the loop: for each channel it sets display
' points and averaging, fetches the trace through GetTraceData, reads GPS through GetGpsInfo and
' hands both to UpdateChannel. UpdateChannel folds the trace into per-channel min/max hold arrays
' kept in PrevTraceData and raises ChannelUpdated. After each pass ChannelScanCompleted fires,
' then the loop pauses and waits out the sweep interval. All traffic goes through SendSCPI to the
' single host taken from the first channel.
Imports System.Management
Imports System.Threading
Imports System.Globalization

Public Delegate Sub ChannelScanCompletedHandler()
''' <summary>
''' The hold arrays are indexed by point position in the comma-separated trace text passed alongside
''' them.
''' </summary>
Public Delegate Sub ChannelUpdatedHandler(strTrace As String, ChannelDef As CMPSam.ChannelDefinition, GPS As String, MinHoldTraceData() As Single, MaxHoldTraceData() As Single)

Public Interface IPortScannerStrategy
  Property ChannelList As List(Of CMPSam.ChannelDefinition)
  Property SweepInterval As Double
  Property HostAddress As String
  Property GetNewGpsInfo As Boolean
  Property PostScanDelay As Double

  Event ChannelScanCompleted As ChannelScanCompletedHandler
  Event ChannelUpdated As ChannelUpdatedHandler
  Sub SetSweepInterval(IntervalInS As Double)
  Sub ScanChannels()
End Interface
Public Class PortScannerStrategy
  Implements IPortScannerStrategy

  Public Property ChannelList As List(Of CMPSam.ChannelDefinition) Implements IPortScannerStrategy.ChannelList
  Public Property SweepInterval As Double Implements IPortScannerStrategy.SweepInterval
  Public Property HostAddress As String Implements IPortScannerStrategy.HostAddress
  Public Property GetNewGpsInfo As Boolean Implements IPortScannerStrategy.GetNewGpsInfo
  Public Property PostScanDelay As Double Implements IPortScannerStrategy.PostScanDelay
  Public Event ChannelScanCompleted As ChannelScanCompletedHandler Implements IPortScannerStrategy.ChannelScanCompleted
  Public Event ChannelUpdated As ChannelUpdatedHandler Implements IPortScannerStrategy.ChannelUpdated
  Private WithEvents ConnectionManager As HfComm.HfConnectionManager
  ''' <summary>
  ''' One slot per channel, matched to ChannelList by index, keeping that channel's hold arrays
  ''' between sweeps.
  ''' </summary>
  Public PrevTraceData() As CMPSam.ChannelDefinition

  Public Sub New(ChannelList As List(Of CMPSam.ChannelDefinition), SweepInterval As Double, GetNewGpsInfo As Boolean, PostScanDelay As Double, connectionManager As HfComm.HfConnectionManager)

    Me.ChannelList = ChannelList
    Me.SweepInterval = SweepInterval
    ' Requires a non-empty list; every channel's commands go to this one host.
    HostAddress = ChannelList(0).Hostname
    Me.GetNewGpsInfo = GetNewGpsInfo
    Me.PostScanDelay = PostScanDelay
    Me.ConnectionManager = connectionManager

    ReDim PrevTraceData(0 To ChannelList.Count - 1)
  End Sub

  Public Sub SetSweepInterval(IntervalInS As Double) Implements IPortScannerStrategy.SetSweepInterval
    SweepInterval = IntervalInS
  End Sub

  Public Overridable Sub ScanChannels() Implements IPortScannerStrategy.ScanChannels
    Dim sw As New Stopwatch
    ' The outer loop has no exit condition, so this call does not return.
    Do
      ' Restarted at the start of each pass, so the interval counts scan time and pause together.
      sw.Restart()

      For i = 0 To ChannelList.Count - 1 'read from a clean trace every sweep
        Dim ChannelDef = ChannelList(i)
        'set device display points and averaging count
        SendSCPI(":DISPlay:POINtcount " & ChannelDef.DisplayPoints.ToString("F0") & ";:SENSe:AVERage:COUNt " & ChannelDef.TraceCount.ToString("F0"), HostAddress)
        Dim TraceData As String = GetTraceData(ChannelDef.ParamString)
        ' An empty trace, which is what SendSCPI gives on failure, skips the channel: its hold
        ' data stays as it was and no event is raised.
        If Not String.IsNullOrEmpty(TraceData) Then UpdateChannel(TraceData, i, ChannelDef, GetGpsInfo())

      Next

      RaiseEvent ChannelScanCompleted()

      Sam.Pause(PostScanDelay)

      ' Loop Until runs the body at least once; with SweepInterval 2 and a 700 ms pass, it spins
      ' about 1300 ms more, while a pass longer than 2000 ms starts the next one at once.
      Do
        Application.DoEvents() 'avoid blocking the thread
      Loop Until sw.ElapsedMilliseconds >= SweepInterval * 1000
    Loop
  End Sub

  Public Function GetTraceData(ParamString As String) As String
    'get the trace data string with appropriate parameters from our device
    Dim Trace As String = SendSCPI(":ABORT;:DEB:SET:UNIT?" & ParamString, HostAddress)
    ' Only a '<' past index 1 cuts the text there; one at index 0 or 1 leaves it whole.
    If Trace.IndexOf("<") > 1 Then
      Trace = Trace.Substring(0, Trace.IndexOf("<"))
    End If

    ' Strips an IEEE 488.2 definite-length block header: '#', digit n, then n count digits. For
    ' "#3120-80.1,..." n is 3, so 5 characters go and "-80.1,..." remains. A non-digit or
    ' too-short text is returned unchanged.
    If Trace.StartsWith("#") Then
      Dim i As Integer = 0
      If Integer.TryParse(Trace.Substring(1, 1), i) Then
        If i + 2 < Trace.Length Then
          Trace = Trace.Substring(i + 2)
        End If
      End If
    End If
    Return Trace
  End Function

  Public Function GetGpsInfo() As String
    Dim GPS As String = ""
    If GetNewGpsInfo Then
      Dim response As String = SendSCPI("FETCH:GPS?", HostAddress)

      Dim GPSTokens As String()
      GPSTokens = response.Split(","c)
      ' Four fields keep the last two joined by a comma; any other count returns the response with
      ' commas as spaces, so a failed query yields an empty string.
      If GPSTokens.Length = 4 Then
        GPS = GPSTokens(2) & "," & GPSTokens(3)
      Else
        GPS = response.Replace(",", " ")
      End If
    End If
    Return GPS
  End Function

  Public Sub UpdateChannel(traceData As String, channelIndex As Integer, channelDefinition As CMPSam.ChannelDefinition, gpsInfo As String)
    'compare to previous scan Min/MaxHold data and update with new points that "exceed"
    Dim strTraceData() As String = traceData.Split(","c)
    Dim MinHoldTraceData(), MaxHoldTraceData() As Single
    ReDim MinHoldTraceData(0 To strTraceData.Length - 1)
    ReDim MaxHoldTraceData(0 To strTraceData.Length - 1)

    ' Stored holds are reset to zeros when missing or when the point count changes, for example
    ' after DisplayPoints changes.
    If IsNothing(PrevTraceData(channelIndex).MinHoldTraceData) OrElse PrevTraceData(channelIndex).MinHoldTraceData.Count <> strTraceData.Count Then
      ReDim PrevTraceData(channelIndex).MinHoldTraceData(0 To strTraceData.Length - 1)
    End If
    If IsNothing(PrevTraceData(channelIndex).MaxHoldTraceData) OrElse PrevTraceData(channelIndex).MaxHoldTraceData.Count <> strTraceData.Count Then
      ReDim PrevTraceData(channelIndex).MaxHoldTraceData(0 To strTraceData.Length - 1)
    End If

    Dim NewPoint As Single
    For i = 0 To strTraceData.Length - 1
      'min/max hold on values below #Avg or above #Max hold (for plotting later)
      If Single.TryParse(strTraceData(i), NumberStyles.Any, Sam.ci, NewPoint) = True Then
        ' Zero means no value yet: a stored 0 always takes the new point. With a stored min of
        ' -80, a new -75 keeps -80 and a new -85 replaces it.
        If NewPoint < PrevTraceData(channelIndex).MinHoldTraceData(i) OrElse PrevTraceData(channelIndex).MinHoldTraceData(i) = 0 Then
          MinHoldTraceData(i) = NewPoint
        Else
          MinHoldTraceData(i) = PrevTraceData(channelIndex).MinHoldTraceData(i)
        End If
        If NewPoint > PrevTraceData(channelIndex).MaxHoldTraceData(i) OrElse PrevTraceData(channelIndex).MaxHoldTraceData(i) = 0 Then
          MaxHoldTraceData(i) = NewPoint
        Else
          MaxHoldTraceData(i) = PrevTraceData(channelIndex).MaxHoldTraceData(i)
        End If

      End If
    Next

    ' The stored arrays and those sent to listeners are the same instances, replaced by fresh
    ' arrays on the next update.
    PrevTraceData(channelIndex).MinHoldTraceData = MinHoldTraceData
    PrevTraceData(channelIndex).MaxHoldTraceData = MaxHoldTraceData

    'send the trace data, min/max hold data and gps info to listeners
    RaiseEvent ChannelUpdated(traceData, channelDefinition, gpsInfo, MinHoldTraceData, MaxHoldTraceData)

  End Sub

  ''' <summary>
  ''' Commands are sent CRLF-terminated, appended only when missing so it is never doubled.
  ''' </summary>
  Public Function SendSCPI(Cmd As String, URL As String, Optional TimeoutInMs As Integer = 5000) As String
    ' Every failure, including timeout, returns an empty string.
    If Not Cmd.EndsWith(vbCrLf) Then Cmd &= vbCrLf

    Dim result As String
    Try
      result = ConnectionManager.GetConnection(URL).DequeueResponse(Cmd, TimeoutInMs)
    Catch ex As Exception
      result = ""
    End Try
    Return result
  End Function

End Class
