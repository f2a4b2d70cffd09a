' Lets the user choose a transmitter frequency on three spectrum-trace panels, then redraws those
' panels. Each pnlUnitN is paired with HScrollBarN, which picks a trace index. The trace comes
' from either the Sam.ChannelData held in the panel's Tag (when chkShowDatabase is checked) or
' from LiveDataN (live mode). Wheel turns and clicks set the shared FreqXmitter in hertz, echo it
' in txtSourceFrequency, clear chkHeatMap and finish in RedrawAllPanels, which draws units 1 to 3
' in turn and lets only the third draw run CalcLocation. Trace strings hold point values separated
' by ';' or ','; the drawing and wheel code picks ';' whenever the string contains one.
Partial Public Class frmLocator
    Inherits System.Windows.Forms.Form

#Region ""

    ''' <summary>
    ''' Steps FreqXmitter by exactly one trace point per wheel event, whatever the size of e.Delta,
    ''' using the trace shown on the panel that got the event. The step is the span over the gaps
    ''' between points: 100 MHz to 200 MHz over 1001 points gives (200e6 - 100e6) / 1000 = 100 kHz,
    ''' and a positive Delta lowers the frequency by that much.
    ''' </summary>
    Private Sub pnlUnit1_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pnlUnit1.MouseWheel, pnlUnit3.MouseWheel, pnlUnit2.MouseWheel

        Dim StartFreq As Double 'Start Frequency in Hz
        Dim StopFreq As Double 'Stop Frequency in Hz
        Dim DF As Double 'Delta Frequency from one trace data point to next
        Dim TDP As Integer 'Trace data points

        ' In database mode each trace index has its own start and stop frequency in the
        ' Sam.ChannelData. In live mode one StartFreq/StopFreq pair on LiveDataN covers all of
        ' that unit's traces.
        If chkShowDatabase.Checked Then

            If sender.Equals(pnlUnit1) Then

                ' A panel with no data loaded has no range to step through.
                If IsNothing(pnlUnit1.Tag) Then Return
                Dim Trace As Sam.ChannelData = pnlUnit1.Tag

                ' Pulls the scroll bar back to the last stored trace so the index used below stays
                ' inside Traces.
                If HScrollBar1.Value >= Trace.Traces.Count Then
                    HScrollBar1.Value = Trace.Traces.Count - 1
                End If

                Dim DataSep As Char = ","c
                ' The separator matters only for counting points into TDP.
                If Trace.Traces(HScrollBar1.Value).IndexOf(";") > -1 Then DataSep = ";"

                TDP = Trace.Traces(HScrollBar1.Value).Split(DataSep).Count

                StartFreq = Trace.StartFreq(HScrollBar1.Value)
                StopFreq = Trace.StopFreq(HScrollBar1.Value)

            ElseIf sender.Equals(pnlUnit2) Then

                If IsNothing(pnlUnit2.Tag) Then Return
                Dim Trace As Sam.ChannelData = pnlUnit2.Tag

                If HScrollBar2.Value >= Trace.Traces.Count Then
                    HScrollBar2.Value = Trace.Traces.Count - 1
                End If

                Dim DataSep As Char = ","c
                If Trace.Traces(HScrollBar2.Value).IndexOf(";") > -1 Then DataSep = ";"

                TDP = Trace.Traces(HScrollBar2.Value).Split(DataSep).Count

                StartFreq = Trace.StartFreq(HScrollBar2.Value)
                StopFreq = Trace.StopFreq(HScrollBar2.Value)

            ElseIf sender.Equals(pnlUnit3) Then

                If IsNothing(pnlUnit3.Tag) Then Return
                Dim Trace As Sam.ChannelData = pnlUnit3.Tag

                If HScrollBar3.Value >= Trace.Traces.Count Then
                    HScrollBar3.Value = Trace.Traces.Count - 1
                End If

                Dim DataSep As Char = ","c
                If Trace.Traces(HScrollBar3.Value).IndexOf(";") > -1 Then DataSep = ";"

                TDP = Trace.Traces(HScrollBar3.Value).Split(DataSep).Count

                StartFreq = Trace.StartFreq(HScrollBar3.Value)
                StopFreq = Trace.StopFreq(HScrollBar3.Value)

            End If


        Else
            'LIVE TRACE

            If sender.Equals(pnlUnit1) AndAlso HScrollBar1.Value > -1 Then

                ' A negative scroll bar value skips this branch in its condition, and a missing
                ' trace list ends the handler here; either way no range is known.
                If IsNothing(LiveData1.Traces) Then Return

                If HScrollBar1.Value >= LiveData1.Traces.Count Then
                    HScrollBar1.Value = LiveData1.Traces.Count - 1
                End If
                ' A null trace at the chosen index has no points to count.
                If IsNothing(LiveData1.Traces(HScrollBar1.Value)) Then Return

                Dim DataSep As Char = ","c
                If LiveData1.Traces(HScrollBar1.Value).IndexOf(";") > -1 Then DataSep = ";"

                TDP = LiveData1.Traces(HScrollBar1.Value).Split(DataSep).Count
                StartFreq = LiveData1.StartFreq
                StopFreq = LiveData1.StopFreq

            ElseIf sender.Equals(pnlUnit2) AndAlso HScrollBar2.Value > -1 Then

                If IsNothing(LiveData2.Traces) Then Return

                If HScrollBar2.Value >= LiveData2.Traces.Count Then
                    HScrollBar2.Value = LiveData2.Traces.Count - 1
                End If
                If IsNothing(LiveData2.Traces(HScrollBar2.Value)) Then Return

                Dim DataSep As Char = ","c
                If LiveData2.Traces(HScrollBar2.Value).IndexOf(";") > -1 Then DataSep = ";"

                TDP = LiveData2.Traces(HScrollBar2.Value).Split(DataSep).Count
                StartFreq = LiveData2.StartFreq
                StopFreq = LiveData2.StopFreq

            ElseIf sender.Equals(pnlUnit3) AndAlso HScrollBar3.Value > -1 Then

                If IsNothing(LiveData3.Traces) Then Return

                If HScrollBar3.Value >= LiveData3.Traces.Count Then
                    HScrollBar3.Value = LiveData3.Traces.Count - 1
                End If
                If IsNothing(LiveData3.Traces(HScrollBar3.Value)) Then Return

                Dim DataSep As Char = ","c
                If LiveData3.Traces(HScrollBar3.Value).IndexOf(";") > -1 Then DataSep = ";"

                TDP = LiveData3.Traces(HScrollBar3.Value).Split(DataSep).Count
                StartFreq = LiveData3.StartFreq
                StopFreq = LiveData3.StopFreq

            End If

        End If

        ' TDP stays 0 only when no branch above ran. String.Split always returns at least one
        ' element.
        If TDP < 1 Then Return 'No trace data

        'calculate the delta frequency
        DF = (StopFreq - StartFreq) / (TDP - 1)

        'adjust the xmitter frequency by one data point   
        FreqXmitter -= Math.Sign(e.Delta) * DF

        'limit the frequency to within the trace frequency range
        If FreqXmitter < StartFreq Then FreqXmitter = StartFreq
        If FreqXmitter > StopFreq Then FreqXmitter = StopFreq

        ' FreqXmitter is kept in hertz; the box shows it divided by MHz with six decimals,
        ' formatted with ci.
        txtSourceFrequency.Text = (FreqXmitter / MHz).ToString("F6", ci)

        chkHeatMap.Checked = False

        ' Only live units get a fresh Power here. In database mode, power is worked out while
        ' drawing, by ExtractPowerFromTraceData.
        If Not chkShowDatabase.Checked Then
            Dim d() As String
            Dim i As Integer
            If Not IsNothing(LiveData1.Traces(HScrollBar1.Value)) Then
                ' This lookup splits on ',' only and maps frequency to an index as fraction of
                ' span times point count. For 100 to 200 MHz, 101 points and 150 MHz, that is 0.5
                ' * 101 = 50.5, which Math.Round takes to the even neighbour, 50.
                d = LiveData1.Traces(HScrollBar1.Value).Split(","c)
                i = CInt(Math.Round((FreqXmitter - LiveData1.StartFreq) / (LiveData1.StopFreq - LiveData1.StartFreq) * d.Count))
                ' An index outside the trace, or no current trace, leaves Power unchanged. A value
                ' that fails to parse sets Power to 0.
                If i >= 0 AndAlso i < d.Length Then

                    Single.TryParse(d(i), Globalization.NumberStyles.Any, cinv, LiveData1.Power)
                End If
            End If

            If Not IsNothing(LiveData2.Traces(HScrollBar2.Value)) Then
                d = LiveData2.Traces(HScrollBar2.Value).Split(","c)
                i = CInt(Math.Round((FreqXmitter - LiveData2.StartFreq) / (LiveData2.StopFreq - LiveData2.StartFreq) * d.Count))
                If i >= 0 AndAlso i < d.Length Then
                    Single.TryParse(d(i), Globalization.NumberStyles.Any, cinv, LiveData2.Power)
                End If
            End If

            If Not IsNothing(LiveData3.Traces(HScrollBar3.Value)) Then
                d = LiveData3.Traces(HScrollBar3.Value).Split(","c)
                i = CInt(Math.Round((FreqXmitter - LiveData3.StartFreq) / (LiveData3.StopFreq - LiveData3.StartFreq) * d.Count))
                If i >= 0 AndAlso i < d.Length Then
                    Single.TryParse(d(i), Globalization.NumberStyles.Any, cinv, LiveData3.Power)
                End If
            End If
        End If

        ' Passing True in live mode draws from LiveDataN even when chkLiveTraces is unchecked.
        RedrawAllPanels(Not chkShowDatabase.Checked)

    End Sub

    ''' <summary>
    ''' Clicks in the bottom band (40 px plus the scroll bar) make unit 2 the highlighted graph and
    ''' show its monitor name and URL. Clicks above that band set the frequency from the x position.
    ''' For Height 300 and a 17 px scroll bar, the band is y &gt; 243.
    ''' </summary>
    Private Sub pnlUnit2_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pnlUnit2.MouseDown


        ' With no data for unit 2, the panel is blanked and the click is ignored.
        If IsNothing(pnlUnit2.Tag) Then
            ClearPanelBlack(pnlUnit2)
            Return
        End If

        ' If live mode has no trace at the selected index, the form switches to database mode
        ' before handling the click.
        If Not chkShowDatabase.Checked AndAlso IsNothing(LiveData2.Traces(HScrollBar2.Value)) Then
            chkShowDatabase.Checked = True
        End If

        Dim Data As Sam.ChannelData = pnlUnit2.Tag
        If Not IsNothing(Data) Then

            If e.Y > pnlUnit2.Height - 40 - HScrollBar2.Height Then
                'this most likely a title/picture box being clicked so we interpret as a click to set focus on the graph

                SelectedPnl = pnlUnit2

                RedrawAllPanels(Not chkShowDatabase.Checked)
                ToolStripStatusLabel2.Text = "2: " & Data.MonitorName & " (" & Data.URL & ")"
            Else
                ' LiveConnection is indexed from 0, as in the Paint handlers, so index 1 is unit
                ' 2. Stored traces are used only while that unit has no live connection; otherwise
                ' the click maps onto the live range.
                If chkShowDatabase.Checked AndAlso Not LiveConnection(1) Then
                    ' Stops the scroll bar from reaching past the last stored trace: with 12
                    ' traces Maximum becomes 11.
                    If HScrollBar2.Maximum >= Data.TraceCount Then
                        HScrollBar2.Maximum = Data.TraceCount - 1
                    End If

                    ' A negative scroll bar value means no trace is selected, so the click changes
                    ' nothing.
                    If HScrollBar2.Value >= 0 Then SetSourceFreq(Data, HScrollBar2.Value, e.X)
                Else
                    SetLiveFreq(LiveData2.StartFreq, LiveData2.StopFreq, e.X)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Works like unit 2's handler, but with unit 3's panel, scroll bar, LiveData3,
    ''' LiveConnection(2) and the "3:" status prefix.
    ''' </summary>
    Private Sub pnlUnit3_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pnlUnit3.MouseDown

        If IsNothing(pnlUnit3.Tag) Then
            ClearPanelBlack(pnlUnit3)
            Return
        End If

        If Not chkShowDatabase.Checked AndAlso IsNothing(LiveData3.Traces(HScrollBar3.Value)) Then
            chkShowDatabase.Checked = True
        End If

        Dim Data As Sam.ChannelData = pnlUnit3.Tag
        If Not IsNothing(Data) Then
            If e.Y > pnlUnit3.Height - 40 - HScrollBar3.Height Then
                'this most likely a title/picture box being clicked so we interpret as a click to set focus on the graph

                SelectedPnl = pnlUnit3

                RedrawAllPanels(Not chkShowDatabase.Checked)
                ToolStripStatusLabel2.Text = "3: " & Data.MonitorName & " (" & Data.URL & ")"
            Else
                If chkShowDatabase.Checked AndAlso Not LiveConnection(2) Then
                    If HScrollBar3.Maximum >= Data.TraceCount Then
                        HScrollBar3.Maximum = Data.TraceCount - 1
                    End If

                    If HScrollBar3.Value >= 0 Then SetSourceFreq(Data, HScrollBar3.Value, e.X)
                Else
                    SetLiveFreq(LiveData3.StartFreq, LiveData3.StopFreq, e.X)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns a click's x into a point index across the plot width, then snaps to the highest point
    ''' within five points either side, so a click near a peak lands on it. With 501 points, a click
    ''' halfway across gives A = 250 and scans indices 245 to 255. If 252 is highest, FreqXmitter
    ''' ends 252/500 of the span above StartFreq. The width is measured on pnlUnit1 for every panel.
    ''' </summary>
    Private Sub SetSourceFreq(TraceData As Sam.ChannelData, TraceIndex As Integer, X As Integer)

        ' With no stored traces there is nothing to map the click onto.
        If TraceData.TraceCount < 1 Then Exit Sub

        Dim StartFreq As Double = 0, StopFreq As Double = 0

        StartFreq = TraceData.StartFreq(TraceIndex)
        StopFreq = TraceData.StopFreq(TraceIndex)
        Dim TraceStr As String = TraceData.Traces(TraceIndex)
        ' The points are split on ',' only.
        Dim d() As String = TraceStr.Split(","c)

        ' Only clicks more than 32 px from the left and more than 4 px from the right edge are
        ' used; the plot runs from GraphLeft to 4 px short of the right edge.
        If X > 32 And X < pnlUnit1.ClientSize.Width - 4 Then
            Dim A = CInt(Math.Round(((X - GraphLeft) / (pnlUnit1.ClientSize.Width - (GraphLeft + 4))) * (d.Length - 1)))

            Dim ClosestMax As Integer = A
            ' A point replaces the current choice only when strictly higher, so on a tie the point
            ' already chosen stays, which is A itself when nothing beats it.
            Dim ClosestValue As Single = rVal(d(ClosestMax))
            ' The window is clipped to the array, so near either end it is shorter than eleven
            ' points.
            For I As Integer = Math.Max(0, A - 5) To Math.Min(A + 5, d.Length - 1)
                If rVal(d(I)) > ClosestValue Then
                    ClosestMax = I
                    ClosestValue = rVal(d(I))
                End If
            Next
            ' Reverses the mapping: index over last index, times span, plus start.
            FreqXmitter = (ClosestMax / (d.Length - 1)) * (StopFreq - StartFreq) + StartFreq
            txtSourceFrequency.Text = (FreqXmitter / MHz).ToString("F6", ci)

            chkHeatMap.Checked = False
            ' With no argument, live panels are drawn only if chkLiveTraces is checked.
            RedrawAllPanels()
        End If

    End Sub

    ''' <summary>
    ''' Maps the click's x straight onto MinFreq..MaxFreq, with no peak snapping. It then refreshes
    ''' Power for all three live units at that frequency. A click three quarters across a 100 to 200
    ''' MHz plot gives 175 MHz.
    ''' </summary>
    Private Sub SetLiveFreq(MinFreq As Double, MaxFreq As Double, X As Integer)

        If X > 32 And X < pnlUnit1.ClientSize.Width - 4 Then
            FreqXmitter = ((((X - GraphLeft) / (pnlUnit1.ClientSize.Width - (GraphLeft + 4)))) * (MaxFreq - MinFreq)) + MinFreq

            txtSourceFrequency.Text = (FreqXmitter / MHz).ToString("F6", ci)

            ' The separator is chosen from unit 1's current trace and reused for units 2 and 3. It
            ' stays ',' when unit 1's block is skipped.
            Dim DataSep As Char = ","c
            Dim d() As String

            If Not IsNothing(LiveData1.Traces) AndAlso HScrollBar1.Value < LiveData1.Traces.Count AndAlso Not IsNothing(LiveData1.Traces(HScrollBar1.Value)) Then
                If LiveData1.Traces(HScrollBar1.Value).IndexOf(";") > -1 Then DataSep = ";"
                If HScrollBar1.Value < LiveData1.TraceCount Then
                    d = LiveData1.Traces(HScrollBar1.Value).Split(DataSep)

                    ' X is reused as the point index, mapped the same way as in the wheel handler:
                    ' fraction of span times point count.
                    X = CInt(Math.Round((FreqXmitter - LiveData1.StartFreq) / (LiveData1.StopFreq - LiveData1.StartFreq) * d.Count))
                    If X >= 0 AndAlso X < d.Length Then
                        Single.TryParse(d(X), Globalization.NumberStyles.Any, cinv, LiveData1.Power)
                    End If
                End If
            ElseIf Not IsNothing(LiveData1.Traces) Then
                ' When the scroll bar points past the live list or at a null trace, it moves to
                ' the last trace index, held within the bar's Minimum and Maximum.
                HScrollBar1.Value = Math.Min(Math.Max(LiveData1.Traces.Count - 1, HScrollBar1.Minimum), HScrollBar1.Maximum)
            End If

            If Not IsNothing(LiveData2.Traces) AndAlso HScrollBar2.Value < LiveData2.Traces.Count AndAlso Not IsNothing(LiveData2.Traces(HScrollBar2.Value)) Then
                If HScrollBar2.Value < LiveData2.TraceCount Then
                    d = LiveData2.Traces(HScrollBar2.Value).Split(DataSep)
                    X = CInt(Math.Round((FreqXmitter - LiveData2.StartFreq) / (LiveData2.StopFreq - LiveData2.StartFreq) * d.Count))
                    If X >= 0 AndAlso X < d.Length Then
                        Single.TryParse(d(X), Globalization.NumberStyles.Any, cinv, LiveData2.Power)
                    End If
                End If


            ElseIf Not IsNothing(LiveData2.Traces) Then
                HScrollBar2.Value = Math.Min(Math.Max(LiveData2.Traces.Count - 1, HScrollBar2.Minimum), HScrollBar2.Maximum)
            End If

            If Not IsNothing(LiveData3.Traces) AndAlso HScrollBar3.Value < LiveData3.Traces.Count AndAlso Not IsNothing(LiveData3.Traces(HScrollBar3.Value)) Then
                If HScrollBar3.Value < LiveData3.TraceCount Then
                    d = LiveData3.Traces(HScrollBar3.Value).Split(DataSep)
                    X = CInt(Math.Round((FreqXmitter - LiveData3.StartFreq) / (LiveData3.StopFreq - LiveData3.StartFreq) * d.Count))
                    If X >= 0 AndAlso X < d.Length Then
                        Single.TryParse(d(X), Globalization.NumberStyles.Any, cinv, LiveData3.Power)
                    End If
                End If


            ElseIf Not IsNothing(LiveData3.Traces) Then
                HScrollBar3.Value = Math.Min(Math.Max(LiveData3.Traces.Count - 1, HScrollBar3.Minimum), HScrollBar3.Maximum)
            End If

            chkHeatMap.Checked = False
            ' True forces the live redraw path.
            RedrawAllPanels(True)
        End If

    End Sub

    ''' <summary>
    ''' Draws unit 1 from its live trace while its live connection is on, and from stored data
    ''' otherwise. ReCalc is False, so a repaint never runs CalcLocation.
    ''' </summary>
    Private Sub pnlUnit1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlUnit1.Paint
        If LiveConnection(0) Then
            RedrawLivePanel(pnlUnit1, LiveData1.Traces(HScrollBar1.Value), LiveData1.StartFreq, LiveData1.StopFreq, LiveData1.RefLevel, LiveData1.Power, False)
        Else
            RedrawPanel(pnlUnit1, HScrollBar1.Value, locRefLevel1, False)
        End If
    End Sub

    Private Sub pnlUnit2_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlUnit2.Paint
        If LiveConnection(1) Then
            RedrawLivePanel(pnlUnit2, LiveData2.Traces(HScrollBar2.Value), LiveData2.StartFreq, LiveData2.StopFreq, LiveData2.RefLevel, LiveData2.Power, False)
        Else
            RedrawPanel(pnlUnit2, HScrollBar2.Value, locRefLevel2, False)
        End If
    End Sub

    Private Sub pnlUnit3_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlUnit3.Paint
        If LiveConnection(2) Then
            RedrawLivePanel(pnlUnit3, LiveData3.Traces(HScrollBar3.Value), LiveData3.StartFreq, LiveData3.StopFreq, LiveData3.RefLevel, LiveData3.Power, False)
        Else
            RedrawPanel(pnlUnit3, HScrollBar3.Value, locRefLevel3, False)
        End If
    End Sub

    Private Sub RedrawAllPanels(Optional LiveTrace As Boolean = False)

        ' Live drawing runs when chkLiveTraces is checked or the caller asks for it.
        If chkLiveTraces.Checked OrElse LiveTrace Then
            ' A bar is clamped to the last live trace only when that unit has traces; with
            ' TraceCount 0 its value is left as it is.
            If LiveData1.TraceCount > 0 AndAlso HScrollBar1.Value >= LiveData1.TraceCount Then
                HScrollBar1.Value = LiveData1.TraceCount - 1
            End If
            If LiveData2.TraceCount > 0 AndAlso HScrollBar2.Value >= LiveData2.TraceCount Then
                HScrollBar2.Value = LiveData2.TraceCount - 1
            End If
            If LiveData3.TraceCount > 0 AndAlso HScrollBar3.Value >= LiveData3.TraceCount Then
                HScrollBar3.Value = LiveData3.TraceCount - 1
            End If

            ' A negative value is raised to 0 on bar 1 and to Math.Min(0, Maximum) on bar 3. Bar 2
            ' is left negative, which skips its redraw below.
            If HScrollBar1.Value < 0 Then
                HScrollBar1.Value = 0
            End If

            If HScrollBar3.Value < 0 Then
                HScrollBar3.Value = Math.Min(0, HScrollBar3.Maximum)
            End If

            If HScrollBar1.Value >= 0 Then
                ' This second clamp is against the length of the Traces list rather than
                ' TraceCount.
                HScrollBar1.Value = Math.Min(HScrollBar1.Value, LiveData1.Traces.Count - 1)
                RedrawLivePanel(pnlUnit1, LiveData1.Traces(HScrollBar1.Value), LiveData1.StartFreq, LiveData1.StopFreq, LiveData1.RefLevel, LiveData1.Power, False)
            End If
            If HScrollBar2.Value >= 0 Then
                HScrollBar2.Value = Math.Min(HScrollBar2.Value, LiveData2.Traces.Count - 1)
                RedrawLivePanel(pnlUnit2, LiveData2.Traces(HScrollBar2.Value), LiveData2.StartFreq, LiveData2.StopFreq, LiveData2.RefLevel, LiveData2.Power, False)
            End If
            If HScrollBar3.Value >= 0 Then
                HScrollBar3.Value = Math.Min(HScrollBar3.Value, LiveData3.Traces.Count - 1)
                ' Only this last draw passes ReCalc True, so CalcLocation runs once, after all
                ' three panels are drawn.
                RedrawLivePanel(pnlUnit3, LiveData3.Traces(HScrollBar3.Value), LiveData3.StartFreq, LiveData3.StopFreq, LiveData3.RefLevel, LiveData3.Power, True)
            End If
        Else
            RedrawPanel(pnlUnit1, HScrollBar1.Value, locRefLevel1, False)
            RedrawPanel(pnlUnit2, HScrollBar2.Value, locRefLevel2, False)
            ' As in the live branch, only unit 3's draw runs CalcLocation.
            RedrawPanel(pnlUnit3, HScrollBar3.Value, locRefLevel3, True)
        End If
    End Sub

    ''' <summary>
    ''' Draws one unit's trace at TraceIndex, clamped to the last trace. Database mode reads the
    ''' Sam.ChannelData in pnl.Tag and draws a title strip above the trace. Live mode reads
    ''' LiveDataN and works out its own reference level. Both modes compute Power at FreqXmitter
    ''' before peak tracking may move FreqXmitter, so the power shown belongs to the frequency from
    ''' before tracking.
    ''' </summary>
    Private Sub RedrawPanel(ByRef pnl As Panel, TraceIndex As Integer, ByRef locRefLevel As Single, ReCalc As Boolean)
        Dim CData As Sam.ChannelData

        If chkShowDatabase.Checked Then
            ' A panel with no data is blanked, unless it has been disposed.
            If IsNothing(pnl.Tag) AndAlso Not pnl.IsDisposed Then ClearPanelBlack(pnl)

            If IsNothing(pnl.Tag) OrElse pnl.IsDisposed Then Exit Sub
            CData = pnl.Tag
            If CData.TraceCount < 1 Then Exit Sub
            If IsNothing(CData) Then Exit Sub

            ' The clamp here uses the length of the Traces array.
            If TraceIndex > CData.Traces.Length - 1 Then
                TraceIndex = CData.Traces.Length - 1
            End If

            Dim strTraces() As String
            If CData.Traces(TraceIndex).IndexOf(";") > -1 Then
                strTraces = CData.Traces(TraceIndex).Split(";"c)
            Else
                strTraces = CData.Traces(TraceIndex).Split(","c)
            End If

            Dim Times As String = CData.Times(TraceIndex)
            Dim StartFreq As Double = CData.StartFreq(TraceIndex)
            Dim StopFreq As Double = CData.StopFreq(TraceIndex)
            Dim RefLevel As Single = CData.RefLevel(TraceIndex)
            Dim SelectedGraph As Boolean = Not IsNothing(SelectedPnl) AndAlso pnl.Equals(SelectedPnl)

            Dim Power As Single
            Power = ExtractPowerFromTraceData(CData.Traces(TraceIndex), FreqXmitter, StartFreq, StopFreq)
            Dim PowerS As String = Power.ToString("F1", ci) & " dBm"

            If chkPeakTrack.Checked Then
                FreqXmitter = TrackPeak(strTraces, StartFreq, StopFreq, FreqXmitter)
            End If

            txtSourceFrequency.Text = (FreqXmitter / MHz).ToString("F6", ci)

            ' The title strip is a black bitmap as tall as comboMonitor1, with the monitor name at
            ' (GraphLeft, 4). It is drawn at the panel's top, and the trace image goes right below
            ' it.
            Dim img As New Bitmap(pnl.ClientRectangle.Width, comboMonitor1.Height)

            Dim gr As Graphics = Graphics.FromImage(img)
            gr.Clear(Color.Black)
            gr.DrawString(CData.MonitorName, Font, Brushes.White, GraphLeft, 4)
            Using g As Graphics = pnl.CreateGraphics
                g.DrawImage(img, 0, 0)
            End Using
            gr.Dispose()
            img.Dispose()

            ' The trace height leaves room for the title strip and a scroll bar, using
            ' comboMonitor1 and HScrollBar1 sizes for every panel.
            Using TraceImage As Image = DrawTrace(strTraces, StartFreq, StopFreq, RefLevel, pnl.ClientSize.Width, pnl.ClientSize.Height - HScrollBar1.Height - comboMonitor1.Height, GraphLeft, 4, Nothing,
            FreqXmitter, Times, SelectedGraph, PowerS, "", False, 0,
            -1, -1, boolZoomTraces, FreqXmitter, Nothing, Nothing, Nothing, ""),
                  g As Graphics = pnl.CreateGraphics
                g.DrawImage(TraceImage, 0, comboMonitor1.Height)
            End Using

        Else
            ' In live mode the data is chosen by which panel this is; any other panel is ignored.
            Dim LData As Sam.LiveData
            If pnl.Equals(pnlUnit1) Then
                LData = LiveData1
            ElseIf pnl.Equals(pnlUnit2) Then
                LData = LiveData2
            ElseIf pnl.Equals(pnlUnit3) Then
                LData = LiveData3
            Else
                Return
            End If
            If LData.TraceCount < 1 Then Exit Sub

            If TraceIndex > LData.TraceCount - 1 Then
                TraceIndex = LData.TraceCount - 1
            End If

            Dim strTraces() As String
            If LData.Traces(TraceIndex).IndexOf(";") > -1 Then
                strTraces = LData.Traces(TraceIndex).Split(";"c)
            Else
                strTraces = LData.Traces(TraceIndex).Split(","c)
            End If

            Dim Times As String = LData.Times(TraceIndex).ToString("G")
            Dim StartFreq As Double = LData.StartFreq
            Dim StopFreq As Double = LData.StopFreq
            Dim Power As Single = ExtractPowerFromTraceData(LData.Traces(TraceIndex), FreqXmitter, StartFreq, StopFreq)

            ' The reference level comes from the highest value that parses. A peak of -47.3 gives
            ' 10 * CInt(-4.73 + 2) = 10 * CInt(-2.73) = -30, which is the multiple of 10 nearest
            ' to peak + 20. If nothing parses, -999 gives 10 * CInt(-97.9) = -980.
            Dim RefLevel As Single = -999, SglValue As Single = 0
            For Each v As String In strTraces
                If Single.TryParse(v, Globalization.NumberStyles.Any, cinv, SglValue) AndAlso RefLevel < SglValue Then
                    RefLevel = SglValue
                End If
            Next
            RefLevel = 10 * CInt(RefLevel / 10 + 2)
            Dim PowerS As String = Power.ToString("F1", ci) & " dBm"

            If chkPeakTrack.Checked Then
                FreqXmitter = TrackPeak(strTraces, StartFreq, StopFreq, FreqXmitter)
            End If
            txtSourceFrequency.Text = (FreqXmitter / MHz).ToString("F6", ci)

            ' A live-mode graph is always drawn unselected and without a title strip.
            Using TraceImage As Image = DrawTrace(strTraces, StartFreq, StopFreq, RefLevel, pnl.ClientSize.Width, pnl.ClientSize.Height - HScrollBar1.Height - comboMonitor1.Height, GraphLeft, 4, Nothing,
            FreqXmitter, Times, False, PowerS, "", False, 0,
            -1, -1, boolZoomTraces, FreqXmitter, Nothing, Nothing, Nothing, ""),
                  g As Graphics = pnl.CreateGraphics
                g.DrawImage(TraceImage, 0, comboMonitor1.Height)
            End Using

        End If


        ' Every redraw turns off the heat map view, including a redraw that exited early does not
        ' reach here.
        chkHeatMap.Checked = False

        ' CalcLocation runs only when the caller asks, which RedrawAllPanels does on the third
        ' panel.
        If ReCalc Then CalcLocation()
    End Sub

    ''' <summary>
    ''' Draws a live trace string straight from the caller's arguments, without looking up stored
    ''' data.
    ''' </summary>
    Private Sub RedrawLivePanel(ByRef Pnl As Panel, Trace As String, Freq1 As Double, Freq2 As Double, RefLevel As Single, Power As Single, ReCalc As Boolean)

        If Pnl.IsDisposed Then Return
        ' A null trace, or one of 10 characters or fewer, draws nothing and leaves the panel's
        ' previous image. The heat map reset and CalcLocation below still run.
        If Not IsNothing(Trace) AndAlso Trace.Length > 10 Then

            Dim Traces() As String
            If Trace.IndexOf(";") > -1 Then
                Traces = Trace.Split(";"c)
            Else
                Traces = Trace.Split(","c)
            End If

            Dim adj As Integer = 0
            ' The scroll bar's height is subtracted only while HScrollBar1 is visible.
            If HScrollBar1.Visible Then adj = 1

            ' The time shown is the current local clock in the culture's short "g" pattern, not a
            ' time stored with the trace.
            Dim Times As String = Now.ToString("g")

            Dim SelectedGraph As Boolean = Not IsNothing(SelectedPnl) AndAlso Pnl.Equals(SelectedPnl)

            If chkPeakTrack.Checked Then
                FreqXmitter = TrackPeak(Traces, Freq1, Freq2, FreqXmitter)
            End If
            txtSourceFrequency.Text = (FreqXmitter / MHz).ToString("F6", ci)

            Using TraceImage As Image = DrawTrace(Traces, Freq1, Freq2, RefLevel, Pnl.ClientSize.Width, Pnl.ClientSize.Height + -adj * HScrollBar1.Height - comboMonitor1.Height, GraphLeft, 4, Nothing,
            FreqXmitter, Times, SelectedGraph, Power.ToString("F1", ci) & " dBm", "", False, 0,
            -1, -1, boolZoomTraces, FreqXmitter, Nothing, Nothing, Nothing, ""),
                  g As Graphics = Pnl.CreateGraphics
                g.DrawImage(TraceImage, 0, comboMonitor1.Height)
            End Using

        End If

        chkHeatMap.Checked = False

        If ReCalc Then CalcLocation()

    End Sub

#End Region

End Class
