' Loads up to three monitor channels into the locator's trace panels, keeps their trace positions
' aligned in time and polls live traces from the monitors. Stored data flows SetChannels →
' GetTracesFromDB → AddTraceToPanel, which parks each ChannelData in its panel's Tag; once the
' third unit is loaded, the location is calculated only if all three panels hold traces. The
' scroll-bar handlers and TraceIndex read the timestamp of the shown trace and, through SyncIndex,
' move the other panels to their nearest-in-time trace. Live mode routes each monitor's input over
' SCPI, checks reachability and starts TimerGetData. Each tick appends a fresh trace to the
' LiveData buffers, draws it and now and then recalculates the location. chkShowDatabase decides
' whether the panel Tags or the LiveData buffers are the data source.
Option Strict On
Imports System.Math

Partial Public Class frmLocator
    Inherits System.Windows.Forms.Form

#Region "Public Interface and Properties"

    ''' <summary>
    ''' Me.Channels refers to the caller's array, so the Active and LocatorIndex changes below are
    ''' visible to the caller too. Traces are loaded one unit at a time, and only the last load
    ''' (unit index 2) passes DrawAndCalc, so the location is computed once, after all three units
    ''' have been filled.
    ''' </summary>
    Friend Sub SetChannels(ByVal Channels() As Vision.Sam.ChannelInfo, Optional ByVal LoadTraces As Boolean = True)
        Dim ProgressArray(2) As ProgressBar
        ProgressArray(0) = ProgressBar1
        ProgressArray(1) = ProgressBar2
        ProgressArray(2) = ProgressBar3

        Me.Channels = Channels
        ' Only the first three channels take part in locating, so every extra entry is marked
        ' inactive with no locator slot.
        For i = 3 To Channels.Length - 1
            Me.Channels(i).Active = False
            Me.Channels(i).LocatorIndex = -1
        Next
        Me.FreqXmitter = Channels(0).CarrierFreq
        Me.txtSourceFrequency.Text = (FreqXmitter / MHz).ToString("F6", ci)
        ' Each of the first three entries gets the locator slot equal to its array position and
        ' reports load progress on the matching progress bar.
        For i = 0 To 2
            If (Channels.Count > i AndAlso Not IsNothing(Channels(i))) Then
                Me.Channels(i).Active = True
                Me.Channels(i).LocatorIndex = i
                Dim MonitorName As String = Channels(i).MonitorName
                ' A channel number of 0 or below is treated as channel 1 for the database query.
                Dim Channel As Integer = Math.Max(Channels(i).ChannelNumber, 1)
                If LoadTraces Then
                    ' booFailedOnly is read here, so a SetFailOnly call only affects loads that
                    ' happen after it.
                    Dim Tracedata = GetTracesFromDB(MonitorName, Channel, booFailedOnly, "", ProgressArray(i))
                    AddTraceToPanel(Tracedata, i, i = 2)
                End If
            End If
            ' Lets the progress bars repaint and the form stay responsive between the slow
            ' database loads.
            Application.DoEvents()
        Next
        ' The sectored setting comes from the first monitor only; with no first channel it is off.
        If Channels.Count > 0 AndAlso Not IsNothing(Channels(0)) Then
            SectoredChannels = GetSectoredFromDB(Channels(0).MonitorName)
        Else
            SectoredChannels = False
        End If

        Call RedrawAllPanels(Not chkShowDatabase.Checked)
        Call CenterMap()
    End Sub


    ''' <summary>
    ''' The flag is only read in SetChannels, so it has no effect on traces already shown.
    ''' </summary>
    Friend Sub SetFailOnly(ByVal FailedOnly As Boolean)
        Me.booFailedOnly = FailedOnly
    End Sub

    ''' <summary>
    ''' UnitNumber 0 and 1 select units 1 and 2; any other value selects unit 3. The scroll bar is
    ''' set to the newest trace (index TraceCount - 1), so the latest sweep is shown first.
    ''' </summary>
    Friend Sub AddTraceToPanel(ByVal Tracedata As Sam.ChannelData, ByVal UnitNumber As Integer, ByVal DrawAndCalc As Boolean)
        Dim SelectedPnl As Panel
        Dim cboMonitor As ComboBox
        If UnitNumber = 0 Then
            HScrollBar1.Maximum = Tracedata.TraceCount - 1
            HScrollBar1.Value = HScrollBar1.Maximum
            SelectedPnl = pnlUnit1
            cboMonitor = Me.comboMonitor1
        ElseIf UnitNumber = 1 Then
            HScrollBar2.Maximum = Tracedata.TraceCount - 1
            HScrollBar2.Value = HScrollBar2.Maximum
            SelectedPnl = pnlUnit2
            cboMonitor = Me.comboMonitor2
        Else
            HScrollBar3.Maximum = Tracedata.TraceCount - 1
            HScrollBar3.Value = HScrollBar3.Maximum
            SelectedPnl = pnlUnit3
            cboMonitor = Me.comboMonitor3
        End If

        Dim boolSelected As Boolean
        If Not IsNothing(Me.SelectedPnl) Then
            boolSelected = Me.SelectedPnl.Equals(SelectedPnl)
        Else
            boolSelected = False
        End If
        ' The Tag is cleared before the check, so a load with no Traces leaves the panel empty,
        ' and the all-stored test below then fails.
        SelectedPnl.Tag = Nothing
        If Not IsNothing(Tracedata.Traces) Then
            ' Channel numbers start at 1 while combo indices start at 0, so channel 1 selects the
            ' first entry.
            cboMonitor.SelectedIndex = Tracedata.Channel - 1
            SelectedPnl.Tag = Tracedata
            Me.DataSet(UnitNumber).Latitude = Tracedata.Latitude
            Me.DataSet(UnitNumber).Longitude = Tracedata.Longitude
            If Tracedata.TraceCount > 0 Then
                ' Peak tracking and the frequency display use only the newest trace and its own
                ' start/stop frequencies.
                Dim values() As String = Tracedata.Traces(Tracedata.TraceCount - 1).Split(","c)
                Dim StartFreq As Double = Tracedata.StartFreq(Tracedata.TraceCount - 1)
                Dim StopFreq As Double = Tracedata.StopFreq(Tracedata.TraceCount - 1)
                If chkPeakTrack.Checked Then
                    FreqXmitter = Sam.TrackPeak(values, StartFreq, StopFreq, FreqXmitter)
                End If
                Me.txtSourceFrequency.Text = (FreqXmitter / MHz).ToString("F6", ci)
            End If
            SelectedPnl.Invalidate()
        End If
        ' The three panels must all hold a ChannelData with at least one trace. AndAlso
        ' short-circuits, so each DirectCast runs only after its Tag is known to be set.
        Dim blnAllStored As Boolean = Not IsNothing(pnlUnit1.Tag) AndAlso Not IsNothing(pnlUnit2.Tag) AndAlso Not IsNothing(pnlUnit3.Tag)
        blnAllStored = blnAllStored AndAlso DirectCast(pnlUnit1.Tag, Sam.ChannelData).TraceCount > 0
        blnAllStored = blnAllStored AndAlso DirectCast(pnlUnit2.Tag, Sam.ChannelData).TraceCount > 0
        blnAllStored = blnAllStored AndAlso DirectCast(pnlUnit3.Tag, Sam.ChannelData).TraceCount > 0

        Me.pnlTraceGraphs.Enabled = blnAllStored
        ' Only the call that finishes a batch (DrawAndCalc) hides the progress panel and either
        ' locates or warns. Earlier calls just store data.
        If DrawAndCalc Then
            pnlLoadProgress.Visible = False
            If blnAllStored Then
                Call AddAllMonitors()
                chkHeatMap.Checked = False
                CalcLocation()
            Else
                ToolStripStatusLabel1.ForeColor = Color.Red
                ToolStripStatusLabel1.BackColor = Color.Yellow
                Me.ToolStripStatusLabel1.Text = "One or more of the active channels does not have any data. Cannot locate interferer."
            End If
        End If
    End Sub

    ''' <summary>
    ''' The getter parses the text box through FrequencyValue and rounds it to a whole number with
    ''' CLng. The setter writes the MHz text and then simulates an Enter key press, so the value
    ''' goes through the same handling as typed input.
    ''' </summary>
    Friend Property SourceFrequency As Long
        Get
            Return CLng(FrequencyValue(txtSourceFrequency.Text, Nothing))
        End Get
        Set(ByVal value As Long)
            txtSourceFrequency.Text = Frequency2MHz(value)
            txtSourceFrequency_KeyPress(Me, New KeyPressEventArgs(ControlChars.Cr))
        End Set
    End Property

    ''' <summary>
    ''' The getter reports unit 1's position. The setter ignores negative values. A value above the
    ''' maximum leaves the bar where it is but still aligns units 2 and 3 to unit 1's current trace
    ''' time and recalculates. Unlike the scroll handlers, this alignment ignores chkSynchronize and
    ''' always reads the stored data in pnlUnit1.Tag.
    ''' </summary>
    Friend Property TraceIndex As Integer
        Get
            Return HScrollBar1.Value
        End Get
        Set(ByVal value As Integer)
            If value > -1 Then
                If value <= HScrollBar1.Maximum Then
                    HScrollBar1.Value = value
                End If
                Dim SyncDate As DateTime
                If DateTime.TryParse(DirectCast(pnlUnit1.Tag, Sam.ChannelData).Times(HScrollBar1.Value), SyncDate) Then
                    SyncIndex(pnlUnit2, SyncDate, HScrollBar2, locRefLevel2)
                    SyncIndex(pnlUnit3, SyncDate, HScrollBar3, locRefLevel3)
                End If
                CalcLocation()
            End If
        End Set
    End Property
