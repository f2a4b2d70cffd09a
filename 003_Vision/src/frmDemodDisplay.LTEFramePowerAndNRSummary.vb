' Draws two demodulation summary pages onto a Graphics surface: an LTE frame-power page and a 5G
' NR single-beam synchronization page. The LTE page is built on an offscreen bitmap the size of
' the display panel and copied to the target in one step. It shows a power-versus-time trace over
' a fixed -20 to -120 dBm grid, then subframe, slot and whole-frame power tables. The 5G page
' starts with the PCI summary, which moves the caller's y down through its ByRef parameter, then
' fills SS and channel EVM tables for the beam chosen in TraceDisplay. All layout uses the form's
' shared margins, pageCenter, dy row height, fonts and justification formats, and reads results
' from the FramePower, NradPCI and SsbMeasurement fields.
Imports VisionAPI

Partial Public Class frmDemodDisplay
    Inherits System.Windows.Forms.Form

#Region "LTE"
    ''' <summary>
    ''' Composes the whole LTE frame-power page on a bitmap and blits it at the origin of g, so the
    ''' target never shows a half-drawn page; y is the top of the page.
    ''' </summary>
    Private Sub DrawLTEFramePower(ByVal g As Graphics, ByVal y As Integer)
        Dim bmp As New Bitmap(pnlDemodDisplay.ClientSize.Width, pnlDemodDisplay.ClientSize.Height)
        Dim gfx As Graphics = Graphics.FromImage(bmp)
        gfx.Clear(pnlDemodDisplay.BackColor)

        DrawLTEPCISummary(gfx, y)

        ' The plot box starts 12 pixels below y after the PCI summary; its 360-pixel height is
        ' what the dBm scale below divides into ten 36-pixel steps.
        Dim y0 As Integer = y + 12
        Dim x0 As Integer = 64
        Dim yBox As Integer = 360
        Dim xBox As Integer = rightMargin - x0
        Dim y1, x1, y2, x2 As Integer

        Dim gridPen As New Pen(Color.FromArgb(60, 60, 60))
        gfx.FillRectangle(Brushes.Black, x0, y0, xBox, yBox)
        gfx.DrawRectangle(Pens.White, x0, y0, xBox, yBox)

        ' Eleven horizontal grid lines labelled from -20 down to -120 in 10 dB steps, shown as
        ' e.g. "-20.00", right-justified 4 pixels left of the box.
        For i As Integer = 0 To 10
            y1 = y0 + i * yBox \ 10
            gfx.DrawLine(gridPen, x0, y1, x0 + xBox, y1)
            gfx.DrawString((-20 - i * 10).ToString("F2"), PlainFont, Brushes.Black, x0 - 4, y0 + i * yBox / 10 - PlainFont.Height \ 2, RightJustify)
        Next i
        ' Eleven vertical lines split the box into ten equal columns, which the subframe table
        ' below reuses for its column centres.
        For i As Integer = 0 To 10
            x1 = x0 + i * xBox \ 10
            gfx.DrawLine(gridPen, x1, y0, x1, y0 + yBox)
        Next i

        ' Maps power to pixels as y0 + (topDbm - p) / 100 * (yBox - 2) + 1, so the box spans 100
        ' dB; for example p = -70 gives 50 / 100 * 358 + 1 = 180 pixels below y0.
        Dim topDbm As Single = -20
        Dim x01 As Integer = x0 + 1
        ' Only the first sample is tested for a value, since it seeds the starting point of the
        ' polyline.
        If FramePower.traceMeasurementPower IsNot Nothing AndAlso
                FramePower.traceMeasurementPower(0).HasValue Then
            y1 = y0 + (topDbm - CSng(FramePower.traceMeasurementPower(0))) / 100 * (yBox - 2) + 1
            ' Each trace sample is spread evenly across the inner box width; the last sample lands
            ' at x0 + xBox - 1 whatever the array length, and each segment joins the previous
            ' point to the current one.
            For ii As Integer = 1 To FramePower.traceMeasurementPower.Length - 1
                x2 = x0 + ii / (FramePower.traceMeasurementPower.Length - 1) * (xBox - 2) + 1
                y2 = y0 + (topDbm - CSng(FramePower.traceMeasurementPower(ii))) / 100 * (yBox - 2) + 1
                gfx.DrawLine(Pens.Yellow, x01, y1, x2, y2)
                y1 = y2
                x01 = x2
            Next ii
        End If

        ' Start and stop times of the displayed span sit 4 pixels under the box, at its left and
        ' right edges.
        y1 = y0 + yBox + 4
        Dim s As String
        s = Sam.InTime(FramePower.framePowerDisplay.startTime)
        gfx.DrawString(s, PlainFont, Brushes.Black, x0, y1, LeftJustify)
        s = Sam.InTime(FramePower.framePowerDisplay.stopTime)
        gfx.DrawString(s, PlainFont, Brushes.Black, x0 + xBox, y1, RightJustify)

        ' Entry 0 is the row-label column; entries 1 to 10 are the centres of the ten grid columns
        ' (0.5, 1.5, ... tenths of xBox), so subframe n lines up with the nth grid column.
        Dim xPos() As Integer = {28, x0 + 0.5 * xBox / 10, x0 + 1.5 * xBox / 10,
                                 x0 + 2.5 * xBox / 10, x0 + 3.5 * xBox / 10, x0 + 4.5 * xBox / 10,
                                 x0 + 5.5 * xBox / 10, x0 + 6.5 * xBox / 10, x0 + 7.5 * xBox / 10,
                                 x0 + 8.5 * xBox / 10, x0 + 9.5 * xBox / 10}

        ' Section header bar is 1.25 rows below the time labels and spans the margins with a
        ' 1-pixel pad above and below the text.
        y = CInt(y1 + 1.25 * dy)
        gfx.FillRectangle(Brushes.LightGray, leftMargin, y - 1, rightMargin - leftMargin, dy + 2)
        gfx.DrawString("Sub-Frame Power (dBm)", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)
        y = CInt(y + 1.2 * dy)
        gfx.DrawString("Sub", BoldFont, Brushes.Black, xPos(0), y, CenterJustify)
        gfx.DrawString("0", BoldFont, Brushes.Black, xPos(1), y, CenterJustify)
        gfx.DrawString("1", BoldFont, Brushes.Black, xPos(2), y, CenterJustify)
        gfx.DrawString("2", BoldFont, Brushes.Black, xPos(3), y, CenterJustify)
        gfx.DrawString("3", BoldFont, Brushes.Black, xPos(4), y, CenterJustify)
        gfx.DrawString("4", BoldFont, Brushes.Black, xPos(5), y, CenterJustify)
        gfx.DrawString("5", BoldFont, Brushes.Black, xPos(6), y, CenterJustify)
        gfx.DrawString("6", BoldFont, Brushes.Black, xPos(7), y, CenterJustify)
        gfx.DrawString("7", BoldFont, Brushes.Black, xPos(8), y, CenterJustify)
        gfx.DrawString("8", BoldFont, Brushes.Black, xPos(9), y, CenterJustify)
        gfx.DrawString("9", BoldFont, Brushes.Black, xPos(10), y, CenterJustify)

        y = CInt(y + 1.2 * dy)
        gfx.DrawString("Frame", BoldFont, Brushes.Black, xPos(0), y, CenterJustify)
        ' Fills ten subframe cells; when the list has fewer than ten entries, the missing cells
        ' show "--". Any exception stops the row where it happened and leaves the later cells
        ' blank.
        If FramePower.subframePowers IsNot Nothing Then
            Try
                For i As Integer = 0 To 9
                    If FramePower.subframePowers.Count > i Then
                        gfx.DrawString(FormatPower(CSng(FramePower.subframePowers(i).Value)), PlainFont, Brushes.Black, xPos(i + 1), y, CenterJustify)
                    Else
                        gfx.DrawString("--", PlainFont, Brushes.Black, xPos(i + 1), y, CenterJustify)
                    End If
                Next i
            Catch ex As Exception
                'just absorb exceptions
            End Try
        End If

        gfx.DrawString("S0", BoldFont, Brushes.Black, xPos(0), y + 1.2 * dy, CenterJustify)
        gfx.DrawString("S1", BoldFont, Brushes.Black, xPos(0), y + 2.4 * dy, CenterJustify)

        ' Each subframe has two slots stored in order, so subframe i uses entries 2i (row S0) and
        ' 2i+1 (row S1); for i = 3 the list needs more than 7 entries, otherwise both cells show
        ' "--".
        If FramePower.slotPowers.slotPower IsNot Nothing Then
            Try
                For i As Integer = 0 To 9
                    If FramePower.slotPowers.slotPower.Count > 2 * i + 1 Then
                        gfx.DrawString(FormatPower(CSng(FramePower.slotPowers.slotPower(2 * i).Value)), PlainFont, Brushes.Black, xPos(i + 1), y + 1.2 * dy, CenterJustify)
                        gfx.DrawString(FormatPower(CSng(FramePower.slotPowers.slotPower(2 * i + 1).Value)), PlainFont, Brushes.Black, xPos(i + 1), y + 2.4 * dy, CenterJustify)
                    Else
                        gfx.DrawString("--", PlainFont, Brushes.Black, xPos(i + 1), y + 1.2 * dy, CenterJustify)
                        gfx.DrawString("--", PlainFont, Brushes.Black, xPos(i + 1), y + 2.4 * dy, CenterJustify)
                    End If
                Next i
            Catch ex1 As Exception
                If ex1.HResult = 0 Then
                End If
            End Try
        End If

        ' The four whole-frame results use their own columns at 100 and 300 pixels either side of
        ' the page centre.
        xPos = {pageCenter - 300, pageCenter - 100, pageCenter + 100, pageCenter + 300}
        ' Four rows down leaves room for the S0 and S1 rows drawn at 1.2 and 2.4 rows below the
        ' Frame row.
        y = y + 4 * dy
        gfx.DrawString("Total Frame Power", BoldFont, Brushes.Black, xPos(0), y, CenterJustify)
        gfx.DrawString("DwPTS Power", BoldFont, Brushes.Black, xPos(1), y, CenterJustify)
        gfx.DrawString("UpPTS", BoldFont, Brushes.Black, xPos(2), y, CenterJustify)
        gfx.DrawString("Transmit Off Power", BoldFont, Brushes.Black, xPos(3), y, CenterJustify)
        y = CInt(y + 1.2 * dy)
        gfx.DrawString(FormatdBm(FramePower.totalPower, "dBm"), PlainFont, Brushes.Black, xPos(0), y, CenterJustify)
        gfx.DrawString(FormatdBm(FramePower.dwPtsPower, "dBm"), PlainFont, Brushes.Black, xPos(1), y, CenterJustify)
        gfx.DrawString(FormatdBm(FramePower.upPtsPower, "dBm"), PlainFont, Brushes.Black, xPos(2), y, CenterJustify)
        gfx.DrawString(FormatdBm(FramePower.txTransmitOffPower, "dBm"), PlainFont, Brushes.Black, xPos(3), y, CenterJustify)

        ' The bitmap's Graphics is released before the bitmap is drawn onto g, then the bitmap and
        ' the grid pen are freed because they are created new on each call.
        gfx.Dispose()
        g.DrawImage(bmp, 0, 0)
        bmp.Dispose()
        gridPen.Dispose()
    End Sub
