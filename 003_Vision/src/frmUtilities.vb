' Runs a utilities form that maintains the SQLite databases in the active database folder and
' sends commands to remote spectrum analyzers. The database routines open the main database, walk
' its BaseStations table, which names one trace database file per monitor, open each trace file in
' turn, and write per-port results back to the main file's Ports table. Remote commands go either
' through SendSCPI or through SendCMD's raw TCP socket on port 8001. Most progress text goes to
' Add2LogOutput, which appends to an in-memory list that the process log panel paints itself,
' while some messages go only to the console. Option Compare Text makes every = and <> string
' comparison in the file case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Data.SQLite
Imports System.Text
Imports System.Net.Sockets
Imports Ionic.Zip
Imports Microsoft.Win32

Public Class frmUtilities
    ''' <summary>
    ''' Raised after a locked database has been cloned, carrying the full path of the cloned main
    ''' database file and False for ShowMonitor, so that a listener can switch the program over to
    ''' the copy.
    ''' </summary>
    Public Event LoadNewDatabase(DatabasePath As String, ShowMonitor As Boolean)
    Private ConfigDb As String = "BaseStationMonitor.db"
    Private OldDb As String = "BaseStationMonitor.mdb"
    ''' <summary>
    ''' Composite format where {0} is the folder and {1} is the file name inside it; it is used for
    ''' both the main database and each per-monitor trace database.
    ''' </summary>
    Private ConnectionString As String = "Data Source={0}\{1};Version=3;"
    ''' <summary>
    ''' Takes a complete file path as {0}, for callers that already hold the full path rather than a
    ''' folder and file name.
    ''' </summary>
    Private TraceConnectionString As String = "Data Source={0};Version=3;"
    Private EscapeButton As Boolean = False
    Private AutoClose As Boolean = False
    ''' <summary>
    ''' Pixel height of one log line. It starts at 12 and is re-measured at load and on every paint,
    ''' and it sets both the line spacing and the number of visible lines used by the scroll bar.
    ''' </summary>
    Private TextHeight As Integer = 12
    ''' <summary>
    ''' System wheel distance for one notch, used to convert wheel deltas into line counts in
    ''' lstProcessLog_MouseWheel.
    ''' </summary>
    Private MouseDelta As Integer = SystemInformation.MouseWheelScrollDelta
    ''' <summary>
    ''' Stays True until Load finishes, so that updnMaxProbeCount_ValueChanged does not write to
    ''' settings while the form is still being set up.
    ''' </summary>
    Private boolInitializing As Boolean = True
    Public AccessConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0}\{1}"
    ''' <summary>
    ''' Backing store for the process log. lstProcessLog is not filled with items; it paints lines
    ''' from this list starting at the scroll bar position, and the Copy label saves this list to a
    ''' file.
    ''' </summary>
    Private ProcessLog As New List(Of String)

    ''' <summary>
    ''' Exposes the script font through lblScriptFont, so the label is the only place the font is
    ''' stored; setting the property also rewrites the label text as "name; size pt".
    ''' </summary>
    Friend Property ScriptFont As Font
        Get
            Return lblScriptFont.Font
        End Get
        Set(value As Font)
            lblScriptFont.Font = value
            lblScriptFont.Text = String.Format("{0}; {1} pt", value.Name, value.Size)
        End Set
    End Property

    Private Sub frmUtilities_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Measuring "Ty" gives a height that covers both a capital letter and a descender, so
        ' lines drawn that far apart do not overlap.
        TextHeight = CInt(lstProcessLog.CreateGraphics.MeasureString("Ty", pnlProcessLog.Font).Height)
        DoubleBuffered = True
        lblScriptFont.Text = String.Format("{0}; {1} pt", lblScriptFont.Font.Name, lblScriptFont.Font.Size)

        ' Subscribes Add2LogOutput to the ProcessText event, so text raised through that event
        ' shows up in this form's process log.
        AddHandler ProcessText, AddressOf Add2LogOutput
        ' The flag is cleared before the saved probe count is put into the up-down control, so the
        ' ValueChanged handler runs and writes that same value back to settings.
        boolInitializing = False
        updnMaxProbeCount.Value = My.Settings.MaxProbeCount
    End Sub

    Private Sub bttnEraseDBTraces_Click(sender As Object, e As EventArgs) Handles bttnEraseDBTraces.Click
        If vbOK = MsgBox("This will permanently erase trace data from your database." & vbCrLf & vbCrLf &
                         "If you have not already archived or backed up your database, be aware that the data will be unrecoverable.",
                         MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Erase Traces") Then
            ' When the "erase before" box is checked, only traces older than the chosen date are
            ' removed and the counters are recounted afterwards; otherwise every trace is removed
            ' and the counters are zeroed.
            If chkEraseBefore.Checked Then
                DeleteSomeTraces(My.Settings.ActiveDBPath, dtpEraseBefore.Value)
            Else
                TraceEraser(My.Settings.ActiveDBPath)
            End If
        End If
    End Sub

    Private Sub bttnDisplayCounters_Click(sender As Object, e As EventArgs) Handles bttnDisplayCounters.Click
        ShowTraceNumbers(My.Settings.ActiveDBPath)
    End Sub
    Private Sub bttnResetCounters_Click(sender As Object, e As EventArgs) Handles bttnResetCounters.Click
        CountTraces(My.Settings.ActiveDBPath)
    End Sub

    Private Sub bttnDBOptimize_Click(sender As Object, e As EventArgs) Handles bttnDBOptimize.Click
        ' Vacuums every .db file in the active folder one at a time, which covers the main
        ' database and every trace database, including trace files that no BaseStations row refers
        ' to.
        For Each fname As String In Directory.GetFiles(My.Settings.ActiveDBPath, "*.db")
            Call CompressAndRepairDB(fname)
        Next
    End Sub
    Private Sub bttnDBArchive_Click(sender As Object, e As EventArgs) Handles bttnDBArchive.Click
        If vbOK = MsgBox("This will erase trace data from your database." & vbCrLf & vbCrLf &
                         "Before erasing, a copy will be made and archived as a .zip file.  You can restore the archived data at a later time if you want to view historical trace sweeps.",
                         MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Archive Trace Sweeps") Then
            ' Counters are recounted quietly from the now-empty trace tables only when every file
            ' was archived and emptied without error; the "Process complete." line is written in
            ' every case, including Cancel.
            If ArchiveDatabases() Then CountTraces(My.Settings.ActiveDBPath, True)
        End If
        Add2LogOutput("Process complete.")
    End Sub
    Private Sub bttnTrimTraces_Click(sender As Object, e As EventArgs) Handles bttnTrimTraces.Click
        If vbOK = MsgBox("This will erase older trace data from your database." & vbCrLf & vbCrLf &
                         "Only trace tables that have a large number of stored traces will be affected." & vbCrLf & vbCrLf &
                         "If you have not archived or backed up your database, be aware that erased data will be unrecoverable.",
                         MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Trim Trace Sweeps") Then
            RemoveStaleTraces(Nothing)
        End If
    End Sub

    Private Sub bttnResetRegistry_Click(sender As Object, e As EventArgs) Handles bttnResetRegistry.Click
        ' Call the Reset Registry function  
        Call ResetRegistry()
    End Sub
    Private Sub bttnFactoryReset_Click(sender As Object, e As EventArgs) Handles bttnFactoryReset.Click
        If vbOK = MsgBox("This command performs a factory reset as well as deletes last saved settings, log files, " &
                         "and user files. The factory reset includes presetting parameters in all applications, " &
                         "presetting all system settings with the exception of Ethernet settings (DHCP On/Off, " &
                         "static IP, Static Gateway, Static Subnet) and time zone settings, and cleaning up all " &
                         "previous access point connections if the instrument is equipped with WiFi.",
                         MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Factory Reset") Then
            ' The "# " prefix makes the log painter draw this line in the status color.
            AddtoSCPIConsole("# Factory reset ...")
            SendSCPI(":SYSTem:DEFault:RESet:ALL", comboRSMIP.Text.Trim, 5000)
        End If
    End Sub
    Private Sub bttnResetSCPI_Click(sender As Object, e As EventArgs) Handles bttnResetSCPI.Click
        Dim Success As Boolean = ResetSCPIPort(comboRSMIP.Text.Trim)
        ' In VB, CInt(True) is -1 and CInt(False) is 0, so the index is 0 ("Success") when the
        ' reset worked and 1 ("Failed") when it did not.
        AddtoSCPIConsole(String.Format("# Sending SCPI reset ... {0}", {"Success", "Failed"}(1 + CInt(Success))))
    End Sub
    Private Sub bttnRebootRSM_Click(sender As Object, e As EventArgs) Handles bttnRebootRSM.Click
        Dim Success As Boolean = RebootMonitor(comboRSMIP.Text.Trim)
        AddtoSCPIConsole(String.Format("# Rebooting ... {0}", {"Success", "Failed"}(1 + CInt(Success))))
        ' The 60-second hint is logged only when the MAC address was found and the reboot command
        ' was sent.
        If Success Then AddtoSCPIConsole("Wait 60 seconds for instrument to reboot.")
    End Sub
    Private Sub bttnRSMTroubleshoot_Click(sender As Object, e As EventArgs) Handles bttnRSMTroubleshoot.Click
        TroubleShoot(comboRSMIP.Text.Trim)
    End Sub
    ''' <summary>
    ''' Choosing a saved address from the list triggers an immediate connection and identity check.
    ''' </summary>
    Private Sub comboRSMIP_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboRSMIP.SelectedIndexChanged
        bttnConnectStatus.PerformClick()
    End Sub
    Private Sub comboRSMIP_KeyDown(sender As Object, e As KeyEventArgs) Handles comboRSMIP.KeyDown
        ' Enter with a non-empty address runs the connection check. Any other key means the
        ' address is being edited, so the status LED goes back to off until the address is checked
        ' again.
        If e.KeyCode = Keys.Enter AndAlso comboRSMIP.Text.Trim.Length > 0 Then
            e.Handled = True
            bttnConnectStatus.PerformClick()
        Else
            bttnConnectStatus.ImageKey = "OffLED"
        End If
    End Sub
    Private Sub txtSCPIEntry_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSCPIEntry.KeyDown
        If e.KeyCode = Keys.Enter AndAlso txtSCPIEntry.Text.Trim.Length > 0 Then
            e.Handled = True
            AddtoSCPIConsole("> " & txtSCPIEntry.Text.Trim)
            ' Typed commands get a CR/LF appended before sending, and the echoed command line
            ' starts with "> " so the log draws it in the command color.
            Dim SCPIResponse As String = SendSCPI(txtSCPIEntry.Text.Trim & vbCrLf, comboRSMIP.Text, 5000)
            ' Because of Option Compare Text this comparison ignores case. Empty or
            ' whitespace-only responses, for example after a non-query command, are not logged.
            If SCPIResponse = SCPIError Then
                AddtoSCPIConsole(SCPIError)
            ElseIf SCPIResponse.Trim.Length > 0 Then
                AddtoSCPIConsole(SCPIResponse)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a .scpi text file, starting in the Documents folder, and sends each of
    ''' its lines to the analyzer at the address in the combo box.
    ''' </summary>
    Private Sub bttnSCPIScript_Click(sender As Object, e As EventArgs) Handles bttnSCPIScript.Click
        ' select an SCPI script file to process
        Dim dlg As New OpenFileDialog
        With dlg
            .CheckFileExists = True
            .DefaultExt = "scpi"
            .Filter = "SCPI Script files (*.scpi)|*.scpi"
            .FilterIndex = 1
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End With
        If dlg.ShowDialog = DialogResult.OK Then
            ProcessSCPIScript(comboRSMIP.Text.Trim, dlg.FileName)
        End If
    End Sub
    Private Function CheckFilePath(Folder As String) As Boolean
        ' True only when the folder exists and contains the main database file named by DBName.
        Return Directory.Exists(Folder) AndAlso File.Exists(Folder & "\" & DBName)
    End Function
    ''' <summary>
    ''' All-or-nothing check: if any .db file in the folder is read-only, the callers do no work on
    ''' any of the files, so a batch never ends up half processed.
    ''' </summary>
    Private Function CanWriteDBFiles(Folder As String) As Boolean
        ' If you find any read only files you can't work on them.
        Dim HasReadOnlyFiles As Boolean = False
        For Each fname As String In Directory.GetFiles(Folder, "*.db")
            Dim fi As New FileInfo(fname)
            ' Or without short-circuit keeps the loop going after the first read-only file, so
            ' every read-only file is reported to the console.
            HasReadOnlyFiles = HasReadOnlyFiles Or fi.IsReadOnly
            If fi.IsReadOnly Then Console.WriteLine(fname & vbTab & " Is Read-Only.  Cannot process.")
        Next
        Return Not HasReadOnlyFiles
    End Function
    ''' <summary>
    ''' Deletes every trace from every monitor's trace database listed in BaseStations, vacuums each
    ''' trace file, then resets all port counters and status in the main database and vacuums it
    ''' too. Nothing is done when the main file is missing or any .db file is read-only.
    ''' </summary>
    Private Sub TraceEraser(Folder As String)
        Dim db As New SQLiteConnection
        Dim tdb As New SQLiteConnection
        Dim cmd As New SQLiteCommand
        Dim cmdTDB As New SQLiteCommand
        Dim rdr As SQLiteDataReader
        Dim DBPath As String = Folder & "\" & DBName

        If Not File.Exists(DBPath) Then
            Console.WriteLine("Cannot find: " & DBPath)
            Exit Sub
        End If

        If CanWriteDBFiles(Folder) Then
            db.ConnectionString = String.Format(ConnectionString, Folder, DBName)
            If OpenDB(db) Then
                Try
                    cmd = New SQLiteCommand("SELECT BaseStationName, TracesDataBase FROM BaseStations", db)
                    rdr = cmd.ExecuteReader
                    Do While rdr.Read
                        Dim BaseStationName As String = rdr.GetString(0)
                        Dim TraceDBName As String = rdr.GetString(1)
                        Console.WriteLine(BaseStationName)
                        ' One connection object is reused for each trace database by changing its
                        ' connection string between files; it must be closed before the next loop
                        ' pass changes the string.
                        tdb.ConnectionString = String.Format(ConnectionString, Folder, TraceDBName)
                        tdb.Open()
                        cmdTDB = New SQLiteCommand("DELETE FROM Traces", tdb)
                        cmdTDB.ExecuteNonQuery()
                        tdb.Close()
                        ' VACUUM is run only after the connection is closed, so the file is
                        ' rebuilt without this method still holding it open.
                        Call CompressAndRepairDB(Folder & "\" & TraceDBName)
                    Loop
                    rdr.Close()
                    ' 2000-01-01 00:00:00 is the sentinel "never" timestamp used throughout this
                    ' file; CountTraces writes the same value when a port has no matching trace.
                    cmd = New SQLiteCommand("UPDATE Ports Set TraceCount=0, Status=0, FailRate=0, LastFail='2000-01-01 00:00:00', LastSweep='2000-01-01 00:00:00'", db)
                    cmd.ExecuteNonQuery()
                    cmd = New SQLiteCommand("UPDATE Ports Set FailRate=0", db)
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    Console.WriteLine(vbCrLf & ex.Message)
                End Try
                ' The main database is closed even after an exception inside the loop, and then
                ' vacuumed.
                db.Close()
                Call CompressAndRepairDB(DBPath)
            Else
                Call Add2LogOutput("# Failed to open database.  Possibly locked by another process.")
            End If
        Else
            Console.WriteLine("No work done. Some of the files cannot be altered.")
        End If
    End Sub
    ''' <summary>
    ''' Deletes traces older than Before from every monitor's trace database and vacuums each file,
    ''' then vacuums the main database and recounts all port counters from what is left.
    ''' </summary>
    Private Sub DeleteSomeTraces(Folder As String, Before As Date)
        Dim db As New SQLiteConnection
        Dim tdb As New SQLiteConnection
        Dim cmd As New SQLiteCommand
        Dim cmdTDB As New SQLiteCommand
        Dim rdr As SQLiteDataReader
        Dim DBPath As String = Folder & "\" & DBName

        If Not File.Exists(DBPath) Then
            Console.WriteLine("Cannot find: " & DBPath)
            Exit Sub
        End If

        If CanWriteDBFiles(Folder) Then
            db.ConnectionString = String.Format(ConnectionString, Folder, DBName)
            If OpenDB(db) Then
                Try
                    cmd = New SQLiteCommand("SELECT BaseStationName, TracesDataBase FROM BaseStations", db)
                    rdr = cmd.ExecuteReader
                    Do While rdr.Read
                        Dim BaseStationName As String = rdr.GetString(0)
                        Dim TraceDBName As String = rdr.GetString(1)
                        Add2LogOutput("Removing traces from: " & BaseStationName)
                        tdb.ConnectionString = String.Format(ConnectionString, Folder, TraceDBName)
                        tdb.Open()
                        ' The cutoff is written in invariant culture as yyyy-MM-dd HH:mm:ss and
                        ' both sides go through SQLite's julianday(), so the comparison is by time
                        ' rather than by text. For example, a cutoff of 2000-01-02 00:00:00
                        ' removes a trace stamped 2000-01-01 23:59:59.
                        cmdTDB = New SQLiteCommand("DELETE FROM Traces WHERE Julianday(TraceTime)<Julianday('" & Before.ToString("yyyy-MM-dd HH:mm:ss", cinv) & "')", tdb)
                        cmdTDB.ExecuteNonQuery()
                        tdb.Close()
                        Call CompressAndRepairDB(Folder & "\" & TraceDBName)
                    Loop
                    rdr.Close()
                Catch ex As Exception
                    Add2LogOutput("Error: " & ex.Message)
                End Try
                db.Close()
                Call CompressAndRepairDB(DBPath)
                ' Recounting after deletion keeps each port's TraceCount, FailRate and last-sweep
                ' and last-fail times consistent with the traces that are left.
                Call CountTraces(Folder)
            Else
                Call Add2LogOutput("# Failed to open database.  Possibly locked by another process.")
            End If
        Else
            Add2LogOutput("No work done. Some of the files cannot be altered.")
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the Ports counters in the main database from the actual rows in each trace
    ''' database: for each monitor and each port from 1 to MaxChannels it stores the trace count,
    ''' failure fraction, newest trace time and newest failed trace time. Quiet only suppresses the
    ''' per-monitor progress line; each UPDATE statement is always logged.
    ''' </summary>
    Private Sub CountTraces(Folder As String, Optional Quiet As Boolean = False)
        Dim db As New SQLiteConnection
        Dim tdb As New SQLiteConnection
        Dim Cmd As New SQLiteCommand
        Dim cmdTrace As New SQLiteCommand
        Dim cmdTraceTime As New SQLiteCommand
        Dim rdr, rdrTrace As SQLiteDataReader
        Dim TraceCount, TracePass As Integer
        Dim LastSweep As DateTime = DateSerial(2000, 1, 1)
        Dim LastFail As DateTime = DateSerial(2000, 1, 1)
        ' Numeric and date values are put in by text replacement in invariant format, while the
        ' monitor name is bound as @BS, so names containing quotes still work in the WHERE clause.
        Dim SQLFormat As String = "UPDATE Ports Set TraceCount=%TC%, FailRate=%FR%, LastSweep='%LS%', LastFail='%LF%' WHERE BaseStationName=@BS And PortNumber=%PN%"
        Dim DBPath As String = Folder & "\" & DBName
        If Not File.Exists(DBPath) Then
            Add2LogOutput("Cannot find: " & DBPath)
            Exit Sub
        End If
        db.ConnectionString = String.Format(ConnectionString, Folder, DBName)
        If OpenDB(db) Then
            ' Twelve ports are assumed when the Settings table has no row.
            Dim MaxChannels As Integer = 12
            Cmd = New SQLiteCommand("SELECT MaxChannels FROM Settings", db)
            rdr = Cmd.ExecuteReader
            If rdr.Read Then MaxChannels = CInt(rdr.GetValue(0))
            rdr.Close()
            Cmd = New SQLiteCommand("SELECT BaseStationName, TracesDataBase FROM BaseStations", db)
            Try
                Add2LogOutput("--- Reset Trace Counters ---")
                rdr = Cmd.ExecuteReader
                Do While rdr.Read
                    Dim BaseStationName As String = rdr.GetString(0)
                    Dim TraceDBName As String = rdr.GetString(1)
                    If Not Quiet Then Add2LogOutput("Updating trace counters in " & BaseStationName)
                    ' A monitor whose trace file is missing is skipped, so its Ports rows keep
                    ' their old values.
                    If File.Exists(Folder & "\" & TraceDBName) Then
                        tdb.ConnectionString = String.Format(ConnectionString, Folder, TraceDBName)
                        tdb.Open()
                        For PortNumber As Integer = 1 To MaxChannels
                            Dim sPN As String = PortNumber.ToString("D", cinv)
                            TraceCount = CInt(New SQLiteCommand("SELECT COUNT(*) FROM Traces WHERE PortNumber=" & sPN, tdb).ExecuteScalar)
                            ' Status=1 counts as a pass here and Status=0 as a failure in the
                            ' LastFail query below.
                            TracePass = CInt(New SQLiteCommand("SELECT COUNT(*) FROM Traces WHERE Status=1 AND PortNumber=" & sPN, tdb).ExecuteScalar)
                            rdrTrace = New SQLiteCommand("SELECT TraceTime FROM Traces WHERE PortNumber=" & sPN & " ORDER BY TraceTime DESC LIMIT 1", tdb).ExecuteReader
                            ' If the port has no traces, or the stored text does not parse as a
                            ' date, the sentinel date is used so the UPDATE always gets a valid
                            ' timestamp.
                            If Not rdrTrace.Read OrElse Not Date.TryParse(CStr(rdrTrace.GetValue(0)), LastSweep) Then LastSweep = CDate("2000-01-01 00:00:00")
                            rdrTrace.Close()
                            rdrTrace = New SQLiteCommand("SELECT TraceTime FROM Traces WHERE Status=0 AND PortNumber=" & sPN & " ORDER BY TraceTime DESC LIMIT 1", tdb).ExecuteReader
                            If Not rdrTrace.Read OrElse Not Date.TryParse(CStr(rdrTrace.GetValue(0)), LastFail) Then LastFail = CDate("2000-01-01 00:00:00")
                            rdrTrace.Close()
                            ' Check when last fail trace captured and save failure fraction

                            Dim thisSQLStatement As String = SQLFormat.Replace("%TC%", TraceCount.ToString("D", cinv))
                            If TraceCount > 0 Then
                                ' Failure fraction = (total - passes) / total with three decimals;
                                ' for example, 200 traces with 150 passes gives (200 - 150) / 200
                                ' = 0.250. A port with no traces gets 0, which avoids dividing by
                                ' zero.
                                thisSQLStatement = thisSQLStatement.Replace("%FR%", ((CDbl(TraceCount - TracePass) / CDbl(TraceCount))).ToString("F3", cinv))
                            Else
                                thisSQLStatement = thisSQLStatement.Replace("%FR%", "0")
                            End If
                            ' The dates are normalized to yyyy-MM-dd HH:mm:ss in invariant culture
                            ' so that they are stored in the same text form that the sentinel and
                            ' the julianday comparisons use.
                            thisSQLStatement = thisSQLStatement.Replace("%LS%", Date.Parse(CStr(LastSweep)).ToString("yyyy-MM-dd HH:mm:ss", cinv))
                            thisSQLStatement = thisSQLStatement.Replace("%LF%", Date.Parse(CStr(LastFail)).ToString("yyyy-MM-dd HH:mm:ss", cinv))
                            thisSQLStatement = thisSQLStatement.Replace("%PN%", PortNumber.ToString("D", cinv))
                            Call Add2LogOutput(thisSQLStatement)
                            cmdTraceTime = New SQLiteCommand(thisSQLStatement, db)
                            cmdTraceTime.Parameters.AddWithValue("@BS", BaseStationName)
                            cmdTraceTime.ExecuteNonQuery()
                        Next
                        tdb.Close()
                    End If
                Loop
                rdr.Close()
            Catch ex As Exception
                Add2LogOutput("Error:  " & ex.Message)
            End Try
            db.Close()
            Add2LogOutput("")
        Else
            Add2LogOutput("# Failed to open database.  Possibly locked by another process.")
        End If
    End Sub
    ''' <summary>
    ''' Writes a fixed-width table to the log with one row per monitor, holding the trace count for
    ''' each port plus the dates of the oldest and newest trace in that monitor's trace database.
    ''' </summary>
    Private Sub ShowTraceNumbers(Folder As String)
        Dim db As New SQLiteConnection
        Dim tdb As New SQLiteConnection
        Dim Cmd As New SQLiteCommand
        Dim cmdTraceTime As New SQLiteCommand
        Dim rdr, rdrTrace As SQLiteDataReader
        Add2LogOutput("")

        Dim DBPath As String = Folder & "\" & DBName
        If Not File.Exists(DBPath) Then
            Add2LogOutput("Cannot find: " & DBPath)
            Exit Sub
        End If
        db.ConnectionString = String.Format(ConnectionString, Folder, DBName)
        If OpenDB(db) Then
            Dim MaxChannels As Integer = 12
            Cmd = New SQLiteCommand("SELECT MaxChannels FROM Settings", db)
            rdr = Cmd.ExecuteReader
            If rdr.Read Then MaxChannels = CInt(rdr.GetValue(0))
            rdr.Close()
            Cmd = New SQLiteCommand("SELECT BaseStationName, TracesDataBase FROM BaseStations", db)
            ' The width of the dash rule is built up alongside the header: 24 for the name, 7 per
            ' port and 24 for the two date columns. With 12 ports that is 24 + 84 + 24 = 132
            ' characters.
            Dim PortWidth As Integer = 24
            Dim OutputString As String = String.Format("{0,-24}", "Monitor Name")
            For i = 1 To MaxChannels
                OutputString &= String.Format("{0,7:N0}", i)
                PortWidth += 7
            Next
            OutputString &= String.Format("{0,12}", "First")
            OutputString &= String.Format("{0,12}", "Last")
            Add2LogOutput(OutputString)
            PortWidth += 24
            Call Add2LogOutput(New String("-", PortWidth))

            Try
                rdr = Cmd.ExecuteReader
                Do While rdr.Read
                    Dim BaseStationName As String = rdr.GetString(0)
                    Dim TraceDBName As String = rdr.GetString(1)
                    ' Names are cut to 22 characters inside a 24-character column, so at least two
                    ' spaces always separate the name from the first count.
                    OutputString = String.Format("{0,-24}", BaseStationName.Substring(0, Math.Min(22, BaseStationName.Length)))
                    ' When a monitor's trace file is missing, its row is logged with only the name
                    ' and no counts or dates.
                    If File.Exists(Folder & "\" & TraceDBName) Then
                        tdb.ConnectionString = String.Format(ConnectionString, Folder, TraceDBName)
                        tdb.Open()
                        For PortNumber As Integer = 1 To MaxChannels
                            Dim TraceCount As Integer = CInt(New SQLiteCommand("SELECT COUNT(*) FROM Traces WHERE PortNumber=" & PortNumber.ToString("D", cinv), tdb).ExecuteScalar)
                            OutputString &= String.Format("{0,7:N0}", TraceCount)
                        Next

                        ' Oldest and newest are found by sorting TraceTime as text, which gives
                        ' time order for the yyyy-MM-dd HH:mm:ss form; an empty table leaves 12
                        ' blank characters so the columns stay aligned.
                        rdrTrace = New SQLiteCommand("SELECT TraceTime FROM Traces ORDER BY TraceTime ASC LIMIT 1", tdb).ExecuteReader
                        If rdrTrace.Read Then
                            OutputString &= String.Format("{0,12:d}", DateValue(rdrTrace.GetString(0)))
                        Else
                            OutputString &= New String(" ", 12)
                        End If
                        rdrTrace.Close()
                        rdrTrace = New SQLiteCommand("SELECT TraceTime FROM Traces ORDER BY TraceTime DESC LIMIT 1", tdb).ExecuteReader
                        If rdrTrace.Read Then
                            OutputString &= String.Format("{0,12:d}", DateValue(rdrTrace.GetString(0)))
                        Else
                            OutputString &= New String(" ", 12)
                        End If
                        rdrTrace.Close()
                        tdb.Close()
                    End If
                    Call Add2LogOutput(OutputString)
                Loop
                rdr.Close()
            Catch ex As Exception
                Add2LogOutput("Error:  " & ex.Message)
            End Try
            db.Close()
            Add2LogOutput("")
        Else
            Add2LogOutput("# Failed to open database.  Possibly locked by another process.")
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, deletes the user registry subtree and resets the application settings
    ''' while keeping the database folder and map file, then starts a new copy of the program and
    ''' ends this process.
    ''' </summary>
    Private Sub ResetRegistry()
        ' Display a message box    
        If vbOK = MsgBox("This will delete all user settings and restart the program with default settings." & vbCrLf & vbCrLf &
                         "Licensed options will remain." & vbCrLf & vbCrLf &
                         "Do you want to continue?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel,
                         "Reset Application Settings") Then
            ' These two values are saved before the reset, because My.Settings.Reset would
            ' otherwise set them back to their defaults and the program would lose track of its
            ' data.
            Dim DBPath As String = My.Settings.ActiveDBPath
            Dim MapFile As String = My.Settings.MapFile
            ' Passing False means no exception is thrown when the key does not exist.
            Registry.CurrentUser.DeleteSubKeyTree("Software\Vision", False)
            My.Settings.Reset()
            My.Settings.ActiveDBPath = DBPath
            My.Settings.MapFile = MapFile
            ' End stops this process right after the new copy is started, so the new copy begins
            ' with the reset settings.
            Process.Start(Application.ExecutablePath)
            End
        End If
    End Sub

    ''' <summary>
    ''' Zips every .db file in the active folder into a time-stamped archive, then empties each
    ''' trace database's Traces table, resets the main database's port counters and vacuums every
    ''' file. Returns False when any file could not be emptied or reset, and the caller only
    ''' recounts on True.
    ''' </summary>
    Private Function ArchiveDatabases() As Boolean
        Dim db As New SQLiteConnection
        Dim cmdSQLite As New SQLiteCommand
        Cursor = Cursors.WaitCursor
        Dim OKFlag As Boolean = True
        Add2LogOutput("-------------------------------------------------------------------------------------------------------")
        ' The file list is taken before the zip is created, and the zip's .zip extension does not
        ' match the *.db filter anyway, so the archive never includes itself.
        Dim DBFiles As String() = Directory.GetFiles(My.Settings.ActiveDBPath, "*.db")
        ' The 12-hour time with AM/PM and dots instead of colons makes a name that is valid on
        ' Windows and unique to the second, for example "03-07-2024 02.15.09 PM.zip".
        Dim ArchiveName As String = String.Format("{0}\{1}.zip", My.Settings.ActiveDBPath, Date.Now.ToString("MM-dd-yyyy hh.mm.ss tt"))
        Add2LogOutput("Writing database files to: " & ArchiveName)
        Using zip1 As ZipFile = New ZipFile(ArchiveName)
            For Each flNm As String In DBFiles
                Add2LogOutput("Archiving: " & flNm)
                zip1.AddFile(flNm, "")
                ' Saving after each file writes the archive as it grows, and DoEvents keeps the
                ' form painting during long runs.
                zip1.Save()
                Application.DoEvents()
            Next
        End Using
        With frmWrapper.mainProgressBar
            .Maximum = DBFiles.Count
            .Value = 0
        End With
        ' Now delete all the traces and then repair the database
        For Each flNm As String In DBFiles
            If frmWrapper.mainProgressBar.Value < frmWrapper.mainProgressBar.Maximum Then frmWrapper.mainProgressBar.Value += 1
            frmWrapper.mainProgressBar.Refresh()
            Add2LogOutput("Processing: " & vbTab & Path.GetFileName(flNm))

            ' The main database is found by its name appearing in the path. It has its Ports
            ' counters reset, while every other .db file is treated as a trace database and has
            ' all its Traces rows deleted.
            If Not flNm.Contains(DBName) Then
                Try
                    db.ConnectionString = String.Format("Data Source={0};Version=3;", flNm)
                    If OpenDB(db) Then
                        ' "ID is Not NULL" matches every row that has an ID, which for a normal
                        ' table is every row.
                        cmdSQLite = New SQLiteCommand("Delete FROM Traces Where ID is Not NULL", db)
                        cmdSQLite.ExecuteNonQuery()
                    End If
                Catch exDel As Exception
                    Add2LogOutput("Emptying data table failed: " & vbTab & Path.GetFileName(flNm) & vbTab & exDel.Message)
                    ' A failure is both shown in the log and passed to LogMessage. The loop still
                    ' goes on to the remaining files, and OKFlag records the failure for the
                    ' caller.
                    LogMessage(exDel.Message, db.Database, True)
                    OKFlag = False
                End Try
                db.Close()
            Else
                Try
                    db.ConnectionString = String.Format("Data Source={0};Version=3;", flNm)
                    If OpenDB(db) Then
                        cmdSQLite = New SQLiteCommand("UPDATE Ports Set TraceCount=0, Status=0, FailRate=0, LastFail='2000-01-01 00:00:00', LastSweep='2000-01-01 00:00:00' Where ID is Not NULL", db)
                        cmdSQLite.ExecuteNonQuery()
                        cmdSQLite = New SQLiteCommand("UPDATE Ports Set FailCount=0 Where ID is Not NULL", db)
                        cmdSQLite.ExecuteNonQuery()
                    End If
                Catch exDel As Exception
                    Add2LogOutput("Emptying data table failed: " & vbTab & Path.GetFileName(flNm) & vbTab & exDel.Message)
                    LogMessage(exDel.Message, db.Database, True)
                    OKFlag = False
                End Try
                db.Close()
            End If

            ' Vacuumed quietly after emptying, so the files shrink back after the bulk deletes.
            Call CompressAndRepairDB(flNm, True)
        Next
        If Not Directory.Exists(AppDataPath) Then Directory.CreateDirectory(AppDataPath)
        frmWrapper.mainProgressBar.Value = 0
        ' The shell's other users of the bar count to 100.
        frmWrapper.mainProgressBar.Maximum = 100
        If OKFlag Then
            Add2LogOutput("Archive complete.")
        Else
            Add2LogOutput("Archive did not complete successfully.")
        End If

        Cursor = Cursors.Default
        Return OKFlag
    End Function
    Private Sub frmUtilities_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' The flag is True only while the most recent key pressed on the form was Escape; any
        ' other key clears it.
        EscapeButton = e.KeyCode = Keys.Escape
    End Sub
    ''' <summary>
    ''' Busy-waits for the given number of milliseconds, checking a Stopwatch and pumping window
    ''' messages on each pass, so the form stays responsive while the CPU stays busy.
    ''' </summary>
    Private Sub Sleep(SleepTimeMS As Integer)
        ' sleep class using watch to get better accuracy  
        Dim swatch As New Stopwatch

        swatch.Start()
        Do
            Application.DoEvents()
        Loop While swatch.ElapsedMilliseconds < SleepTimeMS
    End Sub
#Region "Compress and repair a SQLite Database "
    ''' <summary>
    ''' Runs SQLite VACUUM on one file, which rebuilds it and gives freed pages back to the file
    ''' system. Open and vacuum failures are logged rather than thrown, and the function returns
    ''' True in every case, so callers cannot use the result to detect failure.
    ''' </summary>
    Private Function CompressAndRepairDB(Filename As String, Optional Quiet As Boolean = False) As Boolean
        Dim db As New System.Data.SQLite.SQLiteConnection
        db.ConnectionString = String.Format("Data Source={0};Version=3;", Filename)
        Try
            If OpenDB(db) Then
                Using command As SQLiteCommand = db.CreateCommand
                    command.CommandText = "vacuum"
                    command.ExecuteNonQuery()
                End Using
                db.Close()
                If Not Quiet Then Call Add2LogOutput("Database files optimized. (" & Filename & ")")
            Else
                Call Add2LogOutput("# Failed to open database.  Possibly locked by another process.")
            End If
        Catch ex As Exception
            Call Add2LogOutput("# Failed to compress database.  Possibly locked by another process.")
        End Try
        ' Dispose runs on both the success and the failure path, so the file handle is released
        ' even when VACUUM throws.
        db.Dispose()
        Return True
    End Function
#End Region
#Region "SCPI Remote Command and Status"
    ''' <summary>
    ''' Sends each line of the script file, unchanged, to the address in the combo box, echoing it
    ''' with "&gt; ". A response is logged only for lines containing "?", which is how SCPI queries
    ''' are written.
    ''' </summary>
    Private Sub ProcessSCPIScript(URL As String, Filename As String)
        If File.Exists(Filename) Then
            Dim SCPIResponse As String
            For Each ProcessText As String In File.ReadAllLines(Filename)
                Add2LogOutput("> " & ProcessText)
                SCPIResponse = SendSCPI(ProcessText, comboRSMIP.Text, 5000)
                If ProcessText.Contains("?") Then Add2LogOutput(SCPIResponse)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Success means the device answered exactly "ok" after trimming. Option Compare Text makes the
    ''' check ignore case, and an empty reply from a failed connection counts as failure.
    ''' </summary>
    Private Function ResetSCPIPort(URL As String) As Boolean
        ' Sends the SCPI reset command
        Return SendCMD(URL, "reset_scpi_connection", True).Trim = "ok"
    End Function
    ''' <summary>
    ''' Looks up the device's MAC address in the local ARP table by running arp.exe for that host,
    ''' builds a force_reboot command from it and sends it without waiting for a reply. Returns True
    ''' only when a six-part MAC was found and the command was sent.
    ''' </summary>
    Private Function RebootMonitor(URL As String) As Boolean
        Dim Success As Boolean = False
        Dim MACAddress As String = ""

        Dim RunArp As New Process
        ' Quotes inside the address are removed before it is wrapped in quotes, so the host
        ' becomes one argument to arp.exe.
        RunArp.StartInfo = New ProcessStartInfo("arp.exe", "-a """ & URL.Replace("""", "") & """")

        With RunArp
            .StartInfo.CreateNoWindow = True
            .StartInfo.UseShellExecute = False
            .StartInfo.RedirectStandardOutput = True
            .Start()
            .WaitForExit()
        End With

        ' Only output that splits into exactly five pieces is parsed: the entry row is taken from
        ' index 3, and any other shape, such as a host with no ARP entry, leaves the MAC empty.
        Dim s As String() = RunArp.StandardOutput.ReadToEnd.Split(vbCrLf)
        If s.Length = 5 Then
            Dim s1 As String = s(3).Trim
            ' Runs of spaces are collapsed to single spaces, so the row splits cleanly into IP
            ' address, MAC address and type; index 1 is the MAC in dash-separated form.
            Do While s1.IndexOf("  ") > -1
                s1 = s1.Trim.Replace("  ", " ")
            Loop
            s = s1.Split(" ")
            If s.Length > 2 Then
                s1 = s(1)
                s = s1.Split("-")
                If s.Length = 6 Then
                    ' The six octets are joined with the fixed characters shown between them and
                    ' after the last one; the result is the text that follows the force_reboot
                    ' command.
                    MACAddress = s(0) & "s" & s(1) & "y" & s(2) & "s" & s(3) & "t" & s(4) & "e" & s(5) & "m"
                    SendCMD(URL, "force_reboot," & MACAddress, False)
                    Success = True
                End If
            End If
        End If
        If MACAddress.Length > 0 Then
            Console.WriteLine("Monitor is rebooting.")
        Else
            Console.WriteLine("Could not locate MAC address of the remote monitor. Command failed.")
        End If
        Return Success
    End Function
    ''' <summary>
    ''' Pings the host twice, then asks for the device identity. If the reply does not contain the
    ''' expected manufacturer name, it tries a SCPI port reset and, if that fails, offers a reboot
    ''' by MAC address.
    ''' </summary>
    Private Sub TroubleShoot(URL As String)
        ' Debug selected unit
        AddtoSCPIConsole("# Pinging...  ")
        AddtoSCPIConsole("# Round trip: " & Sam.Ping(URL, 4000).ToString & " ms")
        AddtoSCPIConsole("# Pinging...  ")
        AddtoSCPIConsole("# Round trip: " & Sam.Ping(URL, 4000).ToString & " ms")

        Add2LogOutput("# Sending SCPI system information command ... ")
        Dim Response As String = SendSCPI("*idn?", URL, 5000)

        ' The identity check is a plain Contains on the reply, so any reply holding that
        ' manufacturer name passes; with an empty reply it falls through to the reset path.
        If Response.Contains("Anritsu") Then
            AddtoSCPIConsole("# Response:  " & Response)
            AddtoSCPIConsole("# Communication is okay.")
        Else
            AddtoSCPIConsole("# No response from unit on SCPI command port.")
            AddtoSCPIConsole("# Attempting to reset the SCPI command port ...")
            If ResetSCPIPort(URL) Then
                AddtoSCPIConsole("# Port reset succeeded. Will try connection again.")
            Else
                If vbOK = MsgBox("Failed to reset the SCPI port." & vbCr & "Do you want to try to reboot the unit?",
                                 MsgBoxStyle.OkCancel + MsgBoxStyle.Question) Then
                    If RebootMonitor(URL) Then
                        AddtoSCPIConsole("# Wait 60 seconds for unit to reboot.")
                    Else
                        AddtoSCPIConsole("# Reboot failed.")
                    End If
                End If
            End If
        End If
        AddtoSCPIConsole("# Troubleshooting finished.")
    End Sub
    ''' <summary>
    ''' SCPI console lines go through the same process log as every other message, so the prefixes
    ''' "&gt; " and "# " decide their colors.
    ''' </summary>
    Private Sub AddtoSCPIConsole(txt As String)
        Add2LogOutput(txt)
    End Sub
    ''' <summary>
    ''' Sends one NUL-terminated ASCII command over a new TCP connection to port 8001 of the host
    ''' and, when asked, reads one reply. Returns "" when no reply is requested or on any connection
    ''' or read failure, and errors are only written to the console.
    ''' </summary>
    Private Function SendCMD(URL As String, Cmd As String, wait4response As Boolean) As String
        Dim Response As String = ""
        Dim RemoteHostURL As String = URL
        Dim RemoteHostPort As Integer = 8001
        ' Any ":port" part of the address is dropped, so the command always goes to port 8001
        ' whatever port was typed.
        If URL.Contains(":") Then RemoteHostURL = URL.Substring(0, URL.IndexOf(":", StringComparison.CurrentCultureIgnoreCase))
        Console.WriteLine("Sending: '" & Cmd & "' to " & URL)
        Dim client As New TcpClient
        Dim Stream As NetworkStream
        Try
            client.Connect(RemoteHostURL, RemoteHostPort)
            Stream = client.GetStream
            If Stream.CanWrite And Stream.CanRead Then
                Dim numberOfBytesRead As Integer = 0

                Dim DataBytes() As Byte = Encoding.ASCII.GetBytes(Cmd & Chr(0))

                Stream.Write(DataBytes, 0, DataBytes.Length)

                If wait4response Then
                    ' Buffer to store the response bytes.  
                    Dim ReceiveBuffer(client.ReceiveBufferSize) As Byte
                    client.ReceiveTimeout = 5000
                    ' A single Read with a 5-second timeout returns whatever bytes have arrived,
                    ' up to the receive buffer size; NUL characters are removed so the terminator
                    ' does not end up in the returned text.
                    numberOfBytesRead = Stream.Read(ReceiveBuffer, 0, client.ReceiveBufferSize)
                    Response = Encoding.ASCII.GetString(ReceiveBuffer).Substring(0, numberOfBytesRead).Replace(Chr(0), "")
                    Console.WriteLine("Command sent to remote monitor. Response: " & Response)
                End If
            ElseIf Not Stream.CanRead Then
                Console.WriteLine("Failed to send command to the remote monitor " & URL)
                Stream.Close()
                client.Close()
            ElseIf Not Stream.CanWrite Then
                Console.WriteLine("Failed to send command to the remote monitor " & URL)
                Stream.Close()
                client.Close()
            End If
            Stream.Close()
            client.Close()
        Catch ex As Exception
            Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
        End Try
        If Not IsNothing(client) AndAlso client.Connected Then
            Stream.Close()
            client.Close()
        End If
        client = Nothing
        If Not IsNothing(Stream) Then Stream.Dispose()
        Return Response
    End Function
#End Region
    ''' <summary>
    ''' Pings the address and, if it answers, queries *IDN? and logs manufacturer, model, serial
    ''' number and firmware version, then lists the installed options with descriptions. The LED
    ''' turns green only for a reply starting with the expected manufacturer name, and a confirmed
    ''' address is added to the top of the list.
    ''' </summary>
    Private Sub bttnConnectStatus_Click(sender As Object, e As EventArgs) Handles bttnConnectStatus.Click
        Dim URL As String = comboRSMIP.Text.Trim
        Dim ResponseTime As Integer = Sam.Ping(URL, 1000)
        Add2LogOutput("")
        ' A ping result of -1 means no reply within 1000 ms.
        If ResponseTime = -1 Then
            Add2LogOutput("No response from spectrum analyzer")
            bttnConnectStatus.ImageKey = "RedLED"
        Else
            Dim LabelFont As New Font(SystemFonts.MessageBoxFont, FontStyle.Regular)
            Dim TextIDs As String() = {"Manufacturer: ", "Analyzer Model: ", "Installed Options: ",
                                       "Serial Number: ", "Firmware Version: "}
            Dim response As String = Sam.SendSCPI("*IDN?", URL, 1000).Trim
            If response.Length > 0 And response.StartsWith("Anritsu") Then
                ' *IDN? replies are comma-separated: manufacturer, model, serial number, firmware.
                ' A model such as "ABC123/XY" is cut at the slash to "ABC123", and a model with no
                ' slash is shown as it stands.
                Dim s As String() = response.Split(New Char() {","c})
                Add2LogOutput("")
                Add2LogOutput(TextIDs(0) & vbTab & s(0))
                If s(1).IndexOf("/") > 0 Then
                    Add2LogOutput(TextIDs(1) & vbTab & s(1).Substring(0, Math.Max(0, s(1).IndexOf("/"))))
                Else
                    Add2LogOutput(TextIDs(1) & vbTab & s(1))
                End If
                Add2LogOutput(TextIDs(3) & vbTab & s(2))
                Add2LogOutput(TextIDs(4) & vbTab & s(3))
                Dim OptionsDict As Dictionary(Of String, String)
                ' The option code table is chosen from the model in the identity reply: one model
                ' family uses the built-in list, and every other model has its list loaded from
                ' the device itself.
                If response.Contains("MS2710") Then
                    OptionsDict = LoadKnownOptionList()
                Else
                    OptionsDict = LoadRaptorOptions(URL)
                End If
                Dim OptionList As String() = Sam.SendSCPI(":SYSTem:OPTions?", URL, 1000).Trim.Split("/")
                Add2LogOutput("Installed Options")
                For Each option_code As String In OptionList
                    ' A code shorter than four characters gets one leading zero, for example "25"
                    ' becomes "025". Codes not in the table are listed as Unknown only when they
                    ' are longer than two characters, so empty fragments from the split are
                    ' skipped.
                    If option_code.Length < 4 Then option_code = "0" & option_code
                    If OptionsDict.ContainsKey(option_code) Then
                        Add2LogOutput(String.Format("{0}{1}{2}:{3}{4}", ChrW(&H1F), vbTab, option_code, vbTab, OptionsDict.Item(option_code)))
                    ElseIf option_code.Length > 2 Then
                        Add2LogOutput(String.Format("{0}{1}{2}:{3}Unknown", ChrW(&H1F), vbTab, option_code, vbTab))
                    End If
                Next
                bttnConnectStatus.ImageKey = "GreenLED"
                ' FindString matches by prefix and ignores case, so the address is inserted only
                ' when no existing entry starts with it.
                If comboRSMIP.FindString(URL) < 0 Then comboRSMIP.Items.Insert(0, URL)
            Else
                Add2LogOutput("No response from spectrum analyzer")
                bttnConnectStatus.ImageKey = "RedLED"
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler draws the same outline around every settings panel listed in its Handles clause.
    ''' </summary>
    Private Sub Panels_Paint(sender As Object, e As PaintEventArgs) Handles pnlProcessLog.Paint, pnlGPSCoords.Paint, pnlAppSettings.Paint, pnlScriptFont.Paint,
        pnlSCPIPanel.Paint, pnlPreferredBrowser.Paint, pnlAcquisition.Paint, pnlScreenshotOptions.Paint, pnlMaximumProbeCount.Paint
        Call OutlinePanel(e.Graphics, sender, 0, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Lets the user pick the script font; the label holds the chosen font, which is what the
    ''' ScriptFont property returns.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        FontDialog1.Font = lblScriptFont.Font
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            lblScriptFont.Font = FontDialog1.Font
            lblScriptFont.Text = String.Format("{0}; {1} pt", FontDialog1.Font.Name, FontDialog1.Font.Size)
        End If
    End Sub

    Private Sub radioDegMinSec_CheckedChanged(sender As Object, e As EventArgs) Handles radioDegrees.CheckedChanged, radioDegMinSec.CheckedChanged
        ' Both radio buttons share this handler, so the setting always follows the
        ' Degrees/Minutes/Seconds button whichever button raised the event.
        My.Settings.DegMinSec = radioDegMinSec.Checked
    End Sub

    Private Sub radioScreenShotClipboard_CheckedChanged(sender As Object, e As EventArgs) Handles radioScreenShotBoth.CheckedChanged, radioScreenShotDiskFile.CheckedChanged, radioScreenShotClipboard.CheckedChanged
        ' Screenshot destination codes: 0 means clipboard, 1 means disk file and 2 means both.
        If radioScreenShotClipboard.Checked Then My.Settings.ScreenShotDestination = 0
        If radioScreenShotDiskFile.Checked Then My.Settings.ScreenShotDestination = 1
        If radioScreenShotBoth.Checked Then My.Settings.ScreenShotDestination = 2
    End Sub
    Private Sub bttnSetScreenShotFolder_Click(sender As Object, e As EventArgs) Handles bttnSetScreenShotFolder.Click
        Dim dlg As New FolderBrowserDialog
        With dlg
            .Description = "Enter location for saving screen shot images"
            .RootFolder = Environment.SpecialFolder.MyComputer
            Dim PersonalPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            ' The dialog opens on the current screenshot folder if it still exists, otherwise on
            ' the Pictures folder.
            If Directory.Exists(lblScreenShotFolder.Text) Then
                .SelectedPath = lblScreenShotFolder.Text
            Else
                .SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
            End If
        End With
        If dlg.ShowDialog = DialogResult.OK Then
            lblScreenShotFolder.Text = dlg.SelectedPath
            My.Settings.ScreenShotFolder = lblScreenShotFolder.Text
        End If
    End Sub

    ''' <summary>
    ''' The browser list is rebuilt each time the form is activated, so browsers installed while it
    ''' was closed appear. Entries containing IEXPLORE are left out, and the saved executable is
    ''' shown by its display name.
    ''' </summary>
    Private Sub frmUtilities_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        comboPreferredWebBrowser.Items.Clear()
        For Each sBrowser As String In Sam.GetBrowserList()
            If Not sBrowser.Contains("IEXPLORE") Then comboPreferredWebBrowser.Items.Add(sBrowser)
        Next
        comboPreferredWebBrowser.Text = Sam.GetBrowserName(My.Settings.PreferedBrowser)
    End Sub

    Private Sub comboPreferredWebBrowser_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboPreferredWebBrowser.SelectedIndexChanged
        ' The setting stores the executable found for the display name, not the name shown in the
        ' box.
        My.Settings.PreferedBrowser = Sam.GetBrowserEXE(sender.text)
    End Sub

    Private Sub lblButton_MouseEnter(sender As Object, e As EventArgs) Handles lblClearButton.MouseEnter, lblCopyButton.MouseEnter
        ' Hover, pressed and released shades give the Clear and Copy labels button-like feedback.
        DirectCast(sender, Label).BackColor = Color.FromArgb(56, 173, 140)
    End Sub
    Private Sub lblButton_MouseLeave(sender As Object, e As EventArgs) Handles lblClearButton.MouseLeave, lblCopyButton.MouseLeave
        DirectCast(sender, Label).BackColor = Color.FromArgb(43, 153, 122)
    End Sub
    ''' <summary>
    ''' The action runs on mouse down rather than click: the Copy label saves the whole log to a
    ''' .log file, and the Clear label empties the log and resets the scroll range.
    ''' </summary>
    Private Sub lblButton_MouseDown(sender As Object, e As MouseEventArgs) Handles lblClearButton.MouseDown, lblCopyButton.MouseDown
        DirectCast(sender, Label).BackColor = Color.FromArgb(30, 133, 110)
        If sender.Equals(lblCopyButton) Then
            Dim dlg As New SaveFileDialog()
            With dlg
                .DefaultExt = ".log"
                .Filter = "Log files|*.log"
                .FilterIndex = 1
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                .Title = "Enter file name for save"
                .OverwritePrompt = True
                If .ShowDialog = DialogResult.OK Then
                    Using sw As New StreamWriter(.FileName, False)
                        For Each sLine As String In ProcessLog
                            sw.WriteLine(sLine)
                        Next
                    End Using
                End If
            End With
            Add2LogOutput("# Process log saved to: " & dlg.FileName)
        ElseIf sender.Equals(lblClearButton) Then
            ProcessLog.Clear()
            ' Value is reset before Maximum, so it is never above the new maximum when the range
            ' shrinks to zero.
            VScrollBar1.Value = 0
            VScrollBar1.Maximum = 0
            lstProcessLog.Invalidate()
        End If
    End Sub
    Private Sub lblButton_MouseUp(sender As Object, e As MouseEventArgs) Handles lblClearButton.MouseUp, lblCopyButton.MouseUp
        DirectCast(sender, Label).BackColor = Color.FromArgb(56, 173, 140)
    End Sub
    ''' <summary>
    ''' Appends a line and scrolls to the end. The scroll maximum is the number of lines that do not
    ''' fit; for example, 50 lines in a 240-pixel box with 12-pixel lines show 20 at a time, giving
    ''' 50 - 20 = 30, and setting Value to 30 shows the last 20 lines.
    ''' </summary>
    Private Sub Add2LogOutput(ByVal str As String)
        ProcessLog.Add(str)
        VScrollBar1.Maximum = Math.Max(0, ProcessLog.Count - lstProcessLog.Height \ TextHeight)
        VScrollBar1.Value = VScrollBar1.Maximum
        lstProcessLog.Invalidate()
    End Sub
    Private Sub lstProcessLog_Paint(sender As Object, e As PaintEventArgs) Handles lstProcessLog.Paint
        Dim yPos As Integer = 2
        ' Line height is measured again on each paint, so a font change is picked up before the
        ' next scroll range is worked out.
        TextHeight = CInt(lstProcessLog.CreateGraphics.MeasureString("Ty", pnlProcessLog.Font).Height)
        For i As Integer = VScrollBar1.Value To ProcessLog.Count - 1
            ' Line color comes from the prefix: "> " commands are yellow, "# " status lines pale
            ' goldenrod, "Error:" lines red and everything else white.
            If ProcessLog(i).StartsWith(">") Then
                e.Graphics.DrawString(ProcessLog(i), pnlProcessLog.Font, Brushes.Yellow, 6, yPos)
            ElseIf ProcessLog(i).StartsWith("# ") Then
                e.Graphics.DrawString(ProcessLog(i), pnlProcessLog.Font, Brushes.PaleGoldenrod, 6, yPos)
            ElseIf ProcessLog(i).StartsWith("Error:") Then
                e.Graphics.DrawString(ProcessLog(i), pnlProcessLog.Font, Brushes.Red, 6, yPos)
            Else
                e.Graphics.DrawString(ProcessLog(i), pnlProcessLog.Font, Brushes.White, 6, yPos)
            End If
            yPos += TextHeight
            ' Drawing stops as soon as a line would start below the visible area, so each paint
            ' costs the same however long the log grows.
            If yPos > lstProcessLog.Height Then Exit For
        Next
    End Sub

    Private Sub VScrollBar1_Scroll(sender As Object, e As ScrollEventArgs) Handles VScrollBar1.Scroll
        lstProcessLog.Invalidate()
    End Sub
    Private Sub lstProcessLog_MouseWheel(sender As Object, e As MouseEventArgs) Handles lstProcessLog.MouseWheel
        ' Each wheel notch moves three lines: a delta of +120 with a 120 notch size moves Value up
        ' by 3. The result is clamped to the scroll bar's range before it is assigned.
        VScrollBar1.Value = CInt(Math.Max(Math.Min(VScrollBar1.Value - CDbl(3 * e.Delta) / MouseDelta, VScrollBar1.Maximum), VScrollBar1.Minimum))
        lstProcessLog.Invalidate()
    End Sub

    Private Sub chkEraseBefore_CheckedChanged(sender As Object, e As EventArgs) Handles chkEraseBefore.CheckedChanged
        ' The date picker can only be used while the "erase before" option is checked.
        dtpEraseBefore.Enabled = chkEraseBefore.Checked
    End Sub

    ' Try to fix a locked database.
    Private Sub bttnFixLockedDatabase_Click(sender As Object, e As EventArgs) Handles bttnFixLockedDatabase.Click
        ' Does nothing unless sqlite3.exe sits in the startup folder.
        Dim SQLite3PackageFN As String = StartUpPath & "\sqlite3.exe"
        If File.Exists(SQLite3PackageFN) Then
            Dim sqlstatements As String = ""
            Dim DBFiles As String() = Directory.GetFiles(My.Settings.ActiveDBPath, "*.db")
            For Each fname As String In DBFiles
                ' Builds a script for the sqlite3 command-line tool that opens each .db file with
                ' a 500 ms busy timeout and then exits; backslashes are doubled because the tool
                ' treats backslash as an escape inside quoted arguments.
                sqlstatements &= String.Format(".open ""{0}""{1}", fname.Replace("\", "\\"), vbCrLf)
                sqlstatements &= ".timeout 500" & vbCrLf
            Next
            sqlstatements &= ".exit 1" & vbCrLf
            Dim batchfile As String = Path.GetTempFileName
            File.WriteAllText(batchfile, sqlstatements)
            Using cmdProcess As Process = New Process
                cmdProcess.StartInfo.FileName = SQLite3PackageFN
                cmdProcess.StartInfo.Arguments = "-cmd "".read " & batchfile.Replace("\", "\\") & """"
                cmdProcess.StartInfo.UseShellExecute = False
                cmdProcess.StartInfo.CreateNoWindow = True
                cmdProcess.Start()
                ' The tool gets at most three seconds; the script file is deleted afterwards
                ' whether or not it has finished.
                cmdProcess.WaitForExit(3000)
            End Using
            File.Delete(batchfile)
            Dim PossibleLock As Boolean = False
            Dim testdb As New SQLiteConnection
            For Each fname As String In DBFiles
                Add2LogOutput("Unlocking " & fname)
                Try
                    testdb.ConnectionString = String.Format(TraceConnectionString, fname)
                    ' Each file is tested by opening it with this program's own SQLite connection,
                    ' and a file that fails to open or throws is reported as still locked.
                    If OpenDB(testdb) Then
                        testdb.Close()
                    Else
                        Add2LogOutput(fname & " is still locked.")
                        PossibleLock = True
                    End If
                Catch
                    Add2LogOutput(fname & " is still locked.")
                    PossibleLock = True
                End Try
            Next
            testdb.Dispose()
            If PossibleLock Then
                If vbYes = MsgBox("The database is still locked." & vbCrLf & vbCrLf &
                        "When a database lock will not release, it is sometimes necessary to clone the database. " &
                        "Using the new database, you can continue collecting and viewing trace data." & vbCrLf & vbCrLf &
                        "Would you like Vision to clone the database and switch to using the new copy?",
                        MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Locked Database") Then
                    ' The clone goes into an "Unlocked" subfolder of the active folder, and
                    ' File.Copy with True overwrites any earlier clone there.
                    Dim NewPath As String = My.Settings.ActiveDBPath & "\Unlocked"
                    Directory.CreateDirectory(NewPath)
                    For Each fname As String In DBFiles
                        File.Copy(fname, NewPath & "\" & Path.GetFileName(fname), True)
                    Next
                    Pause(1)
                    ' The new main database path is built with a fixed file name rather than
                    ' DBName, and ShowMonitor is False.
                    RaiseEvent LoadNewDatabase(NewPath & "\BaseStationMonitor.db", False)
                End If
            End If
            Add2LogOutput("Process complete.")
        End If
    End Sub

    Private Sub updnMaxProbeCount_ValueChanged(sender As Object, e As EventArgs) Handles updnMaxProbeCount.ValueChanged
        ' Only changes made after Load reach the setting; setting the control during
        ' initialization does not.
        If Not boolInitializing Then My.Settings.MaxProbeCount = Convert.ToInt32(updnMaxProbeCount.Value)
    End Sub

    ''' <summary>
    ''' Writes a fixed reference table of the widest span and the sweep time at each standard RBW
    ''' for the supported analyzer models; nothing is read from the devices or the database.
    ''' </summary>
    Private Sub bttnSweepTimeTable_Click(sender As Object, e As EventArgs) Handles bttnSweepTimeTable.Click
        Add2LogOutput("┌──────────┬───────────────────────────────────────────────────┬────────────────────────────────┐")
        Add2LogOutput("│          │ Maximum span and sweep time at each standard RBW  │ The limits shown are in place  │")
        Add2LogOutput("│          ├─────────────────────────┬─────────────────────────┤ to keep the sweep times down   │")
        Add2LogOutput("│   RBW    │         MS2710xA        │    MS2090A / MS27201A   │ to manageable rates.           │")
        Add2LogOutput("│          ├────────────┬────────────┼────────────┬────────────┤                                │")
        Add2LogOutput("│          │     Span   │ Sweep Time │     Span   │ Sweep Time │ The typical Span/RBW value is  │")
        Add2LogOutput("├──────────┼────────────┴────────────┼────────────┼────────────┤ 100 to 1000, increasing as     │")
        Add2LogOutput("│    1 Hz  │       unsupported       │  10.00 kHz │  37.5 sec. │ more display points are used.  │")
        Add2LogOutput("│    3 Hz  │       unsupported       │  30.00 kHz │  13.7 sec. │                                │")
        Add2LogOutput("│   10 Hz  │     40 kHz │   6.7 sec  │  100.0 kHz │   5.5 sec. │ A lower RBW will increase the  │")
        Add2LogOutput("│   30 Hz  │    379 kHz │   4.9 sec. │   1.20 MHz │   4.7 sec. │ frequency resolution, but is   │")
        Add2LogOutput("│  100 Hz  │   2.25 MHz │   4.0 sec. │   10.0 MHz │   4.6 sec. │ slower.  Nothing is gained     │")
        Add2LogOutput("│  300 Hz  │  28.50 MHz │   3.8 sec. │   45.5 MHz │   3.9 sec. │ if the Span/RBW value is above │")
        Add2LogOutput("│   1 kHz  │  225.0 MHz │   4.3 sec. │  270.0 MHz │   2.9 sec. │ the display point count.       │")
        Add2LogOutput("│   3 kHz  │  2.854 GHz │   4.5 sec. │  1.000 GHz │   3.8 sec. │                                │")
        Add2LogOutput("│  10 kHz  │      --    │     --     │  4.350 GHz │   3.0 sec. │ Vision allows a wide enough    │")
        Add2LogOutput("│  30 kHz  │      --    │     --     │ 17.450 GHz │   3.0 sec. │ span to get maximum resolution │")
        Add2LogOutput("├──────────┴────────────┴────────────┴────────────┴────────────┤ at the highest number of       │")
        Add2LogOutput("│ Higher RBWs support the maximum span for each instrument.    │ display points for each RBW.   │")
        Add2LogOutput("│ All values shown assume an RBW/VBW ratio of around 3.        │                                │")
        Add2LogOutput("└──────────────────────────────────────────────────────────────┴────────────────────────────────┘")
    End Sub

    ''' <summary>
    ''' For each monitor it pings the device, reads its model from *IDN?, estimates each port's
    ''' sweep time from that port's stored settings and logs one row per monitor with a total.
    ''' Unreachable monitors are shown with model "???" and still get estimates.
    ''' </summary>
    Private Sub bttnDisplaySweepTimes_Click(sender As Object, e As EventArgs) Handles bttnDisplaySweepTimes.Click
        Dim db As New SQLiteConnection
        Dim tdb As New SQLiteConnection
        Dim Cmd As New SQLiteCommand
        Dim cmdTraceTime As New SQLiteCommand
        Dim rdr, rdrTrace As SQLiteDataReader
        Dim SQLFormat As String = "SELECT StartFrequency, StopFrequency, RBW, VBW, TracePoints, TraceMode, Averaging FROM Ports WHERE BaseStationName=@BS AND PortNumber={0}"
        Dim dbl As Double
#Region "Identify port RBW and type"
        Dim Type As String = "???"
        Dim ShowUnknownType As Boolean = False
#End Region
        Add2LogOutput("")

        Dim DBPath As String = My.Settings.ActiveDBPath & "\" & DBName
        If Not File.Exists(DBPath) Then
            Add2LogOutput("Cannot find: " & DBPath)
            Exit Sub
        End If
        db.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
        If OpenDB(db) Then
            Dim MaxChannels As Integer = 12
            Cmd = New SQLiteCommand("SELECT MaxChannels FROM Settings", db)
            rdr = Cmd.ExecuteReader
            If rdr.Read Then MaxChannels = CInt(rdr.GetValue(0))
            rdr.Close()
            Cmd = New SQLiteCommand("SELECT BaseStationName, URL FROM BaseStations", db)
            ' 24 name + 12 model = 36 to start, plus 7 per port and 12 for the total; with 12
            ' ports that is 36 + 84 + 12 = 132.
            Dim PortWidth As Integer = 36 ' 24 with 12 column spacing
            Dim OutputString As String = String.Format("{0,-24}{1,-12}", "Monitor Name", "Model")
            For i = 1 To MaxChannels
                OutputString &= String.Format("{0,7:N0}", i)
                PortWidth += 7
            Next
            OutputString &= String.Format("{0,12}", "Total")
            Add2LogOutput(OutputString)
            PortWidth += 12
            Call Add2LogOutput(New String("-", PortWidth))

            Try
                rdr = Cmd.ExecuteReader
                Do While rdr.Read
                    Dim BaseStationName As String = rdr.GetString(0)
                    Dim URL As String = rdr.GetString(1)
                    Type = "???"

                    ' Unreachable devices keep "???" as their model, which is passed to the
                    ' estimator as the type; the footer line explains this whenever any row shows
                    ' "???".
                    If Ping(URL, 3000) >= 0 Then
                        Dim response As String = SendSCPI("*IDN?", URL, 5000)
                        If response.Contains("Anritsu") Then
                            ' Slashes are turned into commas before splitting, so field 1 is the
                            ' bare model; for example, "X,ABC123/XY,..." gives "ABC123".
                            Type = response.Replace("/", ",").Split(New Char() {","c})(1)
                        End If
                    End If
                    ShowUnknownType = ShowUnknownType OrElse Type = "???"

                    OutputString = String.Format("{0,-24}{1,-12}", BaseStationName.Substring(0, Math.Min(22, BaseStationName.Length)), Type)
                    Dim AllChannelSweepTime As Double = 0
                    For PortNumber As Integer = 1 To MaxChannels
                        cmdTraceTime = New SQLiteCommand(String.Format(SQLFormat, PortNumber.ToString("D",
                                                         System.Globalization.CultureInfo.InvariantCulture)), db)
                        cmdTraceTime.Parameters.AddWithValue("@BS", BaseStationName)
                        rdrTrace = cmdTraceTime.ExecuteReader
                        If rdrTrace.Read Then
                            ' 0:  StartFrequency, double
                            ' 1:  StopFrequency, double
                            ' 2:  RBW, Integer
                            ' 3:  VBW, integer
                            ' 4:  Tracepoints, integer
                            ' 5:  TraceMode, Integer
                            ' 6:  Averaging, integer
                            Dim Span As Long = CLng(rdrTrace.GetDouble(1) - rdrTrace.GetDouble(0))
                            Dim RBW As Long = CLng(rdrTrace.GetDouble(2))
                            Dim VBW As Long = CLng(rdrTrace.GetDouble(3))
                            Dim Tracepoints As Integer = CInt(rdrTrace.GetInt64(4))
                            Dim TraceMode As Integer = CInt(rdrTrace.GetInt64(5))
                            Dim Averaging As Integer = CInt(rdrTrace.GetInt64(6))
                            ' The estimate is in milliseconds and is divided by 1000 for display
                            ' in seconds; the total adds these seconds over all ports that have
                            ' settings.
                            dbl = GetEstimatedSweepTimeMS(Span, RBW, VBW, TraceMode, Averaging, Type) / 1000

                            AllChannelSweepTime += dbl
                            ' Decimals are reduced as the value grows, so each cell stays about 7
                            ' characters wide: 4.57 prints as "   4.57", 123.4 as "  123.4" and
                            ' 1500 as "   1500".
                            If dbl < 100 Then
                                OutputString &= String.Format("{0,7:F2}", dbl)
                            ElseIf dbl < 1000 Then
                                OutputString &= String.Format("{0,7:F1}", dbl)
                            Else
                                OutputString &= String.Format("{0,7:F0}", dbl)
                            End If
                        Else
                            ' A port with no Ports row for this monitor gets a dash placeholder of
                            ' the same 7-character width, so later columns stay aligned.
                            OutputString &= "  ---  "
                        End If
                    Next
                    OutputString &= String.Format("{0,12:F2}", AllChannelSweepTime)
                    Call Add2LogOutput(OutputString)
                Loop
                rdr.Close()
            Catch ex As Exception
                Call Add2LogOutput("Error:  " & ex.Message)
            End Try
            db.Close()
            Call Add2LogOutput(New String("-", PortWidth))
            Call Add2LogOutput(" * Sweep times are estimates only, and are shown in seconds.  Listed times do not include network overhead.")
            If ShowUnknownType Then _
                Call Add2LogOutput(" * If Model shows as '???', the remote monitor did not respond, and the most conservative estimates are shown.")
            Add2LogOutput("")
        Else
            Add2LogOutput("# Failed to open database.  Possibly locked by another process.")
        End If
    End Sub

    ''' <summary>
    ''' Matches the shape of Add2LogOutput: one String argument and no return value.
    ''' </summary>
    Private Delegate Sub SetProcessTextDelegate(str As String)
End Class
