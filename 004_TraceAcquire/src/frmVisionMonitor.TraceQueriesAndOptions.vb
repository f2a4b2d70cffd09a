' Handles the form's trace queries and option settings. It reads station, port and trace rows from
' SQLite databases, matches a sweep time to a stored trace, and looks for a neighbouring station
' whose channel shares the target's frequency and points roughly toward it. It also drives the
' database-path, thread-count, sweep-period and ping options. The database methods share MyDocs
' and DBName, which fill the ConnectionString pattern, and each one checks for the database, opens
' it, runs its commands and closes it. The sweep-period combo's index is stored in
' Settings.TimeFrame, and changing it sets SweepPeriod, the archive-period choices and the timer
' interval.
#Region "  Imports  "

Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Newtonsoft.Json
Imports ComponentOwl.BetterListView

#End Region ' Imports

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

#Region "  Variables  "

#End Region ' Variables

#Region "  Subs and Functions  "

    ''' <summary>
    ''' Returns the index of the first trace found whose time falls at or up to 60*Interval seconds
    ''' after TimeOfSweep, or -1. The scan order depends on the previous call's result. TraceTimes
    ''' must hold invariant-culture date strings in ascending order, since only the first and last
    ''' entries are used for the range check.
    ''' </summary>
    Private Function GetTraceAtTime(ByRef TraceTimes() As String, ByVal TimeOfSweep As Date, ByVal Interval As Integer) As Integer

        ' Static locals keep the last sweep time and hit between calls on this form, so
        ' consecutive sweeps resume scanning near the previous match instead of at index 0.
        Static PreviousTraceNumber As Integer = 0
        Static PreviousSweepTime As Date = DateValue("1/1/200")
        Dim MaxTimeDiff As Long = -1
        Dim TraceNumber As Integer = -1
        Dim TimeDiffNow As Long
        Dim TimeDiffLast As Long

        ' Both differences are TimeOfSweep minus a trace time, in seconds. A sweep before the
        ' first trace (negative) or after the last trace (positive) returns -1 without touching
        ' the static state.
        TimeDiffNow = DateDiff(DateInterval.Second, Date.Parse(TraceTimes(0), CultureInfo.InvariantCulture), TimeOfSweep)
        TimeDiffLast = DateDiff(DateInterval.Second, Date.Parse(TraceTimes(TraceTimes.Count - 1), CultureInfo.InvariantCulture), TimeOfSweep)

        If TimeDiffNow < 0 OrElse TimeDiffLast > 0 Then
            Return TraceNumber
        End If

        ' A later sweep scans forward from the last hit, then wraps to the entries before it. An
        ' earlier or equal sweep scans backward, then from the end down to the last hit.
        If TimeOfSweep > PreviousSweepTime Then
            ' PreviousTraceNumber is -1 after a miss, so it is clamped to 0 to give a valid start
            ' index.
            For TraceIndex As Integer = Math.Max(PreviousTraceNumber, 0) To TraceTimes.Count - 1
                MaxTimeDiff = DateDiff(DateInterval.Second, TimeOfSweep, Date.Parse(TraceTimes(TraceIndex), CultureInfo.InvariantCulture))

                ' Interval is in minutes. With Interval 5 the window is 0 to 299 seconds, so a
                ' trace 120 s after the sweep matches, and one 10 s before it gives a negative
                ' difference and does not.
                If MaxTimeDiff >= 0 And MaxTimeDiff < 60 * Interval Then
                    TraceNumber = TraceIndex
                    Exit For
                End If
            Next

            ' The wrap-around pass covers only the indices the first pass skipped.
            If TraceNumber = -1 Then
                For TraceIndex As Integer = 0 To PreviousTraceNumber - 1
                    MaxTimeDiff = DateDiff(DateInterval.Second, TimeOfSweep, Date.Parse(TraceTimes(TraceIndex), CultureInfo.InvariantCulture))

                    If MaxTimeDiff >= 0 And MaxTimeDiff < 60 * Interval Then
                        TraceNumber = TraceIndex
                        Exit For
                    End If
                Next
            End If
        Else
            ' This returns the highest matching index at or below the previous hit, not
            ' necessarily the earliest match.
            For TraceIndex As Integer = Math.Max(PreviousTraceNumber, 0) To 0 Step -1
                MaxTimeDiff = DateDiff(DateInterval.Second, TimeOfSweep, Date.Parse(TraceTimes(TraceIndex), CultureInfo.InvariantCulture))

                If MaxTimeDiff >= 0 And MaxTimeDiff < 60 * Interval Then
                    TraceNumber = TraceIndex
                    Exit For
                End If
            Next

            If TraceNumber = -1 Then
                For TraceIndex As Integer = TraceTimes.Count() - 1 To Math.Max(PreviousTraceNumber, 0) Step -1
                    MaxTimeDiff = DateDiff(DateInterval.Second, TimeOfSweep, Date.Parse(TraceTimes(TraceIndex), CultureInfo.InvariantCulture))

                    If MaxTimeDiff >= 0 And MaxTimeDiff < 60 * Interval Then
                        TraceNumber = TraceIndex
                        Exit For
                    End If
                Next
            End If
        End If

        ' A miss stores -1, which the Math.Max clamps above turn back into a start index of 0 on
        ' the next call.
        PreviousSweepTime = TimeOfSweep
        PreviousTraceNumber = TraceNumber

        Return TraceNumber
    End Function

    ''' <summary>
    ''' Builds a ChannelData for one station port. It reads the trace-database name, position and
    ''' URL from BaseStations, then the carrier frequency from Ports, then every Traces row for that
    ''' port from the separate trace database. Early returns hand back the structure without any of
    ''' these fields set.
    ''' </summary>
    Private Function GetTracesFromDB(ByVal MonitorName As String, ByVal Channel As Integer) As ChannelData

        Dim cnMonitor As New SQLiteConnection
        Dim drMonitor As SQLiteDataReader
        Dim cmdMonitor As New SQLiteCommand
        Dim Msg As String = ""
        Dim MyTraceFile As String = Application.StartupPath & "\Traces.txt"
        Dim TraceData As String = ""
        Dim Traces As ChannelData

        If Not DatabaseManager.Check4MonitorDB() Then
            Return Traces
        End If

        cnMonitor.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)

        If Not DatabaseManager.OpenDB(cnMonitor) Then
            Return Traces
        End If

        ' Counters start at zero so callers see TraceCount 0 if the station row is missing.
        Traces.TraceCount = 0
        Traces.MonitorName = MonitorName
        Traces.Channel = Channel
        Traces.Passed = 0
        Traces.Failed = 0

        ' Get the name of the traces table
        Msg = "SELECT TracesDatabase, Longitude, Latitude, URL FROM BaseStations WHERE BaseStationName=@MonitorName"
        cmdMonitor = New SQLiteCommand(Msg, cnMonitor)
        cmdMonitor.Parameters.AddWithValue("@MonitorName", MonitorName)
        drMonitor = cmdMonitor.ExecuteReader()

        ' The first matching BaseStations row is used; the connection is closed before being
        ' reused for the trace database.
        If drMonitor.HasRows Then
            drMonitor.Read()
            Traces.TraceTable = drMonitor.GetString(0)
            Traces.Longitude = drMonitor.GetValue(1)
            Traces.Latitude = drMonitor.GetValue(2)
            Traces.URL = drMonitor.GetString(3)

            drMonitor.Close()

            ' Get the carrier frequency
            Msg = "SELECT Frequency FROM Ports WHERE BaseStationName=@MonitorName And PortNumber=" & Channel.ToString("D", CultureInfo.InvariantCulture)
            cmdMonitor = New SQLiteCommand(Msg, cnMonitor)
            cmdMonitor.Parameters.AddWithValue("@MonitorName", MonitorName)
            drMonitor = cmdMonitor.ExecuteReader()

            ' Only the first Ports row for this station and port supplies the frequency; if there
            ' is none, CarrierFreq keeps its default.
            If drMonitor.Read Then
                Traces.CarrierFreq = drMonitor.GetValue(0)
            End If

            drMonitor.Close()
            cnMonitor.Close()

            ' The trace database is expected in the same MyDocs folder, and its file name comes
            ' from the TracesDatabase column.
            If Traces.TraceTable.Length > 0 Then
                cnMonitor.ConnectionString = String.Format(ConnectionString, MyDocs, Traces.TraceTable)

                Msg = "SELECT ID, TraceTime, StartFrequency, StopFrequency, ReferenceLevel, Status, TraceData FROM Traces WHERE PortNumber=" & Channel.ToString("D", CultureInfo.InvariantCulture)
                Dim DT As New DataTable With {.Locale = CultureInfo.InvariantCulture}

                Try
                    Dim DA As New SQLiteDataAdapter(Msg, cnMonitor)
                    Dim DS As New DataSet With {.Locale = CultureInfo.InvariantCulture}

                    DA.Fill(DS)

                    ' If the query fails or returns no rows, DT stays the empty table created
                    ' above, so the arrays below become zero-length.
                    If DS.Tables(0).Rows.Count >= 1 Then
                        DT = DS.Tables(0)
                    End If

                    DS.Dispose()
                    DA.Dispose()
                Catch ex As Exception
                    LogMessage(ex.Message, MonitorName & ": " & Channel.ToString("F0"), True)
                End Try

                Dim RowCount As Integer = 0
                Traces.TraceCount = 0
                Dim RowkeyList(0 To -1) As String

                If File.Exists(MyTraceFile) Then
                    RowkeyList = File.ReadAllLines(MyTraceFile)
                End If

                ' Arrays are sized to the row count, but TraceCount only advances for rows read
                ' without error. Slots past TraceCount may therefore be unset when a row fails.
                ReDim Traces.Traces(0 To DT.Rows.Count - 1)
                ReDim Traces.Times(0 To DT.Rows.Count - 1)
                ReDim Traces.Status(0 To DT.Rows.Count - 1)
                ReDim Traces.StartFreq(0 To DT.Rows.Count - 1)
                ReDim Traces.StopFreq(0 To DT.Rows.Count - 1)
                ReDim Traces.TraceIDs(0 To DT.Rows.Count - 1)
                ReDim Traces.RefLevel(0 To DT.Rows.Count - 1)

                For RowNum As Integer = 0 To DT.Rows.Count - 1
                    RowCount += 1

                    Try
                        Traces.TraceIDs(Traces.TraceCount) = DT.Rows(RowNum).Item(0)
                        Traces.Times(Traces.TraceCount) = DT.Rows(RowNum).Item(1).ToString
                        TraceData = DT.Rows(RowNum).Item(6).ToString

                        ' Trace data containing a comma is kept as the stored value. Otherwise the
                        ' field is treated as a number selecting a line of Traces.txt.
                        If TraceData.IndexOf(",", StringComparison.CurrentCultureIgnoreCase) > -1 Then
                            Traces.Traces(Traces.TraceCount) = TraceData
                        Else
                            If RowkeyList.Count > 0 Then
                                ' The line index is the number modulo one less than the line
                                ' count. For example, TraceData "7" with 5 lines gives 7 Mod 4 =
                                ' 3, which selects the fourth line.
                                Traces.Traces(Traces.TraceCount) = RowkeyList(CInt(TraceData) Mod (RowkeyList.Count - 1))
                            Else
                                Traces.Traces(Traces.TraceCount) = TraceData
                            End If
                        End If

                        Traces.StartFreq(Traces.TraceCount) = DT.Rows(RowNum).Item(2)
                        Traces.StopFreq(Traces.TraceCount) = DT.Rows(RowNum).Item(3)
                        Traces.RefLevel(Traces.TraceCount) = DT.Rows(RowNum).Item(4)
                        Traces.Status(Traces.TraceCount) = DT.Rows(RowNum).Item(5)
                        Traces.TraceCount += 1
                    Catch ex As Exception
                        LogMessage(ex.Message, MonitorName & ": " & Channel.ToString("F0"), True)
                    End Try
                Next

                cnMonitor.Close()
                DT.Dispose()
            End If
        Else
            drMonitor.Close()
            cnMonitor.Close()
        End If

        Return Traces

    End Function

    ''' <summary>
    ''' Finds a channel at the nearest and then the second-nearest other station that uses the
    ''' target channel's frequency and whose bearing lies within 60 degrees of the direction to that
    ''' station. The result is "Name,ChannelNumber,Bearing" plus a carriage return, or "" when the
    ''' first pass finds nothing.
    ''' </summary>
    Private Function FindClosestChannels(ByVal BSName As String, ByVal Channel As Integer) As String

        Dim TargetChanDetail As String
        Dim TargetChanInfo() As String
        Dim TargetLatitude As Double
        Dim TargetLongitude As Double
        Dim TargetChannelNum As Integer
        Dim TargetFreq As Long
        Dim MonitorInfo As List(Of MonitorInfo)
        Dim CurrentLocation As MonitorInfo
        Dim ClosestSites() As Integer
        Dim NextSite As Double
        Dim Distance As Double
        Dim Monitor As Integer
        Dim SiteFound As Boolean
        Dim CurrentSite As Integer

        FindClosestChannels = ""
        TargetChanDetail = GetChannelDetail(BSName, Channel)
        TargetChanInfo = TargetChanDetail.Split(","c)
        ' The channel detail must have exactly four comma-separated fields: latitude, longitude,
        ' channel number and frequency.
        If TargetChanInfo.Length <> 4 Then
            Return FindClosestChannels
        End If

        ' Failed parses leave the target value at 0 rather than stopping the search.
        Double.TryParse(TargetChanInfo(0), NumberStyles.Any, CultureInfo.CurrentCulture, TargetLatitude)
        Double.TryParse(TargetChanInfo(1), NumberStyles.Any, CultureInfo.CurrentCulture, TargetLongitude)
        Integer.TryParse(TargetChanInfo(2), TargetChannelNum)
        Long.TryParse(TargetChanInfo(3), TargetFreq)
        MonitorInfo = GetBaseStationInfo()
        ReDim ClosestSites(0 To 1) : ClosestSites(0) = -1 : ClosestSites(1) = -1
        NextSite = 999999.0
        Monitor = -1
        SiteFound = False

        ' Pass 0 finds the nearest station and pass 1 the next nearest, because pass 1 excludes
        ' the index chosen in pass 0.
        For CurrentSite = 0 To 1
            NextSite = 999999.0
            Distance = 0.0
            Monitor = 0

            For Each CurrentLocation In MonitorInfo
                Distance = Math.Sqrt(Math.Pow(TargetLatitude - CurrentLocation.Latitude, 2) + Math.Pow(TargetLongitude - CurrentLocation.Longitude, 2))

                ' Distance is a flat Euclidean distance in degrees. Entries 0.0001 or closer are
                ' skipped so the target's own station is not chosen.
                If Distance < NextSite AndAlso Distance > 0.0001 AndAlso Monitor <> ClosestSites(0) Then
                    NextSite = Distance
                    ClosestSites(CurrentSite) = Monitor
                End If

                Monitor += 1
            Next

            If ClosestSites(CurrentSite) > -1 Then
                Dim ICF As Integer
                Dim BRG As Integer
                ' Candidate channels come from the channel list of BSName, split on carriage
                ' returns.
                Dim AllChans As String() = GetChannelList(BSName).Split(vbCr)
                Dim ThisChan As String()

                CurrentLocation = MonitorInfo(ClosestSites(CurrentSite))

                For ChannelNum As Integer = 0 To AllChans.Length - 1
                    ThisChan = AllChans(ChannelNum).Split(","c)

                    ' A usable entry has five comma-separated fields, with the bearing in field 3
                    ' and the frequency in field 4.
                    If ThisChan.Length <> 5 OrElse Not Integer.TryParse(ThisChan(4), ICF) Then
                        Continue For
                    End If

                    If ICF <> TargetFreq OrElse Not Integer.TryParse(ThisChan(3), BRG) Then
                        Continue For
                    End If

                    Dim BearingToCheck As Single
                    ' The angle is measured from east toward north. For example, a station 1
                    ' degree north and 1 degree east of the target gives Atan2(1,1) = 45 degrees;
                    ' negative angles are shifted into 0 to 360.
                    BearingToCheck = Math.Atan2(CurrentLocation.Latitude - TargetLatitude, CurrentLocation.Longitude - TargetLongitude) * 180 / Math.PI
                    BearingToCheck = (360 + BearingToCheck) Mod 360

                    ' This is the smaller angular gap either way round. For example, bearing 350
                    ' against BRG 10 gives Min(340, 20) = 20, which is accepted; 45 against 120
                    ' gives 75, which is rejected.
                    If Math.Min(Math.Abs(BearingToCheck - BRG) Mod 360, 360 - Math.Abs(BearingToCheck - BRG) Mod 360) > 60 Then
                        Continue For
                    End If

                    ' Each match replaces the return value rather than appending, so a pass 1
                    ' match overwrites the pass 0 result.
                    FindClosestChannels = CurrentLocation.Name & "," & (ChannelNum + 1).ToString("D", CultureInfo.InvariantCulture) & "," & BRG & vbCr
                    SiteFound = True
                    Exit For
                Next
            End If

            ' SiteFound is never reset, so this exit only triggers when pass 0 found no matching
            ' channel.
            If Not SiteFound Then
                Exit Function
            End If
        Next

        Return FindClosestChannels
    End Function

    ''' <summary>
    ''' A closed viewer is disposed, so a new one is created; otherwise the existing window is
    ''' reused and brought forward.
    ''' </summary>
    Private Sub bttnViewLog_Click(sender As Object, e As EventArgs) Handles ViewLogToolStripMenuItem.Click, bttnViewLog.Click
        If frmViewLog.IsDisposed Then
            frmViewLog = New frmLogViewer()
        End If

        frmViewLog.Show()
        frmViewLog.Activate()
        frmViewLog.BringToFront()
    End Sub

    ''' <summary>
    ''' RemoveStaleTraces runs on its own thread so the form stays responsive, and nothing waits for
    ''' it to finish.
    ''' </summary>
    Private Sub bttnTrimTraces_Click(sender As Object, e As EventArgs) Handles TrimTracesToolStripMenuItem.Click, bttnTrimTraces.Click
        Dim th As New System.Threading.Thread(
            Sub()
                RemoveStaleTraces()
            End Sub
        )
        th.Start()
    End Sub

    ''' <summary>
    ''' A single sweep reuses the timer's tick handler, but only after the same run and sweep-time
    ''' checks pass.
    ''' </summary>
    Private Sub bttnSweepOnce_Click(sender As Object, e As EventArgs) Handles SweepOnceToolStripMenuItem.Click, bttnSweepOnce.Click
        If Not CanRunSweep() OrElse Not VerifySweepTimes() Then
            Exit Sub
        End If

        TimerGetAllTraces_Tick(sender, e)
    End Sub

    Private Sub bttnProgramHelp_Click(sender As Object, e As EventArgs) Handles bttnProgramHelp.Click
        ShowHelp()
    End Sub

    Private Sub bttnSetDBPath_Click(sender As Object, e As EventArgs) Handles bttnSetDBPath.Click
        Dim TryAgain As Boolean = False
        Dim Dialog As New FolderBrowserDialog()

        Dialog.Description = "Browse for an existing Vision database."
        Dialog.SelectedPath = MyDocs

        ' The loop repeats the folder dialog while the user chooses Retry on a missing-database
        ' message; Cancel in either dialog ends it.
        Do
            TryAgain = False
            If Dialog.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If

            If IO.File.Exists(Dialog.SelectedPath & "\" & DBName) Then
                SetDBLocation(Dialog.SelectedPath)
                SetDBInMonitor(Dialog.SelectedPath)
            Else
                ' Monitoring controls stay disabled until SetDBLocation accepts a valid folder.
                txtDBPath.Text = "[Missing database file.]"
                chkMonitoring.Enabled = False
                comboSweepPeriod.Enabled = False
                TryAgain = (MsgBox("Could not locate a database in the selected path." & vbCrLf & "No action taken.", MsgBoxStyle.RetryCancel Or MsgBoxStyle.Critical, "File not found") = MsgBoxResult.Retry)
            End If
        Loop While TryAgain

    End Sub

    ''' <summary>
    ''' Returns True when the folder contains DBName, and re-enables the monitoring controls in that
    ''' case.
    ''' </summary>
    Private Function SetDBLocation(ByVal DBLocation As String) As Boolean

        SetDBLocation = False

        If IO.Directory.Exists(DBLocation) AndAlso IO.File.Exists(DBLocation & "\" & DBName) Then
            txtDBPath.Text = DBLocation
            chkMonitoring.Enabled = True
            comboSweepPeriod.Enabled = True

            ' Reloading happens only when the path differs from MyDocs, compared trimmed and
            ' case-insensitively.
            If DBLocation.ToLower.Trim <> MyDocs.ToLower.Trim Then
                ' MyDocs must be updated first, because SetMaxThreads and GetTimeFrameFromDB build
                ' their connection strings from it.
                MyDocs = DBLocation
                SetMaxThreads()
                GetTimeFrameFromDB()
                LogMessage("=======================================================")
                LogMessage("Changing database at " & Now.ToString("G"))
                LogMessage("New location: " & MyDocs)
                LogMessage("=======================================================")
            End If

            Return True
        End If

        Return False
    End Function

    Private Sub SetDBInMonitor(ByVal DBLocation As String)
        Dim Monitor As New Monitor

        ' The user is asked only when Monitor reports a connection and its database differs from
        ' DBLocation, ignoring case.
        If Monitor.Connected AndAlso DBLocation.ToUpper <> Monitor.Database.ToUpper AndAlso (MsgBox("Load the same database in Monitor?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
            Monitor.Database = DBLocation
        End If

        Monitor = Nothing
    End Sub

    Private Sub SetMaxThreads()

        Dim cnMonitor As New SQLiteConnection
        Dim cmdMonitor As New SQLiteCommand
        Dim Msg As String

        If Not DatabaseManager.Check4MonitorDB() Then
            Exit Sub
        End If

        cnMonitor.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)

        If DatabaseManager.OpenDB(cnMonitor) Then
            Msg = "SELECT COUNT(*) FROM BaseStations"
            cmdMonitor = New SQLiteCommand(Msg, cnMonitor)
            ' The maximum is the station count clamped between 1 and MaxAllowedThreads. For
            ' example, 0 stations gives 1, and 50 stations with a limit of 8 gives 8.
            updownThreadCount.Maximum = Math.Max(Math.Min(cmdMonitor.ExecuteScalar(), MaxAllowedThreads), 1)
            cnMonitor.Close()
        End If

        ' Keeps the current thread count within the new maximum.
        If updownThreadCount.Value > updownThreadCount.Maximum Then
            updownThreadCount.Value = updownThreadCount.Maximum
        End If
    End Sub

    Private Sub comboSweepPeriod_LostFocus(sender As Object, e As EventArgs) Handles comboSweepPeriod.LostFocus
        SetTimeFrameInDB()
    End Sub

    Private Sub comboSweepPeriod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboSweepPeriod.SelectedIndexChanged
        CalcSweepPeriod()

        ' The running timer is reloaded only while monitoring is on and no sweep is in progress.
        ' For example, "15 Minutes" gives SweepPeriod 900 and an interval of 900000 ms.
        If chkMonitoring.Checked And Not ProcessRunning AndAlso TimerGetAllTraces.Enabled Then
            TimerGetAllTraces.Interval = 1000 * SweepPeriod
            lblProcessStatus.Text = "Idle. " & "Will restart at " & DateAdd(DateInterval.Second, TimerGetAllTraces.Interval / 1000, Now()).ToString("G", CultureInfo.InvariantCulture)
        End If
    End Sub

    Private Sub CalcSweepPeriod()

        Dim Words() As String
        Dim RepeatTime As Integer = 0

        Words = comboSweepPeriod.Text.Split(" "c)

        ' The text must be a number and a unit word, and only the unit's first three letters
        ' count, case-insensitively. Any other text leaves SweepPeriod unchanged.
        If Words.Length = 2 AndAlso Integer.TryParse(Words(0), RepeatTime) Then
            Select Case Words(1).Substring(0, 3).ToUpper(CultureInfo.InvariantCulture)
                Case "SEC"
                    SweepPeriod = RepeatTime
                Case "MIN"
                    SweepPeriod = RepeatTime * 60
                Case "HOU"
                    SweepPeriod = RepeatTime * 3600
            End Select
        End If

        ' The archive choices are limited to the first SelectedIndex+1 translations, and the last
        ' of these is selected. For example, index 2 offers three entries and picks the third.
        comboArchivePeriod.DataSource = ArchivePeriod.Translations.GetRange(0, comboSweepPeriod.SelectedIndex + 1)
        comboArchivePeriod.SelectedIndex = comboArchivePeriod.Items.Count - 1
    End Sub

    Private Sub SetTimeFrameInDB()

        ' Nothing is saved while no sweep period is selected.
        If comboSweepPeriod.SelectedIndex <= -1 Then
            Exit Sub
        End If

        Dim cnMonitor As New SQLiteConnection
        Dim cmdMonitor As New SQLiteCommand

        If Not DatabaseManager.Check4MonitorDB() Then
            Exit Sub
        End If

        cnMonitor.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)

        If Not DatabaseManager.OpenDB(cnMonitor) Then
            Exit Sub
        End If

        Try
            cmdMonitor.Connection = cnMonitor
            ' The combo index, not the period in seconds, is written to every Settings row.
            cmdMonitor.CommandText = "UPDATE Settings SET TimeFrame=" & comboSweepPeriod.SelectedIndex.ToString("N", CultureInfo.InvariantCulture)
            cmdMonitor.ExecuteNonQuery()
        Catch ex As Exception
            LogMessage(ex.Message, cnMonitor.Database, True)
        End Try

        cmdMonitor.Dispose()
        cnMonitor.Close()
    End Sub

    Private Sub GetTimeFrameFromDB()

        Dim cnMonitor As New SQLiteConnection
        Dim cmdMonitor As New SQLiteCommand

        If Not DatabaseManager.Check4MonitorDB() Then
            Exit Sub
        End If

        cnMonitor.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)

        If Not DatabaseManager.OpenDB(cnMonitor) Then
            Exit Sub
        End If

        Try
            cmdMonitor.Connection = cnMonitor
            cmdMonitor.CommandText = "SELECT TimeFrame, Version FROM Settings"

            Dim dr As SQLiteDataReader = cmdMonitor.ExecuteReader()

            If dr.Read Then
                ' Setting SelectedIndex raises SelectedIndexChanged when the value changes, which
                ' recomputes SweepPeriod from the restored choice.
                comboSweepPeriod.SelectedIndex = dr.GetValue(0)
                DBVersion = dr.GetValue(1)
            End If

            dr.Close()
        Catch ex As Exception
            LogMessage(ex.Message, cnMonitor.Database, True)
        End Try

        cmdMonitor.Dispose()
        cnMonitor.Close()
    End Sub

    Private Sub SetPingOption()

        Dim cnMonitor As New SQLiteConnection
        Dim cmdMonitor As New SQLiteCommand
        Dim CheckPing As Boolean

        If Not DatabaseManager.Check4MonitorDB() Then
            Exit Sub
        End If

        cnMonitor.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)

        If Not DatabaseManager.OpenDB(cnMonitor) Then
            Exit Sub
        End If

        CheckPing = False
        cmdMonitor.Connection = cnMonitor
        cmdMonitor.CommandText = "SELECT Ping FROM Settings"

        ' The SELECT only probes whether the Ping column exists; an exception means it is missing,
        ' and it is then added.
        Try
            cmdMonitor.ExecuteReader().Close()
            CheckPing = True
        Catch ex As Exception
            CheckPing = False
        End Try

        If Not CheckPing Then
            Try
                cmdMonitor.CommandText = "ALTER TABLE Settings ADD COLUMN Ping INTEGER"
                cmdMonitor.ExecuteNonQuery()
            Catch ex As Exception
                LogMessage(ex.Message, cnMonitor.Database, True)
            End Try
        End If

        cmdMonitor = New SQLiteCommand()

        Try
            cmdMonitor.Connection = cnMonitor
            ' The + binds before &, so CInt(True) gives -1 and stores 0, while False stores 1.
            cmdMonitor.CommandText = "UPDATE Settings SET Ping=" & 1.0 + CInt(boolDontPing).ToString("F0")
            cmdMonitor.ExecuteNonQuery()
        Catch ex As Exception
            LogMessage(ex.Message, cnMonitor.Database, True)
        End Try

        cmdMonitor.Dispose()
        cnMonitor.Close()
    End Sub

    ''' <summary>
    ''' A single flag enables or disables the settings and action controls together, including the
    ''' monitoring checkbox and the database path.
    ''' </summary>
    Private Sub EnableUI(ByVal Enable As Boolean)
        chkMonitoring.Enabled = Enable
        comboSweepPeriod.Enabled = Enable
        updownThreadCount.Enabled = Enable
        bttnAddContact.Enabled = Enable
        bttnCreateReport.Enabled = Enable
        bttnDBArchive.Enabled = Enable
        bttnDBCompress.Enabled = Enable
        bttnSetDBPath.Enabled = Enable
        bttnSetup.Enabled = Enable
        bttnTestContact.Enabled = Enable
        chkRemoveStaleTraces.Enabled = Enable
        emailAddressList.Enabled = Enable
        txtDBPath.Enabled = Enable
    End Sub

    Private Sub ClearTraceLength(ByRef Trace As String)

        Dim MaxCount As Integer

        ' Only strings starting with "#", followed by a single digit n and longer than 5
        ' characters, are changed.
        If Not Trace.StartsWith("#") OrElse Trace.Length <= 5 OrElse Not Integer.TryParse(Trace.Substring(1, 1), MaxCount) Then
            Exit Sub
        End If

        ' Removes "#", the digit and the n characters after it. For example, "#3123abc" becomes
        ' "abc".
        Trace = Trace.Substring(MaxCount + 2)

    End Sub
#End Region ' Subs and Functions

End Class
