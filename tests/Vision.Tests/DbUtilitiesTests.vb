Imports System.Data.SQLite
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports Ionic.Zip
Imports Vision
Imports Xunit

' DB Utilities (frmUtilities), shown as the shell shows it, on a database folder of one monitor
' (Hill, two channels) that is the active database; its buttons are pressed and their message
' boxes answered. The monitor console and the sweep times talk to the program's simulator.
Public Class DbUtilitiesTests
    Implements IDisposable

    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "v4ut" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Utilities As New frmUtilities
    Private ReadOnly ActiveBefore As String = Vision.My.MySettings.Default.ActiveDBPath
    Private Sim As clsSimulator
    Private SimIndex As Integer

    Public Sub New()
        Directory.CreateDirectory(Folder)
        MonitorUi.Exec(Path.Combine(Folder, "BaseStationMonitor.db"),
             "CREATE TABLE BaseStations (ID INTEGER PRIMARY KEY, BaseStationName TEXT, TracesDataBase TEXT, URL TEXT)",
             "CREATE TABLE Settings (TimeFrame INTEGER, MaxChannels INTEGER, Ping INTEGER, Version INTEGER, DoAutoCorrect INTEGER)",
             "CREATE TABLE Ports (ID INTEGER PRIMARY KEY, BaseStationName TEXT, PortNumber INTEGER, TraceCount INTEGER, LastSweep TEXT, LastFail TEXT, Status INTEGER, FailRate REAL, " &
                "StartFrequency REAL, StopFrequency REAL, RBW REAL, VBW REAL, TracePoints INTEGER, TraceMode INTEGER, Averaging INTEGER, FailCount INTEGER)",
             "INSERT INTO BaseStations (BaseStationName, TracesDataBase) VALUES ('Hill', 'Hill.db')",
             "INSERT INTO Settings VALUES (4, 2, 1, 7, 1)",
             "INSERT INTO Ports VALUES (1, 'Hill', 1, 99, '1/1/2000', '1/1/2000', 0, 0.9, 100000000, 110000000, 1000, 300, 551, 0, 1, 4)",
             "INSERT INTO Ports VALUES (2, 'Hill', 2, 99, '1/1/2000', '1/1/2000', 0, 0.9, 400000000, 401000000, 100, 30, 551, 3, 2, 4)")
        ' Status 1 is a pass.
        MonitorUi.Exec(Path.Combine(Folder, "Hill.db"),
             "CREATE TABLE Traces (ID INTEGER PRIMARY KEY, PortNumber INTEGER, BaseStationName TEXT, TraceTime TEXT, Status INTEGER, TraceData TEXT)",
             "INSERT INTO Traces (PortNumber, TraceTime, Status) VALUES (1, '2024-01-10 08:00:00', 1)",
             "INSERT INTO Traces (PortNumber, TraceTime, Status) VALUES (1, '2024-02-10 08:00:00', 0)",
             "INSERT INTO Traces (PortNumber, TraceTime, Status) VALUES (1, '2024-03-01 08:00:00', 1)",
             "INSERT INTO Traces (PortNumber, TraceTime, Status) VALUES (1, '2024-03-05 09:30:00', 0)",
             "INSERT INTO Traces (PortNumber, TraceTime, Status) VALUES (1, '2024-03-07 10:00:00', 1)",
             "INSERT INTO Traces (PortNumber, TraceTime, Status) VALUES (2, '2024-01-20 08:00:00', 0)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Utilities.Dispose()
        Vision.My.MySettings.Default.ActiveDBPath = ActiveBefore
        If Sim IsNot Nothing Then
            Sim.Close()
            PortStatus(SimIndex) = False
        End If
        SQLiteConnection.ClearAllPools()
        Directory.Delete(Folder, True)
    End Sub

    ' The form as the shell opens it, on this folder as the active database.
    Private Sub Open()
        Vision.My.MySettings.Default.ActiveDBPath = Folder
        Utilities.Show()
    End Sub

    Private ReadOnly Property Log As List(Of String)
        Get
            Return CType(GetOn(Utilities, "ProcessLog"), List(Of String))
        End Get
    End Property

    ' Runs Action while a timer on this thread presses Button on each message box it shows.
    Friend Shared Sub Answer(button As String, action As Action)
        Using t As New Timer With {.Interval = 150}
            AddHandler t.Tick, Sub()
                                   For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.GetType().FullName.Contains("MessageBox")).ToList()
                                       DialogAnswers.AllControls(box).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
    End Sub

    ' A simulated monitor on the first free port of the simulator's range; Hill points at it.
    Private Function StartSimulator() As String
        SimIndex = Enumerable.Range(0, 24).First(Function(i) ViewerLocatorTests.Free(9001 + i))
        Sim = New clsSimulator
        Sim.Initialize(9001 + SimIndex)
        PortStatus(SimIndex) = True
        Dim url As String = "127.0.0.1:" & (9001 + SimIndex)
        MonitorUi.Exec(Path.Combine(Folder, "BaseStationMonitor.db"), "UPDATE BaseStations SET URL='" & url & "'")
        Return url
    End Function

    Private Function Port(n As Integer) As Object()
        Using con As New SQLiteConnection("Data Source=" & Path.Combine(Folder, "BaseStationMonitor.db") & ";Version=3;")
            con.Open()
            Using cmd As New SQLiteCommand("SELECT TraceCount, FailRate, LastSweep, LastFail FROM Ports WHERE PortNumber=" & n, con), r = cmd.ExecuteReader
                r.Read()
                Return {r.GetInt64(0), r.GetDouble(1), r.GetString(2), r.GetString(3)}
            End Using
        End Using
    End Function

    Private Function Traces(Optional db As String = Nothing) As Long
        Using con As New SQLiteConnection("Data Source=" & If(db, Path.Combine(Folder, "Hill.db")) & ";Version=3;")
            con.Open()
            Return CLng(New SQLiteCommand("SELECT COUNT(*) FROM Traces", con).ExecuteScalar)
        End Using
    End Function

    Private Sub Run(name As String, ParamArray args() As Object)
        GetType(frmUtilities).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Utilities, args)
    End Sub

    ' Traces older than the date go; the counters then describe what is left: the count, the share
    ' of traces that did not pass, the newest trace and the newest failed one (both written as
    ' yyyy-MM-dd HH:mm:ss, as Acquire writes them, so that MAX(LastFail) finds a station's latest).
    <Fact>
    Public Sub EraseBeforeDateKeepsNewerTracesAndRecountsThePorts()
        Run("DeleteSomeTraces", Folder, New Date(2024, 3, 1, 8, 0, 0))
        Assert.Equal(3L, Traces())
        Dim p1 = Port(1)
        Assert.Equal(3L, p1(0))
        Assert.Equal(0.333, CDbl(p1(1)), 3)
        Assert.Equal("2024-03-07 10:00:00", p1(2))
        Assert.Equal("2024-03-05 09:30:00", p1(3))
        ' A port left without traces counts nothing and dates back to 2000-01-01.
        Assert.Equal({CObj(0L), CObj(0.0), CObj("2000-01-01 00:00:00")}, Port(2).Take(3).ToArray)
    End Sub

    ' Optimize vacuums every database of the folder: the pages freed by deleted rows are gone.
    <Fact>
    Public Sub OptimizeVacuumsEveryDatabase()
        Dim files = {"BaseStationMonitor.db", "Hill.db"}.Select(Function(f) Path.Combine(Folder, f)).ToList()
        For Each db In files
            MonitorUi.Exec(db, "CREATE TABLE Junk (X TEXT)", "INSERT INTO Junk VALUES (zeroblob(200000))", "DROP TABLE Junk")
        Next
        Open()
        Utilities.bttnDBOptimize.PerformClick()
        For Each db In files
            Using con As New SQLiteConnection("Data Source=" & db & ";Version=3;")
                con.Open()
                Assert.Equal(0L, New SQLiteCommand("PRAGMA freelist_count", con).ExecuteScalar())
            End Using
        Next
    End Sub

    ' Archive zips every database of the folder beside them, then empties the traces and zeroes
    ' the counters.
    <Fact>
    Public Sub ArchiveZipsTheDatabasesThenEmptiesTheTraces()
        Dim shell As frmWrapper = Global.Vision.My.MyProject.Forms.frmWrapper
        shell.mainProgressBar = shell.pbarWrapperProgress
        Open()
        Answer("OK", Sub() Utilities.bttnDBArchive.PerformClick())
        Dim zip As String = Directory.GetFiles(Folder, "*.zip").Single()
        Using z = ZipFile.Read(zip)
            Assert.Equal({"BaseStationMonitor.db", "Hill.db"}, z.EntryFileNames.OrderBy(Function(n) n).ToArray())
        End Using
        Assert.Equal(0L, Traces())
        Assert.Equal(0L, Port(1)(0))
        Assert.Contains("Archive complete.", Log)
        ' The shell's bar counts to 100 again for its other users (the Demod Viewer sets 100).
        Assert.Equal(100, shell.mainProgressBar.Maximum)
    End Sub

    ' Trim keeps the newest 7500 traces (three quarters of 10000) of each channel and counts them.
    <Fact>
    Public Sub TrimKeepsTheNewestTracesOfAFullChannel()
        MonitorUi.Exec(Path.Combine(Folder, "Hill.db"),
             "WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 7600) INSERT INTO Traces (PortNumber, TraceTime, Status) SELECT 1, '2024-04-01 00:00:00', 1 FROM n")
        Open()
        Answer("OK", Sub() Utilities.bttnTrimTraces.PerformClick())
        Using con As New SQLiteConnection("Data Source=" & Path.Combine(Folder, "Hill.db") & ";Version=3;")
            con.Open()
            ' Port 1 held 5 + 7600 traces; the 105 oldest (IDs 1-5 and 7-106) go. Port 2 keeps its one.
            Assert.Equal(7500L, New SQLiteCommand("SELECT COUNT(*) FROM Traces WHERE PortNumber=1", con).ExecuteScalar())
            Assert.Equal(107L, New SQLiteCommand("SELECT MIN(ID) FROM Traces WHERE PortNumber=1", con).ExecuteScalar())
            Assert.Equal(1L, New SQLiteCommand("SELECT COUNT(*) FROM Traces WHERE PortNumber=2", con).ExecuteScalar())
        End Using
        Assert.Equal(7500L, Port(1)(0))
        Assert.Equal(1L, Port(2)(0))
    End Sub

    ' Fix a locked database: a database another connection holds locked is reported; answering
    ' Yes clones the folder into Unlocked and switches to the clone. sqlite3.exe beside the program
    ' is Debian's sqlite3, as the README has it.
    <Fact>
    Public Sub LockedDatabaseIsClonedAndTheCloneOpened()
        Dim sqlite3 As String = Path.Combine(Sam.StartUpPath, "sqlite3.exe")
        File.Copy("/usr/bin/sqlite3", sqlite3, True)
        Dim opened As String = Nothing
        AddHandler Utilities.LoadNewDatabase, Sub(p, show) opened = p
        Try
            Using locker As New SQLiteConnection("Data Source=" & Path.Combine(Folder, "Hill.db") & ";Version=3;")
                locker.Open()
                Call New SQLiteCommand("BEGIN EXCLUSIVE", locker).ExecuteNonQuery()
                Open()
                Answer("Yes", Sub() Utilities.bttnFixLockedDatabase.PerformClick())
            End Using
        Finally
            File.Delete(sqlite3)
        End Try
        Assert.Equal({Path.Combine(Folder, "Hill.db") & " is still locked."}, Log.Where(Function(l) l.EndsWith("locked.")).ToArray())
        Assert.Equal(Folder & "\Unlocked\BaseStationMonitor.db", opened)
        Assert.Equal(6L, Traces(Path.Combine(Folder, "Unlocked", "Hill.db")))
    End Sub

    ' Sweep times: each monitor's model comes from its *IDN? reply, each channel's estimate from
    ' its span, RBW, VBW and averaging, in seconds, then the monitor's total.
    <Fact>
    Public Sub SweepTimesAskTheMonitorItsModelAndEstimateEachChannel()
        StartSimulator()
        Open()
        Utilities.bttnDisplaySweepTimes.PerformClick()
        ' 10 MHz at 1 kHz RBW (span rounded up to 2^24 Hz): 0.37 s; 1 MHz at 100 Hz averaged twice: 3.74 s.
        Assert.Contains("Hill".PadRight(24) & "MS2710xA Simulator" & "   0.37   3.74" & "4.12".PadLeft(12), Log)
    End Sub

    ' The console sends a typed SCPI line to the monitor chosen and shows the reply.
    <Fact>
    Public Sub ConsoleSendsTheTypedLineAndShowsTheReply()
        Dim url As String = StartSimulator()
        Open()
        Utilities.comboRSMIP.Text = url
        Utilities.txtSCPIEntry.Text = "*IDN?"
        CallOn(Utilities.txtSCPIEntry, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal("> *IDN?", Log(Log.Count - 2))
        ' The reply names the simulated monitor's port.
        Assert.Matches("^[^,]+,MS2710xA Simulator.*,VSIM" & (9001 + SimIndex) & ",", Log.Last())
    End Sub

    ' The application settings are saved as they are changed.
    <Fact>
    Public Sub SettingsAreSavedAsTheyAreChanged()
        Dim s = Vision.My.MySettings.Default
        Dim before = {CObj(s.DegMinSec), s.ScreenShotDestination, s.MaxProbeCount}
        Try
            s.DegMinSec = False
            Open()
            Utilities.radioDegMinSec.PerformClick()
            Utilities.radioScreenShotDiskFile.PerformClick()
            Utilities.updnMaxProbeCount.Value = 7
            Assert.True(s.DegMinSec)
            Assert.Equal(CInt(Sam.ScreenShotDestinations.DiskFile), s.ScreenShotDestination)
            Assert.Equal(7, s.MaxProbeCount)
        Finally
            s.DegMinSec = CBool(before(0))
            s.ScreenShotDestination = CInt(before(1))
            s.MaxProbeCount = CInt(before(2))
        End Try
    End Sub
End Class
