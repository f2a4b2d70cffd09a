' Handles mouse input on the spectrum preview picture box: hovering shows a live frequency/power
' reading, clicking places a marker or a delta marker, and the wheel either rescales the amplitude
' axis or steps the marker one bin. All handlers read the trace picked by HScrollBarPreview
' (clamped to a valid index) from SelectedChannelTraceData, which is a comma-separated list of
' power values spread evenly from StartFreq to StopFreq. MouseMove writes the hover reading into
' toollabelCursor, and MouseDown later reads that text and Tag back to build the marker label.
' Placing or moving the marker calls SetSigIDFrequency, which uses CalcOccBWAndChnlPwr to fill the
' signal identification panel.
Imports ComponentOwl.BetterListView

Imports VB = Microsoft.VisualBasic
Imports System.Globalization

Imports VisionAPI
Imports NMath

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The click is handled in priority order: near the transmitter line, then on a transmitter
    ''' above that line, then as a marker action based on the current hover reading.
    ''' </summary>
    Private Sub pctrPreview_MouseDown(sender As Object, e As MouseEventArgs) Handles pctrPreview.MouseDown
        Dim XMitters As New List(Of XmitterDef)
        Dim MaxPwr As Single
        Dim Freq As Double

        ' A click within 4 pixels of the transmitter line starts a drag; MouseMove then moves the
        ' line to the mouse Y while boolMovingXmitterLine is set.
        If boolShowXmitters AndAlso Math.Abs(e.Y - XMitterLineY) < 4 Then
            ' The line first jumps to the graph top, kept no lower than 0 and no lower than the
            ' graph bottom.
            XMitterLineY = Math.Min(Math.Max(GraphBounds.Top, 0), GraphBounds.Bottom)
            boolMovingXmitterLine = True
            If SelectedChannelTraceData.TraceCount > 0 Then
                DrawPreviewTrace(SelectedChannelTraceData, HScrollBarPreview.Value)
            End If
        ElseIf boolShowXmitters AndAlso e.Y < XMitterLineY AndAlso CheckForXMitters(e.X, XMitters, True) Then
            ' The details window is reused while it is still open, and created again only when it
            ' was never made or has been closed.
            If IsNothing(XMittDetails) OrElse XMittDetails.IsDisposed Then
                XMittDetails = New frmXmitterDetails
                XMittDetails.StartPosition = FormStartPosition.CenterParent
            End If
            If SelectedChannelTraceData.TraceCount > 0 Then
                XMittDetails.SetMonitorPosition(SelectedChannelTraceData.Latitude, SelectedChannelTraceData.Longitude)
            End If
            XMittDetails.SetList(XMitters)
            XMittDetails.TopMost = True
            XMittDetails.Show()
        Else
            ' Marker actions need a hover reading; MouseMove clears toollabelCursor whenever the
            ' pointer is off the trace.
            If toollabelCursor.Text.Length > 0 Then
                ' Shift-click with a visible marker sets the delta marker to the hover position
                ' minus the main marker, so the main marker stays where it is.
                If CursorMode = SpectrumCursorMode.Marker AndAlso My.Computer.Keyboard.ShiftKeyDown AndAlso lblTraceMarker.Visible Then
                    ' The hover text looks like "freq, power dBm"; changing ", " to "|" before
                    ' splitting keeps any other commas inside the text from splitting it.
                    Dim A() As String = toollabelCursor.Text.Replace(", ", "|").Split({"|"c})
                    If A.Length > 1 Then
                        TraceDeltaMarker.X = FrequencyValue(A(0), Nothing) - TraceMarker.X
                        TraceDeltaMarker.Y = rVal(A(1)) - TraceMarker.Y
                        lblTraceMarker.Text = FormatFrequency(TraceMarker.X) & ", " & TraceMarker.Y.ToString("F2", ci) & " dBm;  Δ: " &
                            FormatFrequency(TraceDeltaMarker.X) & ", " & TraceDeltaMarker.Y.ToString("F2", ci) & " dB"
                    End If
                Else
                    If CursorMode = SpectrumCursorMode.Marker OrElse Not lblTraceMarker.Visible OrElse CursorMode <> SpectrumCursorMode.Marker Then
                        Dim PeakIndx As Integer
                        ' Holding Ctrl snaps the marker to the highest bin within 4 bins of the
                        ' click; without Ctrl the bin under the pointer is used.
                        PeakIndx = GetPeakInTrace(e.X, MaxPwr, Freq, My.Computer.Keyboard.CtrlKeyDown)
                        ' MouseMove sets Tag only in channel-power mode, where it holds the centre
                        ' frequency, so a non-empty Tag gives a "centre, bandwidth, channel power"
                        ' label in place of a frequency/power marker.
                        If IsNothing(toollabelCursor.Tag) Then
                            TraceMarker.X = Freq
                            lblTraceMarker.Text = FormatFrequency(Freq) & ", " & MaxPwr.ToString("F2", ci) & " dBm"
                            ' A delta marker counts as set while its X offset is non-zero;
                            ' bttnTraceMarker_Click resets it to zero.
                            If TraceDeltaMarker.X <> 0 Then
                                TraceDeltaMarker.Y = GetNewDeltaMarkerPower(PeakIndx, MaxPwr)
                                lblTraceMarker.Text &= ";  Δ: " & FormatFrequency(TraceDeltaMarker.X) & ", " & TraceDeltaMarker.Y.ToString("F2", ci) & " dB"
                            Else
                                lblTraceMarker.Text = FormatFrequency(Freq) & ", " & MaxPwr.ToString("F2", ci) & " dBm"
                            End If
                        Else
                            lblTraceMarker.Text = toollabelCursor.Tag.ToString & ", " & toollabelCursor.Text
                        End If
                        ' The label sits just above the horizontal scroll bar, and its close
                        ' button shares the label's Top.
                        lblTraceMarker.Top = HScrollBarPreview.Top - bttnTraceMarker.Height - 2
                        lblTraceMarker.Visible = True
                        bttnTraceMarker.Top = lblTraceMarker.Top
                        bttnTraceMarker.Visible = True
                        SetSigIDFrequency(PeakIndx, Freq)
                    End If
                End If
            Else
                If toollabelCursor.Text.Length > 0 AndAlso ParseTraceMarker(lblTraceMarker.Text) Then
                    Dim A() As String = toollabelCursor.Text.Replace(", ", "|").Split({"|"c})
                    If A.Length > 1 Then
                        TraceDeltaMarker.X = FrequencyValue(A(0), Nothing) - TraceMarker.X
                        TraceDeltaMarker.Y = rVal(A(1)) - TraceMarker.Y
                        lblTraceMarker.Text = FormatFrequency(TraceMarker.X) & ", " & TraceMarker.Y.ToString("F2", ci) & " dBm;  Δ: " & FormatFrequency(TraceDeltaMarker.X) & ", " & TraceDeltaMarker.Y.ToString("F2", ci) & " dB"
                    End If
                Else
                    ' A click while there is no hover reading removes the marker and hides its
                    ' close button.
                    lblTraceMarker.Text = ""
                    lblTraceMarker.Visible = False
                    bttnTraceMarker.Visible = False
                End If
            End If
        End If
        ' A redraw is done after every branch so the marker, delta and transmitter line shown
        ' match the state just set.
        If SelectedChannelTraceData.TraceCount > 0 Then
            DrawPreviewTrace(SelectedChannelTraceData, HScrollBarPreview.Value)
        End If
        ' The tooltip describes the label layout that applies in the current cursor mode.
        If CursorMode = SpectrumCursorMode.Marker Then
            ToolTip1.SetToolTip(lblTraceMarker, "[Frequency, Power]")
        Else
            ToolTip1.SetToolTip(lblTraceMarker, "[Center Frequency, OCC BW, Channel Power]")
        End If
    End Sub

    ''' <summary>
    ''' Clearing the reading and the Tag means a click that comes after the pointer leaves hides the
    ''' marker rather than reusing an old value.
    ''' </summary>
    Private Sub pctrPreview_MouseLeave(sender As Object, e As EventArgs) Handles pctrPreview.MouseLeave
        toollabelCursor.Text = ""
        toollabelCursor.Tag = Nothing
    End Sub
    Private Sub pctrPreview_MouseMove(sender As Object, e As MouseEventArgs) Handles pctrPreview.MouseMove
        ' Left of the plot area is the amplitude axis; the cursor shape shows what the wheel does
        ' there, matching the regions tested in MouseWheel.
        If SelectedChannelTraceData.TraceCount > 0 AndAlso e.X < GraphBounds.Left Then
            ' The outer quarters of the axis height shift the reference level, and the middle half
            ' changes dB per division.
            If e.Y < GraphBounds.Top + (GraphBounds.Height / 4) OrElse e.Y > GraphBounds.Top + (3 * GraphBounds.Height) / 4 Then
                pctrPreview.Cursor = Cursors.SizeNS
            Else
                pctrPreview.Cursor = Cursors.NoMoveVert
            End If
        Else
            pctrPreview.Cursor = Cursors.Cross
        End If

        Dim Xmitters As New List(Of XmitterDef)
        ' While the line is being dragged, each move redraws the trace with the line at the mouse
        ' Y.
        If boolShowXmitters AndAlso boolMovingXmitterLine Then
            XMitterLineY = e.Y
            If SelectedChannelTraceData.TraceCount > 0 Then
                DrawPreviewTrace(SelectedChannelTraceData, HScrollBarPreview.Value)
            End If
        ElseIf boolShowXmitters AndAlso e.Y < XMitterLineY AndAlso CheckForXMitters(e.X, Xmitters, True) Then
            pctrPreview.Cursor = Cursors.Hand
        ElseIf SelectedChannelTraceData.TraceCount > 0 AndAlso GraphBounds.Contains(e.X, e.Y) Then
            ' The scroll bar value can be outside the trace list, so it is clamped to the first or
            ' last trace.
            Dim TraceIndx As Integer = HScrollBarPreview.Value
            If TraceIndx >= SelectedChannelTraceData.Traces.Count Then TraceIndx = SelectedChannelTraceData.Traces.Count - 1
            If TraceIndx < 0 Then TraceIndx = 0
            Dim TraceData() As String = SelectedChannelTraceData.Traces(TraceIndx).Split(CChar(","))
            Dim TraceDataLeftFreq As Double = GraphUnitBounds.Left
            Dim TraceDataRightFreq As Double = GraphUnitBounds.Right
            ' The pixel offset is turned into a frequency by linear interpolation across the
            ' plotted span.
            TraceDataLeftFreq += (TraceDataRightFreq - TraceDataLeftFreq) * (e.X - GraphBounds.Left) / GraphBounds.Width
            If CursorMode = SpectrumCursorMode.Marker Then
                ' The trace bin is scaled the same way; for example 1000 points with the mouse
                ' halfway across the graph gives bin 500.
                Dim TraceIndex As Integer = CInt(TraceData.Count * (e.X - GraphBounds.Left) / GraphBounds.Width)
                ' Inside the zoom box, the 199-bin window centred on the marker bin is used
                ' instead; with 1000 points and the marker at bin 500, the zoom box's left edge
                ' maps to bin 400 and its right edge to bin 599.
                If ZoomTraceGraph And ZoomBounds.Contains(New Point(e.X, e.Y)) Then
                    Dim ScaleX As Double = TraceData.Length * (TraceMarker.X - GraphUnitBounds.Left) / GraphUnitBounds.Width
                    TraceIndex = ScaleX + (199 * (e.X - ZoomBounds.Left)) / ZoomBounds.Width - 100
                    TraceDataLeftFreq = ZoomUnitBounds.Left
                    TraceDataRightFreq = ZoomUnitBounds.Right
                    TraceDataLeftFreq += (TraceDataRightFreq - TraceDataLeftFreq) * (e.X - ZoomBounds.Left) / ZoomBounds.Width
                End If
                Dim PeakPwr As Single = 0.0
                ' Bin 0 and bins past the end are rejected, as is any value that will not parse;
                ' in those cases the reading is cleared.
                If TraceIndex > 0 AndAlso TraceIndex < TraceData.Length AndAlso Single.TryParse(FixDotCharacter(TraceData(TraceIndex)), NumberStyles.Any, ci, PeakPwr) Then
                    toollabelCursor.Text = FormatFrequency(TraceDataLeftFreq) & ", " & PeakPwr.ToString("F2", ci) & " dBm"
                Else
                    toollabelCursor.Text = ""
                    toollabelCursor.Tag = Nothing
                End If
            Else
                ' Outside marker mode the enum value of CursorMode is used as the dB drop that
                ' marks the signal edges in CalcOccBWAndChnlPwr.
                Dim BW As Single = 12.0              ' 12 FM
                BW = CInt(CursorMode)                ' Convert from enum type to single
                Dim TraceIndex As Integer = CInt(TraceData.Count * (e.X - GraphBounds.Left) / GraphBounds.Width)
                If TraceIndex < TraceData.Length Then
                    Dim ChannelPower As Double = 0.0
                    Dim Peak As Single = -200.0
                    Dim PeakIndex As Integer = TraceIndex
                    ' The Peak variable receives the occupied bandwidth, PeakIndex the centre bin
                    ' of the detected signal, and ChannelPower the summed power in dBm.
                    CalcOccBWAndChnlPwr(TraceIndex, BW, Peak, ChannelPower, PeakIndex)
                    Dim XmittShift As Integer = -1
                    ' The transmitter line position goes to DrawTrace only when transmitters are
                    ' shown and the line is below the top; otherwise -1 is passed.
                    If boolShowXmitters And XMitterLineY > 0 Then XmittShift = XMitterLineY
                    ' The graticule is moved right by the width of a default vertical scroll bar
                    ' plus 4 pixels.
                    Dim GraticuleRightShift As Integer = 4 + (New VScrollBar).Width
                    ' A user-set top level from the wheel takes the place of the instrument
                    ' reference level.
                    Dim TopVal As Single = SelectedChannelTraceData.RefLevel(TraceIndx)
                    If SelectedChannelTraceData.ViewTopdBm <> Sam.NoUserDefinedReferenceLevel Then
                        TopVal = SelectedChannelTraceData.ViewTopdBm
                    End If
                    ' A bandwidth of 0 means no signal passed the edge test in
                    ' CalcOccBWAndChnlPwr, so the reading is cleared.
                    If Peak > 0.0 Then
                        TraceDataLeftFreq = SelectedChannelTraceData.StartFreq(TraceIndx)
                        ' The centre bin is turned into a pixel and then into a frequency, which
                        ' goes into Tag for MouseDown to show as the centre frequency.
                        Dim ScaleX As Integer = CInt(GraphBounds.Width * (PeakIndex / TraceData.Count) + GraphBounds.Left)
                        TraceDataLeftFreq += (TraceDataRightFreq - TraceDataLeftFreq) * (ScaleX - GraphBounds.Left) / GraphBounds.Width
                        'display frequency is center of the trace
                        toollabelCursor.Text = FormatFrequency(Peak) & ", " & ChannelPower.ToString("F2", ci) & " dBm"
                        toollabelCursor.Tag = FormatFrequency(TraceDataLeftFreq)
                        ' The image is redrawn straight away with the bandwidth passed in, so the
                        ' detected channel follows the pointer.
                        pctrPreview.Image = DrawTrace(TraceData, SelectedChannelTraceData.StartFreq(TraceIndx), SelectedChannelTraceData.StopFreq(TraceIndx), TopVal, pctrPreview.Width, pctrPreview.Height, 80, GraticuleRightShift, SelectedChannelTraceData.Mask, TraceDataLeftFreq, SelectedChannelTraceData.Times(TraceIndx), False, "", "", True, Peak, XmittShift, SelectedChannelTraceData.ViewdBmPerDiv, ZoomTraceGraph, 0.0, Nothing, Nothing, Nothing, "")
                    Else
                        toollabelCursor.Text = ""
                        toollabelCursor.Tag = Nothing
                        pctrPreview.Image = DrawTrace(TraceData, SelectedChannelTraceData.StartFreq(TraceIndx), SelectedChannelTraceData.StopFreq(TraceIndx), TopVal, pctrPreview.Width, pctrPreview.Height, 80, GraticuleRightShift, SelectedChannelTraceData.Mask, TraceDataLeftFreq, SelectedChannelTraceData.Times(TraceIndx), False, "", "", True, 0.0, XmittShift, SelectedChannelTraceData.ViewdBmPerDiv, ZoomTraceGraph, 0.0, Nothing, Nothing, Nothing, "")
                    End If
                End If
            End If
        Else
            toollabelCursor.Text = ""
            toollabelCursor.Tag = Nothing
        End If
    End Sub

    Private Sub pctrPreview_MouseWheel(sender As Object, e As MouseEventArgs) Handles pctrPreview.MouseWheel
        ' The trace index is clamped so that RefLevel and Traces can be indexed even when the
        ' scroll bar is past the end.
        Dim TraceIndx As Integer = HScrollBarPreview.Value
        If TraceIndx >= SelectedChannelTraceData.Traces.Count Then TraceIndx = SelectedChannelTraceData.Traces.Count - 1
        If TraceIndx < 0 Then TraceIndx = 0

        If SelectedChannelTraceData.TraceCount > 0 AndAlso e.X < GraphBounds.Left Then
            If e.Y < GraphBounds.Top + (GraphBounds.Height / 4) OrElse e.Y > GraphBounds.Top + (3 * GraphBounds.Height) / 4 Then
                ' The first wheel action starts from the instrument reference level and makes it a
                ' user-defined level.
                If SelectedChannelTraceData.ViewTopdBm = Sam.NoUserDefinedReferenceLevel Then
                    SelectedChannelTraceData.ViewTopdBm = SelectedChannelTraceData.RefLevel(TraceIndx)
                End If
                ' Each notch moves the top of the scale by 5 dB, against the sign of Delta:
                ' scrolling up lowers the top.
                SelectedChannelTraceData.ViewTopdBm -= 5 * Math.Sign(e.Delta)
            ElseIf e.Y < GraphBounds.Top + GraphBounds.Height Then
                If SelectedChannelTraceData.ViewTopdBm = Sam.NoUserDefinedReferenceLevel Then
                    SelectedChannelTraceData.ViewTopdBm = SelectedChannelTraceData.RefLevel(TraceIndx)
                End If
                ' Scaling starts from 10 dB per division when no user step exists.
                If SelectedChannelTraceData.ViewdBmPerDiv = Sam.NoUserDefineddBmStep Then SelectedChannelTraceData.ViewdBmPerDiv = 10
                ' Each notch changes the scale by 1 dB/div and the top by 5 dB, within 1 to 20
                ' dB/div; for example 10 dB/div at -20 dBm, scrolled down, becomes 11 dB/div at
                ' -15 dBm.
                If e.Delta < 0 AndAlso SelectedChannelTraceData.ViewdBmPerDiv < 20 Then
                    SelectedChannelTraceData.ViewTopdBm += 5
                    SelectedChannelTraceData.ViewdBmPerDiv += 1
                ElseIf e.Delta > 0 AndAlso SelectedChannelTraceData.ViewdBmPerDiv > 1 Then
                    SelectedChannelTraceData.ViewTopdBm -= 5
                    SelectedChannelTraceData.ViewdBmPerDiv -= 1
                End If
                ' The clamp holds the 1 to 20 range even when a stored value starts outside it.
                SelectedChannelTraceData.ViewdBmPerDiv = Math.Max(1, SelectedChannelTraceData.ViewdBmPerDiv)
                SelectedChannelTraceData.ViewdBmPerDiv = Math.Min(20, SelectedChannelTraceData.ViewdBmPerDiv)
            End If
            RedrawSelectedTraces()
        Else
            ' The wheel moves the marker only once one has been placed, which is when
            ' TraceMarker.X is greater than zero.
            If SelectedChannelTraceData.TraceCount > 0 AndAlso TraceMarker.X > 0 Then
                Dim TraceData() As String = SelectedChannelTraceData.Traces(TraceIndx).Replace("""", "").Split(CChar(","))
                Dim LeftFreq As Double = SelectedChannelTraceData.StartFreq(TraceIndx)
                Dim RightFreq As Double = SelectedChannelTraceData.StopFreq(TraceIndx)
                ' One step is one bin spacing; for example a 1 MHz span with 1001 points gives 1
                ' kHz per notch.
                Dim FreqStep As Single = (RightFreq - LeftFreq) / (TraceData.Length - 1)
                Dim Pwr As Single = TraceMarker.Y
                Dim TraceIndex As Integer

                ' With Shift held, only the delta offset moves and it is not kept within the span;
                ' the main marker's bin and power are then passed in to recompute the delta power.
                If My.Computer.Keyboard.ShiftKeyDown Then
                    With TraceDeltaMarker
                        .X = .X + Math.Sign(e.Delta) * FreqStep
                    End With
                    TraceIndex = CInt((TraceData.Length - 1) * (TraceMarker.X - LeftFreq) / (RightFreq - LeftFreq))
                    TraceDeltaMarker.Y = GetNewDeltaMarkerPower(TraceIndex, Pwr)
                Else
                    With TraceMarker
                        .X = .X + Math.Sign(e.Delta) * FreqStep
                        ' The main marker is kept between the trace start and stop frequencies.
                        If .X < LeftFreq Then .X = LeftFreq
                        If .X > RightFreq Then .X = RightFreq
                        ' The nearest bin is found by rounding; for example 100 to 101 MHz with
                        ' 1001 points and the marker at 100.25 MHz gives bin 250.
                        TraceIndex = CInt((TraceData.Length - 1) * (TraceMarker.X - LeftFreq) / (RightFreq - LeftFreq))
                        ' Line break characters are trimmed because the last value of a trace may
                        ' carry them; if the value will not parse, the marker moves but keeps its
                        ' old power.
                        If TraceIndex >= 0 AndAlso TraceIndex < TraceData.Length AndAlso Single.TryParse(TraceData(TraceIndex).TrimEnd(vbCrLf.ToCharArray), NumberStyles.Any, cinv, Pwr) Then
                            .Y = Pwr
                            TraceDeltaMarker.Y = GetNewDeltaMarkerPower(TraceIndex, Pwr)
                        End If
                    End With
                End If
                lblTraceMarker.Text = FormatFrequency(TraceMarker.X) & ", " & TraceMarker.Y.ToString("F2", ci) & " dBm"
                ' The signal identification panel is refreshed for the new marker position.
                SetSigIDFrequency(TraceIndex, TraceMarker.X)
                If TraceDeltaMarker.X <> 0 Then
                    lblTraceMarker.Text &= ";  Δ: " & FormatFrequency(TraceDeltaMarker.X) & ", " & TraceDeltaMarker.Y.ToString("F2", ci) & " dB"
                End If
                DrawPreviewTrace(SelectedChannelTraceData, HScrollBarPreview.Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starting at bin iX, walks left and then right while keeping the highest power seen, and
    ''' stops on each side at the first bin more than OccBWThreshold dB below that running peak. The
    ''' running peak found on the left side carries over into the right-hand search. Channel power
    ''' is the sum of linear power over the bins between the edges, and Cntr returns the bin midway
    ''' between them.
    ''' </summary>
    Private Sub CalcOccBWAndChnlPwr(iX As Integer, OccBWThreshold As Single, ByRef OccBW As Single, ByRef ChnlPwr As Double, ByRef Cntr As Integer)
        Dim TraceIndx As Integer = HScrollBarPreview.Value
        If TraceIndx >= SelectedChannelTraceData.Traces.Count Then TraceIndx = SelectedChannelTraceData.Traces.Count - 1
        If TraceIndx < 0 Then TraceIndx = 0
        Dim TraceData() As String = SelectedChannelTraceData.Traces(TraceIndx).Split(CChar(","))

        ' cntr contains peak index on entry. It needs to be updated and returned
        Dim Peak As Single = 0.0
        ' An out-of-range start bin returns a bandwidth of 0 and leaves ChnlPwr and Cntr as they
        ' are.
        If iX < 0 OrElse iX >= TraceData.Length Then
            Peak = -200.0
            OccBW = 0.0
            Exit Sub
        End If
        Dim TraceLeftFreq As Double = SelectedChannelTraceData.StartFreq(TraceIndx)
        Dim TraceRightFreq As Double = SelectedChannelTraceData.StopFreq(TraceIndx)
        Dim IndexLeft As Integer = iX
        Dim IndexRight As Integer = iX
        Dim Pwr As Single = 0.0
        Dim RunningPeak As Single = -999.0
        Dim LeftEdgePwr As Single = -999.0
        Dim RightEdgePwr As Single = -999.0
        ' If parsing fails, TryParse sets the value to 0; the loops below likewise treat an
        ' unreadable bin as 0 dBm.
        Single.TryParse(FixDotCharacter(TraceData(iX)), NumberStyles.Any, ci, RunningPeak)
        For i As Integer = iX - 1 To 0 Step -1
            Single.TryParse(FixDotCharacter(TraceData(i)), NumberStyles.Any, ci, Pwr)
            If Pwr > RunningPeak Then
                RunningPeak = Pwr
            ElseIf Pwr < RunningPeak - OccBWThreshold Then
                ' If no edge is found on a side, that side's index stays at iX and its edge power
                ' stays at -999.
                LeftEdgePwr = Pwr
                IndexLeft = i
                Exit For
            End If
        Next
        For i As Integer = iX + 1 To TraceData.Length - 1
            Single.TryParse(FixDotCharacter(TraceData(i)), NumberStyles.Any, ci, Pwr)
            If Pwr > RunningPeak Then
                RunningPeak = Pwr
            ElseIf Pwr < RunningPeak - OccBWThreshold Then
                RightEdgePwr = Pwr
                IndexRight = i
                Exit For
            End If
        Next
        For i As Integer = IndexLeft To IndexRight
            Single.TryParse(FixDotCharacter(TraceData(i)), NumberStyles.Any, ci, Pwr)
            ' ChnlPwr is added to rather than assigned, so callers must pass it in as 0.
            ChnlPwr += 10.0 ^ (Pwr / 10)
        Next
        ' The linear sum is scaled by (span / RBW) × 1.128 / points; for example two bins at -30
        ' dBm give 0.002 mW, and a 1 MHz span, a 10 kHz RBW and 100 points give a factor of 1.128,
        ' so the result is 0.002256 mW, or -26.47 dBm.
        If SelectedChannelTraceData.RBW(TraceIndx) > 0 Then ChnlPwr *= (SelectedChannelTraceData.StopFreq(TraceIndx) - SelectedChannelTraceData.StartFreq(TraceIndx)) / SelectedChannelTraceData.RBW(TraceIndx) * (1.128 / TraceData.Length)
        ChnlPwr = 10 * Math.Log10(ChnlPwr)

        Cntr = (IndexLeft + IndexRight) \ 2
        If Single.TryParse(TraceData(Cntr), NumberStyles.Any, ci, Peak) Then
            ' The centre bin must rise above the left edge by 0.35 × threshold and above the right
            ' edge by half that; with a 12 dB threshold that is 4.2 dB and 2.1 dB. A side with no
            ' edge found (-999) always passes.
            If Peak > LeftEdgePwr + (0.35 * OccBWThreshold) AndAlso Peak > RightEdgePwr + (0.35 * OccBWThreshold / 2) Then
                TraceLeftFreq = SelectedChannelTraceData.StartFreq(TraceIndx)
                ' The bandwidth is the span share of the edge distance; for example a 1 MHz span
                ' with 1000 points and edges at bins 400 and 440 gives 40 kHz.
                OccBW = (TraceRightFreq - TraceLeftFreq) * (IndexRight - IndexLeft) / TraceData.Count
            Else
                OccBW = 0.0
            End If
        Else
            Peak = -200.0
            OccBW = 0.0
        End If
    End Sub

    ''' <summary>
    ''' Fills the signal identification panel for frequency Freq at trace bin iX with the occupied
    ''' bandwidth, channel power and, when one base station is selected, FM deviation, AM modulation
    ''' and matching known transmitters.
    ''' </summary>
    Private Sub SetSigIDFrequency(iX As Integer, Freq As Double)
        Dim ChnlPwr As Double = 0.0
        Dim OccBW As Single = -200.0
        Dim PeakIndex As Integer = iX
        ' Cursor mode values below 3 are replaced by a 6 dB edge threshold.
        Dim BW As Single = CInt(CursorMode)
        If BW < 3 Then BW = 6
        CalcOccBWAndChnlPwr(iX, BW, OccBW, ChnlPwr, PeakIndex)   ' FM
        Dim TraceIndx As Integer = HScrollBarPreview.Value
        If TraceIndx >= SelectedChannelTraceData.Traces.Count Then TraceIndx = SelectedChannelTraceData.Traces.Count - 1
        If TraceIndx < 0 Then TraceIndx = 0
        Dim LeftFreq As Long = CLng(SelectedChannelTraceData.StartFreq(TraceIndx))
        Dim RightFreq As Long = CLng(SelectedChannelTraceData.StopFreq(TraceIndx))
        lblSigIDFrequency.Text = FormatFrequency(Freq)
        lblSigIDBandwidth.Text = FormatFrequency(OccBW)
        lblSigIDChannelPower.Text = ChnlPwr.ToString("F2", ci) & " dBm"
        Dim FMDev As Single = FMDeviation(SelectedChannelTraceData.Traces, CLng(Freq), LeftFreq, RightFreq, CLng(Freq), TraceIndx)
        FormatFrequency(CLng(Freq), "F6")
        Dim SelectedMonitorInfo As MonitorInfo

        ' The modulation figures and the transmitter match are filled only when exactly one base
        ' station row with a Tag is selected; otherwise the modulation labels are blanked.
        If blvBaseStations.SelectedItems.Count = 1 AndAlso Not IsNothing(blvBaseStations.SelectedItems(0).Tag) Then
            SelectedMonitorInfo = blvBaseStations.SelectedItems(0).Tag

            ' A non-positive result is shown as "N/A".
            If FMDev > 0 Then
                lblSigIDFMDeviation.Text = FormatFrequency(CLng(FMDev))
            Else
                lblSigIDFMDeviation.Text = "N/A"
            End If

            Dim AMMod As Single = AMModulation(SelectedChannelTraceData.Traces, Freq, LeftFreq, RightFreq)
            If AMMod > 0 Then
                lblSigIDAMModulation.Text = AMMod.ToString("F2", ci) & " dB"
            Else
                lblSigIDAMModulation.Text = "N/A"
            End If

            lbSigIDMatchKnownXmitter.Items.Clear()
            Dim XMitters As New List(Of XmitterDef)
            ' Here CheckForXMitters is called with a frequency rather than a pixel position, and
            ' with False as its last argument, unlike the mouse handlers.
            If CheckForXMitters(CLng(Freq), XMitters, False) Then
                For Each Xmitter As XmitterDef In XMitters
                    lbSigIDMatchKnownXmitter.Items.Add(Xmitter.Name & "  -  " & Xmitter.Owner)
                Next
            End If
        Else
            lblSigIDAMModulation.Text = ""
            lblSigIDFMDeviation.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the marker label from the trace now selected, keeping the marker frequency but
    ''' reading the power again, so the label follows scrolling between traces. It runs only when
    ''' ParseTraceMarker accepts the current label text.
    ''' </summary>
    Private Sub UpdateTraceMarker()
        Dim TraceIndx As Integer
        Dim TraceData() As String
        Dim LeftFreq As Double
        Dim RightFreq As Double
        Dim TraceIndex As Integer
        Dim Pwr As Single
        Dim Delta As Single

        If ParseTraceMarker(lblTraceMarker.Text) Then
            TraceIndx = HScrollBarPreview.Value
            If TraceIndx >= SelectedChannelTraceData.Traces.Count Then TraceIndx = SelectedChannelTraceData.Traces.Count - 1
            If TraceIndx < 0 Then TraceIndx = 0
            TraceData = SelectedChannelTraceData.Traces(TraceIndx).Split(CChar(","))
            LeftFreq = SelectedChannelTraceData.StartFreq(TraceIndx)
            RightFreq = SelectedChannelTraceData.StopFreq(TraceIndx)
            ' The span check avoids a division by zero when the start and stop frequencies are
            ' equal.
            If RightFreq > LeftFreq Then
                TraceIndex = CInt((TraceData.Length - 1) * (TraceMarker.X - LeftFreq) / (RightFreq - LeftFreq))

                Pwr = 0.0
                Delta = 0.0
                If TraceIndex >= 0 AndAlso TraceIndex < TraceData.Length AndAlso Single.TryParse(TraceData(TraceIndex), NumberStyles.Any, ci, Pwr) Then
                    lblTraceMarker.Text = FormatFrequency(TraceMarker.X) & ", " & Pwr.ToString("F2", ci) & " dBm"
                    ' The delta power is taken afresh as the bin at marker plus delta offset minus
                    ' the marker power; when that bin is bin 0 or out of range the delta part is
                    ' left off.
                    If TraceDeltaMarker.X <> 0 AndAlso TraceDeltaMarker.Y <> 0 Then
                        TraceIndex = CInt((TraceData.Length - 1) * (TraceMarker.X + TraceDeltaMarker.X - LeftFreq) / (RightFreq - LeftFreq))
                        If TraceIndex > 0 AndAlso TraceIndex < TraceData.Length AndAlso Single.TryParse(TraceData(TraceIndex), NumberStyles.Any, ci, Delta) Then
                            Delta -= Pwr
                            lblTraceMarker.Text &= ";  Δ: " & FormatFrequency(TraceDeltaMarker.X) & ", " & Delta.ToString("F2", ci) & " dB"
                        End If
                    End If
                Else
                    ' A marker frequency that falls outside the trace blanks the label.
                    lblTraceMarker.Text = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the marker; zeroing the delta offset makes the other methods build the label without
    ''' a delta part.
    ''' </summary>
    Private Sub bttnTraceMarker_Click(sender As Object, e As EventArgs) Handles bttnTraceMarker.Click
        bttnTraceMarker.Visible = False
        lblTraceMarker.Visible = False
        lblTraceMarker.Text = ""
        TraceDeltaMarker.X = 0
        TraceDeltaMarker.Y = 0
        If SelectedChannelTraceData.TraceCount > 0 Then
            DrawPreviewTrace(SelectedChannelTraceData, HScrollBarPreview.Value)
        End If
    End Sub

    ''' <summary>
    ''' Turns pixel X into a trace bin, optionally moves to the strongest bin within 4 bins on
    ''' either side, and returns that bin, with its power and frequency through the ByRef arguments.
    ''' </summary>
    Private Function GetPeakInTrace(X As Integer, ByRef Power As Single, ByRef Frequency As Double, FindPeak As Boolean) As Integer
        Dim PeakX As Integer = X
        Dim Pwr As Single
        Dim TraceIndx As Integer = HScrollBarPreview.Value
        If TraceIndx >= SelectedChannelTraceData.Traces.Count Then TraceIndx = SelectedChannelTraceData.Traces.Count - 1
        If TraceIndx < 0 Then TraceIndx = 0
        Dim TraceData() As String = SelectedChannelTraceData.Traces(TraceIndx).Split(CChar(","))
        Dim TraceLeftFreq As Double = SelectedChannelTraceData.StartFreq(TraceIndx)
        Dim TraceRightFreq As Double = SelectedChannelTraceData.StopFreq(TraceIndx)
        Dim TraceIndex As Integer = CInt(TraceData.Count * (X - GraphBounds.Left) / GraphBounds.Width)
        ' Zoom uses the same 199-bin window centred on the marker as MouseMove; only X is tested,
        ' with a fixed Y of 60.
        If ZoomTraceGraph And ZoomBounds.Contains(New Point(X, 60)) Then
            Dim ScaleX As Double = TraceData.Length * (TraceMarker.X - GraphUnitBounds.Left) / GraphUnitBounds.Width
            TraceIndex = ScaleX + (199 * (X - ZoomBounds.Left)) / ZoomBounds.Width - 100
        End If

        ' Power takes the value of the bin under X, and the search below replaces it only with
        ' strictly higher bins.
        If Single.TryParse(TraceData(TraceIndex), NumberStyles.Any, cinv, Power) Then
            If FindPeak Then
                For i As Integer = Math.Max(TraceIndex - 4, 0) To Math.Min(TraceIndex + 4, TraceData.Length - 1)
                    If Single.TryParse(TraceData(i), NumberStyles.Any, cinv, Pwr) AndAlso Pwr > Power Then
                        PeakX = i
                        Power = Pwr
                    End If
                Next
            End If
        End If
        ' PeakX starts as the pixel X, so when no higher bin was found it is replaced by the bin
        ' under the pointer.
        If PeakX = X Then PeakX = TraceIndex
        ' The frequency is interpolated over N-1 steps; for example bin 500 of 1001 points from
        ' 100 to 101 MHz gives 100.5 MHz.
        Frequency = TraceLeftFreq + (TraceRightFreq - TraceLeftFreq) * (PeakX / (TraceData.Length - 1))
        Return PeakX
    End Function

End Class
