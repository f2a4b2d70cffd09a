' Handles the monitor-management buttons of the database creation form and keeps the MonitorList
' array in step with the blvBaseStations and blvChannels views. New entries come from frmNewDB in
' one of two ways: an imported base-station file, or generated monitors whose name and host go
' through InsertIndex. Either way, each monitor then gets a grid of channels built from the
' dialog's per-sector settings. Ping and Locate walk the monitor view and talk to each host
' through Ping and SendSCPI, writing results to the view rather than to MonitorList. Channel
' handlers act on the monitor selected in blvBaseStations.
Option Explicit On
Option Strict On
Imports System.IO
Imports ComponentOwl.BetterListView

Partial Public Class frmCreateDB
	Inherits System.Windows.Forms.Form

#Region "Monitor Management"

	Private Sub bttnNew_Click(sender As Object, e As EventArgs) Handles bttnNew.Click
		' Nothing changes unless the dialog returns OK, so cancelling leaves MonitorList and both
		' views as they were.
		If Not frmNewDB.ShowDialog = Windows.Forms.DialogResult.OK Then Exit Sub

		' A missing import file stops here, before the channel loop below, which indexes
		' MonitorList by the dialog's monitor count.
		If frmNewDB.radioImportBasestations.Checked Then
			If File.Exists(frmNewDB.txtImportFileName.Text) Then
				ImportBaseStations(frmNewDB.txtImportFileName.Text, "")
			Else
				MsgBox("Could not locate the specified input file." & vbNewLine & "Could not create input tables.", MsgBoxStyle.Critical, Application.ProductName)
				Exit Sub
			End If
		Else
			'	Create new list
			ReDim MonitorList(CInt(frmNewDB.updnBSCount.Value - 1))
			For I As Integer = 0 To CInt(frmNewDB.updnBSCount.Value - 1)
				Dim host As String = frmNewDB.txtHostName.Text.Trim
				host = InsertIndex(frmNewDB.txtHostName.Text.Trim, I)

				MonitorList(I).Name = InsertIndex(frmNewDB.txtBSName.Text, I)
				MonitorList(I).Description = MonitorList(I).Name
				MonitorList(I).TraceTable = FileUtil.FormatDataBaseFileName(MonitorList(I).Name)
				MonitorList(I).Latitude = 0
				MonitorList(I).Longitude = 0
				MonitorList(I).Height = 0
				MonitorList(I).URL = host
				MonitorList(I).Contact = ""
				MonitorList(I).GroupName = ""
				MonitorList(I).Options = ""
				If Not Integer.TryParse(frmNewDB.txtWebPort.Text.Trim, MonitorList(I).WebPort) Then MonitorList(I).WebPort = 80
			Next
			DisplayMonitors()
		End If

		' antennaPort lives outside both loops. When the port text is neither an integer nor a
		' recognised pattern, the previous value carries over to the next channel and the next
		' monitor.
		Dim antennaPort As Integer = 0
		For BS As Integer = 0 To CInt(frmNewDB.updnBSCount.Value - 1)
			Dim channelCount As Integer = 0
			Dim sector As Integer = 0
			' Channels is sized to the channel count and filled in sector groups. For example, 6
			' channels with 3 sectors give chan = 1 and 4 and sector = 1 and 2, with subchan 1..3
			' in each group, filling indices 0..5.
			ReDim MonitorList(BS).Channels(CInt(frmNewDB.updnChannelCount.Value - 1))
			' chan steps one group of sectors at a time. sector counts these groups 1, 2, ... and
			' picks the frequency settings, while subchan picks Sector.
			For chan As Integer = 1 To CInt(frmNewDB.updnChannelCount.Value) Step CInt(frmNewDB.updnSectorCount.Value)
				'	Build all sectors for a given channel
				sector += 1
				For subchan As Integer = 1 To CInt(frmNewDB.updnSectorCount.Value)
					'	Create new channel entry
					If Not Integer.TryParse(frmNewDB.txtAntPort.Text, antennaPort) Then
						' [nn] numbers ports from 1, so chan 4 and subchan 2 give port 5. [nn:s]
						' starts at s instead, so [nn:10] gives 10 + 4 + 2 - 2 = 14. A plain
						' integer is used as-is for every channel.
						If frmNewDB.txtAntPort.Text.Contains("[nn]") Then
							antennaPort = chan + subchan - 1
						ElseIf frmNewDB.txtAntPort.Text.Contains("[nn:") Then
							' Dropping ] and taking the text after [nn: leaves only the start
							' number. Any other trailing text makes TryParse fail, and the [nn]
							' numbering is used.
							Dim temp As String = frmNewDB.txtAntPort.Text.Replace("]", "").Trim
							Dim loc As Integer = temp.IndexOf("[nn:")
							If Integer.TryParse(temp.Substring(loc + 4), antennaPort) Then
								antennaPort += chan + subchan - 2
							Else
								'	Weird bracketing, but deal with it!
								antennaPort = chan + subchan - 1
							End If
						End If
					End If

					MonitorList(BS).Channels(channelCount).AntennaPort = antennaPort
					' Frequency, bandwidth, level, preamp and FFT settings are looked up by sector
					' group, while Sector comes from subchan. All channels in one group therefore
					' share frequencies but differ in sector.
					MonitorList(BS).Channels(channelCount).StartFreq = CDbl(frmNewDB.StartFrequency(sector))
					MonitorList(BS).Channels(channelCount).StopFreq = CDbl(frmNewDB.StopFrequency(sector))
					MonitorList(BS).Channels(channelCount).RBW = CDbl(frmNewDB.RBW(sector))
					MonitorList(BS).Channels(channelCount).VBW = CDbl(frmNewDB.VBW(sector))
					MonitorList(BS).Channels(channelCount).RefLevel = CSng(frmNewDB.ReferenceLevel(sector))
					MonitorList(BS).Channels(channelCount).RefLevelOffset = CSng(frmNewDB.RefLevelOffset(sector))
					MonitorList(BS).Channels(channelCount).AttenuationLevel = 0
					MonitorList(BS).Channels(channelCount).ScanStatus = True
					MonitorList(BS).Channels(channelCount).MaskName = ""
					MonitorList(BS).Channels(channelCount).TraceMode = "Normal"

					MonitorList(BS).Channels(channelCount).Sector = CInt(frmNewDB.Sector(subchan))
					' The carrier is the midpoint of the span, e.g. 100 and 110 give 105.
					MonitorList(BS).Channels(channelCount).CarrierFreq = (MonitorList(BS).Channels(channelCount).StartFreq + MonitorList(BS).Channels(channelCount).StopFreq) / 2.0
					MonitorList(BS).Channels(channelCount).Preamp = CBool(frmNewDB.Preamp(sector))
					MonitorList(BS).Channels(channelCount).FFT = CBool(frmNewDB.FFT(sector))
					MonitorList(BS).Channels(channelCount).TimeOut = 10
					MonitorList(BS).Channels(channelCount).Averaging = 20
					MonitorList(BS).Channels(channelCount).TracePoints = 501
					MonitorList(BS).Channels(channelCount).ChannelDelay = 0
					MonitorList(BS).Channels(channelCount).CableLoss = 0

					channelCount += 1
					' Filling stops when the array is full. With 5 channels and 3 sectors, the
					' second group writes indices 3 and 4 and then leaves before reaching index 5.
					If channelCount >= MonitorList(BS).Channels.Count Then Exit For
				Next
			Next
		Next
		' Refresh the channel view for a single selection; otherwise select the first monitor and
		' show its channels.
		If blvBaseStations.SelectedItems.Count = 1 Then
			DisplayChannels(blvBaseStations.SelectedItems(0).Index)
		ElseIf blvBaseStations.Items.Count > 0 Then
			blvBaseStations.Items(0).Selected = True
			DisplayChannels(0)
		End If
	End Sub

	Private Sub bttnPing_Click(sender As Object, e As EventArgs) Handles bttnPing.Click
		If blvBaseStations.Items.Count < 1 Then
			LogIt(vbNewLine & "There are no monitors in the list to ping.", 0)
			Exit Sub
		End If

		LogIt(vbNewLine & "Pinging all monitors.", 0)
		For Each itm As BetterListViewItem In blvBaseStations.Items
			' Sub-item 4 holds the host. Rows with an empty host are skipped and logged by 1-based
			' position.
			Dim URI As String = itm.SubItems(4).Text.Trim
			If URI.Trim.Length = 0 Then
				LogIt("Skipping #" & (itm.Index + 1).ToString & " (" & itm.SubItems(0).Text & ")", 0)
			Else
				LogIt("Pinging #" & (itm.Index + 1).ToString & " (" & itm.SubItems(0).Text & ") @ " & URI & " ...   ", 0)
				' Ping is given 5000 as its timeout, and a result of -1 is logged as a
				' communication failure.
				Dim delay As Integer = Ping(URI, 5000)
				If delay = -1 Then
					LogIt("Communication with monitor failed!" & vbNewLine, 0)
				Else
					LogIt(delay.ToString & vbNewLine, 0)
				End If
			End If
		Next
	End Sub

	Private Sub bttnLocate_Click(sender As Object, e As EventArgs) Handles bttnLocate.Click
		If blvBaseStations.Items.Count < 1 Then
			LogIt(vbNewLine & "There are no monitors in the list to locate.", 0)
			Exit Sub
		End If

		LogIt(vbNewLine & "Getting GPS coordinates for all monitors.", 0)
		For Each itm As BetterListViewItem In blvBaseStations.Items
			Dim URI As String = itm.SubItems(4).Text.Trim
			If URI.Trim.Length = 0 Then
				LogIt("Skipping #" & (itm.Index + 1).ToString & " (" & itm.SubItems(0).Text & ")", 0)
			Else
				LogIt("Contacting #" & (itm.Index + 1).ToString & " (" & itm.SubItems(0).Text & ") @ " & URI & " ...   ", 0)

				Dim OK As Boolean = True

				' A reply starting with GOOD FIX is split on commas, and fields 2 and 3 are parsed
				' as latitude and longitude with Sam.cinv. They are shown to six decimals with
				' Sam.ci. Fewer than four fields, or a failed parse, leaves the coordinates
				' unchanged.
				Dim response As String = SendSCPI("FETCh:GPS?" & vbNewLine, URI)
				If response.StartsWith("GOOD FIX") Then
					LogIt(response & vbNewLine, 0)

					Dim lat As Double
					Dim lon As Double
					Dim flds() As String = response.Split(","c)
					If flds.Length > 3 Then
						If Double.TryParse(flds(2), Globalization.NumberStyles.Any, Sam.cinv, lat) AndAlso _
						 Double.TryParse(flds(3), Globalization.NumberStyles.Any, Sam.cinv, lon) Then
							itm.SubItems(2).Text = lat.ToString("F6", Sam.ci)
							itm.SubItems(3).Text = lon.ToString("F6", Sam.ci)
						End If
					End If
				ElseIf response.Length > 0 Then
					LogIt("Monitor responded without GPS coordinates." & vbNewLine, 0)
				Else
					LogIt("Failed to get response from monitor." & vbNewLine, 0)
					' Only an empty reply counts as a failure. A reply without a fix still goes on
					' to read options and identity.
					OK = False
				End If

				If OK Then
					'	Get options
					Dim options As String = SendSCPI("system:options?" & vbNewLine, URI)
					If options.Length > 0 Then
						' The options reply is stored encrypted in the row's Tag, and the *IDN?
						' reply in the first sub-item's Tag. Both stay with the view row, not with
						' MonitorList.
						Dim encrypted As String = Encrypt(options)
						itm.Tag = encrypted
					End If

					itm.SubItems(0).Tag = SendSCPI("*IDN?" & vbNewLine, URI)
				End If
			End If
		Next
	End Sub

	Private Sub bttnAddMonitor_Click(sender As Object, e As EventArgs) Handles bttnAddMonitor.Click
		' The new row has a name plus eight empty sub-items and opens for editing at once.
		' MonitorList is not extended here.
		Dim itm As BetterListViewItem = blvBaseStations.Items.Add("New monitor")
		itm.SubItems.Add("")
		itm.SubItems.Add("")
		itm.SubItems.Add("")
		itm.SubItems.Add("")
		itm.SubItems.Add("")
		itm.SubItems.Add("")
		itm.SubItems.Add("")
		itm.SubItems.Add("")
		itm.EnsureVisible()
		itm.BeginEdit()
	End Sub

	Private Sub bttnDeleteMonitor_Click(sender As Object, e As EventArgs) Handles bttnDeleteMonitor.Click
		If blvBaseStations.SelectedItems.Count > 0 Then
			If MsgBox("Remove selected monitor definitions?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Application.ProductName) = MsgBoxResult.Yes Then
				blvChannels.Items.Clear() ' MUST clear items first or program errors

				Dim monitors As New List(Of Integer)
				For Each active As BetterListViewItem In blvBaseStations.SelectedItems
					monitors.Add(active.Index)
				Next

				' Walking the collected indices backwards shifts later entries down over each
				' deleted one. With ascending indices 1 and 3 of 5, index 4 first moves to 3, then
				' 2..4 move to 1..3, and the ReDim keeps the first 3 entries.
				For A As Integer = monitors.Count - 1 To 0 Step -1
					For I As Integer = monitors(A) To MonitorList.Count - 2
						MonitorList(I) = MonitorList(I + 1)
						MonitorList(I).Channels = MonitorList(I + 1).Channels
					Next
				Next
				ReDim Preserve MonitorList(MonitorList.Count - monitors.Count - 1)
				' The monitor view is rebuilt from the shortened array.
				DisplayMonitors()
			End If
		End If
	End Sub

	Private Sub bttnClearMonitors_Click(sender As Object, e As EventArgs) Handles bttnClearMonitors.Click
		' Both views and the whole array are emptied without a confirmation prompt.
		blvBaseStations.Items.Clear()
		blvChannels.Items.Clear()
		MonitorList = Nothing
		'	Channels all gone too
	End Sub

	Private Sub bttnAddChannel_Click(sender As Object, e As EventArgs) Handles bttnAddChannel.Click
		If blvBaseStations.SelectedItems.Count = 1 Then
			Dim monitor As Integer = blvBaseStations.SelectedItems(0).Index
			Dim prompt As String = "Each channel must have a channel number. For multiport monitors, this corresponds to the antenna port. Valid entry range is 1 - 24." & vbNewLine & vbNewLine
			prompt &= "Enter the channel number to add."
			Dim response As String = InputBox(prompt, "Enter Channel Number", "")
			Dim dataval As Integer = 0
			' Re-prompt until the entry is an integer from 1 to 24. An empty entry, as from
			' Cancel, ends the loop and adds nothing.
			While response.Length > 0 AndAlso (Not Integer.TryParse(response, dataval) OrElse (dataval < 1 OrElse dataval > 24))
				response = InputBox(prompt, "Enter Channel Number", response.Trim)
			End While

			If response.Length > 0 AndAlso Integer.TryParse(response, dataval) Then
				' A monitor without channels gets a one-element array; otherwise the array grows
				' by one. The new last element C then receives default averaging, trace points,
				' view and fail-count values.
				If IsNothing(MonitorList(monitor).Channels) Then
					'	Create first entry
					ReDim Preserve MonitorList(monitor).Channels(0)
				Else
					'	Extend the channels available
					ReDim Preserve MonitorList(monitor).Channels(MonitorList(monitor).Channels.Count)
				End If
				Dim C As Integer = MonitorList(monitor).Channels.Count - 1
				MonitorList(monitor).Channels(C).Averaging = 20
				MonitorList(monitor).Channels(C).CableLoss = 0
				MonitorList(monitor).Channels(C).ChannelDelay = 0
				MonitorList(monitor).Channels(C).TracePoints = 500
				MonitorList(monitor).Channels(C).ViewTop = NoUserDefinedRL
				MonitorList(monitor).Channels(C).ViewStep = NoUserDefineddBmStep
				MonitorList(monitor).Channels(C).FailCount = 0

				' The row shows the channel number in column 0 followed by placeholder values, and
				' editing starts on the start-frequency cell. dataval itself is not stored in the
				' channel entry here.
				Dim b As BetterListViewItem = blvChannels.Items.Add(dataval.ToString)
				Dim sub1 As BetterListViewSubItem = b.SubItems.Add("") ' Start Freq
				b.SubItems.Add("") ' Stop Freq
				b.SubItems.Add("") ' RBW
				b.SubItems.Add("") ' VBW
				b.SubItems.Add("") ' Ref.Level
				b.SubItems.Add("0")
				b.SubItems.Add("0")
				b.SubItems.Add("True")
				b.SubItems.Add("")
				b.SubItems.Add("Normal")
				b.SubItems.Add("")
				b.SubItems.Add("")
				b.SubItems.Add("False")
				b.SubItems.Add("True")
				b.SubItems.Add("10")
				b.EnsureVisible()
				sub1.BeginEdit()

			End If

		End If
	End Sub

	Private Sub bttnDeleteChannel_Click(sender As Object, e As EventArgs) Handles bttnDeleteChannel.Click
		If blvChannels.SelectedItems.Count > 0 Then
			If MsgBox("Remove selected channel definitions?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Application.ProductName) = MsgBoxResult.Yes Then
				' The monitor is taken from the first selected base station. Its channel entries
				' are shifted down over each deleted index, walking the indices backwards as in
				' monitor deletion, before the array shrinks and the rows are removed.
				Dim monitor As Integer = blvBaseStations.SelectedItems(0).Index

				Dim delete As New List(Of Integer)
				For Each active As BetterListViewItem In blvChannels.SelectedItems
					delete.Add(active.Index)
				Next

				For A As Integer = delete.Count - 1 To 0 Step -1
					For I As Integer = delete(A) To MonitorList(monitor).Channels.Count - 2
						MonitorList(monitor).Channels(I) = MonitorList(monitor).Channels(I + 1)
					Next
				Next
				ReDim Preserve MonitorList(monitor).Channels(MonitorList(monitor).Channels.Count - delete.Count - 1)
				For Each itm As BetterListViewItem In blvChannels.SelectedItems
					itm.Remove()
				Next
			End If
		End If
	End Sub

	Private Sub bttnClearChannels_Click(sender As Object, e As EventArgs) Handles bttnClearChannels.Click
		blvChannels.Items.Clear()
		' Only the channels of the first selected monitor are set to Nothing. With no monitor
		' selected, only the view is cleared.
		If blvBaseStations.SelectedItems.Count > 0 Then
			Dim monitor As Integer = blvBaseStations.SelectedItems(0).Index
			MonitorList(monitor).Channels = Nothing
		End If
	End Sub

#End Region

End Class
