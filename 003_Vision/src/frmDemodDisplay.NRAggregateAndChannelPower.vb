' Draws two 5G NR result pages onto a supplied Graphics: a carrier-aggregation page with an RSRP
' bar chart over a per-carrier table, and a channel-power page with a spectrum trace, a shaded
' integration band and a limit table. Both methods read shared form state (TraceDisplay settings,
' the CAGG carrier array and the ChannelPower results) and shared layout values such as dy,
' pageWidth, the fonts and the justification formats. The only shared value either writes is
' TraceDisplay.Points. Option Compare Text makes the "=" string tests in the pass/fail logic
' case-insensitive.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class frmDemodDisplay
    Inherits System.Windows.Forms.Form

    '------  Page layout definitions  ---

    '--- Trace display variables --

    '---- Channel Power variabales --

    '---- Carrier Aggregation variables ---

    Private Sub Draw5GCarrierAggregation(g As Graphics, y As Integer)

        Dim rsrpValue As Single
        Dim fmt As String
        Dim x As Integer
        Dim left As Integer
        Dim top As Integer
        Dim right As Integer
        Dim bottom As Integer
        Dim ncols As Integer
        Dim col As Integer
        Dim i As Integer
        Dim nrows As Integer
        Dim row As Integer
        ' Index 0 belongs to the label column, so carrier columns use indexes 1 to
        ' CAGGCarrierCount, matching col = i + 1 in the bar loop.
        Dim centers(0 To TraceDisplay.CAGGCarrierCount) As Integer
        Dim barwidth As Integer
        Dim brush As SolidBrush
        Dim spacing As Integer
        Dim offset As Integer

        y += dy
        left = 104
        top = y
        ' The chart is 15 * dy tall, which is ten grid rows of 1.5 * dy each, covering 100 dB
        ' below RefLevel.
        bottom = y + 15 * dy
        centers(0) = 4
        For i = 1 To TraceDisplay.CAGGCarrierCount
            ' Each carrier gets an equal slice of the width right of the labels, and its centre
            ' sits at the middle of that slice. For example, with pageWidth 744 and 4 carriers
            ' each slice is 160, so centers(1) = 184 and centers(2) = 344.
            centers(i) = left + (i - 0.5) * (pageWidth - left) / TraceDisplay.CAGGCarrierCount
        Next
        ' Each bar is 4 pixels narrower than its slice, which leaves a black gap between
        ' neighbouring columns. In the example above that makes it 156 wide.
        barwidth = (pageWidth - left) \ TraceDisplay.CAGGCarrierCount - 4

        '---- Draw the table --
        brush = New SolidBrush(Color.FromArgb(90, 90, 90))

        ' This clears the whole surface to the panel colour, so anything drawn on this Graphics
        ' before the call is lost.
        g.Clear(Me.pnlDemodDisplay.BackColor)
        ' The grey frame reaches half a bold-font height above and below the chart, so the top and
        ' bottom axis labels sit on it.
        g.FillRectangle(brush, 6, top - BoldFont.Height \ 2, pageWidth + 4, 15 * dy + BoldFont.Height)
        brush.Dispose()
        g.FillRectangle(Brushes.Black, left, y - 1, pageWidth - left, 15 * dy + 1)

        '--- Vertical Axis --
        For row = 0 To 10

            Dim ref As Single = TraceDisplay.RefLevel - row * 10

            ' Labels are right-aligned at x 100, just left of the chart at 104. Each row's label
            ' steps down 10 dB.
            g.DrawString(ref.ToString("F2"), PlainFont, Brushes.White, 100, y - dy \ 2, RightJustify)

            If row < 10 Then
                For i = 1 To TraceDisplay.CAGGCarrierCount
                    ' Each cell is one pixel shorter than the row step, so the black background
                    ' shows through as horizontal grid lines.
                    g.FillRectangle(Brushes.LightGray, centers(i) - barwidth \ 2 + 1, y, barwidth, CInt(1.5 * dy - 1))
                Next
                ' y is an Integer, so each half-pixel step is rounded. With dy 15, ten steps of
                ' 22.5 add up to 220 instead of 225, so the last label can sit a few pixels above
                ' the chart bottom.
                y += 1.5 * dy
            End If
        Next

        '--- Horizontal axis --
        spacing = 1.25 * dy
        ' The table rows start one spacing below the chart and are labelled in a column centred at
        ' x 50. The carrier loop below places its values at the same y + k * spacing offsets.
        g.DrawString("Carrier", PlainFont, Brushes.Black, 50, y + 1 * spacing, CenterJustify)
        g.DrawString("Sync", PlainFont, Brushes.Black, 50, y + 2 * spacing, CenterJustify)
        g.DrawString("PCI", PlainFont, Brushes.Black, 50, y + 3 * spacing, CenterJustify)
        g.DrawString("Center Freq", PlainFont, Brushes.Black, 50, y + 4 * spacing, CenterJustify)
        g.DrawString("BW", PlainFont, Brushes.Black, 50, y + 5 * spacing, CenterJustify)
        g.DrawString("RSRP MAX", PlainFont, Brushes.Black, 50, y + 6 * spacing, CenterJustify)
        g.DrawString("SS-RSRQ", PlainFont, Brushes.Black, 50, y + 7 * spacing, CenterJustify)
        g.DrawString("SS-SINR", PlainFont, Brushes.Black, 50, y + 8 * spacing, CenterJustify)
        g.DrawString("RSSI", PlainFont, Brushes.Black, 50, y + 9 * spacing, CenterJustify)
        g.DrawString("EVM (RMS)", PlainFont, Brushes.Black, 50, y + 10 * spacing, CenterJustify)
        g.DrawString("Freq Error", PlainFont, Brushes.Black, 50, y + 11 * spacing, CenterJustify)
        g.DrawString("Time Offset", PlainFont, Brushes.Black, 50, y + 12 * spacing, CenterJustify)


        '--- Bars --
        For i = 0 To Math.Min(TraceDisplay.CAGGCarrierCount, CAGG.Length) - 1
            ' Only carriers up to the shorter of CAGGCarrierCount and CAGG.Length are drawn. Any
            ' further columns keep their grey background with no table text.
            col = i + 1
            ' A negative PCI marks an empty slot, which is drawn as its index followed by dashes.
            If CAGG(i).PCI >= 0 Then
                g.DrawString(i.ToString, PlainFont, Brushes.Black, centers(col), y + 1 * spacing, CenterJustify)
                ' Only a Sync value of 10 reads as "Full Sync". Every other value shows "PSS
                ' Failure".
                g.DrawString(If(CAGG(i).Sync = 10, "Full Sync", "PSS Failure"), PlainFont, Brushes.Black, centers(col), y + 2 * spacing, CenterJustify)
                g.DrawString(If(CAGG(i).PCI = Sam.intMissingValue, "--", CAGG(i).PCI.ToString), PlainFont, Brushes.Black, centers(col), y + 3 * spacing, CenterJustify)
                g.DrawString(FormatFreq(CAGG(i).CenterFreq), PlainFont, Brushes.Black, centers(col), y + 4 * spacing, CenterJustify)
                g.DrawString(FormatFreq(CAGG(i).Bandwidth), PlainFont, Brushes.Black, centers(col), y + 5 * spacing, CenterJustify)
                g.DrawString(FormatdBm(CAGG(i).RSRPMax, "dBm"), PlainFont, Brushes.Black, centers(col), y + 6 * spacing, CenterJustify)
                g.DrawString(FormatdBm(CAGG(i).RSRQ, "dB"), PlainFont, Brushes.Black, centers(col), y + 7 * spacing, CenterJustify)
                g.DrawString(FormatdBm(CAGG(i).SINR, "dB"), PlainFont, Brushes.Black, centers(col), y + 8 * spacing, CenterJustify)
                g.DrawString(FormatdBm(CAGG(i).RSSI, "dBm"), PlainFont, Brushes.Black, centers(col), y + 9 * spacing, CenterJustify)
                g.DrawString(FormatEVM(CAGG(i).rmsEVM), PlainFont, Brushes.Black, centers(col), y + 10 * spacing, CenterJustify)
                g.DrawString(FormatFreq(CAGG(i).FreqError), PlainFont, Brushes.Black, centers(col), y + 11 * spacing, CenterJustify)
                ' TimeOffset is divided by 1000 and printed to two decimals with a µs suffix, so
                ' 1250 prints as "1.25 µs".
                g.DrawString(If(CAGG(i).TimeOffset = Sam.decMissingValue, "--", CDec(CAGG(i).TimeOffset / 1000).ToString("F2") & " µs"), PlainFont, Brushes.Black, centers(col), y + 12 * spacing, CenterJustify)

                ' A bar is drawn only for a real, nonzero RSRP. Zero is treated the same as a
                ' missing value.
                If CAGG(i).RSRPMax <> Sam.sngMissingValue AndAlso CAGG(i).RSRPMax <> 0 Then
                    ' RSRP is clamped to the chart's 100 dB window. With RefLevel -20, a reading
                    ' of -130 becomes -120 and a reading of 5 becomes -20.
                    rsrpValue = Math.Min(Math.Max(CSng(CAGG(i).RSRPMax), TraceDisplay.RefLevel - 100), TraceDisplay.RefLevel)
                    ' offset is the pixel distance from the chart top down to the bar top. With
                    ' RefLevel -20, RSRP -65 and dy 20, it is 45 / 100 * 300 = 135, so the bar is
                    ' 164 pixels tall.
                    offset = ((TraceDisplay.RefLevel - rsrpValue) / 100) * (15 * dy)
                    g.FillRectangle(Brushes.DeepSkyBlue, centers(col) - barwidth \ 2 + 1, top + offset, barwidth, 15 * dy - offset - 1)
                    ' The value label follows the bar top but is held at least one font height
                    ' above the chart bottom, so it stays inside the chart when the bar is short.
                    x = Math.Min(offset, 15 * dy - PlainFont.Height)
                    g.DrawString(FormatdBm(CAGG(i).RSRPMax, "dBm"), PlainFont, Brushes.White, centers(col), top + x, CenterJustify)
                End If
            Else
                g.DrawString(i.ToString, PlainFont, Brushes.Black, centers(col), y + 1 * spacing, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, centers(col), y + 2 * spacing, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, centers(col), y + 3 * spacing, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, centers(col), y + 4 * spacing, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, centers(col), y + 5 * spacing, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, centers(col), y + 6 * spacing, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, centers(col), y + 7 * spacing, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, centers(col), y + 8 * spacing, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, centers(col), y + 9 * spacing, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, centers(col), y + 10 * spacing, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, centers(col), y + 11 * spacing, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, centers(col), y + 12 * spacing, CenterJustify)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Draws a fixed-size spectrum plot from the comma-separated TraceData, shades the
    ''' IntegrationBW band centred on the span, prints the frequency and sweep settings, and fills a
    ''' table of channel power and PSD against their limits.
    ''' </summary>
    Private Sub Draw5GChannelPower(g As Graphics, y As Integer)

        Dim y2 As Integer
        Dim x As Integer
        Dim x2 As Integer
        Dim bandStop As Integer
        Dim bandStart As Integer
        Dim col() As Integer
        Dim gridCol As Integer
        Dim i As Integer
        Dim value As Single
        Dim row As Integer
        Dim dataY As Integer
        Dim pen As Pen
        Dim brush As SolidBrush
        Dim t() As String
        Dim top As Integer
        Dim width As Integer
        Dim height As Integer
        Dim left As Integer
        Dim right As Integer
        Dim values As Single()
        Dim count As Integer
        Dim value0 As Single
        Dim xLast As Integer
        Dim scaleY As Single
        Dim dx As Single
        Dim Y3 As Integer

        ' The plot geometry is fixed at a 360-pixel height with 36 pixels per 10 dB row. Only the
        ' width follows rightMargin.
        top = 46
        left = 74
        height = 360
        width = rightMargin - left
        ' This dark grey pen draws the grid and is replaced by the dashed band pen further down.
        pen = New Pen(Color.FromArgb(60, 60, 60))

        '--- Trace area --
        g.FillRectangle(Brushes.Black, left, top, width, height)
        g.DrawRectangle(Pens.White, left, top, width, height)

        '--- Vertical axis --
        For row = 0 To 10

            ' The incoming y is overwritten here, so the page layout always starts from the fixed
            ' top and not from the caller's y.
            y = top + row * height \ 10
            g.DrawLine(pen, left, y, left + width, y)
            Dim ref As Single = TraceDisplay.RefLevel - row * 10
            g.DrawString(ref.ToString("F2"), PlainFont, Brushes.Black, left - 4, top + row * height / 10 - PlainFont.Height \ 2, RightJustify)

        Next

        '--- Horizontal axis --
        For gridCol = 0 To 10
            x = left + gridCol * width \ 10
            g.DrawLine(pen, x, top, x, top + height)
        Next

        '--- Plot the traces ---
        xLast = left + 1
        ' TraceData is a comma-separated list of levels. An empty string leaves the plot blank.
        If TraceDisplay.TraceData.Length > 0 Then
            ' Each comma-separated field becomes one point, and count is the number of fields.
            t = TraceDisplay.TraceData.Split(",")
            count = t.Length
            ' The first point is read with Val. The remaining points are parsed with the invariant
            ' culture.
            value0 = Val(t(0))
            ' Points are spread evenly across the inner width. With width 600 and 500 points, dx
            ' is 1.196 and the last point lands about 597 pixels from left.
            dx = (width - 2) / count
            ' scaleY is pixels per dB across the 100 dB window, which comes to 3.58 for this
            ' height.
            scaleY = (height - 2) / 100
            y2 = top + 2 + CInt((TraceDisplay.RefLevel - value0) / 100 * (height - 2))
            If y2 > top + height Then y2 = top + height
            If y2 < top Then y2 = top

            '--- Draw data points --
            For i = 1 To count - 1
                ' If a field fails to parse, TryParse sets value0 to 0, so that point is plotted
                ' as a level of 0.
                Single.TryParse(t(i), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, value0)

                x = left + i * dx
                ' The plotted y drops as the level falls below RefLevel. With RefLevel -20 and a
                ' level of -70, y is top + 2 + 179. The two clamps below keep the line inside the
                ' box.
                y = top + 2 + CInt((TraceDisplay.RefLevel - value0) * scaleY)
                If y > top + height Then y = top + height
                If y < top Then y = top
                ' xLast and y2 hold the previous point, so each segment joins on from the last
                ' one.
                g.DrawLine(Pens.Yellow, xLast, y2, x, y)
                xLast = x
                y2 = y
            Next
            ' Points takes the received count after drawing, for the label below.
            TraceDisplay.Points = t.Length
        End If

        '--- Integration rectangle ---
        brush = New SolidBrush(Color.FromArgb(50, 250, 250, 250))
        ' The grid pen is disposed before the name is reused for the green dashed band edges.
        pen.Dispose()
        pen = New Pen(Color.Green, 2)
        pen.DashStyle = DashStyle.Dash
        ' The band is centred on the span. With a 100 MHz span and a 20 MHz IntegrationBW,
        ' bandStart sits at 0.4 of the width and bandStop at 0.6. A zero span throws here.
        bandStart = left + width * ((TraceDisplay.StopFreq - TraceDisplay.StartFreq - TraceDisplay.IntegrationBW) / (2 * (TraceDisplay.StopFreq - TraceDisplay.StartFreq)))
        bandStop = left + width * ((TraceDisplay.StopFreq - TraceDisplay.StartFreq + TraceDisplay.IntegrationBW) / (2 * (TraceDisplay.StopFreq - TraceDisplay.StartFreq)))
        g.FillRectangle(brush, bandStart, top, bandStop - bandStart, height)
        g.DrawLine(pen, bandStart, top, bandStart, top + height)
        g.DrawLine(pen, bandStop, top, bandStop, top + height)
        brush.Dispose()
        pen.Dispose()

        '--- Horizontal axis --
        y = top + height + 4
        ' The start, centre and stop frequencies are placed at the left edge, middle and right
        ' edge of the plot.
        g.DrawString(Sam.FormatFrequency(TraceDisplay.StartFreq), PlainFont, Brushes.Black, left, y, LeftJustify)
        g.DrawString(Sam.FormatFrequency((TraceDisplay.StopFreq + TraceDisplay.StartFreq) / 2), PlainFont, Brushes.Black, left + width \ 2, y, CenterJustify)
        g.DrawString(Sam.FormatFrequency(TraceDisplay.StopFreq), PlainFont, Brushes.Black, left + width, y, RightJustify)

        y += 2 * dy
        g.DrawString($"RBW: {Sam.FormatFrequency(TraceDisplay.RBW)} VBW: {Sam.FormatFrequency(TraceDisplay.VBW)}", PlainFont, Brushes.Black, left, y, LeftJustify)
        ' The centre of this row shows the span, StopFreq minus StartFreq.
        g.DrawString(Sam.FormatFrequency(TraceDisplay.StopFreq - TraceDisplay.StartFreq), PlainFont, Brushes.Black, left + width \ 2, y, CenterJustify)

        ' When TraceData is empty, Points is not updated, so this shows whatever value it held
        ' before.
        g.DrawString(String.Format("Sweep: {0} Points: {1}", (TraceDisplay.SweepTime.ToString("F2") & " ms"), TraceDisplay.Points), PlainFont, Brushes.Black, left + width, y, RightJustify)
        y += 1.5 * dy

        '--- Channl Power block ---
        g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
        g.DrawString("Channel Power", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)

        ' The four table columns sit at fixed x positions and do not follow pageWidth.
        col = {160, 320, 480, 640}
        y += 1.25 * dy
        g.DrawString("Measurement", BoldFont, Brushes.Black, col(0), y, CenterJustify)
        g.DrawString("Value", BoldFont, Brushes.Black, col(1), y, CenterJustify)
        g.DrawString("Limit", BoldFont, Brushes.Black, col(2), y, CenterJustify)
        g.DrawString("Pass/Fail", BoldFont, Brushes.Black, col(3), y, CenterJustify)

        y += 1.2 * dy
        g.DrawString("Total Channel Power", BoldFont, Brushes.Black, col(0), y, CenterJustify)
        ' When power is not numeric, a dash is shown in place of a value.
        If IsNumeric(ChannelPower.power) Then
            g.DrawString(FormatdBm(ChannelPower.power, "dBm"), PlainFont, Brushes.Black, col(1), y, CenterJustify)
        Else
            g.DrawString("--", PlainFont, Brushes.Black, col(1), y, CenterJustify)
        End If
        ' Limits are printed to whole dB.
        g.DrawString(TraceDisplay.PowerLimit.ToString("F0") & " dBm", PlainFont, Brushes.Black, col(2), y, CenterJustify)
        If TraceDisplay.PowerLimitState Then
            ' With Option Compare Text this test is case-insensitive, so "False" also passes. Any
            ' other text, including an empty string, shows Fail.
            If ChannelPower.powerLimitFail = "false" Then
                g.DrawString("Pass", BoldFont, Brushes.Green, col(3), y, CenterJustify)
            Else
                g.DrawString("Fail", BoldFont, Brushes.Red, col(3), y, CenterJustify)
            End If
        Else
            g.DrawString("--", PlainFont, Brushes.Black, col(3), y, CenterJustify)
        End If
        y += 1.2 * dy
        g.DrawString("Total PSD", BoldFont, Brushes.Black, col(0), y, CenterJustify)
        ' This row tests power rather than density, so the two value cells show values or dashes
        ' together.
        If IsNumeric(ChannelPower.power) Then
            g.DrawString(FormatdBm(ChannelPower.density, "dBm/" & TraceDisplay.PSDUnits), PlainFont, Brushes.Black, col(1), y, CenterJustify)
        Else
            g.DrawString("--", PlainFont, Brushes.Black, col(1), y, CenterJustify)
        End If
        g.DrawString(TraceDisplay.DensityLimit.ToString("F0") & " dBm/" & TraceDisplay.PSDUnits, PlainFont, Brushes.Black, col(2), y, CenterJustify)
        ' The PSD verdict works like the power verdict above: pass only on "false", and a dash
        ' when the limit is switched off.
        If TraceDisplay.DensityLimitState Then
            If ChannelPower.densityLimitFail = "false" Then
                g.DrawString("Pass", BoldFont, Brushes.Green, col(3), y, CenterJustify)
            Else
                g.DrawString("Fail", BoldFont, Brushes.Red, col(3), y, CenterJustify)
            End If
        Else
            g.DrawString("--", PlainFont, Brushes.Black, col(3), y, CenterJustify)
        End If

    End Sub
End Class
