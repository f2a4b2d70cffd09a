' Handles mouse work on the three enlarged channel plots, the marker context menu, alarm sound,
' resizing, printing and showing the enlarged panel. Each enlarged picture box keeps a
' channel-list row index in its Tag. Click and wheel handlers use that index to read or write
' marker frequencies, which are stored as MHz text in the row's marker and delta columns, and then
' redraw only that graph. Printing is split over repeated PrintPage calls: bttnPrint_Click sets
' PrintIndex to zero, and each page moves it forward until every row has been printed.
Option Explicit On
Option Strict On

Imports System.Drawing.Printing


Partial Public Class frmChnlPowerMonitor
	Inherits System.Windows.Forms.Form

#Region "Class Variables"

#End Region

#Region "MouseMove, Click, Wheel Events"

	''' <summary>
	''' Maps the pointer to frequency and level only while the sweep view is shown. Example:
	''' GraphLeft 50, ExplodedWidth 500 and e.X 300 on a 100 to 200 MHz channel give 100 + 250/500 ×
	''' 100 = 150.00 MHz. Height covers ten divisions below RefLevel, so halfway down with RefLevel
	''' 0 and 10 dB/div gives -50.0 dBm.
	''' </summary>
	Private Sub ExplodedImage_MouseMove(ByVal PctBox As PictureBox, ByVal e As System.Windows.Forms.MouseEventArgs)
		If radioShowSweep.Checked = False Then Exit Sub
		If updnInterval.Focused Then bttnRunStop.Focus()
		' The Tag holds the channel-list row index; the range check below keeps a stale or
		' negative index from reaching Items.
		Dim I As Integer = CInt(PctBox.Tag)
		Try
			If (I >= 0) AndAlso (I < blvChannelList.Items.Count) Then
				If (e.Y < (ExplodedHeight + GraphTop)) AndAlso (e.Y > GraphTop) And e.X > GraphLeft AndAlso e.X < (GraphLeft + ExplodedWidth) Then
					Dim Channel As CMPSam.ChannelDefinition = CType(blvChannelList.Items(I).Tag, CMPSam.ChannelDefinition)
					Dim Freq As Single = CSng(Channel.StartFreq + CDbl((e.X - GraphLeft) / ExplodedWidth * (Channel.StopFreq - Channel.StartFreq)))
					Dim dBlevel As Single = CSng(Channel.RefLevel - ((e.Y - GraphTop) / ExplodedHeight * (10 * Channel.dBPerDiv)))
					lblGraphCoordinates.Text = (Freq / MHz).ToString("F2") & " MHz, " & dBlevel.ToString("F1") & " dBm "
					PctBox.Cursor = Cursors.Cross
				Else
					' Outside the plot rectangle the cross cursor and readout are cleared so the
					' label never shows a position off the graph.
					PctBox.Cursor = Cursors.Default
					lblGraphCoordinates.Text = ""
				End If
			End If
		Catch ex As Exception
			' Any failure, such as a Tag that is not a number, is only written to the console, and
			' the readout keeps its last text.
			Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod, ex.Message)
		End Try
	End Sub

	Private Sub pctrExplodeImage1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pctrExplodeImage1.MouseDown
		ExplodedImage_MouseDown(pctrExplodeImage1, e)
	End Sub
	Private Sub pctrExplodeImage2_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pctrExplodeImage2.MouseDown
		ExplodedImage_MouseDown(pctrExplodeImage2, e)
	End Sub
	Private Sub pctrExplodeImage3_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pctrExplodeImage3.MouseDown
		ExplodedImage_MouseDown(pctrExplodeImage3, e)
	End Sub
	''' <summary>
	''' Does nothing while the power-versus-time view is drawn. A right click opens the marker menu,
	''' and a Ctrl or Shift click places a marker at the clicked frequency.
	''' </summary>
	Private Sub ExplodedImage_MouseDown(pctBox As PictureBox, e As System.Windows.Forms.MouseEventArgs)
		If boolDrawPvT Then Exit Sub
		Dim I As Integer = CInt(pctBox.Tag)
		If e.Button = System.Windows.Forms.MouseButtons.Right Then
			'Get item on which has been clicked.
			MarkerContextMenu.Tag = I
			' Offsets the picture-box coordinates by the form's position and Panel1's height to
			' place the menu near the pointer.
			MarkerContextMenu.Show(e.X + Me.Left, e.Y + Me.Top + Panel1.Height)
		ElseIf My.Computer.Keyboard.CtrlKeyDown OrElse My.Computer.Keyboard.ShiftKeyDown Then
			If (I >= 0) AndAlso (I < blvChannelList.Items.Count) Then
				Dim Channel As CMPSam.ChannelDefinition = CType(blvChannelList.Items(I).Tag, CMPSam.ChannelDefinition)
				Dim Freq As Double = Channel.StartFreq + CDbl((e.X - GraphLeft) / ExplodedWidth * (Channel.StopFreq - Channel.StartFreq))
				' Marker columns hold MHz, so the raw frequency is scaled before it is stored.
				Freq /= MHz
				' SetMarkerPosition checks the modifier keys again to choose marker 1 (Ctrl) or
				' marker 2 (Shift), and with Alt it writes a delta instead.
				SetMarkerPosition(Freq, I)
				RedrawSingleGraph(I, -1, -1)
			End If
		End If
	End Sub


	Private Sub pctrExplodeImage1_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pctrExplodeImage1.MouseWheel
		ExplodedImage_MouseWheel(pctrExplodeImage1, e)
	End Sub
	Private Sub pctrExplodeImage2_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pctrExplodeImage2.MouseWheel
		ExplodedImage_MouseWheel(pctrExplodeImage2, e)
	End Sub
	Private Sub pctrExplodeImage3_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pctrExplodeImage3.MouseWheel
		ExplodedImage_MouseWheel(pctrExplodeImage3, e)
	End Sub
	''' <summary>
	''' A wheel turn with Ctrl or Shift moves a marker; without either, it only shows the key help
	''' tooltip.
	''' </summary>
	Private Sub ExplodedImage_MouseWheel(pctBox As PictureBox, e As System.Windows.Forms.MouseEventArgs)
		If radioShowSweep.Checked = False Then Exit Sub
		Dim I As Integer = CInt(pctBox.Tag)
		If My.Computer.Keyboard.ShiftKeyDown OrElse My.Computer.Keyboard.CtrlKeyDown Then
			AdjustMarkerPosition(I, e.Delta)
		Else
			ShowMouseWheelInstructions()
		End If
	End Sub
	''' <summary>
	''' Without Alt, writes Freq into the marker 1 column (Ctrl, which wins over Shift) or the
	''' marker 2 column. With Alt, writes Freq minus the stored marker into the matching delta
	''' column. Example: marker 150.00000 and a click at 150.25 give 0.25000. Subitems are found by
	''' each column's DisplayIndex.
	''' </summary>
	Private Sub SetMarkerPosition(Freq As Double, Index As Integer)
		If My.Computer.Keyboard.AltKeyDown Then
			Dim MarkerFreq As Double = Sam.NoMarker
			If My.Computer.Keyboard.CtrlKeyDown Then
				If Double.TryParse(blvChannelList.Items(Index).SubItems(bcolMarker1Freq.DisplayIndex).Text, Globalization.NumberStyles.Any, Sam.ci, MarkerFreq) Then
					' An unparsable marker text, or one that is not positive, counts as no marker,
					' so no delta is written.
					If MarkerFreq > 0 Then
						blvChannelList.Items(Index).SubItems(bcolDeltaMarker1Freq.DisplayIndex).Text = (Freq - MarkerFreq).ToString("F5")
					End If
				End If
			ElseIf My.Computer.Keyboard.ShiftKeyDown Then
				If Double.TryParse(blvChannelList.Items(Index).SubItems(bcolMarker2Freq.DisplayIndex).Text, Globalization.NumberStyles.Any, Sam.ci, MarkerFreq) Then
					If MarkerFreq > 0 Then
						blvChannelList.Items(Index).SubItems(bcolDeltaMarker2Freq.DisplayIndex).Text = (Freq - MarkerFreq).ToString("F5")
					End If
				End If
			End If
		Else
			If My.Computer.Keyboard.CtrlKeyDown Then
				blvChannelList.Items(Index).SubItems(bcolMarker1Freq.DisplayIndex).Text = Freq.ToString("F5")
			ElseIf My.Computer.Keyboard.ShiftKeyDown Then
				blvChannelList.Items(Index).SubItems(bcolMarker2Freq.DisplayIndex).Text = Freq.ToString("F5")
			End If
		End If
	End Sub
	''' <summary>
	''' Picks the marker 1 or marker 2 columns with Ctrl or Shift, but only if that marker already
	''' holds a positive frequency. Only the sign of the wheel delta is passed on, so each event
	''' moves by one step whatever its size. Alt moves the delta column instead of the marker. The
	''' graph is redrawn only when a column was chosen.
	''' </summary>
	Private Sub AdjustMarkerPosition(Index As Integer, Delta As Integer)
		Dim MarkerFreq As Double = -1
		Dim ColIdx1 As Integer = -1
		Dim ColIdx2 As Integer = -1
		If My.Computer.Keyboard.CtrlKeyDown Then
			If Double.TryParse(blvChannelList.Items(Index).SubItems(bcolMarker1Freq.DisplayIndex).Text, Globalization.NumberStyles.Any, Sam.ci, MarkerFreq) Then
				If MarkerFreq > 0 Then
					ColIdx1 = bcolMarker1Freq.DisplayIndex
					ColIdx2 = bcolDeltaMarker1Freq.DisplayIndex
				End If
			End If
		ElseIf My.Computer.Keyboard.ShiftKeyDown Then
			If Double.TryParse(blvChannelList.Items(Index).SubItems(bcolMarker2Freq.DisplayIndex).Text, Globalization.NumberStyles.Any, Sam.ci, MarkerFreq) Then
				If MarkerFreq > 0 Then
					ColIdx1 = bcolMarker2Freq.DisplayIndex
					ColIdx2 = bcolDeltaMarker2Freq.DisplayIndex
				End If
			End If
		End If
		If ColIdx1 > -1 Then
			If My.Computer.Keyboard.AltKeyDown Then
				IncrementDelta(Math.Sign(Delta), Index, ColIdx2)
			Else
				IncrementMarker(Math.Sign(Delta), Index, ColIdx1)
			End If
			RedrawSingleGraph(Index, -1, -1)
		End If
	End Sub

	''' <summary>
	''' The tooltip text matches the key handling in AdjustMarkerPosition and SetMarkerPosition.
	''' </summary>
	Private Sub ShowMouseWheelInstructions()
		Dim Msg As String = "To adjust marker position use:" & vbCrLf
		Msg &= "  Control + Mouse Wheel to move marker 1" & vbCrLf
		Msg &= "  Alt + Control + Mouse Wheel to move delta 1" & vbCrLf & vbCrLf
		Msg &= "  Shift + Mouse Wheel to move marker 2" & vbCrLf
		Msg &= "  Alt + Shift + Mouse Wheel to move delta 2"
		ToolTip1.Show(Msg, Me)
	End Sub

#End Region

#Region "Marker Context Menu"
	Private Sub Marker1PeakSearchToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles Marker1PeakSearchToolStripMenuItem.Click
		MarkerPeakSearch(bcolMarker1Freq.DisplayIndex)
	End Sub
	Private Sub Marker2PeakSearchToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles Marker2PeakSearchToolStripMenuItem.Click
		MarkerPeakSearch(bcolMarker2Freq.DisplayIndex)
	End Sub
	''' <summary>
	''' The row comes from the context menu's Tag set on the right click. The trace is
	''' comma-separated text and must have more than ten fields. Candidates run from field 1 to the
	''' second-to-last field, skipping unparsable ones. The strict comparison keeps the first of
	''' several equal peaks.
	''' </summary>
	Private Sub MarkerPeakSearch(MarkerDisplayIndex As Integer)
		Dim Index As Integer = CInt(MarkerContextMenu.Tag)
		Dim channel As CMPSam.ChannelDefinition = CType(blvChannelList.Items(Index).Tag, CMPSam.ChannelDefinition)
		Dim strPowers() As String = channel.strTrace.Split(CChar(","))
		If strPowers.Length > 10 Then
			Dim MaxPower As Single
			Dim PowerIndex As Integer = 1
			Dim dBm As Single
			' Field 1 seeds the maximum; if it does not parse, MaxPower stays 0 and PowerIndex
			' stays 1.
			Single.TryParse(strPowers(PowerIndex), Globalization.NumberStyles.Any, Sam.ci, MaxPower)
			For FreqIndex As Integer = 2 To strPowers.Length - 2
				If Single.TryParse(strPowers(FreqIndex), Globalization.NumberStyles.Any, Sam.ci, dBm) Then
					If dBm > MaxPower Then
						PowerIndex = FreqIndex
						MaxPower = dBm
					End If
				End If
			Next
			' Maps the peak's point index onto the span, dividing by the point count minus one. Example: 101
			' points, peak at index 50, 100 to 200 MHz gives 150.00000 MHz.
			Dim MarkerFreq As Double = channel.StartFreq + PowerIndex / (strPowers.Length - 1) * (channel.StopFreq - channel.StartFreq)
			MarkerFreq /= MHz
			' The result goes to whichever marker column the menu item passed in: marker 1 or
			' marker 2.
			blvChannelList.Items(Index).SubItems(MarkerDisplayIndex).Text = MarkerFreq.ToString("F5")
			RedrawSingleGraph(Index, -1, -1)
		End If
	End Sub

#End Region

	''' <summary>
	''' Keeps the enlarged panel at 85% of the form's width and client height, centred. Example:
	''' width 1000 gives panel width 850 and Left 75. Each picture box whose Tag is not -1 is
	''' redrawn at the new size.
	''' </summary>
	Private Sub frmChnlPowerMonitor_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
		If pnlExplode.Visible = True Then
			pnlExplode.Width = CInt(0.85 * Me.Width)
			pnlExplode.Height = CInt(0.85 * Me.ClientSize.Height)
			pnlExplode.Left = (Me.Width - pnlExplode.Width) \ 2
			pnlExplode.Top = (Me.ClientSize.Height - pnlExplode.Height) \ 2
			Dim I As Integer = CInt(pctrExplodeImage1.Tag)
			If I > -1 Then RedrawSingleGraph(I, -1, -1)
			I = CInt(pctrExplodeImage2.Tag)
			If I > -1 Then RedrawSingleGraph(I, -1, -1)
			I = CInt(pctrExplodeImage3.Tag)
			If I > -1 Then RedrawSingleGraph(I, -1, -1)
		End If
	End Sub

	''' <summary>
	''' The alarm timer starts at 2300 ms when sound is turned on. Unchecking leaves the timer
	''' running, but the Elapsed handler then stays silent because boolPlaySound is False.
	''' </summary>
	Private Sub chkPlaySound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPlaySound.CheckedChanged
		boolPlaySound = chkPlaySound.Checked
		'If controls are not checked there will be no alarm sounded.
		If boolPlaySound = True Then
			tmrAlarm.Interval = 2300
			tmrAlarm.Start()
		End If
	End Sub

	Private Sub SetButtonEnabled()
		Dim Enabled As Boolean = (blvChannelList.Items.Count > 0)
		bttnRunStop.Enabled = Enabled
		radioShowTable.Enabled = Enabled
		radioShowSweep.Enabled = Enabled
		radioShowRSSI.Enabled = Enabled
		bttnDelete.Enabled = Enabled
	End Sub

	''' <summary>
	''' Sounds only when a channel has failed, sound is on and monitoring runs. Clearing
	''' boolChannelFailed means the alarm plays once until the flag is set again.
	''' </summary>
	Private Sub tmrAlarm_Elapsed(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrAlarm.Elapsed
		If boolChannelFailed AndAlso boolPlaySound AndAlso boolRunning Then
			My.Computer.Audio.Play(My.Resources.Alarm, AudioPlayMode.Background)
			boolChannelFailed = False
		End If
	End Sub

	Private Sub bttnScrollMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnScrollMax.Click
		hscrollPvT.Value = hscrollPvT.Maximum
		Me.Invalidate()
	End Sub

	''' <summary>
	''' Table printing is landscape. Its width is a 120 margin plus every column wider than 2
	''' pixels, and narrower columns count as hidden. That width is compared with
	''' PrintableArea.Height because the page is turned. Example: columns of 300, 400 and 500 give
	''' 1320, so an area height of 1100 triggers the question. PrintIndex is reset so the first page
	''' starts at row 0.
	''' </summary>
	Private Sub bttnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnPrint.Click
		Using printDiag As PrintDialog = New PrintDialog
			If radioShowTable.Checked Then
				prnDoc.DefaultPageSettings.Landscape = True
				printDiag.PrinterSettings.DefaultPageSettings.Landscape = True
				'Check that table fits on a requence number of sheets of paper
				Dim TotalWidth As Integer = 120
				Dim HeaderFont As New Font(blvChannelList.Font.Name, blvChannelList.Font.Size, FontStyle.Regular)
				For I = 0 To blvChannelList.Columns.Count - 1
					If blvChannelList.Columns(I).Bounds.BoundsOuter.Width > 2 Then
						TotalWidth += blvChannelList.Columns(I).Bounds.BoundsOuter.Width
					End If
				Next
				HeaderFont.Dispose()
				If TotalWidth > prnDoc.PrinterSettings.DefaultPageSettings.PrintableArea.Height Then
					If MsgBox("The table is too wide for a single sheet of paper." & vbCrLf _
					 & "It will print better if you reduce the number of visible columns." & vbCrLf _
					 & "If you continue, it will be resized to fit." & vbCrLf _
					 & "Do you want to continue?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
				End If
			End If
			If printDiag.ShowDialog = DialogResult.OK Then
				prnDoc.DocumentName = "Vision High Speed Port Scanner"
				prnDoc.PrinterSettings = printDiag.PrinterSettings
				PrintIndex = 0
				Try
					prnDoc.Print()
				Catch ex As Exception
					MsgBox(ex.Message, MsgBoxStyle.Critical)
				End Try
			End If
		End Using

	End Sub

#Region "Print Document"
	''' <summary>
	''' Runs once per page, with PrintIndex holding the next row to print. Table mode draws the
	''' header and then up to 34 rows, 20 units apart, squeezing only the horizontal axis when the
	''' table is too wide. Trace mode draws up to 8 channels per page, with the time and page number
	''' on the first channel of each page.
	''' </summary>
	Private Sub prnDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles prnDoc.PrintPage
		Dim J As Integer
		If ((Me.Visible) AndAlso (radioShowTable.Checked = True)) Then
			Dim X As Integer = 120
			Dim Y As Integer = 72
			Dim Gr As Graphics = e.Graphics
			Dim NewFont As Font = New Font(blvChannelList.Font.Name, blvChannelList.Font.Size, FontStyle.Regular)
			For I = 0 To blvChannelList.Columns.Count - 1
				If blvChannelList.Columns(I).Bounds.BoundsOuter.Width > 2 Then
					X += blvChannelList.Columns(I).Bounds.BoundsOuter.Width
				End If
			Next
			' Mono leaves PrintableArea empty (0 x 0); the table is then printed unscaled.
			If X > prnDoc.PrinterSettings.DefaultPageSettings.PrintableArea.Height AndAlso prnDoc.PrinterSettings.DefaultPageSettings.PrintableArea.Height > 0 Then
				e.Graphics.ScaleTransform(CSng(prnDoc.PrinterSettings.DefaultPageSettings.PrintableArea.Height / X), 1)
			End If
			Dim LVItem As ComponentOwl.BetterListView.BetterListViewItem
			X = 60
			For I = 0 To blvChannelList.Columns.Count - 1
				If blvChannelList.Columns(I).Bounds.BoundsOuter.Width > 2 Then
					Gr.DrawString(blvChannelList.Columns.Item(I).Text, NewFont, Brushes.Black, X, Y)
					X += blvChannelList.Columns.Item(I).Bounds.BoundsOuter.Width
				End If
			Next
			Y += 20
			' When the loop ends, J is one past its last value. Example: 80 rows print as 0–33,
			' 34–67 and 68–79, and PrintIndex becomes 34, 68 and then 80, which ends the job. With
			' no rows, the loop does not run and HasMorePages is False.
			For J = PrintIndex To Math.Min(PrintIndex + 33, blvChannelList.Items.Count - 1)
				LVItem = blvChannelList.Items.Item(J)
				X = 60
				For I As Integer = 0 To LVItem.SubItems.Count - 1
					If LVItem.SubItems.Item(I).Bounds.BoundsOuter.Width > 2 Then
						If blvChannelList.Columns(I).Equals(bcolChannelPower) Then
							If IsNothing(LVItem.SubItems(I).Tag) = False Then
								Dim PowerTag As CPM_Module.PowerTag = CType(LVItem.SubItems(I).Tag, CPM_Module.PowerTag)
								' The bar fills 100 + dBm units, clamped to 0–100. Example: -35
								' dBm gives a 65-unit bar inside the 102-unit frame, pink if the
								' channel failed.
								Dim PowerOffset As Integer = CInt(Math.Min(Math.Max(100 + PowerTag.LastValue, 0), 100))
								e.Graphics.DrawRectangle(Pens.Black, X, Y, 102, 14)
								If (PowerTag.Failed) Then
									Gr.FillRectangle(Brushes.Pink, X + 1, Y + 1, PowerOffset, 12)
								Else
									Gr.FillRectangle(Brushes.PowderBlue, X + 1, Y + 1, PowerOffset, 12)
								End If
								Dim TextBrush As New SolidBrush(Color.Black)
								Gr.DrawString(String.Format("{0:F1} dBm", PowerTag.LastValue), blvChannelList.Font, TextBrush, X, Y)
								TextBrush.Dispose()
							End If
							X += LVItem.SubItems.Item(I).Bounds.BoundsOuter.Width
						Else
							Gr.DrawString(LVItem.SubItems.Item(I).Text, NewFont, Brushes.Black, X, Y)
							X += LVItem.SubItems.Item(I).Bounds.BoundsOuter.Width
						End If
					End If
				Next
				Y += 20
			Next
			PrintIndex = J
			e.HasMorePages = (PrintIndex < blvChannelList.Items.Count)
			NewFont.Dispose()
		Else
			For J = PrintIndex To Math.Min(PrintIndex + 7, blvChannelList.Items.Count - 1)
				Dim LVItem As ComponentOwl.BetterListView.BetterListViewItem = blvChannelList.Items(J)
				Dim Gr As Graphics = e.Graphics
				Dim Font As New Font("Arial", 9)
				If J = PrintIndex Then
					'impozed coordinates for the print area inside the printable area
					Gr.DrawString(Now.ToString, Font, Brushes.Black, 100, 40)
					' Pages start at multiples of 8, so J \ 8 + 1 gives the page number. Example:
					' row 16 starts page 3.
					Gr.DrawString(String.Format("Page {0}", J \ 8 + 1), Me.Font, Brushes.Black, 734, 40)
					Gr.DrawLine(Pens.Black, 60, 54, 786, 54)
				End If
				Font.Dispose()

				If Not IsNothing(LVItem.Tag) Then
					Dim Channel As CMPSam.ChannelDefinition = CType(LVItem.Tag, CMPSam.ChannelDefinition)
					Dim Description As String = LVItem.SubItems.Item(bcolDescription.DisplayIndex).Text
					Dim PowerTag As CPM_Module.PowerTag = CType(LVItem.SubItems.Item(bcolChannelPower.DisplayIndex).Tag, CPM_Module.PowerTag)
					' Each channel is drawn with the same routine used on screen, sent to the
					' printer, either as power versus time or as a frequency trace.
					If boolDrawPvT = True Then
						DrawPvT(Gr, LVItem.Index, Channel.RefLevel, Channel.dBPerDiv, Description, Channel.UpperLimit.ToString, Channel.LowerLimit.ToString, ImageDestination.Printer)
					Else
						DrawTrace(Gr, Channel.strTrace, Channel.StartFreq, Channel.StopFreq, Channel.RefLevel, Channel.ChnlPower, Channel.OBW, LVItem.Index, Description, _
						 Channel.UpperMask, Channel.LowerMask, PowerTag.Failed, Channel.dBPerDiv, -1, -1, False, True, Channel.MinHoldTraceData, Channel.MaxHoldTraceData)
					End If
				End If
			Next
			PrintIndex = J
			e.HasMorePages = (PrintIndex < blvChannelList.Items.Count)
		End If
	End Sub

#End Region

#Region "Explode Plots"
	''' <summary>
	''' Shows or hides the enlarged panel. When shown, every graph is redrawn through a temporary
	''' Graphics that is disposed right afterwards.
	''' </summary>
	Private Sub chkExpandPlots_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExpandPlots.CheckedChanged
		boolShowExploded = chkExpandPlots.Checked
		If boolShowExploded Then
			ShowExplodedPanel()
			Using G As Graphics = Me.CreateGraphics
				RedrawGraphs(G)
			End Using
		Else
			pnlExplode.Visible = False
		End If
	End Sub

#End Region

End Class
