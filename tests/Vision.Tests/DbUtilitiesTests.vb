Imports System.Data.SQLite
Imports System.Reflection
Imports Vision
Imports Xunit

' DB Utilities (frmUtilities): "Erase traces before" and "Recount counters" on a database
' folder. The erase is what bttnEraseDBTraces runs once its confirmation box is answered.
Public Class DbUtilitiesTests
    Implements IDisposable

    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "v4ut" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Utilities As New frmUtilities

    Public Sub New()
        Directory.CreateDirectory(Folder)
        MonitorUi.Exec(Path.Combine(Folder, "BaseStationMonitor.db"),
             "CREATE TABLE BaseStations (ID INTEGER PRIMARY KEY, BaseStationName TEXT, TracesDataBase TEXT)",
             "CREATE TABLE Settings (TimeFrame INTEGER, MaxChannels INTEGER, Ping INTEGER, Version INTEGER, DoAutoCorrect INTEGER)",
             "CREATE TABLE Ports (ID INTEGER PRIMARY KEY, BaseStationName TEXT, PortNumber INTEGER, TraceCount INTEGER, LastSweep TEXT, LastFail TEXT, Status INTEGER, FailRate REAL)",
             "INSERT INTO BaseStations (BaseStationName, TracesDataBase) VALUES ('Hill', 'Hill.db')",
             "INSERT INTO Settings VALUES (4, 2, 1, 7, 1)",
             "INSERT INTO Ports (BaseStationName, PortNumber, TraceCount, LastSweep, LastFail, Status, FailRate) VALUES ('Hill', 1, 99, '1/1/2000', '1/1/2000', 0, 0.9)",
             "INSERT INTO Ports (BaseStationName, PortNumber, TraceCount, LastSweep, LastFail, Status, FailRate) VALUES ('Hill', 2, 99, '1/1/2000', '1/1/2000', 0, 0.9)")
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
        SQLiteConnection.ClearAllPools()
        Directory.Delete(Folder, True)
    End Sub

    Private Function Port(n As Integer) As Object()
        Using con As New SQLiteConnection("Data Source=" & Path.Combine(Folder, "BaseStationMonitor.db") & ";Version=3;")
            con.Open()
            Using cmd As New SQLiteCommand("SELECT TraceCount, FailRate, LastSweep, LastFail FROM Ports WHERE PortNumber=" & n, con), r = cmd.ExecuteReader
                r.Read()
                Return {r.GetInt64(0), r.GetDouble(1), r.GetString(2), r.GetString(3)}
            End Using
        End Using
    End Function

    Private Function Traces() As Long
        Using con As New SQLiteConnection("Data Source=" & Path.Combine(Folder, "Hill.db") & ";Version=3;")
            con.Open()
            Return CLng(New SQLiteCommand("SELECT COUNT(*) FROM Traces", con).ExecuteScalar)
        End Using
    End Function

    Private Sub Run(name As String, ParamArray args() As Object)
        GetType(frmUtilities).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Utilities, args)
    End Sub

    ' Traces older than the date go; the counters then describe what is left: the count, the share
    ' of traces that did not pass, the newest trace and the newest failed one.
    <Fact>
    Public Sub EraseBeforeDateKeepsNewerTracesAndRecountsThePorts()
        Run("DeleteSomeTraces", Folder, New Date(2024, 3, 1, 8, 0, 0))
        Assert.Equal(3L, Traces())
        Dim p1 = Port(1)
        Assert.Equal(3L, p1(0))
        Assert.Equal(0.333, CDbl(p1(1)), 3)
        Assert.Equal("2024-03-07 10:00:00", p1(2))
        Assert.Equal(#3/5/2024 9:30:00 AM#, Date.Parse(CStr(p1(3)), Globalization.CultureInfo.InvariantCulture))
        ' A port left without traces counts nothing and dates back to 2000-01-01.
        Assert.Equal({CObj(0L), CObj(0.0), CObj("2000-01-01 00:00:00")}, Port(2).Take(3).ToArray)
    End Sub
End Class
