' Draws each channel's power-versus-frequency trace as one tile of a grid, either on the form, on
' a single full-screen picture or on a print page, and updates a horizontal scroll bar after a
' sweep. DrawTrace renders a tile into an off-screen bitmap and then copies it to the caller's
' Graphics at the tile's grid slot. DrawTrace also leaves GraphWidth, GraphLeft, GraphTop and
' GraphHeight on the form. SweepAllChannelsComplete reads GraphWidth, so it uses the width of the
' most recently drawn tile. The scroll bar is read and written only through the Cross-thread
' helpers, so SweepAllChannelsComplete can run off the UI thread.
Imports System.Globalization

Imports ComponentOwl.BetterListView
Partial Public Class frmChnlPowerMonitor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resizes the scroll range to the sample count minus the visible plot width. For example, with
    ''' a count of 1000 and a GraphWidth of 400, the maximum becomes 600. If the thumb was already
    ''' at the right end, it is moved to the new maximum so the view keeps following new data.
    ''' Otherwise the user's position is left as it is. Nothing changes when the label text is not
    ''' an integer.
    ''' </summary>
    Friend Sub SweepAllChannelsComplete()

        Dim iVal As Integer = 0
        Dim PlotWidth As Integer = GraphWidth
        ' In expanded mode the plot is at least as wide as ExplodedWidth, so the scroll range is
        ' left untouched.
        If PlotWidth >= ExplodedWidth AndAlso chkExpandPlots.Checked Then
            Return
        End If

        If Integer.TryParse(lblMaxCount.Text, iVal) Then

            ' Clamps the count to MaxRSSiCount so the range never goes beyond the samples that are
            ' kept.
            If iVal > CPM_Module.MaxRSSiCount Then iVal = CPM_Module.MaxRSSiCount

            Dim CurVal As Integer = GetHScrollValue()
            Dim CurMax As Integer = GetHScrollMaximum()
            ' Captured before the maximum changes, because setting a new maximum can shift the
            ' thumb, and it would then no longer show whether it had been at the end.
            Dim wasAtMax As Boolean = (CurVal = CurMax)
            ' Math.Max keeps the maximum at zero or above when all samples fit within the plot
            ' width.
            SetHScrollMaximum(Math.Max(0, iVal - PlotWidth))

            If wasAtMax Then SetHScrollValue(hscrollPvT.Maximum)

        End If
    End Sub

#Region "Cross-thread"

    ''' <summary>
    ''' Each helper follows the same pattern: off the UI thread it marshals a call to itself through
    ''' Invoke, and the re-entered call finds InvokeRequired false and touches the control directly.
    ''' Invoke returns an Object, which is converted to Integer on return.
    ''' </summary>
    Private Function GetHScrollValue() As Integer
        If hscrollPvT.InvokeRequired Then
            Dim d As New GetHScrollValueDelegate(AddressOf GetHScrollValue)
            Return hscrollPvT.Invoke(d)
        Else
            Return hscrollPvT.Value
        End If
    End Function

    Private Function GetHScrollMaximum() As Integer
        If hscrollPvT.InvokeRequired Then
            Dim d As New GetHScrollMaximumDelegate(AddressOf GetHScrollMaximum)
            Return hscrollPvT.Invoke(d)
        Else
            Return hscrollPvT.Maximum
        End If
    End Function

    Private Sub SetHScrollValue(Value As Integer)
        If hscrollPvT.InvokeRequired Then
            Dim d As New SetHScrollValueDelegate(AddressOf SetHScrollValue)
            hscrollPvT.Invoke(d, Value)
        Else
            hscrollPvT.Value = Value
        End If
    End Sub


    Private Sub SetHScrollMaximum(Value As Integer)
        If hscrollPvT.InvokeRequired Then
            Dim d As New SetHScrollMaximumDelegate(AddressOf SetHScrollMaximum)
            hscrollPvT.Invoke(d, Value)
        Else
            hscrollPvT.Maximum = Value
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Builds one tile in a private bitmap: background, optional fail shading, grid, axis labels,
    ''' annotation, power/OBW line, mask segments, min/max hold traces, the live trace, markers and
    ''' a crosshair. Only then is the tile drawn onto g. strTrace is a comma-separated list of dBm
    ''' readings. Frequencies are in the same unit as StartFreq and StopFreq, while marker and mask
    ''' values are scaled by MHz.
    ''' </summary>
    Friend Sub DrawTrace(ByRef g As Graphics, strTrace As String, StartFreq As Double, StopFreq As Double, RefLevel As Single, ChnlPwr As Single, OBW As Single, ChnlIndex As Integer, Annotation As String, HighMask As String, LowMask As String, boolFailed As Boolean, dBmPerDiv As Integer, CrossX As Integer, CrossY As Integer, FullScreen As Boolean, SendToPrint As Boolean, MinHoldTraceData() As Single, MaxHoldTraceData() As Single)

        Dim ary() As String = strTrace.Split(",")
        ' A trace with fewer than ten comma-separated fields is not drawn at all, and the tile is
        ' left as it was.
        If ary.Length < 10 Then Return

        ' Adding almost one before the floor gives the ceiling of the square root without pushing
        ' exact squares up. With 5 channels, 2.236 becomes 3; with 4 channels, 2 stays 2. For
        ' small channel counts the Cols table overrides this result.
        Dim colCount As Integer = CInt(Math.Floor((Math.Sqrt(blvChannelList.Items.Count) + 0.999999999)))
        If blvChannelList.Items.Count < Cols.Length Then colCount = Cols(blvChannelList.Items.Count - 1)
        Dim rows As Integer = CInt(Math.Ceiling(blvChannelList.Items.Count / colCount))

        Dim str As String = "Channel Power: " & ChnlPwr.ToString("F2", ci) & " dBm"

        Dim Width As Integer = ClientSize.Width \ colCount
        Dim PnlHeight As Integer = Panel1.Height
        ' The space below Panel1 and above the status strip is split evenly among the rows.
        Dim Height As Integer = (ClientSize.Height - PnlHeight - StatusStrip1.Height) \ rows

        If FullScreen Then
            colCount = 1
            rows = 1
            Width = pctrExplodeImage1.Width
            ' Full screen uses a single tile that is as wide as the first explode picture box and
            ' as tall as the tallest of the three.
            Height = Math.Max(Math.Max(pctrExplodeImage1.Height, pctrExplodeImage2.Height), pctrExplodeImage3.Height)
        End If

        ' Print layout uses fixed 360x240 tiles in two columns under an 80-pixel header. This
        ' block runs after the full-screen block, so print sizes win if both flags are set.
        If SendToPrint Then
            PnlHeight = 80
            Width = 360
            Height = 240
            colCount = 2
            rows = CInt(Math.Ceiling(blvChannelList.Items.Count / colCount))
        End If

        ' A zero or negative height would make the Bitmap constructor throw, so nothing is drawn
        ' when the rows do not fit.
        If Height <= 0 Then Return

        Dim imgOne As New Bitmap(Width, Height)
        Dim g1 As Graphics = Graphics.FromImage(imgOne)
        If SendToPrint Then

            g1.Clear(Color.White)

        Else

            g1.Clear(Color.Black)

        End If

        Dim sfont As New Font("Arial", 9)
        Dim sbrushFill As New SolidBrush(Color.White)
        If SendToPrint Then
            sbrushFill.Color = Color.Black
        End If
        If IsNothing(ary) OrElse ary.Length < 8 Then
            g1.DrawString("No trace data", sfont, sbrushFill, 10, 10)
            sfont.Dispose()
            g1.Dispose()
            Return
        End If

        Dim strStart As String = FormatFrequency(StartFreq)
        Dim strStop As String = FormatFrequency(StopFreq)
        Dim strCenter As String = FormatFrequency((StartFreq + StopFreq) / 2)

        ' RefLevelBelow is the bottom of the ten-division grid. For example, a reference of 0 at
        ' 10 dB/div gives -100 dBm.
        Dim RefLevelBelow As Single = RefLevel - dBmPerDiv * 10

        'set pen color to yellow
        Dim pTrace As New Pen(Color.Yellow)
        Dim pMinHold As New Pen(Color.Blue)
        Dim pMaxHold As New Pen(Color.Turquoise)
        Dim pLine As New Pen(Color.Gray)
        Dim GraphY As Single = 0.0F
        Dim LastY As Single = 999
        Dim GraphX As Integer = 0
        Dim GraphX2 As Integer

        If SendToPrint Then
            pTrace.Color = Color.Black
            pLine.Color = Color.LightGray
        End If

        ' Reserves 60 pixels under the plot for the frequency labels and the power line.
        GraphHeight = Height - 60
        Dim Mark1 As Double = -1.0
        Dim Delt1 As Double = -1.0
        Dim Mark2 As Double = -1.0
        Dim Delt2 As Double = -1.0
        Dim bli As BetterListViewItem = blvChannelList.Items(ChnlIndex)
        ' TryParse leaves a value of 0 when the cell text does not parse, and the zero test below
        ' treats that as no marker.
        Double.TryParse(bli.SubItems(bcolMarker1Freq.DisplayIndex).Text, System.Globalization.NumberStyles.Any, ci, Mark1)
        Double.TryParse(bli.SubItems(bcolDeltaMarker1Freq.DisplayIndex).Text, System.Globalization.NumberStyles.Any, ci, Delt1)
        Double.TryParse(bli.SubItems(bcolMarker2Freq.DisplayIndex).Text, System.Globalization.NumberStyles.Any, ci, Mark2)
        Double.TryParse(bli.SubItems(bcolDeltaMarker2Freq.DisplayIndex).Text, System.Globalization.NumberStyles.Any, ci, Delt2)

        ' Each active marker takes 32 more pixels, which is room for its two text lines of 16
        ' pixels each. Its frequency and delta are also scaled by MHz into the sweep's unit.
        ' Neither happens once the plot is 60 pixels or shorter.
        If Mark1 <> Sam.NoMarker AndAlso Mark1 <> 0 AndAlso GraphHeight > 60 Then
            GraphHeight -= 32
            Mark1 *= MHz
            Delt1 *= MHz
        End If

        If Mark2 <> Sam.NoMarker AndAlso Mark2 <> 0 AndAlso GraphHeight > 60 Then
            GraphHeight -= 32
            Mark2 *= MHz
            Delt2 *= MHz
        End If

        GraphTop = 22
        GraphLeft = 48
        If SendToPrint Then
            ' The print layout gets a wider left margin for the dB scale labels.
            GraphLeft = 100
        End If
        GraphWidth = Width - GraphLeft - 4

        ' When the plot is narrower than the channel-power text, the text is dropped and its line
        ' height is given back to the plot. The empty string also suppresses the OBW text further
        ' down.
        If GraphWidth < g1.MeasureString(str, sfont).Width Then
            GraphHeight += g1.MeasureString(str, sfont).Height
            str = ""
        End If

        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Far
        Dim sfMiddle As New StringFormat
        sfMiddle.Alignment = StringAlignment.Center
        Dim sfNear As New StringFormat
        sfNear.Alignment = StringAlignment.Near

        If boolFailed Then

            ' The plot area is shaded dark red with an alpha of FailIntensity on screen. On paper
            ' the fill is white instead.
            Dim brushFail As New SolidBrush(Color.FromArgb(My.Settings.FailIntensity, 120, 0, 0))

            If SendToPrint Then
                brushFail.Color = Color.White
            End If
            g1.FillRectangle(brushFail, GraphLeft, GraphTop, GraphWidth, GraphHeight)
            brushFail.Dispose()
        End If

        'do horizontal gridlines
        For m As Integer = 0 To 10
            ' Eleven lines mark ten divisions. Multiplying before the integer division spreads the
            ' rounding evenly instead of letting it pile up at the end.
            GraphY = GraphTop + ((m * GraphHeight) \ 10)
            g1.DrawLine(pLine, GraphLeft, GraphY, GraphLeft + GraphWidth, GraphY)
        Next

        'do vertical gridlines
        For m As Integer = 0 To 10
            GraphX = GraphLeft + ((m * GraphWidth) \ 10)
            g1.DrawLine(pLine, GraphX, GraphTop, GraphX, GraphTop + GraphHeight)
        Next

        'do scale for x
        Dim txtHeight As Integer = g1.MeasureString("0", sfont).Height / 2 - 1
        Dim txtHeight2 As Integer = g1.MeasureString("0", sfont).Height + 4
        ' LastPos starts far above the plot so the top label is always drawn.
        Dim LastPos As Integer = -90
        For sidx As Integer = 0 To 10
            GraphY = GraphTop + ((sidx * GraphHeight) \ 10) - txtHeight
            ' A label is skipped when it would fall within one text height plus 4 pixels of the
            ' previous one, so short plots show fewer labels instead of overlapping ones. The
            ' labels are right-aligned at GraphLeft, so they sit in the left margin.
            If GraphY > (LastPos + txtHeight2) Then
                g1.DrawString((RefLevel - sidx * dBmPerDiv).ToString("#0.0"), sfont, sbrushFill, GraphLeft, GraphY, sf)
                LastPos = CInt(GraphY)
            End If
        Next

        Dim sfont2 As New Font("Arial", 8)

        Dim ColorOne As Color = Color.Black
        Dim ColorTwo As Color = Color.White
        ' The two colours are swapped for print. On screen the "dBm" tag uses the fail red and the
        ' "dB/Div" tag uses black.
        If SendToPrint Then
            ColorOne = Color.White
            ColorTwo = Color.Black
        Else
            ColorOne = Color.FromArgb(My.Settings.FailIntensity, 120, 0, 0)
        End If

        If GraphHeight > 50 Then
            DrawTextWithBackground("dBm", g1, GraphLeft + 2, GraphTop + 1, sfont2, ColorTwo, ColorOne, sfNear)
        End If
        If SendToPrint Then
            ColorOne = Color.White
            ColorTwo = Color.Black
        Else
            ColorOne = Color.Black
        End If

        If GraphWidth > 140 Then
            DrawTextWithBackground(dBmPerDiv.ToString & " dB/Div", g1, GraphLeft + GraphWidth, 2, sfont2, ColorTwo, ColorOne, sf)
        End If

        Dim txtWidth1 As Integer = CInt(g1.MeasureString(strStart, sfont).Width)
        Dim txtWidth2 As Integer = CInt(g1.MeasureString(strStop, sfont).Width)
        Dim txtWidth3 As Integer = CInt(g1.MeasureString(strCenter, sfont).Width)

        ' Each label set is drawn only with 20 percent spare width. The order of preference is
        ' start/centre/stop, then start/stop, then only the centre.
        If GraphWidth > (1.2 * (txtWidth1 + txtWidth2 + txtWidth3)) Then
            g1.DrawString(strStart, sfont, sbrushFill, GraphLeft, GraphTop + GraphHeight + 2)
            g1.DrawString(strStop, sfont, sbrushFill, GraphLeft + GraphWidth, GraphTop + GraphHeight + 2, sf)
            g1.DrawString(strCenter, sfont, sbrushFill, GraphLeft + (GraphWidth \ 2), GraphTop + GraphHeight + 2, sfMiddle)
        ElseIf GraphWidth > (1.2 * (txtWidth1 + txtWidth2)) Then
            g1.DrawString(strStart, sfont, sbrushFill, GraphLeft, GraphTop + GraphHeight + 2)
            g1.DrawString(strStop, sfont, sbrushFill, GraphLeft + GraphWidth, GraphTop + GraphHeight + 2, sf)
        Else
            g1.DrawString(strCenter, sfont, sbrushFill, GraphLeft + (GraphWidth \ 2), GraphTop + GraphHeight + 2, sfMiddle)
        End If

        ' The annotation is drawn only when the channel-power cell has a PowerTag, and it is
        ' highlighted when that tag is marked Selected.
        If Not IsNothing(bli.SubItems(bcolChannelPower.DisplayIndex).Tag) Then
            If CType(bli.SubItems(bcolChannelPower.DisplayIndex).Tag, CPM_Module.PowerTag).Selected Then
                g1.DrawString(Annotation, sfont, Brushes.DeepSkyBlue, GraphLeft, 2)
            Else
                g1.DrawString(Annotation, sfont, sbrushFill, GraphLeft, 2)
            End If
        End If

        Dim szf As SizeF = g1.MeasureString(str, sfont)
        txtWidth1 = CInt(szf.Width)
        g1.DrawString(str, sfont, sbrushFill, GraphLeft, GraphTop + GraphHeight + 16)
        Dim str2 As String = "OBW: " & FormatFrequency(CLng(OBW))
        szf = g1.MeasureString(str2, sfont)
        txtWidth2 = CInt(szf.Width)
        ' OBW is right-aligned on the power line only when both texts fit with a 32-pixel gap and
        ' the power text was not dropped.
        If GraphWidth > txtWidth1 + txtWidth2 + 32 AndAlso str.Length > 1 Then
            g1.DrawString(str2, sfont, sbrushFill, GraphLeft + GraphWidth - txtWidth2, GraphTop + GraphHeight + 16)
        End If

        'if mask properties exist labeled "HighMask" draw them
        If HighMask IsNot Nothing AndAlso HighMask.Contains("Segment") Then
            ' ParseMaskList fills MaskSegments. Each segment becomes a horizontal line from its
            ' start to its stop frequency at its level. The line is drawn only when it lies
            ' strictly inside the plot height, and its x positions are not clipped.
            ParseMaskList(HighMask)
            For Each m As MaskDef In MaskSegments

                GraphX = CInt(GraphLeft + (GraphWidth * ((m.StartFreq * MHz) - StartFreq) / (StopFreq - StartFreq)))
                GraphX2 = CInt(GraphLeft + (GraphWidth * ((m.StopFreq * MHz) - StartFreq) / (StopFreq - StartFreq)))
                ' This is the same dB-to-pixel mapping that the traces use. With a reference of 0,
                ' 10 dB/div, a GraphHeight of 200 and a level of -30, y is 22 + 200*30/100 = 82.
                GraphY = GraphTop + (GraphHeight * (RefLevel - m.Level) / (RefLevel - RefLevelBelow))

                If GraphY > GraphTop AndAlso GraphY < GraphTop + GraphHeight Then
                    g1.DrawLine(Pens.LightSkyBlue, GraphX, GraphY, GraphX2, GraphY)
                End If
            Next
        End If

        If LowMask IsNot Nothing AndAlso LowMask.Contains("Segment") Then

            ' MaskSegments is refilled here, so the low-mask segments replace the high-mask ones.
            ParseMaskList(LowMask)

            For Each m As MaskDef In MaskSegments

                GraphX = CInt(GraphLeft + (GraphWidth * ((m.StartFreq * MHz) - StartFreq) / (StopFreq - StartFreq)))
                GraphX2 = CInt(GraphLeft + (GraphWidth * ((m.StopFreq * MHz) - StartFreq) / (StopFreq - StartFreq)))
                GraphY = GraphTop + (GraphHeight * (RefLevel - m.Level) / (RefLevel - RefLevelBelow))
                If GraphY > GraphTop AndAlso GraphY < GraphTop + GraphHeight Then
                    g1.DrawLine(Pens.MediumSeaGreen, GraphX, GraphY, GraphX2, GraphY)
                End If
            Next

        End If

        ' 999 marks "no previous point", so the first sample only sets the starting position and
        ' no line is drawn from stale coordinates.
        LastY = 999
        If Not IsNothing(MinHoldTraceData) AndAlso MinHoldTraceDisplayToolStripMenuItem.Checked Then
            For sIdx As Integer = 0 To MinHoldTraceData.Length - 1
                ' Samples are spread over the full width. Index 0 lands on GraphLeft and the last
                ' index lands on GraphLeft + GraphWidth.
                GraphX2 = GraphLeft + (sIdx * GraphWidth \ (MinHoldTraceData.Length - 1))
                GraphY = GraphTop + (GraphHeight * (RefLevel - MinHoldTraceData(sIdx)) / (RefLevel - RefLevelBelow))
                ' Values outside the grid are clamped to one pixel inside the edges, so off-scale
                ' data still shows as a line along the border.
                If GraphY <= GraphTop Then GraphY = GraphTop + 1
                If GraphY >= GraphTop + GraphHeight Then GraphY = GraphTop + GraphHeight - 1
                If LastY < 999 Then g1.DrawLine(pMinHold, GraphX, LastY, GraphX2, GraphY)
                LastY = GraphY
                GraphX = GraphX2
            Next
        End If

        LastY = 999
        If Not IsNothing(MaxHoldTraceData) AndAlso MaxHoldTraceDisplayToolStripMenuItem.Checked Then
            For sIdx As Integer = 0 To MaxHoldTraceData.Length - 1
                GraphX2 = GraphLeft + (sIdx * GraphWidth \ (MaxHoldTraceData.Length - 1))
                GraphY = GraphTop + (GraphHeight * (RefLevel - MaxHoldTraceData(sIdx)) / (RefLevel - RefLevelBelow))
                If GraphY <= GraphTop Then GraphY = GraphTop + 1
                If GraphY >= GraphTop + GraphHeight Then GraphY = GraphTop + GraphHeight - 1
                If LastY < 999 Then g1.DrawLine(pMaxHold, GraphX, LastY, GraphX2, GraphY)
                LastY = GraphY
                GraphX = GraphX2
            Next
        End If

        LastY = 999
        Dim newPwr As Single
        ' The last field is not plotted. A field that does not parse is skipped, and the next
        ' valid sample joins the last valid one with no gap.
        For sIdx As Integer = 0 To ary.Length - 2
            If Single.TryParse(ary(sIdx), Globalization.NumberStyles.Any, cinv, newPwr) Then
                GraphX2 = GraphLeft + (sIdx * GraphWidth \ (ary.Length - 1))
                ChnlPwr += CSng(10 ^ (newPwr / 10.0F))
                GraphY = GraphTop + (GraphHeight * (RefLevel - newPwr) / (RefLevel - RefLevelBelow))
                If GraphY <= GraphTop Then GraphY = GraphTop + 1
                If GraphY >= GraphTop + GraphHeight Then GraphY = GraphTop + GraphHeight - 1
                If LastY < 999 Then g1.DrawLine(pTrace, GraphX, LastY, GraphX2, GraphY)
                LastY = GraphY
                GraphX = GraphX2
            End If
        Next

        Dim yText As Integer = GraphTop + GraphHeight + 30
        ' The marker's sample is found by scaling its position in the span to the field count. For
        ' example, with a span of 100 to 200 MHz, a marker at 150 MHz and 401 fields, 200.5 rounds
        ' to index 200. The vertical line is drawn only strictly inside the plot. The readout is
        ' drawn only when the index falls inside the trace.
        If Mark1 <> Sam.NoMarker AndAlso CLng(Mark1) \ MHz <> Sam.NoMarker Then

            pLine.Color = Color.Lime

            GraphX = CInt(GraphLeft + ((Mark1 - StartFreq) / (StopFreq - StartFreq) * GraphWidth))
            If GraphX > GraphLeft And GraphX < GraphLeft + GraphWidth Then g1.DrawLine(pLine, GraphX, GraphTop, GraphX, GraphTop + GraphHeight)

            GraphX = CInt(((Mark1 - StartFreq) / (StopFreq - StartFreq) * ary.Length))
            If GraphX >= 0 And GraphX < ary.Length Then
                Single.TryParse(ary(GraphX), Globalization.NumberStyles.Any, cinv, newPwr)
                g1.DrawString("Marker:", sfont, Brushes.Lime, GraphLeft, yText)
                g1.DrawString(newPwr.ToString("F2") & " dBm @ " & FormatFrequency(CLng(Mark1)), sfont, Brushes.Lime, GraphLeft + GraphWidth, yText, sf)
                yText += 16
            End If

            ' A delta line is drawn at the marker frequency plus the delta. The line is left out
            ' for a zero delta because it would cover the marker line. The readout shows the delta
            ' point's level minus the marker's level in dB.
            If Delt1 <> Sam.NoMarker AndAlso CLng(Delt1) \ MHz <> Sam.NoMarker Then

                pLine.Color = Color.Cyan

                If Delt1 <> 0.0 Then
                    GraphX = CInt(GraphLeft + ((Mark1 + Delt1 - StartFreq) / (StopFreq - StartFreq) * GraphWidth))
                    If GraphX > GraphLeft And GraphX < GraphLeft + GraphWidth Then g1.DrawLine(pLine, GraphX, GraphTop, GraphX, GraphTop + GraphHeight)
                End If

                GraphX = CInt(((Mark1 + Delt1 - StartFreq) / (StopFreq - StartFreq) * ary.Length))
                If GraphX >= 0 And GraphX < ary.Length Then
                    Dim newPwr2 As Single = 0
                    Single.TryParse(ary(GraphX), Globalization.NumberStyles.Any, cinv, newPwr2)
                    g1.DrawString("Delta:", sfont, Brushes.Cyan, GraphLeft, yText)
                    g1.DrawString((newPwr2 - newPwr).ToString("F2") & " dB @ " & FormatFrequency(CLng(Delt1)), sfont, Brushes.Cyan, GraphLeft + GraphWidth, yText, sf)
                    yText += 16
                End If

            End If

        End If

        ' Marker 2 and its delta repeat the marker 1 logic in orange and chocolate. Their text
        ' continues below marker 1's lines through yText.
        If Mark2 <> Sam.NoMarker AndAlso CLng(Mark2) \ MHz <> Sam.NoMarker Then

            pLine.Color = Color.Orange

            GraphX = CInt(GraphLeft + ((Mark2 - StartFreq) / (StopFreq - StartFreq) * GraphWidth))
            If GraphX > GraphLeft And GraphX < GraphLeft + GraphWidth Then g1.DrawLine(pLine, GraphX, GraphTop, GraphX, GraphTop + GraphHeight)

            GraphX = CInt(((Mark2 - StartFreq) / (StopFreq - StartFreq) * ary.Length))
            If GraphX >= 0 And GraphX < ary.Length Then
                Single.TryParse(ary(GraphX), Globalization.NumberStyles.Any, cinv, newPwr)
                g1.DrawString("Marker:", sfont, Brushes.Orange, GraphLeft, yText)
                g1.DrawString(newPwr.ToString("F2") & " dBm @ " & FormatFrequency(CLng(Mark2)), sfont, Brushes.Orange, GraphLeft + GraphWidth, yText, sf)
                yText += 16
            End If

            If Delt2 <> Sam.NoMarker AndAlso CLng(Delt2) \ MHz <> Sam.NoMarker Then

                pLine.Color = Color.Chocolate

                If Delt2 <> 0.0 Then
                    GraphX = CInt(GraphLeft + ((Mark2 + Delt2 - StartFreq) / (StopFreq - StartFreq) * GraphWidth))
                    If GraphX > GraphLeft And GraphX < GraphLeft + GraphWidth Then g1.DrawLine(pLine, GraphX, GraphTop, GraphX, GraphTop + GraphHeight)
                End If

                GraphX = CInt(((Mark2 + Delt2 - StartFreq) / (StopFreq - StartFreq) * ary.Length))
                If GraphX >= 0 And GraphX < ary.Length Then
                    Dim newPwr2 As Single = 0
                    Single.TryParse(ary(GraphX), Globalization.NumberStyles.Any, cinv, newPwr2)
                    g1.DrawString("Delta:", sfont, Brushes.Chocolate, GraphLeft, yText)
                    g1.DrawString((newPwr2 - newPwr).ToString("F2") & " dB @ " & FormatFrequency(CLng(Delt2)), sfont, Brushes.Chocolate, GraphLeft + GraphWidth, yText, sf)
                    yText += 16
                End If

            End If

        End If

        pLine.Color = Color.Red

        ' The crosshair positions are shifted by the plot and panel offsets into this tile's
        ' coordinates. A value of zero or less hides that line.
        If CrossX > 0 Then g1.DrawLine(pLine, CrossX - GraphLeft, GraphTop, CrossX - GraphLeft, GraphTop + GraphHeight)
        If CrossY > 0 Then g1.DrawLine(pLine, GraphLeft, CrossY - GraphTop - PnlHeight, GraphLeft + GraphLeft + GraphWidth, CrossY - PnlHeight - GraphTop)

        sf.Dispose()
        sfMiddle.Dispose()
        sfont.Dispose()
        g1.Dispose()
        pTrace.Dispose()
        pLine.Dispose()

        ' Tiles fill the grid row by row. For example, with three columns, channel 4 goes to
        ' column 1, row 1.
        Dim x As Integer = Width * (ChnlIndex Mod colCount)
        Dim y As Integer = PnlHeight + Height * (ChnlIndex \ colCount)

        If SendToPrint Then
            ' When printing, rows are counted from PrintIndex, so each page starts its first
            ' channel at the top.
            y = PnlHeight + Height * ((ChnlIndex - PrintIndex) \ colCount)
        End If

        If FullScreen Then
            x = 0
            y = 0
        End If

        g.DrawImage(imgOne, x, y, Width, Height)

        ' Lets the form process pending messages between tiles while a whole grid is drawn.
        Application.DoEvents()
        imgOne.Dispose()

    End Sub

End Class
