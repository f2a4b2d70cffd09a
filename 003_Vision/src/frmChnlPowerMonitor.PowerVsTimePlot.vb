' Renders one channel's power-versus-time trace as a bitmap tile and copies it onto a supplied
' Graphics for the on-screen grid, the expanded view, the printer or an image file. DrawPvT reads
' the PowerTag stored on each row's channel-power subitem, so the vertical scale comes from the
' extremes of all channels while only the trace of ChnlIndex is drawn. saveRSSI2file calls DrawPvT
' with the File destination on a bitmap of RSSIFileWidth by RSSIFileHeight, the same size DrawPvT
' uses for that case. SetSaveFilename picks the .cpm log name, writes its header and then resets
' OutputPath to that file's folder. The other members format and parse frequencies, draw list
' cells, track column widths, query a license and answer the add-channel dialog's events.
Option Compare Text

Imports System.IO

Partial Public Class frmChnlPowerMonitor
	Inherits System.Windows.Forms.Form




	''' <summary>
	''' Builds the tile in a private bitmap and copies it to g at this channel's grid cell, so g
	''' only ever receives a finished tile; the grid layout computed first is replaced for each
	''' non-screen destination.
	''' </summary>
	Friend Sub DrawPvT(ByRef g As Drawing.Graphics, ChnlIndex As Integer, RefLevel As Single, dBmPerDiv As Integer, Annotation As String, HighMask As String, LowMask As String, Destination As ImageDestination)
		g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
		g.CompositingMode = Drawing2D.CompositingMode.SourceCopy	 'Critical for drawing semi-transparent RBW filters.
		If Type.GetType("Mono.Runtime") IsNot Nothing Then g.CompositingMode = Drawing2D.CompositingMode.SourceOver	 'Mono only: libgdiplus clears the rest of the target under SourceCopy; the tile is opaque.
		g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

		' Columns are the square root of the channel count rounded up, e.g. 5 channels gives
		' floor(2.236 + 0.999999999) = 3, and 9 gives exactly 3; counts below the length of Cols
		' use that table instead, indexed by count minus one.
		Dim NumCols As Integer = Math.Floor(Math.Sqrt(blvChannelList.Items.Count) + 0.999999999)
		If blvChannelList.Items.Count < Cols.Length Then
			NumCols = Cols(blvChannelList.Items.Count - 1)
		End If
		' Rows round up, so 5 channels in 3 columns need 2 rows; the free client height is then
		' shared among them.
		Dim NumRows As Integer = Math.Ceiling(blvChannelList.Items.Count / NumCols)
		Dim ImgWidth As Integer = ClientSize.Width \ NumCols
		Dim BannerHeight As Integer = Panel1.Height					'Leave room for tuningtable buttons.
		Dim ImgHeight As Integer = (ClientSize.Height - BannerHeight - StatusStrip1.Height - hscrollPvT.Height) \ NumRows

		'----------------------------------------------------------------------------------------------------------------------------------
		'----------------------------------------- Special cases for saving to file and drawing to the printer ----------------------------
		'----------------------------------------------------------------------------------------------------------------------------------
		If Destination = ImageDestination.Expanded Then
			' The expanded view is one tile as wide as the first picture box and as tall as the
			' tallest of the three.
			NumCols = 1
			NumRows = 1
			ImgWidth = pctrExplodeImage1.Width
			ImgHeight = Math.Max(pctrExplodeImage1.Height, Math.Max(pctrExplodeImage2.Height, pctrExplodeImage3.Height))
		End If

		' Printed pages use fixed 400 by 240 tiles, two per row, under an 80-pixel banner.
		If Destination = ImageDestination.Printer Then
			BannerHeight = 80
			ImgWidth = 400
			ImgHeight = 240
			NumCols = 2
			NumRows = Math.Ceiling(blvChannelList.Items.Count / NumCols)
		End If

		' A file image is a single tile of the configured file size, later placed at the origin.
		If Destination = ImageDestination.File Then
			BannerHeight = 80
			ImgWidth = RSSIFileWidth
			ImgHeight = RSSIFileHeight
			NumCols = 1
			NumRows = 1
		End If
		If iRSSIValue = RSSIValue.Average Then
			Annotation &= " (Channel Power)"
			RefLevel += 20.0F
		Else
			Annotation &= " (Peak Power)"
		End If

		' Stops before any bitmap or pen exists when the layout leaves no height for a row.
		If ImgHeight <= 0 Then Exit Sub
		Dim bmp As New Bitmap(ImgWidth, ImgHeight, Drawing.Imaging.PixelFormat.Format32bppArgb)
		Dim g2 As Graphics = Graphics.FromImage(bmp)

		Dim FontBrush As New SolidBrush(Color.White)
		Dim fontFont As New Font("Arial", 9.0F)
		Dim TracePen As New Pen(Color.Yellow)
		Dim LinePen As New Pen(Color.Gray)

		' Printer and file output use black on white; the screen uses a dark grey tile with a
		' black plot area.
		If Destination = ImageDestination.Printer OrElse Destination = ImageDestination.File Then
			FontBrush.Color = Color.Black
			g2.Clear(Color.White)
			TracePen.Color = Color.Black
			LinePen.Color = Color.LightGray
		Else
			g2.Clear(Color.FromArgb(255, 35, 35, 35))
		End If

		Dim MinLevel As Single = RefLevel - (dBmPerDiv * 10)
		' Scans every row, not only ChnlIndex, so all tiles share one vertical scale; if no row
		' changes either extreme, nothing below is drawn.
		Dim MaxRBWPower As Single = Single.MinValue
		Dim MinRBWPower As Single = Single.MaxValue
		For Each item As ComponentOwl.BetterListView.BetterListViewItem In blvChannelList.Items
			Dim PwrTag As CPM_Module.PowerTag = item.SubItems(bcolChannelPower.DisplayIndex).Tag
			If PwrTag.MaxPower > MaxRBWPower Then
				MaxRBWPower = PwrTag.MaxPower
			End If
			If PwrTag.MinPower < MinRBWPower Then
				MinRBWPower = PwrTag.MinPower
			End If
		Next
		If MaxRBWPower <> Single.MinValue AndAlso MinRBWPower <> Single.MaxValue Then
			' Rounds up to a multiple of ten above the peak: -37.6 becomes -38, -38 \ 10 = -3, -3
			' + 1.4 = -1.6, CInt gives -2, so RefLevel is -20.
			RefLevel = 10 * CInt((CLng(MaxRBWPower) \ 10) + 1.4)
			' Rounds down below the minimum: -82.3 becomes -82, \ 10 gives -8, -8 - 1.5 = -9.5,
			' and CInt rounds halves to even, so -10 and MinLevel is -100.
			MinLevel = 10 * CInt((CLng(MinRBWPower) \ 10) - 1.5)
			' Both limits are multiples of ten, so this is exact; -20 to -100 gives 8 dB per
			' division.
			Dim CNRDiv As Integer = (RefLevel - MinLevel) / 10.0F
			Dim PwrTag As CPM_Module.PowerTag = blvChannelList.Items(ChnlIndex).SubItems(bcolChannelPower.DisplayIndex).Tag
			' A channel without a sample array releases the drawing objects and leaves without
			' copying anything to g.
			If IsNothing(PwrTag.Value) Then
				g2.DrawString("No trace data", fontFont, Brushes.White, 10.0F, 10.0F)
				fontFont.Dispose()
				g2.Dispose()
				FontBrush.Dispose()
				TracePen.Dispose()
				LinePen.Dispose()
				bmp.Dispose()
				Exit Sub
			End If


			Dim LineLocY As Single = 0
			Dim PreviousX As Integer = 0
			' The value 999 marks that no point has been plotted yet, so the first sample draws no
			' segment.
			Dim prevY As Single = 999.0F						'This variable denotes the end of the last trace line segment.

			' Leaves 22 pixels above for the annotation, 28 below for time labels and 48 (84 on
			' paper) at the left for level labels.
			GraphHeight = ImgHeight - 50
			GraphTop = 22
			GraphLeft = 48
			If Destination = ImageDestination.Printer Then GraphLeft = 84
			GraphWidth = ImgWidth - GraphLeft - 4
			If Destination <> ImageDestination.Printer AndAlso Destination <> ImageDestination.File Then g2.FillRectangle(Brushes.Black, GraphLeft, GraphTop, GraphWidth, GraphHeight)

			Dim sf As New StringFormat
			sf.Alignment = StringAlignment.Far

			Dim sf2 As New StringFormat
			sf2.Alignment = StringAlignment.Near

			g2.DrawLine(LinePen, GraphLeft, GraphTop, GraphLeft, GraphTop + GraphHeight)
			g2.DrawLine(LinePen, GraphLeft + GraphWidth, GraphTop, GraphLeft + GraphWidth, GraphTop + GraphHeight)
			' Eleven grid lines split the plot into ten divisions; integer division keeps each
			' line on a whole pixel.
			For t As Integer = 0 To 10
				LineLocY = GraphTop + (t * GraphHeight \ 10)
				g2.DrawLine(LinePen, GraphLeft, LineLocY, GraphLeft + GraphWidth, LineLocY)
			Next

			Dim HalfChar As Integer = g2.MeasureString("0", fontFont).Height / 2.0F - 1
			Dim chrHeight As Integer = g2.MeasureString("0", fontFont).Height + 4
			' Starting at -90 lets the first label always draw; later labels are skipped when a
			' short tile would make them overlap the previous one.
			Dim PrevTextLoc As Integer = -90		'Keep track of bottom of adjacent label so as not to draw two overlapping values.
			For t As Integer = 0 To 10
				LineLocY = GraphTop + (t * GraphHeight \ 10) - HalfChar
				If LineLocY > PrevTextLoc + chrHeight Then
					' Label t reads RefLevel minus t divisions, e.g. -20, -28 down to -100,
					' right-aligned against the plot's left edge.
					g2.DrawString((RefLevel - (t * CNRDiv)).ToString("#0.0"), fontFont, FontBrush, GraphLeft, LineLocY, sf)
					PrevTextLoc = LineLocY
				End If
			Next
			g2.DrawString(CNRDiv.ToString & " dB/Div", fontFont, FontBrush, GraphLeft + GraphWidth, 2, sf)
			If PwrTag.Selected Then
				g2.DrawString(Annotation, fontFont, Brushes.DeepSkyBlue, GraphLeft, 2)
			Else
				g2.DrawString(Annotation, fontFont, FontBrush, GraphLeft, 2)
			End If

			Dim PosX As Integer
			Dim PosY As Single
			Dim dBm As Single

			PreviousX = GraphLeft
			PosX = PreviousX + GraphWidth

			' Mask levels map as GraphTop + GraphHeight * (RefLevel - dBm) / (RefLevel -
			' MinLevel); with top 22, height 200, -20 to -100 and -60 dBm, y = 122. Non-numeric
			' mask text or a level on or outside the plot edges draws nothing.
			If Single.TryParse(HighMask, dBm) Then
				PosY = GraphTop + GraphHeight * (RefLevel - dBm) / (RefLevel - MinLevel)
				If PosY > GraphTop AndAlso PosY < GraphTop + GraphHeight Then g2.DrawLine(Pens.LightSkyBlue, PreviousX, PosY, PosX, PosY)
			End If

			If Single.TryParse(LowMask, dBm) Then
				PosY = GraphTop + GraphHeight * (RefLevel - dBm) / (RefLevel - MinLevel)
				If PosY > GraphTop AndAlso PosY < GraphTop + GraphHeight Then g2.DrawLine(Pens.MediumSeaGreen, PreviousX, PosY, PosX, PosY)
			End If

			Dim XOffset As Integer = 0
			Dim iStart As Integer = 0
			' Head counts the stored samples, so valid indices run from 0 to Head - 1.
			Dim iStop As Integer = PwrTag.Head - 1
			If Destination = ImageDestination.File Then
				For t As Integer = iStart To iStop
					' File images spread every sample across the width; with 501 samples and a
					' 250-pixel plot, sample t lands at t * 250 \ 500.
					PosX = GraphLeft + (t * GraphWidth \ Math.Max(1, PwrTag.Head - 1))
					PosY = GraphTop + GraphHeight * (RefLevel - PwrTag.Value(t).Power) / (RefLevel - MinLevel)
					' Out-of-range powers are pinned one pixel inside the plot so the trace never
					' covers the border.
					If PosY <= GraphTop Then PosY = GraphTop + 1
					If PosY >= GraphTop + GraphHeight Then PosY = GraphTop + GraphHeight - 1
					If prevY < 999 Then g2.DrawLine(TracePen, PreviousX, prevY, PosX, PosY)
					prevY = PosY
					XOffset += 1
					PreviousX = PosX
				Next
			Else
				' On screen each sample takes one pixel column; at the right end of the scrollbar,
				' or with fewer samples than columns, the newest GraphWidth + 1 samples are shown,
				' e.g. 699 to 999 for 1000 samples and a 300-pixel plot.
				If hscrollPvT.Value = hscrollPvT.Maximum OrElse PwrTag.Head < GraphWidth Then
					iStop = Math.Max(0, PwrTag.Head - 1)
					iStart = Math.Max(0, iStop - GraphWidth)
				Else
					' Treats the scrollbar value as a percentage between the timestamps stored in
					' the scrollbar's and the max button's tags.
					Dim ts As Long = CLng(hscrollPvT.Tag) + ((hscrollPvT.Value / 100.0) * (CLng(bttnScrollMax.Tag) - CLng(hscrollPvT.Tag)))
					' Binary search that halves its step from Head / 2 until below one, ending
					' near the sample at time ts; it relies on timestamps rising with index.
					Dim Delta As Single = PwrTag.Head / 2
					Dim m As Integer = Delta
					Do
						If PwrTag.Value(m).TimeStamp > ts Then
							Delta /= 2
							m -= Delta
						Else
							Delta /= 2
							m += Delta
						End If
					Loop Until Delta < 1
					' Centres the window on that sample, but pins it to the start near the
					' beginning and to the last sample near the end.
					If m < GraphWidth / 2 Then
						iStop = GraphWidth
					Else
						iStop = Math.Min(PwrTag.Head - 1, m + (GraphWidth / 2))
					End If
					iStart = Math.Max(0, iStop - GraphWidth)
				End If

				For t As Integer = iStart To iStop
					PosY = GraphTop + GraphHeight * (RefLevel - PwrTag.Value(t).Power) / (RefLevel - MinLevel)
					If PosY <= GraphTop Then PosY = GraphTop + 1
					If PosY >= GraphTop + GraphHeight Then PosY = GraphTop + GraphHeight - 1
					' XOffset counts plotted columns, so each segment joins the previous column to
					' the current one.
					If prevY < 999 Then g2.DrawLine(TracePen, GraphLeft + XOffset - 1, prevY, GraphLeft + XOffset, PosY)
					prevY = PosY
					XOffset += 1
				Next
			End If

			' Sample timestamps are DateTime ticks; the first and last shown samples label the
			' time axis ends.
			g2.DrawString(New System.DateTime(PwrTag.Value(iStart).TimeStamp).ToString("HH:mm:ss"), fontFont, FontBrush, GraphLeft, GraphTop + GraphHeight + 3, sf2)
			g2.DrawString(New System.DateTime(PwrTag.Value(iStop).TimeStamp).ToString("HH:mm:ss"), fontFont, FontBrush, GraphLeft + GraphWidth, GraphTop + GraphHeight + 3, sf)

			' Finds the grid cell: channel 4 with 3 columns sits in column 1, row 1; on paper
			' PrintIndex is subtracted so each page starts at the top row.
			Dim MapX As Integer = ImgWidth * (ChnlIndex Mod NumCols)
			Dim MapY As Integer = BannerHeight + ImgHeight * (ChnlIndex \ NumCols)
			If Destination = ImageDestination.Printer Then MapY = BannerHeight + ImgHeight * ((ChnlIndex - PrintIndex) \ NumCols)

			If Destination = ImageDestination.Expanded OrElse Destination = ImageDestination.File Then
				MapX = 0
				MapY = 0
			ElseIf Destination = ImageDestination.Normal Then
				LinePen.Color = Color.Black
				LinePen.Width = 1
				g2.DrawRectangle(LinePen, 0, 0, ImgWidth - 2, ImgHeight - 2)
			End If


			'-------------------------------------------------------------------------------------
			'-------------------------- Draw everything to the graphics object -------------------
			'-------------------------------------------------------------------------------------
			sf.Dispose()
			sf2.Dispose()
			fontFont.Dispose()
			g2.Dispose()
			TracePen.Dispose()
			LinePen.Dispose()

			g.DrawImage(bmp, MapX, MapY, bmp.Width, bmp.Height)
			' Lets the form process pending messages after each tile is copied.
			Application.DoEvents()


			bmp.Dispose()

		End If
		FontBrush.Dispose()
	End Sub

	''' <summary>
	''' Writes one image per row that has a channel definition, named from the output path, one
	''' shared timestamp and the row description; the same bitmap is cleared white and reused for
	''' each row.
	''' </summary>
	Private Sub saveRSSI2file()
		Dim bmp As New Bitmap(RSSIFileWidth, RSSIFileHeight)
		Dim g2 As Graphics = Graphics.FromImage(bmp)

		Dim FileDateStr As String = Now.ToString("yyyy-MM-dd HH.mm.ss")
		Dim ImageExt As String = "png"
		' Any save format other than these three keeps the png extension.
		If AutoSaveFormat Is Drawing.Imaging.ImageFormat.Jpeg Then ImageExt = "jpg"
		If AutoSaveFormat Is Drawing.Imaging.ImageFormat.Gif Then ImageExt = "gif"
		If AutoSaveFormat Is Drawing.Imaging.ImageFormat.Bmp Then ImageExt = "bmp"

		For Each row As ComponentOwl.BetterListView.BetterListViewItem In blvChannelList.Items	 'Saving trace data for each channel, and the full screen.
			If IsNothing(row.Tag) = False Then
				g2.Clear(Color.White)
				'------ Select the trace value to get for this row. ------
				Dim ChnlDef As CMPSam.ChannelDefinition = row.Tag
				Dim strDescription As String = row.SubItems(bcolDescription.DisplayIndex).Text
				DrawPvT(g2, ChnlDef.ListIndex, ChnlDef.RefLevel, 0, strDescription, ChnlDef.UpperLimit.ToString, ChnlDef.LowerLimit.ToString, ImageDestination.File)
				bmp.Save(String.Format("{0}{1}({2}).{3}", OutputPath, FileDateStr, strDescription, ImageExt), AutoSaveFormat)

			End If
		Next
		g2.Dispose()
		bmp.Dispose()
	End Sub

	''' <summary>
	''' Fills a box the size of the measured text behind it; for far alignment the box is shifted
	''' left by the text width, and the same brush is recoloured to draw the text.
	''' </summary>
	Private Sub DrawTextWithBackground(str As String, g As Graphics, x As Integer, y As Integer, dFont As Font, forecolor As Color, backColor As Color, strFormat As StringFormat)
		Dim sz As Size = g.MeasureString(str, dFont).ToSize
		Dim rect As New Rectangle(x, y, sz.Width, sz.Height)
		If strFormat.Alignment = StringAlignment.Far Then rect = New Rectangle(x - sz.Width, y, sz.Width, sz.Height)
		Dim backBrush As New SolidBrush(backColor)
		g.FillRectangle(backBrush, rect)
		backBrush.Color = forecolor
		g.DrawString(str, dFont, backBrush, x, y, strFormat)
	End Sub

	''' <summary>
	''' NewFile picks the first unused name of the date, (1), (2) and so on. Append follows the
	''' numbered chain to the last file that exists, stopping at the first gap. The month name
	''' follows the current culture.
	''' </summary>
	Private Sub SetSaveFilename(Create As Boolean)
		' Collapses doubled backslashes while keeping a leading UNC prefix, e.g. C:\logs\\ becomes
		' C:\logs\.
		Dim UncPrefix As String = If(OutputPath.StartsWith("\\"), "\\", "")
		OutputPath = UncPrefix & OutputPath.Substring(UncPrefix.Length).Replace("\\", "\")
		Dim BaseFilename$ = OutputPath & Now.ToString("MMMM d, yyyy")
		If FileSaveMode = CMPSam.SaveModes.NewFile Then
			Save2Filename = BaseFilename & ".cpm"
			Dim t As Integer = 1
			Do While File.Exists(Save2Filename)
				Save2Filename = BaseFilename & "(" & t.ToString("F0") & ").cpm"
				t += 1
			Loop
			lblFilename.Text = Save2Filename
		ElseIf FileSaveMode = CMPSam.SaveModes.Append Then
			Save2Filename = BaseFilename & ".cpm"
			Dim TestFilename As String = Save2Filename
			Dim t As Integer = 1
			' If the base file and (1) and (2) exist but (3) does not, the loop ends with (2); if
			' the base file is missing, the base name stays.
			Do While File.Exists(TestFilename)
				TestFilename = BaseFilename & "(" & t.ToString("F0") & ").cpm"
				If File.Exists(TestFilename) Then Save2Filename = TestFilename
				t += 1
			Loop
		End If

		' The header is written only for a new file, so appending keeps existing content; it ends
		' with a blank line.
		If Create Then
			If File.Exists(Save2Filename) = False Then
				Dim Content$ = "Description" & Delimiter & "Hostname" & Delimiter & "Antenna #" & Delimiter & "TimeStamp" & Delimiter & "Chnl Pwr"
				Content = Content & Delimiter & "Pass/Fail" & Delimiter & "Latitude" & Delimiter & "Longitude" & Delimiter & "OBW" & Delimiter & "Start Freq"
				Content = Content & Delimiter & "Stop Freq" & Delimiter & "Ref Level" & Delimiter & "Trace Data" & vbCrLf
				Try
					File.WriteAllText(Save2Filename, Content & vbCrLf)
					LastCreateFile = Now
				Catch ex As Exception
					MsgBox("Cannot write to the specified file location." & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Resetting to default path", MsgBoxStyle.Critical)
					Dim FileName$ = Path.GetFileName(Save2Filename)
					Save2Filename = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Rendalor Log Files"
					If Directory.Exists(Save2Filename) = False Then Directory.CreateDirectory(Save2Filename)
					Save2Filename &= "\" & FileName
				End Try
			End If
		End If
		' OutputPath follows the chosen file, so a fallback folder becomes the output path for
		' later saves.
		OutputPath = Path.GetDirectoryName(Save2Filename) & "\"

		lblFilename.Text = Save2Filename
	End Sub

	''' <summary>
	''' Chooses the largest unit the magnitude strictly exceeds, so a value exactly equal to a unit
	''' constant is shown in the next smaller unit.
	''' </summary>
	Function FormatFrequency(Freq As Long) As String
		Dim dfreq As Double = Freq
		Dim str As String = Freq.ToString & " Hz"
		If Math.Abs(dfreq) > GHz Then
			str = (dfreq / GHz).ToString("F9", Sam.ci)
			str = Sam.RemoveZeros(str, 6)
			str &= " GHz"
		ElseIf Math.Abs(dfreq) > MHz Then
			str = (dfreq / MHz).ToString("F6", Sam.ci)
			str = Sam.RemoveZeros(str, 3)
			str &= " MHz"
		ElseIf Math.Abs(dfreq) > kHz Then
			str = (dfreq / kHz).ToString("F3", Sam.ci)
			str = Sam.RemoveZeros(str, 2)
			str &= " kHz"
		Else
			str = Freq.ToString & " Hz"
		End If
		Return str
	End Function

	''' <summary>
	''' Spins while pumping messages; ticks are 100 ns, so dividing by 10,000,000 gives seconds.
	''' </summary>
	Private Sub Pause(TimeoutSeconds As Single)
		Dim StartT As DateTime = Now
		Dim EndT As DateTime
		Do
			Application.DoEvents()
			EndT = Now
		Loop Until (EndT.Ticks - StartT.Ticks) / 10000000.0 > TimeoutSeconds
	End Sub

	''' <summary>
	''' Parses text like "1.5 GHz" with culture Sam.ci and scales by the unit, ignoring case; an
	''' unreadable number gives 0, and a missing or unknown unit leaves it in hertz.
	''' </summary>
	Private Function GetFrequency(strFreq As String) As Double
		Dim sStr() As String = strFreq.Trim.Split(" ")
		Dim freq As Double = 0
		Double.TryParse(sStr(0).Trim, Globalization.NumberStyles.Any, Sam.ci, freq)
		If sStr.Length > 1 Then
			If sStr(1).Trim.ToUpper = "GHZ" Then freq *= GHz
			If sStr(1).Trim.ToUpper = "MHZ" Then freq *= MHz
			If sStr(1).Trim.ToUpper = "KHZ" Then freq *= kHz
		End If
		Return freq
	End Function

	''' <summary>
	''' The static flag stops the width change below from re-entering this handler; a column whose
	''' recorded width is under 2 is forced back to zero, so hidden columns stay hidden.
	''' </summary>
	Private Sub blvChannelList_ColumnWidthChanged(sender As Object, e As ComponentOwl.BetterListView.BetterListViewColumnWidthChangedEventArgs) Handles blvChannelList.ColumnWidthChanged
		Static PreventRedundant As Boolean = False
		If PreventRedundant Then Exit Sub
		PreventRedundant = True
		If IsNothing(ColumnWidths) = False Then
			If ColumnWidths(e.ColumnHeader.Index) < 2 Then
				blvChannelList.Columns(e.ColumnHeader.Index).Width = 0
			End If
			ColumnWidths(e.ColumnHeader.Index) = blvChannelList.Columns(e.ColumnHeader.Index).Width
		End If
		PreventRedundant = False
	End Sub

	Private Sub ListView1_DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs)
		e.DrawDefault = True		'Top and side borders are cut off with this set to false.
	End Sub

	Private Sub lvChannelList_DrawSubItem(sender As Object, e As DrawListViewSubItemEventArgs)
		If e.ColumnIndex = bcolChannelPower.DisplayIndex Then
			e.DrawDefault = False
			e.DrawBackground()
			Dim StartPoint As Point = New Point(e.SubItem.Bounds.Location.X, e.SubItem.Bounds.Location.Y + 4)
			Dim dBm As Single = -100
			Single.TryParse(e.SubItem.Text, Globalization.NumberStyles.Any, Sam.ci, dBm)
			' Bar length is dBm + 100 clamped to 0..100 pixels, so -40 dBm fills 60; unreadable
			' text keeps -100 and an empty bar.
			Dim BarWidth As Integer = Math.Min(Math.Max(100 + dBm, 0), 100)
			e.Graphics.FillRectangle(Brushes.Black, StartPoint.X, StartPoint.Y, 100, 14)

			' A true subitem tag draws the bar red instead of blue.
			If CBool(e.SubItem.Tag) Then
				e.Graphics.FillRectangle(Brushes.Red, StartPoint.X, StartPoint.Y, BarWidth, 14)
			Else
				e.Graphics.FillRectangle(Brushes.Blue, StartPoint.X, StartPoint.Y, BarWidth, 14)
			End If
			Dim FontBrush As New SolidBrush(Color.White)
			e.Graphics.DrawString(e.SubItem.Text & " dBm", blvChannelList.Font, FontBrush, StartPoint)
			FontBrush.Dispose()
		Else
			e.DrawDefault = True
		End If
	End Sub

	Private Function LicenseIsValid(URL As String) As CMPSam.LicenseStatus
		'Send :system:options?
		Dim resp As String = Sam.SendSCPI(":system:options?" & vbLf, URL, 5000)
		' An error marker in the reply means no response; any of the three option strings means
		' valid; anything else reports the option as missing.
		If resp.Contains(Sam.SCPIError) Then
			Return CMPSam.LicenseStatus.NoResponse
		ElseIf resp.Contains("/407") OrElse resp.Contains("/0407") OrElse resp.Contains("/9407") Then
			Return CMPSam.LicenseStatus.Valid
		End If

		Return CMPSam.LicenseStatus.MissingOption

	End Function

	Private Sub lvChannelList_SelectedIndexChanged(sender As Object, e As EventArgs)
		bttnDelete.Enabled = blvChannelList.SelectedItems.Count > 0
	End Sub

	Friend Sub bttnAdd_Click(sender As Object, e As EventArgs) Handles bttnAdd.Click
		' Offers every hostname already in the list in the dialog's combo box, skipping exact
		' duplicates, before showing it modally.
		For t As Integer = 0 To Me.blvChannelList.Items.Count - 1
			Dim sHost$ = blvChannelList.Items(t).SubItems(bcolHostname.DisplayIndex).Text
			If frmAdd.comboHostname.FindStringExact(sHost) < 0 Then
				frmAdd.comboHostname.Items.Add(sHost)
			End If
		Next
		blvChannelList.HideSelection = True					'Fix a bug in BetterListView where the selected index
		blvChannelList.HideSelectionMode = ComponentOwl.BetterListView.BetterListViewHideSelectionMode.DoNotHide			'gets changed to the last index in the list.
		frmAdd.ShowDialog()
		SetButtonEnabled()
		blvChannelList.HideSelection = False
	End Sub


	Private Sub frmAdd_MergeChannels() Handles frmAdd.MergeChannels
		AddChannelsFromList()
	End Sub

	Private Sub frmAdd_InsertChannels() Handles frmAdd.InsertChannels
		Dim Location As Integer = Me.blvChannelList.Items.Count
		' Inserts before the first selected row, or at the end when nothing is selected.
		If blvChannelList.SelectedIndices.Count > 0 Then Location = blvChannelList.SelectedIndices(0)
		InsertChannelsFromList(Location)
	End Sub

	Private Sub frmAdd_ReplaceChannels() Handles frmAdd.ReplaceChannels
		' Replace clears the list before adding, so only the dialog's channels remain.
		blvChannelList.Items.Clear()
		AddChannelsFromList()
	End Sub

	Private Sub frmadd_getChannelCount(ByRef Count As Integer) Handles frmAdd.GetChannelCount
		Count = blvChannelList.Items.Count
	End Sub

End Class
