Imports System.IO.Pipes
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports TraceAcquire
Imports Xunit

''' <summary>
''' One test per job of Vision Acquire, run through the program's own classes against a fake
''' instrument and a fake mail server on 127.0.0.1.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' Counts every row of the Traces table in the folder's Station1.db, and converts the result to
    ''' Long so that it compares equal to literals such as 2L.
    ''' </summary>
    Private Shared Function TraceCount(folder As VisionFolder) As Long
        Return CLng(folder.Scalar("Station1.db", "SELECT COUNT(*) FROM Traces"))
    End Function

    ''' <summary>
    ''' Writes one trace straight into Station1.db, dated age before now: at 12:00:00 an age of 61
    ''' minutes gives TraceTime '10:59:00'. The start value is placed unquoted in the SQL, so
    ''' passing "NULL" stores a NULL StartFrequency. Every row gets the same stop frequency, data
    ''' and station name.
    ''' </summary>
    Private Shared Sub AddTrace(folder As VisionFolder, port As Integer, age As TimeSpan, status As Integer, Optional start As String = "100000000")
        VisionFolder.Exec(Path.Combine(folder.Db, "Station1.db"),
            String.Format("INSERT INTO Traces (PortNumber, BaseStationName, TraceTime, StartFrequency, StopFrequency, TraceData, Status) VALUES ({0}, 'Station1', '{1}', {2}, 200000000, '-80,-80,-80', {3})",
                          port, (Now - age).ToString("yyyy-MM-dd HH:mm:ss"), start, status))
    End Sub

    <Fact>
    Public Sub SweepThread_StoresTracesAndMarksTheMaskFailure()
        Using inst As New FakeInstrument()
            Using folder As New VisionFolder(inst.Url)
                Dim station As New BaseStation With {.Name = "Station1", .URL = inst.Url, .TraceTable = "Station1.db"}
                ' ThreadProc is called directly on the test thread, so the whole sweep, its
                ' storage and the release of the instrument are finished before any assertion
                ' reads the database.
                Call New clsMonitorThreads(New List(Of BaseStation) From {station}, 0, 6).ThreadProc()

                ' Ordering by PortNumber makes row 0 port 1 and row 1 port 2; the columns are
                ' PortNumber, Status and FailOverPower.
                Dim traces = VisionFolder.Rows(Path.Combine(folder.Db, "Station1.db"), "SELECT PortNumber, Status, FailOverPower FROM Traces ORDER BY PortNumber")
                Assert.Equal(2, traces.Count)
                Assert.Equal(1L, traces(0)(1))                  ' -80 dBm under the -30 dBm mask
                Assert.Equal(0L, traces(1)(1))                  ' 10 dB over the -90 dBm mask
                ' Only port 2's overshoot is checked, to two decimal places.
                Assert.Equal(10.0, CDbl(traces(1)(2)), 2)
                ' One failing sweep out of one gives port 2 a FailRate of exactly 1.0 in the
                ' monitor database.
                Assert.Equal(1.0, CDbl(folder.Scalar("BaseStationMonitor.db", "SELECT FailRate FROM Ports WHERE PortNumber=2")))
                ' Single also fails if port 1 left an entry, so exactly one violation, named
                ' station then port, must be listed.
                Assert.Equal("Station1 - 2", MaskViolationList.Single().MonitorName)
                ' The monitor was claimed for this machine and released after the sweep.
                Assert.Contains(":INSTrument:REMOte:STATe 1, '" & Environment.MachineName & "'", inst.Commands)
                ' Taking the last STATe command checks the order: the release with an empty name
                ' has to come after the claim.
                Assert.Equal(":INSTrument:REMOte:STATe 0,''", inst.Commands.Last(Function(c) c.StartsWith(":INSTrument:REMOte:STATe ")))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ExternalProgram_RunsOnViolationWithUrlFrequencyAndPort()
        Using inst As New FakeInstrument()
            Using folder As New VisionFolder(inst.Url)
                Dim script = Path.Combine(folder.Root, "onviolation.sh")
                ' The script echoes its first argument, so ExternalResponse shows the exact
                ' argument string the program passed.
                File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo ""called $1""" & vbLf)
                ' The script is made executable so that it can be started directly rather than
                ' through a shell.
                Process.Start("chmod", "+x " & script).WaitForExit()
                ' These settings are globals read by the sweep, so they must be set before
                ' ThreadProc runs.
                ExecuteOnViolation = True
                ExecuteAppPath = script

                Dim station As New BaseStation With {.Name = "Station1", .URL = inst.Url, .TraceTable = "Station1.db"}
                Call New clsMonitorThreads(New List(Of BaseStation) From {station}, 0, 6).ThreadProc()

                ' The argument begins with the instrument URL and a '|'; the field between the two
                ' pipes is not checked.
                Assert.StartsWith("called " & inst.Url & "|", MaskViolationList.Single().ExternalResponse)
                ' Trim drops the newline that echo appends, so the argument must end with '|' and
                ' port 2.
                Assert.EndsWith("|2", MaskViolationList.Single().ExternalResponse.Trim())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SweepOnce_VerifiesSweepsStoresTracesAndMailsTheViolation()
        Using smtp As New FakeSmtp(), inst As New FakeInstrument()
            Using folder As New VisionFolder(inst.Url), form As New frmVisionMonitor()
                CallOn(form, "AddContact", "ops@monitor.example", True, False)

                ' The handler is invoked by reflection on a form that is never shown, so its work
                ' completes before the next line runs.
                CallOn(form, "bttnSweepOnce_Click", form, EventArgs.Empty)

                ' One trace per port of the fake instrument: two ports give two rows.
                Assert.Equal(2L, TraceCount(folder))
                Assert.Contains("*IDN?", inst.Commands)          ' sweep settings checked first
                Assert.Equal(0L, folder.Scalar("BaseStationMonitor.db", "SELECT Status FROM BaseStations"))
                Dim mail = smtp.AllText()
                Assert.Contains("To: ops@monitor.example", mail)
                ' The mail body holds the violation as a table row: monitor name, port number and
                ' FailMask.
                Assert.Contains("<td>Station1 - 2</td><td>2</td><td>FailMask</td>", mail)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Monitoring_SweepsAgainOnTheTimer()
        Using inst As New FakeInstrument()
            Using folder As New VisionFolder(inst.Url), form As New frmVisionMonitor()
                ' No fake mail server runs in this test, so mail is switched off before the timer
                ' can sweep.
                EmailSendRate = MailRates.Never
                CallOn(form, "GetTimeFrameFromDB")              ' Settings.TimeFrame 0 = "1 Second"
                ' Checking the box starts the timer-driven sweeps.
                form.chkMonitoring.Checked = True
                Dim deadline = Now.AddSeconds(40)
                ' The timer ticks only while messages are pumped on this thread, so the loop pumps
                ' every 20 ms until four traces exist or 40 s have passed.
                While TraceCount(folder) < 4 AndAlso Now < deadline
                    Application.DoEvents()
                    Thread.Sleep(20)
                End While
                ' Monitoring is switched off before the folder is disposed, so no later tick
                ' touches removed files.
                form.chkMonitoring.Checked = False

                Assert.True(TraceCount(folder) >= 4, "two sweeps of two ports")
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Monitoring_GoesOnAfterTheStationsFailToLoad()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            EmailSendRate = MailRates.Never
            CallOn(form, "GetTimeFrameFromDB")
            form.chkMonitoring.Checked = True
            ' A database of an older layout: the station query finds no Options column.
            VisionFolder.Exec(Path.Combine(folder.Db, "BaseStationMonitor.db"), "ALTER TABLE BaseStations DROP COLUMN Options")

            ' With the Options column dropped, the tick's station query fails and reports it in a
            ' message box, which AnsweringYes closes.
            AnsweringYes(Sub() CallOn(form, "TimerGetAllTraces_Tick", form, EventArgs.Empty))   ' "Failed to load ..." OK

            ' After the failed load the timer is still enabled and ProcessRunning is back to
            ' False.
            Assert.True(form.TimerGetAllTraces.Enabled)
            Assert.False(ProcessRunning)
            form.chkMonitoring.Checked = False
        End Using
    End Sub

    <Fact>
    Public Sub Trim_DeletesOldTracesAndRecountsThePorts()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            ' The age limit is four sweep periods: 4 x 900 s = 1 h.
            AddTrace(folder, 1, TimeSpan.FromMinutes(61), 1)
            ' At 59 minutes this trace is inside the one-hour limit and has to survive; the
            ' 61-minute one has to go.
            AddTrace(folder, 1, TimeSpan.FromMinutes(59), 1)

            ' RemoveStaleTraces reports success with True.
            Assert.True(CBool(CallOn(form, "RemoveStaleTraces")))

            Assert.Equal(1L, TraceCount(folder))
            ' The port's stored TraceCount is recounted from the remaining rows, not left at an
            ' older value.
            Assert.Equal(1L, folder.Scalar("BaseStationMonitor.db", "SELECT TraceCount FROM Ports WHERE PortNumber=1"))
        End Using
    End Sub

    <Fact>
    Public Sub Compact_RemovesTracesWithoutStartFrequencyAndLogsEachFile()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            AddTrace(folder, 1, TimeSpan.Zero, 1)
            ' This second trace has a NULL StartFrequency, which the compaction removes.
            AddTrace(folder, 1, TimeSpan.Zero, 1, "NULL")
            SetOn(form, "RunningFromAPI", True)                  ' as the pipe's Compress does: no message box

            CallOn(form, "bttnDBCompress_Click", form, EventArgs.Empty)

            Assert.Equal(1L, TraceCount(folder))
            ' The compaction log is written to AppData, with one line per database file.
            Dim log = File.ReadAllText(Path.Combine(folder.AppData, "DB_Compact_Log.txt"))
            Assert.Contains("Compacted and repaired: " & vbTab & "Station1.db", log)
            Assert.Contains("Compacted and repaired: " & vbTab & "BaseStationMonitor.db", log)
        End Using
    End Sub

    <Fact>
    Public Sub Archive_CopiesDatabasesAndEmptiesTheTraceTables()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            AddTrace(folder, 2, TimeSpan.Zero, 0)
            ' The port counters are set to match the single stored trace, so the zero sum asserted
            ' afterwards shows that the archive reset them.
            VisionFolder.Exec(Path.Combine(folder.Db, "BaseStationMonitor.db"), "UPDATE Ports SET TraceCount=1")
            ArchiveFolderPath = Path.Combine(folder.Root, "archive")
            ' The archive folder already exists here; the archive creates a Databases_ folder
            ' inside it.
            Directory.CreateDirectory(ArchiveFolderPath)

            CallOn(form, "ArchiveDatabases", True)

            ' Single requires exactly one timestamped copy folder.
            Dim copy = Directory.GetDirectories(ArchiveFolderPath, "Databases_*").Single()
            Assert.Equal(1L, VisionFolder.Rows(Path.Combine(copy, "Station1.db"), "SELECT COUNT(*) FROM Traces")(0)(0))
            ' After a successful copy, both the live trace table and the port counters are
            ' emptied.
            Assert.Equal(0L, TraceCount(folder))
            Assert.Equal(0L, folder.Scalar("BaseStationMonitor.db", "SELECT SUM(TraceCount) FROM Ports"))
        End Using
    End Sub

    <Fact>
    Public Sub Archive_KeepsTheTracesOfADatabaseThatWasNotCopied()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            AddTrace(folder, 2, TimeSpan.Zero, 0)
            ArchiveFolderPath = Path.Combine(folder.Root, "archive")
            ' The archive's disk is full: the station database's copy lands on /dev/full.
            For s = 0 To 5
                ' Six folder names, one for each second from now to five seconds ahead in
                ' yyMMdd_HHmmss form, are created in advance. Whichever of those seconds the
                ' archive runs in, its target folder already holds a Station1.db link.
                Dim target = Path.Combine(ArchiveFolderPath, "Databases_" & Now.AddSeconds(s).ToString("yyMMdd_HHmmss"))
                Directory.CreateDirectory(target)
                ' Writing through a link to /dev/full fails because no space is left, so the copy
                ' of the station database fails.
                Process.Start("ln", "-s /dev/full " & Path.Combine(target, "Station1.db")).WaitForExit()
            Next

            CallOn(form, "ArchiveDatabases", True)

            ' Because the copy failed, the trace stays in the live table.
            Assert.Equal(1L, TraceCount(folder))
        End Using
    End Sub

    <Fact>
    Public Sub ChooseDatabaseFolder_ReadsThreadLimitAndSweepPeriod()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            Dim other = Path.Combine(folder.Root, "db2")
            ' A second database folder is built. TimeFrame 7 is set, and a second station is added
            ' next to what MakeDatabase creates.
            VisionFolder.MakeDatabase(other, "127.0.0.1:9002")
            VisionFolder.Exec(Path.Combine(other, "BaseStationMonitor.db"), "UPDATE Settings SET TimeFrame=7",
                "INSERT INTO BaseStations (BaseStationName, TracesDataBase, URL) VALUES ('Station2', 'Station2.db', '127.0.0.1:9003')")

            ' A folder that does not exist is refused with False before anything else is switched.
            Assert.False(form.SetDB_API(Path.Combine(folder.Root, "missing")))
            Assert.True(form.SetDB_API(other))

            ' Switching sets the global MyDocs and the path box to the new folder.
            Assert.Equal(other, MyDocs)
            Assert.Equal(other, form.txtDBPath.Text)
            ' The stored TimeFrame is a list index: 7 is shown as "4 Minutes".
            Assert.Equal("4 Minutes", form.comboSweepPeriod.Text)
            Assert.Equal(2D, form.updownThreadCount.Maximum)
        End Using
    End Sub

    <Fact>
    Public Sub SweepPeriod_IsTakenFromTheListAndStoredInTheDatabase()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            ' Index 9 of the sweep-period list is the 900 s period.
            form.comboSweepPeriod.SelectedIndex = 9

            ' The choice is applied and stored only when the box loses focus, which the handler
            ' call stands in for.
            CallOn(form, "comboSweepPeriod_LostFocus", form, EventArgs.Empty)

            Assert.Equal(900, GetOn(form, "SweepPeriod"))
            ' The index, not the seconds, is written to Settings.TimeFrame.
            Assert.Equal(9L, folder.Scalar("BaseStationMonitor.db", "SELECT TimeFrame FROM Settings"))
        End Using
    End Sub

    <Fact>
    Public Sub MailSettingsAndAddressList_AreSavedAndReadBack()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            CallOn(form, "AddContact", "ops@monitor.example", False, True)
            ' The dialog is the form's own instance, read from a private member.
            Dim config As frmEmailConfig = GetOn(form, "EmailConfigDialog")
            ' The dialog is shown before its fields are edited, so whatever showing does to them
            ' happens first.
            config.Show()
            config.txtMailClient.Text = "mail.monitor.example"
            config.txtPortNumber.Text = "2525"
            config.comboEmailMaxRate.SelectedIndex = MailRates.FourHours
            CallOn(config, "bttnOK_Click", config, EventArgs.Empty)   ' hides with OK: settings saved

            ' The globals are set to different values, so the assertions prove that LoadSettings
            ' read the saved ones back rather than leaving them in place.
            VisionSMTPClient = ""
            VisionSMTPPort = 25
            EmailSendRate = MailRates.Sweep
            Using again As New frmVisionMonitor()
                CallOn(again, "LoadSettings")

                Assert.Equal("mail.monitor.example", VisionSMTPClient)
                Assert.Equal(2525, VisionSMTPPort)
                Assert.Equal(MailRates.FourHours, EmailSendRate)
                Assert.Equal(1, again.emailAddressList.Items.Count)
                ' The contact added with the flags False, True reads back with mode 2.
                Assert.Equal(2, CallOn(again, "GetContactMode", "ops@monitor.example"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub MailSettings_CancelKeepsTheSavedOnes()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            ' These globals are the saved settings, which Cancel must leave untouched.
            VisionSMTPClient = "mail.monitor.example"
            EmailFromAddress = "acquire@monitor.example"
            VisionSMTPAuthenticate = False
            Dim config As frmEmailConfig = GetOn(form, "EmailConfigDialog")
            config.Show()
            config.txtMailClient.Text = "mail.other.example"
            config.txtEmailAddress.Text = "other@"
            config.chkUseAuthentication.Checked = True
            ' Every field was changed before Cancel, so any copy from the dialog would show in the
            ' assertions.
            CallOn(config, "bttnCancel_Click", config, EventArgs.Empty)

            Assert.Equal("mail.monitor.example", VisionSMTPClient)
            Assert.Equal("acquire@monitor.example", EmailFromAddress)
            Assert.False(VisionSMTPAuthenticate)
        End Using
    End Sub

    <Fact>
    Public Sub StatusReport_CountsViolationsPerPortAndPeriod()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            ' Port 2 gets traces at 10 minutes (status 0), 20 minutes (status 1) and 2 days
            ' (status 0); status 0 is the mask failure.
            AddTrace(folder, 2, TimeSpan.FromMinutes(10), 0)
            AddTrace(folder, 2, TimeSpan.FromMinutes(20), 1)
            AddTrace(folder, 2, TimeSpan.FromDays(2), 0)

            CallOn(form, "CreateStatusReport", False)

            Dim report = File.ReadAllText(Path.Combine(folder.AppData, "Status.htm"))
            ' Splitting on the section headings makes rows(0) the text before the first heading
            ' and rows(1) the first period.
            Dim rows = report.Split({"<h3>"}, StringSplitOptions.None)
            ' In the past hour, 1 of 2 traces failed; in the past week, 2 of 3 traces failed,
            ' because the 2-day trace falls inside the week.
            Assert.Contains("<td>Station1.db</td><td>Station1</td><td>Roof</td><td>2</td><td>FailMask</td><td>1</td><td>2</td>", rows(1))   ' past hour
            Assert.Contains("<td>FailMask</td><td>2</td><td>3</td>", rows(3))                                                            ' past week
        End Using
    End Sub

    <Fact>
    Public Sub Scheduler_SavesTheScheduleAndSwitchesToItsDatabase()
        Using inst As New FakeInstrument()
            Using folder As New VisionFolder(inst.Url), form As New frmVisionMonitor()
                EmailSendRate = MailRates.Never
                Dim other = Path.Combine(folder.Root, "db2")
                VisionFolder.MakeDatabase(other, inst.Url)
                ' One active schedule is set up for the second database, starting at midnight.
                DatabaseSchedulerService.TmpScheduleSetupList = New List(Of ScheduleSetupObjectModel) From {
                    New ScheduleSetupObjectModel With {.Database = other, .Color = Drawing.Color.Blue, .Active = True, .StartTime = #12:00:00 AM#, .StartSchedule = 127}}
                DatabaseSchedulerService.DatabaseSchedulerActive = True

                ' Applying the schedule saves it to JSON, switches to the scheduled database and
                ' starts monitoring.
                CallOn(GetOn(form, "SchedulerDialog"), "ApplyScheduleSettings")

                Assert.Contains("""StartSchedule"": 127", File.ReadAllText(Path.Combine(folder.AppData, "DatabaseScheduler.json")))
                Assert.Equal(other, MyDocs)
                Assert.True(form.chkMonitoring.Checked)
                ' Monitoring started by the scheduler is switched off before the folders go away.
                form.chkMonitoring.Checked = False
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SchedulerChart_ShowsTheScheduledHours()
        Using folder As New VisionFolder()
            ' The schedule file is written before the form is created, so the scheduler dialog
            ' reads it when it opens.
            File.WriteAllText(Path.Combine(folder.AppData, "DatabaseScheduler.json"),
                "[{""Database"": """ & folder.Db & """, ""Color"": ""Blue"", ""Active"": true, ""StartTime"": ""08:00"", ""StartSchedule"": 2, ""ActiveStop"": true, ""StopTime"": ""18:00"", ""StopSchedule"": 2}]")
            Using form As New frmVisionMonitor()
                CallOn(form, "bttnScheduler_Click", form, EventArgs.Empty)
                Dim chart As Control = GetOn(GetOn(form, "SchedulerDialog"), "TmpSchedulerImagePainter")
                Using image As New Drawing.Bitmap(chart.Width, chart.Height)
                    chart.DrawToBitmap(image, New Drawing.Rectangle(0, 0, chart.Width, chart.Height))
                    ' Monday is the second of seven day columns right of the 39-pixel hour labels;
                    ' 00:00 to 24:00 run down from y 21 to 5 pixels above the bottom.
                    Dim x = 39 + (chart.Width - 44) * 3 \ 14
                    ' The second of seven columns has its centre at 3/14 of the width after the
                    ' 39-pixel labels. Rows are 48 half-hours from y 21, so with a 506-pixel chart
                    ' 12:30 lies at 21 + 480 * 25 / 48 = 271. That is inside 08:00 to 18:00, so
                    ' the pixel is blue.
                    Assert.Equal(Drawing.Color.Blue.ToArgb(), image.GetPixel(x, 21 + (chart.Height - 26) * 25 \ 48).ToArgb())
                    ' 13 half-hours is 06:30, before the 08:00 start, so that pixel keeps the
                    ' empty WhiteSmoke background.
                    Assert.Equal(Drawing.Color.WhiteSmoke.ToArgb(), image.GetPixel(x, 21 + (chart.Height - 26) * 13 \ 48).ToArgb())
                End Using
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LogViewer_ShowsNewLinesAndSavesAndClearsTheLog()
        Using folder As New VisionFolder()
            ' LogMessage also appends to the viewer's text box, which is never shown here.
            LogMessage("Sweep of the roof site")
            Assert.Contains("Sweep of the roof site", frmViewLog.txtLog.Text)

            ' Saving into a folder writes one Log_ file, and Single checks that exactly one
            ' exists.
            SaveLog(True, Path.Combine(folder.Root, "saved"))
            Assert.Contains("Sweep of the roof site", File.ReadAllText(Directory.GetFiles(Path.Combine(folder.Root, "saved"), "Log_*.txt").Single()))

            ClearLog()
            Assert.Equal("", LogContents())
        End Using
    End Sub

    <Fact>
    Public Sub LogViewer_CopiesTheCurrentLineOfAClearedLog()
        Using folder As New VisionFolder()
            LogMessage("Sweep of the roof site")
            ClearLog()
            ' What the viewer shows after a clear. It is not shown: with a window handle, later
            ' tests' LogMessage calls on other threads would wait for this one.
            frmViewLog.txtLog.Text = LogContents()

            ' The copy handler runs on an empty log.
            CallOn(frmViewLog, "CopyCurrentLineToolStripMenuItem_Click", frmViewLog, EventArgs.Empty)

            ' On an empty log, no text is left selected.
            Assert.Equal(0, frmViewLog.txtLog.SelectionLength)
        End Using
    End Sub

    ''' <summary>
    ''' A client for the program's command pipe: it sends the command and the parameter as two
    ''' lines, then reads one reply line. Connect throws a TimeoutException if no server accepts
    ''' within wait milliseconds.
    ''' </summary>
    Private Shared Function Ask(command As String, parameter As String, Optional wait As Integer = 5000) As String
        Using pipe As New NamedPipeClientStream(".", "VisionAcquirePipe", PipeDirection.InOut)
            pipe.Connect(wait)
            ' AutoFlush pushes both lines through the pipe before the read blocks for the reply.
            Dim writer As New StreamWriter(pipe) With {.AutoFlush = True}
            writer.WriteLine(command)
            writer.WriteLine(parameter)
            ' ReadLine gives Nothing if the server closes the pipe without answering.
            Return New StreamReader(pipe).ReadLine()
        End Using
    End Function

    <Fact>
    Public Sub Pipe_AnswersVisionsCommands()
        Using smtp As New FakeSmtp()
            Using folder As New VisionFolder(), form As New frmVisionMonitor()
                ' The pipe server loop blocks, so it runs on a background thread that cannot keep
                ' the test process alive.
                Dim server As New Thread(Sub() CallOn(form, "Pipe")) With {.IsBackground = True}
                server.Start()

                Assert.Equal("False", Ask("Sweeping", ""))
                Assert.Equal("3", Ask("ThreadCount", "3"))
                ' The interval "4 m" is accepted and answered with the list text it maps to.
                Assert.Equal("4 Minutes", Ask("SweepInterval", "4 m"))
                ' AddEmail takes address and mode joined by '|' and replies with an empty line.
                Assert.Equal("", Ask("AddEmail", "ops@monitor.example|3"))
                Assert.Equal("1", Ask("EmailCount", ""))
                Assert.Equal("3", Ask("GetEmailMode", "ops@monitor.example"))
                Assert.Equal(folder.Db, Ask("DatabaseName", ""))
                ' A folder that does not exist is refused with a message instead of being switched
                ' to.
                Assert.Equal("Missing database file.", Ask("LoadDatabase", Path.Combine(folder.Root, "missing")))
                Assert.Equal("No Reply", Ask("SendTestEmail", "ops@monitor.example"))
                Assert.Contains("This is a test message", smtp.AllText())

                ' The server ends at the next exchange it finishes with StopListening set (one
                ' more may be needed if it is already waiting); it closes the pipe at once.
                SetOn(form, "StopListening", True)
                ' The closing exchange may end with the pipe closed or no connection made, so
                ' those two failures are ignored.
                Try
                    Ask("EmailCount", "")
                Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is TimeoutException
                End Try
                ' Join shows that the server thread has left its loop within 5 s.
                Assert.True(server.Join(5000))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Tray_CloseHidesTheWindowAndShowWindowBringsItBack()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            form.Show()                                           ' Load starts the pipe server
            CallOn(form, "AddContact", "ops@monitor.example", True, False)
            form.Close()                                          ' without Ctrl: saved, to the tray
            ' Pumping messages lets the close finish before visibility is checked.
            Application.DoEvents()
            Assert.False(form.Visible)

            ' The pipe asks the UI thread to show the window, so the client runs on a pool thread
            ' while this thread pumps messages.
            Dim shown = Tasks.Task.Run(Function() Ask("ShowWindow", ""))
            While Not shown.Wait(10)
                Application.DoEvents()                            ' the pipe shows the window on this thread
            End While
            Assert.True(form.Visible)
            Assert.Equal(1, form.emailAddressList.Items.Count)    ' Load ran once: the saved list was read once

            ' The flag takes effect at the next finished exchange, which this request provides.
            SetOn(form, "StopListening", True)
            Ask("DatabaseName", "")
        End Using
    End Sub

    <Fact>
    Public Sub Pipe_SetsAutoClearAndAutoArchiveOnTheWindowsThread()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            form.Show()                                           ' Load starts the pipe server
            Dim changedOn As New List(Of Integer)
            ' Both handlers record the thread that raised the change.
            AddHandler form.chkRemoveStaleTraces.CheckedChanged, Sub() changedOn.Add(Thread.CurrentThread.ManagedThreadId)
            AddHandler form.comboArchiveMode.SelectedIndexChanged, Sub() changedOn.Add(Thread.CurrentThread.ManagedThreadId)
            Dim answers As New List(Of String)
            For Each query In {"AutoClear", "AutoArchive"}
                ' Each pipe exchange runs on a pool thread while this thread pumps messages,
                ' because the controls are changed on the window's thread.
                Dim answer = Tasks.Task.Run(Function() Ask(query, "True"))
                While Not answer.Wait(10)
                    Application.DoEvents()
                End While
                answers.Add(answer.Result)
            Next
            ' AutoClear echoes True, while AutoArchive replies with the archive mode index 1.
            Assert.Equal({"True", "1"}, answers)
            ' Both changes were raised on the test thread, which owns the window.
            Assert.Equal({Thread.CurrentThread.ManagedThreadId, Thread.CurrentThread.ManagedThreadId}, changedOn)

            SetOn(form, "StopListening", True)
            Ask("DatabaseName", "")
        End Using
    End Sub

    ''' <summary>Presses Yes or OK on each modal window while Action runs (message boxes, folder dialog).</summary>
    Private Shared Sub AnsweringYes(action As Action)
        ' The set remembers each modal form already answered; Add returns False for a known form,
        ' so no form is clicked twice.
        Dim answered As New HashSet(Of Form)
        ' A Forms timer ticks on the UI thread, and a modal window's own message loop keeps it
        ' ticking while action is blocked.
        Using answer As New Windows.Forms.Timer With {.Interval = 150}
            AddHandler answer.Tick, Sub()
                                        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso answered.Add(x)).ToList()
                                            ' The '&' of an access key is removed before
                                            ' comparing. First throws if the window has neither a
                                            ' Yes nor an OK button.
                                            AllButtons(f).First(Function(b) b.Text.Replace("&", "") = "Yes" OrElse b.Text = "OK").PerformClick()
                                        Next
                                    End Sub
            ' The timer has to run before action, because action does not return until its modal
            ' windows close.
            answer.Start()
            action()
        End Using
    End Sub

    ''' <summary>
    ''' Collects buttons depth first from c and every nested container, since dialog buttons may sit
    ''' inside panels.
    ''' </summary>
    Private Shared Function AllButtons(c As Control) As List(Of Button)
        Dim l = c.Controls.OfType(Of Button)().ToList()
        For Each child As Control In c.Controls
            l.AddRange(AllButtons(child))
        Next
        Return l
    End Function

    <Fact>
    Public Sub RunAtStart_TrayItemSetsAndClearsTheRunEntry()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            ' Mono keeps the machine registry in a folder; this one gets the Run key Windows has.
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", folder.Root)
            ' The Run key folder is created so that opening it under the redirected registry finds
            ' it.
            Directory.CreateDirectory(Path.Combine(folder.Root, "LocalMachine", "software", "microsoft", "windows", "currentversion", "run"))
            Dim item = form.LaunchVisionAcquireOnPCStartupToolStripMenuItem
            ' The menu's Opening handler sets the item's check from the registry entry.
            Dim opening = Sub() CallOn(form, "SystemTrayContextMenuStrip_Opening", form, New ComponentModel.CancelEventArgs())

            AnsweringYes(AddressOf item.PerformClick)                 ' "run automatically ...?" Yes
            opening()
            Assert.True(item.Checked)
            Dim run = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
            ' The entry is named after the product and holds the executable path.
            Assert.Equal(Application.ExecutablePath, run.GetValue(Application.ProductName))

            AnsweringYes(AddressOf item.PerformClick)                 ' "disable it?" Yes
            opening()
            Assert.False(item.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub SetDatabaseFolder_OffersItToVisionOverVisionMonitorPipe()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            ' Vision's side of the pipe: command and value in, its database folder out.
            Dim received As New List(Of String)
            ' Stands in for Vision's pipe server. It answers each request with a folder path sent
            ' without a newline, then disconnects for the next client.
            Dim vision As New Thread(Sub()
                                         Using server As New NamedPipeServerStream("VisionMonitorPipe", PipeDirection.InOut)
                                             Do
                                                 server.WaitForConnection()
                                                 Dim reader As New StreamReader(server)
                                                 Dim command = reader.ReadLine()
                                                 If command IsNot Nothing Then                ' Nothing: the client's probe
                                                     received.Add(command & " " & reader.ReadLine())
                                                     Dim reply = Text.Encoding.ASCII.GetBytes(Path.Combine(folder.Root, "vision"))
                                                     server.Write(reply, 0, reply.Length)
                                                 End If
                                                 ' Disconnecting frees the server for the next
                                                 ' connection; the loop ends after two real commands.
                                                 server.Disconnect()
                                             Loop Until received.Count = 2
                                         End Using
                                     End Sub) With {.IsBackground = True}
            vision.Start()

            ' The folder dialog opens on the database folder: OK; then Yes to "Load the same database in Monitor?"
            AnsweringYes(Sub() CallOn(form, "bttnSetDBPath_Click", form, EventArgs.Empty))

            ' The thread ends only once both commands have arrived.
            Assert.True(vision.Join(5000))
            Assert.Equal({"DatabasePath Null", "DatabasePath " & folder.Db}, received)   ' the query, then the folder chosen
        End Using
    End Sub

    <Fact>
    Public Sub ApiStart_ServesThePipeWithTheWindowHidden()
        Using folder As New VisionFolder()
            ' The started program looks for its databases in HOME/VisionMonitor, so the database
            ' is built there.
            Dim traces = Path.Combine(folder.Root, "VisionMonitor", "Station1.db")
            VisionFolder.MakeDatabase(Path.GetDirectoryName(traces), "127.0.0.1:9001")
            ' A trace dated 2000 is far past any age limit, so Trim removes it.
            VisionFolder.Exec(traces, "INSERT INTO Traces (PortNumber, BaseStationName, TraceTime) VALUES (1, 'Station1', '2000-01-01 00:00:00')")
            ' The program's own assembly is started under mono with the /API switch.
            Dim start As New ProcessStartInfo("mono", """" & GetType(frmVisionMonitor).Assembly.Location & """ /API") With {.UseShellExecute = False}
            start.EnvironmentVariables("HOME") = folder.Root               ' its database folder is ~/VisionMonitor
            Using acquire = Process.Start(start)
                Try
                    ' The long wait covers process start-up. The path is joined with a backslash,
                    ' as the program reports it.
                    Assert.Equal(folder.Root & "\VisionMonitor", Ask("DatabaseName", "", 30000))
                    Assert.Equal("True", Ask("Trim", ""))                  ' the hidden window's Trim button
                    ' Polls for up to 50 x 100 ms = 5 s for the row to be deleted.
                    For wait = 1 To 50
                        If VisionFolder.Rows(traces, "SELECT ID FROM Traces").Count = 0 Then Exit For
                        Thread.Sleep(100)
                    Next
                    Assert.Empty(VisionFolder.Rows(traces, "SELECT ID FROM Traces"))
                    Ask("Exit", "")
                    ' Exit must end the process within 10 s.
                    Assert.True(acquire.WaitForExit(10000))
                Finally
                    ' The process is killed only if it is still running, so a failed test leaves
                    ' no process behind.
                    If Not acquire.HasExited Then acquire.Kill()
                End Try
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DataServer_AnswersPingAndStationList()
        Using folder As New VisionFolder("127.0.0.1:9001"), form As New frmVisionMonitor()
            ' The background worker runs the data server that listens on port 9501.
            form.BackgroundWorker1.RunWorkerAsync()
            Dim addresses = Dns.GetHostEntry(Dns.GetHostName).AddressList
            ' The second address is used if one exists, otherwise the only one: with one address
            ' Min(1, 0) picks index 0.
            Dim host = addresses(Math.Min(1, addresses.Length - 1))

            Assert.Equal("OK", Request(host, "PING"))
            ' The station list is one line per station with name, two numbers and URL, ended by a
            ' carriage return.
            Assert.Equal("Station1,50.5,10.5,127.0.0.1:9001" & vbCr, Request(host, "BaseStationList"))
        End Using
    End Sub

    ''' <summary>
    ''' Sends text to port 9501 without a terminator and reads until the server closes. On a refused
    ''' connection it retries up to 50 times at 100 ms and then returns Nothing.
    ''' </summary>
    Private Shared Function Request(host As IPAddress, text As String) As String
        For attempt = 1 To 50
            Try
                Using client As New TcpClient()
                    client.Connect(host, 9501)
                    Dim stream = client.GetStream()
                    Dim bytes = Encoding.ASCII.GetBytes(text)
                    stream.Write(bytes, 0, bytes.Length)
                    Return New StreamReader(stream, Encoding.ASCII).ReadToEnd()
                End Using
            Catch ex As SocketException
                Thread.Sleep(100)                                 ' the server thread is still starting
            End Try
        Next
        Return Nothing
    End Function
End Class
