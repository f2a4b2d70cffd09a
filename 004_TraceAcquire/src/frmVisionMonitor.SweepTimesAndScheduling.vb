' Checks every monitor's channel setup before acquisition and drives the tray menu, run-at-startup
' entry, archive timing and database schedule. VerifySweepTimes asks each monitor for its
' identification and option strings and reads that base station's Ports rows from SQLite. It tests
' each row against the SweepLimits table and the hardware frequency ceiling from GetMaxFreq, then
' reports every problem in one message box. Archive timing shares CurrentArchiveMode, NextArchive
' and AutoArchiveSize with ArchiveIfNeeded. The schedule test switches databases with
' SetDBLocation before each verification, and TimerDBSchedule re-arms itself to fire near the
' start of each minute.
Option Strict Off
Imports System.ComponentModel
Imports Hydra
Imports System.Data.SQLite
Imports TraceAcquire.DatabaseManager
Imports System.Threading
Imports System.Drawing
Imports System.IO
Imports MS2710_Routines
Imports NewDevice
Imports BetterListViewExpress
Imports Newtonsoft.Json
Imports TraceAcquire.DatabaseSchedulerService
Imports System.Net.Sockets

Partial Public Class frmVisionMonitor
    Inherits Form


    ''' <summary>
    ''' Returns False only when at least one RBW/span or frequency-range problem was found. If the
    ''' database cannot be opened, no rows are checked and the result is True.
    ''' </summary>
    Friend Function VerifySweepTimes() As Boolean
        Dim strIDN As String = "n/a"
        Dim strOptions As String = ""
        Dim intChannel As Integer = 0

        Dim lngRBW As Long
        Dim lngVBW As Long
        Dim lngStartFreq As Long
        Dim lngStopFreq As Long
        Dim lngSpan As Long

        Dim sngSweepTime As Double
        Dim intTraceMode As Integer
        Dim intAverage As Integer

        Dim strMsg As String
        Dim strResult As String

        Dim lstRBWproblems As New List(Of String)
        Dim lstRangeProblems As New List(Of String)



        ' Refreshes Monitors from the current database before the loop walks it.
        LoadBaseStations()

        Dim cn As New SQLiteConnection
        Dim cmd As New SQLiteCommand
        cn.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
        If OpenDB(cn) Then


            Dim thrTiming As New clsMonitorThreads
            For i As Integer = 0 To Monitors.Count - 1
                ' Once the monitor database check fails, the remaining monitors are skipped, but
                ' problems already collected are still reported below.
                If Not Check4MonitorDB() Then Exit For
                strIDN = thrTiming.IDN(Monitors(i).URL)
                strOptions = thrTiming.Options(Monitors(i).URL)
                ' Picks the SweepLimits column holding the largest allowed span: column 1 when the
                ' identification string contains this model tag, otherwise column 2.
                Dim intRBWIndex As Integer = 2 + If(strIDN.Contains("MS2710"), -1, 0)

                ' Derived from the option string, so the ceiling can differ per monitor.
                Dim lngMaxFreq As Long = GetMaxFreq(strOptions)

                Dim strBaseStation As String = Monitors(i).Name

                strMsg = "SELECT StartFrequency, StopFrequency, RBW, VBW, TraceMode, Averaging "
                strMsg &= "FROM Ports WHERE BaseStationName=@BaseStationName"


                ' Each monitor gets a fresh parameterized command; the previous one is disposed
                ' first.
                cmd.Dispose()
                cmd = New SQLiteCommand(strMsg, cn)
                cmd.Parameters.AddWithValue("@BaseStationName", strBaseStation)
                Dim rd As SQLiteDataReader = Nothing
                Try
                    rd = cmd.ExecuteReader
                    ' Channel numbers restart at 1 for every base station and follow the order the
                    ' rows come back in.
                    intChannel = 0
                    Do While rd.Read
                        ' Resets all fields so a NULL column is treated as 0 rather than keeping
                        ' the previous row's value.
                        lngStartFreq = 0 : lngStopFreq = 0 : lngRBW = 0 : lngVBW = 0 : intTraceMode = 0 : intAverage = 0
                        If Not rd.IsDBNull(0) Then lngStartFreq = rd.GetValue(0)
                        If Not rd.IsDBNull(1) Then lngStopFreq = rd.GetValue(1)
                        If Not rd.IsDBNull(2) Then lngRBW = rd.GetValue(2)
                        If Not rd.IsDBNull(3) Then lngVBW = rd.GetValue(3)
                        If Not rd.IsDBNull(4) Then intTraceMode = rd.GetValue(4)
                        ' Int truncates a fractional averaging count toward negative infinity.
                        If Not rd.IsDBNull(5) Then intAverage = Int(rd.GetValue(5))

                        ' Determine Channel Number
                        intChannel += 1

                        lngSpan = lngStopFreq - lngStartFreq
                        ' The estimate comes back in milliseconds and is divided to seconds for
                        ' FormatTime. It is only logged and never fails the check.
                        sngSweepTime = GetEstimatedSweepTimeMS(lngSpan, lngRBW, lngVBW, intTraceMode, intAverage,
                                                               strIDN) / 1000


                        strResult = String.Format("{0} Channel {1}." &
                                                  "    Span: {2}.    RBW: {3}.  Estimated sweep time: {4}.",
                                        strBaseStation, intChannel, FormatFrequency(lngSpan),
                                        FormatFrequency(lngRBW), FormatTime(sngSweepTime))
                        LogMessage(strResult, "")

                        ' Uses the first row whose RBW (column 0) is at least the channel's RBW.
                        ' Only that row's span limit is compared, then the loop exits. If every
                        ' row's RBW is below the channel's RBW, no row matches and the channel is
                        ' never flagged.
                        For intRow As Integer = 0 To UBound(SweepLimits, 1)
                            If SweepLimits(intRow, 0) >= lngRBW Then
                                If lngSpan > SweepLimits(intRow, intRBWIndex) Then
                                    lstRBWproblems.Add(String.Format("  {0}, Chnl {1}.    RBW = {2};    " &
                                        "Span = {3}", strBaseStation, intChannel, FormatFrequency(lngRBW),
                                        FormatFrequency(lngSpan)))
                                End If
                                Exit For
                            End If
                        Next

                        ' Both ends are compared with the monitor's ceiling, so a range that
                        ' starts in band but ends above it is still flagged.
                        If lngStartFreq > lngMaxFreq Or lngStopFreq > lngMaxFreq Then
                            lstRangeProblems.Add(String.Format("  {0}, Chnl {1}.  Maximum frequency: {2}",
                                strBaseStation, intChannel, FormatFrequency(lngMaxFreq)))
                        End If
                    Loop

                    rd.Close()
                    rd.Dispose()

                Catch ex As Exception
                    ' A failing query is logged under the base station name. Problems found in
                    ' earlier rows of that station stay in the lists, and the loop moves on to the
                    ' next monitor.
                    LogMessage(ex.Message, strBaseStation, True)
                Finally
                    If rd IsNot Nothing Then rd.Dispose()
                End Try

            Next i
            cn.Close()
        End If


        cn.Dispose()
        cmd.Dispose()

        Dim result As Boolean = True

        ' The singular or plural heading depends on the count, and each problem line is appended
        ' below its heading.
        If lstRBWproblems.Count > 0 Or lstRangeProblems.Count > 0 Then
            Dim msg As String = ""
            If lstRBWproblems.Count > 0 Then
                If lstRBWproblems.Count = 1 Then
                    msg &= "An RBW is too low for the specified frequency span." & vbCrLf
                Else
                    msg &= "Several channels have RBWs too low for the specified frequency span." & vbCrLf
                End If
                For Each strProblem In lstRBWproblems
                    msg &= vbCrLf & strProblem
                Next
                msg &= vbCrLf & vbCrLf & "You will need to change either the frequency span or the RBW to conform."
            End If

            If lstRangeProblems.Count > 0 Then
                If lstRBWproblems.Count > 0 Then
                    ' The divider is added only when both kinds of problem appear in the same
                    ' message.
                    msg &= "   _______________________________________________________________" & vbCrLf & vbCrLf
                End If
                If lstRangeProblems.Count = 1 Then
                    msg &= "A frequency range extends beyond that supported by the spectrum monitor." & vbCrLf
                Else
                    msg &= "Several frequency ranges extend beyond that supported by the spectrum monitors." & vbCrLf
                End If
                For Each strProblem In lstRangeProblems
                    msg &= vbCrLf & strProblem
                Next
                msg &= vbCrLf & vbCrLf & "You will need to change the frequency range to conform to your "
                msg &= "hardware limits."
            End If

            Pause(0.1)

            ' A single critical box lists everything, so the user sees all bad channels at once
            ' rather than one per monitor.
            MsgBox(msg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Sweep Parameter Errors")
            result = False

        End If

        Return result


    End Function

    ''' <summary>
    ''' Option codes are tested from the highest ceiling down, so the first match wins. For example,
    ''' a string containing both "0720" and "0743" yields 43500000000. When no code matches, the
    ''' Double 6000000000.0 is converted to Long. The values are in the same units as the Ports
    ''' frequencies they are compared with.
    ''' </summary>
    Private Function GetMaxFreq(strOptions As String) As Long
        If strOptions.Contains("0754") Then
            Return 54000000000
        ElseIf strOptions.Contains("0743") Then
            Return 43500000000
        ElseIf strOptions.Contains("0732") Then
            Return 32000000000
        ElseIf strOptions.Contains("0726") Then
            Return 26500000000
        ElseIf strOptions.Contains("0720") Then
            Return 20000000000
        ElseIf strOptions.Contains("0714") Then
            Return 14000000000
        ElseIf strOptions.Contains("0709") Then
            Return 9000000000
        Else
            Return 6000000000.0
        End If
    End Function

    ''' <summary>
    ''' Chooses the unit from the size of the value. For example, 0.0025 gives "2.500 ms", 42 gives
    ''' "42.000 sec", 90 gives "1.5 min" and 7200 gives "2.0 hours". Decimal separators follow the
    ''' current culture.
    ''' </summary>
    Private Function FormatTime(seconds As Double) As String

        If seconds < 0.001 Then
            Return String.Format("{0:F3} µs", seconds * 1000000)
        ElseIf seconds < 1 Then
            Return String.Format("{0:F3} ms", seconds * 1000)
        ElseIf seconds < 60 Then
            Return String.Format("{0:F3} sec", seconds)
        ElseIf seconds < 3600 Then
            Return String.Format("{0:F1} min", seconds / 60)
        Else
            Return String.Format("{0:F1} hours", seconds / 3600)
        End If

    End Function


    ''' <summary>
    ''' Menu states are rebuilt every time the menu opens, so they always mirror chkMonitoring and
    ''' the current registry and database settings. Start is disabled while collecting, and Stop is
    ''' disabled while idle.
    ''' </summary>
    Private Sub SystemTrayContextMenuStrip_Opening(sender As Object, e As CancelEventArgs) Handles _
            SystemTrayContextMenuStrip.Opening
        StartDataCollectionToolStripMenuItem.Checked = chkMonitoring.Checked
        StartDataCollectionToolStripMenuItem.Enabled = Not chkMonitoring.Checked

        StopDataCollectionToolStripMenuItem.Checked = Not chkMonitoring.Checked
        StopDataCollectionToolStripMenuItem.Enabled = chkMonitoring.Checked

        ' IsInStartup also relabels or disables this item when the registry cannot be opened for
        ' writing.
        LaunchVisionAcquireOnPCStartupToolStripMenuItem.Checked = IsInStartup()
        UsePingToVerifyRemoteMonitorsToolStripMenuItem.Checked = GetPingValue()
        DisregardBusyToolStripMenuItem.Checked = boolIgnoreBusy

    End Sub

    ''' <summary>
    ''' Defaults to True, meaning ping. The default is kept, and boolDontPing is left unchanged,
    ''' when the monitor database is missing or will not open.
    ''' </summary>
    Private Function GetPingValue() As Boolean
        GetPingValue = True

        Dim cn As New SQLiteConnection
        Dim cmd As New SQLiteCommand


        If Check4MonitorDB() Then
            cn.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
            If OpenDB(cn) Then
                Dim strMsg As String
                strMsg = "SELECT Ping FROM Settings"
                cmd = New SQLiteCommand(strMsg, cn)
                Try
                    Dim rd As SQLiteDataReader = cmd.ExecuteReader
                    rd.Read()
                    ' A stored Ping value of 0 means do not ping; any other value means ping.
                    boolDontPing = rd.GetValue(0) = 0
                    rd.Close()
                    Return Not boolDontPing
                Catch ex As Exception
                    ' A read failure, such as an empty Settings table, falls back to pinging.
                    boolDontPing = False
                    Return True
                Finally
                    cmd.Dispose()
                    cn.Close()
                End Try
            End If
        End If
    End Function


    ''' <summary>
    ''' The tray items only set chkMonitoring, so the form checkbox remains the single switch for
    ''' collection.
    ''' </summary>
    Private Sub StartDataCollectionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        StartDataCollectionToolStripMenuItem.Click
        chkMonitoring.Checked = True
    End Sub

    Private Sub StopDataCollectionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        StopDataCollectionToolStripMenuItem.Click
        chkMonitoring.Checked = False
    End Sub

    Private Sub LaunchVisionAcquireOnPCStartupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        LaunchVisionAcquireOnPCStartupToolStripMenuItem.Click
        ' The question asked depends on the current registry state, so one menu item both adds and
        ' removes the entry.
        If IsInStartup() Then
            If MsgBox("Vision Acquire is currently set to run on startup." & vbCrLf & vbCrLf &
                      "Do you want to disable it?", vbQuestion + vbYesNo) = vbYes Then
                RemoveAsStartup()
            End If
        Else
            If MsgBox("Do you want Vision Acquire to run automatically whenever this computer " &
                      "is restarted?", vbQuestion + vbYesNo) = vbYes Then
                AddAsStartUp()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the executable path under the machine-wide Run key, using the product name as the
    ''' value name. Opening HKLM for writing normally needs elevation, so any failure is reported as
    ''' a permission problem.
    ''' </summary>
    Private Sub AddAsStartUp()
        Try
            Using key As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(
                "SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                key.SetValue(Application.ProductName, Application.ExecutablePath)
            End Using
        Catch ex As Exception
            MsgBox("You do not have permission to make this change." & vbCrLf &
                   "You need to run as Administrator.", vbOKOnly + MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Function IsInStartup() As Boolean
        Dim strTest As String = ""
        Try
            ' The key is opened writable even though it is only read. As a result, a process
            ' without rights fails here and the catch disables the menu item.
            Using key As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(
                "SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                strTest = key.GetValue(Application.ProductName, "")
            End Using

            ' Tag holds the item's base caption, and this restores it after an earlier failure
            ' added the administrator suffix.
            LaunchVisionAcquireOnPCStartupToolStripMenuItem.Text = LaunchVisionAcquireOnPCStartupToolStripMenuItem.Tag

            LaunchVisionAcquireOnPCStartupToolStripMenuItem.Enabled = True

        Catch ex As Exception
            LaunchVisionAcquireOnPCStartupToolStripMenuItem.Text =
                LaunchVisionAcquireOnPCStartupToolStripMenuItem.Tag & " (Must run as Administrator)"
            LaunchVisionAcquireOnPCStartupToolStripMenuItem.Enabled = False

        End Try
        ' Counts as registered only if the stored path names an existing file. A missing value
        ' gives an empty string and therefore False. The path is not compared with this
        ' executable's path.
        Return File.Exists(strTest)
    End Function

    ''' <summary>
    ''' Deletes the entry only when IsInStartup reports it. An entry whose file no longer exists is
    ''' therefore left in place.
    ''' </summary>
    Private Sub RemoveAsStartup()
        If IsInStartup() Then
            Try
                Using key As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(
                    "SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                    key.DeleteValue(Application.ProductName)
                End Using
            Catch ex As Exception
                MsgBox("You do not have permission to make this change." & vbCrLf &
                       "You need to run as Administrator.", vbOKOnly + MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

    Private Sub comboArchiveMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _
        comboArchiveMode.SelectedIndexChanged
        ' Each combo item carries its enum value in ComboBoxItem.Value, so the list order does not
        ' have to match the enum.
        CurrentArchiveMode = CType(CType(comboArchiveMode.SelectedItem, ComboBoxItem).Value, ArchiveMode.ArchiveModeEnum)

        ' The auto-archive checkbox is shown for every mode except None (manual).
        chkAutoArchiveLog.Visible = CurrentArchiveMode <> ArchiveMode.ArchiveModeEnum.None

        ' The period controls appear only for time-based mode, and the size controls only for
        ' size-based mode.
        lblArchiveEvery.Visible = CurrentArchiveMode = ArchiveMode.ArchiveModeEnum.TimeBased
        comboArchivePeriod.Visible = CurrentArchiveMode = ArchiveMode.ArchiveModeEnum.TimeBased
        lblArchiveTime.Visible = CurrentArchiveMode = ArchiveMode.ArchiveModeEnum.TimeBased

        updownAutoArchiveSizeValue.Visible = CurrentArchiveMode = ArchiveMode.ArchiveModeEnum.SizeBased
        comboAutoArchiveSizeUnit.Visible = CurrentArchiveMode = ArchiveMode.ArchiveModeEnum.SizeBased
    End Sub

    ''' <summary>
    ''' One handler serves both the number box and the unit list. The threshold is the number times
    ''' the unit item's Value; for example, 5 with a unit Value of 1024 gives 5120. The result is
    ''' compared with file lengths in bytes.
    ''' </summary>
    Private Sub autoArchiveSizeChanged() Handles updownAutoArchiveSizeValue.ValueChanged,
                                                 comboAutoArchiveSizeUnit.SelectedIndexChanged
        ' Skips the update while no unit is selected, for example while the form is still filling
        ' the list.
        If comboAutoArchiveSizeUnit.SelectedItem Is Nothing Then Return

        AutoArchiveSize = updownAutoArchiveSizeValue.Value *
                          CType(CType(comboAutoArchiveSizeUnit.SelectedItem, ComboBoxItem).Value, Decimal)
    End Sub

    Private Sub comboArchivePeriod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _
            comboArchivePeriod.SelectedIndexChanged
        ' Recomputed from the current time whenever the period changes, so the label always shows
        ' the upcoming boundary.
        NextArchive = GetNextArchivePoint(comboArchivePeriod.SelectedIndex, Now)
        lblArchiveTime.Text = "Next Archive: " & NextArchive.ToString("G")
    End Sub

    ''' <summary>
    ''' Index is compared with ArchivePeriod enum values, so comboArchivePeriod's item order must
    ''' match that enum. Hour periods are aligned to midnight of From's day. Day and month periods
    ''' count whole steps from the fixed date Ref, so boundaries stay the same across restarts. The
    ''' result is always strictly after From's period slot.
    ''' </summary>
    Private Function GetNextArchivePoint(ByVal Index As Integer, ByVal From As DateTime) As DateTime
        Dim Ref As DateTime = DateSerial(2012, 1, 1)
        GetNextArchivePoint = From

        Select Case Index
            Case ArchivePeriod.ArchivePeriodEnum.Hours3 ' Every 3 hours
                ' Example: From at 22:10 gives 22\3 = 7, then (7+1)*3 = 24 hours, which is the
                ' following midnight.
                GetNextArchivePoint = DateAdd(DateInterval.Hour, 3 * ((From.Hour \ 3) + 1), From.Date)
            Case ArchivePeriod.ArchivePeriodEnum.Hours6 ' Every 6 hours
                GetNextArchivePoint = DateAdd(DateInterval.Hour, 6 * ((From.Hour \ 6) + 1), From.Date)
            Case ArchivePeriod.ArchivePeriodEnum.Hours12 ' Every 12 hours
                GetNextArchivePoint = DateAdd(DateInterval.Hour, 12 * ((From.Hour \ 12) + 1), From.Date)
            Case ArchivePeriod.ArchivePeriodEnum.Hours24 ' Every 24 hours
                GetNextArchivePoint = DateAdd(DateInterval.Day, 1, From.Date)
            Case ArchivePeriod.ArchivePeriodEnum.Days2 ' Every other day
                ' Example: if From is 9 days after Ref, then 9\2 = 4 and (4+1)*2 = 10, giving
                ' midnight 10 days after Ref. DateDiff counts calendar-day boundaries, so the time
                ' of day does not matter.
                GetNextArchivePoint = DateAdd(DateInterval.Day, 2 * ((DateDiff(DateInterval.Day, Ref, From) \ 2) +
                                                                     1), Ref.Date)
            Case ArchivePeriod.ArchivePeriodEnum.Days4 ' Every 4 days
                GetNextArchivePoint = DateAdd(DateInterval.Day, 4 * ((DateDiff(DateInterval.Day, Ref, From) \ 4) +
                                                                     1), Ref.Date)
            Case ArchivePeriod.ArchivePeriodEnum.Days7 ' Every week
                GetNextArchivePoint = DateAdd(DateInterval.Day, 7 * ((DateDiff(DateInterval.Day, Ref, From) \ 7) +
                                                                     1), Ref.Date)
            Case ArchivePeriod.ArchivePeriodEnum.Weeks4 ' Every 28 days
                GetNextArchivePoint = DateAdd(DateInterval.Day, 28 * ((DateDiff(DateInterval.Day, Ref, From) \ 28) +
                                                                      1), Ref.Date)
            Case ArchivePeriod.ArchivePeriodEnum.Weeks8 ' Every 56 days
                GetNextArchivePoint = DateAdd(DateInterval.Day, 56 * ((DateDiff(DateInterval.Day, Ref, From) \ 56) +
                                                                      1), Ref.Date)
            Case ArchivePeriod.ArchivePeriodEnum.Months3 ' Every 3 months
                ' Month steps count calendar-month boundaries from Ref. For example, 7 months
                ' after Ref gives 7\3 = 2 and 3*3 = 9, so the result is Ref plus 9 months.
                GetNextArchivePoint = DateAdd(DateInterval.Month, 3 * ((DateDiff(DateInterval.Month, Ref, From) \ 3) +
                                                                       1), Ref.Date)
            Case ArchivePeriod.ArchivePeriodEnum.Months6 ' Every 6 months
                GetNextArchivePoint = DateAdd(DateInterval.Month, 6 * ((DateDiff(DateInterval.Month, Ref, From) \ 6) +
                                                                       1), Ref.Date)
            Case ArchivePeriod.ArchivePeriodEnum.Years1 ' Every year
                GetNextArchivePoint = DateSerial(From.Year + 1, 1, 1)
            Case Else
                ' Adds 7 minus From's weekday number to Today, where Sunday is 0. When From is
                ' today this lands on the next Sunday, and a Sunday gives the Sunday a week later.
                Return Today.AddDays(7 - CInt(From.DayOfWeek))
        End Select
    End Function

    ''' <summary>
    ''' In time-based mode this fires once Now passes NextArchive. In size-based mode it fires
    ''' whenever a non-active database file has reached the threshold.
    ''' </summary>
    Private Sub ArchiveIfNeeded()
        If (CurrentArchiveMode = ArchiveMode.ArchiveModeEnum.TimeBased AndAlso Now > NextArchive) OrElse
            (CurrentArchiveMode = ArchiveMode.ArchiveModeEnum.SizeBased AndAlso SizeBasedArchiveRequired()) Then
            ' We should archive every NextArchive, and it has passed
            ArchiveDatabases(True)
            ' The next point is computed from Now, not from the old NextArchive, so missed periods
            ' are skipped rather than run one after another.
            NextArchive = GetNextArchivePoint(comboArchivePeriod.SelectedIndex, Now)
            lblArchiveTime.Text = "Next Archive: " & NextArchive.ToString("G")
        End If
    End Sub

    ''' <summary>
    ''' Scans only the top level of MyDocs. Any path containing DBName, which includes the active
    ''' database, is ignored, and the first file at or above AutoArchiveSize ends the scan.
    ''' </summary>
    Private Function SizeBasedArchiveRequired() As Boolean
        ' Check if we have databases bigger than AutoArchiveSize in the directory
        Dim files As String() = IO.Directory.GetFiles(MyDocs, "*.db")
        Dim result As Boolean = False
        For Each file As String In files
            Dim fInfo As New FileInfo(file)
            If Not file.Contains(DBName) AndAlso fInfo.Length >= AutoArchiveSize Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Counts BaseStations rows whose OffLine column equals Mode, formatted as a whole number.
    ''' Returns 0 if the database does not open.
    ''' </summary>
    Private Function GetOffLineCount(Mode As Integer) As Integer
        GetOffLineCount = 0
        Dim cn As New SQLiteConnection
        Dim cmd As New SQLiteCommand

        cn.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
        If OpenDB(cn) Then
            cmd = New SQLiteCommand("SELECT COUNT(*) FROM BaseStations WHERE OffLine=" & Mode.ToString("F0"), cn)
            GetOffLineCount = cmd.ExecuteScalar
            cn.Close()
        End If

        cmd.Dispose()
        cn.Dispose()
    End Function

    Private Sub UsePingToVerifyRemoteMonitorsToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles _
            UsePingToVerifyRemoteMonitorsToolStripMenuItem.Click
        ' Flips the flag in memory and then calls SetPingOption. The check mark is re-read from
        ' the Settings table by GetPingValue the next time the menu opens.
        boolDontPing = Not boolDontPing
        SetPingOption()
    End Sub

    Private Sub bttnScheduler_Click(sender As Object, e As EventArgs) Handles bttnScheduler.Click,
                                                                              ViewSchedulerToolStripMenuItem.Click
        ' Show alone would not raise an already open dialog, so Activate and BringToFront bring it
        ' forward.
        SchedulerDialog.Show()
        SchedulerDialog.Activate()
        SchedulerDialog.BringToFront()
    End Sub

    ' Sub to run every database in the schedule through the verification routine
    Private Sub SchedulerDialog_TestDatabaseSchedule() Handles SchedulerDialog.TestDatabaseSchedule
        Dim intErrors As Integer = 0
        Dim strErrList As String = ""

        ' Inactive entries are skipped. Each active entry switches the current database, so after
        ' the loop the form is left on the last active database tested.
        For Each item As ScheduleSetupObjectModel In CurrentScheduleSetupList
            If item.Active Then
                If SetDBLocation(item.Database) Then
                    If VerifySweepTimes() Then
                        ' Runs one trace collection pass at once against the newly selected
                        ' database, as a live test.
                        TimerGetAllTraces_Tick(Me, New EventArgs)
                    Else
                        ' VerifySweepTimes has already shown its own box for this database, so the
                        ' user can see several dialogs before this summary.
                        intErrors += 1
                        strErrList &= item.Database & vbCr
                    End If

                Else
                    ' Something went wrong when loading the new database
                    intErrors += 1
                    ' Load failures are listed in quotes, while verification failures are listed
                    ' without them, so the two kinds can be told apart in the summary.
                    strErrList &= """" & item.Database & """" & vbCr

                    MsgBox("There was an error loading database " & item.Database, vbOKOnly + MsgBoxStyle.Information,
                           "DB Load Error")
                End If
            End If
        Next
        If intErrors = 0 Then
            MsgBox("No problems detected!", vbOKOnly + MsgBoxStyle.Information, "Verify DB Schedule")
        Else
            MsgBox($"Problems detected on {intErrors} databases.{vbCr}{vbCr}{strErrList.Trim}",
                   vbOKOnly + MsgBoxStyle.Critical, "Verify DB Schedule")
        End If

    End Sub

    ''' <summary>
    ''' Calling the tick handler directly switches databases now instead of waiting up to a minute
    ''' for the next tick.
    ''' </summary>
    Private Sub SchedulerDialog_ApplyDatabaseSchedule() Handles SchedulerDialog.ApplyDatabaseSchedule
        ' Stop and restart the DB Schedule Timer to apply the DB Scheduler immediately
        TimerDBSchedule_Tick(Me, New EventArgs)
    End Sub


    Private Sub DatabaseSchedulerService_DatabaseSchedulerActiveChanged()
        ' Green while the scheduler is active. Otherwise the button copies bttnViewLog's color,
        ' returning it to the normal look.
        bttnScheduler.BackColor = If(DatabaseSchedulerActive,
                                     Color.LightGreen,
                                     bttnViewLog.BackColor)
    End Sub

    Private Sub TimerDBSchedule_Tick(sender As Object, e As EventArgs) Handles TimerDBSchedule.Tick
        If DatabaseSchedulerActive Then
            ' The timer is stopped while the database is switched, so a tick cannot arrive
            ' mid-switch.
            TimerDBSchedule.Stop()

            Dim closest As ScheduleSetupObjectModel =
                    GetClosestScheduleSetup(CurrentScheduleSetupList, Now)

            If Not IsNothing(closest) Then
                ' Set the monitoring location and start monitoring, if needed
                chkMonitoring.Checked = SetDBLocation(closest.Database)

            Else
                ' We have no closest database, which means the schedule is empty
                chkMonitoring.Checked = False

            End If
        End If

        ' Re-arms for the next whole minute whether or not the scheduler is active. For example,
        ' at hh:mm:15 the interval is 45000 ms, and at second 0 it is 60000 ms.
        TimerDBSchedule.Interval = 1000 * (60 - Now.Second)
        TimerDBSchedule.Start()
    End Sub

End Class
