' Renders spectrum data into bitmaps for display. AddATrace draws one sweep as a polyline scaled
' to a reference level and dB per division, then checks and draws either a segmented limit mask,
' marking each segment pass or fail, or a per-point trace mask with red shading where the sweep
' exceeds it. CreateChannelSpectrogram turns a set of sweeps into a waterfall image, one pixel row
' per sweep, colored through ColorMap with optional auto scaling. CreateTimeChart bins sweep
' timestamps into the shared TimeChart cell array and then calls RedrawTimeChart, which paints
' those cells, grid and labels and can be called again on its own to repaint with the dates it
' last kept.
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports VisionAPI

Partial Module Sam

    ''' <summary>
    ''' Draws onto MyBitmap using the module's GraphBounds size and GraphTop, with GraphLeft as the
    ''' left edge. Each Trace entry is one level read through rVal; sweeps with fewer than ten
    ''' entries draw nothing, and the Graphics object is still disposed.
    ''' </summary>
    Public Sub AddATrace(ByRef MyBitmap As Bitmap, ByVal Trace As String(), ByVal StartF As Double, ByVal StopF As Double _
                         , ByVal Width As Integer, ByVal GraphLeft As Integer, ByVal Height As Integer, ByVal RefLevel As Single _
                         , Optional ByRef Mask As SAM.MaskDefinition = Nothing, Optional dBmPerDivision As Integer = -1)

        Dim g As Graphics = Graphics.FromImage(MyBitmap)
        If Not IsNothing(Trace) AndAlso Trace.Length >= 10 Then
            Dim MyPen As New Pen(Color.Yellow)
            Dim v As Single = 0
            ' lastv starts at the 999 sentinel so the first point only sets where the line begins;
            ' from then on each point is joined to the previous one.
            Dim lastv As Single = 999
            Dim lasth As Integer = 0
            Dim h As Integer
            Dim GraphH As Integer = GraphBounds.Height
            Dim GraphW As Integer = GraphBounds.Width
            Dim dBmPerDiv As Integer = 10
            ' The default is 10 dB per division, capped at 16. The trace and the mask both span ten
            ' divisions below RefLevel; for example, RefLevel -20 at 10 dB reaches -120.
            If dBmPerDivision <> -1 Then dBmPerDiv = Math.Min(16, dBmPerDivision)

            For x = 0 To Trace.Length - 1
                ' Points are spread evenly across GraphW with integer division, so the last index
                ' lands on GraphLeft + GraphW; with 11 points and GraphW 500, index 3 falls at
                ' GraphLeft + 1500 \ 10 = GraphLeft + 150.
                h = GraphLeft + x * GraphW \ (Trace.Length - 1)
                ' The trace is scaled to ten divisions over the graph height below RefLevel, and
                ' each point is clamped one pixel inside the frame.
                v = GraphTop + GraphH * (RefLevel - rVal(Trace(x))) / (dBmPerDiv * 10)
                If v <= GraphTop Then v = GraphTop + 1
                If v >= GraphTop + GraphH Then v = GraphTop + GraphH - 1
                If lastv < 999 Then g.DrawLine(MyPen, lasth, lastv, h, v)
                lastv = v
                lasth = h
            Next

            If Not IsNothing(Mask) Then
                ' RefLevel2 is the level ten divisions down at the graph bottom.
                Dim RefLevel2 As Single = RefLevel - dBmPerDiv * 10

                Dim GrayPen As New Pen(Color.Gray)

                ' The sweep edges are divided by MHz so they share units with the mask frequencies
                ' Freq1, Freq2, StartFreq and StopFreq.
                Dim StartMHz As Single = StartF / MHz
                Dim StopMHz As Single = StopF / MHz

                ' The index and pixel scaling below divide by StopMHz - StartMHz, so the mask is
                ' handled only when the span is positive.
                If StopMHz > StartMHz Then
                    If Mask.MaskType = MaskTypes.Segmented AndAlso Mask.SegCount > 0 Then
                        Dim a, b As Integer
                        For i As Integer = 0 To Mask.SegCount - 1
                            With Mask.Segments(i)
                                ' Segment edges in MHz become trace indices: 100 to 200 MHz over
                                ' 1001 points puts 150 MHz at index 500. A segment is checked only
                                ' if one end lies inside the trace or it spans the whole trace, and
                                ' a < b.
                                a = CInt((.Freq1 - StartMHz) / (StopMHz - StartMHz) * (Trace.Length - 1))
                                b = CInt((.Freq2 - StartMHz) / (StopMHz - StartMHz) * (Trace.Length - 1))
                                If (a >= 0 And a < Trace.Length Or b >= 0 And b < Trace.Length Or a < 0 And b >= Trace.Length) And a < b Then
                                    ' The first and last sweep points are never tested, and the
                                    ' index range is clipped to the sweep. An upper segment fails
                                    ' on the first point above its Amplitude, a lower one on the
                                    ' first point below it; Status is only set False here, so a
                                    ' segment that passes now keeps whatever state it had before.
                                    For j = Math.Max(a, 1) To Math.Min(b, Trace.Length - 2)
                                        If rVal(Trace(j)) > .Amplitude AndAlso Not .Lower Then
                                            Mask.Segments(i).Status = False
                                            Exit For
                                        ElseIf rVal(Trace(j)) < .Amplitude AndAlso .Lower Then
                                            Mask.Segments(i).Status = False
                                            Exit For
                                        End If
                                    Next
                                End If
                            End With
                        Next

                        ' Every entry of Segments is drawn as a horizontal line at its Amplitude
                        ' between its two edge frequencies, green while Status holds and red after
                        ' a failure, on the same dB scale as the trace.
                        For Each Segment In Mask.Segments
                            If Segment.Status Then
                                GrayPen.Color = Color.Green
                            Else
                                GrayPen.Color = Color.Red
                            End If
                            h = CInt(GraphLeft + (Segment.Freq1 - StartMHz) / (StopMHz - StartMHz) * GraphW)
                            b = CInt(GraphLeft + (Segment.Freq2 - StartMHz) / (StopMHz - StartMHz) * GraphW)
                            v = GraphTop + (RefLevel - Segment.Amplitude) / (RefLevel - RefLevel2) * GraphH
                            g.DrawLine(GrayPen, h, v, b, v)
                        Next

                    ElseIf Mask.MaskType = MaskTypes.TraceMask AndAlso StartMHz > 0 AndAlso Mask.TraceMask.Length > 0 AndAlso Mask.StopFreq > Mask.StartFreq Then
                        ' The trace mask is a comma-separated list of levels spread evenly from
                        ' Mask.StartFreq to Mask.StopFreq, sampled here at each interior sweep
                        ' frequency.
                        Dim stmp() As String = Mask.TraceMask.Split(","c)
                        Dim MVal, TVal, CenterMHz As Single
                        Dim d As Integer = 0
                        ' Reset to the sentinel so the mask line starts fresh instead of joining
                        ' the last trace point.
                        lastv = 1000
                        Dim RedPainting As New SolidBrush(Color.FromArgb(60, 255, 0, 0))
                        For i = 1 To Trace.Length - 2
                            CenterMHz = StartMHz + (StopMHz - StartMHz) * i / (Trace.Length - 1)
                            CenterMHz = StartMHz + (StopMHz - StartMHz) * i / (Trace.Length - 1)
                            ' Nearest mask index for this frequency: a mask of 101 values over 0
                            ' to 100 MHz puts 50 MHz at d = 50. Frequencies outside the mask range
                            ' give an index out of bounds and are skipped.
                            d = CInt((CenterMHz - Mask.StartFreq) * (stmp.Length - 1) / (Mask.StopFreq - Mask.StartFreq))
                            If d >= 0 AndAlso d < stmp.Length Then
                                ' Both levels are parsed with the module's culture settings after
                                ' FixDotCharacter normalizes the decimal mark; a point where
                                ' either fails is skipped without moving the line start.
                                If Single.TryParse(FixDotCharacter(Trace(i)).Replace(".", SystemDot), NumberStyles.Any, ci, TVal) AndAlso Single.TryParse(FixDotCharacter(stmp(d)).Replace(".", SystemDot), NumberStyles.Any, ci, MVal) Then
                                    MyPen.Color = Color.White
                                    h = CInt(GraphLeft + ((CenterMHz - StartMHz) / (StopMHz - StartMHz) * GraphW))
                                    v = GraphTop + GraphH * (RefLevel - rVal(stmp(d))) / (dBmPerDiv * 10)
                                    If v <= GraphTop Then v = GraphTop + 1
                                    If v >= GraphTop + GraphH Then v = GraphTop + GraphH - 1
                                    If lastv < 999 Then
                                        g.DrawLine(MyPen, lasth, lastv, h, v)
                                        ' Where the sweep is above the mask at this point, the
                                        ' column from the previous plotted point to this one is
                                        ' shaded translucent red over the full graph height.
                                        If TVal > MVal Then
                                            MyPen.Color = Color.Red
                                            g.FillRectangle(RedPainting, lasth, GraphTop + 1, h - lasth, GraphH - 1)
                                        End If
                                    End If
                                    lastv = v
                                    lasth = h
                                End If
                            End If
                        Next
                        RedPainting.Dispose()
                    End If
                End If
                GrayPen.Dispose()
            End If

            MyPen.Dispose()
        End If
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a waterfall image whose width is one less than the longest sweep's field count and
    ''' whose height is the number of sweeps, sweep i filling pixel row i from the top. Pixels are
    ''' written through a locked 24-bit buffer rather than per-pixel calls.
    ''' </summary>
    Public Function CreateChannelSpectrogram(ByVal TraceData As ChannelData) As Bitmap
        If TraceData.TraceCount < 1 Then Return New Bitmap(1, 1)
        Dim MaxLen As Integer = TraceData.Traces(0).Split(","c).Length
        For i = 1 To TraceData.TraceCount - 1
            Dim t As Integer = TraceData.Traces(i).Split(","c).Length
            If t > MaxLen Then MaxLen = t
        Next
        If MaxLen > 0 Then MaxLen -= 1
        Dim MyBitmap As New Bitmap(MaxLen, TraceData.TraceCount)
        Dim g As Graphics = Graphics.FromImage(MyBitmap)
        g.Clear(Color.Black)
        Dim pf As PixelFormat = PixelFormat.Format24bppRgb
        Dim rect As New Rectangle(0, 0, MyBitmap.Width, MyBitmap.Height)
        ' The locked bits are copied to a managed array, filled, and copied back before
        ' UnlockBits; rows are Stride bytes apart, which can exceed three bytes per pixel because
        ' of row padding.
        Dim bmpData As BitmapData = MyBitmap.LockBits(rect, ImageLockMode.ReadWrite, pf)
        Dim pNative As IntPtr = bmpData.Scan0
        Dim numBytes As Integer = bmpData.Stride * MyBitmap.Height
        Dim rgbValues(numBytes) As Byte
        Marshal.Copy(pNative, rgbValues, 0, numBytes)
        Dim row As Integer = TraceData.TraceCount - 1
        Dim TraceF As Single
        Dim dataIndex As Integer
        Dim TraceDataSplit() As String
        Dim UseColor As Color
        Dim rate As Double = 1
        Dim x As Integer

        ' Auto scaling scans every value only while SpectrogramMax still holds the -999 marker;
        ' once the scan sets it, later calls reuse the stored extremes unless it is set back to
        ' -999. SpectrogramMin starts at 999 so any real level replaces it.
        If SpectrogramAutoScale AndAlso SpectrogramMax = -999 Then
            SpectrogramMin = 999
            For i = 0 To TraceData.TraceCount - 1
                TraceDataSplit = TraceData.Traces(i).Split(","c)
                rate = (TraceDataSplit.Length - 2) / (MaxLen - 1)
                For j = 0 To MaxLen - 1
                    x = CInt(j * rate)
                    dataIndex = i * bmpData.Stride + (3 * j)
                    If Single.TryParse(FixDotCharacter(TraceDataSplit(x)).Replace(".", SystemDot), NumberStyles.Any, ci, TraceF) Then
                        If TraceF > SpectrogramMax Then SpectrogramMax = TraceF
                        If TraceF < SpectrogramMin Then SpectrogramMin = TraceF
                    End If
                Next
            Next
        End If
        If SpectrogramAutoScale Then
            ' The upper limit is the maximum rounded to the nearest ten and the lower limit one
            ' step of ten below the rounded minimum: max -23.4 gives CInt(-2.34) = -2, so -20; min
            ' -97 gives CInt(-10.7) = -11, so -110.
            SpectrogramUpperLimit = 10 * CInt(SpectrogramMax / 10)
            SpectrogramLowerLimit = 10 * CInt((SpectrogramMin / 10) - 1)
        End If

        For i = 0 To TraceData.TraceCount - 1
            TraceDataSplit = TraceData.Traces(i).Split(","c)
            ' Each sweep is stretched or squeezed to MaxLen columns: column j reads field CInt(j *
            ' rate), so the last field is never read. A 501-field sweep on a 1000-column image
            ' gives rate 499 / 999, mapping column 999 to field 499.
            rate = (TraceDataSplit.Length - 2) / (MaxLen - 1)
            For j = 0 To MaxLen - 1
                x = CInt(j * rate)
                dataIndex = i * bmpData.Stride + (3 * j)
                If Single.TryParse(FixDotCharacter(TraceDataSplit(x)).Replace(".", SystemDot), NumberStyles.Any, ci, TraceF) Then
                    ' Fields that fail to parse are colored as level -200, so gaps take whatever
                    ' color ColorMap gives that level.
                    UseColor = ColorMap(TraceF)
                Else
                    UseColor = ColorMap(-200)
                End If
                rgbValues(dataIndex) = UseColor.R
                rgbValues(dataIndex + 1) = UseColor.G
                rgbValues(dataIndex + 2) = UseColor.B
            Next
            row -= 1
        Next
        Marshal.Copy(rgbValues, 0, pNative, numBytes)
        MyBitmap.UnlockBits(bmpData)
        g.Dispose()
        Return MyBitmap
    End Function

    ''' <summary>
    ''' Fills the shared TimeChart cells from sweep timestamps and statuses, then renders them.
    ''' Cells cover TimeBlockSize seconds and rows hold BlocksPerRow cells; MaxRow returns how many
    ''' rows the span from first to last sweep needs, and StartRow moves the window that many rows
    ''' earlier.
    ''' </summary>
    Public Function CreateTimeChart(ByVal TraceData As ChannelData, ByVal TimeChartTimeMode As TimeChartTypes _
                                               , ByVal BlockSize As Integer, ByVal Rows As Integer, ByVal BlocksPerRow As Integer _
                                               , ByVal ColorScheme As Integer, ByVal StartRow As Integer, ByRef MaxRow As Integer) As Bitmap
        If TraceData.TraceCount < 1 Then Return New Bitmap(1, 1)

        Dim CellNumber As Integer = 0
        Dim TimeBlockSize As Integer
        Dim SecondsPerRow As Integer
        Dim first, last As Date
        ' The first and last entries of Times are read as the start and end of the data.
        Date.TryParse(TraceData.Times(0), first)
        Date.TryParse(TraceData.Times(TraceData.TraceCount - 1), last)
        ' Seconds per cell for each mode; the final Else, 3600, covers any mode not listed.
        If TimeChartTimeMode = SAM.TimeChartTypes.Hour_1 Then
            TimeBlockSize = 1
            SecondsPerRow = TimeBlockSize * BlocksPerRow
        ElseIf TimeChartTimeMode = SAM.TimeChartTypes.Hour_3 Then
            TimeBlockSize = 5
            SecondsPerRow = TimeBlockSize * BlocksPerRow
        ElseIf TimeChartTimeMode = SAM.TimeChartTypes.Hour_6 Then
            TimeBlockSize = 10
            SecondsPerRow = TimeBlockSize * BlocksPerRow
        ElseIf TimeChartTimeMode = SAM.TimeChartTypes.Hour_12 Then
            TimeBlockSize = 20
            SecondsPerRow = TimeBlockSize * BlocksPerRow
        ElseIf TimeChartTimeMode = SAM.TimeChartTypes.Day_1 Then
            TimeBlockSize = 40
            SecondsPerRow = TimeBlockSize * BlocksPerRow
        ElseIf TimeChartTimeMode = SAM.TimeChartTypes.Day_2 Then
            TimeBlockSize = 60
            SecondsPerRow = TimeBlockSize * BlocksPerRow
        ElseIf TimeChartTimeMode = SAM.TimeChartTypes.Day_7 Then
            TimeBlockSize = 240
            SecondsPerRow = TimeBlockSize * BlocksPerRow
        ElseIf TimeChartTimeMode = SAM.TimeChartTypes.Day_14 Then
            TimeBlockSize = 480
            SecondsPerRow = TimeBlockSize * BlocksPerRow
        ElseIf TimeChartTimeMode = SAM.TimeChartTypes.Day_30 Then
            TimeBlockSize = 900
            SecondsPerRow = TimeBlockSize * BlocksPerRow
        ElseIf TimeChartTimeMode = SAM.TimeChartTypes.Day_60 Then
            TimeBlockSize = 1800
            SecondsPerRow = TimeBlockSize * BlocksPerRow
        Else
            TimeBlockSize = 3600
            SecondsPerRow = TimeBlockSize * BlocksPerRow
        End If

        Dim t As Integer = ((last.Hour * 60) + last.Minute) * 60
        t += last.Second
        ' bottomRow is the one-based row of the day holding the last sweep, so the window set
        ' below ends at the close of that row. Example with 90 seconds per row, Rows 40, StartRow
        ' 0 and last at 10:00:45: t = 36045, bottomRow = 401, start = midnight + 361 * 90 s =
        ' 09:01:30, ending at 10:01:30.
        Dim bottomRow As Integer = t \ SecondsPerRow + 1
        Dim d As Date = DateSerial(last.Year, last.Month, last.Day)
        TimeChartStartTime = DateAdd(DateInterval.Second, (bottomRow - Rows - StartRow) * SecondsPerRow, d)
        Dim sec As Long = DateDiff(DateInterval.Second, first, last)
        MaxRow = CInt(sec \ SecondsPerRow) + 1

        ' Every cell is cleared first so states from an earlier call do not carry over.
        For i = 0 To TimeChart.Length - 1
            TimeChart(i).State = ChannelState.NoData
            TimeChart(i).Selected = False
        Next

        For i = 0 To TraceData.TraceCount - 1
            sec = DateDiff(DateInterval.Second, TimeChartStartTime, Date.Parse(TraceData.Times(i)))

            ' Only sweeps strictly after the window start are binned, with cell = seconds \
            ' TimeBlockSize; cells past the end of TimeChart are dropped. Date.Parse above throws
            ' on a time string it cannot read, unlike the TryParse calls.
            If sec > 0 Then
                CellNumber = CInt(sec \ TimeBlockSize)
                If CellNumber >= 0 AndAlso CellNumber < TimeChart.Length Then
                    ' A cell keeps the index of the last sweep binned into it, and its TimeStamp
                    ' is the cell's start time, not the sweep's.
                    TimeChart(CellNumber).TraceIndex = i
                    TimeChart(CellNumber).TimeStamp = DateAdd(DateInterval.Second, CellNumber * TimeBlockSize, TimeChartStartTime)
                    ' The first sweep in a cell sets Cleared when its Status is True and
                    ' Detect_Occupancy when False; a later sweep with the opposite status turns
                    ' the cell Present, which then stays. This relies on NoData ordering below the
                    ' other states.
                    If TimeChart(CellNumber).State > ChannelState.NoData Then
                        If TraceData.Status(i) = True And TimeChart(CellNumber).State = ChannelState.Detect_Occupancy Then
                            TimeChart(CellNumber).State = ChannelState.Present
                        ElseIf TraceData.Status(i) = False And TimeChart(CellNumber).State = ChannelState.Cleared Then
                            TimeChart(CellNumber).State = ChannelState.Present
                        End If
                    Else
                        If TraceData.Status(i) = True Then
                            TimeChart(CellNumber).State = ChannelState.Cleared
                        Else
                            TimeChart(CellNumber).State = ChannelState.Detect_Occupancy
                        End If
                    End If
                End If
            End If
        Next
        Return RedrawTimeChart(BlockSize, Rows, BlocksPerRow, ColorScheme, first, last)
    End Function

    ''' <summary>
    ''' Paints the TimeChart cells into a new bitmap with ticks, captions, row labels and dates.
    ''' Captions and labels follow the module's TimeFrame, not a parameter. First and Last are kept
    ''' in static variables and only accepted when later than 1 January 2010, so a call that omits
    ''' them reuses the dates from the previous call.
    ''' </summary>
    Public Function RedrawTimeChart(ByVal BlockSize As Integer, ByVal Rows As Integer, ByVal BlocksPerRow As Integer, ByVal ColorScheme As Integer _
                                    , Optional ByVal First As Date = Nothing, Optional ByVal Last As Date = Nothing) As Bitmap
        Static FirstChartDate As Date = Nothing
        Static LastChartDate As Date = Nothing

        If First > DateSerial(2010, 1, 1) Then FirstChartDate = First
        If Last > DateSerial(2010, 1, 1) Then LastChartDate = Last

        Dim TimeChartOccBrush As New SolidBrush(Color.Green)
        Dim BlankBrush As New SolidBrush(Color.Black)
        ' Font size shrinks for small blocks: 10 - 12 \ BlockSize gives 8 for BlockSize 6, 9 for
        ' 12 and 10 above 12; BlockSize must not be zero.
        Dim smallFont As New Font("Arial", 10 - 12 \ BlockSize)
        Dim BorderPen As New Pen(Color.White)
        Dim DateTime1 As String = "Time"
        Dim DateTime2 As String = "Time"
        Dim DateTime3 As String = "Days"
        Dim DateTimeOffset As Single = 0
        Dim DateTimeScale As Single = 1
        ' DateTimeScale is the amount of the DateTime3 unit per grid row, matching the caption:
        ' Day_7 uses 0.25 days, the stated 6 hours per row.
        If TimeFrame = TimeChartTypes.Hour_1 Then
            DateTime3 = "Minutes"
            DateTimeOffset = 0
            DateTimeScale = 1.5
            DateTime1 = "Each block is 1 second"
            DateTime2 = "Each row is 90 seconds"
        ElseIf TimeFrame = TimeChartTypes.Hour_3 Then
            DateTime3 = "Hours"
            DateTimeOffset = 0
            DateTimeScale = 0.1
            DateTime1 = "Each block is 5 seconds"
            DateTime2 = "Each row is 6 minutes"
        ElseIf TimeFrame = TimeChartTypes.Hour_6 Then
            DateTime3 = "Hours"
            DateTimeOffset = 0
            DateTimeScale = 0.2
            DateTime1 = "Each block is 10 seconds"
            DateTime2 = "Each row is 12 minutes"
        ElseIf TimeFrame = TimeChartTypes.Hour_12 Then
            DateTime3 = "Hours"
            DateTimeOffset = 0
            DateTimeScale = 0.4
            DateTime1 = "Each block is 20 seconds"
            DateTime2 = "Each row is 24 minutes"
        ElseIf TimeFrame = TimeChartTypes.Day_1 Then
            DateTime3 = "Hours"
            DateTimeOffset = 0
            DateTimeScale = 0.8
            DateTime1 = "Each block is 40 seconds"
            DateTime2 = "Each row is 48 minutes"
        ElseIf TimeFrame = TimeChartTypes.Day_2 Then
            DateTime3 = "Hours"
            DateTimeOffset = 0
            DateTimeScale = 1.5
            DateTime1 = "Each block is 1 minute"
            DateTime2 = "Each row is 90 minutes"
        ElseIf TimeFrame = TimeChartTypes.Day_7 Then
            DateTime3 = "Days"
            DateTimeOffset = 0
            DateTimeScale = 0.25
            DateTime1 = "Each block is 4 minutes"
            DateTime2 = "Each row is 6 hours"
        ElseIf TimeFrame = TimeChartTypes.Day_14 Then
            DateTime3 = "Days"
            DateTimeOffset = 0
            DateTimeScale = 0.5
            DateTime1 = "Each block is 8 minutes"
            DateTime2 = "Each row is 12 hours"
        ElseIf TimeFrame = TimeChartTypes.Day_30 Then
            DateTime3 = "Days"
            DateTimeOffset = 0
            DateTimeScale = 1
            DateTime1 = "Each block is 15 minutes"
            DateTime2 = "Each row is 1 days"
        ElseIf TimeFrame = TimeChartTypes.Day_60 Then
            DateTime3 = "Days"
            DateTimeOffset = 0
            DateTimeScale = 2
            DateTime1 = "Each block is 30 minutes"
            DateTime2 = "Each row is 2 days"
        Else
            DateTime3 = "Days"
            DateTimeOffset = 0
            DateTimeScale = 3
            DateTime1 = "Each block is 60 minutes"
            DateTime2 = "Each row is 3 days"
        End If

        ' The grid is BlocksPerRow by Rows blocks, with 80 pixels on the right for row labels and
        ' 46 below for ticks, captions and dates.
        Dim MyBitmap As New Bitmap((BlocksPerRow * BlockSize) + 80, (Rows * BlockSize) + 46)
        Dim g As Graphics = Graphics.FromImage(MyBitmap)
        g.Clear(Color.White)
        g.FillRectangle(BlankBrush, 1, 1, (BlocksPerRow * BlockSize) + 1, (Rows * BlockSize) + 10)
        Dim x As Integer = 0

        Dim r As Integer = 240
        For i = 1 To BlocksPerRow - 1
            x = BlockSize * i
            ' CInt(True) is -1, so ticks are 3 pixels long at odd columns, 6 at even ones and 9 at
            ' multiples of four.
            r = 3 - (3 * CInt(i Mod 2 = 0)) - (3 * CInt(i Mod 4 = 0))
            g.DrawLine(BorderPen, x, (Rows * BlockSize) - r + 10, x, (Rows * BlockSize) + 10)
        Next

        If DateTime1.Length > 0 Then
            g.DrawString(DateTime1, smallFont, BlankBrush, 12, (Rows * BlockSize) + 14)
            ' DateTime2 is right-aligned against the grid edge, and x keeps that position so the
            ' last date is drawn below it.
            x = CInt((BlocksPerRow * BlockSize) - (12 + g.MeasureString(DateTime2, smallFont).Width))
            g.DrawString(DateTime2, smallFont, BlankBrush, x, (Rows * BlockSize) + 14)
        Else
            x = 2
            Do While x <= 22
                g.DrawString(x.ToString("00") & ":00", smallFont, BlankBrush, (6 * BlockSize) + ((x - 2) * (4 * BlockSize)), (Rows * BlockSize) + 14)
                x += 2
            Loop
        End If

        If FirstChartDate > Date.MinValue Then
            g.DrawString(FirstChartDate.ToString, smallFont, BlankBrush, 12, (Rows * BlockSize) + 30)
        End If

        If LastChartDate > Date.MinValue Then
            g.DrawString(LastChartDate.ToString, smallFont, BlankBrush, x, (Rows * BlockSize) + 30)
        End If

        ' Draw horizontal borders
        BorderPen.Color = Color.FromArgb(255, 32, 32, 32)
        For i = 1 To Rows - 1
            g.DrawLine(BorderPen, 1, BlockSize * i + 1, (BlocksPerRow * BlockSize) + 2, BlockSize * i + 1)
        Next

        ' Draw time labels to the right of the Time Chart
        Dim f As String = "N0"
        ' One decimal place is shown when twice the scale is not whole, since labels fall on every
        ' second row: scale 0.25 gives 0.5, 1.0, ... with N1, while 1.5 gives 3, 6, ... with N0.
        If Int(2.0! * DateTimeScale) < 2.0! * DateTimeScale Then f = "N1"
        For i = 2 To Rows Step 2
            g.DrawString((DateTimeOffset + (i * DateTimeScale)).ToString(f, CultureInfo.CurrentCulture) _
                     , smallFont, BlankBrush, (BlocksPerRow * BlockSize) + 5, BlockSize \ 2 + (i - 2) * BlockSize)
        Next

        ' Draw additional date label to the right of the Time Chart
        Dim sTemp() As String = DateTime3.Split(" "c)
        ' Each word of DateTime3 is stacked on its own line, BlockSize + 4 pixels apart, beside
        ' the row labels.
        Dim v As Integer = BlockSize \ 2
        For Each s In sTemp
            g.DrawString(s, smallFont, BlankBrush, (BlocksPerRow * BlockSize) + 27, v)
            v += (4 + BlockSize)
        Next

        Dim NewDataColor As Color = Color.Yellow
        Dim AllOccColor As Color = Color.Green
        Dim AnyOccColor As Color = Color.Red
        Dim GridColor As Color = Color.White
        ' Scheme 1 and the default each have a normal and a high-contrast palette; the default
        ' normal palette keeps the yellow, green, red and white set above.
        If ColorScheme = 1 Then
            If HighContrastColors Then
                NewDataColor = Color.PaleGreen
                AllOccColor = Color.LightBlue
                AnyOccColor = Color.LightYellow
                GridColor = Color.HotPink
            Else
                NewDataColor = Color.PaleGreen
                AllOccColor = Color.Blue
                AnyOccColor = Color.Yellow
                GridColor = Color.Red
            End If
        Else
            If HighContrastColors Then
                NewDataColor = Color.LightYellow
                AllOccColor = Color.LightGreen
                AnyOccColor = Color.HotPink
                GridColor = Color.White
            End If
        End If
        BorderPen.Width = 1.0F
        BorderPen.Color = GridColor


        ' Cell i goes to row i \ BlocksPerRow counted up from the bottom and column i Mod
        ' BlocksPerRow, so cell 0 is bottom left; cells beyond Rows rows are not drawn. Each fill
        ' is BlockSize - 2 square offset by 2 pixels, leaving the black background as a gap
        ' between cells.
        For i = 0 To TimeChart.Count - 1
            If (i \ BlocksPerRow) >= Rows Then Exit For
            Dim y As Integer = (BlockSize * (Rows - 1)) - (BlockSize * (i \ BlocksPerRow)) + 2
            Dim a As Integer = (BlockSize * (i Mod BlocksPerRow)) + 2

            If TimeChart(i).State = ChannelState.Present Then
                TimeChartOccBrush.Color = NewDataColor
            ElseIf TimeChart(i).State = ChannelState.Cleared Then
                TimeChartOccBrush.Color = AllOccColor
            ElseIf TimeChart(i).State = ChannelState.Detect_Occupancy Then
                TimeChartOccBrush.Color = AnyOccColor
            End If

            ' Only cells holding data are painted; selected ones also get an outline in GridColor.
            If TimeChart(i).State > ChannelState.NoData Then
                g.FillRectangle(TimeChartOccBrush, a, y, BlockSize - 2, BlockSize - 2)
                If TimeChart(i).Selected Then g.DrawRectangle(BorderPen, (a - 1), (y - 1), BlockSize - 2, BlockSize - 2)
            End If
        Next

        ' The brushes, pen, font and Graphics made here are disposed; the returned bitmap is left
        ' to the caller.
        BlankBrush.Dispose()
        BorderPen.Dispose()
        TimeChartOccBrush.Dispose()
        smallFont.Dispose()
        g.Dispose()
        Return MyBitmap
    End Function

End Module
