Option Compare Text

Imports System.Drawing.Drawing2D

Partial Public Class frmDemodDisplay
    Inherits System.Windows.Forms.Form

    Private Sub Draw5GOBW(ByVal g As Graphics, ByVal y As Integer)
        Dim yVal As Integer             'y pixel value
        Dim xVal As Integer             'x pixel value
        Dim y1 As Integer               'Used for drawing lines
        Dim x1 As Integer               'Used for drawing lines
        Dim j As Integer
        Dim vals() As String            'Individual trace value strings parsed from trace data
        Dim Xwid As Integer             'Width of the trace display area in pixels
        Dim Xdel As Single              'Pixel width represented each trace value
        Dim Ydel As Single              'Pixel height represented by each dB unit
        Dim traceValue As Single        'Trace value in dBm
        Dim occ As Single               'Occupied bandwidth if available
        Dim fe As Single                'Frequency error
        Dim pn As Pen
        Dim Ybot As Integer         'Height of the trace display area in pixels
        Dim y0 As Integer           'Y pixel value
        Dim x0 As Integer           'X pixel value


        ' Ybot is used as the height of the plot, not its bottom edge; the bottom is y0 + Ybot =
        ' 406.
        y0 = 46                      'Set the top of the trace display area in pixels
        x0 = 74                      'Set the left side of the trace display area in pixels
        Ybot = 360                   'set the bottom of the trace display area in pixels
        Xwid = rightMargin - x0        'Set the width of the trace display area in pixels
        pn = New Pen(Color.FromArgb(60, 60, 60))


        g.FillRectangle(Brushes.Black, x0, y0, Xwid, Ybot)
        g.DrawRectangle(Pens.White, x0, y0, Xwid, Ybot)  'Frame the trace display area
        For b As Integer = 0 To 10
            ' The backslash divides after the multiply, so with Ybot 360 the rows fall every 36
            ' px.
            yVal = y0 + b * Ybot \ 10          'Set the y pixel value of the horizontal grid division
            g.DrawLine(pn, x0, yVal, x0 + Xwid, yVal)      'Draw the horizontal grid division
            ' Each label reads RefLevel minus 10 dB per row and is raised by half the font height
            ' so it centers on its grid line.
            g.DrawString((TraceDisplay.RefLevel - b * 10).ToString("F2"), PlainFont, Brushes.Black, x0 - 4, y0 + b * Ybot / 10 - PlainFont.Height \ 2, RightJustify)

        Next

        For b As Integer = 0 To 10
            xVal = x0 + b * Xwid \ 10      'Set the x pixel value of the vertical grid division
            g.DrawLine(pn, xVal, y0, xVal, y0 + Ybot)    'Draw the vertical grid division
        Next
        pn.Dispose()

        x1 = x0 + 1                             'Set the X pixel value for the beginning of the first line segment
        ' An empty trace leaves the grid and labels drawn but plots nothing, and Points keeps its
        ' previous value.
        If TraceDisplay.TraceData.Length > 0 Then

            vals = TraceDisplay.TraceData.Split(CChar(","))           'Parse the string of trace values into an array of strings
            traceValue = CSng(Val(vals(0)))                                 'Convert the first trace value string into a single
            ' With Xwid 700 and 501 points, each step is 698 / 501, about 1.39 px. Trace drawing
            ' starts one pixel inside the frame.
            Xdel = (Xwid - 2) / TraceDisplay.Points                  'Calculate the pixel width each trace value represents
            ' Ten 10 dB grid rows make a 100 dB window below RefLevel. With Ybot 360 this gives
            ' 3.58 px per dB, so a value 20 dB under RefLevel lands at 46 + 2 + 72 = 120.
            Ydel = (Ybot - 2) / 100                                   'Calculate the pixel height per dB
            y1 = y0 + 2 + CInt(((TraceDisplay.RefLevel - traceValue) / 100 * (Ybot - 2)))          'Calculate the y pixel value for the first trace value
            y1 = Math.Min(Math.Max(y1, y0), y0 + Ybot)
            For j = 1 To Math.Min(TraceDisplay.Points, vals.Length) - 1
                ' An entry TryParse rejects sets traceValue to 0 and plots as 0 dBm.
                Single.TryParse(vals(j), System.Globalization.NumberStyles.Float Or System.Globalization.NumberStyles.AllowThousands, System.Globalization.CultureInfo.InvariantCulture, traceValue)                            'Convert the next trace value string
                xVal = CInt((x0 + j * Xdel))                            'Calculate the X pixel value for the next trace value
                yVal = y0 + 2 + CInt((TraceDisplay.RefLevel - traceValue) * Ydel)   'Calculate the y pixel value for the next trace value
                If yVal > y0 + Ybot Then
                    yVal = y0 + Ybot        'If the next trace value is below the range of the display, force it to the bottom
                End If

                If yVal < y0 Then
                    yVal = y0               'If the next trace value is greater than the reference level, force it to the reference level
                End If
                g.DrawLine(Pens.Yellow, x1, y1, xVal, yVal)   'Draw the next trace segment
                x1 = xVal                                   'Save the X pixel value for reuse when drawing the next segment
                y1 = yVal                                   'Save the Y pixel value for reuse when drawing the next segment
            Next
            ' Points is overwritten with the parsed count after drawing, so the "Points:" label
            ' below shows how many values arrived, and the next draw spaces its points by this
            ' count instead of the configured one.
            TraceDisplay.Points = vals.Length               'Set the actual number of points drawn
        End If


        occ = 0              'Initialize occupied bandwidth to 0
        fe = 0               'Initialize the frequency error to 0
        ' A width counts only when it is numeric and belongs to the selected method. Otherwise occ
        ' stays 0 and the band highlight is skipped.
        If IsNumeric(OccupiedBandwidth.percentBandwidth) AndAlso TraceDisplay.OBWMethod = Sam.OBWMethods.percent Then
            occ = CSng(Val(OccupiedBandwidth.percentBandwidth))   'If we have an occupied bandwidth, save it
        ElseIf IsNumeric(OccupiedBandwidth.xdbBandwidth) AndAlso TraceDisplay.OBWMethod = Sam.OBWMethods.xdB Then
            occ = CSng(Val(OccupiedBandwidth.xdbBandwidth))   'If we have an occupied bandwidth, save it
        End If
        If occ > 0 Then
            fe = CSng(Val(OccupiedBandwidth.frequencyError))      'Save the frequency error

            ' Alpha 50 keeps the highlight translucent; it is drawn after the trace, so the trace
            ' stays visible under it.
            Dim br1 As SolidBrush = New SolidBrush(Color.FromArgb(50, 250, 250, 250))  'Pick a color to highlight the occupied bandwidth
            Dim dash As Pen = New Pen(Color.Green, 2)
            dash.DashStyle = DashStyle.Dash
            ' The highlighted band is occ wide, and its middle sits fe right of the span center.
            ' For example, with a 100 MHz span, occ 40 MHz and fe 0, the edges fall at 30% and 70%
            ' of Xwid.
            x1 = CInt(x0 + Xwid * (((TraceDisplay.StopFreq - TraceDisplay.StartFreq) - occ + 2 * fe) / (2 * (TraceDisplay.StopFreq - TraceDisplay.StartFreq))))  'Calculate the lower boundary of the occupied bandwidth
            xVal = CInt(x0 + Xwid * (((TraceDisplay.StopFreq - TraceDisplay.StartFreq) + occ + 2 * fe) / (2 * (TraceDisplay.StopFreq - TraceDisplay.StartFreq))))  'Calculate the upper boundary of the occupied bandwidth
            g.FillRectangle(br1, x1, y0, xVal - x1, Ybot)                 'Highlight the occupied bandwidth
            g.DrawLine(dash, x1, y0, x1, y0 + Ybot)                       'Draw the lower boundary
            g.DrawLine(dash, xVal, y0, xVal, y0 + Ybot)                       'Draw the upper boundary
            br1.Dispose()
            dash.Dispose()
        End If
        yVal = y0 + Ybot + 4                                              'Set the y pixel value for the trace plot information
        g.DrawString(Sam.FormatFrequency(TraceDisplay.StartFreq), PlainFont, Brushes.Black, x0, yVal, LeftJustify)  'Draw the start frequency
        ' The center is the midpoint of start and stop, rounded to a whole number by CLng.
        g.DrawString(Sam.FormatFrequency(CLng((TraceDisplay.StopFreq + TraceDisplay.StartFreq) / 2)), PlainFont, Brushes.Black, x0 + Xwid \ 2, yVal, CenterJustify)  'Draw the center frequency
        g.DrawString(Sam.FormatFrequency(TraceDisplay.StopFreq), PlainFont, Brushes.Black, x0 + Xwid, yVal, RightJustify)  'Draw the stop frequency
        yVal += 2 * dy
        g.DrawString(String.Format("RBW: {0} VBW: {1}", Sam.FormatFrequency(CLng(TraceDisplay.RBW)), Sam.FormatFrequency(CLng(TraceDisplay.VBW))), PlainFont, Brushes.Black, x0, yVal, LeftJustify)
        g.DrawString(Sam.FormatFrequency(TraceDisplay.StopFreq - TraceDisplay.StartFreq), PlainFont, Brushes.Black, x0 + Xwid \ 2, yVal, CenterJustify)
        g.DrawString(String.Format("Sweep: {0} Points: {1}", TraceDisplay.SweepTime.ToString("F2") & " ms", TraceDisplay.Points), PlainFont, Brushes.Black, x0 + Xwid, yVal, RightJustify)

        ' The incoming y is replaced here, so the table always starts 1.5 lines under the plot
        ' labels, wherever the caller asked to draw.
        y = CInt(yVal + 1.5 * dy)
        g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
        g.DrawString("Channel Power", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)
        Dim xs() As Integer = New Integer() {160, 320, 480, 640}
        y = CInt(y + 1.25 * dy)
        g.DrawString("Measurement", BoldFont, Brushes.Black, xs(0), y, CenterJustify)
        g.DrawString("Value", BoldFont, Brushes.Black, xs(1), y, CenterJustify)
        g.DrawString("Limit", BoldFont, Brushes.Black, xs(2), y, CenterJustify)
        g.DrawString("Pass/Fail", BoldFont, Brushes.Black, xs(3), y, CenterJustify)

        y = CInt(y + 1.2 * dy)
        g.DrawString("Occupied BW", BoldFont, Brushes.Black, xs(0), y, CenterJustify)
        If TraceDisplay.OBWMethod = Sam.OBWMethods.xdB Then
            ' Under Option Compare Text this match on the missing marker ignores case. Non-numeric
            ' text also falls back to "--".
            If OccupiedBandwidth.xdbBandwidth = Sam.strMissingValue OrElse Not IsNumeric(OccupiedBandwidth.xdbBandwidth) Then
                g.DrawString("--", PlainFont, Brushes.Black, xs(1), y, CenterJustify)
            Else
                g.DrawString(Sam.FormatFrequency(CLng(OccupiedBandwidth.xdbBandwidth)), PlainFont, Brushes.Black, xs(1), y, CenterJustify)
            End If
        Else
            If OccupiedBandwidth.percentBandwidth = Sam.strMissingValue OrElse Not IsNumeric(OccupiedBandwidth.percentBandwidth) Then
                g.DrawString("--", PlainFont, Brushes.Black, xs(1), y, CenterJustify)
            Else
                g.DrawString(Sam.FormatFrequency(CLng(OccupiedBandwidth.percentBandwidth)), PlainFont, Brushes.Black, xs(1), y, CenterJustify)
            End If
        End If
        ' The limit prints even when limit checking is off; only the Pass/Fail column depends on
        ' OBWLimitState.
        g.DrawString(Sam.FormatFrequency(CLng(TraceDisplay.OBWLimit)), PlainFont, Brushes.Black, xs(2), y, CenterJustify)
        If TraceDisplay.OBWMethod = Sam.OBWMethods.xdB Then
            If TraceDisplay.OBWLimitState = True Then
                ' The fail flag is text, and only "true" in any case marks a failure; any other
                ' value prints PASS.
                If OccupiedBandwidth.xdbBandwidthLimitFail.ToLower = "true" Then
                    g.DrawString("FAIL", BoldFont, Brushes.Red, xs(3), y, CenterJustify)
                Else
                    g.DrawString("PASS", BoldFont, Brushes.Green, xs(3), y, CenterJustify)
                End If
            Else
                g.DrawString("--", PlainFont, Brushes.Black, xs(3), y, CenterJustify)
            End If
        Else
            If TraceDisplay.OBWLimitState = True Then
                If OccupiedBandwidth.percentBandwidthLimitFail.ToLower = "true" Then
                    g.DrawString("FAIL", BoldFont, Brushes.Red, xs(3), y, CenterJustify)
                Else
                    g.DrawString("PASS", BoldFont, Brushes.Green, xs(3), y, CenterJustify)
                End If
            Else
                g.DrawString("--", PlainFont, Brushes.Black, xs(3), y, CenterJustify)
            End If
        End If

        ' The frequency error row appears only for the xdB method. Reusing fe here does not affect
        ' the highlight, which has already been drawn.
        If TraceDisplay.OBWMethod = Sam.OBWMethods.xdB Then
            y = CInt(y + 1.2 * dy)
            g.DrawString("Tx Freq Error", BoldFont, Brushes.Black, xs(0), y, CenterJustify)
            If OccupiedBandwidth.frequencyError = Sam.strMissingValue OrElse Not IsNumeric(OccupiedBandwidth.frequencyError) Then
                g.DrawString("--", PlainFont, Brushes.Black, xs(1), y, CenterJustify)
            Else
                fe = CSng(Val(OccupiedBandwidth.frequencyError))
                g.DrawString(Sam.FormatFrequency(CLng(fe)), PlainFont, Brushes.Black, xs(1), y, CenterJustify)
            End If
        End If
        y = CInt(y + 1.2 * dy)
        g.DrawString("Total Power", BoldFont, Brushes.Black, xs(0), y, CenterJustify)
        If OccupiedBandwidth.channelPower = Sam.strMissingValue OrElse Not IsNumeric(OccupiedBandwidth.channelPower) Then
            g.DrawString("--", PlainFont, Brushes.Black, xs(1), y, CenterJustify)
        Else
            g.DrawString(FormatdBm(CSng(Val(OccupiedBandwidth.channelPower)), "dBm"), PlainFont, Brushes.Black, xs(1), y, CenterJustify)
        End If
    End Sub
    Private Sub Draw5GConstellation(ByVal g As Graphics, ByVal y As Integer)
        ' Both parts receive the same starting y.
        Draw5GPCISummary(g, y)
        DrawLTEConstellation(g, y)

    End Sub

    Private Sub Draw5GEIRP(ByVal g As Graphics, ByVal y As Integer)
        Dim yVal As Integer             'y pixel value
        Dim xVal As Integer             'x pixel value
        Dim y1 As Integer               'Used for drawing lines
        Dim x1 As Integer               'Used for drawing lines
        Dim j As Integer
        Dim vals() As String                'Individual trace value strings parsed from trace data
        Dim Xwid As Integer                 'Width of the trace display area in pixels
        Dim Xdel As Single                  'Pixel width represented each trace value
        Dim Ydel As Single               'Pixel height represented by each dB unit
        Dim traceValue As Single              'Trace value in dBm
        Dim pn As Pen
        Dim Ybot As Integer                 'Height of the trace display area in pixels

        Dim y0 As Integer                'y pixel value
        Dim x0 As Integer                'X pixel value


        y0 = 46                 'Set the top of the trace display area in pixels
        x0 = 74                 'Set the left side of the trace display area in pixels
        ' The shorter plot leaves room for the two tables below. Ybot 300 gives 2.98 px per dB,
        ' and the bottom edge is y0 + Ybot = 346.
        Ybot = 300              'set the bottom of the trace display area in pixels
        Xwid = rightMargin - x0       'Set the width of the trace display area in pixels
        pn = New Pen(Color.FromArgb(60, 60, 60))
        g.FillRectangle(Brushes.Black, x0, y0, Xwid, Ybot)
        g.DrawRectangle(Pens.White, x0, y0, Xwid, Ybot)        'Frame the trace display area
        For b As Integer = 0 To 10
            yVal = y0 + b * Ybot \ 10          'Set the y pixel value of the horizontal grid division
            g.DrawLine(pn, x0, yVal, x0 + Xwid, yVal)      'Draw the horizontal grid division
            g.DrawString((TraceDisplay.RefLevel - b * 10).ToString("F2"), PlainFont, Brushes.Black, x0 - 4, y0 + b * Ybot / 10 - PlainFont.Height \ 2, RightJustify)

        Next

        For b As Integer = 0 To 10
            xVal = x0 + b * Xwid \ 10      'Set the x pixel value of the vertical grid division
            g.DrawLine(pn, xVal, y0, xVal, y0 + Ybot)        'Draw the vertical grid division
        Next
        pn.Dispose()

        If TraceDisplay.TraceData.Length > 0 Then
            vals = TraceDisplay.TraceData.Split(CChar(","))          'Parse the string of trace values into an array of strings
            traceValue = CSng(Val(vals(0)))                            'Convert the first trace value string into a single
            Xdel = (Xwid - 2) / TraceDisplay.Points             'Calculate the pixel width each trace value represents
            Ydel = (Ybot - 2) / 100                             'Calculate the pixel height per dB
            y1 = y0 + 2 + CInt(((TraceDisplay.RefLevel - traceValue) / 100 * (Ybot - 2)))       'Calculate the y pixel value for the first trace value
            y1 = Math.Min(Math.Max(y1, y0), y0 + Ybot)
            x1 = x0 + 1                           'Set the X pixel value for the beginning of the first line segment
            For j = 1 To Math.Min(TraceDisplay.Points, vals.Length) - 1
                Single.TryParse(vals(j), System.Globalization.NumberStyles.Float Or System.Globalization.NumberStyles.AllowThousands, System.Globalization.CultureInfo.InvariantCulture, traceValue)                       'Convert the next trace value string
                xVal = CInt((x0 + j * Xdel))                       'Calculate the X pixel value for the next trace value
                yVal = y0 + 2 + CInt((TraceDisplay.RefLevel - traceValue) * Ydel)  'Calculate the y pixel value for the next trace value
                If yVal > y0 + Ybot Then
                    yVal = y0 + Ybot        'If the next trace value is below the range of the display, force it to the bottom
                End If

                If yVal < y0 Then
                    yVal = y0               'If the next trace value is greater than the reference level, force it to the reference level
                End If
                g.DrawLine(Pens.Yellow, x1, y1, xVal, yVal)     'Draw the next trace segment
                x1 = xVal                                       'Save the X pixel value for reuse when drawing the next segment
                y1 = yVal                                       'Save the Y pixel value for reuse when drawing the next segment
            Next
            ' Points is overwritten with the parsed count after drawing, so the "Points:" label
            ' below shows it and the next draw spaces its points by it.
            TraceDisplay.Points = vals.Length      'Set the actual number of points drawn
        End If


        yVal = y0 + Ybot + 4              'Set the y pixel value for the trace plot information
        g.DrawString(Sam.FormatFrequency(TraceDisplay.StartFreq), PlainFont, Brushes.Black, x0, yVal, LeftJustify)    'Draw the start frequency
        g.DrawString(Sam.FormatFrequency(CLng((TraceDisplay.StopFreq + TraceDisplay.StartFreq) / 2)), PlainFont, Brushes.Black, x0 + Xwid \ 2, yVal, CenterJustify)    'Draw the center frequency
        g.DrawString(Sam.FormatFrequency(TraceDisplay.StopFreq), PlainFont, Brushes.Black, x0 + Xwid, yVal, RightJustify)    'Draw the stop frequency
        yVal += 2 * dy
        g.DrawString(String.Format("RBW: {0} VBW: {1}", Sam.FormatFrequency(CLng(TraceDisplay.RBW)), Sam.FormatFrequency(CLng(TraceDisplay.VBW))), PlainFont, Brushes.Black, x0, yVal, LeftJustify)
        g.DrawString(Sam.FormatFrequency(TraceDisplay.StopFreq - TraceDisplay.StartFreq), PlainFont, Brushes.Black, x0 + Xwid \ 2, yVal, CenterJustify)
        g.DrawString(String.Format("Sweep: {0} Points: {1}", TraceDisplay.SweepTime.ToString("F2") & " ms", TraceDisplay.Points), PlainFont, Brushes.Black, x0 + Xwid, yVal, RightJustify)

        ' The incoming y is replaced here, so the tables always start 1.5 lines under the plot
        ' labels.
        y = CInt(yVal + 1.5 * dy)
        g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
        g.DrawString("Input Parameters", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)
        y = CInt(y + 1.25 * dy)
        g.DrawString("Center Frequency: " & Sam.FormatFrequency(CLng(((TraceDisplay.StartFreq + TraceDisplay.StopFreq) / 2))), PlainFont, Brushes.Black, 30, y, LeftJustify)
        g.DrawString("Channel BW: " & Sam.FormatFrequency(TraceDisplay.StopFreq - TraceDisplay.StartFreq), PlainFont, Brushes.Black, pageCenter + 30, y, LeftJustify)
        y = CInt(y + 1.15 * dy)
        g.DrawString("Rx Antenna Gain: " & TraceDisplay.RxAntennaGain.ToString("F1") & " dBi", PlainFont, Brushes.Black, 30, y, LeftJustify)
        g.DrawString("Rx Cable Loss: " & TraceDisplay.RxCableLoss.ToString("F1") & " dB", PlainFont, Brushes.Black, pageCenter + 30, y, LeftJustify)
        y = CInt(y + 1.15 * dy)
        g.DrawString("Path Loss: " & TraceDisplay.PathLoss.ToString("F2") & " dB", PlainFont, Brushes.Black, 30, y, LeftJustify)
        g.DrawString("Distance: " & TraceDisplay.AntennaDistance.ToString("F2") & TraceDisplay.DistanceUnits, PlainFont, Brushes.Black, pageCenter + 30, y, LeftJustify)
        y = CInt(y + 1.5 * dy)
        g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
        g.DrawString("EIRP Measurements", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)
        ' The five columns are 160 px apart and centered on the page. The first column sits at
        ' pageCenter - 320, so it stays on the page only while pageCenter is at least 320.
        Dim xpos() As Integer = New Integer() {pageCenter - 320, pageCenter - 160, pageCenter, pageCenter + 160, pageCenter + 320}
        y = CInt(y + 1.25 * dy)
        g.DrawString("EIRP", BoldFont, Brushes.Black, xpos(0), y, CenterJustify)
        g.DrawString("Value", BoldFont, Brushes.Black, xpos(1), y, CenterJustify)
        g.DrawString("Lower Limit", BoldFont, Brushes.Black, xpos(2), y, CenterJustify)
        g.DrawString("Upper Limit", BoldFont, Brushes.Black, xpos(3), y, CenterJustify)
        g.DrawString("Pass/Fail", BoldFont, Brushes.Black, xpos(4), y, CenterJustify)
        y = CInt(y + 1.15 * dy)
        ' A disabled limit prints as "Off". The same pair of limits is shown against every EIRP
        ' row.
        Dim ulimit As String = "Off"
        Dim llimit As String = "Off"
        If TraceDisplay.EIRPUpperLimitState Then
            ulimit = FormatdBm(TraceDisplay.EIRPUpperLimit, "dBm")
        End If

        If TraceDisplay.EIRPLowerLimitState Then
            llimit = FormatdBm(TraceDisplay.EIRPLowerLimit, "dBm")
        End If
        g.DrawString("Active", BoldFont, Brushes.Black, xpos(0), y, CenterJustify)
        g.DrawString(FormatdBm(EIRP.power, "dBm"), PlainFont, Brushes.Black, xpos(1), y, CenterJustify)
        g.DrawString(llimit, PlainFont, Brushes.Black, xpos(2), y, CenterJustify)
        g.DrawString(ulimit, PlainFont, Brushes.Black, xpos(3), y, CenterJustify)
        ' Pass/Fail is shown when either limit is enabled; the per-row fail flags come from EIRP
        ' as given.
        If TraceDisplay.EIRPLowerLimitState OrElse TraceDisplay.EIRPUpperLimitState Then
            If EIRP.powerLimitFail Then
                g.DrawString("Fail", PlainFont, Brushes.Red, xpos(4), y, CenterJustify)
            Else
                g.DrawString("Pass", PlainFont, Brushes.Green, xpos(4), y, CenterJustify)
            End If
        Else
            ' With both limits off the column shows "--"; the brush color makes no visible
            ' difference for this text.
            g.DrawString("--", PlainFont, Brushes.Green, xpos(4), y, CenterJustify)
        End If
        y = CInt(y + 1.15 * dy)
        g.DrawString("Horizontal", BoldFont, Brushes.Black, xpos(0), y, CenterJustify)
        g.DrawString(FormatdBm(EIRP.horizontal, "dBm"), PlainFont, Brushes.Black, xpos(1), y, CenterJustify)
        g.DrawString(llimit, PlainFont, Brushes.Black, xpos(2), y, CenterJustify)
        g.DrawString(ulimit, PlainFont, Brushes.Black, xpos(3), y, CenterJustify)
        If TraceDisplay.EIRPLowerLimitState OrElse TraceDisplay.EIRPUpperLimitState Then
            If EIRP.horizontalLimitFail Then
                g.DrawString("Fail", PlainFont, Brushes.Red, xpos(4), y, CenterJustify)
            Else
                g.DrawString("Pass", PlainFont, Brushes.Green, xpos(4), y, CenterJustify)
            End If
        Else
            g.DrawString("--", PlainFont, Brushes.Green, xpos(4), y, CenterJustify)
        End If
        y = CInt(y + 1.15 * dy)
        g.DrawString("Vertical", BoldFont, Brushes.Black, xpos(0), y, CenterJustify)
        g.DrawString(FormatdBm(EIRP.vertical, "dBm"), PlainFont, Brushes.Black, xpos(1), y, CenterJustify)
        g.DrawString(llimit, PlainFont, Brushes.Black, xpos(2), y, CenterJustify)
        g.DrawString(ulimit, PlainFont, Brushes.Black, xpos(3), y, CenterJustify)
        If TraceDisplay.EIRPLowerLimitState OrElse TraceDisplay.EIRPUpperLimitState Then
            If EIRP.verticalLimitFail Then
                g.DrawString("Fail", PlainFont, Brushes.Red, xpos(4), y, CenterJustify)
            Else
                g.DrawString("Pass", PlainFont, Brushes.Green, xpos(4), y, CenterJustify)
            End If
        Else
            g.DrawString("--", PlainFont, Brushes.Green, xpos(4), y, CenterJustify)
        End If
        y = CInt(y + 1.15 * dy)
        g.DrawString("Sum", BoldFont, Brushes.Black, xpos(0), y, CenterJustify)
        g.DrawString(FormatdBm(EIRP.sum, "dBm"), PlainFont, Brushes.Black, xpos(1), y, CenterJustify)
        g.DrawString(llimit, PlainFont, Brushes.Black, xpos(2), y, CenterJustify)
        g.DrawString(ulimit, PlainFont, Brushes.Black, xpos(3), y, CenterJustify)
        If TraceDisplay.EIRPLowerLimitState OrElse TraceDisplay.EIRPUpperLimitState Then
            If EIRP.sumLimitFail Then
                g.DrawString("Fail", PlainFont, Brushes.Red, xpos(4), y, CenterJustify)
            Else
                g.DrawString("Pass", PlainFont, Brushes.Green, xpos(4), y, CenterJustify)
            End If
        Else
            g.DrawString("--", PlainFont, Brushes.Green, xpos(4), y, CenterJustify)
        End If
    End Sub

    Public Function FormatFreq(ByVal Value As Decimal) As String
        Dim dblValue As Double = CDbl(Value)
        Dim strTemp As String = "--"
        If Value = Sam.decMissingValue Then Return strTemp
        ' Units are chosen by magnitude, so negative values such as frequency offsets get the same
        ' unit as positive ones.
        If Math.Abs(dblValue) >= Sam.GHz Then
            ' The fixed culture in Sam.ci keeps the decimal separator the same whatever the
            ' machine culture is.
            strTemp = (dblValue / Sam.GHz).ToString("F2", Sam.ci)
            strTemp = Sam.RemoveZeros(strTemp, 6)
            strTemp &= " GHz"
        ElseIf Math.Abs(dblValue) >= Sam.MHz Then
            strTemp = (dblValue / Sam.MHz).ToString("F2", Sam.ci)
            strTemp = Sam.RemoveZeros(strTemp, 3)
            strTemp &= " MHz"
        ElseIf Math.Abs(dblValue) >= Sam.kHz Then
            strTemp = (dblValue / Sam.kHz).ToString("F2", Sam.ci)
            strTemp = Sam.RemoveZeros(strTemp, 2)
            strTemp &= " kHz"
        Else
            ' This branch uses the current culture. A value such as 999.6 is below the kHz limit
            ' but rounds to "1000 Hz".
            strTemp = Value.ToString("F0")
            strTemp &= " Hz"
        End If
        Return strTemp
    End Function

    Private Function FormatPower(ByVal Value As Single) As String
        ' A reading of exactly 0 also prints "--", the same as the missing marker.
        If Value = Sam.sngMissingValue OrElse Value = 0 Then Return "--"
        Return Value.ToString("F2")
    End Function

    Private Function FormatSingle(ByVal Value As Single, Optional ByVal strFormat As String = "F2") As String
        ' Anything at or below the missing marker prints "--". NaN does too, because every
        ' comparison with NaN is false.
        If Not (Value > Sam.sngMissingValue) Then Return "--"
        Return Value.ToString(strFormat)
    End Function
    Private Function FormatInteger(ByVal Value As Single) As String
        If Not (Value > Sam.sngMissingValue) Then Return "--"
        ' N0 rounds and groups digits in the current culture; 12345.6 prints as "12,346" in an
        ' English culture.
        Return Value.ToString("N0")
    End Function

    ''' <summary>
    ''' Pwrs needs at least five entries and xs at least six; xs(0) is not drawn here. Each entry
    ''' falls back to "--" on its own.
    ''' </summary>
    Private Sub DrawPowers(ByVal Pwrs() As Single, ByVal xs() As Integer, ByVal y As Integer, ByVal g As Graphics)
        ' This text uses the panel's font rather than PlainFont.
        g.DrawString(If(Pwrs(0) = Sam.sngMissingValue, "--", FormatdBm(Pwrs(0), "dBm")), Me.pnlDemodDisplay.Font, Brushes.Black, xs(1), y, CenterJustify)
        g.DrawString(If(Pwrs(1) = Sam.sngMissingValue, "--", FormatWatts(CDec(Pwrs(1)), True)), Me.pnlDemodDisplay.Font, Brushes.Black, xs(2), y, CenterJustify)
        g.DrawString(If(Pwrs(2) = Sam.sngMissingValue, "--", FormatdBm(Pwrs(2), "dBm")), Me.pnlDemodDisplay.Font, Brushes.Black, xs(3), y, CenterJustify)
        g.DrawString(If(Pwrs(3) = Sam.sngMissingValue, "--", FormatWatts(CDec(Pwrs(3)), True)), Me.pnlDemodDisplay.Font, Brushes.Black, xs(4), y, CenterJustify)
        ' FormatPercent multiplies by 100, so the stored percent is divided first: 45.5 prints as
        ' "45.50%".
        g.DrawString(If(Pwrs(4) = Sam.sngMissingValue, "--", FormatPercent(Pwrs(4) / 100, 2)), Me.pnlDemodDisplay.Font, Brushes.Black, xs(5), y, CenterJustify)
    End Sub

End Class
