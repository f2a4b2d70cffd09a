' Handles the monitor and mask views of the database creation form, and keeps the shared
' MonitorList array up to date. Monitors come in from a network search, a naming pattern, a list
' file or an existing database, and each path ends in DisplayMonitors. The Wi-Fi preset and
' single-channel menus then fill in the channels of those monitors. Selecting a mask rebuilds the
' mask data view from the text stored in the selected row's Tag. Option Compare Text makes the =
' operator on strings case-insensitive, but it has no effect on Equals, StartsWith or EndsWith.
Option Compare Text
Imports System.Data.SQLite
Partial Public Class frmCreateDB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the columns and rows of blvMaskData each time the mask selection changes. A
    ''' segmented mask gets start, stop, amplitude and direction columns, and any other mask gets
    ''' frequency and amplitude columns. BeginUpdate and EndUpdate wrap the whole rebuild so the
    ''' view redraws once.
    ''' </summary>
    Private Sub blvmasks_SelectedIndexChanged(sender As Object, e As EventArgs) Handles blvmasks.SelectedIndexChanged
        blvMaskData.BeginUpdate()
        ' Clear runs before the selection check, so when no mask or several masks are selected the
        ' data view is left empty.
        blvMaskData.Clear()
        If blvmasks.SelectedItems.Count = 1 Then
            Dim lvi As ComponentOwl.BetterListView.BetterListViewItem = blvmasks.SelectedItems(0)
            ' CInt of an empty Tag gives 0, so an untagged mask never takes the version 2 branch.
            Dim maskVersion As Integer = CInt(lvi.SubItems(1).Tag)
            ' Equals compares case-sensitively even under Option Compare Text, so only the exact
            ' text "Segmented" or "0" picks the segmented layout.
            If lvi.SubItems(1).Text.Equals("Segmented") Or lvi.SubItems(1).Text.Equals("0") Then
                Dim NumPoints As Integer = 0
                ' If the point count is not a number, NumPoints stays 0. The columns still appear,
                ' but no rows are added.
                Integer.TryParse(lvi.SubItems(2).Text, NumPoints)
                blvMaskData.Columns.Add("Start Freq. (MHz)", 100).AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Centered
                blvMaskData.Columns.Add("Stop Freq. (MHz)", 100).AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Centered
                blvMaskData.Columns.Add("Amplitude (dBm)", 96).AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Centered
                blvMaskData.Columns.Add("↑↓", 28).AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Centered

                ' Commas become tabs, so a Tag that uses either separator splits into one flat
                ' array of fields.
                Dim MaskPoints() As String = CType(lvi.Tag, String).Replace(",", vbTab).Split(vbTab)
                ' These are declared outside the loops. A field past the end of the array leaves
                ' the previous point's value in place, while a field that fails to parse sets the
                ' value to 0.
                Dim LowerFreq As Double
                Dim UpperFreq As Double
                Dim Amplitude As Single
                Dim lvItm As ComponentOwl.BetterListView.BetterListViewItem
                ' Version 2 stores four fields per point from index 0: lower Hz, upper Hz, amplitude
                ' in hundredths of a dBm, and a pass/fail flag. Point k = 1 uses fields 4 to 7,
                ' and an amplitude of -4500 shows as -45.
                If maskVersion = 2 Then
                    For k As Integer = 0 To NumPoints - 1
                        If MaskPoints.Length > (0 + k * 4) Then Double.TryParse(MaskPoints(0 + k * 4), System.Globalization.NumberStyles.Any, Sam.ci, LowerFreq)
                        If MaskPoints.Length > (1 + k * 4) Then Double.TryParse(MaskPoints(1 + k * 4), System.Globalization.NumberStyles.Any, Sam.ci, UpperFreq)
                        If MaskPoints.Length > (2 + k * 4) Then Single.TryParse(MaskPoints(2 + k * 4), System.Globalization.NumberStyles.Any, Sam.ci, Amplitude)
                        lvItm = blvMaskData.Items.Add((LowerFreq / MHz).ToString("F3", Sam.ci))
                        lvItm.AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Centered
                        lvItm.SubItems.Add((UpperFreq / MHz).ToString("F3", Sam.ci)).AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Centered
                        ' The stored amplitude is divided by 100 for display, and ToString uses
                        ' the current culture rather than Sam.ci.
                        lvItm.SubItems.Add((Amplitude / 100).ToString).AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Centered
                        ' The direction cell is only added when the flag field exists, so such a
                        ' row otherwise has three cells.
                        If MaskPoints.Length > (3 + k * 4) Then
                            Dim pasfail As Integer = 0
                            Integer.TryParse(MaskPoints(3 + k * 4), System.Globalization.NumberStyles.Any, Sam.ci, pasfail)
                            ' A flag of 0 picks index 1 and shows "↑", and a flag of 1 picks index
                            ' 0 and shows "↓".
                            lvItm.SubItems.Add((New String() {"↓", "↑"})(1 - pasfail))
                        End If
                    Next
                Else
                    ' The other layout skips fields 0 to 2 and reads three fields per point, so
                    ' point k = 2 uses fields 9, 10 and 11. FixDotCharacter runs on each field
                    ' before parsing, and the amplitude is shown as stored, without scaling.
                    For k As Integer = 0 To NumPoints - 1
                        If MaskPoints.Length > (3 + k * 3) Then Double.TryParse(FixDotCharacter(MaskPoints(3 + k * 3)), System.Globalization.NumberStyles.Any, Sam.ci, LowerFreq)
                        If MaskPoints.Length > (4 + k * 3) Then Double.TryParse(FixDotCharacter(MaskPoints(4 + k * 3)), System.Globalization.NumberStyles.Any, Sam.ci, UpperFreq)
                        If MaskPoints.Length > (5 + k * 3) Then Single.TryParse(FixDotCharacter(MaskPoints(5 + k * 3)), System.Globalization.NumberStyles.Any, Sam.ci, Amplitude)
                        lvItm = blvMaskData.Items.Add((LowerFreq / MHz).ToString("F3", Sam.ci))
                        lvItm.AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Centered
                        lvItm.SubItems.Add((UpperFreq / MHz).ToString("F3", Sam.ci)).AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Centered
                        lvItm.SubItems.Add(Amplitude.ToString).AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Centered
                        ' This layout has no pass/fail field, so every row shows "↑".
                        lvItm.SubItems.Add("↑")
                    Next
                End If

            Else

                blvMaskData.Columns.Add("Frequency (MHz)", 120).AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Centered
                blvMaskData.Columns.Add("Amplitude (dBm)", 120).AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Centered
                ' Tabs become commas here, which is the reverse of the other layout. Fields 0 and
                ' 1 are the start and stop frequency in Hz, and amplitudes begin at field 2.
                Dim maskDetails() As String = lvi.Tag.ToString.Replace(vbTab, ",").Trim.Split(",")
                ' Both header fields must be numeric, otherwise no rows are listed.
                If IsNumeric(maskDetails(0)) AndAlso IsNumeric(maskDetails(1)) Then
                    Dim StartFreq As Single = CSng(maskDetails(0))
                    Dim StopFreq As Single = CSng(maskDetails(1))
                    For k As Integer = 2 To maskDetails.Length - 1
                        ' Amplitudes are spread evenly from the start to the stop frequency. With
                        ' a start of 100, a stop of 200 and three amplitudes (Length 5), k = 2, 3
                        ' and 4 give 100, 150 and 200. Each result is divided by MHz and formatted
                        ' to six decimals in the current culture.
                        Dim freqitm As ComponentOwl.BetterListView.BetterListViewItem = blvMaskData.Items.Add(((StartFreq + (((StopFreq - StartFreq) * (k - 2)) / (maskDetails.Length - 3))) / MHz).ToString("F6"))
                        freqitm.AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Centered
                        freqitm.SubItems.Add(maskDetails(k)).AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Centered
                    Next
                End If
            End If
        End If
        ' Scrolls the rebuilt list back to its first row.
        If Not IsNothing(blvMaskData.Items) AndAlso blvMaskData.Items.Count > 0 Then blvMaskData.Items(0).EnsureVisible()
        blvMaskData.EndUpdate()

    End Sub
