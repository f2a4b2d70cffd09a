' Draws three sections of an LTE demodulation report onto a Graphics surface: a time-alignment and
' power/EVM summary, a resource-block and per-modulation EVM summary, and a spectrum chart
' followed by a channel-power or channel-spectrum results table. Each method reads measurement
' objects and page layout fields (margins, pageCenter, dy, fonts, justification formats) held
' elsewhere in the form. Each method takes a starting y by value, so the caller's vertical
' position is not advanced by any of them. Option Compare Text makes string equality tests here
' case-insensitive, including the missing-value sentinel checks.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class frmDemodDisplay
    Inherits Form


    ''' <summary>
    ''' Builds a grey-banded "Time Alignment Error" table with one row per antenna pair, then a
    ''' "Power And EVM" block, advancing y down the page as it goes.
    ''' </summary>
    Private Sub DrawLTEDemodSummaryTAE(ByVal g As Graphics, ByVal y As Integer)

        ' The band is filled from 2 px above the text and is dy + 4 tall, so it frames exactly one
        ' line of heading text.
        y += 6
        g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
        g.DrawString("Time Alignment Error", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)
        ' Column centers are fixed pixel positions here, unlike the resource-block table, which
        ' places its columns relative to pageCenter.
        Dim x() As Integer = {200, 600}

        ' y is an Integer, so adding a Double rounds the result back to Integer; for example, y =
        ' 100 with dy = 15 gives 122.5, which rounds to 122.
        y += 1.5 * dy
        g.DrawString("Antenna Pair", BoldFont, Brushes.Black, x(0), y, CenterJustify)
        g.DrawString("Time Error", BoldFont, Brushes.Black, x(1), y, CenterJustify)

        ' When the list is empty, only the column headings are drawn before the power section.
        For i As Integer = 0 To DemodTAE.TimeAlignmentErrors.Count - 1
            y += 1.25 * dy
            ' The antenna list is comma separated, so "1,2" is printed as "1 - 2".
            g.DrawString(DemodTAE.TimeAlignmentErrors(i).antennaPair.antennaNumbers.Replace(",", " - "), PlainFont, Brushes.Black, x(0), y, CenterJustify)
            ' A sentinel value marks a pair with no result, and it is shown as "--" rather than
            ' formatted.
            If DemodTAE.TimeAlignmentErrors(i).antennaPair.alignmentError = Sam.decMissingValue Then
                g.DrawString("--", PlainFont, Brushes.Black, x(1), y, CenterJustify)
            Else
                ' The raw error is divided by 1e9 before Sam.InTime formats it; for example, 250
                ' becomes 2.5E-7.
                g.DrawString(Sam.InTime(CDbl(DemodTAE.TimeAlignmentErrors(i).antennaPair.alignmentError / 1000000000)), PlainFont, Brushes.Black, x(1), y, CenterJustify)
            End If
        Next i

        'Power And EVM
        y += 1.5 * dy
        g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
        g.DrawString("Power And EVM", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)

        y += 1.25 * dy
        g.DrawString("RS", BoldFont, Brushes.Black, x(0), y, CenterJustify)
        ' The RS row shows the CRS RSRP and the SS row shows the SSS power, both labelled
        ' "dBm/m²".
        g.DrawString(FormatdBm(RrmMeasurement.crsRsrp, "dBm/m²"), PlainFont, Brushes.Black, x(1), y, CenterJustify)
        y += 1.25 * dy
        g.DrawString("SS", BoldFont, Brushes.Black, x(0), y, CenterJustify)
        g.DrawString(FormatdBm(SyncPower.sssPower, "dBm/m²"), PlainFont, Brushes.Black, x(1), y, CenterJustify)
        y += 1.25 * dy
        g.DrawString("EVM (RMS)", BoldFont, Brushes.Black, x(0), y, CenterJustify)
        g.DrawString(FormatEVM(SyncEVM.pbch.rmsEvm), PlainFont, Brushes.Black, x(1), y, CenterJustify)
        y += 1.25 * dy
        g.DrawString("EVM (Peak)", BoldFont, Brushes.Black, x(0), y, CenterJustify)
        ' Both EVM rows come from the PBCH result, but the peak value is read through its percent
        ' field.
        g.DrawString(FormatEVM(SyncEVM.pbch.peakEvm.percent), PlainFont, Brushes.Black, x(1), y, CenterJustify)

    End Sub

    ''' <summary>
    ''' Draws the resource-block summary (active RB count, utilization, OSTP) and then the PDSCH EVM
    ''' breakdown by modulation order.
    ''' </summary>
    Private Sub DrawLTEDemodSummaryRBPower(ByVal g As Graphics, ByVal y As Integer)
        Dim x() As Integer

        y += 6
        g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
        g.DrawString("Resource Block", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)

        ' The three columns sit at the page center and 275 px to either side of it.
        x = {pageCenter - 275, pageCenter, pageCenter + 275}
        y += 1.5 * dy
        g.DrawString("Active RBs", BoldFont, Brushes.Black, x(0), y, CenterJustify)
        g.DrawString("Utilization", BoldFont, Brushes.Black, x(1), y, CenterJustify)
        g.DrawString("OSTP", BoldFont, Brushes.Black, x(2), y, CenterJustify)

        y += 1.5 * dy
        g.DrawString(DataChannel.activeRbCount.ToString, PlainFont, Brushes.Black, x(0), y, CenterJustify)
        ' Utilization is formatted with the same FormatEVM routine used for EVM percentages.
        g.DrawString(FormatEVM(DataChannel.percentUtilization), PlainFont, Brushes.Black, x(1), y, CenterJustify)
        g.DrawString(FormatdBm(DataChannel.ostp, "dBm"), PlainFont, Brushes.Black, x(2), y, CenterJustify)


        y += 1 * dy
        ' This rule across the full margin width separates the resource-block block from the EVM
        ' block.
        g.DrawLine(Pens.Black, leftMargin, y, rightMargin, y)

        y += 6
        g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
        g.DrawString("EVM", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)

        x = {250, 550}
        y += 1.5 * dy
        g.DrawString("Average", BoldFont, Brushes.Black, x(0), y, CenterJustify)
        ' The first row is the overall PDSCH RMS EVM; the rows below give the RMS EVM for each
        ' modulation.
        g.DrawString(FormatEVM(DataChannel.pdschRmsEvm), PlainFont, Brushes.Black, x(1), y, CenterJustify)
        y += 1.5 * dy
        g.DrawString("QPSK", BoldFont, Brushes.Black, x(0), y, CenterJustify)
        g.DrawString(FormatEVM(DataChannel.qpsk.rmsEvm), PlainFont, Brushes.Black, x(1), y, CenterJustify)
        y += 1.5 * dy
        g.DrawString("16-QAM", BoldFont, Brushes.Black, x(0), y, CenterJustify)
        g.DrawString(FormatEVM(DataChannel.qam16.rmsEvm), PlainFont, Brushes.Black, x(1), y, CenterJustify)
        y += 1.5 * dy
        g.DrawString("64-QAM", BoldFont, Brushes.Black, x(0), y, CenterJustify)
        g.DrawString(FormatEVM(DataChannel.qam64.rmsEvm), PlainFont, Brushes.Black, x(1), y, CenterJustify)
        y += 1.5 * dy
        g.DrawString("256-QAM", BoldFont, Brushes.Black, x(0), y, CenterJustify)
        g.DrawString(FormatEVM(DataChannel.qam256.rmsEvm), PlainFont, Brushes.Black, x(1), y, CenterJustify)

    End Sub

    ''' <summary>
    ''' Plots the trace on a fixed-position dB grid, overlays the integration or occupied bandwidth
    ''' band, writes frequency and sweep captions, then draws the results table for the selected
    ''' display mode.
    ''' </summary>
    Private Sub DrawLTEChannelPowerSpectrum(ByVal g As Graphics, ByVal y As Integer)

        Dim i As Integer
        ' Chart geometry is fixed; despite its name, Right is the plot width, so the plot spans
        ' from Left to rightMargin.
        Dim Top As Integer = 46
        Dim Left As Integer = 74
        Dim Height As Integer = 360
        Dim Right As Integer = rightMargin - Left

        Dim gridPen As Pen = New Pen(Color.FromArgb(60, 60, 60))
        g.FillRectangle(Brushes.Black, Left, Top, Right, Height)
        g.DrawRectangle(Pens.White, Left, Top, Right, Height)

        ' Eleven lines give ten divisions, each labelled RefLevel - 10·i, for 10 dB per division
        ' and 100 dB overall; RefLevel 0 runs from 0.00 at the top to -100.00 at the bottom. Each
        ' label is raised by half the font height so it centers on its line. The incoming y is
        ' overwritten here.
        For i = 0 To 10
            y = Top + i * Height \ 10
            g.DrawLine(gridPen, Left, y, Left + Right, y)
            g.DrawString((TraceDisplay.RefLevel - (i * 10)).ToString("F2"), PlainFont, Brushes.Black, Left - 4, Top + (i * Height / 10) - (PlainFont.Height \ 2), RightJustify)
        Next i
        ' The vertical grid has no labels; frequencies are written below the chart instead.
        For i = 0 To 10
            Dim x As Integer = Left + i * Right \ 10
            g.DrawLine(gridPen, x, Top, x, Top + Height)
        Next i

        Dim x1 As Integer = Left + 1
        Dim x2 As Integer
        ' With an empty trace string nothing is plotted, but the band and captions are still
        ' drawn.
        If TraceDisplay.TraceData.Length > 0 Then

            Dim TraceVal() As String = TraceDisplay.TraceData.Split(CChar(","))
            ' The first point is parsed with Val only to seed the starting vertex of the polyline.
            Dim iTraceValue As Single = CSng(Val(TraceVal(0)))
            ' ppp is horizontal pixels per trace point and ppdB is vertical pixels per dB over the
            ' 100 dB span; Height 360 gives 3.58 px/dB.
            Dim ppp As Single = (Right - 2) / TraceDisplay.Points
            Dim ppdB As Single = (Height - 2) / 100
            Dim yTraceValue, y1 As Integer
            ' The offset below the reference level is scaled into pixels; RefLevel 0 with a value
            ' of -35 gives 35/100·358 = 125.3, which rounds to 125, so y = 46 + 2 + 125 = 173.
            y1 = Top + 2 + CInt((TraceDisplay.RefLevel - iTraceValue) / 100 * (Height - 2))
            ' Values above the reference or below the 100 dB floor are pinned to the chart edges.
            If y1 > Top + Height Then y1 = Top + Height
            If y1 < Top Then y1 = Top

            ' Each pass joins point i-1 to point i, bounded by both the declared point count and
            ' the parsed count so the array is never overrun.
            For i = 1 To Math.Min(TraceDisplay.Points, TraceVal.Length) - 1
                ' Parsing uses the invariant culture; if parsing fails, TryParse leaves the value
                ' at 0.
                Single.TryParse(TraceVal(i), System.Globalization.NumberStyles.Float Or System.Globalization.NumberStyles.AllowThousands, System.Globalization.CultureInfo.InvariantCulture, iTraceValue)
                x2 = Left + i * ppp
                yTraceValue = Top + 2 + CInt((TraceDisplay.RefLevel - iTraceValue) * ppdB)
                If yTraceValue > Top + Height Then yTraceValue = Top + Height
                If yTraceValue < Top Then yTraceValue = Top
                g.DrawLine(Pens.Yellow, x1, y1, x2, yTraceValue)
                ' The end of each segment becomes the start of the next one.
                x1 = x2 : y1 = yTraceValue
            Next i
            ' Spacing for this drawing used the old Points value; from here on, Points holds the
            ' parsed count, which the caption below prints.
            TraceDisplay.Points = TraceVal.Length
        End If

        'Draw shaded band and Lines
        Dim FillBrush As New SolidBrush(Color.FromArgb(50, 250, 250, 250))
        ' The fill is translucent white (alpha 50), so the trace stays visible inside the band,
        ' and the edges are dashed green.
        Dim BandEdgePen As New Pen(Color.Green, 2)
        BandEdgePen.DashStyle = DashStyle.Dash

        If comboDisplayMode.SelectedIndex = DisplayModesLTE.ChannelPower Then
            'channel power
            x1 = CInt(Left + Right * ((TraceDisplay.StopFreq - TraceDisplay.StartFreq - TraceDisplay.IntegrationBW) / (2 * (TraceDisplay.StopFreq - TraceDisplay.StartFreq))))
            ' The band is centered on the span: its edges sit at fractions (span ∓ IBW)/(2·span)
            ' of the width, so a 20 MHz span with 18 MHz IBW gives 0.05 and 0.95.
            x2 = CInt(Left + Right * ((TraceDisplay.StopFreq - TraceDisplay.StartFreq + TraceDisplay.IntegrationBW) / (2 * (TraceDisplay.StopFreq - TraceDisplay.StartFreq))))
        Else
            'occupied bandwidth
            If IsNumeric(OccupiedBandwidth.percentBandwidth) Then
                Dim BW As Single = CSng(Val(OccupiedBandwidth.percentBandwidth))
                Dim fError As Single = CSng(Val(OccupiedBandwidth.frequencyError))
                ' This is the same centered formula with the band shifted by fError/span of the
                ' width; a 20 MHz span, 18 MHz OBW and 1 MHz error give fractions 0.1 and 1.0.
                x1 = CInt(Left + Right * ((TraceDisplay.StopFreq - TraceDisplay.StartFreq - BW + 2 * fError) / (2 * (TraceDisplay.StopFreq - TraceDisplay.StartFreq))))
                x2 = CInt(Left + Right * ((TraceDisplay.StopFreq - TraceDisplay.StartFreq + BW + 2 * fError) / (2 * (TraceDisplay.StopFreq - TraceDisplay.StartFreq))))
            End If
        End If
        g.FillRectangle(FillBrush, x1, Top, x2 - x1, Height)
        g.DrawLine(BandEdgePen, x1, Top, x1, Top + Height)
        g.DrawLine(BandEdgePen, x2, Top, x2, Top + Height)
        ' Only the objects created in this method are disposed; the stock Brushes and Pens are
        ' shared and left alone.
        FillBrush.Dispose() : BandEdgePen.Dispose() : gridPen.Dispose()

        y = Top + Height + 4

        g.DrawString(Sam.FormatFrequency(TraceDisplay.StartFreq), PlainFont, Brushes.Black, Left, y, LeftJustify)
        ' The center label is the midpoint of the start and stop frequencies, placed under the
        ' middle grid line.
        g.DrawString(Sam.FormatFrequency(CLng((TraceDisplay.StopFreq + TraceDisplay.StartFreq) / 2)), PlainFont, Brushes.Black, Left + Right \ 2, y, CenterJustify)
        g.DrawString(Sam.FormatFrequency(TraceDisplay.StopFreq), PlainFont, Brushes.Black, Left + Right, y, RightJustify)
        y += 2 * dy
        g.DrawString(String.Format("RBW: {0} VBW: {1}", Sam.FormatFrequency(CLng(TraceDisplay.RBW)), Sam.FormatFrequency(CLng(TraceDisplay.VBW))), PlainFont, Brushes.Black, Left, y, LeftJustify)
        g.DrawString(Sam.FormatFrequency(TraceDisplay.StopFreq - TraceDisplay.StartFreq), PlainFont, Brushes.Black, Left + Right \ 2, y, CenterJustify)
        g.DrawString(String.Format("Sweep: {0} Points: {1}", (TraceDisplay.SweepTime.ToString("F2") & " ms"), TraceDisplay.Points), PlainFont, Brushes.Black, Left + Right, y, RightJustify)
        y += 1.5 * dy

        ' Only the channel-power and channel-spectrum modes draw a results table; any other mode
        ' ends after the captions.
        If comboDisplayMode.SelectedIndex = DisplayModesLTE.ChannelPower Then

            g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
            g.DrawString("Channel Power", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)

            Dim x() As Integer = {160, 320, 480, 640}
            y += 1.25 * dy
            g.DrawString("Measurement", BoldFont, Brushes.Black, x(0), y, CenterJustify)
            g.DrawString("Value", BoldFont, Brushes.Black, x(1), y, CenterJustify)
            g.DrawString("Limit", BoldFont, Brushes.Black, x(2), y, CenterJustify)
            g.DrawString("Pass/Fail", BoldFont, Brushes.Black, x(3), y, CenterJustify)

            y += 1.2 * dy
            g.DrawString("Total Channel Power", BoldFont, Brushes.Black, x(0), y, CenterJustify)
            If IsNumeric(ChannelPower.power) Then
                g.DrawString(FormatdBm(ChannelPower.power, "dBm"), PlainFont, Brushes.Black, x(1), y, CenterJustify)
            Else
                g.DrawString("--", PlainFont, Brushes.Black, x(1), y, CenterJustify)
            End If
            ' The limit is printed with no decimals whether or not limit checking is on.
            g.DrawString(TraceDisplay.PowerLimit.ToString("F0") & " dBm", PlainFont, Brushes.Black, x(2), y, CenterJustify)

            ' The fail text is printed exactly as stored, and only when the power limit is
            ' enabled.
            If TraceDisplay.PowerLimitState = True Then
                g.DrawString(ChannelPower.powerLimitFail, PlainFont, Brushes.Black, x(3), y, CenterJustify)
            Else
                g.DrawString("--", PlainFont, Brushes.Black, x(3), y, CenterJustify)
            End If

            y += 1.2 * dy
            g.DrawString("Total PSD", BoldFont, Brushes.Black, x(0), y, CenterJustify)
            If IsNumeric(ChannelPower.power) Then
                g.DrawString(FormatdBm(ChannelPower.density, "dBm/Hz"), PlainFont, Brushes.Black, x(1), y, CenterJustify)
            Else
                g.DrawString("--", PlainFont, Brushes.Black, x(1), y, CenterJustify)
            End If
            g.DrawString(TraceDisplay.DensityLimit.ToString("F0") & " dBm/Hz", PlainFont, Brushes.Black, x(2), y, CenterJustify)

            If TraceDisplay.DensityLimitState = True Then
                g.DrawString(ChannelPower.densityLimitFail, PlainFont, Brushes.Black, x(3), y, CenterJustify)
            Else
                g.DrawString("--", PlainFont, Brushes.Black, x(3), y, CenterJustify)
            End If

        ElseIf comboDisplayMode.SelectedIndex = DisplayModesLTE.ChannelSpectrum Then

            g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
            g.DrawString("Channel Spectrum", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)

            Dim x() As Integer = {160, 320, 480, 640}
            y += 1.25 * dy
            g.DrawString("Measurement", BoldFont, Brushes.Black, x(0), y, CenterJustify)
            g.DrawString("Value", BoldFont, Brushes.Black, x(1), y, CenterJustify)
            g.DrawString("Limit", BoldFont, Brushes.Black, x(2), y, CenterJustify)
            g.DrawString("Pass/Fail", BoldFont, Brushes.Black, x(3), y, CenterJustify)

            y += 1.2 * dy
            g.DrawString("Occupied BW", BoldFont, Brushes.Black, x(0), y, CenterJustify)

            ' A sentinel value or non-numeric text prints "--"; otherwise the string is converted
            ' with CLng and formatted as a frequency.
            If OccupiedBandwidth.percentBandwidth = Sam.strMissingValue OrElse IsNumeric(OccupiedBandwidth.percentBandwidth) = False Then
                g.DrawString("--", PlainFont, Brushes.Black, x(1), y, CenterJustify)
            Else
                g.DrawString(Sam.FormatFrequency(CLng(OccupiedBandwidth.percentBandwidth)), PlainFont, Brushes.Black, x(1), y, CenterJustify)
            End If
            g.DrawString(Sam.FormatFrequency(CLng(TraceDisplay.OBWLimit)), PlainFont, Brushes.Black, x(2), y, CenterJustify)
            If TraceDisplay.OBWLimitState Then
                ' Only the text "true", in any case, counts as a failure; any other text is shown
                ' as a green PASS.
                If OccupiedBandwidth.percentBandwidthLimitFail.ToLower = "true" Then
                    g.DrawString("FAIL", BoldFont, Brushes.Red, x(3), y, CenterJustify)
                Else
                    g.DrawString("PASS", BoldFont, Brushes.Green, x(3), y, CenterJustify)
                End If
            Else
                g.DrawString("--", PlainFont, Brushes.Black, x(3), y, CenterJustify)
            End If
            y += 1.2 * dy
            g.DrawString("Total Power", BoldFont, Brushes.Black, x(0), y, CenterJustify)

            ' This uses the same guard as the occupied-bandwidth row, and the value is then read
            ' with Val before formatting.
            If OccupiedBandwidth.channelPower = Sam.strMissingValue OrElse Not IsNumeric(OccupiedBandwidth.channelPower) Then
                g.DrawString("--", PlainFont, Brushes.Black, x(1), y, CenterJustify)
            Else
                g.DrawString(FormatdBm(CSng(Val(OccupiedBandwidth.channelPower)), "dBm"), PlainFont, Brushes.Black, x(1), y, CenterJustify)
            End If
            y += 1.2 * dy
            g.DrawString("RS Power", BoldFont, Brushes.Black, x(0), y, CenterJustify)
            ' This is the same CRS RSRP shown in the demod summary, but it is labelled "dBm" here.
            g.DrawString(FormatdBm(RrmMeasurement.crsRsrp, "dBm"), PlainFont, Brushes.Black, x(1), y, CenterJustify)
            y += 1.2 * dy
            g.DrawString("Frequency Error", BoldFont, Brushes.Black, x(0), y, CenterJustify)
            ' The frequency error here comes from the PCI measurement, not from the
            ' occupied-bandwidth value that shifts the band.
            g.DrawString(Sam.FormatFrequency(CLng(LtePCI.frequencyError)), PlainFont, Brushes.Black, x(1), y, CenterJustify)
        End If

    End Sub


End Class
