' Draws the demodulation display's constellation panel and, beneath it, a measurement table onto a
' supplied Graphics surface. TraceDisplay.ConstModulation selects which point array in
' Constellation is plotted, and each point is drawn through Circle as a small dot whose pen
' transparency depends on how many points there are. The table layout depends on radioLTE: when it
' is checked, it shows reference and sync powers with PDSCH EVM, plus an optional per-modulation
' PDSCH table; otherwise it shows the SSB values of the beam in Constellation.beam. Layout comes
' from the form-level fields leftMargin, rightMargin, pageCenter, pageWidth and dy.
Imports System.Math

Partial Public Class frmDemodDisplay
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the panel in a fixed box 126 pixels from the top and 360 pixels tall. The y argument
    ''' is passed by value and overwritten before use, so the caller's value has no effect and the
    ''' caller never sees the final row position.
    ''' </summary>
    Private Sub DrawLTEConstellation(ByVal g As Graphics, ByVal y As Integer)
        Dim top As Integer = 126
        Dim left As Integer = leftMargin
        Dim height As Integer = 360
        Dim width As Integer = rightMargin - left
        ' A dark grey pen, used only for the centre crosshair and disposed straight after.
        Dim gridPen As Pen = New Pen(Color.FromArgb(60, 60, 60))

        g.FillRectangle(Brushes.Black, left, top, width, height)
        g.DrawRectangle(Pens.White, left, top, width, height)
        g.DrawLine(gridPen, left, top + height \ 2, left + width, top + height \ 2) ' Horizontal
        g.DrawLine(gridPen, left + width \ 2, top, left + width \ 2, top + height) ' Vertical
        gridPen.Dispose()

        Dim X As Integer
        Dim pointY As Integer
        Dim centerY As Integer = top + height \ 2
        ' Min returns a Double here, which is rounded into the Integer. For a width of 600, width
        ' \ 3 is 200 and 0.6 * 360 is 216, so scale is 200.
        Dim scale As Integer = Min(width \ 3, 0.6 * height)
        Dim centerX As Integer = left + width \ 2
        ' Every branch that plots points recomputes alpha before it is used.
        Dim alpha As Integer = 120

        ' Any exception raised while plotting is caught and ignored, so the frame stays drawn and
        ' the table below is still rendered.
        Try
            ' Each modulation branch disposes this pen and draws with a new one; when no branch
            ' matches, it is only disposed below.
            Dim Pn As Pen = New Pen(Color.FromArgb(28, 160, 185, 240))
            ' A branch is taken only when its array is not Nothing. Otherwise no branch matches
            ' and the box stays empty.
            If TraceDisplay.ConstModulation = Sam.ModulationTypes.qpsk AndAlso Constellation.qpsk IsNot Nothing Then
                Console.WriteLine("QPSK: " & UBound(Constellation.qpsk))
                ' Fewer points give a more opaque pen. UBound 0 gives 255, UBound 400 gives 90 +
                ' 165 * 0.5 = 172.5, which CInt rounds to 172, and UBound 800 or more gives the
                ' floor of 90.
                alpha = CInt(90 + 165 * (1 - Min(1.0, UBound(Constellation.qpsk) / 800.0)))
                Pn.Dispose()
                Pn = New Pen(Color.FromArgb(alpha, 48, 80, 255))
                For i As Integer = 0 To UBound(Constellation.qpsk)
                    If Constellation.qpsk IsNot Nothing Then
                        ' A component of 1.0 lands scale / 2 pixels from the centre. With scale
                        ' 200, a value of 0.5 gives 100 \ 2 = 50 pixels. The second component is
                        ' subtracted so that positive values plot upward.
                        X = centerX + CLng(Constellation.qpsk(i)(0) * scale \ 2)
                        pointY = centerY - CLng(Constellation.qpsk(i)(1) * scale \ 2)
                        ' Shifts the position by one pixel in each direction before calling
                        ' Circle, so the dot Circle draws sits over the point.
                        Call Circle(g, X - 1, pointY - 1, Pn)
                    End If
                Next


            ElseIf TraceDisplay.ConstModulation = Sam.ModulationTypes.qam16 AndAlso Constellation.qam16 IsNot Nothing Then
                Console.WriteLine("16-QAM: " & UBound(Constellation.qam16))
                ' Uses the same shape as QPSK with range 60 to 255 over 3200 points. UBound 1600
                ' gives 60 + 195 * 0.5 = 157.5, which rounds to 158.
                alpha = CInt(60 + 195 * (1 - Min(1.0, UBound(Constellation.qam16) / 3200.0)))
                Pn.Dispose()
                Pn = New Pen(Color.FromArgb(alpha, 48, 80, 255))
                For i As Integer = 0 To UBound(Constellation.qam16)
                    If Constellation.qam16 IsNot Nothing Then
                        X = centerX + CLng(Constellation.qam16(i)(0) * scale \ 2)
                        pointY = centerY - CLng(Constellation.qam16(i)(1) * scale \ 2)
                        Call Circle(g, X - 1, pointY - 1, Pn)
                    End If
                Next

            ElseIf TraceDisplay.ConstModulation = Sam.ModulationTypes.qam64 AndAlso Constellation.qam64 IsNot Nothing Then
                Console.WriteLine("64-QAM: " & UBound(Constellation.qam64))
                ' Alpha ranges from 40 to 255 and reaches its floor at UBound 12800.
                alpha = CInt(40 + 215 * (1 - Min(1.0, UBound(Constellation.qam64) / 12800.0)))
                Pn.Dispose()
                Pn = New Pen(Color.FromArgb(alpha, 48, 80, 255))
                For i As Integer = 0 To UBound(Constellation.qam64)
                    If Constellation.qam64 IsNot Nothing Then
                        X = centerX + CLng(Constellation.qam64(i)(0) * scale \ 2)
                        pointY = centerY - CLng(Constellation.qam64(i)(1) * scale \ 2)
                        Call Circle(g, X - 1, pointY - 1, Pn)
                    End If
                Next

            ElseIf TraceDisplay.ConstModulation = Sam.ModulationTypes.qam256 AndAlso Constellation.qam256 IsNot Nothing Then
                ' Alpha ranges from 20 to 255 and reaches its floor at UBound 64000. This branch
                ' logs the alpha rather than the point count.
                alpha = CInt(20 + 235 * (1 - Min(1.0, UBound(Constellation.qam256) / (8 * 8000.0))))
                Console.WriteLine("256-QAM: " & alpha)
                Pn.Dispose()
                Pn = New Pen(Color.FromArgb(alpha, 48, 80, 255))
                For i As Integer = 0 To UBound(Constellation.qam256)
                    If Constellation.qam256 IsNot Nothing Then
                        X = centerX + CLng(Constellation.qam256(i)(0) * scale \ 2)
                        pointY = centerY - CLng(Constellation.qam256(i)(1) * scale \ 2)
                        Call Circle(g, X - 1, pointY - 1, Pn)
                    End If
                Next
            End If

            ' Disposes whichever pen is current: the initial one if no branch ran, or the branch's
            ' replacement.
            Pn.Dispose()

        Catch ex As Exception
        End Try

        ' Rows restart 8 pixels below the constellation box.
        y = top + height + 8

        ' A checked radioLTE selects the LTE table. Otherwise the beam-indexed SSB table is drawn.
        If radioLTE.Checked Then

            ' Five columns, 128 pixels apart, centred on pageCenter.
            Dim X1 = pageCenter - 256
            Dim X2 = pageCenter - 128
            Dim X3 = pageCenter
            Dim X4 = pageCenter + 128
            Dim X5 = pageCenter + 256

            g.DrawString("RS Power", BoldFont, Brushes.Black, X1, y, CenterJustify)
            g.DrawString("PSS Power", BoldFont, Brushes.Black, X2, y, CenterJustify)
            g.DrawString("SSS Power", BoldFont, Brushes.Black, X3, y, CenterJustify)
            g.DrawString("RMS EVM", BoldFont, Brushes.Black, X4, y, CenterJustify)
            g.DrawString("Peak EVM", BoldFont, Brushes.Black, X5, y, CenterJustify)

            ' y is an Integer, so 1.2 * dy is rounded when it is added.
            y += 1.2 * dy
            g.DrawString(FormatdBm(RrmMeasurement.crsRsrp, "dBm"), PlainFont, Brushes.Black, X1, y, CenterJustify)
            g.DrawString(FormatdBm(SyncPower.pssPower, "dBm"), PlainFont, Brushes.Black, X2, y, CenterJustify)
            g.DrawString(FormatdBm(SyncPower.sssPower, "dBm"), PlainFont, Brushes.Black, X3, y, CenterJustify)
            g.DrawString(FormatEVM(DataChannel.pdschRmsEvm), PlainFont, Brushes.Black, X4, y, CenterJustify)
            g.DrawString(FormatEVM(DataChannel.pdschPeakEvm), PlainFont, Brushes.Black, X5, y, CenterJustify)

            ' The per-modulation PDSCH table appears only when the constellation type is PDSCH.
            If TraceDisplay.ConstType = Sam.ConstellationTypes.PDSCH Then

                y += 2 * dy
                ' The grey band spans the page width and extends 2 pixels above and below the text
                ' row height dy.
                g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
                g.DrawString("PDSCH", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)
                y += 1.2 * dy

                g.DrawString("Measurement", BoldFont, Brushes.Black, X1, y, CenterJustify)
                g.DrawString("QPSK", BoldFont, Brushes.Black, X2, y, CenterJustify)
                g.DrawString("16-QAM", BoldFont, Brushes.Black, X3, y, CenterJustify)
                g.DrawString("64-QAM", BoldFont, Brushes.Black, X4, y, CenterJustify)
                g.DrawString("256-QAM", BoldFont, Brushes.Black, X5, y, CenterJustify)

                y += 1.2 * dy
                g.DrawString("RMS EVM", PlainFont, Brushes.Black, X1, y, CenterJustify)
                g.DrawString(FormatEVM(DataChannel.qpsk.rmsEvm), PlainFont, Brushes.Black, X2, y, CenterJustify)
                g.DrawString(FormatEVM(DataChannel.qam16.rmsEvm), PlainFont, Brushes.Black, X3, y, CenterJustify)
                g.DrawString(FormatEVM(DataChannel.qam64.rmsEvm), PlainFont, Brushes.Black, X4, y, CenterJustify)
                g.DrawString(FormatEVM(DataChannel.qam256.rmsEvm), PlainFont, Brushes.Black, X5, y, CenterJustify)


                y += 1.2 * dy
                g.DrawString("Peak EVM", PlainFont, Brushes.Black, X1, y, CenterJustify)
                ' Peak EVM values are read from the percent member of peakEvm, while RMS EVM
                ' values are read directly.
                g.DrawString(FormatEVM(DataChannel.qpsk.peakEvm.percent), PlainFont, Brushes.Black, X2, y, CenterJustify)
                g.DrawString(FormatEVM(DataChannel.qam16.peakEvm.percent), PlainFont, Brushes.Black, X3, y, CenterJustify)
                g.DrawString(FormatEVM(DataChannel.qam64.peakEvm.percent), PlainFont, Brushes.Black, X4, y, CenterJustify)
                g.DrawString(FormatEVM(DataChannel.qam256.peakEvm.percent), PlainFont, Brushes.Black, X5, y, CenterJustify)

            End If

        Else

            ' Six columns, 145 pixels apart, with a 160-pixel gap across the centre.
            Dim X0 = pageCenter - 370
            Dim X1 = pageCenter - 225
            Dim X2 = pageCenter - 80
            Dim X3 = pageCenter + 80
            Dim X4 = pageCenter + 225
            Dim X5 = pageCenter + 370

            g.DrawString("Beam", BoldFont, Brushes.Black, X0, y, CenterJustify)
            g.DrawString("PBCH-DMRS Power", BoldFont, Brushes.Black, X1, y, CenterJustify)
            g.DrawString("PSS Power", BoldFont, Brushes.Black, X2, y, CenterJustify)
            g.DrawString("SSS Power", BoldFont, Brushes.Black, X3, y, CenterJustify)
            g.DrawString("RMS EVM", BoldFont, Brushes.Black, X4, y, CenterJustify)
            g.DrawString("Peak EVM", BoldFont, Brushes.Black, X5, y, CenterJustify)

            y += 1.2 * dy
            ' Values are shown only when beam is a valid index into SsbMeasurement.values. A
            ' negative beam or one past the end falls through to dashes.
            If Constellation.beam >= 0 AndAlso SsbMeasurement.values.Length > Constellation.beam Then
                g.DrawString(Constellation.beam.ToString, PlainFont, Brushes.Black, X0, y, CenterJustify)
                g.DrawString(FormatdBm(SsbMeasurement.values(CInt(Constellation.beam)).dmRsPbch.power, "dBm"), PlainFont, Brushes.Black, X1, y, CenterJustify)
                g.DrawString(FormatdBm(SsbMeasurement.values(CInt(Constellation.beam)).pss.power, "dBm"), PlainFont, Brushes.Black, X2, y, CenterJustify)
                g.DrawString(FormatdBm(SsbMeasurement.values(CInt(Constellation.beam)).sss.power, "dBm"), PlainFont, Brushes.Black, X3, y, CenterJustify)
                g.DrawString(FormatEVM(SsbMeasurement.values(CInt(Constellation.beam)).pbch.rmsEvm), PlainFont, Brushes.Black, X4, y, CenterJustify)
                g.DrawString(FormatEVM(SsbMeasurement.values(CInt(Constellation.beam)).pbch.peakEvm.percent), PlainFont, Brushes.Black, X5, y, CenterJustify)
            Else
                ' Dashes fill every column so the row keeps its shape when no beam data applies.
                g.DrawString("--", PlainFont, Brushes.Black, X0, y, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, X1, y, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, X2, y, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, X3, y, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, X4, y, CenterJustify)
                g.DrawString("--", PlainFont, Brushes.Black, X5, y, CenterJustify)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Draws a small rounded dot as three horizontal strokes on rows Y - 1, Y and Y + 1.
    ''' </summary>
    Private Sub Circle(ByVal g As Graphics, ByVal X As Integer, ByVal Y As Integer, ByVal Pn As Pen)
        g.DrawLine(Pn, X, Y - 1, X + 1, Y - 1)
        ' The middle stroke reaches one pixel further on each side than the outer two, which
        ' rounds off the dot's corners.
        g.DrawLine(Pn, X - 1, Y, X + 2, Y)
        g.DrawLine(Pn, X, Y + 1, X + 1, Y + 1)
    End Sub

End Class