#End Region

#Region "5G"
    ''' <summary>
    ''' Draws the PCI summary block and advances the caller's y past it by 4.5 rows. The 5G layout
    ''' has six columns, and the other layout keeps seven.
    ''' </summary>
    Private Sub Draw5GPCISummary(ByVal g As Graphics, ByRef y As Integer)
        Dim xPos() As Integer = {pageCenter - 360, pageCenter - 240, pageCenter - 120, pageCenter,
                                 pageCenter + 120, pageCenter + 240, pageCenter + 360}
        If radio5G.Checked Then
            xPos = {pageCenter - 360, pageCenter - 210, pageCenter - 75, pageCenter + 75,
                    pageCenter + 210, pageCenter + 360}
        End If

        g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
        g.DrawString("PCI Summary", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)
        y = CInt(y + 1.5 * dy)
        g.DrawString("Physical Cell ID", BoldFont, Brushes.Black, xPos(0), y, CenterJustify)
        ' Integer fields equal to Sam.intMissingValue and decimal fields equal to
        ' Sam.decMissingValue are shown as "--" instead of the stored number.
        g.DrawString(If(NradPCI.cellId = Sam.intMissingValue, "--", NradPCI.cellId.ToString), PlainFont, Brushes.Black, xPos(0), y + dy, CenterJustify)
        g.DrawString("Sector ID", BoldFont, Brushes.Black, xPos(1), y, CenterJustify)
        g.DrawString(If(NradPCI.sectorId = Sam.intMissingValue, "--", NradPCI.sectorId.ToString), PlainFont, Brushes.Black, xPos(1), y + dy, CenterJustify)
        g.DrawString("Cell Group", BoldFont, Brushes.Black, xPos(2), y, CenterJustify)
        g.DrawString(If(NradPCI.cellIdGroup = Sam.intMissingValue, "--", NradPCI.cellIdGroup.ToString), PlainFont, Brushes.Black, xPos(2), y + dy, CenterJustify)
        g.DrawString("Frequency Error", BoldFont, Brushes.Black, xPos(3), y, CenterJustify)
        g.DrawString(If(NradPCI.frequencyError = Sam.decMissingValue, "--", Sam.FormatFrequency(CLng(NradPCI.frequencyError), "F3")), PlainFont, Brushes.Black, xPos(3), y + dy, CenterJustify)
        ' The ppm form of the frequency error goes on a third line under the absolute error in the
        ' same column.
        g.DrawString(If(NradPCI.ppmFrequencyError = Sam.decMissingValue, "--", NradPCI.ppmFrequencyError.Value.ToString("F3") + " ppm"), PlainFont, Brushes.Black, xPos(3), y + 2 * dy, CenterJustify)
        g.DrawString("Time Offset", BoldFont, Brushes.Black, xPos(4), y, CenterJustify)
        ' Time offset is divided by 1000 before it gets the µs label; for example 2500 becomes
        ' "2.50 µs".
        g.DrawString(If(NradPCI.timeOffset = Sam.decMissingValue, "--", (NradPCI.timeOffset / 1000).Value.ToString("F2") + " µs"), PlainFont, Brushes.Black, xPos(4), y + dy, CenterJustify)
        If radio5G.Checked Then
            g.DrawString("Status", BoldFont, Brushes.Black, xPos(5), y, CenterJustify)
            ' Only status number 10 counts as full sync; every other value is reported as a PSS
            ' failure.
            g.DrawString(If(NradPCI.status.statusNumber = 10, "Full Sync", "PSS Failure"), PlainFont, Brushes.Black, xPos(5), y + dy, CenterJustify)
        Else
            ' In the seven-column layout these two columns get headings only, with no values under
            ' them.
            g.DrawString("Cyclic Prefix", BoldFont, Brushes.Black, xPos(5), y, CenterJustify)
            g.DrawString("Status", BoldFont, Brushes.Black, xPos(6), y, CenterJustify)
        End If
        ' Three rows cover the header line, the value line and the ppm line of the frequency error
        ' column.
        y = CInt(y + 3 * dy)
        g.DrawLine(Pens.Black, leftMargin, y, rightMargin, y)
    End Sub
    ''' <summary>
    ''' Draws the PCI summary, then the SS and channel tables for the beam picked in TraceDisplay,
    ''' directly on g with no offscreen buffer; y is local, and the ByRef call moves it below the
    ''' PCI block.
    ''' </summary>
    Private Sub Draw5GSummarySingleBeam(ByVal g As Graphics, ByVal y As Integer)
        Draw5GPCISummary(g, y)
        Dim beam As Integer = TraceDisplay.Beam
        y = CInt(y + 0.5 * dy)
        Dim xPos() As Integer = {pageCenter - 360, pageCenter - 240, pageCenter - 120, pageCenter,
                                 pageCenter + 120, pageCenter + 240, pageCenter + 360}
        g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
        g.DrawString("Sync Signal (SS)", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)
        y = CInt(y + 1.5 * dy)
        xPos = {pageCenter - 345, pageCenter - 115, pageCenter + 115, pageCenter + 345}
        g.DrawString("SS-RSRP", BoldFont, Brushes.Black, xPos(0), y, CenterJustify)
        g.DrawString("SS-RSRQ", BoldFont, Brushes.Black, xPos(1), y, CenterJustify)
        g.DrawString("SS-SINR", BoldFont, Brushes.Black, xPos(2), y, CenterJustify)
        g.DrawString("SS-RSSI", BoldFont, Brushes.Black, xPos(3), y, CenterJustify)
        y = CInt(y + 1.2 * dy)
        ' A beam index outside the measurement array turns every SS value into "--" instead of
        ' indexing out of range.
        If SsbMeasurement.values.Length > beam AndAlso beam >= 0 Then
            g.DrawString(FormatdBm(SsbMeasurement.values(beam).ssRsrp, "dBm"), PlainFont, Brushes.Black, xPos(0), y, CenterJustify)
            g.DrawString(FormatdBm(SsbMeasurement.values(beam).ssRsrq, "dBm"), PlainFont, Brushes.Black, xPos(1), y, CenterJustify)
            ' SINR is passed through the same dBm formatter as the other SS values, so it carries
            ' a dBm unit.
            g.DrawString(FormatdBm(SsbMeasurement.values(beam).ssSinr, "dBm"), PlainFont, Brushes.Black, xPos(2), y, CenterJustify)
            g.DrawString(FormatdBm(SsbMeasurement.values(beam).rssi, "dBm"), PlainFont, Brushes.Black, xPos(3), y, CenterJustify)
        Else
            g.DrawString("--", PlainFont, Brushes.Black, xPos(0), y, CenterJustify)
            g.DrawString("--", PlainFont, Brushes.Black, xPos(1), y, CenterJustify)
            g.DrawString("--", PlainFont, Brushes.Black, xPos(2), y, CenterJustify)
            g.DrawString("--", PlainFont, Brushes.Black, xPos(3), y, CenterJustify)
        End If
        y = CInt(y + 1 * dy)
        g.DrawLine(Pens.Black, leftMargin, y, rightMargin, y)

        y = CInt(y + 0.5 * dy)
        g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
        g.DrawString("Channel Summary", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)
        y = CInt(y + 1.5 * dy)
        ' Wider inner spacing than the SS table leaves room for the long peak EVM heading in the
        ' third column.
        xPos = {pageCenter - 345, pageCenter - 165, pageCenter + 165, pageCenter + 345}
        g.DrawString("Block Measure", BoldFont, Brushes.Black, xPos(0), y, CenterJustify)
        g.DrawString("Ave. EVM", BoldFont, Brushes.Black, xPos(1), y, CenterJustify)
        g.DrawString("Peak EVM (@Subcarrier / Symbol)", BoldFont, Brushes.Black, xPos(2), y, CenterJustify)
        g.DrawString("Power", BoldFont, Brushes.Black, xPos(3), y, CenterJustify)
        ' Each of the four blocks (PSS, SSS, PBCH, PBCH-DMRS) takes a row two rows apart. With an
        ' invalid beam only the headings are drawn.
        If SsbMeasurement.values.Length > beam AndAlso beam >= 0 Then
            y = y + 2 * dy
            g.DrawString("PSS", PlainFont, Brushes.Black, xPos(0), y, CenterJustify)
            g.DrawString(FormatEVM(SsbMeasurement.values(beam).pss.rmsEvm.Value), PlainFont, Brushes.Black, xPos(1), y, CenterJustify)
            ' Peak EVM shows as the percentage followed by "[@subcarrier / symbol]", giving where
            ' the peak happened.
            Dim s As String = $"{FormatEVM(SsbMeasurement.values(beam).pss.peakEvm.percent.Value)} [@{SsbMeasurement.values(beam).pss.peakEvm.subcarrierNumber} / {SsbMeasurement.values(beam).pss.peakEvm.symbolNumber}]"
            g.DrawString(s, PlainFont, Brushes.Black, xPos(2), y, CenterJustify)
            g.DrawString(FormatdBm(SsbMeasurement.values(beam).pss.power, "dBm"), PlainFont, Brushes.Black, xPos(3), y, CenterJustify)
            y = y + 2 * dy
            g.DrawString("SSS", PlainFont, Brushes.Black, xPos(0), y, CenterJustify)
            g.DrawString(FormatEVM(SsbMeasurement.values(beam).sss.rmsEvm.Value), PlainFont, Brushes.Black, xPos(1), y, CenterJustify)
            s = $"{FormatEVM(SsbMeasurement.values(beam).sss.peakEvm.percent.Value)} [@{SsbMeasurement.values(beam).sss.peakEvm.subcarrierNumber} / {SsbMeasurement.values(beam).sss.peakEvm.symbolNumber}]"
            g.DrawString(s, PlainFont, Brushes.Black, xPos(2), y, CenterJustify)
            g.DrawString(FormatdBm(SsbMeasurement.values(beam).sss.power, "dBm"), PlainFont, Brushes.Black, xPos(3), y, CenterJustify)
            y = y + 2 * dy
            g.DrawString("PBCH", PlainFont, Brushes.Black, xPos(0), y, CenterJustify)
            g.DrawString(FormatEVM(SsbMeasurement.values(beam).pbch.rmsEvm.Value), PlainFont, Brushes.Black, xPos(1), y, CenterJustify)
            s = $"{FormatEVM(SsbMeasurement.values(beam).pbch.peakEvm.percent.Value)} [@{SsbMeasurement.values(beam).pbch.peakEvm.subcarrierNumber} / {SsbMeasurement.values(beam).pbch.peakEvm.symbolNumber}]"
            g.DrawString(s, PlainFont, Brushes.Black, xPos(2), y, CenterJustify)
            g.DrawString(FormatdBm(SsbMeasurement.values(beam).pbch.power, "dBm"), PlainFont, Brushes.Black, xPos(3), y, CenterJustify)
            y = y + 2 * dy
            g.DrawString("PBCH-DMRS", PlainFont, Brushes.Black, xPos(0), y, CenterJustify)
            g.DrawString(FormatEVM(SsbMeasurement.values(beam).dmRsPbch.rmsEvm.Value), PlainFont, Brushes.Black, xPos(1), y, CenterJustify)
            s = $"{FormatEVM(SsbMeasurement.values(beam).dmRsPbch.peakEvm.percent.Value)} [@{SsbMeasurement.values(beam).dmRsPbch.peakEvm.subcarrierNumber} / {SsbMeasurement.values(beam).dmRsPbch.peakEvm.symbolNumber}]"
            g.DrawString(s, PlainFont, Brushes.Black, xPos(2), y, CenterJustify)
            g.DrawString(FormatdBm(SsbMeasurement.values(beam).dmRsPbch.power, "dBm"), PlainFont, Brushes.Black, xPos(3), y, CenterJustify)
        End If
    End Sub
#End Region

End Class
