' Renders the selected channel's recorded sweeps as a preview trace and a time chart, and builds a
' signal list by detecting channels in each sweep and merging entries that overlap.
' DrawPreviewTrace draws the image and then calls CombineAndDisplayChannels, which resets
' ChannelSweepCount and feeds every sweep through ProcessTraceData into UpdateSignalList. Each
' list row's Tag holds how many detections it has absorbed, and these counts weight every average
' and occupancy figure. The rest of the form code opens a live trace window set up from the
' current sweep settings, swaps the trace and map views between the main area and the side bar,
' and opens the mask editor. A timer reloads base-station details on a background thread every
' five seconds.
Option Compare Text
Option Explicit On
Option Strict On
Option Infer Off
Imports System.Threading
Imports VB = Microsoft.VisualBasic
Imports ComponentOwl.BetterListView
Imports Ionic.Zip

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    '   Time Chart Parameters

    Private Sub DrawPreviewTrace(ByVal TraceData As ChannelData, ByVal Index As Integer)
        ' With no data or zero traces the preview and its scrollbar are hidden and the signal list
        ' is emptied.
        If Not IsNothing(TraceData) AndAlso TraceData.TraceCount > 0 Then
            ' Clamps the index into the trace range, so with 10 traces an index of 12 becomes 9
            ' and -3 becomes 0.
            If Index >= TraceData.Traces.Count Then Index = TraceData.Traces.Count - 1
            If Index < 0 Then Index = 0

            Dim SweepData() As String = TraceData.Traces(Index).Split(CChar(","))

            Dim iStartFrequency As Double = TraceData.StartFreq(Index)
            Dim iStopFrequency As Double = TraceData.StopFreq(Index)

            Dim CurrentRefLevel As Single = TraceData.RefLevel(Index)
            ' A user-set top level replaces the recorded reference level unless it equals the
            ' Sam.NoUserDefinedReferenceLevel sentinel.
            If Not TraceData.ViewTopdBm = Sam.NoUserDefinedReferenceLevel Then CurrentRefLevel = TraceData.ViewTopdBm

            Dim CaptureTime As String = TraceData.Times(Index)
            Dim CurrentdBmPerDiv As Integer = TraceData.ViewdBmPerDiv

            ' Reserves 4 pixels plus one scrollbar width, and a second width when the spectrogram
            ' panel shows its own vertical scrollbar.
            Dim RightMargin As Integer = 4 + New VScrollBar().Width
            If pnlSpectrogram.VerticalScroll.Visible Then RightMargin += New VScrollBar().Width

            pctrPreview.Dock = DockStyle.Fill
            Dim CurrentXmitterY As Integer = -1
            ' -1 tells the drawing routine there is no transmitter line; a line is passed only
            ' when it is enabled and its Y is positive.
            If boolShowXmitters And XMitterLineY > 0 Then CurrentXmitterY = XMitterLineY

            Dim SignalBandwidth As Single = 0
            ' The highlighted bandwidth comes from the second column, and only when exactly one
            ' signal row is selected.
            If lvSignalList.SelectedItems.Count = 1 Then SignalBandwidth = rVal(lvSignalList.SelectedItems(0).SubItems(1).Text)

            ' A cursor below the start frequency is moved to mid-span, so a 100–200 MHz trace with
            ' the cursor at 0 uses 150 MHz.
            Dim CursorXFreq As Double = TraceMarker.X
            If CursorXFreq < iStartFrequency Then
                CursorXFreq = (iStartFrequency + iStopFrequency) / 2
            End If

            Dim bmpGraph As Bitmap = DrawZoomedTrace(SweepData, iStartFrequency, iStopFrequency,
                                                     CurrentRefLevel, pctrPreview.Width, pctrPreview.Height,
                                                     80, RightMargin, TraceData.Mask, -1, CaptureTime,
                                                     False, "", lblTraceMarker.Text, True, SignalBandwidth, CurrentXmitterY,
                                                     CurrentdBmPerDiv, ZoomTraceGraph, CursorXFreq)
            CurrentTraceTime = CaptureTime
            pctrPreview.Image = bmpGraph
            ' Rebuilds the signal list after the image is set.
            CombineAndDisplayChannels()

            pctrPreview.Visible = True
            HScrollBarPreview.Visible = True
        Else
            lvSignalList.Items.Clear()
            HScrollBarPreview.Visible = False
            pctrPreview.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The parameter only decides whether to draw; the chart itself is built from
    ''' SelectedChannelTraceData.
    ''' </summary>
    Private Sub DrawPreviewTimeChart(ByVal TraceData As ChannelData)
        If Not IsNothing(TraceData) AndAlso TraceData.TraceCount > 0 Then
            Dim timeChartCounter As Integer = 0
            Dim bmpTimeChart As Bitmap = CreateTimeChart(SelectedChannelTraceData, TimeFrame, TimeChartBlockSize,
            TimeChartRows, TimeChartBlocksPerRow, TimeChartColorScheme, VScrollBar1.Value, timeChartCounter)

            ' The scroll range is capped at 500 rows. Value is lowered before Maximum so it never
            ' sits above the new limit: a counter of 800 with Value 600 gives Value 500 and
            ' Maximum 500.
            If VScrollBar1.Value > System.Math.Min(timeChartCounter, 500) Then
                VScrollBar1.Value = System.Math.Min(timeChartCounter, 500)
            End If
            VScrollBar1.Maximum = System.Math.Min(timeChartCounter, 500)
            VScrollBar1.Visible = True
            chkColorScheme.Visible = True
            pctrTimeChart.Image = bmpTimeChart
            ' Sizing the picture box to the bitmap with docking off lets its container scroll over
            ' the whole chart.
            pctrTimeChart.Height = bmpTimeChart.Height
            pctrTimeChart.Width = bmpTimeChart.Width
            pctrTimeChart.Visible = True
            pctrTimeChart.Dock = DockStyle.None
            ResizePreview()

        Else
            pctrTimeChart.Visible = False
        End If
    End Sub

    Private Sub CombineAndDisplayChannels()
        If Not IsNothing(SelectedChannelTraceData) Then
            If SelectedChannelTraceData.TraceCount >= 1 Then
                lvSignalList.Items.Clear()
                ' Occupancy counts the sweeps of this list only; UpdateSignalList adds one per sweep.
                ChannelSweepCount = 1
                lvSignalList.BeginUpdate()

                ' The trace shown in the preview is taken from the scrollbar position and clamped
                ' to the trace range.
                Dim SelectedTrace As Integer = HScrollBarPreview.Value
                If SelectedTrace < 0 Then SelectedTrace = 0
                If SelectedTrace >= SelectedChannelTraceData.Traces.Count Then SelectedTrace = SelectedChannelTraceData.Traces.Count - 1
                Dim StartFrequency As Long = CLng(SelectedChannelTraceData.StartFreq(SelectedTrace))
                Dim StopFrequency As Long = CLng(SelectedChannelTraceData.StopFreq(SelectedTrace))
                ' The selected trace's span and RBW are used for every sweep processed below,
                ' including when all traces are listed.
                Dim tmpRBW As Long = SelectedChannelTraceData.RBW(SelectedTrace)

                Dim SweepList() As String
                If chkShow4AllTraces.Checked Then
                    SweepList = SelectedChannelTraceData.Traces
                Else
                    SweepList = {SelectedChannelTraceData.Traces(SelectedTrace)}
                End If


                For iIndex As Integer = 0 To SweepList.Length - 1
                    Dim SweepData() As String = SweepList(iIndex).Split(CChar(","))
                    Dim TraceData(SweepData.Length - 1) As Single
                    For i As Integer = 0 To SweepData.Length - 1
                        ' A value that fails to parse is left as 0; parsing uses the invariant
                        ' culture.
                        Single.TryParse(SweepData(i), Globalization.NumberStyles.Any, cinv, TraceData(i))
                    Next
                    ' The detection threshold is read from the threshold combo's text for each
                    ' sweep.
                    UpdateSignalList(ProcessTraceData(TraceData, StartFrequency, StopFrequency, tmpRBW, Sam.rVal(cmboChannelThreshold.Text)))
                    Application.DoEvents()
                Next

                'Re-Analyze Channels - Combine Overlapping Signals
                Dim CombiningChannels As Boolean = True
                ' Merges the first adjacent overlapping pair, then restarts the scan, because
                ' removing a row shifts the indices. This repeats until a full pass finds nothing.
                ' Only neighbouring rows are compared, in the order they were added.
                While CombiningChannels
                    Dim Processed As Boolean = True
                    For k1 As Integer = 0 To lvSignalList.Items.Count - 2
                        Dim X1 As ListViewItem = lvSignalList.Items.Item(k1)
                        Dim X2 As ListViewItem = lvSignalList.Items.Item(k1 + 1)
                        Dim Freq1 As Double = FrequencyValue(X1.SubItems(colFrequency.DisplayIndex).Text, Nothing)
                        Dim Bw1 As Double = FrequencyValue(X1.SubItems(colBandwidth.DisplayIndex).Text, Nothing)
                        Dim Freq2 As Double = FrequencyValue(X2.SubItems(colFrequency.DisplayIndex).Text, Nothing)
                        Dim Bw2 As Double = FrequencyValue(X2.SubItems(colBandwidth.DisplayIndex).Text, Nothing)
                        ' Each centre must lie strictly inside the other's half-bandwidth. For
                        ' example, 100.00 MHz and 100.05 MHz, both 200 kHz wide, merge because
                        ' each centre falls within ±100 kHz of the other.
                        If Freq1 > Freq2 - Bw2 / 2 AndAlso Freq1 < Freq2 + Bw2 / 2 AndAlso
                        Freq2 > Freq1 - Bw1 / 2 AndAlso Freq2 < Freq1 + Bw1 / 2 Then
                            Dim Sig1 As Integer = CInt(X1.Tag)
                            Dim Sig2 As Integer = CInt(X2.Tag)
                            Dim Sigtot As Integer = Sig1 + Sig2
                            ' Frequency and bandwidth are averaged by detection count: with Sig1 =
                            ' 3 at 100.00 MHz and Sig2 = 1 at 100.04 MHz, the result is 100.01
                            ' MHz.
                            X1.SubItems(colFrequency.DisplayIndex).Text = FormatFrequency(CLng((Sig1 * Freq1 + Sig2 * Freq2) / Sigtot))
                            X1.SubItems(colBandwidth.DisplayIndex).Text = FormatFrequency(CLng((Sig1 * Bw1 + Sig2 * Bw2) / Sigtot))
                            ' ChannelSweepCount is one more than the number of sweeps processed,
                            ' so dividing by ChannelSweepCount - 1 gives the combined detections
                            ' over sweeps: 3 of 4 sweeps gives 75%.
                            X1.SubItems(colOccupancy.DisplayIndex).Text = caPercent(CDbl(Math.Min(Sig1 + Sig2, Sigtot)) / (ChannelSweepCount - 1), 2)

                            ' Power and amplitude are count-weighted averages of the dBm numbers
                            ' that rVal reads from the cell text.
                            X1.SubItems(colChannelPower.DisplayIndex).Text = ((Sig1 * rVal(X1.SubItems(colChannelPower.DisplayIndex).Text) + Sig2 * rVal(X2.SubItems(colChannelPower.DisplayIndex).Text)) / Sigtot).ToString("F2", ci) & " dBm"
                            X1.SubItems(colAmplitude.DisplayIndex).Text = ((Sig1 * rVal(X1.SubItems(colAmplitude.DisplayIndex).Text) + Sig2 * rVal(X2.SubItems(colAmplitude.DisplayIndex).Text)) / Sigtot).ToString("F2", ci) & " dBm"
                            X1.Tag = Math.Min(Sig1 + Sig2, Sigtot)

                            lvSignalList.Items.RemoveAt(k1 + 1)
                            Processed = False
                            Exit For
                        End If
                    Next
                    CombiningChannels = Not Processed
                End While

                lvSignalList.EndUpdate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each detected channel joins the first row whose band strictly contains its centre, updating
    ''' that row's running means. Otherwise it starts a new row with a count of 1.
    ''' </summary>
    Private Sub UpdateSignalList(ByVal Chnl() As Channels)
        For Each X1 As Channels In Chnl
            Dim FoundMatch As Boolean = False
            For Each ListItem As ListViewItem In lvSignalList.Items
                Dim Freq As Double = FrequencyValue(ListItem.SubItems(colFrequency.DisplayIndex).Text, Nothing)
                Dim Bw As Double = FrequencyValue(ListItem.SubItems(colBandwidth.DisplayIndex).Text, Nothing)
                If X1.CenterFrequency > Freq - Bw / 2 AndAlso X1.CenterFrequency < Freq + Bw / 2 Then
                    Dim CurrentCount As Integer = CInt(ListItem.Tag)
                    ' Running mean: a row with count 2 at 100.00 MHz plus a detection at 100.03
                    ' MHz becomes (200.00 + 100.03) / 3 = 100.01 MHz.
                    Dim SigTot As Integer = CurrentCount + 1
                    ListItem.SubItems(colFrequency.DisplayIndex).Text = FormatFrequency(CLng((CurrentCount * Freq + X1.CenterFrequency) / SigTot))
                    ListItem.SubItems(colBandwidth.DisplayIndex).Text = FormatFrequency(CLng((CurrentCount * Bw + X1.Bandwidth) / SigTot))
                    ' During the k-th sweep ChannelSweepCount equals k, so the occupancy shown is
                    ' the detections so far over the sweeps so far.
                    ListItem.SubItems(colOccupancy.DisplayIndex).Text = caPercent(CDbl(SigTot) / ChannelSweepCount, 2)

                    ListItem.SubItems(colChannelPower.DisplayIndex).Text = ((CurrentCount * rVal(ListItem.SubItems(colChannelPower.DisplayIndex).Text) + X1.ChannelPower) / SigTot).ToString("F2", ci) & " dBm"
                    ListItem.SubItems(colAmplitude.DisplayIndex).Text = ((CurrentCount * rVal(ListItem.SubItems(colAmplitude.DisplayIndex).Text) + X1.Amplitude) / SigTot).ToString("F2", ci) & " dBm"
                    ListItem.Tag = SigTot
                    FoundMatch = True
                    Exit For
                End If
            Next
            If Not FoundMatch Then
                ' The subitems are added as frequency, bandwidth, occupancy, power, then
                ' amplitude; the col*.DisplayIndex lookups elsewhere depend on this order.
                Dim ListItem As ListViewItem = lvSignalList.Items.Add(FormatFrequency(X1.CenterFrequency))
                ListItem.Tag = 1
                ListItem.SubItems.Add(FormatFrequency(X1.Bandwidth))
                ListItem.SubItems.Add(caPercent(X1.Occupancy, 1))
                ListItem.SubItems.Add(X1.ChannelPower.ToString("F2", ci) & " dBm")
                ListItem.SubItems.Add(X1.Amplitude.ToString("F2", ci) & " dBm")
            End If
        Next

        lblChannelCount.Text = "Channels: " & lvSignalList.Items.Count.ToString()
        ' Counted once per processed sweep, even when that sweep detected nothing.
        ChannelSweepCount += 1
    End Sub

    Private Sub LiveToolStripButton_Click(sender As Object, e As EventArgs) Handles LiveToolStripButton.Click
        ' Disabled while the window is being set up so a second click cannot start another one.
        LiveToolStripButton.Enabled = False
        If Not IsNothing(ActiveSubitem) Then
            ' The item's Tag must hold a MonitorInfo and the subitem's Tag a ChannelInfo;
            ' DirectCast throws on any other type.
            Dim MonitorDetails As MonitorInfo = DirectCast(ActiveSubitem.Item.Tag, MonitorInfo)
            Dim CurrentChannel As ChannelInfo = DirectCast(ActiveSubitem.Tag, ChannelInfo)

            Dim frmLiveTrace As New frmLiveTraces
            frmLiveTrace.URL = MonitorDetails.URL
            Dim Sw As New Stopwatch
            Sw.Start()
            ' Pumps messages for up to 2 seconds, until the start-frequency box holds more than
            ' one character.
            Do Until txtStartFreq.Text.Length > 1 Or Sw.ElapsedMilliseconds > 2000
                Application.DoEvents()
            Loop

            frmLiveTrace.ToolStripStatusLabel1.Text = frmLiveTrace.URL & " : " & CurrentChannel.ChannelNumber.ToString()

            ' The unit label text is appended so FrequencyValue can scale the number; RBW is
            ' always read as kHz.
            frmLiveTrace.TraceInfo.StartFreq = FrequencyValue(txtStartFreq.Text & " " & lblStartFrequencyUnits.Text, Nothing)
            frmLiveTrace.TraceInfo.StopFreq = FrequencyValue(txtStopFreq.Text & " " & lblStopFrequencyUnits.Text, Nothing)

            frmLiveTrace.TraceInfo.RefLevel = rVal(txtReferenceLevel.Text)
            frmLiveTrace.TraceInfo.RBW = CSng(FrequencyValue(txtRBW.Text & " kHz", Nothing))

            ' Builds one comma-separated sweep header in the invariant culture. Its fields are
            ' channel, start and stop to six decimals, RBW and VBW text, reference level, offset,
            ' preamp flag, and trace mode, ending with CRLF.
            Dim S1 As String = CurrentChannel.ChannelNumber.ToString("D", cinv)
            S1 &= ", " & frmLiveTrace.TraceInfo.StartFreq.ToString("F6", cinv)
            S1 &= ", " & frmLiveTrace.TraceInfo.StopFreq.ToString("F6", cinv)
            S1 &= ", " & txtRBW.Text & " kHz"
            S1 &= ", " & txtVBW.Text & " kHz"
            S1 &= ", " & frmLiveTrace.TraceInfo.RefLevel.ToString("F2", cinv)
            S1 &= ", " & rVal(txtRefLevelOffset.Text).ToString("F2", cinv)
            ' Negating CInt of a Boolean gives 1 for checked and 0 otherwise, because True
            ' converts to -1.
            S1 &= ", " & (-CInt(chkPreamp.Checked)).ToString("D", cinv)
            ' Mode indexes above 5 map to MAX.
            S1 &= ", " & {"NORM", "RMIN", "RMAX", "AVER", "MIN", "MAX"}(Math.Min(5, cmboTraceMode.SelectedIndex))
            S1 &= vbCrLf

            frmLiveTrace.TraceInfo.strSweep = S1

            frmLiveTrace.Channel = CurrentChannel.ChannelNumber
            frmLiveTrace.Mask = LoadMaskFromDB(CurrentChannel.MaskName)
            ' Limit violations are offered only when a mask could be loaded.
            frmLiveTrace.CanShowViolations = Not IsNothing(frmLiveTrace.Mask)

            frmLiveTrace.Show()
            frmLiveTrace.StartSweeping()
        Else
            MsgBox("Please select a base station and channel to start live trace mode.", MsgBoxStyle.Information, Tag)
        End If
        LiveToolStripButton.Enabled = True
    End Sub

    Private Sub SetMainScreen(ByVal NewScreenMode As DisplayMode)
        '   Limit this function to 1 call when the arrive and when they leave
        Dim MI As MonitorInfo = Nothing
        If Not IsNothing(ActiveSubitem) Then
            MI = DirectCast(ActiveSubitem.Item.Tag, MonitorInfo)
        End If
        ' Acts only on a change of mode. SetMainScreen passes False and SetSideBar passes True to
        ' the same positioning routines.
        If NewScreenMode = DisplayMode.Trace AndAlso MainDisplay <> DisplayMode.Trace Then    '   just setting to trace mode for the first time
            SetTracePosition(False)
            ' If the trace was in the side bar, the map moves there, swapping the two views.
            If SideDisplay = DisplayMode.Trace Then       '   we need to switch the views
                SetMapPosition(True)
            End If
        ElseIf NewScreenMode = DisplayMode.Map AndAlso MainDisplay <> DisplayMode.Map Then      '   just switching to map mode for the first time
            SetMapPosition(False)
            If SideDisplay = DisplayMode.Map Then       '   we need to switch the views
                SetTracePosition(True)
            End If
        End If
    End Sub

    Private Sub SetSideBar(ByVal NewScreenMode As DisplayMode)
        '   Limit this function to 1 call when the arrive and when they leave
        Dim MI As MonitorInfo = Nothing
        If Not IsNothing(ActiveSubitem) Then
            MI = DirectCast(ActiveSubitem.Item.Tag, MonitorInfo)
        End If
        ' The side panel is expanded on every call, whatever mode is requested.
        SplitContainer4.Panel2Collapsed = False
        If NewScreenMode = DisplayMode.Trace AndAlso SideDisplay <> DisplayMode.Trace Then    '   just setting to trace mode for the first time
            tabSignalID.Visible = False
            SetTracePosition(True)
            If MainDisplay = DisplayMode.Trace Then       '   we need to switch the views
                SetMapPosition(False)
                ' The map is reloaded after it takes over the main area.
                LoadMonitorMap(False)
            End If
        ElseIf NewScreenMode = DisplayMode.Map AndAlso SideDisplay <> DisplayMode.Map Then      '   just switching to map mode for the first time
            tabSignalID.Visible = False
            SetMapPosition(True)
            If MainDisplay = DisplayMode.Map Then       '   we need to switch the views
                SetTracePosition(False)
            End If
        ElseIf NewScreenMode = DisplayMode.SignalID AndAlso blvBaseStations.Items.Count > 0 AndAlso Not IsNothing(blvBaseStations.Items(0).Bounds) Then
            SideDisplay = DisplayMode.SignalID
            tabSignalID.Visible = True
            tabSignalID.BringToFront()
            '   Set Splitter to display all BaseStations
            Dim SignalIDHeight As Integer = (blvBaseStations.Items.Count + 2) * blvBaseStations.Items(0).Bounds.BoundsOuter.Height
            SplitContainer4.SplitterDistance = Math.Max(SignalIDHeight, SplitContainer4.Panel2.MinimumSize.Height)
        End If
        ' Trace-only toolbar items are visible only while a trace appears in either area.
        toolbttnFailedOnly.Visible = SideDisplay = DisplayMode.Trace OrElse MainDisplay = DisplayMode.Trace
        CursorDisplayDropDownButton.Visible = SideDisplay = DisplayMode.Trace OrElse MainDisplay = DisplayMode.Trace
        toollabelCursor.Visible = SideDisplay = DisplayMode.Trace OrElse MainDisplay = DisplayMode.Trace
    End Sub

    Private Sub OpenMaskEditor(Optional Maskname As String = "")
        Dim MaskEditor As New frmMaskEditor
        Dim CurrentMaskName As String = comboMaskList.Text

        ' With no recorded traces, a single synthetic trace is built so the editor has a
        ' reference. Its 501 points lie about 60 dB below the reference level with ±1 dB of random
        ' ripple, so a -40 dBm level gives values between -101 and -99.
        If SelectedChannelTraceData.TraceCount = 0 Then
            Dim StartFrequency As Single
            Dim StopFrequency As Single
            If Not Single.TryParse(FixDotCharacter(txtStartFreq.Text), Globalization.NumberStyles.Any, ci, StartFrequency) _
            OrElse Not Single.TryParse(FixDotCharacter(txtStopFreq.Text), Globalization.NumberStyles.Any, ci, StopFrequency) Then
                MsgBox("Frequency range is undefined." & vbCrLf _
                             & "Cannot load the Mask Editor.", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Mask Editor")
                Exit Sub
            End If
            ' The units label Tag holds the multiplier applied to the typed value before the
            ' further 1e6 scaling below.
            StartFrequency *= CLng(lblStartFrequencyUnits.Tag)
            StopFrequency *= CLng(lblStopFrequencyUnits.Tag)
            Dim ReferenceLevel As Single
            ' Falls back to -60 when the reference level box cannot be parsed.
            If Not Single.TryParse(FixDotCharacter(txtReferenceLevel.Text), Globalization.NumberStyles.Any, ci, ReferenceLevel) Then ReferenceLevel = -60

            Dim NewTrace As String = ""
            For iTracePts As Integer = 0 To 500
                If NewTrace.Length > 0 Then NewTrace &= ","
                NewTrace &= (ReferenceLevel - 60 + 2 * (VBMath.Rnd - 0.5)).ToString("F2", cinv)
            Next
            ' Each array is shrunk to one slot, replacing any existing contents with the synthetic
            ' trace.
            ReDim SelectedChannelTraceData.Traces(0)
            ReDim SelectedChannelTraceData.Times(0)
            ReDim SelectedChannelTraceData.RefLevel(0)
            ReDim SelectedChannelTraceData.StartFreq(0)
            ReDim SelectedChannelTraceData.StopFreq(0)
            SelectedChannelTraceData.Traces(0) = NewTrace
            SelectedChannelTraceData.RefLevel(0) = ReferenceLevel
            SelectedChannelTraceData.StartFreq(0) = 1000000.0 * StartFrequency
            SelectedChannelTraceData.StopFreq(0) = 1000000.0 * StopFrequency
            SelectedChannelTraceData.Times(0) = Now.ToString("G")
        End If
        MaskEditor.SetReferenceTraces(SelectedChannelTraceData)
        MaskEditor.MaskName = Maskname
        MaskEditor.ShowDialog()

        ' The mask list is reloaded because the editor may have created or renamed masks.
        LoadMaskList()

        If CurrentMaskName.Length > 0 Then
            ' The user is asked only when the editor ends on a different mask name; otherwise the
            ' previous selection is restored.
            If CurrentMaskName <> MaskEditor.MaskName Then
                If MsgBox("Replace the current mask with the one from the Mask Editor?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Replace Mask") = MsgBoxResult.Yes Then
                    comboMaskList.SelectedIndex = comboMaskList.FindStringExact(MaskEditor.MaskName)
                Else
                    comboMaskList.SelectedIndex = comboMaskList.FindStringExact(CurrentMaskName)
                End If
            Else
                comboMaskList.SelectedIndex = comboMaskList.FindStringExact(CurrentMaskName)
            End If
        Else
            comboMaskList.SelectedIndex = comboMaskList.FindStringExact(MaskEditor.MaskName)
        End If

        ' FindStringExact returns -1 for an unknown name, so selection falls back to the first
        ' entry.
        If comboMaskList.SelectedIndex = -1 Then comboMaskList.SelectedIndex = 0

        ' A form shown with ShowDialog is not disposed on close, so it is disposed here.
        MaskEditor.Dispose()
    End Sub

    Private Sub TimerMonitor_Tick(sender As Object, e As EventArgs) Handles TimerMonitor.Tick
        Me.Refresh()
        ' Stopped first so the tick cannot fire again while work is running. It restarts at 5
        ' seconds only when the database file exists, and otherwise stays stopped.
        TimerMonitor.Stop()
        ' Channel parameters are reloaded unless the user has locked them.
        If Not chkLockParams.Checked Then LoadChannelDetails()
        If IO.File.Exists(My.Settings.ActiveDBPath & "\" & DBName) Then
            ' A new low-priority background thread is started on each tick, replacing the previous
            ' thread reference.
            threadUpdateTraceDisplay = New Thread(AddressOf LoadBaseStationDetails) With {
                .Priority = ThreadPriority.Lowest,
                .IsBackground = True
            }
            threadUpdateTraceDisplay.Start()
            TimerMonitor.Interval = 5000
            TimerMonitor.Start()
        End If
    End Sub

End Class
