' Handles database maintenance and the timed trace sweep for the monitor form. The compact button
' first deletes incomplete trace rows from each secondary .db file in MyDocs, then vacuums every
' .db file. Archiving copies each file to a timestamped folder, empties Traces in the copied
' secondary files and resets Ports counters in the primary file, then vacuums each file. The timer
' tick splits Monitors across worker threads, polls them with DoEvents until all finish, then
' sends failure mail, archives and reschedules itself. The ProcessRunning flag links the two
' sides: the tick sets it while a sweep runs, and CanDoDBFunction refuses maintenance while it is
' set.
Imports System.IO
Imports ComponentOwl.BetterListView
Imports System.Data.SQLite
Imports System.Globalization

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    Private n As DateTime

    ''' <summary>
    ''' Compares the first column of each row case-insensitively and returns the first matching row,
    ''' or Nothing when no row matches.
    ''' </summary>
    Private Function FindEmail(Email As String) As BetterListViewItem
        For Each Item As BetterListViewItem In emailAddressList.Items
            If Item.SubItems(0).Text.ToLower = Email.ToLower Then
                Return Item
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True only when the folder and the primary database file both exist and no sweep is
    ''' running or scheduled. When the user agrees to stop monitoring, the checkbox is cleared so
    ''' the tick handler will not restart its timer.
    ''' </summary>
    Private Function CanDoDBFunction() As Boolean
        Dim boolResult As Boolean = False

        'Make sure we have a file path selected and that it exists
        If Directory.Exists(MyDocs) = False Then
            MsgBox("The folder you are using does not exist." & vbCrLf & vbCrLf &
                   "Please select a valid Vision database before continuing.", MsgBoxStyle.Information)

            Return False
        End If

        'Make sure the file exists
        If File.Exists(MyDocs & "\" & DBName) = False Then
            MsgBox("Cannot locate a Vision database in the designated folder." & vbCrLf & vbCrLf &
                   "Please select a valid Vision database before continuing.", MsgBoxStyle.Information)

            Return False
        End If

        'Cant do it if the trace monitoring process is running
        If ProcessRunning = True AndAlso chkMonitoring.Checked Then
            'Prompt user if they want to stop the current process
            If MsgBox("You cannot perform database maintenance functions while trace monitoring is in process." & vbCrLf & vbCrLf &
                      "Do you want to turn off monitoring and wait for the current task to complete?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = vbYes Then

                ' Monitoring is switched off, but the result stays False because the current sweep
                ' still holds ProcessRunning. The user must try again after the sweep ends.
                chkMonitoring.Checked = False
            End If
        ElseIf ProcessRunning = True Then

            MsgBox("You cannot do database maintenance functions while trace monitoring is in process." & vbCrLf & vbCrLf &
                   "Please wait until the current monitoring task is complete.", MsgBoxStyle.Information)

        ElseIf chkMonitoring.Checked = True Then

            'If trace monitoring service is curently active then ask if we want to turn it off
            If MsgBox("You must turn off monitoring before doing database maintenance." & vbCrLf & vbCrLf &
                      "Do you want to turn off monitoring now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = vbYes Then

                chkMonitoring.Checked = False
                ' This branch is reached only when ProcessRunning was False, so the result is
                ' normally True once monitoring is unchecked.
                boolResult = Not ProcessRunning

            End If
        Else
            ' Nothing is running and nothing is scheduled, so maintenance can go ahead.
            boolResult = True
        End If

        Return boolResult

    End Function

    ''' <summary>
    ''' Checks only that the folder and the primary database file exist. Unlike CanDoDBFunction, it
    ''' does not look at ProcessRunning or the monitoring checkbox.
    ''' </summary>
    Private Function CanRunSweep() As Boolean

        Dim boolResult As Boolean = False

        'Make sure we have a file path selected and that it exists
        If Directory.Exists(MyDocs) = False Then
            MsgBox("The folder you are using does not exist." & vbCrLf & vbCrLf &
                   "Please select a valid Vision database before continuing.", MsgBoxStyle.Information)

            Return False
        End If

        'Make sure the file exists
        If File.Exists(MyDocs & "\" & DBName) = False Then
            MsgBox("Cannot locate a Vision database in the designated folder." & vbCrLf & vbCrLf &
                   "Please select a valid Vision database before continuing.", MsgBoxStyle.Information)

            Return False
        End If

        boolResult = True

        Return boolResult

    End Function

    ''' <summary>
    ''' Two-stage compaction: stage 1 runs RemoveNulls, stage 2 vacuums every .db file in MyDocs.
    ''' Each result is written to CompactLogFile. If CanDoDBFunction refuses, the method still runs
    ''' the UI reset at the end.
    ''' </summary>
    Private Sub bttnDBCompress_Click(sender As Object, e As EventArgs) Handles bttnDBCompress.Click
        Dim boolComplete As Boolean
        Dim strData As String

        If CanDoDBFunction() Then
            Me.Cursor = Cursors.WaitCursor
            ' Turns controls off so the user cannot start another action while the DoEvents calls
            ' below keep the form responsive.
            EnableUI(False)

            boolComplete = True

            strData = "Compact and Repair: " & MyDocs & vbCrLf
            strData &= "-------------------------------------------------------------------------------------------------------" & vbCrLf

            ' Both stages poll this flag after DoEvents, so a stop request made during stage 1
            ' also skips stage 2.
            boolStopCleanup = False

            ' 1. Remove all traces with a null StartFrequency
            RemoveNulls()

            If boolStopCleanup = False Then

                Dim fileEntries As String() = Directory.GetFiles(MyDocs, "*.db")

                ' The progress bar is reset here because RemoveNulls used the same bar for stage
                ' 1.
                ProgressBar1.Maximum = fileEntries.Count
                ProgressBar1.Value = 0

                For Each FileName As String In fileEntries
                    lblProcessStatus.Text = "Stage 2 of 2.   Compacting:  " & Path.GetFileNameWithoutExtension(FileName)

                    ' The guard keeps Value from going past Maximum, which would make the
                    ' ProgressBar throw.
                    If ProgressBar1.Value < ProgressBar1.Maximum Then ProgressBar1.Value += 1
                    ProgressBar1.Refresh()

                    If CompressAndRepairDB(FileName) = True Then
                        strData = strData & "Compacted and repaired: " & vbTab & Path.GetFileName(FileName) & vbCrLf
                    Else
                        strData = strData & "Failed to process: " & vbTab & Path.GetFileName(FileName) & vbTab & vbCrLf
                        boolComplete = False
                    End If

                    Application.DoEvents()
                    ' The check comes after DoEvents, so a stop clicked while a file is being
                    ' vacuumed takes effect after that file is logged.
                    If boolStopCleanup Then Exit For
                Next
            End If

            ' The log folder is created when it is missing, and the log is written only if the
            ' folder then exists.
            If Directory.Exists(AppDataPath) = False Then
                Directory.CreateDirectory(AppDataPath)
            End If

            If Directory.Exists(AppDataPath) Then
                'Create the log file
                File.WriteAllText(CompactLogFile, strData)
            End If

            ' When RunningFromAPI is set, the log is still written but no message boxes appear and
            ' no log file is opened.
            If RunningFromAPI = False Then
                ProgressBar1.Value = 0
                If boolComplete AndAlso boolStopCleanup = False Then
                    MsgBox("All database files have been successfully processed.", MsgBoxStyle.Information, Application.ProductName)
                ElseIf boolStopCleanup = True Then
                    MsgBox("Process halted by user. Not all database files have been processed.", MsgBoxStyle.Information, Application.ProductName)
                Else
                    If MsgBox("Not all database files were successfully processed." & vbCrLf & "Do you want to view the log file?",
                              MsgBoxStyle.YesNo + MsgBoxStyle.Critical, Application.ProductName) = MsgBoxResult.Yes Then

                        If File.Exists(CompactLogFile) Then
                            ' Under the Mono runtime the log is opened with xdg-open, after
                            ' converting backslashes to forward slashes. On other runtimes it
                            ' opens through the default file association.
                            If Type.GetType("Mono.Runtime") IsNot Nothing Then Process.Start("xdg-open", """" & CompactLogFile.Replace("\", "/") & """") Else Process.Start(CompactLogFile)
                        End If
                    End If
                End If
            End If
        End If

        ' These resets also run when CanDoDBFunction returned False.
        EnableUI(True)
        Me.Cursor = Cursors.Default
        lblProcessStatus.Text = "Process Status: Idle"

    End Sub

    ''' <summary>
    ''' A failing vacuum is logged rather than thrown, and the function then returns False.
    ''' </summary>
    Private Function CompressAndRepairDB(Filename As String) As Boolean
        ' Opens its own connection to the given file, so it can be used on any .db file, including
        ' ones that are not the primary database.
        Dim SQLCon As SQLiteConnection
        Dim boolResult As Boolean = True

        SQLCon = New SQLiteConnection
        SQLCon.ConnectionString = String.Format("Data Source={0};Version=3;", Filename)
        ' Only the vacuum below is inside the Try. An exception from Open goes straight to the
        ' caller.
        SQLCon.Open()

        Using SQLCom = SQLCon.CreateCommand
            SQLCom.CommandText = "vacuum"

            Try
                ' SQLite's VACUUM rebuilds the file so that space freed by deleted rows is
                ' released.
                SQLCom.ExecuteNonQuery()
            Catch ex As Exception
                LogMessage(String.Format("Error archiving file ({0}): {1})", Filename, ex.Message), "", False)
                boolResult = False
            End Try

        End Using

        SQLCon.Close()
        SQLCon.Dispose()

        Return boolResult

    End Function

    ''' <summary>
    ''' The archive runs only after the same folder, file and monitoring checks used for compaction.
    ''' </summary>
    Private Sub bttnDBArchive_Click(sender As Object, e As EventArgs) Handles bttnDBArchive.Click
        If CanDoDBFunction() = False Then Exit Sub
        ArchiveDatabases(False)
    End Sub

    ''' <summary>
    ''' Auto is True for scheduled archives: the folder is chosen without prompting and message
    ''' boxes are suppressed. Each .db file is copied to TargetPath before its live data is cleared,
    ''' and each file is then vacuumed.
    ''' </summary>
    Private Sub ArchiveDatabases(Auto As Boolean)
        Dim TargetPath As String = ""
        ' The folder name is "Databases_" followed by a six-digit date and a six-digit time,
        ' joined by an underscore, so repeated archives get separate folders.
        Dim DirName As String = System.IO.Path.DirectorySeparatorChar & "Databases_" & Now.ToString("yyMMdd_HHmmss")
        Dim DB As SQLiteConnection
        Dim SQLCom As SQLiteCommand
        Dim boolComplete As Boolean
        Dim strData As String
        Dim SQL As String

        ' A manual archive asks the user for a folder, starting at ArchiveFolderPath when it
        ' exists and at MyDocs otherwise. Cancelling ends the archive before anything is changed.
        If Auto = False Then
            Dim OFD As New FolderBrowserDialog
            OFD.Description = "Select a location to backup the database files."
            OFD.RootFolder = Environment.SpecialFolder.MyComputer

            If Directory.Exists(ArchiveFolderPath) Then
                OFD.SelectedPath = ArchiveFolderPath
            Else
                OFD.SelectedPath = MyDocs
            End If

            If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                TargetPath = OFD.SelectedPath
            Else
                OFD.Dispose()
                Exit Sub
            End If
            OFD.Dispose()

            'Make sure it was a sub folder selection
            If TargetPath.ToLower = MyDocs.ToLower() Then
                ' When the source folder itself is picked, a timestamped subfolder is used so the
                ' files are not copied onto themselves.
                TargetPath = MyDocs & DirName
            End If
        Else
            ' An automatic archive goes into a timestamped subfolder of ArchiveFolderPath, or of
            ' MyDocs when that folder does not exist.
            If Directory.Exists(ArchiveFolderPath) Then
                TargetPath = ArchiveFolderPath & DirName
            Else
                TargetPath = MyDocs & DirName
            End If
        End If

        'Make sure the path exists.
        If Not Directory.Exists(TargetPath) Then Directory.CreateDirectory(TargetPath) 'Create the folder

        ' One connection object is reused for every file by changing its connection string, and it
        ' is closed at the end of each iteration.
        DB = New SQLiteConnection
        SQLCom = New SQLiteCommand

        Me.Cursor = Cursors.WaitCursor

        boolComplete = True

        strData = "Archive database files: " & MyDocs & vbCrLf
        strData &= "-------------------------------------------------------------------------------------------------------" & vbCrLf

        ' Every .db file is handled, including the primary database and any template files.
        Dim fileEntries As String() = Directory.GetFiles(MyDocs, "*.db")

        ProgressBar1.Maximum = fileEntries.Count
        ProgressBar1.Value = 0

        For Each FileName As String In fileEntries
            ' Keeps only names ending in .db, compared case-insensitively.
            If FileName.ToLower.EndsWith(".db") = False Then Continue For 'Only process database files.

            If ProgressBar1.Value < ProgressBar1.Maximum Then ProgressBar1.Value = ProgressBar1.Value + 1
            ProgressBar1.Refresh()

            'Copy the file to the new location
            Dim boolCopied As Boolean = False
            Try
                Me.lblProcessStatus.Text = "Copying: " & vbTab & Path.GetFileName(FileName) & vbCrLf
                Me.Refresh()
                ' An existing file of the same name in TargetPath is overwritten.
                File.Copy(FileName, TargetPath & "\" & Path.GetFileName(FileName), True)
                strData = strData & "Copied: " & vbTab & Path.GetFileName(FileName) & vbCrLf
                boolCopied = True
            Catch ex As Exception
                strData = strData & "Copy failed: " & vbTab & Path.GetFileName(FileName) & vbTab & ex.Message & vbCrLf
                LogMessage(ex.Message, DB.Database, True)
                boolComplete = False
            End Try

            'If it is not the primary database then delete the contents of the trace table
            If FileName.Contains(DBName) = False Then

                ' This branch handles files whose full path does not contain DBName. Their trace
                ' rows are deleted only if the copy above succeeded, so the traces still exist in
                ' the archive.
                Try
                    'Remove traces from the trace table
                    DB.ConnectionString = String.Format("Data Source={0};Version=3;", FileName)
                    If boolCopied AndAlso DatabaseManager.OpenDB(DB) = True Then
                        Me.lblProcessStatus.Text = "Removing records from: " & vbTab & Path.GetFileName(FileName) & vbCrLf
                        Me.Refresh()
                        ' The condition matches every row with a non-null ID, which empties the
                        ' Traces table but keeps its structure.
                        SQL = "Delete FROM Traces Where ID is Not NULL"
                        Using CMD As New SQLiteCommand(SQL, DB)
                            CMD.ExecuteNonQuery()
                        End Using
                    End If
                Catch ex As Exception
                    strData = strData & "Emptying data table failed: " & vbTab & Path.GetFileName(FileName) & vbTab & ex.Message & vbCrLf
                    LogMessage(ex.Message, DB.Database, True)
                    boolComplete = False
                End Try
                DB.Close()
            Else
                'Reset the Trace count field in the Ports table

                Try
                    ' The primary database keeps its rows. Its per-port counters and timestamps
                    ' are reset for the new period, and this reset does not depend on whether the
                    ' copy succeeded.
                    DB.ConnectionString = String.Format("Data Source={0};Version=3;", FileName)

                    If DatabaseManager.OpenDB(DB) = True Then
                        Me.lblProcessStatus.Text = "Clearing trace count: " & vbTab & Path.GetFileName(FileName) & vbCrLf
                        Me.Refresh()
                        ' Status and fail figures go back to zero, and both LastFail and LastSweep
                        ' are set to the fixed timestamp in the statement.
                        SQL = "UPDATE Ports Set TraceCount=0, Status=0, FailRate=0, LastFail='2000-01-01 00:00:00', LastSweep='2000-01-01 00:00:00' Where ID is Not NULL"
                        Using CMD As New SQLiteCommand(SQL, DB)
                            CMD.ExecuteNonQuery()

                            ' The same command object is reused with new text to clear FailCount
                            ' as a second statement.
                            SQL = "UPDATE Ports Set FailCount=0 Where ID is Not NULL"
                            CMD.CommandText = SQL
                            CMD.ExecuteNonQuery()
                        End Using
                    End If
                Catch ex As Exception
                    strData = strData & "Emptying data table failed: " & vbTab & Path.GetFileName(FileName) & vbTab & ex.Message & vbCrLf
                    LogMessage(ex.Message, DB.Database, True)
                    boolComplete = False
                End Try
                DB.Close()
            End If

            strData = strData & "Conmpressing data table: " & vbTab & Path.GetFileName(FileName) & vbCrLf
            ' The vacuum result is not checked, so a vacuum failure does not change boolComplete.
            CompressAndRepairDB(FileName)

        Next

        If Directory.Exists(AppDataPath) = False Then
            Directory.CreateDirectory(AppDataPath)
        End If

        If Directory.Exists(AppDataPath) Then
            'Create the log file
            File.WriteAllText(ArchiveLogFile, strData)
        End If

        ProgressBar1.Value = 0

        ' boolComplete is False if any copy or any clearing step failed. Vacuum failures do not
        ' count.
        If boolComplete Then
            lblProcessStatus.Text = "Archive complete. All files have been copied."
            If Auto = False Then
                MsgBox("All database files have been successfully copied.", MsgBoxStyle.Information)
            End If
        Else
            lblProcessStatus.Text = "Archive did not complete successfully."
            ' For automatic runs only the status label shows the failure, and the log file is not
            ' offered.
            If Auto = False AndAlso MsgBox("Not all database files were successfully copied." & vbCrLf & "Do you want to view the log file?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical) = MsgBoxResult.Yes Then
                If File.Exists(ArchiveLogFile) Then
                    If Type.GetType("Mono.Runtime") IsNot Nothing Then Process.Start("xdg-open", """" & ArchiveLogFile.Replace("\", "/") & """") Else Process.Start(ArchiveLogFile)
                End If
            End If
        End If

        Me.Cursor = Cursors.Default

        'Save the current Log
        If Auto AndAlso chkAutoArchiveLog.Checked Then
            ' For automatic runs with log archiving enabled, the application log is saved into the
            ' archive folder and then cleared. The log viewer is refreshed only if its form still
            ' exists.
            SaveLog(True, TargetPath)
            ClearLog()
            If frmViewLog.IsDisposed = False Then frmViewLog.RefreshLogView()
        End If

    End Sub

    ''' <summary>
    ''' Deletes trace rows with a null or zero StartFrequency or a null TraceData from every
    ''' secondary .db file. Returns True only if the loop went through every file without stopping
    ''' early; for example, stopping after 4 of 10 files leaves Value at 4 and returns False.
    ''' </summary>
    Private Function RemoveNulls() As Boolean
        'clean up the databases
        Dim DB As New SQLiteConnection
        Dim SQLCom As SQLiteCommand = New SQLiteCommand

        Dim fileEntries As String() = Directory.GetFiles(MyDocs, "*.db")

        ProgressBar1.Maximum = fileEntries.Count
        ProgressBar1.Value = 0

        For Each FileName As String In fileEntries
            lblProcessStatus.Text = "Stage 1 of 2. Cleaning:  " & Path.GetFileNameWithoutExtension(FileName)

            If ProgressBar1.Value < ProgressBar1.Maximum Then ProgressBar1.Value += 1
            ProgressBar1.Refresh()
            Select Case Path.GetFileName(FileName)
                ' The blank template and the primary database are matched by exact file name and
                ' skipped, but they still move the progress bar forward.
                Case "BlankTraceTable.db", DBName
                Case Else
                    LogMessage("Processing: " & FileName, "", False)
                    If File.Exists(FileName) Then
                        DB.ConnectionString = String.Format("Data Source={0};Version=3;", FileName)
                        If DatabaseManager.OpenDB(DB) Then
                            '1. Remove all traces with the following:
                            'Null StartFrequency 
                            'zero valued startfrequency
                            'Null TraceData
                            Try
                                ' A new command is created for each file, bound to the connection
                                ' just opened.
                                SQLCom = New SQLiteCommand("DELETE FROM Traces WHERE (StartFrequency IS NULL) OR (StartFrequency=0) OR (TraceData IS NULL)", DB)
                                SQLCom.ExecuteNonQuery()
                            Catch ex As Exception
                                LogMessage(ex.Message, DB.Database, False) 'Adds message to log 
                            End Try
                            DB.Close()
                        End If
                    End If
            End Select
            ' Here the stop flag is checked before DoEvents, so a stop clicked during the DoEvents
            ' call takes effect after the next file.
            If boolStopCleanup Then Exit For
            Application.DoEvents()
        Next

        Return (ProgressBar1.Value = fileEntries.Count)

    End Function

    ''' <summary>
    ''' Runs one full sweep and then decides when the next one starts. The timer stays stopped for
    ''' the whole sweep.
    ''' </summary>
    Private Sub TimerGetAllTraces_Tick(sender As Object, e As EventArgs) Handles TimerGetAllTraces.Tick

        ' The timer is stopped first so it cannot tick again while the DoEvents loops below are
        ' pumping messages.
        TimerGetAllTraces.Stop() 'We no longer need this timer running.

        ' A sweep runs only when the drive holding MyDocs has more than 1024000 bytes free.
        Dim dInfo As DriveInfo = New DriveInfo(MyDocs)
        Dim StartTime As Date
        Dim Item As BetterListViewItem
        Dim Recipient As EmailRecipient

        'Make sure we have disk space to create a new trace file
        If dInfo.AvailableFreeSpace > 1024000 Then

            lblProcessStatus.ForeColor = Color.Black

            ' While this flag is set, CanDoDBFunction refuses maintenance. It is cleared on both
            ' outcomes of LoadBaseStations.
            ProcessRunning = True 'Set flag to prevent user initiated clean up during monitoring.
            StopProcessing = False

            StartTime = Now        'Capture start time of the process

            'Make sure we use the right number of threads
            SetMaxThreads()

            'Get the email list so we have immediate failure alerts available
            EmailList.Clear()
            ' The email list is rebuilt from the list view on every sweep, so edits made between
            ' sweeps take effect on the next one.
            For Each Item In emailAddressList.Items
                Recipient.Address = Item.Text
                ' A notification column counts as on only when its text equals strChecked exactly.
                Recipient.DayNotification = (Item.SubItems(1).Text = strChecked)
                Recipient.WeekNotification = (Item.SubItems(2).Text = strChecked)
                EmailList.Add(Recipient)
            Next

            lblProcessStatus.Text = "Process Status: Collecting traces ..."
            ' The logged number is one higher than ReportSweepCount because the counter is only
            ' incremented after all threads finish.
            LogMessage(String.Format("Sweep capture started. Sweep Count: {0}", ReportSweepCount + 1), "", False)
            If LoadBaseStations() Then

                'We need to divide the Monitors list into as many parts as we have threads.
                ' Each thread will have it's own collection of Monitors to play with
                ' and won't have to worry what happens in the other threads.

                ProcessCount = 0    'Reset the process counter

                ProgressBar1.Maximum = 100
                ' The bar starts at 5 so that the 5 + 95 × progress formula in the polling loop
                ' covers the rest of the range up to 100.
                If ProgressBar1.Maximum > 4 Then ProgressBar1.Value = 5
                ' MaxThreads is taken from the spin box after SetMaxThreads, and both the split
                ' and the thread loop use this value.
                MaxThreads = CInt(updownThreadCount.Value)
                Application.DoEvents()

                ' Initialize the BaseStation lists per thread.
                Dim iCurrentListBaseIndex = 0
                ' One list per thread. A slot stays Nothing if there are fewer monitors than
                ' threads.
                Dim monitorsPerThread(MaxThreads - 1) As List(Of BaseStation)
                ' Monitors are dealt out round-robin: monitor k goes to list k Mod MaxThreads. For
                ' example, with 5 monitors and 2 threads, list 0 gets 0, 2, 4 and list 1 gets 1,
                ' 3. With no monitors, no list is created.
                For i = 0 To Monitors.Count - 1 Step MaxThreads
                    For j = 0 To MaxThreads - 1
                        If IsNothing(monitorsPerThread(j)) Then
                            monitorsPerThread(j) = New List(Of BaseStation)()
                        End If
                        monitorsPerThread(j).Add(Monitors(iCurrentListBaseIndex))
                        iCurrentListBaseIndex += 1
                        If iCurrentListBaseIndex >= Monitors.Count Then Exit For
                    Next

                    If iCurrentListBaseIndex >= Monitors.Count Then Exit For
                Next

                ' Start the threads.
                ReDim Preserve Threads(MaxThreads - 1)
                For i = 0 To MaxThreads - 1
                    WaitForThread()

                    ' A slot with no monitors gets no new thread.
                    If Not IsNothing(monitorsPerThread(i)) Then
                        Dim currentProcessor = New clsMonitorThreads(monitorsPerThread(i), i, DBVersion)
                        ' Each thread gets its own monitor list and index. Background threads do
                        ' not keep the process alive after the form closes.
                        Threads(i) = New System.Threading.Thread(AddressOf currentProcessor.ThreadProc)
                        Threads(i).IsBackground = True
                        Threads(i).Start()
                    End If
                Next

                ' Wait for all of the threads to complete their work.
                Dim bContinue As Boolean

                Dim Remaining As Long
                Dim strDuration As String
                bContinue = True

                Dim seconds As Long = 0

                FailureCount = 0

                ' This loop polls until every thread has finished, calling DoEvents so the form
                ' keeps repainting and handling input.
                Do
                    Application.DoEvents()
                    seconds = DateDiff(DateInterval.Second, StartTime, Now)
                    If ProcessCount > 1 Then
                        ' ProcessCount is used as the number of monitors finished so far. For
                        ' example, 100 monitors with 25 done after 60 seconds gives 60 × (4 − 1) =
                        ' 180 seconds remaining.
                        Remaining = CLng(seconds * ((Monitors.Count / ProcessCount) - 1))
                        ' Formats the remaining time as hours, then two-digit minutes and seconds,
                        ' so 180 seconds shows as 0:03:00.
                        strDuration = (Remaining \ 3600).ToString("D", CultureInfo.InvariantCulture) & ":" & ((Remaining \ 60) Mod 60).ToString("D2", CultureInfo.InvariantCulture) & ":" & (Remaining Mod 60).ToString("D2", CultureInfo.InvariantCulture)
                        lblProcessStatus.Text = "Process Status: Collecting traces ... (" & strDuration & ")"
                    End If

                    ' The loop continues while any thread is still alive. Empty slots are ignored.
                    bContinue = False
                    For i = 0 To MaxThreads - 1
                        If Not IsNothing(Threads(i)) Then
                            If Threads(i).IsAlive Then
                                bContinue = True
                            End If
                        End If
                    Next

                    If (Monitors.Count > 0) Then
                        ' Progress is mapped onto 5 to 100. For example, 50 of 100 monitors gives
                        ' 52.5, which CInt rounds to 52. The value is capped at Maximum.
                        ProgressBar1.Value = CInt(Math.Min(5 + (95 * ProcessCount) / Monitors.Count, ProgressBar1.Maximum))
                    End If

                Loop While bContinue = True

                ReportSweepCount += 1

                Console.WriteLine("All threads have completed.")
                ProgressBar1.Value = 0

                SetBaseStationLastFail() 'Update the port info in the db with fail rate info

                Dim intTimeSinceLastFail As Integer = GetHoursSinceLastFailInterval()

                ' Sweep sends on every sweep. Hourly and FourHours wait until that many
                ' hours have passed since the last failure interval. Only a real send resets
                ' the interval and clears NetworkFailList, so failures keep adding up until
                ' then.
                If EmailSendRate = MailRates.Sweep OrElse
                    (EmailSendRate = MailRates.Hourly AndAlso intTimeSinceLastFail >= 1) OrElse
                    (EmailSendRate = MailRates.FourHours AndAlso intTimeSinceLastFail >= 4) Then
                    SendFailMail(True)
                    ResetFailureInterval()
                    NetworkFailList.Clear()
                Else
                    SendFailMail(False)
                End If

                'Remove any deactivated traces
                If chkRemoveStaleTraces.Checked Then
                    ' Stale trace removal runs on its own thread, and nothing here waits for it
                    ' before archiving or rescheduling.
                    Dim T As New System.Threading.Thread(Sub()
                                                             RemoveStaleTraces()
                                                         End Sub)
                    T.Start()
                End If

                ArchiveIfNeeded()

                ' The next tick is timed so sweeps start SweepPeriod seconds apart. For example, a
                ' 600-second period after a 480-second sweep gives 120000 ms. A sweep that overran
                ' its period gives the 50 ms minimum.
                TimerGetAllTraces.Interval = CInt(Math.Max(1000L * (SweepPeriod - DateDiff(DateInterval.Second, StartTime, Now)), 50L))

                'If the monitorring checkbox has been clicked then restart the collector
                If chkMonitoring.Checked = True Then
                    ' The restart time shown is now plus the new interval converted back to
                    ' seconds.
                    lblProcessStatus.Text = "Idle. Will restart at " & DateAdd(DateInterval.Second, TimerGetAllTraces.Interval / 1000, Now).ToString("G", CultureInfo.InvariantCulture) 'Tell the user we are idle.
                    TimerGetAllTraces.Start()
                Else
                    lblProcessStatus.Text = "Process Status: Idle" 'Tell the user we are idle.
                End If
                ' Cleared only after rescheduling, so maintenance stays blocked until the sweep's
                ' follow-up work has been started.
                ProcessRunning = False
            Else
                MsgBox("Failed to load the Base Station database." & vbCrLf & "Please verify that you set the correct path.", MsgBoxStyle.Critical, Text)
                ProcessRunning = False
                ' The next try comes one sweep period later.
                TimerGetAllTraces.Interval = 1000 * SweepPeriod
                If chkMonitoring.Checked = True Then TimerGetAllTraces.Start()
            End If
        Else
            ' When disk space is low the sweep is skipped. If monitoring is on, the timer restarts
            ' with the interval it already had.
            LogMessage("Disk space is critically low! Skipping sweep. (" & (dInfo.AvailableFreeSpace / FileSizeUnit.FileSizeUnitEnum.KB).ToString("F2") & " KB)", "", False)
            lblProcessStatus.ForeColor = Color.Red
            lblProcessStatus.Text = "Disk space is critically low! Skipping Sweep. (" & (dInfo.AvailableFreeSpace / FileSizeUnit.FileSizeUnitEnum.KB).ToString("F2") & " KB)"
            If chkMonitoring.Checked = True Then TimerGetAllTraces.Start()
        End If

        ' The status LEDs are refreshed unless StopProcessing is set. Argument 1 drives the
        ' offline LED and argument 2 drives the in-use LED.
        If StopProcessing = False Then
            If GetOffLineCount(1) > 0 Then
                lblOffLineLED.ForeColor = Color.Red
                ToolTip1.SetToolTip(lblOffLineLED, "One or more remote monitorss are currently offline.")
            Else
                lblOffLineLED.ForeColor = Color.Green
                ToolTip1.SetToolTip(lblOffLineLED, "All remote monitors are on-line.")
            End If

            If GetOffLineCount(2) > 0 Then
                lblInUseLED.ForeColor = Color.Yellow
                ToolTip1.SetToolTip(lblInUseLED, "One or more remote monitors are locked by another user.")
            Else
                lblInUseLED.ForeColor = Color.Green
                ToolTip1.SetToolTip(lblInUseLED, "All remote monitors are available for use.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Blocks with DoEvents until at least one thread slot is empty or holds a finished thread. It
    ''' checks any slot, not a particular one.
    ''' </summary>
    Private Sub WaitForThread()
        While True
            Application.DoEvents()

            For i = 0 To MaxThreads - 1
                If IsNothing(Threads(i)) OrElse Not Threads(i).IsAlive Then
                    Exit While
                End If
            Next
        End While
    End Sub

    ''' <summary>
    ''' SendNow controls only the failure report. The daily status report is checked on every call,
    ''' whatever the value of SendNow.
    ''' </summary>
    Private Sub SendFailMail(Optional SendNow As Boolean = False)
        Dim Recipients As String = ""
        Dim Body As String = ""
        Dim cnt As Integer = 0
        Dim Recipient As EmailRecipient

        ' All recipients receive the failure report, separated by semicolons, but it is sent only
        ' when cnt is above zero after the report is generated.
        If SendNow Then
            Body = ReportManager.GenerateFailureReport(cnt)

            For Each Recipient In EmailList
                If Recipients.Length > 0 Then Recipients &= ";"
                Recipients &= Recipient.Address
            Next

            If cnt > 0 Then 'We only send if there is something to report
                SendMail(Recipients, Body, "Violation Notification", "")
            End If

        End If

        Dim compDate As DateTime = DateTime.Now

        ' Subtracting 24 hours means the check below passes only when more than 24 hours have
        ' passed since DailyEmailTime.
        compDate = compDate.AddHours(-24)

        'Send the status update once every 24 hours
        If compDate > DailyEmailTime Then
            ' DailyEmailTime is reset before sending, so the next status mail is at least 24 hours
            ' away.
            ResetDailyEmailTime()

            ' Create a message and set up the recipients.
            Recipients = ""

            For Each Recipient In EmailList
                ' Daily subscribers always get the status report. Weekly subscribers get it only
                ' when it is sent on a Monday.
                If Recipient.DayNotification OrElse
                    (Recipient.WeekNotification AndAlso Now.DayOfWeek = DayOfWeek.Monday) Then

                    If Recipients.Length > 0 Then Recipients &= ";"
                    Recipients &= Recipient.Address
                End If
            Next

            ' The status report is written to the StatusReport file and read back as the mail
            ' body. If the file is missing, Body keeps whatever text it already held.
            CreateStatusReport(False)

            If File.Exists(StatusReport) Then
                Body = System.IO.File.ReadAllText(StatusReport)
            End If

            ' Send the message.
            SendMail(Recipients, Body, "Status Notification", "")
        End If

    End Sub

End Class
