Imports System.Data.SQLite
Imports Vision
Imports Xunit

' Vision hands its database to Trace Acquire over VisionAcquirePipe: Acquire (Module Sam's client the
' shell and the Trace Monitor use) against a running TraceAcquire.exe (the server is its Pipe thread).
Public Class DbAcquirePipeTests
    Implements IDisposable

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "v4acq" & Guid.NewGuid.ToString("N"))
    Private Acquire As Process

    Public Sub Dispose() Implements IDisposable.Dispose
        If Acquire IsNot Nothing AndAlso Not Acquire.HasExited Then Acquire.Kill()
        SQLiteConnection.ClearAllPools()
        Directory.Delete(Root, True)
    End Sub

    <Fact>
    Public Sub VisionLoadsItsDatabaseInTraceAcquire()
        Dim db As String = Path.Combine(Root, "db")
        Directory.CreateDirectory(db)
        Using con As New SQLiteConnection("Data Source=" & Path.Combine(db, "BaseStationMonitor.db") & ";Version=3;")
            con.Open()
            For Each q In {"CREATE TABLE BaseStations (ID INTEGER PRIMARY KEY, BaseStationName TEXT, TracesDataBase TEXT)",
                             "CREATE TABLE Settings (TimeFrame INTEGER, MaxChannels INTEGER, Ping INTEGER, Version INTEGER, DoAutoCorrect INTEGER)",
                             "INSERT INTO Settings VALUES (4, 1, 1, 9, 1)"}
                Using cmd As New SQLiteCommand(q, con)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using

        ' TraceAcquire.exe is built into the repository's bin folder, beside Vision.exe in a run.
        Dim exe As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(DbAcquirePipeTests).Assembly.Location), "..", "..", "..", "..", "..", "bin", "TraceAcquire.exe"))
        Dim start As New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False, .WorkingDirectory = Path.GetDirectoryName(exe)}
        ' Its own home keeps its registry, settings and log away from the user's.
        start.EnvironmentVariables("HOME") = Root
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Acquire = Process.Start(start)

        Dim client As New Acquire
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do Until client.Connected OrElse sw.Elapsed.TotalSeconds > 60
            Threading.Thread.Sleep(500)
        Loop
        Assert.False(Acquire.HasExited, "TraceAcquire ended: " & If(Acquire.HasExited, Acquire.ExitCode.ToString, ""))
        Assert.True(client.Connected)
        Assert.False(client.IsSweeping())
        Assert.NotEqual(db, client.Database)

        client.Database = db
        Assert.Equal(db, client.Database)

        client.NotifyAcquire("Exit", "")
        Assert.True(Acquire.WaitForExit(20000))
    End Sub
End Class
