' Renders four 5G views onto the demod display panel. The multi-beam summary combines a PCI
' summary, a power trace, SS-RSRP bars per beam and a metrics table. The OTA scanner view shows
' bars and a table for up to eight beams of the first scanned cell. A plain table lists every beam
' of that cell, and a last view lists beam time offsets per cell. The two chart views draw into an
' off-screen bitmap the size of the panel and copy it to the caller's Graphics in one call, while
' the table and time-offset views clear and draw on the given Graphics directly. All of them read
' shared form state (FramePower, SsbMeasurement, CScanner, TraceDisplay.RefLevel, the fonts, dy,
' pageWidth and the margins), so that state must be filled before any draw; Option Strict Off lets
' the implicit narrowing conversions in the position arithmetic compile.
Option Strict Off

Partial Public Class frmDemodDisplay

    Inherits System.Windows.Forms.Form


#Region "5G Summary Table"

    ''' <summary>
    ''' Draws the PCI summary at y, then a chart starting 12 px below it, then a five-row table
    ''' under the chart. Everything goes into a bitmap that is copied to g at the end, so the screen
    ''' receives the finished frame in one DrawImage call.
    ''' </summary>
    Private Sub Draw5GSummaryMultiBeam(ByVal g As Graphics, ByVal y As Integer)

        ' The buffer matches the panel's client size, and anything drawn outside it is clipped.
        Dim bmp As New Bitmap(pnlDemodDisplay.ClientSize.Width, pnlDemodDisplay.ClientSize.Height)
        Dim g2 As Graphics = Graphics.FromImage(bmp)
        g2.Clear(pnlDemodDisplay.BackColor)

        Draw5GPCISummary(g2, y)

        ' draw power vs beam
        Dim top As Integer = y + 12
        Dim bot As Integer
        Dim left As Integer = 114
        Dim height As Integer = 360
        Dim width As Integer = rightMargin - left

        Dim pen As New Pen(Drawing.Color.FromArgb(60, 60, 60), 1)
        Dim bkBrush As New SolidBrush(Drawing.Color.FromArgb(90, 90, 90))

        ' draw the rectangle 
        g2.FillRectangle(bkBrush, left - 108, top - Me.BoldFont.Height \ 2, pageWidth + 4, height + BoldFont.Height)
        bkBrush.Dispose()

        ' Eleven grid lines make ten divisions, each labelled RefLevel minus 10 dB per step with
        ' two decimals; with RefLevel 0, the labels run from 0.00 down to -100.00. With height
        ' 360, line i=3 sits at top+108 and its label is centred vertically on it, 4 px left of
        ' the plot.
        For i As Integer = 0 To 10
            y = top + i * height \ 10
            g2.DrawLine(pen, left, y, left + width, y)
            g2.DrawString((Me.TraceDisplay.RefLevel - (i * 10)).ToString("F2"), Me.PlainFont, Brushes.White, left - 4, CSng(top + (i * height / 10) - (Me.PlainFont.Height \ 2)), Me.RightJustify)
        Next

        pen.Dispose()
        ' The thicker pen draws nine vertical lines that split the plot into eight columns, the
        ' same column layout used for the beam bars when there are eight beams.
        pen = New Pen(Drawing.Color.FromArgb(60, 60, 60), 4)
        For i As Integer = 0 To 8
            Dim x As Integer = left + i * width \ 8
            g2.DrawLine(pen, x, top, x, top + height)
        Next

        Dim pwr As Single
        Dim topDbm As Single = -20
        Dim x1 As Integer = left + 1
        Dim x2 As Integer

        ' The trace is drawn only when the array exists and its first sample has a value. Power
        ' maps to a fixed scale of 100 dB over height-2 px below topDbm, not to RefLevel: -20 dBm
        ' lands at top+1, and -70 dBm lands at top + 50/100*358 + 1 = top+180.
        If FramePower.traceMeasurementPower Is Nothing Then

        Else
            If FramePower.traceMeasurementPower(0).HasValue = False Then

            Else
                pwr = CSng(FramePower.traceMeasurementPower(0))
                y = CInt(top + (topDbm - pwr) / 100 * (height - 2) + 1)

                For i As Integer = 1 To FramePower.traceMeasurementPower.Length - 1
                    ' Samples are spread evenly over width-2 px, so sample i of N-1 sits at left +
                    ' i/(N-1)*(width-2) + 1; with width 700 and 101 samples, i=50 gives left+350.
                    x2 = CInt(left + (i / (FramePower.traceMeasurementPower.Length - 1)) * (width - 2) + 1)

                    pwr = CSng(FramePower.traceMeasurementPower(i))
                    bot = CInt(top + (topDbm - pwr) / 100 * (height - 2) + 1)
                    g2.DrawLine(Pens.Yellow, x1, y, x2, bot)

                    x1 = x2
                    y = bot
                Next
            End If
        End If

        ' draw sss evm vs beam
        y = top + height + 4
        ' When there are no SSB values the count defaults to 8, so the label column and the
        ' eight-column grid still line up and the loop below draws nothing. xPos(0) is the
        ' row-label column, and xPos(i) is the centre of column i; with width 800 and 8 beams,
        ' xPos(1) is left+50.
        Dim numberBeams As Integer = SsbMeasurement.values.Length
        If numberBeams = 0 Then numberBeams = 8
        Dim xPos(numberBeams) As Integer
        xPos(0) = 4

        For i As Integer = 1 To numberBeams
            xPos(i) = CInt(left + ((i - 0.5) * width / numberBeams))
        Next

        ' Each bar is one column wide less 4 px, which leaves a gap between neighbouring bars.
        Dim colWidth As Integer = width \ numberBeams - 4
        ' The table starts one and a quarter rows below the chart bottom plus 4 px, and its rows
        ' are dy+4 apart.
        y = CInt(y + 1.25 * dy)
        Dim yIncrement As Integer = Me.dy + 4

        g2.DrawString("Beam", Me.BoldFont, Brushes.Black, xPos(0), y + 0 * yIncrement, Me.LeftJustify)
        g2.DrawString("SS-RSRP (dBm)", Me.BoldFont, Brushes.Black, xPos(0), y + 1 * yIncrement, Me.LeftJustify)
        g2.DrawString("SS-RSRQ (dBm)", Me.BoldFont, Brushes.Black, xPos(0), y + 2 * yIncrement, Me.LeftJustify)
        g2.DrawString("SS-SINR (dBm)", Me.BoldFont, Brushes.Black, xPos(0), y + 3 * yIncrement, Me.LeftJustify)
        g2.DrawString("SS-RSSI (dBm)", Me.BoldFont, Brushes.Black, xPos(0), y + 4 * yIncrement, Me.LeftJustify)

        If numberBeams > 0 Then
            Dim idx As Integer = 1

            For Each cellsValue As clsSsbMeasurementValues In SsbMeasurement.values
                ' A beam gets its values and a bar only while its SSS rms EVM is below 50;
                ' otherwise its column shows dashes and no bar. In both cases the beam number is
                ' the zero-based position idx-1.
                If cellsValue.sss.rmsEvm < 50 Then
                    g2.DrawString((idx - 1).ToString(), Me.PlainFont, Brushes.Black, xPos(idx), y + 0 * yIncrement, Me.CenterJustify)
                    g2.DrawString(FormatPower(CSng(cellsValue.ssRsrp)), Me.PlainFont, Brushes.Black, xPos(idx), y + 1 * yIncrement, Me.CenterJustify)
                    g2.DrawString(FormatPower(CSng(cellsValue.ssRsrq)), Me.PlainFont, Brushes.Black, xPos(idx), y + 2 * yIncrement, Me.CenterJustify)
                    g2.DrawString(FormatPower(CSng(cellsValue.ssSinr)), Me.PlainFont, Brushes.Black, xPos(idx), y + 3 * yIncrement, Me.CenterJustify)
                    g2.DrawString(FormatPower(CSng(cellsValue.rssi)), Me.PlainFont, Brushes.Black, xPos(idx), y + 4 * yIncrement, Me.CenterJustify)

                    ' The bar top is scaled from RefLevel over 100 dB: with RefLevel 0 and RSRP
                    ' -40, y2 = top + 0.4*358 = top+143. bot is reused as the bar height,
                    ' top+height-y2, so every bar ends on the chart baseline, and the RSRP label
                    ' is drawn at the bar top.
                    Dim y2 As Integer = CInt(top + ((CSng(TraceDisplay.RefLevel) - cellsValue.ssRsrp) / 100.0F * (height - 2)))
                    bot = top + height - y2
                    g2.FillRectangle(Brushes.DeepSkyBlue, xPos(idx) - colWidth \ 2 - 1, y2, colWidth, bot)
                    g2.DrawString(FormatdBm(cellsValue.ssRsrp, "dBm"), Me.BoldFont, Brushes.White, xPos(idx), y2, Me.CenterJustify)
                Else
                    g2.DrawString((idx - 1).ToString(), Me.PlainFont, Brushes.Black, xPos(idx), y + 0 * yIncrement, Me.CenterJustify)
                    g2.DrawString("--", Me.PlainFont, Brushes.Black, xPos(idx), y + 1 * yIncrement, Me.CenterJustify)
                    g2.DrawString("--", Me.PlainFont, Brushes.Black, xPos(idx), y + 2 * yIncrement, Me.CenterJustify)
                    g2.DrawString("--", Me.PlainFont, Brushes.Black, xPos(idx), y + 3 * yIncrement, Me.CenterJustify)
                    g2.DrawString("--", Me.PlainFont, Brushes.Black, xPos(idx), y + 4 * yIncrement, Me.CenterJustify)
                End If

                idx += 1
            Next
        End If

        ' The bitmap's Graphics is released before the copy, and the bitmap and the second pen are
        ' disposed after it.
        g2.Dispose()
        g.DrawImage(bmp, 0, 0)
        bmp.Dispose()
        pen.Dispose()

    End Sub

    ''' <summary>
    ''' Shows up to eight beams of the first scanned cell as bars over a fixed chart at top 46, with
    ''' an eight-row table under the chart. The y argument's starting value is not used, because y
    ''' is overwritten as a loop variable. Slots with no beam show dashes, and the beam row shows
    ''' v.beamIndex rather than the slot position.
    ''' </summary>
    Private Sub Draw5GOTAScanner(ByVal g As Graphics, ByVal y As Integer)

        Dim top As Integer = 46
        Dim left As Integer = 130
        Dim height As Integer = 360
        Dim width As Integer = rightMargin - left

        Dim pen As New Pen(Drawing.Color.FromArgb(60, 60, 60), 1)
        Dim bmp As New Bitmap(pnlDemodDisplay.ClientSize.Width, pnlDemodDisplay.ClientSize.Height)
        Dim g2 As Graphics = Graphics.FromImage(bmp)
        Dim bkBrush As New SolidBrush(Drawing.Color.FromArgb(90, 90, 90))
        g2.Clear(pnlDemodDisplay.BackColor)

        ' draw the rectangle 
        g2.FillRectangle(bkBrush, left - 124, top - Me.BoldFont.Height \ 2, pageWidth + 4, height + BoldFont.Height)
        bkBrush.Dispose()

        For i As Integer = 0 To 10
            y = top + i * height \ 10
            g2.DrawLine(pen, left, y, left + width, y)
            g2.DrawString((Me.TraceDisplay.RefLevel - (i * 10)).ToString("F2"), Me.PlainFont, Brushes.White, left - 4, CSng(top + (i * height / 10) - (Me.PlainFont.Height \ 2)), Me.RightJustify)
        Next

        pen.Dispose()
        pen = New Pen(Drawing.Color.FromArgb(60, 60, 60), 4)
        ' The bar width is one eighth of the plot width less 4 px, which matches the eight grid
        ' columns drawn next.
        Dim width2 As Integer = CInt((width \ 8) - 4)
        For i As Integer = 0 To 8
            Dim x As Integer = left + i * width \ 8
            g2.DrawLine(pen, x, top, x, top + height + 1)
        Next

        ' Holds nine fixed positions: the label column at x=6, then the centres of the eight
        ' columns.
        Dim xPos() As Integer = {6,
                                 CInt(left + (0.5 * width / 8)),
                                 CInt(left + (1.5 * width / 8)),
                                 CInt(left + (2.5 * width / 8)),
                                 CInt(left + (3.5 * width / 8)),
                                 CInt(left + (4.5 * width / 8)),
                                 CInt(left + (5.5 * width / 8)),
                                 CInt(left + (6.5 * width / 8)),
                                 CInt(left + (7.5 * width / 8))}

        ' The table starts one row below the chart bottom.
        y = CInt(top + height + 1.0 * dy)
        Dim yIncrement As Integer = Me.dy + 4

        g2.DrawString("PCI", Me.BoldFont, Brushes.Black, xPos(0), y, Me.LeftJustify)
        g2.DrawString("Beam", Me.BoldFont, Brushes.Black, xPos(0), y + 1 * yIncrement, Me.LeftJustify)
        g2.DrawString("SS-RSRP (dBm)", Me.BoldFont, Brushes.Black, xPos(0), y + 2 * yIncrement, Me.LeftJustify)
        g2.DrawString("SS-RSRQ (dBm)", Me.BoldFont, Brushes.Black, xPos(0), y + 3 * yIncrement, Me.LeftJustify)
        g2.DrawString("SS-SINR (dBm)", Me.BoldFont, Brushes.Black, xPos(0), y + 4 * yIncrement, Me.LeftJustify)
        g2.DrawString("SS-RSSI (dBm)", Me.BoldFont, Brushes.Black, xPos(0), y + 5 * yIncrement, Me.LeftJustify)
        g2.DrawString("SS-EVM (%)", Me.BoldFont, Brushes.Black, xPos(0), y + 6 * yIncrement, Me.LeftJustify)
        g2.DrawString("Time Offset(µs)", Me.BoldFont, Brushes.Black, xPos(0), y + 7 * yIncrement, Me.LeftJustify)

        ' With no scanned cells, only the row labels are drawn.
        If CScanner.values.Length > 0 Then
            Dim i As Integer = 1
            For i = 1 To 8
                ' Slot i is filled from beam i-1 when that beam exists, so a cell with more than
                ' eight beams shows only its first eight.
                If i - 1 < CScanner.values(0).values.Length Then
                    Dim v As clsCellValues = CScanner.values(0).values(i - 1)
                    g2.DrawString(CScanner.values(0).cellId.ToString(), Me.PlainFont, Brushes.Black, xPos(i), y, Me.CenterJustify)
                    g2.DrawString(v.beamIndex.ToString(), Me.PlainFont, Brushes.Black, xPos(i), y + 1 * yIncrement, Me.CenterJustify)
                    g2.DrawString(FormatPower(CSng(v.ssRsrp)), Me.PlainFont, Brushes.Black, xPos(i), y + 2 * yIncrement, Me.CenterJustify)
                    g2.DrawString(FormatPower(CSng(v.ssRsrq)), Me.PlainFont, Brushes.Black, xPos(i), y + 3 * yIncrement, Me.CenterJustify)
                    g2.DrawString(FormatPower(CSng(v.ssSinr)), Me.PlainFont, Brushes.Black, xPos(i), y + 4 * yIncrement, Me.CenterJustify)
                    g2.DrawString(FormatPower(CSng(v.rssi)), Me.PlainFont, Brushes.Black, xPos(i), y + 5 * yIncrement, Me.CenterJustify)
                    g2.DrawString(FormatPower(CSng(v.ssRmsEvm)), Me.PlainFont, Brushes.Black, xPos(i), y + 6 * yIncrement, Me.CenterJustify)
                    ' A time offset equal to the missing-value sentinel shows "--"; any other
                    ' value is divided by 1000 and given two decimals, so 12345 shows as "12.35".
                    g2.DrawString(If(v.beamTimeOffset = Sam.decMissingValue, "--", (v.beamTimeOffset.Value / 1000).ToString("F2")), Me.PlainFont, Brushes.Black, xPos(i), y + 7 * yIncrement, Me.CenterJustify)
                    ' Bars use the same RefLevel scale as the multi-beam view and also end on the
                    ' baseline at top+height.
                    Dim y2 As Integer = CInt(top + ((CSng(TraceDisplay.RefLevel) - v.ssRsrp) / 100.0F * (height - 2)))
                    ' The bar ends at top + height.
                    Dim barHeight As Integer = top + height - y2
                    g2.FillRectangle(Brushes.DeepSkyBlue, xPos(i) - width2 \ 2 - 1, y2, width2, barHeight)
                    g2.DrawString(FormatdBm(v.ssRsrp, "dBm"), Me.BoldFont, Brushes.White, xPos(i), y2, Me.CenterJustify)
                Else
                    g2.DrawString("--", Me.PlainFont, Brushes.Black, xPos(i), y, Me.CenterJustify)
                    g2.DrawString("--", Me.PlainFont, Brushes.Black, xPos(i), y + 1 * yIncrement, Me.CenterJustify)
                    g2.DrawString("--", Me.PlainFont, Brushes.Black, xPos(i), y + 2 * yIncrement, Me.CenterJustify)
                    g2.DrawString("--", Me.PlainFont, Brushes.Black, xPos(i), y + 3 * yIncrement, Me.CenterJustify)
                    g2.DrawString("--", Me.PlainFont, Brushes.Black, xPos(i), y + 4 * yIncrement, Me.CenterJustify)
                    g2.DrawString("--", Me.PlainFont, Brushes.Black, xPos(i), y + 5 * yIncrement, Me.CenterJustify)
                    g2.DrawString("--", Me.PlainFont, Brushes.Black, xPos(i), y + 6 * yIncrement, Me.CenterJustify)
                    g2.DrawString("--", Me.PlainFont, Brushes.Black, xPos(i), y + 7 * yIncrement, Me.CenterJustify)
                End If
            Next
        End If

        g2.Dispose()
        g.DrawImage(bmp, 0, 0)
        bmp.Dispose()
        pen.Dispose()

    End Sub

    ''' <summary>
    ''' Clears g and writes a header band followed by one row per beam of the first scanned cell, so
    ''' CScanner.values needs at least one entry. Column centres are fixed pixel positions and do
    ''' not scale with the panel width.
    ''' </summary>
    Private Sub Draw5GOTATable(ByVal g As Graphics, ByVal y As Integer)

        ' The font is created on each call and disposed at the end of the method.
        Dim FontTable As New Drawing.Font("Microsoft San Serif", 9, FontStyle.Bold)
        Dim xPos() As Integer = {35,
                                 96,
                                 188,
                                 308,
                                 428,
                                 548,
                                 658,
                                 788}
        g.Clear(pnlDemodDisplay.BackColor)

        ' The black header band starts 3 px above the text and is dy+4 high.
        g.FillRectangle(Brushes.Black, Me.leftMargin, y - 3, pageWidth, dy + 4)

        g.DrawString("PCI", FontTable, Brushes.White, xPos(0), y, Me.CenterJustify)
        g.DrawString("Beam", FontTable, Brushes.White, xPos(1), y, Me.CenterJustify)
        g.DrawString("SS-EVM (%)", FontTable, Brushes.White, xPos(2), y, Me.CenterJustify)
        g.DrawString("SS-RSRP (dBm)", FontTable, Brushes.White, xPos(3), y, Me.CenterJustify)
        g.DrawString("SS-SINR (dBm)", FontTable, Brushes.White, xPos(4), y, Me.CenterJustify)
        g.DrawString("SS-RSRQ (dBm)", FontTable, Brushes.White, xPos(5), y, Me.CenterJustify)
        g.DrawString("SS-RSSI (dBm)", FontTable, Brushes.White, xPos(6), y, Me.CenterJustify)
        g.DrawString("TIME OFFSET (µs)", FontTable, Brushes.White, xPos(7), y, Me.CenterJustify)

        ' Rows are 1.2*dy apart, and nothing limits the row count to the panel height.
        For Each v As clsCellValues In CScanner.values(0).values
            y = CInt(y + (dy * 1.2))
            g.DrawString(CScanner.values(0).cellId.ToString(), Me.PlainFont, Brushes.Black, xPos(0), y, Me.CenterJustify)
            g.DrawString(v.beamIndex.ToString(), Me.PlainFont, Brushes.Black, xPos(1), y, Me.CenterJustify)
            g.DrawString(FormatPower(CSng(v.ssRmsEvm)), Me.PlainFont, Brushes.Black, xPos(2), y, Me.CenterJustify)
            g.DrawString(FormatPower(CSng(v.ssRsrp)), Me.PlainFont, Brushes.Black, xPos(3), y, Me.CenterJustify)
            g.DrawString(FormatPower(CSng(v.ssSinr)), Me.PlainFont, Brushes.Black, xPos(4), y, Me.CenterJustify)
            g.DrawString(FormatPower(CSng(v.ssRsrq)), Me.PlainFont, Brushes.Black, xPos(5), y, Me.CenterJustify)
            g.DrawString(FormatPower(CSng(v.rssi)), Me.PlainFont, Brushes.Black, xPos(6), y, Me.CenterJustify)
            ' Applies the same missing-value check and division by 1000 as the scanner view.
            g.DrawString(If(v.beamTimeOffset = Sam.decMissingValue, "--", (v.beamTimeOffset / 1000).Value.ToString("F2")), Me.PlainFont, Brushes.Black, xPos(7), y, Me.CenterJustify)
        Next

        FontTable.Dispose()

    End Sub

    ''' <summary>
    ''' For each scanned cell, draws a full-width black header with its PCI centred in the area
    ''' right of xBeam. Under it goes one row per beam: a black left cell holding the PCI,
    ''' right-aligned, and a steel-blue strip with the time offset centred. With no scanned cells,
    ''' the panel is only cleared.
    ''' </summary>
    Private Sub Draw5GOTATimeOffset(ByVal g As Graphics, ByVal y As Integer)

        Dim xBeam As Integer = 80
        ' Rows are 1.5*dy high, and each rectangle starts 5 px above its text so the text sits
        ' inside the band.
        Dim yRow As Integer = CInt(1.5 * dy)

        y = y + 2
        g.Clear(pnlDemodDisplay.BackColor)

        For Each v1 As clsScannerValues In CScanner.values
            g.FillRectangle(Brushes.Black, 0, y - 5, pageWidth, yRow)
            g.DrawString("PCI-" + v1.cellId.ToString(), Me.PlainFont, Brushes.White, xBeam + (pageWidth - xBeam) / 2, y, Me.CenterJustify)

            For Each v2 As clsCellValues In v1.values
                y = y + yRow
                g.FillRectangle(Brushes.Black, 0, y - 5, xBeam, yRow)
                g.DrawString("PCI-" + v1.cellId.ToString(), Me.BoldFont, Brushes.White, xBeam - 4, y, Me.RightJustify)
                g.FillRectangle(Brushes.SteelBlue, xBeam, y - 5, pageWidth - xBeam, yRow)
                g.DrawString(If(v2.beamTimeOffset = Sam.decMissingValue, "--", (v2.beamTimeOffset / 1000).Value.ToString("F2") + " µs"), Me.PlainFont, Brushes.White, xBeam + (pageWidth - xBeam) / 2, y, Me.CenterJustify)
            Next
        Next

    End Sub

#End Region

End Class