#Region "List view events"

    Private Sub blvBaseStations_SelectedIndexChanged(sender As Object, e As EventArgs) Handles blvBaseStations.SelectedIndexChanged
        ' Delete is allowed for any selection, but channels are only shown when exactly one
        ' monitor is selected.
        bttnDeleteMonitor.Enabled = blvBaseStations.SelectedItems.Count > 0

        If blvBaseStations.SelectedItems.Count = 1 Then
            ' StoreEditedValues runs while the channel list still shows the monitor selected
            ' before. Only then does DisplayChannels load the newly selected index.
            StoreEditedValues()
            DisplayChannels(blvBaseStations.SelectedItems(0).Index)
        End If
    End Sub

    Private Sub blvBaseStations_AfterLabelEdit(ByVal sender As Object, ByVal eventArgs As ComponentOwl.BetterListView.BetterListViewLabelEditEventArgs) Handles blvBaseStations.AfterLabelEdit
        If eventArgs.SubItem.DisplayIndex = bcolHostName.Index Then
            If eventArgs.Label.ToLower.StartsWith("http://") Then eventArgs.SubItem.Text = eventArgs.Label.Substring("http://".Length)
            If eventArgs.SubItem.Text.EndsWith("/") Then eventArgs.SubItem.Text = eventArgs.SubItem.Text.Substring(0, eventArgs.SubItem.Text.Length - 1)
        End If
    End Sub

    Private Sub blvBaseStations_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles blvBaseStations.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' The Delete key reuses the button's click handler, passing the key event arguments as
            ' plain EventArgs.
            bttnDeleteMonitor_Click(sender, e)
        End If
    End Sub

    Private Sub blvChannels_SelectedIndexChanged(sender As Object, e As EventArgs) Handles blvChannels.SelectedIndexChanged
        bttnDeleteChannel.Enabled = blvChannels.SelectedItems.Count > 0
    End Sub

    Private Sub blvChannels_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles blvChannels.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' Same as for monitors: Delete on the channel list runs the channel delete button's
            ' handler.
            bttnDeleteChannel_Click(sender, e)
        End If
    End Sub

