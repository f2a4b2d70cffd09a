' Handles the settings dialog, the output-folder and New/Append menus, disk-space housekeeping,
' file rollover, graph redrawing and the marker context menu for the channel power monitor form.
' Settings flow one way into the dialog from form fields and back out only when the dialog returns
' OK, after which the free-space timer handler runs at once so new limits take effect. The
' free-space tick shares OutputPath, DiskSpaceMinimumBytes, MaxFileSizeBytes, FileSaveTrigger and
' FileSavePeriod with the settings code, deletes the oldest .cpm files and starts a new save file
' through SetSaveFilename. Sweep and RSSI views draw through RedrawGraphs, with boolDrawPvT
' choosing power-versus-time or trace drawing.
Option Explicit On
Option Infer On

Imports System.IO
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports ComponentOwl.BetterListView
Imports CPM_Module

Partial Public Class frmChnlPowerMonitor
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Counts rows whose PowerTag, kept on the channel-power subitem, is marked Selected; it
	''' assumes every row carries a PowerTag there.
	''' </summary>
	Private Function SelectedCount() As Integer
		Dim i As Integer = 0

		' Subitems are addressed by the column's DisplayIndex throughout this form, so cell
		' lookups follow the columns' current display order.
		For Each itmX In blvChannelList.Items
			If CType(itmX.SubItems(Me.bcolChannelPower.DisplayIndex).Tag, PowerTag).Selected Then i += 1
		Next

		Return i
	End Function

	''' <summary>
	''' Acts as a one-shot delay: the timer stops itself, then starts a run through the Run/Stop
	''' button handler only if no run is already active.
	''' </summary>
	Private Sub timerRun_Tick(sender As Object, e As EventArgs) Handles timerRun.Tick
		Me.timerRun.Stop()
		If Not Me.boolRunning Then Me.bttnRunStop_Click(sender, e)
	End Sub

	Private Sub bttnSettings_Click(sender As Object, e As EventArgs) Handles bttnSettings.Click
		Dim SettingsForm As New frmCPMSettings

		' Fill controls on the form.
		SettingsForm.radioDelimiterComma.Checked = (Delimiter = CChar(","))
		SettingsForm.radioDelimiterSemicolon.Checked = (Delimiter = CChar(";"))
		SettingsForm.radioDelimiterTab.Checked = (Delimiter = CChar(vbTab))

		SettingsForm.radioSaveNever.Checked = (Trigger = CMPSam.SaveTrigger.None)
		SettingsForm.radioSaveViolations.Checked = (Trigger = CMPSam.SaveTrigger.FailsOnly)
		SettingsForm.radioSaveEvery.Checked = (Trigger = CMPSam.SaveTrigger.AllResults)

		SettingsForm.chkSaveGPS.Checked = Me.boolSaveGPS
		SettingsForm.chkSaveTraces.Checked = Me.BoolSaveTraces

		SettingsForm.chkAutorun.Checked = IsInStartup()
		SettingsForm.updnDelay.Value = AutoRunWaitPeriod

		SettingsForm.chkReloadLastCPC.Checked = boolReloadCPC
		SettingsForm.lblOutputPath.Text = OutputPath
		' Dividing DiskSpaceMinimumBytes by 1,000,000,000 shows GB. For example,
		' 5,000,000,000 shows as "5 GB".
		SettingsForm.comboFreeSpace.Text = (DiskSpaceMinimumBytes \ 1000000000).ToString("F0") & " GB"
		SettingsForm.comboMaxFileSize.Text = (MaxFileSizeBytes \ 1000000).ToString("F0") & " MB"
		SettingsForm.comboSavePeriod.SelectedIndex = FileSavePeriod

		' Clamps the stored value into the combo's two entries, so 5 shows as index 1 and -3 as
		' index 0.
		SettingsForm.comboRSSIValue.SelectedIndex = Math.Min(Math.Max(iRSSIValue, 0), 1)

		SettingsForm.comboImageFormat.Text = AutoSaveFormat.ToString
		SettingsForm.chkAutoSaveRSSIImages.Checked = AutoSaveRSSI

		' These are reference comparisons, so a format matches only when AutoSaveFormat holds the
		' same ImageFormat instance that the OK branch below assigns.
		If (AutoSaveFormat Is ImageFormat.Png) Then SettingsForm.comboImageFormat.SelectedIndex = 0
		If (AutoSaveFormat Is ImageFormat.Jpeg) Then SettingsForm.comboImageFormat.SelectedIndex = 1
		If (AutoSaveFormat Is ImageFormat.Gif) Then SettingsForm.comboImageFormat.SelectedIndex = 2
		If (AutoSaveFormat Is ImageFormat.Bmp) Then SettingsForm.comboImageFormat.SelectedIndex = 3

		SettingsForm.radioStartNewFileAtSize.Checked = (FileSaveTrigger = FileSaveTriggers.FileSize)
		SettingsForm.radioStartNewAtTime.Checked = (FileSaveTrigger = FileSaveTriggers.FileTime)

		' Add all columns to the checked list box.
		SettingsForm.lstColumns.Items.Clear()
		' Column 0 is left out, so list box entry i-1 stands for column i; a column counts as
		' shown when its width is above zero.
		For i As Integer = 1 To blvChannelList.Columns.Count - 1
			With blvChannelList.Columns(i)
				SettingsForm.lstColumns.Items.Add(.Text, (.Width > 0))
			End With
		Next

		If (SettingsForm.ShowDialog = Windows.Forms.DialogResult.OK) Then

			If (SettingsForm.radioDelimiterComma.Checked) Then Delimiter = CChar(",")
			If (SettingsForm.radioDelimiterSemicolon.Checked) Then Delimiter = CChar(";")
			If (SettingsForm.radioDelimiterTab.Checked) Then Delimiter = CChar(vbTab)

			If (SettingsForm.radioSaveNever.Checked) Then Trigger = CMPSam.SaveTrigger.None
			If (SettingsForm.radioSaveViolations.Checked) Then Trigger = CMPSam.SaveTrigger.FailsOnly
			If (SettingsForm.radioSaveEvery.Checked) Then Trigger = CMPSam.SaveTrigger.AllResults

			boolSaveGPS = SettingsForm.chkSaveGPS.Checked
			Me.BoolSaveTraces = SettingsForm.chkSaveTraces.Checked

			' The delay is stored before the shortcut call because AddAsStartUp reads
			' AutoRunWaitPeriod when it creates the shortcut.
			AutoRunWaitPeriod = CType(SettingsForm.updnDelay.Value, Integer)
			SetAutoRunShortcut(SettingsForm.chkAutorun.Checked)

			boolReloadCPC = SettingsForm.chkReloadLastCPC.Checked
			' A folder that does not exist leaves OutputPath unchanged; an accepted folder gets a
			' trailing backslash, as in the folder menu handler.
			If Directory.Exists(SettingsForm.lblOutputPath.Text) Then OutputPath = SettingsForm.lblOutputPath.Text & "\"

			' Reset save filename in case output path was changed.
			SetSaveFilename(False)

			' "100 MB" is stored in MaxFileSizeBytes as 100,000,000. As at the free-space
			' limit, a text that does not parse sets it to 0.
			If (Long.TryParse(SettingsForm.comboMaxFileSize.Text.Split(" "c)(0), MaxFileSizeBytes)) Then MaxFileSizeBytes *= 1000000

			FileSavePeriod = SettingsForm.comboSavePeriod.SelectedIndex
			If (SettingsForm.radioStartNewAtTime.Checked) Then FileSaveTrigger = FileSaveTriggers.FileTime Else FileSaveTrigger = FileSaveTriggers.FileSize

			' An unselected combo reports -1, which is raised to 0 here.
			iRSSIValue = Math.Max(SettingsForm.comboRSSIValue.SelectedIndex, 0)
			Me.AutoSaveRSSI = SettingsForm.chkAutoSaveRSSIImages.Checked

			If (SettingsForm.comboImageFormat.SelectedIndex = 0) Then AutoSaveFormat = ImageFormat.Png
			If (SettingsForm.comboImageFormat.SelectedIndex = 1) Then AutoSaveFormat = ImageFormat.Jpeg
			If (SettingsForm.comboImageFormat.SelectedIndex = 2) Then AutoSaveFormat = ImageFormat.Gif
			If (SettingsForm.comboImageFormat.SelectedIndex = 3) Then AutoSaveFormat = ImageFormat.Bmp

			' As with the file size, "5 GB" is stored as 5,000,000,000 bytes, and the free-space
			' handler then runs at once so the new minimum is applied and shown.
			If (Long.TryParse(SettingsForm.comboFreeSpace.Text.Split(" "c)(0), DiskSpaceMinimumBytes)) Then DiskSpaceMinimumBytes *= 1000000000
			timerFreeSpace_Tick(sender, e)

			' Update columns.
			blvChannelList.SuspendLayout()

			For i As Integer = 1 To blvChannelList.Columns.Count - 1
				' A column checked again while hidden gets its default width but never less than
				' 64, so a default of 40 opens at 64; a column already visible keeps its width.
				If (SettingsForm.lstColumns.GetItemChecked(i - 1)) AndAlso (blvChannelList.Columns(i).Width = 0) Then
					ColumnWidths(i) = Math.Max(defaultWidths(i), 64)
					blvChannelList.Columns(i).Width = ColumnWidths(i)
				ElseIf (Not SettingsForm.lstColumns.GetItemChecked(i - 1)) Then
					blvChannelList.Columns(i).Width = 0
				End If
				' ColumnWidths always ends up holding the width actually applied, including 0 for
				' hidden columns.
				ColumnWidths(i) = blvChannelList.Columns(i).Width
			Next

			blvChannelList.ResumeLayout()
		End If
	End Sub

	''' <summary>
	''' Adds the startup shortcut only when it is requested and not already present, and removes it
	''' whenever autorun is turned off.
	''' </summary>
	Friend Sub SetAutoRunShortcut(Value As Boolean)
		If (Not (Value AndAlso IsInStartup())) Then
			If (Value) Then AddAsStartUp(AutoRunWaitPeriod) Else RemoveAsStartup()
		End If
	End Sub

	Private Sub timerFreeSpace_Tick(sender As Object, e As EventArgs) Handles timerFreeSpace.Tick
		' Free space is read from the drive that holds OutputPath.
		Dim thisDrive As DriveInfo = My.Computer.FileSystem.GetDriveInfo(System.IO.Path.GetPathRoot(Me.OutputPath))
		Dim thisFreeSpace As String = ""
		Dim lngFreeSpace As Long = thisDrive.TotalFreeSpace

		Dim fileNames = SortedFileList()

		Dim index = 0

		' Deletes files oldest first until free space reaches DiskSpaceMinimumBytes; the loop
		' stops before the last entry, so the newest .cpm file is never deleted.
		While index < (fileNames.Count - 1) AndAlso lngFreeSpace < DiskSpaceMinimumBytes
			Console.WriteLine("Deleting " & fileNames.GetByIndex(index))
			Try
				' A file that cannot be deleted is logged and skipped, and the loop moves on to
				' the next oldest.
				File.Delete(CStr(fileNames.GetByIndex(index)))
			Catch ex As Exception
				Console.WriteLine("Could not delete " & fileNames.GetByIndex(index))
				Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
			End Try
			index += 1
			lngFreeSpace = thisDrive.TotalFreeSpace
		End While

		' Division here is floating point, so 12,300,000,000 bytes shows as "12 GB" and
		' 800,000,000 bytes shows as "800 MB".
		If (lngFreeSpace > 1000000000) Then thisFreeSpace = (lngFreeSpace / 1000000000).ToString("N0") & " GB" Else thisFreeSpace = (lngFreeSpace / 1000000).ToString("N0") & " MB"

		Me.lblFreeSpace.Text = thisFreeSpace

		If (boolRunning) Then
			If (Me.FileSaveTrigger = FileSaveTriggers.FileSize) Then
				' Once the current save file passes MaxFileSizeBytes, a new file is started; the
				' save mode is switched to NewFile only for that call and then restored, so the
				' user's New/Append choice survives.
				If File.Exists(Save2Filename) AndAlso (New FileInfo(Save2Filename).Length > MaxFileSizeBytes) Then
					Dim mem = FileSaveMode

					FileSaveMode = CMPSam.SaveModes.NewFile
					SetSaveFilename(True)
					FileSaveMode = mem
				End If
			ElseIf (Me.FileSaveTrigger = FileSaveTriggers.FileTime) Then
				' At least an hour must separate new files; after that the period setting decides
				' whether the current hour starts one.
				If (DateDiff(DateInterval.Hour, LastCreateFile, Now()) >= 1) Then
					Dim boolNeedsFile As Boolean = False

					' FileSavePeriod indexes 1, 2, 4, 6, 8, 12 and 24 hours; with index 2 a file
					' starts at 16:00 because 16 Mod 4 = 0, but not at 17:00.
					If (Me.FileSavePeriod = 0) Then boolNeedsFile = True     ' Hour
					If (Me.FileSavePeriod = 1) Then                          ' 2 Hours
						If (Now.Hour Mod 2 = 0) Then
							boolNeedsFile = True
						End If
					End If
					If (Me.FileSavePeriod = 2) Then                          ' 4 Hours
						If (Now.Hour Mod 4 = 0) Then
							boolNeedsFile = True
						End If
					End If
					If (Me.FileSavePeriod = 3) Then                          ' 6 Hours
						If (Now.Hour Mod 6 = 0) Then
							boolNeedsFile = True
						End If
					End If
					If (Me.FileSavePeriod = 4) Then                          ' 8 Hours
						If (Now.Hour Mod 8 = 0) Then
							boolNeedsFile = True
						End If
					End If
					If (Me.FileSavePeriod = 5) Then                          ' 12 Hours
						If (Now.Hour Mod 12 = 0) Then
							boolNeedsFile = True
						End If
					End If
					If (Me.FileSavePeriod = 6) Then                          ' 24 Hours
						If (Now.Hour = 0) Then
							boolNeedsFile = True
						End If
					End If

					If (boolNeedsFile) Then
						Dim mem = FileSaveMode

						FileSaveMode = CMPSam.SaveModes.NewFile
						SetSaveFilename(True)
						FileSaveMode = mem
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Gathers every .cpm file under OutputPath, subfolders included, keyed by last write time so
	''' index 0 is the oldest; a missing folder gives an empty list.
	''' </summary>
	Private Function SortedFileList() As SortedList
		Dim fileList As New SortedList

		If (Directory.Exists(Me.OutputPath)) Then
			Dim dirResult() As String = Directory.GetFiles(Me.OutputPath, "*.cpm", SearchOption.AllDirectories)

			Dim fThis As FileInfo

			For index As Integer = 0 To dirResult.Length - 1
				fThis = New FileInfo(dirResult(index))
				Try
					' SortedList rejects duplicate keys, so a file whose write time equals one
					' already listed is logged and left out.
					fileList.Add(fThis.LastWriteTime, fThis.FullName)
				Catch ex As Exception
					Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
				End Try
			Next
		End If

		Return fileList
	End Function

	''' <summary>
	''' Both menu items share this handler; each item's Tag holds its SaveModes value, and the two
	''' check marks are kept exclusive before the save filename is rebuilt.
	''' </summary>
	Private Sub NewFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewFileToolStripMenuItem.Click, AppendToolStripMenuItem.Click
		Me.dropdownNewOrAppend.Text = DirectCast(sender, ToolStripMenuItem).Text

		FileSaveMode = CType(DirectCast(sender, ToolStripMenuItem).Tag, CMPSam.SaveModes)
		NewFileToolStripMenuItem.Checked = (FileSaveMode = CMPSam.SaveModes.NewFile)
		AppendToolStripMenuItem.Checked = (FileSaveMode = CMPSam.SaveModes.Append)

		SetSaveFilename(False)
	End Sub

	Private Sub dropdownNewOrAppend_Click(sender As System.Object, e As System.EventArgs) Handles dropdownNewOrAppend.Click
		' Syncs the check marks with FileSaveMode before the dropdown opens.
		NewFileToolStripMenuItem.Checked = (FileSaveMode = CMPSam.SaveModes.NewFile)
		AppendToolStripMenuItem.Checked = (FileSaveMode = CMPSam.SaveModes.Append)
	End Sub

	Private Sub SetMeasurementFolderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetMeasurementFolderToolStripMenuItem.Click
		Dim browse As New FolderBrowserDialog

		With browse
			.RootFolder = Environment.SpecialFolder.MyComputer
			.SelectedPath = Me.OutputPath
			.Description = "Locate folder where measurement files are to be stored."

			If (.ShowDialog = Windows.Forms.DialogResult.OK) Then
				' A trailing backslash is added, free space is rechecked for the new drive and the
				' save filename is rebuilt under the new folder.
				Me.OutputPath = .SelectedPath & "\"
				timerFreeSpace_Tick(sender, e)
				SetSaveFilename(False)
			End If
		End With
	End Sub

	Private Sub frmChnlPowerMonitor_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
		Application.DoEvents()

		' Graphs are painted only in the sweep and RSSI views; the table view leaves drawing to
		' the list control.
		If (radioShowSweep.Checked) OrElse (radioShowRSSI.Checked) Then RedrawGraphs(e.Graphics)
	End Sub

	''' <summary>
	''' Clears the whole surface to black, then draws each row that carries a ChannelDefinition at
	''' the position given by its row index.
	''' </summary>
	Private Sub RedrawGraphs(g As System.Drawing.Graphics)
		g.Clear(Color.Black)

		For Each itm In blvChannelList.Items

			If Not IsNothing(itm.Tag) Then
				Dim ch As ChannelDefinition = CType(itm.Tag, ChannelDefinition)
				Dim strName As String = itm.SubItems(Me.bcolDescription.DisplayIndex).Text
				Dim tag As PowerTag = CType(itm.SubItems(Me.bcolChannelPower.DisplayIndex).Tag, PowerTag)

				If Me.boolDrawPvT Then
					DrawPvT(g, itm.Index, ch.RefLevel, ch.dBPerDiv, strName, ch.UpperLimit.ToString, ch.LowerLimit.ToString, ImageDestination.Normal)
				Else
					DrawTrace(g, ch.strTrace, ch.StartFreq, ch.StopFreq, ch.RefLevel, ch.ChnlPower, ch.OBW, itm.Index, strName, ch.UpperMask, ch.LowerMask, tag.Failed, ch.dBPerDiv, -1, -1, False, False, ch.MinHoldTraceData, ch.MaxHoldTraceData)
				End If

				' Selected rows are drawn again into whichever of the three expanded picture boxes
				' has a Tag equal to the row index, tried in order 1, 2, 3; a row with no matching
				' box is not drawn there.
				If (Me.boolShowExploded) AndAlso tag.Selected Then
					Dim picVWExp As PictureBox = Me.pctrExplodeImage1
					If (itm.Index <> CInt(picVWExp.Tag)) Then picVWExp = Me.pctrExplodeImage2
					If (itm.Index <> CInt(picVWExp.Tag)) Then picVWExp = Me.pctrExplodeImage3

					If (itm.Index = CInt(picVWExp.Tag)) Then
						Using gExp = picVWExp.CreateGraphics
							If Me.boolDrawPvT Then
								' The expanded copy is drawn without limit labels or masks.
								DrawPvT(gExp, itm.Index, ch.RefLevel, ch.dBPerDiv, strName, "", "", ImageDestination.Expanded)
							Else
								DrawTrace(gExp, ch.strTrace, ch.StartFreq, ch.StopFreq, ch.RefLevel, ch.ChnlPower, ch.OBW, itm.Index, strName, "", "", tag.Failed, ch.dBPerDiv, -1, -1, True, False, ch.MinHoldTraceData, ch.MaxHoldTraceData)
							End If
						End Using

						' Records the graph size as it stands after the expanded drawing.
						Me.ExplodedHeight = Me.GraphHeight
						Me.ExplodedWidth = Me.GraphWidth
					End If
				End If
			End If
		Next
	End Sub

	Private Sub bttnExplodeClose_Click(sender As Object, e As EventArgs) Handles bttnExplodeClose.Click
		Me.chkExpandPlots.Checked = False
	End Sub

	Private Sub MarkerContextMenu_Opening(sender As Object, e As CancelEventArgs) Handles MarkerContextMenu.Opening
		Dim intValue As Integer = 0
		' The row index is taken from the menu's Tag, which has to be set before the menu opens.
		Dim row As Integer = Me.MarkerContextMenu.Tag

		With Me.blvChannelList.Items(row)
			' Each Clear item is enabled only when that marker's frequency cell parses as a number
			' under Sam.ci, so an empty cell disables it.
			Me.ClearMarker1ToolStripMenuItem.Enabled = Double.TryParse(.SubItems(bcolMarker1Freq.DisplayIndex).Text, Globalization.NumberStyles.Any, Sam.ci, intValue)
			Me.ClearMarker2ToolStripMenuItem.Enabled = Double.TryParse(.SubItems(bcolMarker2Freq.DisplayIndex).Text, Globalization.NumberStyles.Any, Sam.ci, intValue)
		End With

		Me.ClearAllMarkersToolStripMenuItem.Enabled = (Me.ClearMarker1ToolStripMenuItem.Enabled Or Me.ClearMarker2ToolStripMenuItem.Enabled)
	End Sub

	Private Sub ClearMarker1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearMarker1ToolStripMenuItem.Click
		Dim row As Integer = Me.MarkerContextMenu.Tag

		With Me.blvChannelList.Items(row)
			' Clearing a marker blanks its frequency, delta frequency, power and delta power
			' cells, then redraws only that row's graph.
			.SubItems(bcolMarker1Freq.DisplayIndex).Text = ""
			.SubItems(bcolDeltaMarker1Freq.DisplayIndex).Text = ""
			.SubItems(bcolMarker1Power.DisplayIndex).Text = ""
			.SubItems(bcolDeltaMarker1Power.DisplayIndex).Text = ""
		End With

		Me.RedrawSingleGraph(row, -1, -1)

	End Sub

	Private Sub ClearMarker2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearMarker2ToolStripMenuItem.Click
		Dim row As Integer = Me.MarkerContextMenu.Tag

		With Me.blvChannelList.Items(row)
			.SubItems(bcolMarker2Freq.DisplayIndex).Text = ""
			.SubItems(bcolDeltaMarker2Freq.DisplayIndex).Text = ""
			.SubItems(bcolMarker2Power.DisplayIndex).Text = ""
			.SubItems(bcolDeltaMarker2Power.DisplayIndex).Text = ""
		End With

		Me.RedrawSingleGraph(row, -1, -1)
	End Sub

	Private Sub ClearAllMarkersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearAllMarkersToolStripMenuItem.Click
		Dim row As Integer = Me.MarkerContextMenu.Tag

		With Me.blvChannelList.Items(row)
			.SubItems(bcolMarker1Freq.DisplayIndex).Text = ""
			.SubItems(bcolDeltaMarker1Freq.DisplayIndex).Text = ""
			.SubItems(bcolMarker1Power.DisplayIndex).Text = ""
			.SubItems(bcolDeltaMarker1Power.DisplayIndex).Text = ""

			.SubItems(bcolMarker2Freq.DisplayIndex).Text = ""
			.SubItems(bcolDeltaMarker2Freq.DisplayIndex).Text = ""
			.SubItems(bcolMarker2Power.DisplayIndex).Text = ""
			.SubItems(bcolDeltaMarker2Power.DisplayIndex).Text = ""
		End With

		Me.RedrawSingleGraph(row, -1, -1)
	End Sub

	Private Sub radioShowTable_CheckedChanged(sender As Object, e As EventArgs) Handles radioShowTable.CheckedChanged
		If (Me.Visible) AndAlso (radioShowTable.Checked) Then
			blvChannelList.Visible = True
			pnlScrollBar.Visible = False
		End If
	End Sub

	Private Sub radioShowSweep_CheckedChanged(sender As Object, e As EventArgs) Handles radioShowSweep.CheckedChanged
		' The trace menu strip follows the sweep button whether or not the form is visible; the
		' other changes happen only once the form is shown.
		Me.MenuStripTraceView.Visible = radioShowSweep.Checked

		If (Me.Visible) AndAlso (radioShowSweep.Checked) Then
			Me.MenuStrip1.Visible = False
			Me.blvChannelList.Visible = False
			' False makes RedrawGraphs draw spectrum traces; the RSSI view sets it True for
			' power-versus-time plots.
			Me.boolDrawPvT = False
			Me.pnlScrollBar.Visible = False
			Me.pnlExploteHead.BackColor = Color.FromArgb(255, 0, 0, 0)

			Me.lblGraphCoordinates.Text = ""

			Using g = Me.CreateGraphics
				RedrawGraphs(g)
			End Using
		End If
	End Sub

	Private Sub radioShowRSSI_CheckedChanged(sender As Object, e As EventArgs) Handles radioShowRSSI.CheckedChanged
		If (Me.Visible) AndAlso (radioShowRSSI.Checked) Then
			Me.blvChannelList.Visible = False
			Me.boolDrawPvT = True
			Me.pnlScrollBar.Visible = True
			Me.pnlExploteHead.BackColor = Color.FromArgb(255, 35, 35, 35)

			Me.lblGraphCoordinates.Text = ""

			Using g = Me.CreateGraphics
				RedrawGraphs(g)
			End Using
		End If
	End Sub

	''' <summary>
	''' Each expanded picture box passes itself to the shared mouse-move handler, so that handler
	''' knows which plot the pointer is over.
	''' </summary>
	Private Sub pctrExplodeImage1_MouseMove(sender As Object, e As MouseEventArgs) Handles pctrExplodeImage1.MouseMove
		Me.ExplodedImage_MouseMove(pctrExplodeImage1, e)
	End Sub

	Private Sub pctrExplodeImage2_MouseMove(sender As Object, e As MouseEventArgs) Handles pctrExplodeImage2.MouseMove
		Me.ExplodedImage_MouseMove(pctrExplodeImage2, e)
	End Sub

	Private Sub pctrExplodeImage3_MouseMove(sender As Object, e As MouseEventArgs) Handles pctrExplodeImage3.MouseMove
		Me.ExplodedImage_MouseMove(pctrExplodeImage3, e)
	End Sub
End Class
