' Renders radio-measurement plots into GDI+ bitmaps and reads a timestamp out of an XML string.
' DrawTrace builds a complete spectrum chart with a grid, dB and frequency labels, markers,
' occupied-bandwidth lines, optional hold overlays taken from the module-level MaxHold, MinHold
' and MeanTrace arrays, and the live trace. AddTrace draws one more trace onto such a bitmap using
' the same layout constants, so the bitmap must have been drawn at the same size and reference
' level. DrawTrace, AddTrace and DrawMultipleTraces each overwrite the shared GraphRec and
' TraceRec, which pair the pixel plot area with its frequency and level range, so the chart drawn
' last defines them. DrawTimeChart paints straight into a PictureBox, and DrawRawTrace autoscales
' tab-separated text; Option Compare Text makes string equality such as the "UTC" test
' case-insensitive.
Option Compare Text

Imports System.Globalization
Imports System.Xml

Partial Module Sam

  ''' <summary>
  ''' Reads the year, month, day, hour, minute, second and timezone attributes of the first
  ''' TimeStamp element found anywhere in the document and returns a local DateTime. A missing
  ''' attribute keeps the current clock's component, but a present non-numeric one becomes 0,
  ''' because Integer.TryParse zeroes its output on failure.
  ''' </summary>
  Friend Function GetTimeStampFromXML(ByVal strXML As Object) As DateTime
    ' ts starts at Now, so any exception before the final assignment still returns the current
    ' time.
    Dim ts As DateTime = Now

    Dim xml As New XmlDocument
    Dim strTimezone As String = ""
    Dim yr As Integer = Now.Year
    Dim mt As Integer = Now.Month
    Dim dy As Integer = Now.Day
    Dim hr As Integer = Now.Hour
    Dim mi As Integer = Now.Minute
    Dim sc As Integer = Now.Second
    Try
      xml.LoadXml(CType(strXML, String))
      Dim myXmlNodeList As XmlNodeList

      ' The "//" path searches the whole document, and Item(0) returns Nothing for an empty list,
      ' so a missing attribute is skipped instead of throwing.
      myXmlNodeList = xml.SelectNodes("//TimeStamp/@year")
      If Not IsNothing(myXmlNodeList.Item(0)) Then
        Integer.TryParse(myXmlNodeList.Item(0).Value, yr)
      End If

      myXmlNodeList = xml.SelectNodes("//TimeStamp/@month")
      If Not IsNothing(myXmlNodeList.Item(0)) Then
        Integer.TryParse(myXmlNodeList.Item(0).Value, mt)
      End If
      myXmlNodeList = xml.SelectNodes("//TimeStamp/@day")
      If Not IsNothing(myXmlNodeList.Item(0)) Then
        Integer.TryParse(myXmlNodeList.Item(0).Value, dy)
      End If

      myXmlNodeList = xml.SelectNodes("//TimeStamp/@hour")
      If Not IsNothing(myXmlNodeList.Item(0)) Then
        Integer.TryParse(myXmlNodeList.Item(0).Value, hr)
      End If

      myXmlNodeList = xml.SelectNodes("//TimeStamp/@minute")
      If Not IsNothing(myXmlNodeList.Item(0)) Then
        Integer.TryParse(myXmlNodeList.Item(0).Value, mi)
      End If

      myXmlNodeList = xml.SelectNodes("//TimeStamp/@second")
      If Not IsNothing(myXmlNodeList.Item(0)) Then
        Integer.TryParse(myXmlNodeList.Item(0).Value, sc)
      End If

      myXmlNodeList = xml.SelectNodes("//TimeStamp/@timezone")
      If Not IsNothing(myXmlNodeList.Item(0)) Then
        strTimezone = myXmlNodeList.Item(0).Value.Trim
      End If

      ' DateSerial and TimeSerial normalise out-of-range parts, for example month 13 rolling into
      ' January of the next year. The combined text is then parsed back in the current culture,
      ' and if that parse fails ts becomes DateTime.MinValue.
      DateTime.TryParse(CStr(DateSerial(yr, mt, dy)) & " " & CStr(TimeSerial(hr, mi, sc)), ts)
      If strTimezone = "UTC" Then
        ' SpecifyKind only relabels the value as UTC without shifting it, and ToLocalTime then
        ' converts it to the machine's zone. Without a UTC attribute the values are taken as
        ' already local.
        ts = DateTime.SpecifyKind(ts, DateTimeKind.Utc).ToLocalTime
      End If
      Return ts
    Catch ex As Exception
      ' Malformed XML or a non-string argument ends up here, and the error is only written to the
      ' console.
      Console.WriteLine("{0} - {1}", Reflection.MethodBase.GetCurrentMethod(), ex.Message)
    End Try
    Return ts
  End Function

  ''' <summary>
  ''' Plots the first Count values of pnts as a yellow line, one pixel per sample, with the highest
  ''' index at the right edge and older samples moving left. The level axis is autoscaled to the
  ''' data range plus a 20% margin, and the result becomes Target's background image.
  ''' </summary>
  Friend Sub DrawTimeChart(ByVal pnts() As Single, ByVal Count As Integer, ByVal Width As Integer, ByVal Height As Integer, ByRef Target As PictureBox)
    If Height < 10 Then Exit Sub
    If Width < 10 Then Exit Sub
    If Count < 2 Then Exit Sub

    Dim MaxLevel As Single = Single.MinValue
    Dim MinLevel As Single = Single.MaxValue
    Dim MeanLevel As Single = 0
    For i As Integer = 0 To Count - 1
      If pnts(i) > MaxLevel Then MaxLevel = pnts(i)
      If pnts(i) < MinLevel Then MinLevel = pnts(i)
      MeanLevel += pnts(i)
    Next
    ' Mean over exactly Count samples, so Count must not exceed the length of pnts.
    MeanLevel = MeanLevel / Count

    Dim draw As New Bitmap(Width, Height)
    Dim gr As Graphics = Graphics.FromImage(draw)
    gr.Clear(Color.Black)
    Dim gridfont As New Font("Arial", 9)
    Dim penTrace As New Pen(Color.Yellow)
    Dim penGrid As New Pen(Color.Gray)

    Dim y As Single = 0.0!
    Dim y_old As Single = 999.0!
    Dim x As Integer = 0
    ' Layout: an 8 px top margin with 30 px of the height reserved for the margin and the bottom
    ' labels, 48 px on the left for level labels and 4 px on the right.
    Dim height_axis As Integer = Height - 30
    Dim start_y As Integer = 8
    Dim start_x As Integer = 48
    Dim width_axis As Integer = Width - start_x - 4

    Dim AxisFormat As New StringFormat
    AxisFormat.Alignment = StringAlignment.Far
    Dim LabelFormat As New StringFormat
    LabelFormat.Alignment = StringAlignment.Center
    ' Draws 11 lines that split the plot into ten bands. Integer division is applied after the
    ' multiply, so Height 230 gives lines at 8, 28, …, 208.
    For i As Integer = 0 To 10
      y = start_y + i * height_axis \ 10
      gr.DrawLine(penGrid, start_x, y, start_x + width_axis, y)
    Next
    For i As Integer = 0 To 10
      x = start_x + i * width_axis \ 10
      gr.DrawLine(penGrid, x, start_y, x, start_y + height_axis)
    Next
    Dim TextSize As SizeF = gr.MeasureString("0", gridfont)
    ' first_y lifts each label by about half a text height so it is centred on its grid line.
    Dim first_y As Integer = CInt(TextSize.Height / 2 - 1)
    TextSize = gr.MeasureString("0", gridfont)
    ' act_y is the minimum spacing between labels. With a 15 px text height, act_y is 19 and
    ' height_axis 100 gives a 10 px pitch, so only every other label is drawn.
    Dim act_y As Integer = CInt(TextSize.Height + 4)
    ' Adds 20% of the range above and below. For Max 10 and Min 0 this gives Upper 12 and Under
    ' -2, with labels stepping down by 1.4 from 12.0.
    Dim UpperLevel As Single = MaxLevel + Math.Abs(0.2 * (MaxLevel - MinLevel))
    Dim UnderLevel As Single = MinLevel - Math.Abs(0.2 * (MaxLevel - MinLevel))
    Dim fy_step As Single = (UpperLevel - UnderLevel) / 10
    Dim last_y As Single = -90
    For i As Integer = 0 To 10
      y = start_y + i * height_axis \ 10 - first_y
      If y > last_y + act_y Then
        ' Labels are right-aligned so they end 2 px left of the plot frame.
        gr.DrawString((UpperLevel - i * fy_step).ToString("#0.0"), gridfont, Brushes.White, CSng(start_x - 2), y, AxisFormat)
        last_y = y
      End If
    Next

    Dim strMaxLevel = "Max:" + MaxLevel.ToString("F3")
    Dim strMinLevel = "Min:" + MinLevel.ToString("F3")
    Dim strMeanLevel = "Mean:" + MeanLevel.ToString("F3")
    TextSize = gr.MeasureString(strMaxLevel, gridfont)
    Dim dx_MaxLevel As Integer = CInt(TextSize.Width)
    TextSize = gr.MeasureString(strMeanLevel, gridfont)
    Dim dx_MeanLevel As Integer = CInt(TextSize.Width)
    TextSize = gr.MeasureString(strMinLevel, gridfont)
    Dim dx_MinLevel As Integer = CInt(TextSize.Width)
    ' Chooses how many statistics fit across the width. All three need 1.2 times their summed
    ' widths; otherwise Max goes at the left and Mean right-aligned; failing that, only Mean is
    ' shown, centred.
    If Width > 1.2 * (dx_MaxLevel + dx_MeanLevel + dx_MinLevel) Then
      gr.DrawString(strMinLevel, gridfont, Brushes.White, start_x, CSng(start_y + height_axis + 2))
      gr.DrawString(strMaxLevel, gridfont, Brushes.White, CSng(start_x + width_axis), CSng(start_y + height_axis + 2), AxisFormat)
      gr.DrawString(strMeanLevel, gridfont, Brushes.White, CSng(start_x + width_axis \ 2), CSng(start_y + height_axis + 2), LabelFormat)
    ElseIf Width > 1.2 * (dx_MaxLevel + dx_MeanLevel) Then
      gr.DrawString(strMaxLevel, gridfont, Brushes.White, start_x, CSng(start_y + height_axis + 2))
      gr.DrawString(strMeanLevel, gridfont, Brushes.White, CSng(start_x + width_axis), CSng(start_y + height_axis + 2), AxisFormat)
    Else
      gr.DrawString(strMeanLevel, gridfont, Brushes.White, CSng(start_x + width_axis \ 2), CSng(start_y + height_axis + 2), LabelFormat)
    End If


    penTrace.Color = Color.Yellow
    ' last_x is decremented before each sample is placed, so the newest sample sits one pixel
    ' inside the right frame.
    Dim last_x As Integer = start_x + width_axis
    For i As Integer = Count - 1 To 0 Step -1
      last_x -= 1
      ' Linear map that puts UpperLevel at start_y and UnderLevel at the bottom of the plot.
      y = start_y + height_axis * (UpperLevel - pnts(i)) / (UpperLevel - UnderLevel)
      ' Clamps the point to one pixel inside the frame, so values outside the scale draw along the
      ' border.
      If y <= start_y Then y = start_y + 1
      If y >= start_y + height_axis Then y = start_y + height_axis - 1
      ' The 999 sentinel marks that there is no previous point yet, so the first sample draws no
      ' segment.
      If y_old <> 999.0! Then gr.DrawLine(penTrace, CSng(x), y_old, CSng(last_x), y)
      y_old = y
      x = last_x
      ' Stops at the left frame, so samples older than width_axis pixels are not drawn.
      If last_x <= start_x Then Exit For
    Next
    ' A copy is handed to the control so the local bitmap can be disposed right after, and
    ' DoEvents lets the control repaint at once.
    Target.BackgroundImage = CType(draw.Clone, Image)
    System.Windows.Forms.Application.DoEvents()
    draw.Dispose()
    gr.Dispose()
    AxisFormat.Dispose()
    LabelFormat.Dispose()
    gridfont.Dispose()
    penTrace.Dispose()
    penGrid.Dispose()

  End Sub

  ''' <summary>
  ''' Draws a spectrum chart at a fixed 10 dB per division downward from Trace.RefLevel. The data
  ''' trace is drawn last so it sits on top of the hold overlays. Sizes under 10 px return a blank
  ''' 10×10 bitmap, and the caller owns the returned bitmap.
  ''' </summary>
  Friend Function DrawTrace(ByVal Trace As TraceDescription, ByVal Width As Integer, ByVal Height As Integer, ByVal TraceColor As Color, Optional ByVal bMax As Boolean = False, Optional ByVal bMin As Boolean = False, Optional ByVal bMean As Boolean = False) As Bitmap

    If Height < 10 Then Return New Bitmap(10, 10)
    If Width < 10 Then Return New Bitmap(10, 10)

    Dim draw As New Bitmap(Width, Height)
    Dim gr As Graphics = Graphics.FromImage(draw)
    gr.Clear(Color.Black)

    Dim dB_PerStep As Integer = 10
    Dim gridfont As New Font("Arial", 9)
    Dim start_str As String = FormatFrequency(Trace.StartFreq)
    Dim stop_str As String = FormatFrequency(Trace.StopFreq)
    Dim center_str As String = FormatFrequency(Trace.CenterFreq)
    ' The ten divisions span 100 dB, so a RefLevel of -20 puts the bottom of the chart at -120.
    Dim UnderLevel As Single = Trace.RefLevel - dB_PerStep * 10
    Dim penTrace As New Pen(Color.Yellow)
    Dim penGrid As New Pen(Color.Gray)

    Dim y As Single = 0.0!
    Dim y_old As Single = 999.0!
    Dim x_old As Integer = 0
    Dim x_new As Integer
    Dim height_axis As Integer = Height - 30
    Dim start_y As Integer = 8
    Dim start_x As Integer = 48
    ' The right margin is 24 px here; AddTrace and DrawMultipleTraces repeat this exact geometry
    ' so their points line up.
    Dim width_axis As Integer = Width - start_x - 24

    GraphRec = New Rectangle(start_x, start_y, width_axis, height_axis)
    ' The rectangle's Y is the top level (RefLevel) and its Height is the 100 dB span measured
    ' downward, not a standard top-left rectangle.
    TraceRec = New RectangleF(Trace.StartFreq, Trace.RefLevel, Trace.StopFreq - Trace.StartFreq, Trace.RefLevel - UnderLevel)

    Dim AxisFormat As New StringFormat
    AxisFormat.Alignment = StringAlignment.Far
    Dim LabelFormat As New StringFormat
    LabelFormat.Alignment = StringAlignment.Center
    For i As Integer = 0 To 10
      y = start_y + i * height_axis \ 10
      gr.DrawLine(penGrid, start_x, y, start_x + width_axis, y)
    Next
    For i As Integer = 0 To 10
      x_old = start_x + i * width_axis \ 10
      gr.DrawLine(penGrid, x_old, start_y, x_old, start_y + height_axis)
    Next
    Dim TextSize As SizeF = gr.MeasureString("0", gridfont)
    Dim first_y As Integer = CInt(TextSize.Height / 2 - 1)
    TextSize = gr.MeasureString("0", gridfont)
    Dim act_y As Integer = CInt(TextSize.Height + 4)
    Dim last_y As Integer = -90
    For i As Integer = 0 To 10
      y = start_y + i * height_axis \ 10 - first_y
      If y > last_y + act_y Then
        ' Formats labels with the module's ci culture and right-aligns them on the frame's left
        ' edge.
        gr.DrawString((Trace.RefLevel - i * dB_PerStep).ToString("#0.0", ci), gridfont, Brushes.White, start_x, y, AxisFormat)
        last_y = CInt(y)
      End If
    Next


    TextSize = gr.MeasureString(start_str, gridfont)
    Dim dx_left As Integer = CInt(TextSize.Width)
    TextSize = gr.MeasureString(stop_str, gridfont)
    Dim dx_right As Integer = CInt(TextSize.Width)
    TextSize = gr.MeasureString(center_str, gridfont)
    Dim dx_center As Integer = CInt(TextSize.Width)
    If Width > 1.2 * (dx_left + dx_right + dx_center) Then
      gr.DrawString(start_str, gridfont, Brushes.White, start_x, CSng(start_y + height_axis + 2))
      gr.DrawString(stop_str, gridfont, Brushes.White, start_x + width_axis, CSng(start_y + height_axis + 2), AxisFormat)
      gr.DrawString(center_str, gridfont, Brushes.White, start_x + width_axis \ 2, CSng(start_y + height_axis + 2), LabelFormat)
    ElseIf Width > 1.2 * (dx_left + dx_right) Then
      gr.DrawString(start_str, gridfont, Brushes.White, start_x, CSng(start_y + height_axis + 2))
      gr.DrawString(stop_str, gridfont, Brushes.White, start_x + width_axis, CSng(start_y + height_axis + 2), AxisFormat)
    Else
      gr.DrawString(center_str, gridfont, Brushes.White, start_x + width_axis \ 2, CSng(start_y + height_axis + 2), LabelFormat)
    End If

    ' The span check prevents division by zero. Example: with start 100 MHz, stop 200 MHz, Marker
    ' 150 MHz and width_axis 400, the line falls at x = 48 + 200 = 248.
    If Trace.Marker <> NoMarker AndAlso Trace.StopFreq > Trace.StartFreq Then
      penGrid.Color = Color.Lime
      x_old = CInt(start_x + (Trace.Marker - Trace.StartFreq) / (Trace.StopFreq - Trace.StartFreq) * width_axis)
      gr.DrawLine(penGrid, x_old, start_y, x_old, start_y + height_axis)
      If Trace.DeltaMarker <> NoMarker Then
        penGrid.Color = Color.Cyan
        ' DeltaMarker is an offset from Marker, not an absolute frequency.
        x_new = CInt(start_x + (Trace.Marker + Trace.DeltaMarker - Trace.StartFreq) / (Trace.StopFreq - Trace.StartFreq) * width_axis)
        gr.DrawLine(penGrid, x_new, start_y, x_new, start_y + height_axis)
      End If
    End If

    If Trace.StopFreq > Trace.StartFreq Then
      Dim pen As New Pen(Brushes.Brown, 1)
      ' The custom dash pattern is 4 on, 2 off, 1 on and 3 off, in pen-width units. The OBW
      ' positions are not clamped, so lines for frequencies outside the span fall outside the
      ' plot.
      pen.DashPattern = New Single() {4.0F, 2.0F, 1.0F, 3.0F}
      pen.DashStyle = Drawing2D.DashStyle.Custom
      x_old = CInt(start_x + (Trace.OBWStartFreq - Trace.StartFreq) / (Trace.StopFreq - Trace.StartFreq) * width_axis)
      gr.DrawLine(pen, x_old, start_y, x_old, start_y + height_axis)
      x_old = CInt(start_x + (Trace.OBWStopFreq - Trace.StartFreq) / (Trace.StopFreq - Trace.StartFreq) * width_axis)
      gr.DrawLine(pen, x_old, start_y, x_old, start_y + height_axis)
    End If

    ' Each hold array is stretched across the full width whatever its length. A one-element array
    ' runs no iterations, so Length - 1 is never a zero divisor.
    If bMax AndAlso Not IsNothing(MaxHold) AndAlso MaxHold.Length > 0 Then
      penTrace.Color = Color.LightBlue
      For i As Integer = 0 To MaxHold.Length - 2
        x_new = start_x + i * width_axis \ (MaxHold.Length - 1)
        y = start_y + height_axis * (Trace.RefLevel - MaxHold(i)) / (Trace.RefLevel - UnderLevel)
        If y <= start_y Then y = start_y + 1
        If y >= start_y + height_axis Then y = start_y + height_axis - 1
        ' Uses i > 0 instead of the y_old sentinel because x_old and y_old still hold values from
        ' the grid and earlier overlays.
        If i > 0 Then gr.DrawLine(penTrace, x_old, y_old, x_new, y)
        y_old = y
        x_old = x_new
      Next
    End If

    If bMin AndAlso Not IsNothing(MinHold) AndAlso MinHold.Length > 0 Then
      penTrace.Color = Color.LightGreen
      For i As Integer = 0 To MinHold.Length - 2
        x_new = start_x + i * width_axis \ (MinHold.Length - 1)
        y = start_y + height_axis * (Trace.RefLevel - MinHold(i)) / (Trace.RefLevel - UnderLevel)
        If y <= start_y Then y = start_y + 1
        If y >= start_y + height_axis Then y = start_y + height_axis - 1
        If i > 0 Then gr.DrawLine(penTrace, x_old, y_old, x_new, y)
        y_old = y
        x_old = x_new
      Next
    End If

    If bMean AndAlso Not IsNothing(MeanTrace) AndAlso MeanTrace.Length > 0 Then
      penTrace.Color = Color.PaleVioletRed
      For i As Integer = 0 To MeanTrace.Length - 2
        x_new = start_x + i * width_axis \ (MeanTrace.Length - 1)
        y = start_y + height_axis * (Trace.RefLevel - MeanTrace(i)) / (Trace.RefLevel - UnderLevel)
        If y <= start_y Then y = start_y + 1
        If y >= start_y + height_axis Then y = start_y + height_axis - 1
        If i > 0 Then gr.DrawLine(penTrace, x_old, y_old, x_new, y)
        y_old = y
        x_old = x_new
      Next
    End If

    ' No length check is needed: an empty or single-element DataArray runs no iterations.
    If Not IsNothing(Trace.DataArray) Then
      penTrace.Color = TraceColor
      For i As Integer = 0 To Trace.DataArray.Length - 2
        x_new = start_x + i * width_axis \ (Trace.DataArray.Length - 1)
        ' With RefLevel -20, a value of -70 and height_axis 200, y = 8 + 200 × 50 / 100 = 108, the
        ' middle of the plot.
        y = start_y + CSng(height_axis * (Trace.RefLevel - Trace.DataArray(i)) / (Trace.RefLevel - UnderLevel))
        If y <= start_y Then y = start_y + 1.0!
        If y >= start_y + height_axis Then y = start_y + height_axis - 1
        If i > 0 Then gr.DrawLine(penTrace, x_old, y_old, x_new, y)
        y_old = y
        x_old = x_new
      Next
    End If

    AxisFormat.Dispose()
    LabelFormat.Dispose()
    gridfont.Dispose()
    gr.Dispose()
    penTrace.Dispose()
    penGrid.Dispose()
    Return draw
  End Function

  ''' <summary>
  ''' Draws onto bmp in place and returns the same object without clearing or relabelling it.
  ''' Trace.RefLevel must match the one used for the existing grid, or the line will not match the
  ''' level labels.
  ''' </summary>
  Friend Function AddTrace(ByVal Trace As TraceDescription, ByVal bmp As Bitmap, ByVal PenColor As Color) As Bitmap
    Dim gr As Graphics = Graphics.FromImage(bmp)
    Dim penTrace As New Pen(Color.Yellow)
    Dim y As Single
    Dim y_old As Single = 999.0!
    Dim x_old As Integer = 0
    Dim x As Integer
    Dim dB_PerStep As Integer = 10
    Dim UnderLevel As Single = Trace.RefLevel - dB_PerStep * 10
    Dim height_axis As Integer = bmp.Height - 30
    Dim start_y As Integer = 8
    Dim start_x As Integer = 48
    Dim width_axis As Integer = bmp.Width - start_x - 24

    ' Overwrites the shared rectangles with this bitmap's geometry.
    GraphRec = New Rectangle(start_x, start_y, width_axis, height_axis)
    TraceRec = New RectangleF(Trace.StartFreq, Trace.RefLevel, Trace.StopFreq - Trace.StartFreq, Trace.RefLevel - UnderLevel)

    If Not IsNothing(Trace.DataArray) Then
      penTrace.Color = PenColor
      For i As Integer = 0 To Trace.DataArray.Length - 2
        x = start_x + i * width_axis \ (Trace.DataArray.Length - 1)
        y = start_y + CSng(height_axis * (Trace.RefLevel - Trace.DataArray(i)) / (Trace.RefLevel - UnderLevel))
        If y <= start_y Then y = start_y + 1.0!
        If y >= start_y + height_axis Then y = start_y + height_axis - 1.0!
        If i > 0 Then gr.DrawLine(penTrace, x_old, y_old, x, y)
        y_old = y
        x_old = x
      Next
    End If
    gr.Dispose()
    penTrace.Dispose()
    Return bmp
  End Function

  ''' <summary>
  ''' Parses tab-separated amplitudes and draws them on an unlabelled 10-division grid, with 8 px
  ''' side margins and the top level derived from the largest value.
  ''' </summary>
  Friend Function DrawRawTrace(ByVal Trace As String, ByVal Width As Integer, ByVal Height As Integer) As Bitmap
    If Height < 10 Then Return New Bitmap(10, 10)
    If Width < 10 Then Return New Bitmap(10, 10)

    Dim draw As New Bitmap(Width, Height)
    Dim gr As Graphics = Graphics.FromImage(draw)
    gr.Clear(Color.Black)
    Dim vals() As String = Trace.Split(CChar(vbTab))
    Dim TraceAmpl(vals.Length - 1) As Single
    Dim MaxLevel As Single = -200.0!
    For i As Integer = 0 To vals.Length - 1
      ' Unparsable fields become 0 because TryParse zeroes its output. MaxLevel starts at -200, so
      ' data lying entirely below that still scales from -200.
      Single.TryParse(vals(i), NumberStyles.Any, ci, TraceAmpl(i))
      If TraceAmpl(i) > MaxLevel Then MaxLevel = TraceAmpl(i)
    Next
    ' The \ operator rounds MaxLevel to a whole number and then truncates toward zero. For -47.3:
    ' -47 \ 10 = -4, so RefLevel = -20 and UnderLevel = -120.
    Dim RefLevel As Integer = CInt(10 * (MaxLevel \ 10 + 2))
    Dim UnderLevel As Single = RefLevel - 100

    Dim penTrace As New Pen(Color.Yellow)
    Dim penGrid As New Pen(Color.Gray)
    Dim y As Single = 0.0!
    Dim y_old As Single = 999.0!
    Dim x_old As Integer = 0
    Dim x As Integer
    Dim height_axis As Integer = Height - 30
    Dim start_y As Integer = 8
    Dim start_x As Integer = 8
    Dim width_axis As Integer = Width - 2 * start_x

    For i As Integer = 0 To 10
      y = start_y + i * height_axis \ 10
      gr.DrawLine(penGrid, start_x, y, start_x + width_axis, y)
    Next
    For i As Integer = 0 To 10
      x_old = start_x + i * width_axis \ 10
      gr.DrawLine(penGrid, x_old, start_y, x_old, start_y + height_axis)
    Next
    For i As Integer = 1 To TraceAmpl.Length - 2
      x = start_x + i * width_axis \ (TraceAmpl.Length - 1)
      y = start_y + height_axis * (RefLevel - TraceAmpl(i)) / (RefLevel - UnderLevel)
      If y <= start_y Then y = start_y + 1
      If y >= start_y + height_axis Then y = CSng(start_y + height_axis - 1)
      ' Any clamped y is far below 999, so the sentinel only suppresses the segment leading into
      ' the first plotted point.
      If y_old < 999.0! Then gr.DrawLine(penTrace, x_old, y_old, x, y)
      y_old = y
      x_old = x
    Next
    gr.Dispose()
    penTrace.Dispose()
    penGrid.Dispose()
    Return draw
  End Function

  ''' <summary>
  ''' Overlays the sweeps stored as delimited strings in Sweeps.Traces on the same chart layout as
  ''' DrawTrace. Index -1 draws every sweep; any other Index draws up to five sweeps centred on it,
  ''' clipped to the list bounds.
  ''' </summary>
  Friend Function DrawMultipleTraces(ByRef Sweeps As CPMSweepDefinition, ByVal Width As Integer, ByVal Height As Integer, ByVal Index As Integer) As Bitmap
    Dim draw As New Bitmap(Width, Height)
    Dim gr As Graphics = Graphics.FromImage(draw)
    gr.Clear(Color.Black)
    Dim dB_PerStep As Integer = 10
    Dim gridfont As New Font("Arial", 9)
    Dim start_str As String = FormatFrequency(CLng(Sweeps.StartFreq))
    Dim stop_str As String = FormatFrequency(CLng(Sweeps.StopFreq))
    Dim center_str As String = FormatFrequency(CLng((Sweeps.StartFreq + Sweeps.StopFreq) / 2))
    Dim UnderLevel As Single = Sweeps.RefLevel - dB_PerStep * 10
    ' Alpha falls as the sweep count grows so overlapping sweeps build up brightness. One sweep is
    ' opaque at 255, and 100 sweeps give 20 + 235 × 0.01^0.35 ≈ 67. The total count is used even
    ' when only five sweeps are drawn.
    Dim penTrace As New Pen(Color.FromArgb(CInt(20 + 235 * (1 / Sweeps.Traces.Count) ^ 0.35), 255, 255, 0))
    Dim penGrid As New Pen(Color.Gray)
    Dim y As Single = 0.0!
    Dim y_old As Single = 999.0!
    Dim x_old As Integer = 0
    Dim x As Integer
    Dim height_axis As Integer = Height - 30
    Dim start_y As Integer = 8
    Dim start_x As Integer = 48
    Dim width_axis As Integer = Width - start_x - 24

    GraphRec = New Rectangle(start_x, start_y, width_axis, height_axis)
    TraceRec = New RectangleF(Sweeps.StartFreq, Sweeps.RefLevel, Sweeps.StopFreq - Sweeps.StartFreq, Sweeps.RefLevel - UnderLevel)

    Dim AxisFormat As New StringFormat
    AxisFormat.Alignment = StringAlignment.Far
    Dim LabelFormat As New StringFormat
    LabelFormat.Alignment = StringAlignment.Center
    For i As Integer = 0 To 10
      y = start_y + i * height_axis \ 10
      gr.DrawLine(penGrid, start_x, y, start_x + width_axis, y)
    Next
    For i As Integer = 0 To 10
      x_old = start_x + i * width_axis \ 10
      gr.DrawLine(penGrid, x_old, start_y, x_old, start_y + height_axis)
    Next

    Dim TextSize As SizeF = gr.MeasureString("0", gridfont)
    Dim first_y As Integer = CInt(TextSize.Height / 2 - 1)
    TextSize = gr.MeasureString("0", gridfont)
    Dim act_y As Integer = CInt(TextSize.Height + 4)
    Dim last_y As Integer = -90
    For i As Integer = 0 To 10
      y = start_y + i * height_axis \ 10 - first_y
      If y > last_y + act_y Then
        gr.DrawString((Sweeps.RefLevel - i * dB_PerStep).ToString("#0.0"), gridfont, Brushes.White, CSng(start_x), y, AxisFormat)
        last_y = CInt(y)
      End If
    Next

    TextSize = gr.MeasureString(start_str, gridfont)
    Dim dx_left As Integer = CInt(TextSize.Width)
    TextSize = gr.MeasureString(stop_str, gridfont)
    Dim dx_right As Integer = CInt(TextSize.Width)
    TextSize = gr.MeasureString(center_str, gridfont)
    Dim dx_center As Integer = CInt(TextSize.Width)
    If Width > 1.2 * (dx_left + dx_right + dx_center) Then
      gr.DrawString(start_str, gridfont, Brushes.White, start_x, CSng(start_y + height_axis + 2))
      gr.DrawString(stop_str, gridfont, Brushes.White, CSng(start_x + width_axis), CSng(start_y + height_axis + 2), AxisFormat)
      gr.DrawString(center_str, gridfont, Brushes.White, start_x + width_axis \ 2, CSng(start_y + height_axis + 2), LabelFormat)
    ElseIf Width > 1.2 * (dx_left + dx_right) Then
      gr.DrawString(start_str, gridfont, Brushes.White, start_x, CSng(start_y + height_axis + 2))
      gr.DrawString(stop_str, gridfont, Brushes.White, CSng(start_x + width_axis), CSng(start_y + height_axis + 2), AxisFormat)
    Else
      gr.DrawString(center_str, gridfont, Brushes.White, CSng(start_x + width_axis \ 2), CSng(start_y + height_axis + 2), LabelFormat)
    End If

    Dim SweepStart As Integer = 0
    Dim SweepStop As Integer = Sweeps.Traces.Count - 1
    If Index = -1 Then
      SweepStart = 0
      SweepStop = Sweeps.Traces.Count - 1
    Else
      ' With 10 sweeps, Index 1 draws sweeps 0 to 3 and Index 9 draws sweeps 7 to 9.
      SweepStart = Math.Max(Index - 2, 0)
      SweepStop = Math.Min(Index + 2, Sweeps.Traces.Count - 1)
    End If
    For s As Integer = SweepStart To SweepStop
      Dim vals() As String = Sweeps.Traces(s).Split(CPM_Delimiter)
      Dim TraceAmpl(vals.Length - 1) As Single
      For i As Integer = 0 To vals.Length - 1
        ' Uses the module-level style and cinv settings, and fields that fail to parse become 0.
        Single.TryParse(vals(i), style, cinv, TraceAmpl(i))
      Next

      ' Resetting the sentinel for each sweep stops a line from joining the end of one sweep to
      ' the start of the next.
      y_old = 999.0!
      For i As Integer = 0 To TraceAmpl.Length - 2
        x = start_x + i * width_axis \ (TraceAmpl.Length - 1)
        y = start_y + height_axis * (Sweeps.RefLevel - TraceAmpl(i)) / (Sweeps.RefLevel - UnderLevel)
        If y <= start_y Then y = start_y + 1
        If y >= start_y + height_axis Then y = start_y + height_axis - 1
        If y_old < 999.0! Then gr.DrawLine(penTrace, x_old, y_old, x, y)
        y_old = y
        x_old = x
      Next
    Next
    AxisFormat.Dispose()
    LabelFormat.Dispose()
    gridfont.Dispose()
    gr.Dispose()
    penTrace.Dispose()
    penGrid.Dispose()
    Return draw
  End Function

End Module
