' Checks the monitor and channel tables before a database is created, and moves monitor data
' between the MonitorList array and the base-station and channel grids. It also fills the grid
' from a delimited import dialog, loads masks from a tab-delimited file and splits a sectioned
' import file into four line lists. StoreMonitorFromListView rebuilds MonitorList from the grid,
' and DisplayMonitors and DisplayChannels write it back out in the same column order.
' VerifyAllInputs checks names in the grid but checks everything else in MonitorList, so edits
' should be stored from the grid before it runs. With Option Compare Text, plain string
' comparisons such as the trace-mode tests ignore case.
Option Compare Text
Option Explicit On
Imports System.IO
Imports System.Data.SQLite
Imports System.Text.Json
Imports System.Text.RegularExpressions
Imports Vision.Sampling
Imports ComponentOwl
Imports VB = Microsoft.VisualBasic

Partial Public Class frmCreateDB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only if no error was logged. Warnings change the value in place and do not fail
    ''' the check. Names are compared in pairs, and Exit For only leaves the inner loop, so a name
    ''' that appears three times is reported twice.
    ''' </summary>
    Private Function VerifyAllInputs() As Boolean
        VerifyAllInputs = True
        For MonIdx As Integer = 0 To blvBaseStations.Items.Count - 2
            For NameIdx As Integer = MonIdx + 1 To blvBaseStations.Items.Count - 1
                If (blvBaseStations.Items(MonIdx).SubItems(0).Text.ToUpper) = (blvBaseStations.Items(NameIdx).SubItems(0).Text.ToUpper) Then
                    ' duplicated name.  Throw error
                    LogIt("Error: Monitor names must be unique (" + blvBaseStations.Items(MonIdx).SubItems(0).Text + "). Cannot process.", MessageType.Error)
                    VerifyAllInputs = False
                    Exit For
                End If
            Next
        Next

        ' A monitor with no model but a host is pinged with a 1000 timeout. A non-negative result
        ' leads to an "*IDN?" query, and any "/" in the reply becomes ",".
        For Each Probe In MonitorList
            If Probe.Model Is Nothing Then
                If Probe.URL IsNot Nothing Then
                    If Ping(Probe.URL, 1000) >= 0 Then
                        Probe.Model = SendSCPI("*IDN?", Probe.URL).Replace("/", ",")
                    End If
                End If
            End If
            ' If neither the grid tag nor the device query gave a model, the monitor fails. This
            ' also protects the Model.Contains test further down.
            If Probe.Model Is Nothing Then LogIt("Error: Could not determine monitor model type (" + Probe.Name + "). Cannot process.", MessageType.Error) : VerifyAllInputs = False
            If Probe.Name.Length = 0 Then LogIt("Error: Missing monitor name (" + Probe.Name + "). Cannot process.", MessageType.Error) : VerifyAllInputs = False
            ' Commas become semicolons and both quote kinds are removed, so `A, "B's"` becomes `A;
            ' Bs`.
            Probe.Description = Probe.Description.Replace(",", ";").Replace(Chr(34), "").Replace("'", "").Trim
            If Probe.Longitude < -180 OrElse Probe.Longitude > 180 Then LogIt("Error: Invalid Longitude for monitor (" + Probe.Name + "). Cannot process.", MessageType.Error) : VerifyAllInputs = False
            If Probe.Latitude < -90 OrElse Probe.Latitude > 90 Then LogIt("Error: Invalid Latitude for monitor (" + Probe.Name + "). Valid range is (-90, 90). Cannot process.", MessageType.Error) : VerifyAllInputs = False
            If Probe.URL.Length = 0 Then LogIt("Error: Missing host name for monitor (" + Probe.Name + "). Cannot process.", MessageType.Error) : VerifyAllInputs = False
            ' Height and port problems only warn. They are reset to 0 and 80 and do not change the
            ' result.
            If Probe.Height < 0 Then Probe.Height = 0 : LogIt("Warning: Invalid Height for monitor (" + Probe.Name + "). Value set to '0'.", MessageType.Warning)
            If Probe.WebPort < 0 Then Probe.WebPort = 80 : LogIt("Warning: Invalid Port # for monitor (" + Probe.Name + "). Value set to '80'.", MessageType.Warning)
            ' VerifyAllInputs is shared by every monitor. Once any earlier monitor or channel
            ' fails, the channels of later monitors are not checked.
            If VerifyAllInputs = True Then
                Dim ChannelNum As Integer = 0
                For Each Chnl In Probe.Channels
                    ' ChannelNum is the 1-based position in the channel list, not the antenna
                    ' port, so messages show the row number.
                    ChannelNum += 1
                    Dim ErrorMsg As String = "(" + Probe.Name + ": " + ChannelNum.ToString + ")"
                    Dim TMode As String = Chnl.TraceMode.Trim.ToUpper
                    If Chnl.AntennaPort < 1 OrElse Chnl.AntennaPort > 24 Then LogIt("Error: Invalid channel number" & ErrorMsg & ". Must be an integer value (1, 24). Cannot process.", MessageType.Error) : VerifyAllInputs = False
                    ' Frequencies are entered in MHz and scaled by the MHz factor before the range
                    ' test, so limits and span share one unit.
                    If Chnl.StartFreq * MHz < MinFrequency OrElse Chnl.StartFreq * MHz > MaxFrequency Then LogIt("Error: Invalid start frequency " & ErrorMsg & ". Must be positive and less than 54 GHz. Cannot process.", MessageType.Error) : VerifyAllInputs = False
                    If Chnl.StopFreq * MHz < MinFrequency OrElse Chnl.StopFreq * MHz > MaxFrequency Then LogIt("Error: Invalid stop frequency " & ErrorMsg & ". Must be positive and less than 54 GHz. Cannot process.", MessageType.Error) : VerifyAllInputs = False
                    If Chnl.StartFreq * MHz >= Chnl.StopFreq * MHz Then LogIt("Error: Start frequency must be less than stop frequency " & ErrorMsg & ". Cannot process.", MessageType.Error) : VerifyAllInputs = False
                    ' RBW and VBW are in kHz, so 0.001 is the 1 Hz floor. Only the lower bound is
                    ' tested.
                    If Chnl.RBW < 0.001 Then LogIt("Error: Invalid RBW " & ErrorMsg & ". Value out of range (1 Hz to 3 MHz). Cannot process.", MessageType.Error) : VerifyAllInputs = False
                    If Chnl.VBW < 0.001 Then LogIt("Error: Invalid VBW " & ErrorMsg & ". Value out of range (1 Hz to 3 MHz). Cannot process.", MessageType.Error) : VerifyAllInputs = False
                    ' For example, RBW 100 with VBW 5 gives a ratio of 20 and fails. RBW 30 with
                    ' VBW 3 gives 10 and passes.
                    If Chnl.RBW / Chnl.VBW > 10 Then LogIt("Error: RBW/VBW ratio. " & ErrorMsg & ". Ratio cannot be over 10. Cannot process.", MessageType.Error) : VerifyAllInputs = False
                    ' The span is stop minus start in the same scaled units as the span thresholds
                    ' below. It is stored as a Long so the largest thresholds fit.
                    Dim Span As Long = (Chnl.StopFreq - Chnl.StartFreq) * MHz
                    Dim BWErrorMsg As String = "Error: RBW too small for frequency span {0}.  RBW: {1}; Span: {2}. Cannot process."
                    ' Each clause sets the smallest RBW allowed above a span. An MS2710 model
                    ' fails any RBW below 0.01. For example, RBW 0.1 with span 3,000,000 fails the
                    ' 0.3 / 2,250,000 clause, while RBW 0.3 passes.
                    If Probe.Model.Contains("MS2710") Then
                        If Chnl.RBW < 0.01 OrElse (Chnl.RBW < 0.03 AndAlso Span > 40000) OrElse (Chnl.RBW < 0.1 AndAlso Span > 379000) OrElse (Chnl.RBW < 0.3 AndAlso Span > 2250000) OrElse
                           (Chnl.RBW < 1 AndAlso Span > 28500000) OrElse (Chnl.RBW < 3 AndAlso Span > 225000000) OrElse (Chnl.RBW < 10 AndAlso Span > 2854000000) Then
                            ' {0} is the monitor and channel tag. RBW is multiplied by kHz so both
                            ' values go through FormatFrequency in the same unit.
                            LogIt(String.Format(BWErrorMsg, ErrorMsg, FormatFrequency(Chnl.RBW * kHz, ""), FormatFrequency(Span, "")), MessageType.Error) : VerifyAllInputs = False
                        End If
                    Else
                        ' Other models have a finer table with no extra floor. For example, RBW
                        ' 0.001 with span 20,000 fails the 0.003 / 10,000 clause. RBW 0.003 with
                        ' the same span passes, because each test uses a strict "<".
                        If (Chnl.RBW < 0.003 AndAlso Span > 10000) OrElse (Chnl.RBW < 0.01 AndAlso Span > 30000) OrElse (Chnl.RBW < 0.03 AndAlso Span > 100000) OrElse
                           (Chnl.RBW < 0.1 AndAlso Span > 1200000) OrElse (Chnl.RBW < 0.3 AndAlso Span > 10000000) OrElse (Chnl.RBW < 1 AndAlso Span > 45500000) OrElse (Chnl.RBW < 3 AndAlso Span > 270000000) OrElse
                           (Chnl.RBW < 10 AndAlso Span > 1000000000) OrElse (Chnl.RBW < 30 AndAlso Span > 4350000000) OrElse (Chnl.RBW < 100 AndAlso Span > 17450000000) Then
                            LogIt(String.Format(BWErrorMsg, ErrorMsg, FormatFrequency(Chnl.RBW * kHz, ""), FormatFrequency(Span, "")), MessageType.Error) : VerifyAllInputs = False
                        End If
                    End If
                    If Chnl.RefLevel > 120 Then LogIt("Error: Invalid reference level " & ErrorMsg & ". Value over range. Cannot process.", MessageType.Error) : VerifyAllInputs = False
                    If Chnl.RefLevelOffset > 120 Then LogIt("Error: Invalid reference level offset " & ErrorMsg & ". Value over range. Cannot process.", MessageType.Error) : VerifyAllInputs = False
                    ' A blank trace mode is allowed. Otherwise the trimmed, upper-cased text must
                    ' be one of the six entries offered by the trace-mode drop-down.
                    If TMode.Length > 0 Then
                        If TMode <> "NORMAL" And TMode <> "ROLLING MIN HOLD" And TMode <> "ROLLING MAX HOLD" And TMode <> "AVERAGE" And TMode <> "MIN HOLD" And TMode <> "MAX HOLD" Then LogIt("Error: Trace mode must be 'Normal', 'Rolling Min Hold', 'Rolling Max Hold'," & vbCrLf &
                                                                         "         'Rolling Average', 'Min Hold' or 'Max Hold' " & ErrorMsg & ". Cannot process.", MessageType.Error) : VerifyAllInputs = False
                    End If
                    ' Only the upper limit is tested here. A negative sector is not rejected.
                    If Chnl.Sector > 360 Then LogIt("Error: Invalid sector " & ErrorMsg & ". Value must be in the range (0, 360). Cannot process.", MessageType.Error) : VerifyAllInputs = False
                    ' The carrier frequency goes through the same MHz scaling and limits as start
                    ' and stop.
                    Dim CarrierFreq As Long = Chnl.CarrierFreq * MHz
                    If CarrierFreq < MinFrequency OrElse CarrierFreq > MaxFrequency Then LogIt("Error: Invalid carrier freqeuncy " & ErrorMsg & ". Cannot process.", MessageType.Error) : VerifyAllInputs = False
                Next
            End If
        Next


        ' Failure only logs a separator and shows a message. The caller decides whether to stop on
        ' the False result.
        If VerifyAllInputs = False Then
            Dim Msg As String
            Msg = "There are errors in the monitor and/or channel input tables." & vbCrLf &
                  "Please see the process log for details." &
                  vbCrLf & vbCrLf & "Process could not complete.  Database has not been created."

            LogIt("========================================================================", 0)
            MsgBox(Msg, MsgBoxStyle.Critical, "Missing Information")
        End If
    End Function

    ''' <summary>
    ''' Shows the import dialog for the file and delimiter. Returns Cancel if the dialog or the
    ''' replace prompt is cancelled, and OK after the rows are added. The prompt appears only when
    ''' the grid already has rows: Yes replaces them, and No appends the new rows after them.
    ''' </summary>
    Private Function ImportBaseStations(Filename As String, Optional Delim As String = vbTab) As DialogResult
        Using frmBS As New frmImportBS
        frmBS.Filename = Filename
        frmBS.Delimiter = Delim
        If frmBS.ShowDialog = DialogResult.OK Then
            Dim Answer As MsgBoxResult = MsgBoxResult.Ok
            If blvBaseStations.Items.Count > 0 Then
                Answer = MsgBox("There are already Base stations in the list. Should the new ones replace the base station list?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question)
            End If
            If Answer = MsgBoxResult.Cancel Then
                Return DialogResult.Cancel
            End If
            If Answer = MsgBoxResult.Yes Then
                blvBaseStations.Items.Clear()
                blvChannels.Items.Clear()
                ' Clearing MonitorList lets StoreMonitorFromListView build a fresh array rather
                ' than keep old monitors and their channels.
                MonitorList = Nothing
            End If
            blvBaseStations.BeginUpdate()
            ' The first placeholder item is dropped as soon as a row is added. It is disposed only
            ' when no row was added, since it then never joined the grid.
            Dim BLVItem As BetterListView.BetterListViewItem = New BetterListView.BetterListViewItem

            For Idx = 0 To frmBS.Count - 1
                ' Rows with a blank name are skipped. Every imported row gets web port 80, because
                ' the dialog supplies no port.
                If frmBS(Idx).Trim.Length > 0 Then
                    BLVItem = blvBaseStations.Items.Add(frmBS(Idx).Trim)
                    BLVItem.SubItems.Add(frmBS.Description(Idx).Trim)
                    BLVItem.SubItems.Add(frmBS.Latitude(Idx))
                    BLVItem.SubItems.Add(frmBS.Longitude(Idx))
                    BLVItem.SubItems.Add(frmBS.HostName(Idx).Trim)
                    BLVItem.SubItems.Add(frmBS.Group(Idx).Trim)
                    BLVItem.SubItems.Add(frmBS.Contact(Idx).Trim)
                    BLVItem.SubItems.Add(frmBS.TowerHeight(Idx).Trim)
                    BLVItem.SubItems.Add("80")
                End If
            Next
            blvBaseStations.EndUpdate()
            ' Rebuilds MonitorList from the grid. New rows have no model tag, so VerifyAllInputs
            ' later asks the device for the model.
            StoreMonitorFromListView()
            If Not blvBaseStations.Items.Contains(BLVItem) Then BLVItem.Dispose()
            Return DialogResult.OK
        Else
            Return DialogResult.Cancel
        End If
        End Using
    End Function

    ''' <summary>
    ''' A line starting with "Vision" and containing "Version" sets VisVersion from its last
    ''' space-separated word. If that word is not a number, TryParse sets VisVersion to 0. Every
    ''' other line is a mask.
    ''' </summary>
    Private Sub ImportMasks(Filename As String)
        Dim AllLines() As String = File.ReadAllLines(Filename)
        Dim MaskName As String
        Dim MaskType As String
        Dim NewMask As BetterListView.BetterListViewItem
        Dim Answer As MsgBoxResult
        Dim VisVersion As Integer = 1

        Answer = MsgBoxResult.Yes
        For Each line In AllLines
            ' The answer is reset for each line, so a No skips only the current mask.
            Answer = MsgBoxResult.Yes
            If line.StartsWith("Vision") AndAlso line.Contains("Version") Then
                Dim VItems() As String = line.Split(" "c)
                Integer.TryParse(VItems(VItems.Length - 1), VisVersion)
            Else
                ' Each mask line is added to MaskList with commas for tabs before the duplicate
                ' prompt. It is added whatever the user answers.
                MaskList.Add(line.Replace(vbTab, ","))
                MaskName = GetFirstParam(line, vbTab)
                If Not IsNothing(blvmasks.FindItemWithText(MaskName)) Then
                    ' Yes removes the existing row so the imported mask replaces it. No skips this
                    ' mask. Cancel stops the import.
                    Answer = MsgBox("Duplicate exists: " + MaskName + vbCrLf + "Overwrite and replace existing mask?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question)
                    If Answer = MsgBoxResult.Yes Then
                        blvmasks.FindItemWithText(MaskName).Remove()
                    End If
                    If Answer = MsgBoxResult.Cancel Then Exit For
                End If
                ' The successive GetFirstParam calls on the same line give the name, the type and,
                ' for segmented masks, the limit. Only a numeric type adds a row.
                MaskType = GetFirstParam(line, vbTab)
                If Answer <> MsgBoxResult.No Then
                    If IsNumeric(MaskType) Then
                        NewMask = blvmasks.Items.Add(MaskName)
                        Dim Limit As Integer = MaskType
                        ' A segmented mask shows its limit in the third column. A trace mask shows
                        ' "0". Both keep the file version in the type cell's Tag and the remaining
                        ' line text in the row's Tag.
                        If Limit = MaskTypes.Segmented Then
                            NewMask.SubItems.Add("Segmented").Tag = VisVersion
                            Limit = GetFirstParam(line, vbTab)
                            NewMask.SubItems.Add(Limit.ToString)
                            NewMask.Tag = line
                        Else
                            NewMask.SubItems.Add("Trace Mask").Tag = VisVersion
                            NewMask.SubItems.Add("0")
                            NewMask.Tag = line
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Splits DBImportFile into four lists. Section tags match regardless of case, and any line
    ''' starting with "&lt;/" closes the current section. Blank lines, "#" lines and other "&lt;"
    ''' lines are skipped, and lines are stored untrimmed. An unknown tag such as "&lt;Foo&gt;"
    ''' leaves the section unchanged, so the lines after it still go to the previous list.
    ''' </summary>
    Private Sub ReadBaseStationList()
        Dim Section As Integer = -1 ' Base = 1, Port = 2, Masks = 3, Params = 4
        BaseStationList.Clear()
        PortList.Clear()
        MaskList.Clear()
        SettingList.Clear()
        Dim allLines() As String = File.ReadAllLines(DBImportFile)
        For Each line In allLines
            If line.Trim.ToUpper = "<BaseStations>".ToUpper Then
                Section = 1
            ElseIf line.Trim.ToUpper = "<Channels>".ToUpper Then
                ' The <Channels> section fills PortList.
                Section = 2
            ElseIf line.Trim.ToUpper = "<Masks>".ToUpper Then
                Section = 3
            ElseIf line.Trim.ToUpper = "<Settings>".ToUpper Then
                Section = 4
            ElseIf line.Trim.StartsWith("</") Then
                Section = -1
            Else
                If Not line.Trim.StartsWith("#") AndAlso Not line.Trim.StartsWith("<") AndAlso line.Trim.Length <> 0 Then
                    If Section = 1 Then BaseStationList.Add(line)
                    If Section = 2 Then PortList.Add(line)
                    If Section = 3 Then MaskList.Add(line)
                    If Section = 4 Then SettingList.Add(line)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Chooses the cell editor by column. Drop-down lists only accept their listed items: ports 1
    ''' to 24 and the six trace modes match the ranges VerifyAllInputs accepts. Any other column
    ''' gets a free-text box.
    ''' </summary>
    Private Function ListViewRequestEmbeddedControl(ByVal sender As Object, ByVal e As BetterListView.BetterListViewRequestEmbeddedControlEventArgs) As BetterListView.IBetterListViewEmbeddedControl
        ' Since you can add pretty much any control to the subitem area, you can do some very cool things

        If e.SubItem.Index = 0 Then
            ' insert a combo box for the antenna port
            Dim ec As New BetterListView.BetterListViewComboBoxEmbeddedControl
            CType(ec, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList
            CType(ec, ComboBox).Items.AddRange(New String() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24"})
            Return ec

        ElseIf e.SubItem.Index = bcolTraceMode.Index Then
            ' insert a combo box for the trace mode
            Dim ec As New BetterListView.BetterListViewComboBoxEmbeddedControl
            CType(ec, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList
            CType(ec, ComboBox).Items.AddRange(New String() {"Normal", "Rolling Min Hold", "Rolling Max Hold", "Average", "Min Hold", "Max Hold"})
            Return ec
        ElseIf e.SubItem.Index = bcolActive.Index OrElse e.SubItem.Index = bcolPreamp.Index OrElse e.SubItem.Index = bcolFFT.Index Then
            ' insert a combo box for True/False values
            Dim ec As New BetterListView.BetterListViewComboBoxEmbeddedControl
            CType(ec, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList
            CType(ec, ComboBox).Items.AddRange(New String() {"True", "False"})
            Return ec
        Else
            ' use a simple textbox
            Return New BetterListView.BetterListViewTextBoxEmbeddedControl
        End If
    End Function

    ''' <summary>
    ''' The channel grid is always cleared. The base-station grid is rebuilt only when MonitorList
    ''' exists, and is otherwise left as it was.
    ''' </summary>
    Private Sub DisplayMonitors()
        blvChannels.Items.Clear()
        If Not IsNothing(MonitorList) Then
            blvBaseStations.BeginUpdate()
            blvBaseStations.Items.Clear()
            For Idx = 0 To MonitorList.Count - 1
                Dim NewItem As BetterListView.BetterListViewItem = blvBaseStations.Items.Add(MonitorList(Idx).Name)
                NewItem.SubItems.Add(MonitorList(Idx).Description)
                ' Latitude and longitude are written with Sam.ci, the same culture
                ' StoreMonitorFromListView parses with, so values round-trip on any locale.
                NewItem.SubItems.Add(MonitorList(Idx).Latitude.ToString("F6", Sam.ci))
                NewItem.SubItems.Add(MonitorList(Idx).Longitude.ToString("F6", Sam.ci))
                NewItem.SubItems.Add(MonitorList(Idx).URL)
                NewItem.SubItems.Add(MonitorList(Idx).GroupName)
                NewItem.SubItems.Add(MonitorList(Idx).Contact)
                NewItem.SubItems.Add(MonitorList(Idx).Height.ToString("F0"))
                ' When the web port is not positive, the cell is left blank.
                ' Integer.TryParse then stores it back as 0.
                If MonitorList(Idx).WebPort > 0 Then
                    NewItem.SubItems.Add(MonitorList(Idx).WebPort)
                Else
                    NewItem.SubItems.Add("")
                End If
            Next
            blvBaseStations.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' The grid's Tag keeps which monitor it shows, and it is set even when that monitor has no
    ''' channels. The column order here must match the order used when channel cells are read back.
    ''' </summary>
    Private Sub DisplayChannels(ByVal MonitorIdx As Integer)
        blvChannels.Tag = MonitorIdx
        If IsNothing(MonitorList(MonitorIdx).Channels) Then
            blvChannels.Items.Clear()
            Exit Sub
        End If
        blvChannels.BeginUpdate()
        blvChannels.Items.Clear()
        For Idx = 0 To MonitorList(MonitorIdx).Channels.Count - 1
            Dim NewItem As BetterListView.BetterListViewItem = blvChannels.Items.Add(MonitorList(MonitorIdx).Channels(Idx).AntennaPort.ToString)
            NewItem.SubItems.Add(MonitorList(MonitorIdx).Channels(Idx).StartFreq.ToString)
            NewItem.SubItems.Add(MonitorList(MonitorIdx).Channels(Idx).StopFreq.ToString)
            NewItem.SubItems.Add(MonitorList(MonitorIdx).Channels(Idx).RBW.ToString)
            NewItem.SubItems.Add(MonitorList(MonitorIdx).Channels(Idx).VBW.ToString)
            NewItem.SubItems.Add(MonitorList(MonitorIdx).Channels(Idx).RefLevel.ToString)
            NewItem.SubItems.Add(MonitorList(MonitorIdx).Channels(Idx).RefLevelOffset.ToString)
            NewItem.SubItems.Add(MonitorList(MonitorIdx).Channels(Idx).AttenuationLevel.ToString)
            NewItem.SubItems.Add(MonitorList(MonitorIdx).Channels(Idx).ScanStatus.ToString)
            NewItem.SubItems.Add(MonitorList(MonitorIdx).Channels(Idx).MaskName)
            NewItem.SubItems.Add(MonitorList(MonitorIdx).Channels(Idx).TraceMode)
            NewItem.SubItems.Add(MonitorList(MonitorIdx).Channels(Idx).Sector.ToString)
            NewItem.SubItems.Add(MonitorList(MonitorIdx).Channels(Idx).CarrierFreq.ToString)
            NewItem.SubItems.Add(MonitorList(MonitorIdx).Channels(Idx).Preamp.ToString)
            NewItem.SubItems.Add(MonitorList(MonitorIdx).Channels(Idx).FFT.ToString)
        Next
        blvChannels.EndUpdate()
    End Sub

    ''' <summary>
    ''' Nothing is stored while the base-station grid is empty. Monitors go first because
    ''' StoreMonitorFromListView resizes MonitorList to the grid.
    ''' </summary>
    Private Sub StoreEditedValues()
        If blvBaseStations.Items.Count > 0 Then
            StoreMonitorFromListView()
            StoreChannelFromListview()
        End If
    End Sub

    Private Sub StoreMonitorFromListView()
        Dim Idx As Integer
        ' ReDim Preserve keeps existing entries, including their channels, at their indexes. For
        ' example, three monitors and four rows give a fourth entry with no channels, while fewer
        ' rows drop the extra entries. An empty grid gives an empty array.
        If IsNothing(MonitorList) OrElse MonitorList.Count <> blvBaseStations.Items.Count Then ReDim Preserve MonitorList(blvBaseStations.Items.Count - 1)
        For Each item In blvBaseStations.Items
            Idx = item.Index
            MonitorList(Idx).Name = item.SubItems(0).Text
            MonitorList(Idx).Description = item.SubItems(1).Text
            ' A failed TryParse stores 0, so unreadable latitude, longitude, height or port text
            ' becomes 0 and passes the range checks.
            Single.TryParse(item.SubItems(2).Text, Globalization.NumberStyles.Any, Sam.ci, MonitorList(Idx).Latitude)
            Single.TryParse(item.SubItems(3).Text, Globalization.NumberStyles.Any, Sam.ci, MonitorList(Idx).Longitude)
            MonitorList(Idx).URL = item.SubItems(4).Text
            MonitorList(Idx).GroupName = item.SubItems(5).Text
            MonitorList(Idx).Contact = item.SubItems(6).Text
            Integer.TryParse(item.SubItems(7).Text, MonitorList(Idx).Height)
            Integer.TryParse(item.SubItems(8).Text, MonitorList(Idx).WebPort)
            ' The model comes from the first cell's Tag. When that is Nothing, VerifyAllInputs
            ' later tries to query the device for it.
            MonitorList(Idx).Model = item.SubItems(0).Tag
        Next
    End Sub


End Class
