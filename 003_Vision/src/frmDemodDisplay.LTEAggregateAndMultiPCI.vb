' Two drawing routines for the demod display form: one shows LTE carrier aggregation with one
' column per carrier, the other compares up to six cells side by side. Each draws a bar chart that
' spans 100 dB below TraceDisplay.RefLevel, with a label every 10 dB, and puts an RSRP bar in each
' column. Below the chart, each routine writes a table of measurements and shows "--" where a
' value is missing. Both read the form's shared layout values (dy, pageWidth, fonts, justification
' formats) and start drawing at the y the caller passes in. The aggregate view clears and paints g
' directly, while the multi-PCI view draws into a bitmap and then copies it onto g.
Imports Vision.Sam
Imports Vision.VisionData

Partial Public Class frmDemodDisplay
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the aggregate chart, which is 15 * dy tall, from CAGG. Only the first CAGGCarrierCount
    ''' entries that CAGG actually holds get values or dashes.
    ''' </summary>
    Private Sub DrawLTECarrierAggregate(g As Graphics, y As Integer)
        y += dy
        Dim left As Integer = 104
        Dim top As Integer = y
        Dim bottom As Integer = top + 15 * dy


        ' Element 0 is not a carrier column. Elements 1 to CAGGCarrierCount hold the column
        ' centres, found by splitting the width from left to pageWidth evenly. For example, with
        ' pageWidth 704 and 4 carriers, each column is 150 wide, so cc(1) = 104 + 0.5 * 150 = 179
        ' and cc(2) = 329.
        Dim cc(TraceDisplay.CAGGCarrierCount) As Integer
        cc(0) = 4

        For idx As Integer = 1 To TraceDisplay.CAGGCarrierCount
            cc(idx) = CInt(left + (idx - 0.5) * (pageWidth - left) / TraceDisplay.CAGGCarrierCount)
        Next

        ' The bar is 4 pixels narrower than its column, which leaves a gap between neighbouring
        ' carriers.
        Dim barWidth As Integer = (pageWidth - left) \ TraceDisplay.CAGGCarrierCount - 4
        Dim sb As New SolidBrush(Color.FromArgb(90, 90, 90))
        ' Clearing g comes first because this routine paints straight onto the target surface.
        g.Clear(pnlDemodDisplay.BackColor)
        g.FillRectangle(sb, 6, top - BoldFont.Height \ 2, pageWidth + 4, 15 * dy + BoldFont.Height)
        sb.Dispose()
        g.FillRectangle(Brushes.Black, left, y - 1, pageWidth - left, 15 * dy + 1)

        ' Writes eleven level labels, from RefLevel down to RefLevel - 100. Only the first ten
        ' steps draw a light-gray cell in each column and move y down by 1.5 * dy, so the ten rows
        ' fill 15 * dy. The 1-pixel shortfall in each cell lets the black background show as grid
        ' lines.
        For index As Integer = 0 To 10
            g.DrawString((TraceDisplay.RefLevel - index * 10).ToString("F2"), PlainFont, Brushes.White, 100.0!, y - dy \ 2, RightJustify)
            If index < 10 Then
                For carrier As Integer = 1 To TraceDisplay.CAGGCarrierCount
                    g.FillRectangle(Brushes.LightGray, cc(carrier) - barWidth \ 2 + 1, y, barWidth, CInt(1.5 * dy - 1))
                Next
                y = CInt(y + 1.5 * dy)
            End If
        Next
        ' After the loop, y sits at the bottom of the chart. Each table row is placed 1.25 * dy
        ' below the previous one.
        Dim skip As Integer = CInt(1.25 * dy)
        g.DrawString("Carrier", PlainFont, Brushes.Black, 50.0!, y + 1 * skip, CenterJustify)
        g.DrawString("PCI", PlainFont, Brushes.Black, 50.0!, y + 2 * skip, CenterJustify)
        g.DrawString("RSRP", PlainFont, Brushes.Black, 50.0!, y + 3 * skip, CenterJustify)
        g.DrawString("RSRQ", PlainFont, Brushes.Black, 50.0!, y + 4 * skip, CenterJustify)
        g.DrawString("SINR", PlainFont, Brushes.Black, 50.0!, y + 5 * skip, CenterJustify)
        g.DrawString("Center Freq", PlainFont, Brushes.Black, 50.0!, y + 6 * skip, CenterJustify)
        g.DrawString("BW", PlainFont, Brushes.Black, 50.0!, y + 7 * skip, CenterJustify)
        g.DrawString("EVM (RMS)", PlainFont, Brushes.Black, 50.0!, y + 8 * skip, CenterJustify)
        g.DrawString("Freq Error", PlainFont, Brushes.Black, 50.0!, y + 9 * skip, CenterJustify)
        g.DrawString("Antennas", PlainFont, Brushes.Black, 50.0!, y + 10 * skip, CenterJustify)

        ' Loops over data index carrier, but column index c is carrier + 1 because cc(0) is not a
        ' column.
        For carrier = 0 To Math.Min(TraceDisplay.CAGGCarrierCount, CAGG.Length) - 1
            Dim c As Integer = carrier + 1
            ' A negative PCI marks an empty carrier slot. That carrier's column gets only its
            ' number and a dash in every other row.
            If CAGG(carrier).PCI >= 0 Then
                g.DrawString((carrier + 1).ToString, PlainFont, Brushes.Black, cc(c), y + 1 * skip, CenterJustify)
                g.DrawString(If(CAGG(carrier).PCI = Sam.intMissingValue, "--", CAGG(carrier).PCI.ToString), PlainFont, Brushes.Black, cc(c), y + 2 * skip, CenterJustify)
                g.DrawString(FormatdBm(CAGG(carrier).RSRPMax, "dBm"), PlainFont, Brushes.Black, cc(c), y + 3 * skip, CenterJustify)
                g.DrawString(FormatdBm(CAGG(carrier).RSRQ, "dB"), PlainFont, Brushes.Black, cc(c), y + 4 * skip, CenterJustify)
                g.DrawString(FormatdBm(CAGG(carrier).SINR, "dB"), PlainFont, Brushes.Black, cc(c), y + 5 * skip, CenterJustify)
                g.DrawString(FormatFreq(CAGG(carrier).CenterFreq), PlainFont, Brushes.Black, cc(c), y + 6 * skip, CenterJustify)
                g.DrawString(FormatFreq(CAGG(carrier).Bandwidth), PlainFont, Brushes.Black, cc(c), y + 7 * skip, CenterJustify)
                g.DrawString(FormatEVM(CAGG(carrier).rmsEVM), PlainFont, Brushes.Black, cc(c), y + 8 * skip, CenterJustify)
                g.DrawString(FormatFreq(CAGG(carrier).FreqError), PlainFont, Brushes.Black, cc(c), y + 9 * skip, CenterJustify)
                ' Antennas is compared with the missing-value marker before its Value is read. Any
                ' other value is written as-is.
                g.DrawString(If(CAGG(carrier).Antennas = Sam.decMissingValue, "--", CAGG(carrier).Antennas.Value.ToString), PlainFont, Brushes.Black, cc(c), y + 10 * skip, CenterJustify)

                ' The bar is skipped when RSRP is missing or exactly 0, but the table row above
                ' still shows its formatted value.
                If CAGG(carrier).RSRPMax <> Sam.sngMissingValue AndAlso CAGG(carrier).RSRPMax <> 0 Then
                    ' Clamps RSRP to the chart range. With RefLevel -20 and RSRP -70, the bar
                    ' starts (-20 - (-70)) / 100 = 0.5 of the way down, so with dy = 20, d = 150
                    ' pixels below top.
                    Dim rsrpValue As Single = Math.Min(Math.Max(CSng(CAGG(carrier).RSRPMax), TraceDisplay.RefLevel - 100), TraceDisplay.RefLevel)
                    Dim d As Integer = CInt((0 + (TraceDisplay.RefLevel - rsrpValue) / 100) * (15 * dy))
                    g.FillRectangle(Brushes.DeepSkyBlue, cc(c) - barWidth \ 2 + 1, top + d, barWidth, 15 * dy - d - 1)
                    ' Keeps the value label at least one font height above the chart bottom, so a
                    ' weak signal's label stays inside the chart.
                    Dim yy As Integer = Math.Min(d, 15 * dy - PlainFont.Height)
                    g.DrawString(FormatdBm(CAGG(carrier).RSRPMax, "dBm"), PlainFont, Brushes.White, cc(c), top + yy, CenterJustify)
                End If
            Else
                g.DrawString((carrier + 1).ToString, PlainFont, Brushes.Black, cc(c), y + 1 * skip, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, cc(c), y + 2 * skip, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, cc(c), y + 3 * skip, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, cc(c), y + 4 * skip, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, cc(c), y + 5 * skip, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, cc(c), y + 6 * skip, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, cc(c), y + 7 * skip, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, cc(c), y + 8 * skip, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, cc(c), y + 9 * skip, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, cc(c), y + 10 * skip, CenterJustify)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the whole multi-PCI view in a bitmap the size of the panel and then draws it onto g
    ''' in a single call. The chart is 360 pixels high and splits the width between left and
    ''' rightMargin into six columns.
    ''' </summary>
    Private Sub DrawLTEMultiPCI(g As Graphics, y As Integer)
        Dim bm As New Bitmap(pnlDemodDisplay.ClientSize.Width, pnlDemodDisplay.ClientSize.Height)
        Dim g2 As Graphics = Graphics.FromImage(bm)
        Dim x As Integer
        g2.Clear(pnlDemodDisplay.BackColor)

        Dim top As Integer = y + 12
        Const left As Integer = 124
        Const height As Integer = 360
        Dim width As Integer = rightMargin - left

        Dim pen As New Pen(Color.FromArgb(60, 60, 60), 1)
        Dim sb As New SolidBrush(Color.FromArgb(90, 90, 90))
        g2.FillRectangle(sb, 6, top - BoldFont.Height \ 2, pageWidth + 4, height + BoldFont.Height)
        sb.Dispose()

        For idx As Integer = 0 To 10
            y = top + idx * height \ 10
            g2.DrawLine(pen, left, y, left + width, y)
            g2.DrawString((TraceDisplay.RefLevel - idx * 10).ToString("F2"), PlainFont, Brushes.White, left - 4, CSng(top + idx * height / 10 - PlainFont.Height \ 2), RightJustify)
        Next
        ' The thin pen is disposed before the variable is reused for the 4-pixel column dividers.
        ' That second pen is disposed at the end of the routine.
        pen.Dispose()
        pen = New Pen(Color.FromArgb(60, 60, 60), 4)

        ' Draws seven vertical lines, which mark the edges of the six columns.
        For idx As Integer = 0 To 6
            x = left + idx * width \ 6
            g2.DrawLine(pen, x, top, x, top + height)
        Next

        ' Finds the centre of each of the six columns. For example, with a width of 600 each
        ' column is 100 wide, so cc(0) = 124 + 50 = 174.
        Dim cc(5) As Integer
        For idx As Integer = 0 To 5
            cc(idx) = CInt(left + (idx + 0.5) * width / 6)
        Next
        Dim barWidth As Integer = width \ 6 - 4

        ' The table starts 1.25 * dy below the chart, with rows dy + 4 apart. The row labels are
        ' left-aligned at x = 4.
        y = CInt(top + height + 1.25 * dy)
        Dim skip As Integer = dy + 4
        g2.DrawString("PCI", PlainFont, Brushes.Black, 4.0!, y + 0 * skip, LeftJustify)
        g2.DrawString("S-SS (dBm)", PlainFont, Brushes.Black, 4.0!, y + 1 * skip, LeftJustify)
        g2.DrawString("RSRP (dBm)", PlainFont, Brushes.Black, 4.0!, y + 2 * skip, LeftJustify)
        g2.DrawString("RSRQ (dB)", PlainFont, Brushes.Black, 4.0!, y + 3 * skip, LeftJustify)
        g2.DrawString("SINR (dB)", PlainFont, Brushes.Black, 4.0!, y + 4 * skip, LeftJustify)
        g2.DrawString("Ave EVM (%)", PlainFont, Brushes.Black, 4.0!, y + 5 * skip, LeftJustify)
        g2.DrawString("Peak EVM (%)", PlainFont, Brushes.Black, 4.0!, y + 6 * skip, LeftJustify)
        g2.DrawString("Freq Error", PlainFont, Brushes.Black, 4.0!, y + 7 * skip, LeftJustify)
        g2.DrawString("Freq Error (ppm)", PlainFont, Brushes.Black, 4.0!, y + 8 * skip, LeftJustify)
        g2.DrawString("Dominance (dB)", PlainFont, Brushes.Black, 4.0!, y + 9 * skip, LeftJustify)

        ' Values are drawn only when SsbMeasurement has entries, but the column data itself comes
        ' from LTECScanner.values. When SsbMeasurement is empty, only the row labels appear, with
        ' no dashes.
        If SsbMeasurement.values.Length > 0 Then

            For index As Integer = 0 To 5
                ' Fills up to six columns in list order. Columns with no matching list entry get
                ' dashes in every row.
                If index < LTECScanner.values.Count Then
                    Dim v As clsdssMeasurementValues = LTECScanner.values(index)
                    g2.DrawString(v.cellId.ToString, PlainFont, Brushes.Black, cc(index), y + 0 * skip, CenterJustify)
                    g2.DrawString(FormatPower(CSng(v.ssRsrp)), PlainFont, Brushes.Black, cc(index), y + 1 * skip, CenterJustify)
                    g2.DrawString(FormatPower(CSng(v.crsRsrp)), PlainFont, Brushes.Black, cc(index), y + 2 * skip, CenterJustify)
                    g2.DrawString(FormatPower(CSng(v.crsRsrq)), PlainFont, Brushes.Black, cc(index), y + 3 * skip, CenterJustify)
                    g2.DrawString(FormatPower(CSng(v.crsSinr)), PlainFont, Brushes.Black, cc(index), y + 4 * skip, CenterJustify)
                    g2.DrawString(FormatSingle(CSng(v.pbch.rmsEvm), "F2"), PlainFont, Brushes.Black, cc(index), y + 5 * skip, CenterJustify)
                    g2.DrawString(FormatSingle(CSng(v.pbch.peakEvm.percent), "F2"), PlainFont, Brushes.Black, cc(index), y + 6 * skip, CenterJustify)
                    g2.DrawString(FormatFreq(v.frequencyError.Value), PlainFont, Brushes.Black, cc(index), y + 7 * skip, CenterJustify)
                    g2.DrawString(FormatSingle(CSng(v.ppmFrequencyError), "F2"), PlainFont, Brushes.Black, cc(index), y + 8 * skip, CenterJustify)
                    g2.DrawString(FormatPower(CSng(v.dominance)), PlainFont, Brushes.Black, cc(index), y + 9 * skip, CenterJustify)
                    ' Maps ssRsrp onto the chart height minus 2 without clamping. With RefLevel
                    ' -20 and ssRsrp -56, the bar top is at top + 0.36 * 358, which rounds to 129,
                    ' and the bar is 231 pixels tall down to the chart base.
                    Dim yy As Integer = CInt(top + ((TraceDisplay.RefLevel - v.ssRsrp) / 100) * (height - 2))
                    Dim barHeight As Integer = top + height - yy
                    g2.FillRectangle(Brushes.DeepSkyBlue, cc(index) - barWidth \ 2 - 1, yy, barWidth, barHeight)
                    g2.DrawString(FormatdBm(v.ssRsrp, "dBm"), BoldFont, Brushes.White, cc(index), yy, CenterJustify)
                Else
                    g2.DrawString("--", PlainFont, Brushes.Black, cc(index), y + 0 * skip, CenterJustify)
                    g2.DrawString("--", PlainFont, Brushes.Black, cc(index), y + 1 * skip, CenterJustify)
                    g2.DrawString("--", PlainFont, Brushes.Black, cc(index), y + 2 * skip, CenterJustify)
                    g2.DrawString("--", PlainFont, Brushes.Black, cc(index), y + 3 * skip, CenterJustify)
                    g2.DrawString("--", PlainFont, Brushes.Black, cc(index), y + 4 * skip, CenterJustify)
                    g2.DrawString("--", PlainFont, Brushes.Black, cc(index), y + 5 * skip, CenterJustify)
                    g2.DrawString("--", PlainFont, Brushes.Black, cc(index), y + 6 * skip, CenterJustify)
                    g2.DrawString("--", PlainFont, Brushes.Black, cc(index), y + 7 * skip, CenterJustify)
                    g2.DrawString("--", PlainFont, Brushes.Black, cc(index), y + 8 * skip, CenterJustify)
                    g2.DrawString("--", PlainFont, Brushes.Black, cc(index), y + 9 * skip, CenterJustify)
                End If
            Next

        End If

        ' The bitmap is copied to g before the graphics object, the bitmap and the remaining pen
        ' are disposed.
        g.DrawImage(bm, 0, 0)
        g2.Dispose()
        bm.Dispose()
        pen.Dispose()
    End Sub

End Class
