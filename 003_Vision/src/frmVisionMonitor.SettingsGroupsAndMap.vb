' Form logic for the spectrogram marker, report and TDOA settings kept under the current user's
' registry, base-station groups in the list view, GPS refresh of monitors into the SQLite
' database, and placing the map or trace preview in the split-container panels. Each list item's
' Tag holds its MonitorInfo, which the ping, group and GPS handlers read and write back.
' LoadSettings and SaveSettings must use the same registry value names. MapIsLoaded links
' MapToolStripButton_Click, the GPS handlers and LoadMonitorMap: markers are built on the first
' map load, and the GPS handlers rebuild them only when the map is already loaded.
Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports ComponentOwl.BetterListView
Imports Ionic.Zip
Imports	Microsoft.Win32
Imports	NMath
Imports	Vision.Sam
Imports VisionAPI
Imports System.Drawing

Partial Public Class frmVisionMonitor
	Inherits Form

	''' <summary>
	''' Clicking the spectrogram selects a row by the mouse Y position, syncs the preview scroll bar
	''' to it, and redraws the marker strip beside the picture.
	''' </summary>
	Private Sub pctrSpectrogram_MouseDown(sender As Object, e As MouseEventArgs) Handles pctrSpectrogram.MouseDown
		Dim Y As Integer = e.Y

		' Setting a scroll bar Value outside its range throws ArgumentOutOfRangeException, so Y is
		' clamped first. For example, Y = -3 becomes 0, and a Y past the end becomes Maximum.
		Y = Math.Max(Math.Min(Y, HScrollBarPreview.Maximum), 0)

		HScrollBarPreview.Value = Y

		' MovePreviewScrollBar receives the same clamped row the scroll bar now holds.
		MovePreviewScrollBar(Y)

		' A new bitmap the size of the strip is drawn on each click: a 20 px white tick at the
		' selected row, a gray left edge and a white right edge.
		Dim MarkerBitmap As New Bitmap(pctrSpectrogramMarker.Width, pctrSpectrogramMarker.Height)
		Dim gMarker As Graphics = Graphics.FromImage(MarkerBitmap)

		Using whitePen As New Pen(Color.White), grayPen As New Pen(Color.Gray), edgePen As New Pen(Color.White, 1)
			gMarker.DrawLine(whitePen, 0, HScrollBarPreview.Value, 20, HScrollBarPreview.Value)
			gMarker.DrawLine(grayPen, 0, 0, 0, MarkerBitmap.Height)
			gMarker.DrawLine(edgePen, MarkerBitmap.Width - 1, 0, MarkerBitmap.Width - 1, MarkerBitmap.Height)
		End Using

		' The new image is assigned before the old one is disposed, so the control never points at
		' a disposed image, and repeated clicks do not pile up bitmaps.
		Dim oldImage As Image = pctrSpectrogramMarker.BackgroundImage
		pctrSpectrogramMarker.BackgroundImage = MarkerBitmap
		If oldImage IsNot Nothing Then oldImage.Dispose()

		gMarker.Dispose()
	End Sub
	''' <summary>
	''' Three separate Try blocks let a failure in one registry key leave the other keys' values
	''' still loaded. CreateSubKey runs before the read-only OpenSubKey so the key exists on first
	''' run. Each GetValue passes the current field as its default, so a missing value keeps the
	''' field's initial value.
	''' </summary>
	Private Sub LoadSettings()
		Try
			Dim RKey As RegistryKey

			Registry.CurrentUser.CreateSubKey("Software\Vision\Client")
			RKey = Registry.CurrentUser.OpenSubKey("Software\Vision\Client", False)

			' GetValue returns Object, which is converted implicitly to the type of each field it
			' is assigned to.
			ReportInclude = RKey.GetValue("ReportInclude", ReportInclude)
			ReportIncludeTraces = RKey.GetValue("ReportIncludeTraces", ReportIncludeTraces)
			ReportArchiveReports = RKey.GetValue("ReportArchiveReports", ReportArchiveReports)
			ReportFolder = RKey.GetValue("ReportArchiveFolder", ReportFolder)
			ReportExportDelimiter = RKey.GetValue("ReportDelimiter", ReportExportDelimiter)
			' Mono's registry reads a value of only white space back empty; the one such delimiter is Tab.
			If ReportExportDelimiter = Chr(0) Then ReportExportDelimiter = Chr(9)
			ReportUsageChannelWidth = RKey.GetValue("ReportChannelWidth", ReportUsageChannelWidth)
			ReportUsageThreshold = RKey.GetValue("ReportPowerThreshold", ReportUsageThreshold)

			PrependHeader = RKey.GetValue("PrependHeader", PrependHeader)
			AppendFooter = RKey.GetValue("AppendFooter", AppendFooter)
			ReportHeaderFile = RKey.GetValue("ReportHeaderFile", ReportHeaderFile)
			ReportFooterFile = RKey.GetValue("ReportFooterFile", ReportFooterFile)

			RKey.Close()
		Catch ex As Exception
			Console.WriteLine("{0} - {1}", MethodInfo.GetCurrentMethod(), ex.Message)
		End Try
		Try
			Dim RKey As RegistryKey

			Registry.CurrentUser.CreateSubKey("Software\Vision\TDOA")
			RKey = Registry.CurrentUser.OpenSubKey("Software\Vision\TDOA", False)

			' The three TDOA reference levels are kept under their own key, apart from the report
			' settings.
			locRefLevel1 = RKey.GetValue("RefLevel1", locRefLevel1)
			locRefLevel2 = RKey.GetValue("RefLevel2", locRefLevel2)
			locRefLevel3 = RKey.GetValue("RefLevel3", locRefLevel3)

			RKey.Close()
		Catch ex As Exception
			Console.WriteLine("{0} - {1}", MethodInfo.GetCurrentMethod(), ex.Message)
		End Try
		Try
			Dim RKey As RegistryKey
			Dim LargeInstalled As Boolean

			' The 64-Bit flag means the SQLite installer has been started before. The prompt
			' appears only when the flag is False, the installer file is in the working directory,
			' and the user clicks OK.
			Registry.CurrentUser.CreateSubKey("Software\Vision\SQLite")
			RKey = Registry.CurrentUser.OpenSubKey("Software\Vision\SQLite", False)
			LargeInstalled = RKey.GetValue("64-Bit", False)
			RKey.Close()

			If Not LargeInstalled AndAlso File.Exists("sqlite-netFx40-setup-x64-2010-1.0.109.0.exe") AndAlso MsgBox("A few files need to be installed before we can continue." & vbCrLf & "Install SQLite 64-bit file support?", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
				' WaitForExit blocks this thread until the silent installer exits, so settings
				' loading does not finish before then.
				Dim SQLiteLarge As Process = Process.Start("sqlite-netFx40-setup-x64-2010-1.0.109.0.exe", "/silent")
				' The key opened above was read-only, so it is reopened writable to store the
				' flag. The flag is saved once the installer has started, before it finishes.
				RKey = Registry.CurrentUser.OpenSubKey("Software\Vision\SQLite", True)
				RKey.SetValue("64-Bit", True)
				RKey.Close()
				SQLiteLarge.WaitForExit()
			End If
		Catch ex As Exception
			Console.WriteLine("{0} - {1}", MethodInfo.GetCurrentMethod(), ex.Message)
		End Try
	End Sub
	''' <summary>
	''' Writes the same value names LoadSettings reads. Several differ from the field names, for
	''' example ReportFolder is saved as ReportArchiveFolder, so renaming one side alone loses the
	''' stored value. One Try covers both keys, so an exception in the Client block skips the TDOA
	''' block, and errors are dropped silently.
	''' </summary>
	Private Sub SaveSettings()
		Try
			Dim RKey As RegistryKey

			Registry.CurrentUser.CreateSubKey("Software\Vision\Client")
			RKey = Registry.CurrentUser.OpenSubKey("Software\Vision\Client", True)

			RKey.SetValue("ReportInclude", ReportInclude)
			RKey.SetValue("ReportIncludeTraces", ReportIncludeTraces)
			RKey.SetValue("ReportArchiveReports", ReportArchiveReports)
			RKey.SetValue("ReportArchiveFolder", ReportFolder)
			RKey.SetValue("ReportDelimiter", ReportExportDelimiter)
			RKey.SetValue("ReportChannelWidth", ReportUsageChannelWidth)
			RKey.SetValue("ReportPowerThreshold", ReportUsageThreshold)

			RKey.SetValue("PrependHeader", PrependHeader)
			RKey.SetValue("AppendFooter", AppendFooter)
			RKey.SetValue("ReportHeaderFile", ReportHeaderFile)
			RKey.SetValue("ReportFooterFile", ReportFooterFile)

			RKey.Close()

			Registry.CurrentUser.CreateSubKey("Software\Vision\TDOA")
			RKey = Registry.CurrentUser.OpenSubKey("Software\Vision\TDOA", True)

			RKey.SetValue("RefLevel1", locRefLevel1)
			RKey.SetValue("RefLevel2", locRefLevel2)
			RKey.SetValue("RefLevel3", locRefLevel3)

			RKey.Close()
		Catch ex As Exception
		End Try
	End Sub
	''' <summary>
	''' Acts only when exactly one base station is selected. It pings that station's URL three times
	''' in a modal dialog.
	''' </summary>
	Private Sub PingBaseStationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PingBaseStationToolStripMenuItem.Click
		Dim SelectedMonitor As MonitorInfo

		If blvBaseStations.SelectedItems.Count = 1 Then
			SelectedMonitor = blvBaseStations.SelectedItems(0).Tag

			frmPingIt.UnitName = SelectedMonitor.URL

			frmPingIt.Iterations = 3
			frmPingIt.ShowDialog()
		End If
	End Sub
	''' <summary>
	''' Sets the time-chart grid for a time frame. Rows × blocks per row × seconds per cell spans
	''' the frame. For example, Hour_1 gives 40 × 90 × 1 = 3600 s, Day_7 gives 28 × 90 × 240 =
	''' 604800 s (7 days), and Case Else gives 30 × 72 × 3600 = 7776000 s (90 days).
	''' </summary>
	Private Sub SetTimeChartSize(NewFrame As TimeChartTypes, Optional boolSetInDB As Boolean = True)
		TimeFrame = NewFrame

		Select Case TimeFrame
			Case TimeChartTypes.Hour_1
				TimeChartBlocksPerRow = 90
				TimeChartRows = 40
				TimeCellWidthInSecs = 1
			Case TimeChartTypes.Hour_3
				TimeChartBlocksPerRow = 72
				TimeChartRows = 30
				TimeCellWidthInSecs = 5
			Case TimeChartTypes.Hour_6
				TimeChartBlocksPerRow = 72
				TimeChartRows = 30
				TimeCellWidthInSecs = 10
			Case TimeChartTypes.Hour_12
				TimeChartBlocksPerRow = 72
				TimeChartRows = 30
				TimeCellWidthInSecs = 20
			Case TimeChartTypes.Day_1
				TimeChartBlocksPerRow = 72
				TimeChartRows = 30
				TimeCellWidthInSecs = 40
			Case TimeChartTypes.Day_2
				TimeChartBlocksPerRow = 92
				TimeChartRows = 32
				TimeCellWidthInSecs = 60
			Case TimeChartTypes.Day_7
				TimeChartBlocksPerRow = 90
				TimeChartRows = 28
				TimeCellWidthInSecs = 240
			Case TimeChartTypes.Day_14
				TimeChartBlocksPerRow = 90
				TimeChartRows = 28
				TimeCellWidthInSecs = 480
			Case TimeChartTypes.Day_30
				TimeChartBlocksPerRow = 96
				TimeChartRows = 30
				TimeCellWidthInSecs = 900
			Case TimeChartTypes.Day_60
				TimeChartBlocksPerRow = 96
				TimeChartRows = 30
				TimeCellWidthInSecs = 1800
			Case Else
				TimeChartBlocksPerRow = 72
				TimeChartRows = 30
				TimeCellWidthInSecs = 3600
		End Select

		' ReDim without Preserve clears the chart and sizes it to one element per cell. For Hour_1
		' that is 40 × 90 = 3600 elements, indices 0 to 3599.
		ReDim TimeChart(TimeChartRows * TimeChartBlocksPerRow - 1)

		' Redraws only when a channel's trace data is selected. Passing boolSetInDB = False
		' applies the frame without writing it to the database.
		If Not IsNothing(SelectedChannelTraceData) Then
			DrawPreviewTimeChart(SelectedChannelTraceData)
		End If

		If boolSetInDB Then
			SetTimeFrameInDB(TimeFrame)
		End If
	End Sub
	''' <summary>
	''' Picks the largest whole block size that fits the panel after a 120 px horizontal and 60 px
	''' vertical margin, then clamps it to 4..16. For example, a 1000×700 panel with the 90×40
	''' Hour_1 grid gives min(880\90 = 9, 640\40 = 16) = 9.
	''' </summary>
	Private Sub AutoSizeTimeChart()
		TimeChartBlockSize = Math.Min((pnlTimeChart.Width - 120) \ TimeChartBlocksPerRow, (pnlTimeChart.Height - 60) \ TimeChartRows)
		TimeChartBlockSize = Math.Min(TimeChartBlockSize, 16)
		TimeChartBlockSize = Math.Max(TimeChartBlockSize, 4)

		pctrTimeChart.Image = Sam.RedrawTimeChart(TimeChartBlockSize, TimeChartRows, TimeChartBlocksPerRow, TimeChartColorScheme, DateTime.MinValue, DateTime.MinValue)
		' AutoSize makes the picture box match the redrawn image. The box is then centred in the
		' panel, and the scroll bar is placed 1 px to its right at the same height.
		pctrTimeChart.SizeMode = PictureBoxSizeMode.AutoSize
		pctrTimeChart.Left = (pnlTimeChart.ClientSize.Width - pctrTimeChart.Width) \ 2
		pctrTimeChart.Top = (pnlTimeChart.ClientSize.Height - pctrTimeChart.Height) \ 2
		VScrollBar1.Top = pctrTimeChart.Top
		VScrollBar1.Height = pctrTimeChart.Height
		VScrollBar1.Left = pctrTimeChart.Left + pctrTimeChart.Width + 1
	End Sub
	''' <summary>
	''' Checked selects scheme 2 with the GreenRed icon, unchecked selects scheme 1. The chart is
	''' redrawn with the current geometry.
	''' </summary>
	Private Sub chkColorScheme_CheckedChanged(sender As Object, e As EventArgs) Handles chkColorScheme.CheckedChanged
		If chkColorScheme.Checked Then
			chkColorScheme.ImageKey = "GreenRed.png"
			TimeChartColorScheme = 2
		Else
			chkColorScheme.ImageKey = "BlueYellow.png"
			TimeChartColorScheme = 1
		End If

		pctrTimeChart.Image = Sam.RedrawTimeChart(TimeChartBlockSize, TimeChartRows, TimeChartBlocksPerRow, TimeChartColorScheme, DateTime.MinValue, DateTime.MinValue)
	End Sub
	Private Sub GroupsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GroupsToolStripMenuItem.Click
		blvBaseStations.SuspendLayout()
		blvBaseStations.ShowGroups = True
		blvBaseStations.ResumeLayout()
	End Sub
	''' <summary>
	''' The delete and assign submenus are cleared and rebuilt each time the menu opens, so they
	''' list exactly the current groups without duplicates. Each entry's text is the group name.
	''' </summary>
	Private Sub GroupsToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles GroupsToolStripMenuItem.DropDownOpening
		ShowGroupsToolStripMenuItem.Checked = blvBaseStations.ShowGroups

		DeleteAGroupToolStripMenuItem.DropDownItems.Clear()
		AssignBaseStationToAGroupToolStripMenuItem.DropDownItems.Clear()
		For Each group As BetterListViewGroup In blvBaseStations.Groups
			DeleteAGroupToolStripMenuItem.DropDownItems.Add(group.Name, DeleteAGroupToolStripMenuItem.Image, AddressOf DeleteaGroup)
			AssignBaseStationToAGroupToolStripMenuItem.DropDownItems.Add(group.Name, AssignBaseStationToAGroupToolStripMenuItem.Image, AddressOf AssignaGroup)
		Next
	End Sub
	''' <summary>
	''' Uses the clicked menu item's ToString, which gives its text, as the group key. Only an empty
	''' group is removed, first from the list view and then from the database.
	''' </summary>
	Private Sub DeleteaGroup(sender As Object, e As EventArgs)
		If blvBaseStations.Groups(sender.ToString).Count = 0 Then
			blvBaseStations.Groups.RemoveByKey(sender.ToString)
			DeleteGroupFromDB(sender.ToString)
		Else
			MsgBox("Base stations in this group must be reassigned before it can be removed.", MsgBoxStyle.Information, Tag)
		End If
	End Sub
	''' <summary>
	''' Needs exactly one selected station. The menu item's text becomes the monitor's GroupName,
	''' the list item moves into that group, and SetMonitorGroup stores the change.
	''' </summary>
	Private Sub AssignaGroup(sender As Object, e As EventArgs)
		If blvBaseStations.SelectedItems.Count = 1 Then
			Dim SelectedMonitor As MonitorInfo = blvBaseStations.SelectedItems(0).Tag

			SelectedMonitor.GroupName = CType(sender, ToolStripMenuItem).Text

			blvBaseStations.SelectedItems(0).Group = blvBaseStations.Groups(SelectedMonitor.GroupName)

			blvBaseStations.ShowGroups = True

			SetMonitorGroup(SelectedMonitor)
		End If
	End Sub
	''' <summary>
	''' InputBox returns an empty string on Cancel, so the length check skips both Cancel and blank
	''' input. The group is added to the database before it is added to the list view.
	''' </summary>
	Private Sub AddANewGroupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddANewGroupToolStripMenuItem.Click
		Dim NewGroup As String = InputBox("New group name:", "Add a New Group")

		If NewGroup.Length > 0 Then
			AddGroup2DB(NewGroup)

			blvBaseStations.Groups.Add(NewGroup, NewGroup)
			blvBaseStations.ShowGroups = True
		End If
	End Sub
	''' <summary>
	''' Hides the default group header and toggles grouping on or off.
	''' </summary>
	Private Sub ShowGroupsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowGroupsToolStripMenuItem.Click
		blvBaseStations.ShowDefaultGroupHeader = False
		blvBaseStations.ShowGroups = Not blvBaseStations.ShowGroups
	End Sub
	''' <summary>
	''' Requires a monitor database and exactly one selected station. The monitor, updated by
	''' reference, is written back to Tag so the list item carries the new coordinates.
	''' </summary>
	Private Sub UpdateGPSLocationCurrentMonitorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateGPSLocationCurrentMonitorToolStripMenuItem.Click
		Dim SelectedMonitor As MonitorInfo

		If Check4MonitorDB() AndAlso blvBaseStations.SelectedItems.Count = 1 Then
			SelectedMonitor = blvBaseStations.SelectedItems(0).Tag

			If UpdateMonitorGPS(SelectedMonitor) Then
				blvBaseStations.SelectedItems(0).Tag = SelectedMonitor
				MsgBox("Update successful.", MsgBoxStyle.Information, "GPS Update")

				If MapIsLoaded Then
					LoadMonitorMap(True)
				End If
			Else
				MsgBox("Update failed.", MsgBoxStyle.Critical, "GPS Update")
			End If
		End If
	End Sub
	''' <summary>
	''' Updates every station and counts failures. The map is reloaded only when none failed.
	''' </summary>
	Private Sub UpdateGPSLocationAllMonitorsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateGPSLocationAllMonitorsToolStripMenuItem.Click
		If Check4MonitorDB() Then
			Dim TotalFailed As Integer = 0
			Dim SelectedMonitor As MonitorInfo

			For U As Integer = 0 To blvBaseStations.Items.Count - 1
				SelectedMonitor = blvBaseStations.Items(U).Tag
				If UpdateMonitorGPS(SelectedMonitor) Then
					blvBaseStations.Items(U).Tag = SelectedMonitor
				Else
					TotalFailed += 1
				End If
			Next

			If TotalFailed = 0 Then
				MsgBox("Update successful on all remote monitors.", MsgBoxStyle.Information, "GPS Update")

				If MapIsLoaded Then
					LoadMonitorMap(True)
				End If
			Else
				MsgBox("Update failed on " & TotalFailed.ToString & " remote monitors.", MsgBoxStyle.Critical, "GPS Update")
			End If
		End If
	End Sub
	''' <summary>
	''' Sends FETCh:GPS? to the monitor and needs at least four comma-separated fields. Fields 2 and
	''' 3 are parsed as latitude and longitude, for example "a,b,45.123456,-75.654321" gives
	''' 45.123456 and -75.654321. TryParse writes straight into pInfo, so the latitude is already
	''' replaced even if the longitude fails to parse.
	''' </summary>
	Private Function UpdateMonitorGPS(ByRef pInfo As MonitorInfo) As Boolean
		Dim boolSuccess As Boolean = False

		If Check4MonitorDB() Then
			Dim RetMessage As String = SendSCPI("FETCh:GPS?" & vbCrLf, pInfo.URL, 5000)

			If RetMessage.Length > 0 Then
				Dim VarList() As String = RetMessage.Split(","c)
				If VarList.Length > 3 Then
					If Double.TryParse(VarList(2), NumberStyles.Any, cinv, pInfo.Latitude) AndAlso Double.TryParse(VarList(3), NumberStyles.Any, cinv, pInfo.Longitude) Then
						Dim conn As New SQLiteConnection
						Dim comm As New SQLiteCommand
						' Coordinates are formatted with cinv and F6, giving six decimals in the
						' SQL text. The station name is bound as a parameter.
						Dim SQLStatement As String = "UPDATE BaseStations SET Latitude=" & pInfo.Latitude.ToString("F6", cinv)

						SQLStatement &= ", Longitude=" & pInfo.Longitude.ToString("F6", cinv) & " WHERE BaseStationName=@BaseStationName"

						Try
							conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)

							If OpenDB(conn) Then
								comm = New SQLiteCommand(SQLStatement, conn)
								comm.Parameters.AddWithValue("@BaseStationName", pInfo.Name)
								comm.ExecuteNonQuery()
								conn.Close()
							End If

							boolSuccess = True
						Catch ex As Exception
							Console.WriteLine("{0} - {1}", MethodInfo.GetCurrentMethod(), ex.Message)
							boolSuccess = False
						End Try
					End If
				End If
			End If
		End If

		Return boolSuccess
	End Function
	Private Sub PreviewToolStripButton_Click(sender As Object, e As EventArgs) Handles PreviewToolStripButton.Click
		SetMainScreen(DisplayMode.Trace)
	End Sub
	''' <summary>
	''' If the viewer's file is missing, falls back to My.Settings.MapFile. Otherwise it reports
	''' either that no map was ever chosen (empty name) or that the file is gone, and stops.
	''' </summary>
	Private Sub MapToolStripButton_Click(sender As Object, e As EventArgs) Handles MapToolStripButton.Click
		SetMainScreen(DisplayMode.Map)

		If Not File.Exists(MapFileViewer.Filename) Then
			If File.Exists(My.Settings.MapFile) Then
				MapFileViewer.Filename = My.Settings.MapFile
			ElseIf MapFileViewer.Filename.Length = 0 Then
				MsgBox("A map file has not been loaded." & vbCrLf & "Use the Map menu to load a map file.", MsgBoxStyle.Information)
				Exit Sub
			Else
				MsgBox("The map file cannot be found." & vbCrLf & "There is no map to display.", MsgBoxStyle.Information)
				Exit Sub
			End If
		End If

		' Passing Not MapIsLoaded builds markers on the first visit. Later visits only show the
		' viewer.
		LoadMonitorMap(Not MapIsLoaded)
	End Sub
	''' <summary>
	''' Expands whichever panel holds the viewer. Markers are rebuilt only on the first load or when
	''' ReloadMarkers is True, and old transmitters and estimates are deleted first so they are not
	''' duplicated.
	''' </summary>
	Private Sub LoadMonitorMap(ReloadMarkers As Boolean)
		Dim SelectedMonitor As MonitorInfo

		If MapFileViewer.Parent.Equals(SplitContainer4.Panel2) Then
			SplitContainer4.Panel2Collapsed = False
			SideDisplay = DisplayMode.Map
		ElseIf MapFileViewer.Parent.Equals(SplitContainer1.Panel2) Then
			SplitContainer1.Panel2Collapsed = False
			MainDisplay = DisplayMode.Map
		End If

		Try
			MapFileViewer.Dock = DockStyle.Fill
			MapFileViewer.BringToFront()
			MapFileViewer.Visible = True
		Catch ex As Exception

		End Try

		If Not MapIsLoaded OrElse ReloadMarkers Then
			MapFileViewer.DeleteXmitters()
			MapFileViewer.DeleteEstimates()

			Dim CenterLat As Double = 0
			Dim CenterLon As Double = 0

			For Each BSt As BetterListViewItem In blvBaseStations.Items
				SelectedMonitor = BSt.Tag

				If Not IsNothing(SelectedMonitor) Then
					' Each marker is labelled with its 1-based list position. Its colour comes
					' from the row's back colour: OffLineColors(1) gives dark gray,
					' OffLineColors(2) gives red, and any other gives fuchsia with high contrast
					' or aquamarine without.
					Dim TempName As String = (BSt.Index + 1).ToString

					If BSt.BackColor = OffLineColors(1) Then
						MapFileViewer.AddXmitter(New VisionAPI.PointD(SelectedMonitor.Longitude, SelectedMonitor.Latitude), BSt.Selected, TempName, Color.DarkGray)
					ElseIf BSt.BackColor = OffLineColors(2) Then
						MapFileViewer.AddXmitter(New VisionAPI.PointD(SelectedMonitor.Longitude, SelectedMonitor.Latitude), BSt.Selected, TempName, Color.Red)
					Else
						If HighContrastColors Then
							MapFileViewer.AddXmitter(New VisionAPI.PointD(SelectedMonitor.Longitude, SelectedMonitor.Latitude), BSt.Selected, TempName, Color.Fuchsia)
						Else
							MapFileViewer.AddXmitter(New VisionAPI.PointD(SelectedMonitor.Longitude, SelectedMonitor.Latitude), BSt.Selected, TempName, Color.Aquamarine)
						End If
					End If

					CenterLat += SelectedMonitor.Latitude
					CenterLon += SelectedMonitor.Longitude
				End If
			Next

			' The station's own GPS position is added as a red estimate only when a GPS source
			' exists and showing it is enabled.
			If Not IsNothing(GPSSrc) AndAlso boolShowLocationOnMap Then
				MapFileViewer.AddEstimate(New VisionAPI.PointD(GPSSrc.Longitude, GPSSrc.Latitude), 4, Color.Red)
			End If

			' Once MapIsLoaded is True, later calls with ReloadMarkers False leave the markers as
			' they are.
			If Not MapIsLoaded Then
				CenterLat /= blvBaseStations.Items.Count
				CenterLon /= blvBaseStations.Items.Count

				MapIsLoaded = True
			End If
		End If
	End Sub
	''' <summary>
	''' Moves the map viewer to the side panel or the main panel. The trace-only toolbar items stay
	''' visible only while the trace is still shown in one of the two places.
	''' </summary>
	Private Sub SetMapPosition(MapOnSide As Boolean)
		If MapOnSide Then
			MapFileViewer.Parent = SplitContainer4.Panel2
			SplitContainer4.Panel2Collapsed = False
			SideDisplay = DisplayMode.Map
		Else
			MapFileViewer.Parent = SplitContainer1.Panel2
			MainDisplay = DisplayMode.Map
		End If

		toolbttnFailedOnly.Visible = (SideDisplay = DisplayMode.Trace OrElse MainDisplay = DisplayMode.Trace)
		CursorDisplayDropDownButton.Visible = (SideDisplay = DisplayMode.Trace OrElse MainDisplay = DisplayMode.Trace)
		toollabelCursor.Visible = (SideDisplay = DisplayMode.Trace OrElse MainDisplay = DisplayMode.Trace)

		Try
			MapFileViewer.Dock = DockStyle.Fill
		Catch ex As Exception

		End Try
		MapFileViewer.Visible = True
		MapFileViewer.BringToFront()
		MapFileViewer.Visible = True
		MapFileViewer.Dock = DockStyle.Fill
	End Sub
	''' <summary>
	''' Moves the preview panel to the side or main position. When it goes to the main position, the
	''' map is hidden if it occupies SplitContainer1's second panel. The trace tools are always
	''' shown here.
	''' </summary>
	Private Sub SetTracePosition(TraceOnSide As Boolean)
		If TraceOnSide Then
			pnlPreview.Parent = SplitContainer4.Panel2
			pnlPreview.BringToFront()
			SplitContainer4.Panel2Collapsed = False
			SideDisplay = DisplayMode.Trace
		Else
			pnlPreview.Parent = SplitContainer2.Panel1
			If MapFileViewer.Parent.Equals(SplitContainer1.Panel2) Then
				MapFileViewer.Visible = False
			End If
			MainDisplay = DisplayMode.Trace
			SplitContainer2.BringToFront()
		End If

		toolbttnFailedOnly.Visible = True
		CursorDisplayDropDownButton.Visible = True
		toollabelCursor.Visible = True
	End Sub
	''' <summary>
	''' One handler serves all three frequency boxes, so the range check runs whenever any of them
	''' loses focus.
	''' </summary>
	Private Sub txtStartFreq_LostFocus(sender As Object, e As EventArgs) Handles txtStopFreq.LostFocus, txtStartFreq.LostFocus, txtFrequency.LostFocus
		CheckFrequencyRange()
	End Sub
	''' <summary>
	''' Appends a degree sign only to numeric text. Text that already ends in ° is not numeric, so a
	''' second focus loss adds nothing.
	''' </summary>
	Private Sub txtSector_LostFocus(sender As Object, e As EventArgs) Handles txtSector.LostFocus
		If IsNumeric(txtSector.Text) Then
			txtSector.Text &= "°"
		End If
	End Sub
	''' <summary>
	''' Key filtering for the trace-points box is delegated to the shared TextBoxKeyPress routine.
	''' </summary>
	Private Sub txtTracePoints_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTracePoints.KeyPress
		TextBoxKeyPress(sender, e, Me, False)
	End Sub
End Class