#End Region

#Region "Add Monitors"
    ''' <summary>
    ''' Appends the monitors checked in the finder dialog to MonitorList. Each one is named "RSM n",
    ''' with n continuing after the highest existing number.
    ''' </summary>
    Private Sub SearchLocalNetworkToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SearchLocalNetworkToolStripMenuItem1.Click
        Dim FoundRSM As New frmMonitorFinder
        If FoundRSM.ShowDialog = DialogResult.OK AndAlso FoundRSM.lvMonitorsFound.CheckedItems.Count > 0 Then
            Dim nextIndex As Integer = 1
            Dim rsmNumber As Integer
            If Not IsNothing(MonitorList) Then
                For Each PI As ProbeInfo In MonitorList
                    ' Names that do not start with "RSM " followed by an integer are ignored. With
                    ' "RSM 2" and "RSM 5" present, nextIndex becomes 6, so the new monitors are
                    ' RSM 6, RSM 7 and so on.
                    If PI.Name.StartsWith("RSM ") AndAlso Integer.TryParse(PI.Name.Substring(4).Trim, rsmNumber) AndAlso rsmNumber >= nextIndex Then
                        nextIndex = rsmNumber + 1
                    End If
                Next
            End If
            Dim Index As Integer = If(Not IsNothing(MonitorList), MonitorList.Count, 0)
            ' Grows the array by the number of checked items and keeps the existing entries in
            ' front.
            ReDim Preserve MonitorList(Index + FoundRSM.lvMonitorsFound.CheckedItems.Count - 1)
            For Each itm As ListViewItem In FoundRSM.lvMonitorsFound.CheckedItems
                MonitorList(Index).Name = "RSM " & nextIndex.ToString
                MonitorList(Index).Description = itm.SubItems(2).Text
                ' Column 1 gives the URL when it holds text, otherwise column 0 is used. The
                ' description always comes from column 2.
                If itm.SubItems(1).Text.Length > 0 Then
                    MonitorList(Index).URL = itm.SubItems(1).Text
                Else
                    MonitorList(Index).URL = itm.SubItems(0).Text
                End If

                Index += 1
                nextIndex += 1
            Next
            DisplayMonitors()
        End If
        ' The finder is disposed whatever the dialog result was.
        FoundRSM.Dispose()
    End Sub

    ''' <summary>
    ''' Builds monitors from the naming pattern dialog. Cancel adds nothing, Yes replaces the whole
    ''' list, and No appends to an existing list. When there is no list yet, any non-Cancel result
    ''' creates a new one.
    ''' </summary>
    Private Sub CreateFromPatternToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles CreateFromPatternToolStripMenuItem1.Click
        Dim NewBS As New frmNewRSM
        Dim BSCount As Integer
        Dim BSName As String = ""
        Dim Index As Integer = 0
        Dim SCPIPort As Integer
        Dim rtrn As MsgBoxResult = NewBS.ShowDialog
        Select Case rtrn
            Case MsgBoxResult.Cancel
                NewBS.Dispose()
                Exit Sub
            Case MsgBoxResult.Yes
                Index = 0
                ReDim MonitorList(CInt(NewBS.updnBSCount.Value - 1))
            Case Else
                If Not IsNothing(MonitorList) Then
                    If rtrn = MsgBoxResult.No Then
                        'Add to the back
                        Index = MonitorList.Count
                        ReDim Preserve MonitorList(CInt(Index + NewBS.updnBSCount.Value - 1))

                    End If
                Else
                    Index = 0
                    ReDim MonitorList(CInt(NewBS.updnBSCount.Value - 1))
                End If
        End Select
        ' Name, description, host and SCPI port each go through InsertIndex with the absolute
        ' array position BSCount, so appended monitors keep numbering after the existing ones.
        For I As Integer = 0 To NewBS.updnBSCount.Value - 1
            BSCount = I + Index
            MonitorList(BSCount).Name = InsertIndex(NewBS.txtBSName.Text, BSCount)
            MonitorList(BSCount).Description = InsertIndex(NewBS.txtDescription.Text, BSCount)

            BSName = InsertIndex(NewBS.txtHostName.Text, BSCount)
            ' A port is appended as ":port" only when it parses to a positive number other than
            ' 9001. Host "rsm" with port "9100" gives the URL "rsm:9100", while port 9001 leaves
            ' the bare host.
            If Not NewBS.txtSCPIPort.Text.Trim = "9001" Then
                Integer.TryParse(InsertIndex(NewBS.txtSCPIPort.Text, BSCount), SCPIPort)
                If SCPIPort > 0 And SCPIPort <> 9001 Then
                    BSName &= ":" & SCPIPort.ToString
                End If
            End If
            MonitorList(BSCount).URL = BSName
            MonitorList(BSCount).GroupName = NewBS.txtGroup.Text
            ' The web port and group come straight from the dialog, so every generated monitor
            ' gets the same values.
            Integer.TryParse(NewBS.txtWebPort.Text, MonitorList(BSCount).WebPort)
            ' A blank host is logged as skipped and is not contacted, but its entry stays in the
            ' list with its name and description.
            If BSName.Trim.Length = 0 Then
                LogIt("Skipping " & MonitorList(BSCount).Name, 0)
            Else
                If NewBS.chkLocateRSMS.Checked Then
                    LogIt("Contacting " & MonitorList(BSCount).Name & " ...   ", 0)
                    Dim ResponseString As String = SendSCPI("FETCh:GPS?" & vbCrLf, BSName)
                    ' Only a reply starting with "GOOD FIX" is parsed. Fields 2 and 3 of the
                    ' comma-separated reply are latitude and longitude, read with Sam.cinv and
                    ' kept to six decimals.
                    If ResponseString.StartsWith("GOOD FIX") Then
                        LogIt(ResponseString & vbCrLf, 0)
                        Dim words() As String = ResponseString.Split(",")
                        Dim BSLatitude As Double
                        Dim BSLongitude As Double
                        If words.Length > 3 AndAlso Double.TryParse(words(2), System.Globalization.NumberStyles.Any, Sam.cinv, BSLatitude) AndAlso Double.TryParse(words(3), System.Globalization.NumberStyles.Any, Sam.cinv, BSLongitude) Then
                            MonitorList(BSCount).Latitude = BSLatitude.ToString("F6")
                            MonitorList(BSCount).Longitude = BSLongitude.ToString("F6")
                        End If
                    ElseIf ResponseString.Length > 0 Then
                        LogIt("Monitor responded without GPS coordinates." & vbCrLf, 0)
                    Else
                        LogIt("Failed to get response from monitor." & vbCrLf, 0)
                    End If
                    ' The identity reply keeps only the text between its first and last commas, so
                    ' "A,B,C,D" becomes "B,C". That text is passed through Encrypt and stored as
                    ' the monitor's Options.
                    Dim idResp As String = SendSCPI("*IDN?" & vbCrLf, BSName)
                    If idResp.Length > 0 Then
                        If idResp.IndexOf(",") > -1 Then
                            idResp = idResp.Substring(idResp.IndexOf(",") + 1)
                        End If
                        If idResp.LastIndexOf(",") > -1 Then
                            idResp = idResp.Substring(0, idResp.LastIndexOf(","))
                        End If
                        Dim temp As String = Encrypt(idResp)
                        MonitorList(BSCount).Options = temp
                    End If

                End If
            End If
        Next
        ' The list is redrawn once, after all the new monitors have been filled in.
        DisplayMonitors()
        NewBS.Dispose()
    End Sub

    ''' <summary>
    ''' Lets the user pick a single list file and hands it to ImportBaseStations with an empty
    ''' second argument.
    ''' </summary>
    Private Sub LoadFromListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles LoadFromListToolStripMenuItem1.Click
        Dim fDialog As New OpenFileDialog
        fDialog.CheckPathExists = True
        fDialog.Filter = "RSM list files|*.lst|All Files |*.*"
        fDialog.FilterIndex = 1
        fDialog.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        fDialog.Multiselect = False
        fDialog.RestoreDirectory = True
        If fDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            If System.IO.File.Exists(fDialog.FileName) Then
                ImportBaseStations(fDialog.FileName, "")
            Else
                MsgBox("Could not locate the specified input file." & vbCrLf & "Could not create input tables.", MsgBoxStyle.Critical, Application.ProductName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads monitors from the BaseStations table of a chosen database file. The filter only
    ''' matches files named DBName.
    ''' </summary>
    Private Sub LoadFromDatabaseToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles LoadFromDatabaseToolStripMenuItem1.Click
        Dim fDialog As New OpenFileDialog
        fDialog.CheckPathExists = True
        fDialog.Filter = "Vision Database files|" & DBName
        fDialog.FilterIndex = 1
        fDialog.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        fDialog.Multiselect = False
        fDialog.RestoreDirectory = True
        If fDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' DBPath is shared form state, so it points at the chosen folder after this call.
            DBPath = System.IO.Path.GetDirectoryName(fDialog.FileName)
            Dim cn As New SQLiteConnection(String.Format(ConnectionString, DBPath, DBName))
            If OpenDB(cn) Then
                ' Both views are cleared before reading. If the table has no rows, MonitorList
                ' keeps its old entries until DisplayMonitors redraws them.
                blvBaseStations.Items.Clear()
                blvChannels.Items.Clear()
                Dim index As Integer = 0
                Dim cmd As New SQLiteCommand("Select * FROM BaseStations", cn)
                Dim rdr As SQLiteDataReader = cmd.ExecuteReader
                If rdr.HasRows Then
                    While rdr.Read
                        ' The first row discards the previous list, and each later row grows the
                        ' array by one entry.
                        If index = 0 Then ReDim MonitorList(0) Else ReDim Preserve MonitorList(index)
                        For FieldIndex As Integer = 0 To rdr.FieldCount - 1
                            If Not rdr.IsDBNull(FieldIndex) Then
                                ' Columns are matched by name. NULL values and unknown columns are
                                ' skipped and leave the default field values, and the Port column
                                ' fills WebPort.
                                Select Case rdr.GetName(FieldIndex)
                                    Case "BaseStationName"
                                        MonitorList(index).Name = rdr.GetString(FieldIndex)
                                    Case "Description"
                                        MonitorList(index).Description = rdr.GetString(FieldIndex)
                                    Case "Latitude"
                                        MonitorList(index).Latitude = CDbl(rdr.GetValue(FieldIndex))
                                    Case "Longitude"
                                        MonitorList(index).Longitude = CDbl(rdr.GetValue(FieldIndex))
                                    Case "URL"
                                        MonitorList(index).URL = rdr.GetString(FieldIndex)
                                    Case "GroupName"
                                        MonitorList(index).GroupName = rdr.GetString(FieldIndex)
                                    Case "Contact"
                                        MonitorList(index).Contact = rdr.GetString(FieldIndex)
                                    Case "Height"
                                        MonitorList(index).Height = CInt(rdr.GetValue(FieldIndex))
                                    Case "Port"
                                        MonitorList(index).WebPort = CInt(rdr.GetValue(FieldIndex))
                                End Select
                            End If
                        Next
                        index += 1
                    End While
                End If
                ' The reader is closed before its command is disposed and the connection closed.
                rdr.Close()
                cmd.Dispose()
                cn.Close()
                DisplayMonitors()
            End If
        End If
    End Sub
#End Region

    Private Sub QuickDatabasesToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles QuickDatabasesToolStripMenuItem.DropDownOpening
        ' Evaluated each time the menu opens, so adding channels is only offered once the monitor
        ' list has entries.
        AddChannelsToolStripMenuItem.Enabled = Not IsNothing(MonitorList) AndAlso MonitorList.Count > 0
    End Sub

    ''' <summary>
    ''' Gives every monitor the same two-channel preset: antenna port 1 covers 2400 to 2480 and port
    ''' 2 covers 5100 to 5900, each with 501 trace points.
    ''' </summary>
    Private Sub WiFiBandsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WiFiBandsToolStripMenuItem.Click
        If Not IsNothing(MonitorList) Then
            For I As Integer = 0 To MonitorList.Count - 1
                ' ReDim without Preserve throws away each monitor's existing channels before the
                ' two presets are written.
                ReDim MonitorList(I).Channels(1)
                MonitorList(I).Channels(0).AntennaPort = 1
                MonitorList(I).Channels(0).StartFreq = 2400
                MonitorList(I).Channels(0).StopFreq = 2480
                MonitorList(I).Channels(0).RBW = 300.0
                MonitorList(I).Channels(0).VBW = 100.0
                MonitorList(I).Channels(0).RefLevel = -40
                MonitorList(I).Channels(0).RefLevelOffset = 0
                MonitorList(I).Channels(0).AttenuationLevel = 0
                MonitorList(I).Channels(0).ScanStatus = True
                MonitorList(I).Channels(0).MaskName = ""
                MonitorList(I).Channels(0).TraceMode = "Rolling Max Hold"
                MonitorList(I).Channels(0).Averaging = 40
                MonitorList(I).Channels(0).Sector = 0
                MonitorList(I).Channels(0).CarrierFreq = 2440
                MonitorList(I).Channels(0).Preamp = True
                MonitorList(I).Channels(0).FFT = True
                MonitorList(I).Channels(0).TimeOut = 10
                MonitorList(I).Channels(0).TracePoints = 501
                MonitorList(I).Channels(1).AntennaPort = 2
                MonitorList(I).Channels(1).StartFreq = 5100
                MonitorList(I).Channels(1).StopFreq = 5900
                MonitorList(I).Channels(1).RBW = 1000.0
                MonitorList(I).Channels(1).VBW = 300.0
                MonitorList(I).Channels(1).RefLevel = -40
                MonitorList(I).Channels(1).RefLevelOffset = 0
                MonitorList(I).Channels(1).AttenuationLevel = 0
                MonitorList(I).Channels(1).ScanStatus = True
                MonitorList(I).Channels(1).MaskName = ""
                MonitorList(I).Channels(1).TraceMode = "Rolling Max Hold"
                MonitorList(I).Channels(1).Averaging = 40
                MonitorList(I).Channels(1).Sector = 0
                MonitorList(I).Channels(1).CarrierFreq = 5400
                MonitorList(I).Channels(1).Preamp = True
                MonitorList(I).Channels(1).FFT = True
                MonitorList(I).Channels(1).TimeOut = 10
                MonitorList(I).Channels(1).TracePoints = 501

            Next

            ' Refreshes the channel view for the selected monitor, or selects the first monitor
            ' and shows its channels.
            If blvBaseStations.SelectedItems.Count = 1 Then
                DisplayChannels(blvBaseStations.SelectedItems(0).Index)
            Else
                blvBaseStations.Items(0).Selected = True
                DisplayChannels(0)

            End If
        Else
            ' Only a missing list reaches this message. An empty array passes the check above and
            ' changes nothing.
            MsgBox("You need to first add Remote Spectrum Monitors to the monitor list.", vbInformation)

        End If

    End Sub

#Region "Add Single Channel"
    ''' <summary>
    ''' Adds one omni channel. Yes passes True and No passes False to AddChannels, and any other
    ''' result adds nothing.
    ''' </summary>
    Private Sub SingleChannelOmniToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SingleChannelOmniToolStripMenuItem.Click
        Dim NewChan As New frmNewChannels
        NewChan.SetMode = frmNewChannels.displayMode.Omni
        Dim rtrn As MsgBoxResult = NewChan.ShowDialog
        If rtrn = MsgBoxResult.Yes Then
            AddChannels(1, NewChan, True)
        ElseIf rtrn = MsgBoxResult.No Then
            AddChannels(1, NewChan, False)
        End If
        NewChan.Dispose()
    End Sub

    ''' <summary>
    ''' Same as the omni case, but AddChannels is asked for three channels in sectored mode.
    ''' </summary>
    Private Sub SingleChannelSectorsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SingleChannelSectorsToolStripMenuItem.Click
        Dim NewChan As New frmNewChannels
        NewChan.SetMode = frmNewChannels.displayMode.Sectored
        Dim rtrn As MsgBoxResult = NewChan.ShowDialog
        If rtrn = MsgBoxResult.Yes Then
            AddChannels(3, NewChan, True)
        ElseIf rtrn = MsgBoxResult.No Then
            AddChannels(3, NewChan, False)
        End If
        NewChan.Dispose()
    End Sub

#End Region

End Class
