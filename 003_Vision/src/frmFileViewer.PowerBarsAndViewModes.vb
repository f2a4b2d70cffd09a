' Draws a colour legend, a power-versus-time bar chart and a 256-entry colour table that maps
' powers between MinPwr and MaxPwr to colours, and handles the controls of the 3D spectrogram and
' the marker trace. Slider, mouse and key handlers copy the trackbar values into
' ThreeDX/ThreeDY/ThreeDZ and call DrawTraces on the shared Pwrs array, whose rows are traces and
' whose columns are frequency bins 0 to PCount. The merge button shrinks that array in place, and
' the peak buttons move iFreqMarker along row iTraceMarker. SetFileMode picks panels and toolbar
' buttons for the data source and sets ViewMode, then ends in SetViewMode, which shows and draws
' the matching view. ColorMap reads its colours from ColorTable, which GenerateColorTable fills.
Imports System.IO
Imports System.Math
Imports System.Runtime.InteropServices
Imports VisionAPI

Partial Public Class frmFileViewer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Paints a vertical colour scale into a new bitmap the size of the panel and makes it the
    ''' panel's background. Colours come from ColorMap, so the scale follows the current MinPwr and
    ''' MaxPwr, and it needs calling again whenever they change.
    ''' </summary>
    Private Sub HeatMapLegend(ByRef pnlTarget As Panel)
        Dim legend As New Bitmap(pnlTarget.ClientSize.Width, pnlTarget.ClientSize.Height)
        ' The strip is 24 pixels wide, starts 34 pixels in from the right edge and runs 125 pixels
        ' down from y = 9. This leaves room on its left for the right-aligned labels.
        Dim left As Integer = legend.Width - 34
        Dim right As Integer = 24
        Dim top As Integer = 9
        Dim height As Integer = 125
        Dim f As Single
        Dim g As Graphics
        Dim i As Integer
        g = Graphics.FromImage(legend)
        g.Clear(Color.Black)
        g.DrawRectangle(Pens.White, 1, 1, pnlTarget.Width - 3, pnlTarget.Height - 3)
        ' Frames the strip with a 2-pixel margin on each side, so the frame spans right + 4 by
        ' height + 4.
        g.DrawRectangle(Pens.White, left - 2, top - 2, right + 4, height + 4)
        Dim myPen As New Pen(Color.White)
        ' Each step of 2 in i paints one pixel row, climbing from the bottom (y = 134) to the top
        ' (y = 9). The fraction i / 255 runs from 0 to 250/255, about 0.98. With MinPwr = -100 and
        ' MaxPwr = 0, the row at i = 128 gets the colour for about -49.8.
        For i = 0 To 2 * height Step 2
            f = MinPwr + (i / 255) * (MaxPwr - MinPwr)
            myPen.Color = ColorMap(f)
            g.DrawLine(myPen, left, (top + height - i \ 2), left + right, (top + height - i \ 2))
        Next


        Dim txt As String
        Dim fnt As New Font("Arial", 9)
        Dim strF As New StringFormat
        strF.Alignment = StringAlignment.Far
        ' Five labels at quarter steps, from MaxPwr at the top to MinPwr at the bottom. Each ends
        ' in " -" as a tick, is right-aligned just left of the strip, and is raised 7 pixels to
        ' centre it on its level.
        txt = (MaxPwr - (0) * (MaxPwr - MinPwr)).ToString("F1") & " -"
        g.DrawString(txt, fnt, Brushes.White, left - 3, top + (0 / 4 * height) - 7, strF)
        txt = (MaxPwr - (0.25) * (MaxPwr - MinPwr)).ToString("F1") & " -"
        g.DrawString(txt, fnt, Brushes.White, left - 3, top + (1 / 4 * height) - 7, strF)
        txt = (MaxPwr - (0.5) * (MaxPwr - MinPwr)).ToString("F1") & " -"
        g.DrawString(txt, fnt, Brushes.White, left - 3, top + (2 / 4 * height) - 7, strF)
        txt = (MaxPwr - (0.75) * (MaxPwr - MinPwr)).ToString("F1") & " -"
        g.DrawString(txt, fnt, Brushes.White, left - 3, top + (3 / 4 * height) - 7, strF)
        txt = (MaxPwr - (1) * (MaxPwr - MinPwr)).ToString("F1") & " -"
        g.DrawString(txt, fnt, Brushes.White, left - 3, top + (4 / 4 * height) - 7, strF)
        g.Dispose()
        myPen.Dispose()
        fnt.Dispose()
        strF.Dispose()
        ' No scaling, so the bitmap shows at the size the panel had when it was drawn. A later
        ' resize leaves it unchanged until this method runs again.
        pnlTarget.BackgroundImageLayout = ImageLayout.None
        pnlTarget.BackgroundImage = legend

    End Sub
    ''' <summary>
    ''' Draws the power marker/cursor bars as colored rectangles in the CPM File Viewer.
    ''' </summary>
    ''' <param name="Index">An index of the current trace pointer.</param>
    Friend Sub DrawCPMPowerBars(ByVal Index As Integer)
        ' Acts only when the list has a selection and uses the first selected item. Otherwise the
        ' picture keeps its current image.
        If lvCPMFilelist.SelectedItems.Count >= 1 Then
            Dim w As Integer = pctrTrace.Width
            Dim h As Integer = pctrTrace.Height
            Dim sd As Sam.CPMSweepDefinition = CType(lvCPMFilelist.SelectedItems(0).Tag, Sam.CPMSweepDefinition)
            If IsNothing(sd) Then Exit Sub
            ' At least one sweep is needed, because the bar width and positions divide by
            ' SweepCount and the last timestamp is read at SweepCount - 1.
            If sd.SweepCount < 1 Then Exit Sub

            ' TraceCount is a form-level value that other handlers, such as the trace-count
            ' slider, use as their upper bound.
            TraceCount = sd.SweepCount
            Dim b As New Bitmap(w, h)
            Dim g As Graphics = Graphics.FromImage(b)
            g.Clear(Color.Black)

            ' The reference level is written back into the selected sweep definition. It starts at
            ' -999 so that the first channel power always replaces it.
            sd.RefLevel = -999
            For i As Integer = 0 To sd.SweepCount - 1
                If sd.ChnlPwr(i) > sd.RefLevel Then sd.RefLevel = sd.ChnlPwr(i)
            Next
            ' Rounds the peak up to a multiple of 10 dB with headroom. A peak of -37.2 gives
            ' CInt(-2.72) = -3, so -30. A peak of -45 gives CInt(-3.5) = -4, since CInt rounds
            ' halves to even, so -40. The next line keeps the top of the scale at -40 or above.
            sd.RefLevel = 10 * CInt(sd.RefLevel / 10 + 1)
            If sd.RefLevel < -40 Then sd.RefLevel = -40

            'Dynamic range
            Dim dBDivision As Integer = 10
            Dim f As New Font("Arial", 9)
            Dim divCount As Integer = 12
            ' dBRange is the bottom of the scale: 12 divisions of 10 dB below RefLevel. The span
            ' RefLevel - dBRange is therefore always 120 dB.
            Dim dBRange As Single = sd.RefLevel - dBDivision * divCount
            Dim pWhite As New Pen(Color.Yellow)
            Dim pGray As New Pen(Color.Gray)
            Dim y As Single = 0
            Dim x As Integer = 0
            Dim iY As Integer = 0
            Dim graphT As Integer = 8
            Dim graphH As Integer = h - 30
            Dim graphL As Integer = 52
            Dim graphW As Integer = w - graphL - 24
            Dim sfR As New StringFormat
            ' GraphRec, the pixel area, and TraceRec, the frequency span by the 120 dB power span
            ' from RefLevel down, are kept in form fields. Other code can then convert between
            ' pixels and values.
            GraphRec = New Rectangle(graphL, graphT, graphW, graphH)
            TraceRec = New RectangleF(sd.StartFreq, sd.RefLevel, sd.StopFreq - sd.StartFreq, sd.RefLevel - dBRange)

            sfR.Alignment = StringAlignment.Far
            Dim sfC As New StringFormat
            sfC.Alignment = StringAlignment.Center
            ' Draws divCount + 1 = 13 horizontal grid lines. Multiplying before the integer
            ' division spreads the rounding over the lines.
            For iCount As Integer = 0 To divCount
                y = graphT + iCount * graphH \ divCount
                g.DrawLine(pGray, graphL, y, graphL + graphW, y)
            Next

            Dim num As SizeF = g.MeasureString("0", f)
            ' offT is half a digit's height minus 1, so each label sits centred on its grid line.
            ' offB, the text height plus 4, is the least vertical gap between labels and the
            ' bottom margin for the footer text.
            Dim offT As Integer = num.Height / 2 - 1
            num = g.MeasureString("0", f)
            Dim offB As Integer = num.Height + 4
            ' Starting at -90 means the first label is always drawn. Each later label is skipped
            ' when it would come within offB of the last one drawn, which thins the labels on
            ' short pictures.
            Dim lastY As Integer = -90
            ' Only the 11 inner lines are labelled, each with RefLevel - p * 10. The top and
            ' bottom edges get no label.
            For p As Integer = 1 To divCount - 1
                y = graphT + p * graphH \ divCount - offT
                If y > lastY + offB Then
                    g.DrawString((sd.RefLevel - (p * dBDivision)).ToString("#0.0", ci), f, Brushes.White, graphL - 2, y, sfR)
                    lastY = y

                End If
            Next

            ' The footer shows the first sweep's timestamp at the left, the last sweep's at the
            ' right and a centred title.
            g.DrawString(sd.TimeStamp(0).ToString("G"), f, Brushes.White, graphL - 2, pctrTrace.Height - offB)
            g.DrawString(sd.TimeStamp(sd.SweepCount - 1).ToString("G"), f, Brushes.White, graphL + graphW, pctrTrace.Height - offB, sfR)
            g.DrawString("Power vs. Time", f, Brushes.White, graphL + graphW \ 2, pctrTrace.Height - offB, sfC)

            ' The gradient runs from white at the top of the graph to blue at its bottom. Each bar
            ' shows the part of that gradient that lies below its top.
            Dim brush As New Drawing2D.LinearGradientBrush(New Point(0, graphT), New Point(0, graphH + graphT), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 0, 0, 255))
            ' Bars share graphW - 2 pixels equally but are at least 2 pixels wide. With more
            ' sweeps than pixels, neighbouring bars overlap.
            Dim wBar As Integer = (graphW - 2) \ sd.SweepCount
            If wBar < 2 Then wBar = 2
            Dim xEnd As Integer = 0
            For p As Integer = 0 To sd.SweepCount - 1
                ' Multiplying before the integer division keeps the rounding error to under one
                ' pixel per bar. For example, with graphW - 2 = 600 and 7 sweeps, bar 3 starts at
                ' graphL + 257.
                x = graphL + p * (graphW - 2) \ sd.SweepCount

                If xEnd < x Then xEnd = x
                ' Maps power linearly to y. With RefLevel = -30, graphH = 300 and power -90, y =
                ' graphT + 300 * 60 / 120 = graphT + 150. The clamps keep every bar at least 1
                ' pixel tall and inside the graph.
                y = graphT + graphH * (sd.RefLevel - sd.ChnlPwr(p)) / (sd.RefLevel - dBRange)
                If y <= graphT Then y = graphT + 1
                If y >= graphT + graphH Then y = graphT + graphH - 1
                g.FillRectangle(brush, x, y, wBar - 1, graphH + graphT - y)
            Next

            Dim redBrush As New SolidBrush(Color.Red)

            ' The delta marker is drawn as a red bar over the normal bar of its sweep.
            ' Out-of-range indices, including -1, draw nothing.
            If PvTDeltaMarker > -1 And PvTDeltaMarker < sd.SweepCount Then
                x = graphL + PvTDeltaMarker * (graphW - 2) \ sd.SweepCount
                y = graphT + graphH * (sd.RefLevel - sd.ChnlPwr(PvTDeltaMarker)) / (sd.RefLevel - dBRange)
                If y <= graphT Then y = graphT + 1
                If y >= graphT + graphH Then y = graphT + graphH - 1
                g.FillRectangle(redBrush, x, y, wBar - 1, graphH + graphT - y)
            End If
            ' The main marker and the Index cursor are both drawn in yellow, reusing the same
            ' brush. Index is drawn last, so it is on top where they coincide, and callers pass -1
            ' for no cursor.
            If PvTMarker > -1 And PvTMarker < sd.SweepCount Then
                redBrush.Color = Color.Yellow
                x = graphL + PvTMarker * (graphW - 2) \ sd.SweepCount
                y = graphT + graphH * (sd.RefLevel - sd.ChnlPwr(PvTMarker)) / (sd.RefLevel - dBRange)
                If y <= graphT Then y = graphT + 1
                If y >= graphT + graphH Then y = graphT + graphH - 1
                g.FillRectangle(redBrush, x, y, wBar - 1, graphH + graphT - y)
            End If
            If Index > -1 And Index < sd.SweepCount Then
                redBrush.Color = Color.Yellow
                x = graphL + Index * (graphW - 2) \ sd.SweepCount
                y = graphT + graphH * (sd.RefLevel - sd.ChnlPwr(Index)) / (sd.RefLevel - dBRange)
                If y <= graphT Then y = graphT + 1
                If y >= graphT + graphH Then y = graphT + graphH - 1
                g.FillRectangle(redBrush, x, y, wBar - 1, graphH + graphT - y)
            End If
            pGray.Dispose()
            ' The gray pen is replaced by a 2-pixel white pen to frame the graph.
            pGray = New Pen(Color.White, 2)
            g.DrawRectangle(pGray, GraphRec)
            ' The new bitmap is assigned before the old one is disposed, so the control never
            ' holds a disposed image.
            Dim oldImage As Image = pctrTrace.BackgroundImage
            pctrTrace.BackgroundImage = b
            If oldImage IsNot Nothing Then oldImage.Dispose()
            ' Lets pending window messages run so the new background is painted at once.
            Application.DoEvents()
            redBrush.Dispose()
            brush.Dispose()
            sfR.Dispose()
            sfC.Dispose()
            f.Dispose()
            g.Dispose()
            pWhite.Dispose()
            pGray.Dispose()

        End If
    End Sub

    ''' <summary>
    ''' Returns black for NaN, and otherwise the table colour for Power's position between MinPwr
    ''' and MaxPwr. With MinPwr = -100 and MaxPwr = 0, -50 gives 127.5, which CInt rounds to 128.
    ''' Powers outside the range are clamped to the first or last table entry.
    ''' </summary>
    Private Function ColorMap(ByVal Power As Single) As Color
        If Single.IsNaN(Power) Then
            Return Color.Black
        Else
            Dim ColorIndex As Integer = 255 * ((Power - MinPwr) / (MaxPwr - MinPwr))
            If ColorIndex < 0 Then ColorIndex = 0
            If ColorIndex > ColorTable.Length - 1 Then ColorIndex = ColorTable.Length - 1
            Return ColorTable(ColorIndex)
        End If
    End Function
    ''' <summary>
    ''' Writes indices 0 to 255 of ColorTable, so the table must hold at least 256 entries. The
    ''' colour rises in five bands: gray to (102,102,102) for i up to 50, blue to 255 up to 101, red
    ''' up to 255 while blue falls to 102 up to 152, green to 204 while blue falls to 0 up to 203,
    ''' then red falls to 99 while green reaches 255 at i = 255.
    ''' </summary>
    Private Sub GenerateColorTable()
        'This function fills ColorTable with 256 colors
        Dim iStep As Single       'Temporary variable for color table
        Dim iRed As Integer       'Red index for color table
        Dim iBlue As Integer      'Blue index for color table
        Dim iGreen As Integer     'Green index for color table
        Dim i As Integer

        Dim iRange As Single = 1  'Range can be set to 0.1, 0.2, 0.5, 1, 2, 5

        iRed = 0
        iBlue = 0
        iGreen = 0

        For i = 0 To 255
            iStep = i / 255
            If iStep < 0 Then iStep = 0
            If iStep > 1 Then iStep = 1
            ' The bands end at i = 51, 102, 153 and 204. The Single value i / 255 at those points
            ' is slightly above the Double limit, so each boundary index falls into the upper
            ' band.
            If iStep < 0.2 Then
                iRed = iRed + 2 * iRange
                iGreen = iGreen + 2 * iRange
                iBlue = iBlue + 2 * iRange
            ElseIf iStep < 0.4 Then
                iBlue = iBlue + 3 * iRange
            ElseIf iStep < 0.6 Then
                iBlue = iBlue - 3 * iRange
                iRed = iRed + 3 * iRange
            ElseIf iStep < 0.8 Then
                iGreen = iGreen + 2 * iRange
                iBlue = iBlue - 2 * iRange
            Else
                iRed = iRed - 3 * iRange
                iGreen = iGreen + 1 * iRange
            End If ' iStep < 0.2
            ' Only upper clamps are applied. With iRange = 1 no channel drops below 0. Green would
            ' reach 256 in the last step, so the clamp holds it at 255.
            If iRed > 255 Then iRed = 255
            If iGreen > 255 Then iGreen = 255
            If iBlue > 255 Then iBlue = 255
            ColorTable(i) = Color.FromArgb(255, iRed, iGreen, iBlue)
        Next
    End Sub
    ''' <summary>
    ''' Inclusive at both ends. If N1 is greater than N2, the result is always False.
    ''' </summary>
    Private Function IsBetween(ByVal Number As Integer, ByVal N1 As Integer, ByVal N2 As Integer) As Boolean
        Return Number >= N1 AndAlso Not Number > N2
    End Function

    ''' <summary>
    ''' Marks the start of a drag and records the pointer position that later moves are measured
    ''' from.
    ''' </summary>
    Private Sub pnl3DSpectrogram_MouseDown(sender As Object, e As MouseEventArgs) Handles pnl3DSpectrogram.MouseDown
        MouseDown3D = True
        MouseX3D = e.X
        MouseY3D = e.Y
    End Sub

    ''' <summary>
    ''' While dragging, a vertical move changes ThreeDX and a horizontal move changes ThreeDY by 1
    ''' per 100 pixels. MouseX3D and MouseY3D are not updated here, so each move adds the total
    ''' offset from the press point again. No redraw happens here.
    ''' </summary>
    Private Sub pnl3DSpectrogram_MouseMove(sender As Object, e As MouseEventArgs) Handles pnl3DSpectrogram.MouseMove
        If MouseDown3D = True Then
            ThreeDX -= (e.Y - MouseY3D) / 100
            ThreeDY += (e.X - MouseX3D) / 100
            ThreeDZ = TrackBarZ.Value
        End If
    End Sub

    Private Sub pnl3DSpectrogram_MouseUp(sender As Object, e As MouseEventArgs) Handles pnl3DSpectrogram.MouseUp
        MouseDown3D = False
    End Sub

    ''' <summary>
    ''' Redraws during a scroll with False. The release handlers below redraw with True once the
    ''' mouse or key is let go.
    ''' </summary>
    Private Sub TrackBarFreqMarker_Scroll(sender As Object, e As EventArgs) Handles TrackBarFreqMarker.Scroll
        ThreeDX = TrackBarX.Value
        ThreeDY = TrackBarY.Value
        ThreeDZ = TrackBarZ.Value
        If Not IsNothing(Pwrs) Then DrawTraces(False)
    End Sub

    ''' <summary>
    ''' One handler for all view sliders and the frame checkbox. It refreshes the angle values and
    ''' the number labels, then redraws with False.
    ''' </summary>
    Private Sub TrackBarX_ValueChanged(sender As Object, e As EventArgs) Handles TrackBarX.ValueChanged, TrackBarY.ValueChanged, TrackBarZ.ValueChanged, chkShowFrame.CheckedChanged, TrackBarScaling.ValueChanged, TrackBarFreqMarker.ValueChanged, TrackBarTraceMarker.ValueChanged
        ThreeDX = TrackBarX.Value
        ThreeDY = TrackBarY.Value
        ThreeDZ = TrackBarZ.Value
        ' The labels for trace count and start position are refreshed here as well, although those
        ' two sliders are not among the events this handler handles.
        lblTraceCount.Text = "( " & TrackBarTraceCount.Value.ToString & " )"
        lblStartAt.Text = "( " & TrackBarStartAt.Value.ToString & " )"
        lblScaling.Text = "( " & TrackBarScaling.Value.ToString & " )"
        If Not IsNothing(Pwrs) Then DrawTraces(False)
    End Sub
    ''' <summary>
    ''' Mouse release on any view control copies the angles and redraws with True. The key-release
    ''' handler below does the same.
    ''' </summary>
    Private Sub chkShowFrame_MouseUp(sender As Object, e As MouseEventArgs) Handles TrackBarX.MouseUp, TrackBarY.MouseUp, TrackBarZ.MouseUp, chkShowFrame.MouseUp, TrackBarScaling.MouseUp, TrackBarStartAt.MouseUp, TrackBarFreqMarker.MouseUp, TrackBarTraceMarker.MouseUp
        ThreeDX = TrackBarX.Value
        ThreeDY = TrackBarY.Value
        ThreeDZ = TrackBarZ.Value
        If Not IsNothing(Pwrs) Then DrawTraces(True)
    End Sub
    Private Sub chkShowFrame_KeyUp(sender As Object, e As KeyEventArgs) Handles TrackBarX.KeyUp, TrackBarY.KeyUp, TrackBarZ.KeyUp, chkShowFrame.KeyUp, TrackBarScaling.KeyUp, TrackBarStartAt.KeyUp, TrackBarFreqMarker.KeyUp, TrackBarTraceMarker.KeyUp
        ThreeDX = TrackBarX.Value
        ThreeDY = TrackBarY.Value
        ThreeDZ = TrackBarZ.Value
        If Not IsNothing(Pwrs) Then DrawTraces(True)
    End Sub
    Private Sub TrackBarTraceCount_KeyUp(sender As Object, e As KeyEventArgs) Handles TrackBarTraceCount.KeyUp
        If Not IsNothing(Pwrs) Then DrawTraces(True)
    End Sub
    Private Sub TrackBarTraceCount_MouseUp(sender As Object, e As MouseEventArgs) Handles TrackBarTraceCount.MouseUp
        If Not IsNothing(Pwrs) Then DrawTraces(True)
    End Sub

    Private Sub TrackBarTraceCount_ValueChanged(sender As Object, e As EventArgs) Handles TrackBarTraceCount.ValueChanged
        ' Keeps start position plus trace count within TraceCount, with a maximum of at least 1.
        ' For example, TraceCount 100 and 30 traces shown allow starts up to 70.
        TrackBarStartAt.Maximum = Max(TraceCount - TrackBarTraceCount.Value, 1)
    End Sub

    ''' <summary>
    ''' Combines trace pairs (0,1), (2,3) and so on into rows 0, 1, 2 and so on of Pwrs, in place,
    ''' using the rule of the checked radio button. Each written row i is at most t - 1, so no row
    ''' is overwritten before it is read. Rows up to index TraceCount are read.
    ''' </summary>
    Private Sub bttnMergeTraces_Click(sender As Object, e As EventArgs) Handles bttnMergeTraces.Click
        Dim i As Integer = 0
        If Not IsNothing(Pwrs) Then
            If radioMergeMax.Checked Then
                For t As Integer = 1 To TraceCount Step 2
                    For f As Integer = 0 To PCount
                        Pwrs(i, f) = Max(Pwrs(t - 1, f), Pwrs(t, f))
                    Next
                    i += 1
                Next
            ElseIf radioMergeMin.Checked Then
                For t As Integer = 1 To TraceCount Step 2
                    For f As Integer = 0 To PCount
                        Pwrs(i, f) = Min(Pwrs(t - 1, f), Pwrs(t, f))
                    Next
                    i += 1
                Next
            ElseIf radioMergeMean.Checked Then
                For t As Integer = 1 To TraceCount Step 2
                    For f As Integer = 0 To PCount
                        Pwrs(i, f) = (Pwrs(t - 1, f) + Pwrs(t, f)) / 2.0
                    Next
                    i += 1
                Next
            ElseIf radioMergeMaxMin.Checked Then
                For t As Integer = 1 To TraceCount Step 2
                    ' The max/min rule takes the mean of the second trace of each pair, summed and
                    ' divided as a Long. It keeps the first trace's value when that value lies
                    ' further from the mean than the second trace's value on the same side, and
                    ' otherwise keeps the second.
                    Dim Mean As Long = 0
                    For f As Integer = 0 To PCount
                        Mean += Pwrs(t, f)
                    Next
                    Mean = CType(Mean / (PCount + 1), Long)
                    For f As Integer = 0 To PCount
                        If Pwrs(t - 1, f) > Mean AndAlso Pwrs(t - 1, f) > Pwrs(t, f) Then
                            Pwrs(i, f) = Pwrs(t - 1, f)
                        ElseIf Pwrs(t - 1, f) < Mean AndAlso Pwrs(t - 1, f) < Pwrs(t, f) Then
                            Pwrs(i, f) = Pwrs(t - 1, f)
                        Else
                            Pwrs(i, f) = Pwrs(t, f)
                        End If
                    Next
                    i += 1
                Next
            End If
            ' For example, with TraceCount = 5 the pairs (0,1), (2,3) and (4,5) leave i = 3, so
            ' TraceCount becomes 2, the last row index. If no merge option is checked, i stays 0
            ' and TraceCount becomes -1.
            TraceCount = i - 1
            TrackBarTraceCount.Maximum = TraceCount
            TrackBarStartAt.Maximum = Max(TraceCount - TrackBarTraceCount.Value, 1)
            ' The sliders are rebounded to the smaller set and the start is reset before the
            ' redraw.
            TrackBarStartAt.Value = 1
            DrawTraces(True)

        End If

    End Sub

    Private Sub pnl3DSpectrogram_Paint(sender As Object, e As PaintEventArgs) Handles pnl3DSpectrogram.Paint
        ' Draws the prebuilt 3D bitmap offset by half of the space left over once MinX+MaxX and
        ' MinY+MaxY are taken from the panel size.
        e.Graphics.DrawImage(bitmap3D, (pnl3DSpectrogram.Width - MinX - MaxX) \ 2, (pnl3DSpectrogram.Height - MinY - MaxY) \ 2)
    End Sub

    ''' <summary>
    ''' Rebuilds Pwrs from the selected sweep's traces, which replaces any merged data. It needs
    ''' exactly one selected item with at least one trace.
    ''' </summary>
    Private Sub bttnReload_Click(sender As Object, e As EventArgs) Handles bttnReload.Click
        If lvCPMFilelist.SelectedItems.Count = 1 Then
            Dim sd As Sam.CPMSweepDefinition = CType(lvCPMFilelist.SelectedItems(0).Tag, Sam.CPMSweepDefinition)
            If IsNothing(sd.Traces) Then Exit Sub
            If sd.Traces.Count < 1 Then Exit Sub
            Pwrs = LoadPowers(sd.Traces)
            DrawTraces(True)
        End If
    End Sub
    ''' <summary>
    ''' While the left button is held, pressing or dragging on the marker trace moves the frequency
    ''' marker. Releasing the button triggers a full redraw.
    ''' </summary>
    Private Sub pctrMarkerTrace_MouseMove(sender As Object, e As MouseEventArgs) Handles pctrMarkerTrace.MouseMove, pctrMarkerTrace.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then SetMarkerFromMouse(e.X)
    End Sub
    Private Sub pctrMarkerTrace_MouseUp(sender As Object, e As MouseEventArgs) Handles pctrMarkerTrace.MouseUp
        DrawTraces(True)
    End Sub
    ''' <summary>
    ''' Scales the pixel x to a bin index and clamps it to 0 to PCount. With PCount = 1000 and a
    ''' width of 500, x = 125 gives bin 250. Setting the slider raises its ValueChanged event, which
    ''' redraws the traces.
    ''' </summary>
    Private Sub SetMarkerFromMouse(ByVal x As Integer)
        iFreqMarker = PCount * (x / pctrMarkerTrace.Width)
        If iFreqMarker < 0 Then iFreqMarker = 0
        If iFreqMarker > PCount Then iFreqMarker = PCount
        TrackBarFreqMarker.Value = iFreqMarker
    End Sub
    ''' <summary>
    ''' Moves the marker to the highest bin of the marked trace. Using a strict comparison keeps the
    ''' first bin on ties.
    ''' </summary>
    Private Sub bttnPeakSearch_Click(sender As Object, e As EventArgs) Handles bttnPeakSearch.Click
        Dim biggest As Single = Pwrs(iTraceMarker, 0)
        iFreqMarker = 0
        For f As Integer = 1 To PCount
            If Pwrs(iTraceMarker, f) > biggest Then
                biggest = Pwrs(iTraceMarker, f)
                iFreqMarker = f
            End If
        Next f
        TraceTime = 0
        DrawSingleTrace()
        TrackBarFreqMarker.Value = iFreqMarker

    End Sub

    ''' <summary>
    ''' Looks among strict local maxima in the inner bins for the lowest peak still above the
    ''' current marker's power. With the marker at -60 and peaks at -50 and -40, it picks -50. If
    ''' there is none, the marker does not move.
    ''' </summary>
    Private Sub bttnPreviousPeak_Click(sender As Object, e As EventArgs) Handles bttnPreviousPeak.Click
        Dim current As Single = Pwrs(iTraceMarker, iFreqMarker)
        Dim biggest As Single = 1000
        For f As Integer = 1 To PCount - 1
            If Pwrs(iTraceMarker, f) < biggest AndAlso Pwrs(iTraceMarker, f) > current AndAlso Pwrs(iTraceMarker, f) > Pwrs(iTraceMarker, f - 1) AndAlso Pwrs(iTraceMarker, f) > Pwrs(iTraceMarker, f + 1) Then
                biggest = Pwrs(iTraceMarker, f)
                iFreqMarker = f
            End If
        Next f
        TraceTime = 0
        DrawSingleTrace()
        TrackBarFreqMarker.Value = iFreqMarker
    End Sub

    ''' <summary>
    ''' The marker is reset to 0 first, then moved to the highest local maximum below the current
    ''' power. If no such peak exists, it stays at bin 0.
    ''' </summary>
    Private Sub bttnNextPeak_Click(sender As Object, e As EventArgs) Handles bttnNextPeak.Click
        Dim current As Single = Pwrs(iTraceMarker, iFreqMarker)
        Dim biggest As Single = -2000
        iFreqMarker = 0
        For f As Integer = 1 To PCount - 1
            If Pwrs(iTraceMarker, f) > biggest AndAlso Pwrs(iTraceMarker, f) < current AndAlso Pwrs(iTraceMarker, f) > Pwrs(iTraceMarker, f - 1) AndAlso Pwrs(iTraceMarker, f) > Pwrs(iTraceMarker, f + 1) Then
                biggest = Pwrs(iTraceMarker, f)
                iFreqMarker = f
            End If
        Next f
        TraceTime = 0
        DrawSingleTrace()
        TrackBarFreqMarker.Value = iFreqMarker
    End Sub

    ''' <summary>
    ''' Raised by the Exit menu item with the menu item as sender. Closing is left to whoever
    ''' handles the event.
    ''' </summary>
    Public Event ExitVision(sender As Object, e As EventArgs)
    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        RaiseEvent ExitVision(sender, e)
    End Sub

    ''' <summary>
    ''' Clears the pictures, labels and live timer, then sets panels, toolbar buttons and ViewMode
    ''' for the current FileMode. It must end by calling SetViewMode, which reads the ViewMode
    ''' chosen here.
    ''' </summary>
    Private Sub SetFileMode()

        pctrTrace.BackgroundImage = Nothing
        pctrSpectrogram.BackgroundImage = Nothing
        lblTraceChnlPwr.Text = ""
        lblTraceOBW.Text = ""
        pnlMultiTraceControls.Visible = False
        timerLiveCapture.Stop()
        ' CPM files are the only source with every view button enabled. The file is reopened only
        ' when the path in the text box exists.
        If FileMode = Sam.FileModes.CPMFile Then
            pnlLocalFolder.Visible = False
            pnlRemoteMonitor.Visible = False
            pnlCPMFile.Visible = True
            pnlCPMFile.Dock = DockStyle.Fill

            HScrollBar1.Visible = True
            ToolStripButtonTraceOnly.Enabled = True
            ToolStripButtonTraceSpectrogram.Enabled = True
            ToolStripButton3DSpectrogram.Enabled = True
            ToolStripButtonMonitorMap.Enabled = True
            ToolStripButtonCoverageMap.Enabled = True
            ToolStripButtonPowerVsTime.Enabled = True
            ToolStripButtonExportKML.Enabled = True
            ViewMode = Sam.ViewModes.TraceAndSpectrogram
            CurrentTrace = Nothing
            pctrTrace.BackgroundImage = Nothing
            If System.IO.File.Exists(txtCPMFilename.Text) Then
                OpenCPMFile(txtCPMFilename.Text)
            End If

        ElseIf FileMode = Sam.FileModes.RemoteRSM Then
            pnlLocalFolder.Visible = False
            pnlRemoteMonitor.Visible = True
            pnlCPMFile.Visible = False
            pnlRemoteMonitor.Dock = DockStyle.Fill
            HScrollBar1.Visible = False
            CurrentTrace = Nothing
            pctrTrace.BackgroundImage = Nothing
            ToolStripButtonTraceOnly.Enabled = False
            ToolStripButtonTraceSpectrogram.Enabled = False
            ToolStripButton3DSpectrogram.Enabled = False
            ToolStripButtonMonitorMap.Enabled = False
            ToolStripButtonCoverageMap.Enabled = False
            ToolStripButtonPowerVsTime.Enabled = False
            ToolStripButtonExportKML.Enabled = False
            ViewMode = Sam.ViewModes.Trace

            updateRSMFileList()

        Else
            ' Any other FileMode value is stored as LocalFolder, so later code sees one of the
            ' three known modes.
            FileMode = Sam.FileModes.LocalFolder
            pnlLocalFolder.Visible = True
            pnlRemoteMonitor.Visible = False
            pnlCPMFile.Visible = False
            pnlLocalFolder.Dock = DockStyle.Fill
            CurrentTrace = Nothing
            pctrTrace.BackgroundImage = Nothing
            ToolStripButtonTraceOnly.Enabled = False
            ToolStripButtonTraceSpectrogram.Enabled = False
            ToolStripButton3DSpectrogram.Enabled = False
            ToolStripButtonMonitorMap.Enabled = False
            ToolStripButtonCoverageMap.Enabled = False
            ToolStripButtonPowerVsTime.Enabled = False
            ToolStripButtonExportKML.Enabled = False
            HScrollBar1.Visible = False
            ViewMode = Sam.ViewModes.Trace
        End If
        Call SetViewMode()

    End Sub

    Private Sub SetViewMode()
        ' Re-entry guard: a call made while one is running returns at once. The Finally below
        ' resets InProcess on every exit path, so later calls are not ignored.
        Static InProcess As Boolean = False
        If InProcess = True Then Exit Sub
        InProcess = True
        Try
        newform.Hide()
        pnlMultiTraceControls.Visible = False
        timerLiveCapture.Stop()
        ' Both map modes share the map panel and Fit2Range. Only BreadcrumbMap clears the map
        ' objects, sets the draw window and shows newform, which the start of this method hides.
        If ViewMode = Sam.ViewModes.BreadcrumbMap OrElse ViewMode = Sam.ViewModes.MonitorMap Then
            pnl3DContainer.Visible = False
            pnlTraceViewer.Visible = False
            pnlBreadCrumbMapView.Visible = True
            pnlBreadCrumbMapView.Dock = DockStyle.Fill
            If ViewMode = Sam.ViewModes.BreadcrumbMap Then

                MyMaps.DeleteAllObjects()
                SetDrawWindow()
                newform.Show()

            End If
            Fit2Range()

        ElseIf ViewMode = Sam.ViewModes.PowerVsTime Then
            pnl3DContainer.Visible = False
            pnlTraceViewer.Visible = True
            pnlBreadCrumbMapView.Visible = False
            pnlTraceViewer.Dock = DockStyle.Fill
            ' Calls the resize handler directly so the trace layout matches the newly docked panel
            ' before drawing. Passing -1 to DrawCPMPowerBars draws no cursor bar.
            pnlTraceViewer_Resize(New Object, New EventArgs)
            lblTraceViewMarker.Visible = True
            DrawCPMPowerBars(-1)
        ElseIf ViewMode = Sam.ViewModes.ThreeDSpectrogram Then
            ' The 3D view needs exactly one selected file with at least one trace. Otherwise it
            ' exits early, leaving the panels and the KML button as they were.
            If lvCPMFilelist.SelectedItems.Count <> 1 Then
                InProcess = False
                Exit Sub
            End If
            pnl3DContainer.Visible = True
            pnlTraceViewer.Visible = False
            pnlBreadCrumbMapView.Visible = False
            pnl3DContainer.Dock = DockStyle.Fill
            Dim sd As Sam.CPMSweepDefinition = CType(lvCPMFilelist.SelectedItems(0).Tag, Sam.CPMSweepDefinition)
            If IsNothing(sd.Traces) Then
                InProcess = False
                Exit Sub
            End If
            If sd.Traces.Count < 1 Then
                InProcess = False
                Exit Sub
            End If
            Pwrs = LoadPowers(sd.Traces)
            DrawTraces(True)


        ElseIf ViewMode = Sam.ViewModes.TraceAndSpectrogram Then  'TraceAndSpectrogram
            pnl3DContainer.Visible = False
            pnlTraceViewer.Visible = True
            pnlBreadCrumbMapView.Visible = False
            pnlTraceViewer.Dock = DockStyle.Fill
            pnlTraceViewer_Resize(New Object, New EventArgs)
            ' Calls the list's selection handler directly to reload the selected item, then draws
            ' trace 0 and the spectrogram.
            lvCPMFilelist_SelectedIndexChanged(New Object, New EventArgs)
            DrawCPMTrace(0)
            DrawSpectrogram()

        Else
            ' Any mode not handled above becomes Trace, so ViewMode always matches the panel
            ' shown.
            ViewMode = Sam.ViewModes.Trace
            pnl3DContainer.Visible = False
            pnlTraceViewer.Visible = True
            pnlBreadCrumbMapView.Visible = False
            pnlTraceViewer.Dock = DockStyle.Fill
            pnlTraceViewer_Resize(New Object, New EventArgs)
            lvCPMFilelist_SelectedIndexChanged(New Object, New EventArgs)
            DrawCPMTrace(0)

        End If
        ' The KML export button ends up enabled only in BreadcrumbMap, which overrides the
        ' enabling done in SetFileMode.
        ToolStripButtonExportKML.Enabled = (ViewMode = Sam.ViewModes.BreadcrumbMap)
        Finally
            InProcess = False
        End Try
    End Sub


    Private Sub ToolStripButtonTraceOnly_Click(sender As Object, e As EventArgs) Handles ToolStripButtonTraceOnly.Click
        ViewMode = Sam.ViewModes.Trace
        SetViewMode()
    End Sub

    Private Sub ToolStripButton3DSpectrogram_Click(sender As Object, e As EventArgs) Handles ToolStripButton3DSpectrogram.Click
        ViewMode = Sam.ViewModes.ThreeDSpectrogram
        SetViewMode()
    End Sub

    Private Sub ToolStripButtonCoverageMap_Click(sender As Object, e As EventArgs) Handles ToolStripButtonCoverageMap.Click
        ' SetViewMode already fits the map. This handler fits it again and then shows the
        ' breadcrumb controls.
        ViewMode = Sam.ViewModes.BreadcrumbMap
        SetViewMode()
        Fit2Range()
        pnlCrumbControl.Visible = True
    End Sub

    Private Sub ToolStripButtonTraceSpectrogram_Click(sender As Object, e As EventArgs) Handles ToolStripButtonTraceSpectrogram.Click
        ViewMode = Sam.ViewModes.TraceAndSpectrogram
        SetViewMode()
    End Sub

    Private Sub ToolStripButtonMonitorMap_Click(sender As Object, e As EventArgs) Handles ToolStripButtonMonitorMap.Click
        ' Monitor markers are added after the view is set up and fitted, and the breadcrumb
        ' controls are hidden for this view.
        ViewMode = Sam.ViewModes.MonitorMap
        SetViewMode()
        Fit2Range()
        AddMonitorMarkers()
        pnlCrumbControl.Visible = False
    End Sub


End Class
