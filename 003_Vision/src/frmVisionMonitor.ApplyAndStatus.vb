' Applies a chosen mask to stored sweep traces and rolls the pass/fail results up into the port
' and base-station rows of the SQLite monitor database, alongside UI helpers for the monitor form.
' The Apply button asks for a scope, pauses Acquire's sweeping if it is running, and loads traces
' for each selected station and channel. It hands each channel to ApplyMaskToChannel, which marks
' every trace and then calls UpdatePortStatus to write the port summary. SetBaseStationLastFail
' then recomputes each station's LastFail and Status from its ports before the details and graphs
' are reloaded. The remaining members move control updates onto the UI thread, switch database
' location, defer list filtering through a timer, and read paste options from a dialog; Option
' Compare Text makes every string comparison here case-insensitive.
Option Compare Text

Imports System.Data.SQLite
Imports System.Threading
Imports System.IO
Imports Ionic.Zip
Imports ComponentOwl.BetterListView

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The dialog is pre-filled from the active subitem: with one selected, the default scope is
    ''' the current channel; with none, every field is blank and the default is all base stations.
    ''' Database work only starts after the dialog returns OK.
    ''' </summary>
    Private Sub bttnApply_Click(sender As Object, e As System.EventArgs) Handles bttnApply.Click
        Dim myApply As New frmApplyTo
        Dim monBasestation As New Sam.MonitorInfo
        Dim TraceData As Sam.ChannelData
        Dim myGroupName As String = ""
        ' The mask is loaded once, by the name shown in comboMaskList, and the same definition is
        ' reused for every channel processed below.
        Dim myMask As Sam.MaskDefinition = Sam.LoadMaskFromDB(comboMaskList.Text)

        myApply.Text = "Apply Mask To:"

        If Not IsNothing(Sam.ActiveSubitem) Then
            monBasestation = Sam.ActiveSubitem.Item.Tag
            myApply.Basestation = Sam.ActiveSubitem.Item.Text
            ' The channel offered is the active subitem's index; when every station has a single
            ' channel it is overridden with "1".
            myApply.Channel = Sam.ActiveSubitem.Index.ToString
            If Sam.MaxChannelsPerBS = 1 Then
                myApply.Channel = "1"
            End If
            If Not IsNothing(Sam.ActiveSubitem.Item.Group) Then
                myApply.Group = Sam.ActiveSubitem.Item.Group.Name
                ' The group name is kept separately because the two group modes below use it as
                ' the key into blvBaseStations.Groups.
                myGroupName = Sam.ActiveSubitem.Item.Group.Name
            Else    'not grouped
                myApply.Group = ""
            End If
            myApply.ApplyMode = frmApplyTo.ApplyTo.CurrentChannel
        Else
            myApply.Basestation = ""
            myApply.Channel = ""
            myApply.Group = ""
            myApply.ApplyMode = frmApplyTo.ApplyTo.AllBaseStations
        End If

        If myApply.ShowDialog() = DialogResult.OK Then
            Dim Acq As New Acquire
            ' Sweep state is read first so sweeping can be restarted afterwards only if it was
            ' running; after the stop request the code waits a fixed Pause(3) rather than polling
            ' Acquire for confirmation.
            Dim startsweep As Boolean = Acq.IsSweeping()
            If startsweep Then
                Acq.NotifyAcquire("StopSweeping", "")
                SetMonitorToolstripLabelText(lblStatus, "Waiting for Acquire to stop sweeping ...", Me.BackColor, Color.Black)
                Pause(3)
            End If
            ' The toolbar, lock checkbox and station list are disabled so the selection cannot
            ' change while the loops read it; they are re-enabled once processing ends.
            EnableUI(False)
            If myApply.ApplyMode = frmApplyTo.ApplyTo.CurrentChannel Then
                'current channel only
                If Not IsNothing(SelectedChannelTraceData) Then ApplyMaskToChannel(SelectedChannelTraceData, myMask)
            ElseIf myApply.ApplyMode = frmApplyTo.ApplyTo.CurrentBaseStation Then
                'all channels on the basestation
                For x As Integer = 1 To Sam.MaxChannelsPerBS
                    ' Progress is the fraction of channels reached, formatted by caPercent; for
                    ' example, channel 2 of 4 gives 0.5.
                    UpdateProgress(Sam.caPercent(x / Sam.MaxChannelsPerBS, 0).ToString)
                    ' Traces are loaded per station and channel, restricted by the failed-only
                    ' toggle and tagged with the current mask name.
                    TraceData = Sam.GetTracesFromDB(monBasestation.Name, x, toolbttnFailedOnly.Checked, comboMaskList.Text, Nothing)
                    SetMonitorToolstripLabelText(lblStatus, "Processing " & monBasestation.Name & " (" & x.ToString & ") ...", Me.BackColor, Color.Black)
                    ApplyMaskToChannel(TraceData, myMask)
                Next
            ElseIf myApply.ApplyMode = frmApplyTo.ApplyTo.CurrentGroupChannel Then
                'all channels in the group
                For Each blvGroupObj As BetterListViewItem In blvBaseStations.Groups(myGroupName).Items
                    ' Progress divides the item's index in the whole list by the whole list's
                    ' count, not by the group size, so a group holding items 3 to 5 of 10 shows
                    ' 0.3 to 0.5.
                    UpdateProgress(Sam.caPercent(blvGroupObj.Index / blvBaseStations.Items.Count, 0).ToString)
                    monBasestation = blvGroupObj.Tag
                    ' Every station in the group is processed on the same channel number, taken
                    ' from the active subitem, or channel 1 when each station has one channel.
                    TraceData = Sam.GetTracesFromDB(monBasestation.Name, If(Sam.MaxChannelsPerBS = 1, 1, Sam.ActiveSubitem.Index), toolbttnFailedOnly.Checked, comboMaskList.Text, Nothing)
                    SetMonitorToolstripLabelText(lblStatus, "Processing " & monBasestation.Name & " (" & Sam.ActiveSubitem.Index.ToString & ") ...", Me.BackColor, Color.Black)
                    ApplyMaskToChannel(TraceData, myMask)
                Next
            ElseIf myApply.ApplyMode = frmApplyTo.ApplyTo.CurrentGroupBaseStations Then
                'all channels on all basestation in the group
                For Each blvGroupObj As BetterListViewItem In blvBaseStations.Groups(myGroupName).Items
                    ' Every station in the group is visited and every channel from 1 to
                    ' MaxChannelsPerBS is processed on each one.
                    UpdateProgress(Sam.caPercent(blvGroupObj.Index / blvBaseStations.Items.Count, 0).ToString)
                    monBasestation = blvGroupObj.Tag
                    For x As Integer = 1 To Sam.MaxChannelsPerBS
                        TraceData = Sam.GetTracesFromDB(monBasestation.Name, x, toolbttnFailedOnly.Checked, comboMaskList.Text, Nothing)
                        SetMonitorToolstripLabelText(lblStatus, "Processing " & monBasestation.Name & " (" & x.ToString & ") ...", Me.BackColor, Color.Black)
                        ApplyMaskToChannel(TraceData, myMask)
                    Next
                Next
            ElseIf myApply.ApplyMode = frmApplyTo.ApplyTo.AllChannel Then
                'all channels on all basestations
                For Each blvObj As BetterListViewItem In blvBaseStations.Items
                    ' The station's Tag holds its MonitorInfo, and its Name is the key for loading
                    ' traces.
                    UpdateProgress(Sam.caPercent(blvObj.Index / blvBaseStations.Items.Count, 0).ToString)
                    monBasestation = blvObj.Tag
                    ' Every station in the list is processed on the one channel number of the
                    ' active subitem, or channel 1 when each station has one channel.
                    TraceData = Sam.GetTracesFromDB(monBasestation.Name, If(Sam.MaxChannelsPerBS = 1, 1, Sam.ActiveSubitem.Index), toolbttnFailedOnly.Checked, comboMaskList.Text, Nothing)
                    SetMonitorToolstripLabelText(lblStatus, "Processing " & monBasestation.Name & " (" & Sam.ActiveSubitem.Index.ToString & ") ...", Me.BackColor, Color.Black)
                    ApplyMaskToChannel(TraceData, myMask)
                Next
            ElseIf myApply.ApplyMode = frmApplyTo.ApplyTo.AllBaseStations Then
                'all channels on all basestations
                For Each blvObj As BetterListViewItem In blvBaseStations.Items
                    ' Every listed station is processed on every channel, so the work is stations
                    ' times MaxChannelsPerBS calls to ApplyMaskToChannel; for example, 10 stations
                    ' with 4 channels gives 40 calls.
                    UpdateProgress(Sam.caPercent(blvObj.Index / blvBaseStations.Items.Count, 0).ToString)
                    monBasestation = blvObj.Tag
                    For x As Integer = 1 To Sam.MaxChannelsPerBS
                        TraceData = Sam.GetTracesFromDB(monBasestation.Name, x, toolbttnFailedOnly.Checked, comboMaskList.Text, Nothing)
                        SetMonitorToolstripLabelText(lblStatus, "Processing " & monBasestation.Name & " (" & x.ToString & ") ...", Me.BackColor, Color.Black)
                        ApplyMaskToChannel(TraceData, myMask)
                    Next
                Next
            End If
            ' Station-level LastFail and Status are derived from the Ports rows just written, so
            ' this has to run after every ApplyMaskToChannel call and before the details and
            ' graphs are reloaded.
            SetBaseStationLastFail()
            LoadChannelDetails()
            UpdateGraphs()
            EnableUI(True)
            SetMonitorToolstripLabelText(lblStatus, "Ready ...", Me.BackColor, Color.Black)
            ToolStripProgressBar1.Value = 0
            ' Sweeping is resumed only when this handler stopped it.
            If startsweep Then
                Acq.NotifyAcquire("StartSweeping", "")
            End If
            Acq = Nothing
        End If

        myApply.Dispose()
        System.GC.Collect()

    End Sub

    ''' <summary>
    ''' Each trace is tested against the mask, its pass/fail is written back to its trace row,
    ''' failures are counted, and the latest failure time and latest sweep time are tracked before
    ''' the port summary is written. Traces, StartFreq, StopFreq, Times and, when present, TraceIDs
    ''' are read with the same index, so they must line up entry for entry.
    ''' </summary>
    Private Sub ApplyMaskToChannel(TraceData As Sam.ChannelData, Mask As Sam.MaskDefinition)
        'apply the mask to the tracedata
        Dim FailedCount As Integer = 0
        Dim FirstFailDateTime As String = ""
        Dim MostRecentSweep As String = ""
        Dim PortPassFail As Boolean = True
        Dim DBConnection As New SQLiteConnection
        Dim DBCommand As New SQLiteCommand
        Dim Failrate As Single

        'sets passes
        If Sam.Check4MonitorDB() Then
            'first update the traces records
            DBConnection.ConnectionString = String.Format(Sam.ConnectionString, My.Settings.ActiveDBPath, TraceData.TraceTable)
            If Sam.OpenDB(DBConnection) Then
                ' The bar runs from 0 to the trace count; the value is reset to 0 after the port
                ' is written.
                ToolStripProgressBar1.Maximum = TraceData.Traces.Count
                For index As Integer = 0 To TraceData.Traces.Count - 1
                    ToolStripProgressBar1.Value = index
                    PortPassFail = Sam.TestTrace(TraceData.Traces(index), TraceData.StartFreq(index), TraceData.StopFreq(index), Mask)
                    If (TraceData.TraceIDs.Length <> 0) Then
                        ' In VB True converts to -1, so negating it stores 1 for a pass and 0 for
                        ' a fail. When TraceIDs is empty the traces are still tested and counted,
                        ' but no rows are updated.
                        Sam.UpdateTable(New SQLiteCommand("UPDATE Traces SET Status=" & (-CInt(PortPassFail)).ToString & " WHERE ID=" & TraceData.TraceIDs(index), DBConnection))
                    End If
                    If Not PortPassFail Then
                        FailedCount += 1
                        ' Despite its name, this holds the latest failing time, because it is
                        ' replaced whenever a later one turns up; for example, failures at 09:00
                        ' and then 10:00 leave 10:00.
                        If FirstFailDateTime = "" Then
                            FirstFailDateTime = TraceData.Times(index)
                        ElseIf DateTime.Parse(FirstFailDateTime) < DateTime.Parse(TraceData.Times(index)) Then
                            FirstFailDateTime = TraceData.Times(index)
                        End If
                    End If 'If Not PortPassFail Then ...
                    ' This ends up holding the latest time of any trace, pass or fail.
                    If MostRecentSweep = "" Then
                        MostRecentSweep = TraceData.Times(index)
                    ElseIf DateTime.Parse(MostRecentSweep) < DateTime.Parse(TraceData.Times(index)) Then
                        MostRecentSweep = TraceData.Times(index)
                    End If
                Next
                DBConnection.Close()
            End If

            ' The port passes unless its newest sweep is also its newest failure. Example: a fail
            ' at 10:00 and a pass at 11:00 give 10:00 against 11:00, so it passes; a fail at 11:00
            ' makes both 11:00, so it fails. With no traces, or if the database did not open, both
            ' strings are empty and the port is written as passed.
            PortPassFail = (MostRecentSweep <> FirstFailDateTime) OrElse MostRecentSweep = ""

            'update the channeldata status information
            'update FailRate in the channeldata
            TraceData.Failed = FailedCount
            ' Passed is whatever is not failed, and the rate is guarded against zero traces; for
            ' example, 3 failures in 12 traces gives a FailRate of 0.25.
            TraceData.Passed = TraceData.Traces.Count - FailedCount
            Failrate = 0.0
            If TraceData.Traces.Count > 0 Then Failrate = FailedCount / TraceData.Traces.Count
            UpdatePortStatus(TraceData.MonitorName, TraceData.Channel, PortPassFail, Failrate, Mask.MaskName, FirstFailDateTime, MostRecentSweep)
            TimerMonitor.Interval = 500
            ToolStripProgressBar1.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' One UPDATE is built on Ports for the row matching the station name and port number. LastFail
    ''' and LastSweep are set only when their strings are non-empty, so existing values are kept
    ''' otherwise; Status, FailRate and MaskName are always written.
    ''' </summary>
    Private Sub UpdatePortStatus(BSName As String, Channel As Integer, Status As Boolean, FailRate As Single, MaskName As String, _
                            FailedDate As String, LastSweep As String)
        Dim DBConnection As New SQLiteConnection
        Dim DBCommand As New SQLiteCommand
        Dim SetStatement As String
        Dim UpdateStatement As String

        If Sam.Check4MonitorDB Then
            'Connect to the database
            DBConnection.ConnectionString = String.Format(Sam.ConnectionString, My.Settings.ActiveDBPath, Sam.DBName)
            If Sam.OpenDB(DBConnection) Then
                SetStatement = ""
                ' Times are rewritten in the sortable yyyy-MM-dd HH:mm:ss form with the invariant
                ' culture, which lets the MAX(LastFail) query in SetBaseStationLastFail order them
                ' chronologically as text.
                If FailedDate.Length > 0 Then SetStatement = "LastFail='" & DateTime.Parse(FailedDate).ToString("yyyy-MM-dd HH:mm:ss", Sam.cinv) & "', "
                If LastSweep.Length > 0 Then SetStatement &= "LastSweep='" & DateTime.Parse(LastSweep).ToString("yyyy-MM-dd HH:mm:ss", Sam.cinv) & "', "
                ' Status uses the same -CInt mapping, giving 1 for pass and 0 for fail. FailRate
                ' is written with three decimals in the invariant culture so that the decimal
                ' separator is always a period, for example 0.250.
                SetStatement &= "Status=" & (-CInt(Status)).ToString & ", FailRate=" & FailRate.ToString("F3", Sam.cinv) & ", MaskName=@MaskName"
                UpdateStatement = "UPDATE Ports SET " & SetStatement & " WHERE BaseStationName=@BSName AND PortNumber=" & Channel.ToString

                Dim UpdateCommand As New SQLiteCommand(UpdateStatement, DBConnection)
                UpdateCommand.Parameters.AddWithValue("@MaskName", MaskName)
                UpdateCommand.Parameters.AddWithValue("@BSName", BSName)
                Sam.UpdateTable(UpdateCommand)

                DBConnection.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works through every row of BaseStations over one connection, copying the newest LastFail
    ''' among the station's ports and setting Status to 0 if any port has Status 0, otherwise 1.
    ''' Each of the two steps has its own Try, so an error is written to the console and the
    ''' remaining steps and stations still run.
    ''' </summary>
    Private Shared Sub SetBaseStationLastFail()
        Dim StationName As String
        Dim FailDate As String
        Dim UpdateStatement As String
        Dim DBConnection As New SQLiteConnection
        Dim DBCommand As New SQLiteCommand
        Dim StatusCommand As New SQLiteCommand
        Dim BSReader As SQLiteDataReader
        Dim PortQuery As New SQLiteCommand
        Dim GetBSCommand As String

        GetBSCommand = "Select BaseStationName from BaseStations"

        're-ports the latest lasfail for each base statino
        DBConnection.ConnectionString = String.Format(Sam.ConnectionString, My.Settings.ActiveDBPath, Sam.DBName)

        If Sam.OpenDB(DBConnection) Then
            BSReader = New SQLiteCommand(GetBSCommand, DBConnection).ExecuteReader
            While BSReader.Read
                Try
                    StationName = BSReader.GetString(0)
                    ' The subquery finds the station's maximum LastFail, and only that value is
                    ' read back, so one matching row is enough. A station whose ports have no
                    ' LastFail gets NULL from MAX, no row matches, and its LastFail is left
                    ' unchanged.
                    UpdateStatement = "SELECT LastFail FROM Ports WHERE LastFail=(SELECT MAX(LastFail) FROM Ports WHERE BaseStationName=@BSName)"
                    PortQuery = New SQLiteCommand(UpdateStatement, DBConnection)
                    PortQuery.Parameters.AddWithValue("@BSName", StationName)
                    Dim RowsReader As SQLiteDataReader = PortQuery.ExecuteReader
                    If RowsReader.Read Then
                        FailDate = RowsReader.GetString(0)
                        UpdateStatement = "UPDATE BaseStations SET LastFail=@LastFail WHERE BaseStationName=@BSName"
                        Dim UpdateCommand As New SQLiteCommand(UpdateStatement, DBConnection)
                        UpdateCommand.Parameters.AddWithValue("@LastFail", FailDate)
                        UpdateCommand.Parameters.AddWithValue("@BSName", StationName)
                        UpdateCommand.ExecuteNonQuery()
                        UpdateCommand.Dispose()
                    End If
                    RowsReader.Close()
                    PortQuery.Dispose()
                Catch ex As Exception
                    Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
                End Try
                Try
                    'now update the status
                    Dim AnyFailed As Boolean = False
                    ' The station name is read again from the outer reader, because this Try runs
                    ' even when the first one failed.
                    Dim BSName As String = BSReader.GetString(0)
                    PortQuery = New SQLiteCommand("SELECT Status FROM Ports WHERE BaseStationName=@BSName", DBConnection)
                    PortQuery.Parameters.AddWithValue("@BSName", BSName)
                    Dim RowsReader As SQLiteDataReader = PortQuery.ExecuteReader
                    While RowsReader.Read And Not AnyFailed
                        ' AnyFailed turns True on the first port with Status 0, which is the stored
                        ' value for a failed port, and the loop stops there. The station then gets
                        ' Status 0. A station with no ports, or with every port at 1, gets Status
                        ' 1.
                        If CInt(RowsReader.GetValue(0)) = 0 Then AnyFailed = True
                    End While
                    If AnyFailed Then
                        UpdateStatement = "UPDATE BaseStations SET Status=0 WHERE BaseStationName=@BSName"
                    Else
                        UpdateStatement = "UPDATE BaseStations SET Status=1 WHERE BaseStationName=@BSName"
                    End If
                    Dim UpdateCommand As New SQLiteCommand(UpdateStatement, DBConnection)
                    UpdateCommand.Parameters.AddWithValue("@BSName", BSName)
                    UpdateCommand.ExecuteNonQuery()
                    UpdateCommand.Dispose()

                    RowsReader.Close()
                    PortQuery.Dispose()
                Catch ex As Exception
                    Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
                End Try
            End While
            BSReader.Close()
            DBConnection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Only these three controls are toggled; other toolstrip buttons are handled by
    ''' DisableToolStrip and EnableToolStrip.
    ''' </summary>
    Private Sub EnableUI(Enable As Boolean)
        ToolStrip1.Enabled = Enable
        chkLockParams.Enabled = Enable
        blvBaseStations.Enabled = Enable
    End Sub

    ''' <summary>
    ''' When called from a worker thread, the call re-posts itself to the UI thread through Invoke
    ''' and returns; any exception from that call is ignored, and the label is simply left as it
    ''' was.
    ''' </summary>
    Private Sub UpdateProgress(ByVal msg As String)
        If Me.InvokeRequired Then
            Try
                Me.Invoke(New UpdateProgressDelegate(AddressOf UpdateProgress), New Object() {msg})
            Catch ex As Exception
            End Try
            Exit Sub ' Nothing more to do in this thread.
        End If
        lblUpdateStatus.Text = msg

    End Sub

    ''' <summary>
    ''' Marshals itself to the UI thread the same way, then disables six controls, the Live button
    ''' among them.
    ''' </summary>
    Private Sub DisableToolStrip()

        If Me.InvokeRequired Then
            Me.Invoke(New DisableToolStripDelegate(AddressOf DisableToolStrip))
            Exit Sub ' Nothing more to do in this thread.
        End If

        'disable to toolstrip and the quickaccess toolstrip when swepper is active
        LiveToolStripButton.Enabled = False
        PreviewToolStripButton.Enabled = False
        MapToolStripButton.Enabled = False
        ToolStripTextBox1.Enabled = False
        SourceHunterToolStripButton.Enabled = False
        FilterToolStripDropDownButton.Enabled = False

    End Sub

    ''' <summary>
    ''' Re-enables five controls unconditionally; Live is enabled only when exactly one station with
    ''' a Tag is selected and Sam.OptionLiveEnabled allows it for that station.
    ''' </summary>
    Private Sub EnableToolStrip()
        If Me.InvokeRequired Then
            Me.Invoke(New EnableToolstripDelegate(AddressOf EnableToolStrip))
            Exit Sub
        End If

        PreviewToolStripButton.Enabled = True
        MapToolStripButton.Enabled = True
        ToolStripTextBox1.Enabled = True
        SourceHunterToolStripButton.Enabled = True
        FilterToolStripDropDownButton.Enabled = True
        If blvBaseStations.SelectedItems.Count = 1 AndAlso Not IsNothing(blvBaseStations.SelectedItems(0).Tag) Then
            Dim TempInfo As Sam.MonitorInfo = blvBaseStations.SelectedItems(0).Tag
            LiveToolStripButton.Enabled = Sam.OptionLiveEnabled(TempInfo)
        Else
            LiveToolStripButton.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The filter matches only the file name Sam.DBName, so the user picks a folder that holds that
    ''' file; only the folder is stored in ActiveDBPath. The map file name is saved before
    ''' switching, Acquire is offered the same location, and DatabaseFileSelected is raised with the
    ''' full path and False.
    ''' </summary>
    Friend Sub GetNewDatabaseLocation()
        'prompts the user to selected the location and file for the database and then sets the database connectionstring

        Dim myDataBase As New OpenFileDialog

        'Set OpenFileDialog box version to prompt user for file.
        myDataBase.CheckFileExists = True
        myDataBase.CheckPathExists = True
        myDataBase.FileName = Sam.DBName
        myDataBase.Filter = "Vision Database files|" & Sam.DBName
        myDataBase.FilterIndex = 1
        myDataBase.InitialDirectory = My.Settings.ActiveDBPath
        myDataBase.Multiselect = False
        myDataBase.Title = "Browse to new database location."

        If myDataBase.ShowDialog() = DialogResult.OK Then
            CloseDatabase()
            My.Settings.ActiveDBPath = Path.GetDirectoryName(myDataBase.FileName)
            SetDBInAcquire(My.Settings.ActiveDBPath)
            RaiseEvent DatabaseFileSelected(My.Settings.ActiveDBPath & "\" & Sam.DBName, False)
        End If
        myDataBase.Dispose()
    End Sub

    Friend Sub CloseDatabase()
        ' The map file name is stored only when the viewer's file exists on disk.
        If File.Exists(MapFileViewer.Filename) Then Sam.SetMapFileName(MapFileViewer.Filename)
    End Sub

    ''' <summary>
    ''' Nothing happens while a SplashScreen1 is open. Otherwise the user is asked only when Acquire
    ''' is connected and its database path differs, ignoring case.
    ''' </summary>
    Friend Sub SetDBInAcquire(DBLocation As String)
        'tried setting in acquire before splash screen is ready.
        If (From openForms As SplashScreen1 In Application.OpenForms.OfType(Of SplashScreen1)()).Any Then Exit Sub

        Dim monAcquire As New Acquire
        If monAcquire.Connected AndAlso DBLocation.ToUpper <> monAcquire.Database.ToUpper Then
            If MsgBox("Load the same database in Acquire?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then _
                monAcquire.Database = DBLocation
        End If
        monAcquire = Nothing
    End Sub

    Private Sub StoreMapFileNameinDB()
    End Sub

    Private Sub FilterToolStripDropDownButton_DropDownOpening(sender As Object, e As System.EventArgs) Handles FilterToolStripDropDownButton.DropDownOpening
        ' Each item is checked only when it matches CurrentFilter, so exactly one check mark shows
        ' when the drop-down opens.
        NoFilterShowAllToolStripMenuItem.Checked = CurrentFilter = Sam.BSFilter.None
        FilterByMapToolStripMenuItem.Checked = CurrentFilter = Sam.BSFilter.ByMap
        FilterByLastSweepToolStripMenuItem.Checked = CurrentFilter = Sam.BSFilter.ByFailLast
        FilterByFailuresHourToolStripMenuItem.Checked = CurrentFilter = Sam.BSFilter.ByFailHour
        FilterByFaiTodayItem.Checked = CurrentFilter = Sam.BSFilter.ByFailDay
    End Sub

    Private Sub NoFilterShowAllToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles NoFilterShowAllToolStripMenuItem.Click
        CurrentFilter = Sam.BSFilter.None
        FilterToolStripDropDownButton.Text = "None"
        ' Every filter choice only sets CurrentFilter, the button caption and the timer; the list
        ' itself is reloaded on the timer tick.
        TimerFilterBSList.Start()
    End Sub

    Private Sub FilterByMapToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles FilterByMapToolStripMenuItem.Click
        CurrentFilter = Sam.BSFilter.ByMap
        ' The area shown on the map now, as the filter tests it: X = latitude, Y = longitude.
        Dim b As VisionAPI.RectangleD = MapFileViewer.MapBounds
        ' FromLTRB takes left, top, right and bottom, so X spans latitude and Y spans longitude.
        ' Min and Max make the rectangle valid whichever edge is larger; for example, Top 52 with
        ' Bottom 51 gives X from 51 to 52.
        MapBounds = RectangleF.FromLTRB(CSng(Math.Min(b.Top, b.Bottom)), CSng(Math.Min(b.Left, b.Right)), CSng(Math.Max(b.Top, b.Bottom)), CSng(Math.Max(b.Left, b.Right)))
        FilterToolStripDropDownButton.Text = "Map"
        TimerFilterBSList.Start()
    End Sub

    Private Sub FilterByLastSweepToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles FilterByLastSweepToolStripMenuItem.Click
        CurrentFilter = Sam.BSFilter.ByFailLast
        FilterToolStripDropDownButton.Text = "Sweep"
        TimerFilterBSList.Start()
    End Sub

    Private Sub FilterByFailuresHourToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles FilterByFailuresHourToolStripMenuItem.Click
        CurrentFilter = Sam.BSFilter.ByFailHour
        FilterToolStripDropDownButton.Text = "Hour"
        TimerFilterBSList.Start()
    End Sub

    Private Sub FilterByFaiTodayItem_Click(sender As Object, e As System.EventArgs) Handles FilterByFaiTodayItem.Click
        CurrentFilter = Sam.BSFilter.ByFailDay
        FilterToolStripDropDownButton.Text = "Day"
        TimerFilterBSList.Start()
    End Sub

    ''' <summary>
    ''' The timer is stopped first so a tick reloads at most once. While details are loading it is
    ''' restarted to try again, and clicks before the tick produce a single reload.
    ''' </summary>
    Private Sub TimerFilterBSList_Tick(sender As Object, e As System.EventArgs) Handles TimerFilterBSList.Tick
        TimerFilterBSList.Stop()
        If boolLoadingDetails Then
            TimerFilterBSList.Start()
        Else
            LoadAllTraces(False)
        End If
    End Sub

    ''' <summary>
    ''' PasteWhat is filled and True returned only when the dialog ends with OK; on cancel PasteWhat
    ''' is left as passed in and False is returned. The dialog is disposed on both paths.
    ''' </summary>
    Private Function GetPasteDetails(ByRef PasteWhat As Sam.PasteDetails) As Boolean
        Dim myPasteDetails As New frmPasteDetails
        Dim rVal As Boolean

        If myPasteDetails.ShowDialog() = Windows.Forms.DialogResult.OK Then
            PasteWhat.SweepParams = myPasteDetails.chkPasteSweepParams.Checked

            PasteWhat.SweepTimeout = myPasteDetails.chkPasteTimeOut.Checked
            PasteWhat.SectorDirection = myPasteDetails.chkPasteSectorDirection.Checked
            PasteWhat.Mask = myPasteDetails.chkPasteMask.Checked
            PasteWhat.TraceMode = myPasteDetails.chkPasteTraceMode.Checked
            PasteWhat.CableLoss = myPasteDetails.chkPasteCableLoss.Checked
            PasteWhat.ChannelDelay = myPasteDetails.chkPasteChannelDelay.Checked
            myPasteDetails.Dispose()
            rVal = True
        Else
            myPasteDetails.Dispose()
            rVal = False
        End If

        Return rVal

    End Function

End Class
