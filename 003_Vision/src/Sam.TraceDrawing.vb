' Renders a spectrum trace, given as an array of numeric strings, into a bitmap with a dBm grid,
' frequency labels, optional min, max and average overlays, markers, limit-mask checks and
' transmitter indicators, and supplies the frequency helpers it relies on. DrawTrace can store the
' plot's pixel rectangle and its frequency and level extents in module state. CheckForXMitters
' later reads that state to turn a pixel column back into a frequency, so a DrawTrace call with
' StoreBounds set must come before that hit-test. FormatFrequency builds the axis labels, and
' FrequencyWithUnits2MHz parses those labels back into MHz for mask comparison. TrackPeak walks a
' trace from a frequency to a nearby local maximum.
Option Compare Text

Imports System.Globalization

Partial Module Sam
    ''' <summary>
    ''' Builds a new Width x Height bitmap on every call and returns it undisposed to the caller.
    ''' Layers are painted in a fixed order so later ones cover earlier ones: background, grid and
    ''' labels, markers, max, min and average overlays, main trace, mask, frequency marker with
    ''' occupied bandwidth, then the transmitter line. Mask is ByRef because segment pass or fail
    ''' status is written back into it.
    ''' </summary>
    Public Function DrawTrace(TraceData() As String, StartFreq As Double, StopFreq As Double, RefLevel As Single, Width As Integer,
                              Height As Integer, GraphLeft As Integer, GraphRightMargin As Integer, Optional ByRef Mask As MaskDefinition = Nothing,
                              Optional Frequency As Double = -1, Optional TimeStamp As String = "", Optional Selected As Boolean = False,
                              Optional PowerAtPoint As String = "", Optional MarkerText As String = "", Optional StoreBounds As Boolean = True,
                              Optional OccBW As Single = 0, Optional XmitterLine As Integer = -1, Optional dBmPerDivision As Integer = -1,
                              Optional ZoomOnMouse As Boolean = False, Optional ZF As Double = 0, Optional MinTrace() As Single = Nothing,
                              Optional MaxTrace() As Single = Nothing, Optional AverageTrace() As Single = Nothing, Optional Title As String = "") As Bitmap

        ' A zero or negative size still yields a valid 1x1 bitmap, because constructing a Bitmap
        ' with a zero dimension would throw.
        If Height < 1 OrElse Width < 1 Then Return New Bitmap(1, 1)

        Dim TraceImage As New Bitmap(Width, Height)
        ' Data with fewer than ten entries returns the unpainted bitmap, with no grid or labels.
        If IsNothing(TraceData) OrElse TraceData.Length < 10 Then Return TraceImage
        Dim g As Graphics = Graphics.FromImage(TraceImage)
        If Selected Then
            g.Clear(Color.FromArgb(0, 120, 120))
        Else
            g.Clear(Color.Black)
        End If
        Dim gf As New Font("Arial", 9)
        If IsNothing(TraceData) OrElse TraceData.Length < 8 Then
            g.DrawString("No trace data", gf, Brushes.White, 10, 10)
            gf.Dispose()
            g.Dispose()
            Return TraceImage
        End If
        ' CInt(True) is -1 in VB, so a non-empty title shrinks the plot by one font height. For
        ' example, with Height 300 and a 14-pixel font, GraphHeight is 260 without a title and 246
        ' with one.
        Dim GraphHeight As Integer = Height - 40 + CInt(Title.Length > 0) * gf.Height
        Dim GraphWidth As Integer = Width - GraphLeft - GraphRightMargin
        Dim t1 As Integer = 0
        Dim t2 As Integer = TraceData.Length - 1
        Dim NewFreq As Double, NewStopFreq As Double

        ' Zoom applies only when there are more bins than pixel columns. It then shows a
        ' one-bin-per-pixel window centred on ZF and rewrites StartFreq and StopFreq, so labels,
        ' markers and masks use the zoomed span. Example: 1000 bins over 100..200, GraphWidth 400
        ' and ZF 190 give t1 = 900 - 200 = 700, clamped to 600, with t2 = 999 and a span of 160 to
        ' 199.9.
        If ZoomOnMouse AndAlso GraphWidth < TraceData.Length Then
            Dim BinSize As Double = (StopFreq - StartFreq) / TraceData.Length
            t1 = CInt(TraceData.Length * (ZF - StartFreq) / (StopFreq - StartFreq)) - GraphWidth \ 2
            If t1 > TraceData.Length - GraphWidth Then
                t1 = TraceData.Length - GraphWidth
            ElseIf t1 < 0 Then
                t1 = 0
            End If
            t2 = t1 + GraphWidth - 1
            NewFreq = StartFreq + BinSize * t1
            NewStopFreq = NewFreq + BinSize * (t2 - t1)
            StartFreq = NewFreq
            StopFreq = NewStopFreq
        End If
        ' nGridMult is the dB per grid division. The grid always has ten divisions, so the
        ' vertical span is 10 * nGridMult dB below RefLevel, which the cap of 20 limits to 200 dB.
        Dim nGridMult As Integer = 10
        If dBmPerDivision <> -1 Then
            nGridMult = Math.Min(20, dBmPerDivision)
        End If
        Dim strStartFreq As String = FormatFrequency(StartFreq)
        Dim strStopFreq As String = FormatFrequency(StopFreq)
        Dim strCentFreq As String = FormatFrequency((StopFreq + StartFreq) / 2)
        Dim RefLevelMin As Single = RefLevel - nGridMult * 10
        Dim pr As New Pen(Color.Yellow)
        Dim pb2 As New Pen(Color.Turquoise)
        Dim pb As New Pen(Color.Blue)
        Dim p1 As New Pen(Color.Purple)
        Dim pg As New Pen(Color.Gray)
        ' Y0 = 999 is a "no previous point" sentinel for the polyline loops below. The first point
        ' of each curve is only remembered, not joined to anything, and the sentinel is reset
        ' before every curve.
        Dim Y1 As Single = 0, Y0 As Single = 999, X0 As Long = 0, X1 As Long
        ' CheckForXMitters uses these stored bounds to map pixels to frequency. Zoomed renders
        ' skip storing them, so a temporary zoom window does not replace the full-span mapping.
        If StoreBounds AndAlso Not ZoomOnMouse Then
            GraphBounds = New Rectangle(GraphLeft, GraphTop, GraphWidth, GraphHeight)
            GraphUnitBounds = New RectangleD(StartFreq, RefLevel, StopFreq, RefLevelMin)
        End If
        Dim draw_format As New StringFormat
        draw_format.Alignment = StringAlignment.Far
        Dim draw_centerformat As New StringFormat
        draw_centerformat.Alignment = StringAlignment.Center
        Dim strdBmFormat As String = "F1"

        ' A narrow left margin switches the level labels to a smaller font and whole numbers.
        If GraphLeft < 40 Then
            gf.Dispose()
            gf = New Font("Arial", 8)
            strdBmFormat = "F0"
        End If
        Dim brTextColor As New SolidBrush(Color.White)
        g.FillRectangle(Brushes.Black,
                        GraphLeft, GraphTop, GraphWidth, GraphHeight)
        Dim pGridLine = New SolidBrush(Color.FromArgb(42, 42, 42))
        ' Top moves down by one font height when a title is present (CInt(True) = -1 again),
        ' leaving room for the title drawn at GraphTop \ 2.
        Dim Top As Integer = GraphTop - CInt(Title.Length > 0) * gf.Height


        ' horizontal lines
        For s1 As Integer = 0 To 10
            Y1 = Top + s1 * GraphHeight \ 10

            g.DrawLine(pg, GraphLeft, Y1, GraphLeft + GraphWidth, Y1)
            ' Every grid line gets a label when a division is taller than the font plus 2 pixels;
            ' otherwise only even-numbered lines are labelled, so the texts do not overlap.
            If GraphHeight \ 10 > gf.Height + 2 Then
                g.DrawString((RefLevel - s1 * nGridMult).ToString(strdBmFormat, ci),
                            gf, brTextColor, GraphLeft - 4, Y1 - 6, draw_format)
            ElseIf s1 Mod 2 = 0 Then
                g.DrawString((RefLevel - s1 * nGridMult).ToString(strdBmFormat, ci),
                            gf, brTextColor, GraphLeft - 4, Y1 - 6, draw_format)
            End If
        Next

        ' vertical lines
        For s1 As Integer = 0 To 10
            X0 = GraphLeft + s1 * GraphWidth \ 10
            g.DrawLine(pg, X0, Top, X0, Top + GraphHeight)
        Next

        gf.Dispose()
        gf = New Font("Arial", 9)
        ' Marker lines are drawn only when ParseTraceMarker accepts MarkerText and the span is
        ' positive, which keeps the divisions below from dividing by zero. The delta marker sits
        ' at TraceMarker.X plus TraceDeltaMarker.X.
        If ParseTraceMarker(MarkerText) AndAlso StopFreq > StartFreq Then
            Dim pm1 As New Pen(Color.Orange)
            X0 = CInt(GraphLeft + GraphWidth * ((TraceMarker.X - StartFreq) / (StopFreq - StartFreq)))
            g.DrawLine(pm1, X0, Top, X0, Top + GraphHeight)
            If TraceDeltaMarker.X <> 0 AndAlso TraceDeltaMarker.Y <> 0 Then
                pm1.Dispose()
                pm1 = New Pen(Color.Tomato)
                X0 = CInt(GraphLeft + GraphWidth * ((TraceMarker.X + TraceDeltaMarker.X - StartFreq) / (StopFreq - StartFreq)))
                g.DrawLine(pm1, X0, Top, X0, Top + GraphHeight)
            End If
            pm1.Dispose()
        End If
        If Title.Length > 0 Then g.DrawString(Title, gf, brTextColor, GraphLeft, GraphTop \ 2)
        ' The centre label is drawn only when the width left after the start and stop labels,
        ' minus the centre label's own width, exceeds 30 pixels.
        Dim LimitFirstFreqLabel As Integer = CInt(GraphWidth - g.MeasureString(strStartFreq, gf).Width)
        g.DrawString(strStartFreq, gf, brTextColor, GraphLeft, Top + GraphHeight + 2)
        Dim LimitSecondFreqLabel As Integer = LimitFirstFreqLabel - CInt(g.MeasureString(strStopFreq, gf).Width)
        g.DrawString(strStopFreq, gf, brTextColor, GraphLeft + GraphWidth, Top + GraphHeight + 2, draw_format)
        If LimitSecondFreqLabel - CInt(g.MeasureString(strCentFreq, gf).Width) > 30 Then
            g.DrawString(strCentFreq, gf, brTextColor, GraphLeft + GraphWidth \ 2, Top + GraphHeight + 2, draw_centerformat)
        End If
        If GraphLeft > 40 Then g.DrawString("dBm", gf, brTextColor, 3, Top + GraphHeight \ 2)
        g.DrawString(TimeStamp, gf, brTextColor, GraphLeft + GraphWidth - 2, Top + GraphHeight + 18, draw_format)
        Dim SizePAP As SizeF = g.MeasureString(PowerAtPoint, gf)
        Dim p4 As New Pen(Color.Red)
        ' PowerAtPoint is underlined in red just below its measured text height.
        If PowerAtPoint.Length > 0 Then
            g.DrawString(PowerAtPoint, gf, brTextColor, GraphLeft + 2, Top + GraphHeight + 18)
            g.DrawLine(p4, GraphLeft, Top + GraphHeight + 18 + SizePAP.Height, GraphLeft + SizePAP.Width + 2, Top + GraphHeight + 18 + SizePAP.Height)
        End If
        brTextColor.Dispose()
        gf.Dispose()

        ' nBins is one less than the number of plotted bins, so bin t1 lands on GraphLeft and bin
        ' t2 lands on GraphLeft + GraphWidth.
        Dim nBins As Double = t2 - t1
        ' Each curve maps a level to a pixel row as Top + GraphHeight * (RefLevel - value) / (10 *
        ' nGridMult). With RefLevel 0, 10 dB per division and GraphHeight 400, -25 dBm lands 100
        ' pixels below Top. Points are clamped one pixel inside the plot, so out-of-range levels
        ' run along the border.
        If Not IsNothing(MaxTrace) AndAlso MaxTrace.Count > 10 Then
            For t As Integer = t1 To t2
                If IsNothing(MaxTrace(t)) Then Exit For
                X1 = CInt(GraphLeft + (t - t1) * GraphWidth / nBins)

                If t = TraceData.Length - 1 AndAlso t > 0 AndAlso MaxTrace(t) >= 0 Then    ' last value, just use previous.
                    Y1 = Top + GraphHeight * (RefLevel - MaxTrace(t - 1)) / (10 * nGridMult)
                Else
                    Y1 = Top + GraphHeight * (RefLevel - MaxTrace(t)) / (10 * nGridMult)
                End If
                If Y1 <= Top Then Y1 = Top + 1
                If Y1 >= Top + GraphHeight Then Y1 = Top + GraphHeight - 1
                If Y0 < 999 Then g.DrawLine(pb2, X0, Y0, X1, Y1)
                Y0 = Y1
                X0 = X1
            Next
        End If

        Y0 = 999
        If Not IsNothing(MinTrace) AndAlso MinTrace.Count > 10 Then
            For t As Integer = t1 To t2
                If IsNothing(MinTrace(t)) Then Exit For
                X1 = CInt(GraphLeft + (t - t1) * GraphWidth / nBins)

                If t = TraceData.Length - 1 AndAlso t > 0 AndAlso MinTrace(t) >= 0 Then    ' last value, just use previous.
                    Y1 = Top + GraphHeight * (RefLevel - MinTrace(t - 1)) / (10 * nGridMult)
                Else
                    Y1 = Top + GraphHeight * (RefLevel - MinTrace(t)) / (10 * nGridMult)
                End If
                If Y1 <= Top Then Y1 = Top + 1
                If Y1 >= Top + GraphHeight Then Y1 = Top + GraphHeight - 1
                If Y0 < 999 Then g.DrawLine(pb, X0, Y0, X1, Y1)
                Y0 = Y1
                X0 = X1
            Next
        End If
        Y0 = 999
        If Not IsNothing(AverageTrace) AndAlso AverageTrace.Count > 10 Then
            For t As Integer = t1 To t2
                If IsNothing(AverageTrace(t)) Then Exit For
                X1 = CInt(GraphLeft + (t - t1) * GraphWidth / nBins)

                If t = TraceData.Length - 1 AndAlso t > 0 AndAlso AverageTrace(t) >= 0 Then    ' last value, just use previous.
                    Y1 = Top + GraphHeight * (RefLevel - AverageTrace(t - 1)) / (10 * nGridMult)
                Else
                    Y1 = Top + GraphHeight * (RefLevel - AverageTrace(t)) / (10 * nGridMult)
                End If
                If Y1 <= Top Then Y1 = Top + 1
                If Y1 >= Top + GraphHeight Then Y1 = Top + GraphHeight - 1
                If Y0 < 999 Then g.DrawLine(p1, X0, Y0, X1, Y1)
                Y0 = Y1
                X0 = X1
            Next
        End If


        Y0 = 999
        ' The main trace stops at the first empty or missing entry, so a partly filled array draws
        ' only its leading portion.
        For t As Integer = t1 To t2
            If IsNothing(TraceData(t)) OrElse TraceData(t).Length = 0 Then Exit For
            X1 = CInt(GraphLeft + (t - t1) * GraphWidth / nBins)

            If t = TraceData.Length - 1 AndAlso t > 0 AndAlso rVal(TraceData(t)) >= 0 Then    ' last value, just use previous.
                Y1 = Top + GraphHeight * (RefLevel - rVal(TraceData(t - 1))) / (10 * nGridMult)
            Else
                Y1 = Top + GraphHeight * (RefLevel - rVal(TraceData(t))) / (10 * nGridMult)
            End If
            If Y1 <= Top Then Y1 = Top + 1
            If Y1 >= Top + GraphHeight Then Y1 = Top + GraphHeight - 1
            If Y0 < 999 Then
                g.DrawLine(pr, X0, Y0, X1, Y1)
            End If
            Y0 = Y1
            X0 = X1
        Next

        ' Mask frequencies are compared in MHz against Mfreq1 and Mfreq2. Those two values are
        ' recovered by parsing the formatted start and stop labels, so they carry
        ' FormatFrequency's rounding.
        If Not IsNothing(Mask) Then
            Dim Mfreq1 As Single = FrequencyWithUnits2MHz(strStartFreq)
            Dim Mfreq2 As Single = FrequencyWithUnits2MHz(strStopFreq)

            If Mfreq2 > Mfreq1 Then
                If Mask.MaskType = MaskTypes.Segmented Then

                    If Mask.SegCount > 0 Then
                        ' Each segment starts as passing, and its frequency range is mapped to
                        ' trace indices. If the segment overlaps the trace, the bins between them
                        ' (excluding the trace's first and last) are scanned. An upper-limit
                        ' segment fails when any bin reaches or exceeds Seg.Amplitude; a segment
                        ' with Seg.Lower set fails when any bin is at or below it.
                        For s As Integer = 0 To Mask.SegCount - 1
                            Dim Seg As Segment = Mask.Segments(s)
                            Mask.Segments(s).Status = True
                            X0 = CLng((Seg.Freq1 - Mfreq1) / (Mfreq2 - Mfreq1) * (TraceData.Length - 1))
                            X1 = CLng((Seg.Freq2 - Mfreq1) / (Mfreq2 - Mfreq1) * (TraceData.Length - 1))
                            ' VB's And binds tighter than Or. This therefore tests whether either
                            ' end lies inside the trace or the segment spans the whole trace, and
                            ' in every case requires X0 < X1.
                            If (X0 >= 0 And X0 < TraceData.Length Or X1 >= 0 And X1 < TraceData.Length Or X0 < 0 And X1 >= TraceData.Length) And X0 < X1 Then
                                For i As Long = Math.Max(X0, 1) To Math.Min(X1, TraceData.Length - 2)
                                    If rVal(TraceData(i)) >= Seg.Amplitude AndAlso Not Seg.Lower Then
                                        Mask.Segments(s).Status = False
                                        Exit For
                                    ElseIf rVal(TraceData(i)) <= Seg.Amplitude AndAlso Seg.Lower Then
                                        Mask.Segments(s).Status = False
                                        Exit For
                                    End If
                                Next
                            End If

                        Next
                        ' Segments are drawn as 2-pixel horizontal lines at their amplitude: red
                        ' when failed, otherwise blue for lower limits and green for upper limits,
                        ' with lighter shades when HighContrastColors is set. The pen stays 2
                        ' pixels wide until a later block resets it.
                        pg.Width = 2
                        For Each Seg In Mask.Segments
                            If Not Seg.Status Then
                                pg.Color = Color.Red
                            Else
                                If Seg.Lower Then
                                    If HighContrastColors Then
                                        pg.Color = Color.FromArgb(255, 127, 167, 255)
                                    Else
                                        pg.Color = Color.Blue
                                    End If
                                Else
                                    If HighContrastColors Then
                                        pg.Color = Color.FromArgb(255, 127, 255, 127)
                                    Else
                                        pg.Color = Color.Green
                                    End If
                                End If
                            End If
                            X0 = CLng(GraphLeft + (Seg.Freq1 - Mfreq1) / (Mfreq2 - Mfreq1) * GraphWidth)
                            X1 = CLng(GraphLeft + (Seg.Freq2 - Mfreq1) / (Mfreq2 - Mfreq1) * GraphWidth)
                            Y0 = Top + (RefLevel - Seg.Amplitude) / (RefLevel - RefLevelMin) * GraphHeight
                            ' A segment far outside the span can map to pixel values beyond the
                            ' Integer range; such lines are skipped.
                            If Math.Abs(X0) < Integer.MaxValue AndAlso Math.Abs(X1) < Integer.MaxValue Then
                                g.DrawLine(pg, X0, Y0, X1, Y0)
                            End If
                        Next
                    End If
                ElseIf Mask.MaskType = MaskTypes.TraceMask AndAlso Mfreq1 > 0 AndAlso Mask.TraceMask.Length > 0 AndAlso Mask.StopFreq > Mask.StartFreq Then
                    ' The trace mask is a comma-separated list of levels spread evenly from
                    ' Mask.StartFreq to Mask.StopFreq, and each inner trace bin picks the nearest
                    ' entry by frequency. Example: 101 entries over 100 to 200 and a bin at 150
                    ' give index CInt(50 * 100 / 100) = 50.
                    Dim sa() As String = Mask.TraceMask.Split(",")
                    Dim Val As Single
                    Dim MaskIndex As Integer = 0
                    ' Y0 = 1000 is above the 999 threshold, so the first mask point is not joined
                    ' to the last point left over from the trace pass.
                    Y0 = 1000
                    Dim brMaskFail As New SolidBrush(Color.FromArgb(60, 255, 0, 0))
                    For t As Integer = 1 To TraceData.Length - 2
                        Dim Freq As Single = Mfreq1 + ((Mfreq2 - Mfreq1) * t) / (TraceData.Length - 1)
                        Freq = Mfreq1 + ((Mfreq2 - Mfreq1) * t) / (TraceData.Length - 1)
                        MaskIndex = CInt((Freq - Mask.StartFreq) * (sa.Length - 1) / (Mask.StopFreq - Mask.StartFreq))
                        If MaskIndex >= 0 AndAlso MaskIndex < sa.Length Then
                            Dim ValMask As Single
                            If Single.TryParse(FixDotCharacter(TraceData(t)).Replace(".", SystemDot), NumberStyles.Any, ci, ValMask) Then
                                If Single.TryParse(FixDotCharacter(sa(MaskIndex)).Replace(".", SystemDot), NumberStyles.Any, ci, Val) Then
                                    pr.Color = Color.White
                                    X1 = CInt(GraphLeft + ((Freq - Mfreq1) / (Mfreq2 - Mfreq1) * GraphWidth))
                                    Y1 = Top + GraphHeight * (RefLevel - rVal(sa(MaskIndex))) / (10 * nGridMult)
                                    If Y1 <= Top Then Y1 = Top + 1
                                    If Y1 >= Top + GraphHeight Then Y1 = Top + GraphHeight - 1
                                    If Y0 < 999 Then g.DrawLine(pr, X0, Y0, X1, Y1)
                                    ' When the trace level reaches the mask level, a translucent
                                    ' red column is filled between the previous and current mask
                                    ' points, at least 2 pixels wide.
                                    If ValMask >= Val Then
                                        pr.Color = Color.Red
                                        g.FillRectangle(brMaskFail, Math.Min(X0, X1), Top + 1, Math.Max(X1 - X0, 2), GraphHeight - 1)
                                    End If
                                    Y0 = Y1 : X0 = X1
                                End If
                            End If
                        End If
                    Next
                    brMaskFail.Dispose()
                End If
            End If

        End If

        ' The frequency marker and occupied-bandwidth band appear only when Frequency lies
        ' strictly inside the displayed span, so the default of -1 hides them whenever StartFreq
        ' is not negative.
        If Frequency > StartFreq AndAlso Frequency < StopFreq Then
            If HighContrastColors Then
                pg.Color = Color.FromArgb(255, 255, 127, 127)
            Else
                pg.Color = Color.Red
            End If
            pg.Width = 1
            X0 = CInt(GraphLeft + (Frequency - StartFreq) / (StopFreq - StartFreq) * GraphWidth)
            g.DrawLine(pg, X0, Top, X0, Top + GraphHeight)
            ' The band is OccBW wide and centred on Frequency, in the same units as StartFreq and
            ' StopFreq. It is filled translucent so the trace stays visible.
            If OccBW > 0 Then
                Dim X2 As Long
                X0 = CInt(GraphLeft + (Frequency - OccBW / 2 - StartFreq) / (StopFreq - StartFreq) * GraphWidth)
                X2 = CInt(GraphLeft + (Frequency + OccBW / 2 - StartFreq) / (StopFreq - StartFreq) * GraphWidth)
                Dim brOcc As New SolidBrush(Color.FromArgb(94, 100, 100, 255))
                g.FillRectangle(brOcc, X0, Top, X2 - X0, GraphHeight)
                brOcc.Dispose()
            End If
        End If

        ' XmitterLine is a pixel row clamped into the plot. Each XmitterList entry inside the span
        ' gets a vertical line from the top down to that row, and the row itself is drawn as a
        ' 3-pixel white line.
        If XmitterLine > 0 Then
            Y1 = Math.Min(Math.Max(XmitterLine, Top), Top + GraphHeight)
            If XmitterList.Count > 0 Then
                pg.Color = XMitterColor
                pg.Width = 1
                For Each XM As XmitterDef In XmitterList
                    If XM.CenterFrequency > StartFreq AndAlso XM.CenterFrequency < StopFreq Then
                        X0 = CInt(GraphLeft + (XM.CenterFrequency - StartFreq) / (StopFreq - StartFreq) * GraphWidth)
                        If X0 > GraphLeft AndAlso X0 < GraphLeft + GraphWidth Then
                            g.DrawLine(pg, X0, Top, X0, Y1)
                        End If
                    End If
                Next
            End If
            pg.Color = Color.FromArgb(255, 255, 255, 255)
            pg.Width = 3
            g.DrawLine(pg, GraphLeft, Y1, GraphLeft + GraphWidth, Y1)

        End If

        ' Releases the Graphics and every pen, brush and format created above; only the bitmap is
        ' handed back.
        g.Dispose()
        p4.Dispose()
        pr.Dispose()
        pb2.Dispose()
        pb.Dispose()
        p1.Dispose()
        pg.Dispose()
        pGridLine.Dispose()
        draw_format.Dispose()
        draw_centerformat.Dispose()

        Return TraceImage

    End Function

    ''' <summary>
    ''' Moves FreqX to a nearby local maximum. FreqX is mapped to index t = CInt(n * (FreqX - Freq1)
    ''' / (Freq2 - Freq1)) and clamped to the array, then the trace is climbed left and right while
    ''' values strictly rise. Unparseable entries are skipped without ending a climb. If the
    ''' starting entry does not parse, FreqX is returned unchanged.
    ''' </summary>
    Friend Function TrackPeak(Trace() As String, Freq1 As Double, Freq2 As Double, FreqX As Double) As Double

        Dim nPoints As Integer = Trace.Length
        Dim t As Integer = CInt(nPoints * ((FreqX - Freq1) / (Freq2 - Freq1)))
        If t < 0 Then t = 0
        If t > Trace.Length - 1 Then t = Trace.Length - 1

        Dim tLower As Integer = t, tUpper As Integer = t
        Dim Val As Single = -999
        Dim delta As Single = -999
        If Single.TryParse(Trace(t).Replace(".", SystemDot), NumberStyles.Any, ci, delta) Then
            For tt = t - 1 To 0 Step -1
                If Single.TryParse(Trace(tt).Replace(".", SystemDot), NumberStyles.Any, ci, Val) Then
                    If Val > delta Then
                        tLower = tt
                        delta = Val
                    Else
                        Exit For
                    End If
                End If
            Next
            ' The left climb raised delta, so the start value is parsed again and the right climb
            ' compares against the value at t.
            Single.TryParse(Trace(t).Replace(".", SystemDot), NumberStyles.Any, ci, delta)
            For tt = t + 1 To Trace.Length - 1
                If Single.TryParse(Trace(tt).Replace(".", SystemDot), NumberStyles.Any, ci, Val) Then
                    If Val > delta Then
                        tUpper = tt
                        delta = Val
                    Else
                        Exit For
                    End If
                End If
            Next
            ' The side whose climb went farther from t wins, with ties going to the upper side; if
            ' neither side rose, tUpper is still t. Example: t = 50 with bins 49 and 48 rising in
            ' turn and bin 51 lower gives tLower 48 and tUpper 50, so t becomes 48.
            If Math.Abs(t - tLower) > Math.Abs(t - tUpper) Then
                t = tLower
            Else
                t = tUpper
            End If

            ' Maps the index back with the same n-based scale as the forward mapping above.
            FreqX = CSng(t) * ((Freq2 - Freq1) / Trace.Length) + Freq1
        End If

        Return FreqX
    End Function

    ''' <summary>
    ''' Finds transmitters near a position. By default X is a pixel column, converted to frequency
    ''' through the GraphBounds and GraphUnitBounds stored by DrawTrace; with boolScreenCoords
    ''' False, X is used directly as a frequency. The tolerance is 3 pixels' worth of
    ''' GraphUnitBounds.Width. XMs is cleared and refilled with each ActiveXmList entry within that
    ''' tolerance, and the result says whether any matched.
    ''' </summary>
    Friend Function CheckForXMitters(X As Long, ByRef XMs As List(Of XmitterDef), Optional boolScreenCoords As Boolean = True) As Boolean
        Dim Freq As Double = GraphUnitBounds.Left + CDbl(X - GraphBounds.Left) / GraphBounds.Width * GraphUnitBounds.Width
        If Not boolScreenCoords Then
            Freq = X
        End If
        Dim FOffset As Double = 3 * GraphUnitBounds.Width / GraphBounds.Width
        XMs.Clear()
        For Each XM As XmitterDef In ActiveXmList
            If Math.Abs(Freq - XM.CenterFrequency) < FOffset Then
                XMs.Add(XM)
            End If
        Next
        Return XMs.Count > 0
    End Function

    ''' <summary>
    ''' Picks the largest unit whose constant the absolute value strictly exceeds, divides by that
    ''' constant and trims trailing zeros with RemoveZeros. With the default formats this keeps at
    ''' least 3, 3 and 1 decimals for GHz, MHz and kHz. Example: 1.5 times the MHz constant formats
    ''' as 1.500000 and is trimmed to 1.500 MHz. Values at or below the kHz constant are written as
    ''' whole Hz.
    ''' </summary>
    Public Function FormatFrequency(Freq As Long, Optional Format As String = "") As String
        Dim fa As Double = Freq
        Dim fs As String = Freq.ToString & " Hz"
        If Math.Abs(fa) > GHz Then
            If Format.Length = 0 Then Format = "F9"
            fs = (fa / GHz).ToString(Format)
            fs = RemoveZeros(fs, 6)
            fs = fs & " GHz"
        ElseIf Math.Abs(fa) > MHz Then
            If Format.Length = 0 Then Format = "F6"
            fs = (fa / MHz).ToString(Format)
            fs = RemoveZeros(fs, 3)
            fs = fs & " MHz"
        ElseIf Math.Abs(fa) > kHz Then
            If Format.Length = 0 Then Format = "F3"
            fs = (fa / kHz).ToString(Format)
            fs = RemoveZeros(fs, 2)
            fs = fs & " kHz"
        Else
            fs = Freq.ToString & " Hz"
        End If
        Return fs

    End Function

    ''' <summary>
    ''' Trims at most MaxRemove trailing zeros, and only from strings that contain SystemDot; a bare
    ''' trailing "." gets a "0" back. Examples: "12.3000" with 3 gives "12.3", and "5.000" with 6
    ''' gives "5." and then "5.0".
    ''' </summary>
    Friend Function RemoveZeros(inString As String, MaxRemove As Integer) As String
        If inString.IndexOf(SystemDot) = -1 Then Return inString
        Dim Removed As Integer = 0
        Dim S As String = inString
        Do While S.EndsWith("0") And Removed < MaxRemove
            S = S.Substring(0, S.Length - 1)
            Removed += 1
        Loop
        If S.EndsWith(".") Then S += "0"
        Return S
    End Function

    ''' <summary>
    ''' Converts a frequency to MHz text with six decimals, formatted with the module culture ci.
    ''' </summary>
    Public Function Frequency2MHz(Freq As Long) As String
        Return (Freq / MHz).ToString("F6", ci)
    End Function
    ''' <summary>
    ''' Parses text such as "150.5 kHz". The first space-separated token is the number and the
    ''' second is the unit, matched case-insensitively; the number is scaled to base units and then
    ''' divided by the MHz constant. A missing or unknown unit leaves the number unscaled. If the
    ''' first token fails to parse, TryParse sets temp to 0, so 0 is returned.
    ''' </summary>
    Public Function FrequencyWithUnits2MHz(Freq As String) As Single
        Dim W() As String = Freq.Split(" "c)
        Dim temp As Double = rsVal(Freq)
        If Double.TryParse(FixDotCharacter(W(0).Trim), temp) Then
            Dim units As String = ""
            If W.Length > 1 Then
                units = W(1).Trim
            End If
            Select Case units.ToUpper
                Case "HZ"
                    temp *= 1
                Case "KHZ"
                    temp *= kHz
                Case "MHZ"
                    temp *= MHz
                Case "GHZ"
                    temp *= GHz
            End Select
        End If
        Return CSng(temp / MHz)
    End Function

End Module