#End Region

#Region "Scroll bars"

    ''' <summary>
    ''' In database mode the timestamp is parsed from the stored string; in live mode it is taken
    ''' directly from LiveData1. If no time is found or parsing fails, SyncDate stays
    ''' DateTime.MinValue and the other panels are not moved. Any exception ends the handler without
    ''' redrawing.
    ''' </summary>
    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles HScrollBar1.Scroll
        Dim SyncDate As DateTime
        Try
            Dim channel As Sam.ChannelData
            If chkShowDatabase.Checked Then
                If IsNothing(pnlUnit1.Tag) Then Exit Sub
                channel = DirectCast(pnlUnit1.Tag, Sam.ChannelData)
                ' If the bar's value runs past the available traces, the range is shrunk to the
                ' last trace index.
                If HScrollBar1.Value > channel.Traces.Length - 1 Then
                    HScrollBar1.Maximum = channel.Traces.Length - 1
                End If
                DateTime.TryParse(channel.Times(HScrollBar1.Value), SyncDate)
            ElseIf LiveData1.TraceCount > 0 Then
                If HScrollBar1.Value > LiveData1.TraceCount - 1 Then
                    HScrollBar1.Maximum = LiveData1.TraceCount - 1
                End If
                SyncDate = LiveData1.Times(HScrollBar1.Value)
            End If
            If chkSynchronize.Checked AndAlso SyncDate <> DateTime.MinValue Then
                SyncIndex(pnlUnit2, SyncDate, HScrollBar2, locRefLevel2)
                SyncIndex(pnlUnit3, SyncDate, HScrollBar3, locRefLevel3)
            End If
            RedrawPanel(pnlUnit1, HScrollBar1.Value, locRefLevel1, True)
            ' Only unit 1's scroll bar adds tracking points, keyed by the trace index, so
            ' revisiting a trace does not add a duplicate.
            If Sam.boolTracking Then
                If DetectionMode = LocaterMode.ThreeMonitorPoA OrElse DetectionMode = LocaterMode.AmplitudeModulation Then
                    AddTrack2List(HScrollBar1.Value)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as unit 1's handler, using unit 2's data and syncing units 1 and 3, with no
    ''' tracking points.
    ''' </summary>
    Private Sub HScrollBar2_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles HScrollBar2.Scroll
        Dim SyncDate As DateTime
        Try
            Dim channel As Sam.ChannelData
            If chkShowDatabase.Checked Then
                If IsNothing(pnlUnit2.Tag) Then Exit Sub
                channel = DirectCast(pnlUnit2.Tag, Sam.ChannelData)
                If HScrollBar2.Value > channel.Traces.Length - 1 Then
                    HScrollBar2.Maximum = channel.Traces.Length - 1
                End If
                DateTime.TryParse(channel.Times(HScrollBar2.Value), SyncDate)
            ElseIf LiveData2.TraceCount > 0 Then
                If HScrollBar2.Value > LiveData2.TraceCount - 1 Then
                    HScrollBar2.Maximum = LiveData2.TraceCount - 1
                End If
                SyncDate = LiveData2.Times(HScrollBar2.Value)
            End If
            If chkSynchronize.Checked AndAlso SyncDate <> DateTime.MinValue Then
                SyncIndex(pnlUnit1, SyncDate, HScrollBar1, locRefLevel1)
                SyncIndex(pnlUnit3, SyncDate, HScrollBar3, locRefLevel3)
            End If
            RedrawPanel(pnlUnit2, HScrollBar2.Value, locRefLevel2, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as unit 1's handler, using unit 3's data and syncing units 1 and 2, with no
    ''' tracking points.
    ''' </summary>
    Private Sub HScrollBar3_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles HScrollBar3.Scroll
        Dim SyncDate As DateTime
        Try
            Dim channel As Sam.ChannelData
            If chkShowDatabase.Checked Then
                If IsNothing(pnlUnit3.Tag) Then Exit Sub
                channel = DirectCast(pnlUnit3.Tag, Sam.ChannelData)
                If HScrollBar3.Value > channel.Traces.Length - 1 Then
                    HScrollBar3.Maximum = channel.Traces.Length - 1
                End If
                DateTime.TryParse(channel.Times(HScrollBar3.Value), SyncDate)
            ElseIf LiveData3.TraceCount > 0 Then
                If HScrollBar3.Value > LiveData3.TraceCount - 1 Then
                    HScrollBar3.Maximum = LiveData3.TraceCount - 1
                End If
                SyncDate = LiveData3.Times(HScrollBar3.Value)
            End If
            If chkSynchronize.Checked AndAlso SyncDate <> DateTime.MinValue Then
                SyncIndex(pnlUnit1, SyncDate, HScrollBar1, locRefLevel1)
                SyncIndex(pnlUnit2, SyncDate, HScrollBar2, locRefLevel2)
            End If
            RedrawPanel(pnlUnit3, HScrollBar3.Value, locRefLevel3, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A non-negative Index is added at most once across Sam.Tracking. Index -1, used by live
    ''' polling, skips the duplicate check, so every live call adds a point. Position comes from the
    ''' current GPS source, and the time stamp is the moment of the call, not the trace time.
    ''' </summary>
    Private Sub AddTrack2List(ByVal Index As Integer)
        Dim Track As Tracks
        If Index > -1 Then
            For Each ExistingTrack As Tracks In Sam.Tracking
                If ExistingTrack.Index = Index Then
                    Exit Sub
                End If
            Next
        End If
        Track = New Tracks
        Track.Latitude = Sam.GPSSrc.Latitude
        Track.Longitude = Sam.GPSSrc.Longitude
        Track.TimeStamp = Now
        Track.Index = Index
        Sam.Tracking.Add(Track)
    End Sub
#End Region

#Region "Syncrhonous processing"
    ''' <summary>
    ''' Moves a panel's scroll bar to the trace whose time is closest to Date2Sync and redraws it.
    ''' If the panel has no data, the method returns without touching the bar. Ties keep the
    ''' earliest index, because only a strictly smaller difference replaces the current best.
    ''' </summary>
    Private Sub SyncIndex(ByRef UnitPanel As Panel, ByVal Date2Sync As DateTime, ByVal ScrollBar As HScrollBar, ByRef locRefLevel As Single)
        Dim i As Integer = 0
        If chkShowDatabase.Checked Then
            If Not IsNothing(UnitPanel.Tag) AndAlso Not IsNothing(UnitPanel.Tag) Then
                Dim channel As Sam.ChannelData = DirectCast(UnitPanel.Tag, Sam.ChannelData)
                If channel.Times.Count >= 1 Then
                    ' Stored mode compares whole seconds, seeded with trace 0. Example: target
                    ' 12:00:10 with traces at 12:00:00, 12:00:08 and 12:00:13 gives differences
                    ' 10, 2 and 3, so index 1 is chosen.
                    Dim MinSecondsDiff As Long = Math.Abs(DateDiff(DateInterval.Second, Date2Sync, DateTime.Parse(channel.Times(0))))
                    Dim SecondsDiff As Long
                    For j = 1 To channel.TraceCount - 1
                        SecondsDiff = Math.Abs(DateDiff(DateInterval.Second, Date2Sync, DateTime.Parse(channel.Times(j))))
                        If SecondsDiff < MinSecondsDiff Then
                            MinSecondsDiff = SecondsDiff
                            i = j
                        End If
                    Next
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Else
            ' Live mode picks the buffer by panel identity; a panel that is not one of the three
            ' is left alone.
            Dim LiveData As Sam.LiveData
            If UnitPanel.Equals(pnlUnit1) Then
                LiveData = Me.LiveData1
            ElseIf UnitPanel.Equals(pnlUnit2) Then
                LiveData = Me.LiveData2
            ElseIf UnitPanel.Equals(pnlUnit3) Then
                LiveData = Me.LiveData3
            Else
                Exit Sub
            End If
            If IsNothing(LiveData) OrElse LiveData.Times.Count < 1 Then
                Exit Sub
            End If

            ' Live times are reduced to milliseconds since midnight, so the date is ignored.
            ' Example: 10:00:01.500 gives 500 + 1000 × (1 + 60 × (0 + 60 × 10)) = 36,001,500.
            Dim SyncMillisec As Long = (Date2Sync.Millisecond + 1000 * (Date2Sync.Second + 60 * (Date2Sync.Minute + 60 * Date2Sync.Hour)))
            Dim CurrentTime As DateTime
            Dim TraceMillisec As Long
            Dim lngMinMillisecDiff As Long = Long.MaxValue
            ' The scan covers every live trace, starting at index 0.
            For j = 0 To LiveData.TraceCount - 1
                CurrentTime = LiveData.Times(j)
                TraceMillisec = (CurrentTime.Millisecond + 1000 * (CurrentTime.Second + 60 * (CurrentTime.Minute + 60 * CurrentTime.Hour)))
                If Math.Abs(SyncMillisec - TraceMillisec) < lngMinMillisecDiff Then
                    lngMinMillisecDiff = Math.Abs(SyncMillisec - TraceMillisec)
                    i = j
                End If
            Next
        End If
        ' The result is clamped to the bar's maximum before it is applied.
        ScrollBar.Value = Min(i, ScrollBar.Maximum)
        RedrawPanel(UnitPanel, ScrollBar.Value, locRefLevel, False)
    End Sub

    ''' <summary>
    ''' Aligns all three units, the source unit included, only when synchronisation is on and a real
    ''' time was given. The location is recalculated either way.
    ''' </summary>
    Private Sub SyncAllTraces(ByVal Date2Sync As DateTime)
        If chkSynchronize.Checked AndAlso Date2Sync <> DateTime.MinValue Then
            SyncIndex(pnlUnit1, Date2Sync, HScrollBar1, locRefLevel1)
            SyncIndex(pnlUnit2, Date2Sync, HScrollBar2, locRefLevel2)
            SyncIndex(pnlUnit3, Date2Sync, HScrollBar3, locRefLevel3)
        End If
        CalcLocation()
    End Sub

#End Region

#Region "Live traces"

    ''' <summary>
    ''' Live mode hides the scroll bars, disables synchronisation and turns off database display.
    ''' Setting chkLiveTraces.Checked to False in the else branch raises this handler again when the
    ''' box was checked, which repeats the stop branch once with no message.
    ''' </summary>
    Private Sub chkLiveTraces_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLiveTraces.CheckedChanged
        chkSynchronize.Enabled = Not chkLiveTraces.Checked
        HScrollBar1.Visible = Not chkLiveTraces.Checked
        HScrollBar2.Visible = Not chkLiveTraces.Checked
        HScrollBar3.Visible = Not chkLiveTraces.Checked
        If chkLiveTraces.Checked Then chkShowDatabase.Checked = False

        If chkLiveTraces.Checked AndAlso CheckForInternetConnection() Then
            Set2PoA()
            ' Resetting the counts empties the live buffers. Setting max hold to -200 lets the
            ' first measured power replace it.
            GetPingValue() 'To prevent long pause using Ping, launch a trace to wake up the radio

            LiveData1.TraceCount = 0
            LiveData2.TraceCount = 0
            LiveData3.TraceCount = 0
            LiveData1.MaxHoldPwr = -200.0#
            LiveData2.MaxHoldPwr = -200.0#
            LiveData3.MaxHoldPwr = -200.0#

            Dim channel As Sam.ChannelData
            If Not IsNothing(pnlUnit1.Tag) Then
                channel = DirectCast(pnlUnit1.Tag, Sam.ChannelData)
                Dim MonitorIP = channel.URL
                SendSCPI("rout:inp:clos " & channel.Channel.ToString & ControlChars.CrLf, channel.URL)
                If MonitorIP.Contains(":") Then
                    MonitorIP = MonitorIP.Substring(0, MonitorIP.IndexOf(":"))
                End If
                LiveConnection(0) = Sam.boolDontPing OrElse Not (Sam.Ping(channel.URL, 3000) < 0)
                If Not LiveConnection(0) Then
                    LiveConnection(0) = Sam.boolDontPing OrElse Not (Sam.Ping(MonitorIP, 3000) < 0)
                End If
            Else
                LiveConnection(0) = False
            End If
            ' Same route-and-ping sequence as unit 1, stored in slot 1.
            If Not IsNothing(pnlUnit2.Tag) Then
                channel = DirectCast(pnlUnit2.Tag, Sam.ChannelData)
                Dim MonitorIP = channel.URL
                SendSCPI("rout:inp:clos " & channel.Channel.ToString & ControlChars.CrLf, channel.URL)
                If MonitorIP.Contains(":") Then
                    MonitorIP = MonitorIP.Substring(0, MonitorIP.IndexOf(":"))
                End If

                LiveConnection(1) = Sam.boolDontPing OrElse Not (Sam.Ping(channel.URL, 3000) < 0)
                If Not LiveConnection(1) Then
                    LiveConnection(1) = Sam.boolDontPing OrElse Not (Sam.Ping(MonitorIP, 3000) < 0)
                End If
            Else
                LiveConnection(1) = False
            End If
            ' Same route-and-ping sequence as unit 1, stored in slot 2.
            If Not IsNothing(pnlUnit3.Tag) Then
                channel = DirectCast(pnlUnit3.Tag, Sam.ChannelData)
                Dim MonitorIP = channel.URL
                SendSCPI("rout:inp:clos " & channel.Channel.ToString & ControlChars.CrLf, channel.URL)
                If MonitorIP.Contains(":") Then
                    MonitorIP = MonitorIP.Substring(0, MonitorIP.IndexOf(":"))
                End If
                LiveConnection(2) = Sam.boolDontPing OrElse Not (Sam.Ping(channel.URL, 3000) < 0)
                If Not LiveConnection(2) Then
                    LiveConnection(2) = Sam.boolDontPing OrElse Not (Sam.Ping(MonitorIP, 3000) < 0)
                End If
            Else
                LiveConnection(2) = False
            End If

            ' Polling starts at a 100 ms interval and only while the box is still checked.
            bttnApplyAll_Click(sender, e)
            TimerGetData.Interval = 100 'Tick interval is 1/10th of a second (100ms)
            TimerGetData.Enabled = chkLiveTraces.Checked
        Else
            ' The error is shown only when live mode was requested but the connection check
            ' failed. Plain unchecking stops polling silently and leaves each scroll bar on its
            ' newest live trace.
            If chkLiveTraces.Checked Then
                MsgBox("Network connectivity problem. Live traces are not available.", MsgBoxStyle.Critical)
            End If
            TimerGetData.Stop()
            LiveConnection(0) = False
            LiveConnection(1) = False
            LiveConnection(2) = False
            chkLiveTraces.Checked = False
            HScrollBar1.Maximum = LiveData1.TraceCount - 1
            HScrollBar2.Maximum = LiveData2.TraceCount - 1
            HScrollBar3.Maximum = LiveData3.TraceCount - 1
            HScrollBar1.Value = HScrollBar1.Maximum
            HScrollBar2.Value = HScrollBar2.Maximum
            HScrollBar3.Value = HScrollBar3.Maximum
            Call RedrawAllPanels()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The timer stops itself first, so a slow SCPI round trip cannot overlap the next tick. It
    ''' restarts at the end only if live mode is still on. CallCount is Static, so it keeps counting
    ''' across ticks.
    ''' </summary>
    Private Sub TimerGetData_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerGetData.Tick
        TimerGetData.Stop()
        Static CallCount As Integer = 0
        Dim Channel As Sam.ChannelData
        Dim boolSelected As Boolean = False
        Dim strValue As String = ""
        Dim PanelArray() = {Me.pnlUnit1, Me.pnlUnit2, Me.pnlUnit3}
        Dim PowerString As String = ""

        'LOOP THROUGH EACH ACTIVE MONITOR (at this point there can only be 3 active monitors
        For ActivePanel = 0 To PanelArray.Length - 1
            'First, lets make sure the source is set up for live data
            If LiveConnection(ActivePanel) AndAlso Not IsNothing(PanelArray(ActivePanel).Tag) Then
                ' A panel is polled only when it is marked connected and has a stored channel,
                ' which supplies the URL and channel number.
                Channel = DirectCast(PanelArray(ActivePanel).Tag, Sam.ChannelData)
                Dim StartFrequency As Double
                Dim StopFrequency As Double
                Dim RefLevel As Single
                REM Set the range of minimum and maximum frequencies as well as reference level
                If Double.TryParse(SendSCPI("sens:freq:star?" & ControlChars.CrLf, Channel.URL), Globalization.NumberStyles.Any, cinv, StartFrequency) _
                AndAlso Double.TryParse(SendSCPI("sens:freq:stop?" & ControlChars.CrLf, Channel.URL), Globalization.NumberStyles.Any, cinv, StopFrequency) _
                AndAlso Single.TryParse(FixDotCharacter(SendSCPI("disp:wind:trac:y:scal:rlev?" & ControlChars.CrLf, Channel.URL)), Globalization.NumberStyles.Any, ci, RefLevel) Then
                    REM Route the input to the receiver
                    SendSCPI("rout:inp:clos " & Channel.Channel.ToString & ControlChars.CrLf, Channel.URL)
                    REM Read trace data
                    strValue = SendSCPI("trace:data? 1", Channel.URL)
                    ' DoEvents from the previous panel can process an uncheck, so polling stops
                    ' before buffering this reading.
                    If Not chkLiveTraces.Checked Then Exit For

                    Dim values() As String = strValue.Split(","c)

                    boolSelected = Not IsNothing(Me.SelectedPnl) AndAlso PanelArray(ActivePanel).Equals(Me.SelectedPnl)
                    If ActivePanel = 0 Then
                        ' The reading is written at index TraceCount before the count is
                        ' incremented. When the count passes the buffer's upper bound,
                        ' TrimLiveData is given the buffer and its scroll bar.
                        LiveData1.Traces(LiveData1.TraceCount) = strValue
                        LiveData1.Times(LiveData1.TraceCount) = Now()
                        LiveData1.TraceCount += 1
                        If LiveData1.TraceCount > UBound(LiveData1.Traces) Then TrimLiveData(LiveData1, HScrollBar1)
                        LiveData1.StartFreq = StartFrequency
                        LiveData1.StopFreq = StopFrequency
                        LiveData1.RefLevel = RefLevel
                        LiveData1.Power = ExtractPowerFromTraceData(strValue, Me.FreqXmitter, LiveData1.StartFreq, LiveData1.StopFreq)
                        If LiveData1.Power > LiveData1.MaxHoldPwr Then
                            LiveData1.MaxHoldPwr = LiveData1.Power
                        End If
                        ' The display reference level is a multiple of 5 above the measured power,
                        ' equal to 5 × floor((P + 7) / 5). Example: P = -47.3 gives floor(-8.06) =
                        ' -9, so -45.
                        locRefLevel1 = CSng(5 * Math.Floor((LiveData1.Power + 2) / 5 + 1))
                        PowerString = LiveData1.Power.ToString("F2", ci)
                    ElseIf ActivePanel = 1 Then
                        ' Same buffering and reference-level steps as unit 1, for unit 2.
                        LiveData2.Traces(LiveData2.TraceCount) = strValue
                        LiveData2.Times(LiveData2.TraceCount) = Now()
                        LiveData2.TraceCount += 1
                        If LiveData2.TraceCount > UBound(LiveData2.Traces) Then TrimLiveData(LiveData2, HScrollBar2)
                        LiveData2.StartFreq = StartFrequency
                        LiveData2.StopFreq = StopFrequency
                        LiveData2.RefLevel = RefLevel
                        LiveData2.Power = ExtractPowerFromTraceData(strValue, Me.FreqXmitter, LiveData2.StartFreq, LiveData2.StopFreq)
                        If LiveData2.Power > LiveData2.MaxHoldPwr Then
                            LiveData2.MaxHoldPwr = LiveData2.Power
                        End If
                        locRefLevel2 = CSng(5 * Math.Floor((LiveData2.Power + 2) / 5 + 1))
                        PowerString = LiveData2.Power.ToString("F2", ci)
                    Else
                        ' Same buffering and reference-level steps as unit 1, for unit 3.
                        LiveData3.Traces(LiveData3.TraceCount) = strValue
                        LiveData3.Times(LiveData3.TraceCount) = Now()
                        LiveData3.TraceCount += 1
                        If LiveData3.TraceCount > UBound(LiveData3.Traces) Then TrimLiveData(LiveData3, HScrollBar3)
                        LiveData3.StartFreq = StartFrequency
                        LiveData3.StopFreq = StopFrequency
                        LiveData3.RefLevel = RefLevel
                        LiveData3.Power = ExtractPowerFromTraceData(strValue, Me.FreqXmitter, LiveData3.StartFreq, LiveData3.StopFreq)
                        If LiveData3.Power > LiveData3.MaxHoldPwr Then
                            LiveData3.MaxHoldPwr = LiveData3.Power
                        End If
                        locRefLevel3 = CSng(5 * Math.Floor((LiveData3.Power + 2) / 5 + 1))
                        PowerString = LiveData3.Power.ToString("F2", ci)
                    End If

                    ' Peak tracking can shift the transmitter frequency after every panel's
                    ' reading, so later panels in the same tick use the updated value.
                    If chkPeakTrack.Checked Then
                        Me.FreqXmitter = Sam.TrackPeak(values, StartFrequency, StopFrequency, Me.FreqXmitter)
                    End If
                    Me.txtSourceFrequency.Text = (FreqXmitter / MHz).ToString("F6", ci)

                    Dim Bmp As Bitmap
                    REM Draw the monitor name
                    Bmp = New Bitmap(PanelArray(ActivePanel).ClientRectangle.Width, comboMonitor1.Height)
                    Dim g2 As Graphics = Graphics.FromImage(Bmp)
                    g2.Clear(Color.Black)
                    g2.DrawString(DirectCast(PanelArray(ActivePanel).Tag, Sam.ChannelData).MonitorName, Me.Font, Brushes.White, GraphLeft, 4)
                    Using gPanel As Graphics = PanelArray(ActivePanel).CreateGraphics
                        gPanel.DrawImage(Bmp, 0, 0)
                    End Using
                    g2.Dispose()
                    Bmp.Dispose()

                    REM Draw and save the trace
                    Using TraceImage As Image = Sam.DrawTrace(values, StartFrequency, StopFrequency, RefLevel, PanelArray(ActivePanel).ClientSize.Width, PanelArray(ActivePanel).ClientSize.Height - comboMonitor1.Height,
                                                    GraphLeft, 4, Nothing, Me.FreqXmitter, Now.ToString("G"), boolSelected, PowerString, , , , , , boolZoomTraces, Me.FreqXmitter),
                          gTrace As Graphics = PanelArray(ActivePanel).CreateGraphics
                        ' Drawing goes directly through CreateGraphics, outside the panel's Paint
                        ' cycle.
                        gTrace.DrawImage(TraceImage, 0, comboMonitor1.Height)
                    End Using
                    Application.DoEvents()
                End If
            End If
        Next

        REM Redraw the map
        If CallCount > 20 Then
            ' With CallCount checked before it is incremented, this first runs on the 22nd tick
            ' and then every 21 ticks. It needs all three monitors connected, because the location
            ' uses all three.
            CallCount = 0
            REM check all monitors. If not all can connect, then do not reload traces
            If LiveConnection(0) AndAlso LiveConnection(1) AndAlso LiveConnection(2) Then
                chkHeatMap.Checked = False
                CalcLocation()
                If Sam.boolTracking Then
                    If DetectionMode = LocaterMode.ThreeMonitorPoA OrElse DetectionMode = LocaterMode.AmplitudeModulation Then
                        AddTrack2List(-1)
                        AddAllMarkers()
                        ' In tracking mode, max hold is reset after each recorded point, so the
                        ' next point reflects only the following interval's peaks.
                        LiveData1.MaxHoldPwr = -200.0#
                        LiveData2.MaxHoldPwr = -200.0#
                        LiveData3.MaxHoldPwr = -200.0#
                    End If
                End If
            End If
        End If
        CallCount += 1

        If chkLiveTraces.Checked Then TimerGetData.Start()
    End Sub


#End Region

    ''' <summary>
    ''' Recentres the map viewer on the monitor positions; SetChannels calls it after loading.
    ''' </summary>
    Friend Sub CenterMap()
        MapFileViewer.CenterMapOnMonitors()
    End Sub

End Class
