Imports System.Data.SQLite
Imports System.Reflection
Imports Ionic.Zip
Imports Xunit

' WinForms under Mono crashes when controls are made on several threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The converter joins paths with "\": these tests run with MONO_IOMAP=all, as the program does.
Public Class frmConverterTests
    Implements IDisposable

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "dbconv-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Root)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SQLiteConnection.ClearAllPools()
        Directory.Delete(Root, True)
    End Sub

    ' Any file by the right name stands for an Access database when only names count.
    Private Function FakeMdb(folder As String, name As String) As String
        Directory.CreateDirectory(folder)
        Dim fileName = Path.Combine(folder, name)
        File.WriteAllText(fileName, "not an Access file: " & name)
        Return fileName
    End Function

    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return DirectCast(form.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function StatusText(form As Form, name As String) As String
        Return Find(Of StatusStrip)(form, "StatusStrip1").Items(name).Text
    End Function

    Private Shared Function ColumnsOf(dbFile As String) As Dictionary(Of String, String())
        Dim result As New Dictionary(Of String, String())
        Using conn As New SQLiteConnection("Data Source=" & dbFile & ";Version=3;")
            conn.Open()
            Dim tables As New List(Of String)
            Using cmd As New SQLiteCommand("SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite_%'", conn)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        tables.Add(r.GetString(0))
                    End While
                End Using
            End Using
            For Each table In tables
                Dim cols As New List(Of String)
                Using cmd As New SQLiteCommand("PRAGMA table_info(" & table & ")", conn)
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            cols.Add(r.GetString(1))
                        End While
                    End Using
                End Using
                result(table) = cols.ToArray()
            Next
        End Using
        Return result
    End Function

    ' A started timer that closes each modal window (a message box) while that window's loop runs.
    Private Shared Function MessageBoxCloser() As Timer
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                        f.Close()
                                    Next
                                End Sub
        answer.Start()
        Return answer
    End Function

    <Fact>
    Public Sub FolderCountSkipsSubfolderWithoutBaseStationMonitorMdb()
        FakeMdb(Root, "BaseStationMonitor.mdb")
        FakeMdb(Path.Combine(Root, "StationA"), "BaseStationMonitor.mdb")
        FakeMdb(Path.Combine(Root, "StationB"), "Traces1.mdb")
        Directory.CreateDirectory(Path.Combine(Root, "Empty"))

        Using form As New DBConverter.frmConverter()
            Find(Of CheckBox)(form, "chkConvertSubfolders").Checked = True
            Find(Of TextBox)(form, "txtDatabasePath").Text = Root

            Assert.Equal("Folders: 2", StatusText(form, "lblFolders"))
            Assert.True(Find(Of Button)(form, "bttnConvert").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ConvertWithSubfoldersConvertsOnlyTheCountedFolders()
        FakeMdb(Path.Combine(Root, "StationA"), "BaseStationMonitor.mdb")
        FakeMdb(Path.Combine(Root, "StationB"), "Traces1.mdb")

        ' Without Jet the row copy fails into a message box; its own message loop runs this
        ' timer, which closes it.
        Using form As New DBConverter.frmConverter(), answer = MessageBoxCloser()
            form.Show()
            Find(Of CheckBox)(form, "chkConvertSubfolders").Checked = True
            Find(Of TextBox)(form, "txtDatabasePath").Text = Root
            Find(Of Button)(form, "bttnConvert").PerformClick()
        End Using

        Assert.True(File.Exists(Path.Combine(Root, "StationA", "BaseStationMonitor.db")))
        Assert.False(File.Exists(Path.Combine(Root, "StationB", "BaseStationMonitor.db")))
    End Sub

    <Fact>
    Public Sub ArchiveZipsEveryMdbAndDeletesThem()
        FakeMdb(Root, "BaseStationMonitor.mdb")
        FakeMdb(Root, "Station1.mdb")
        FakeMdb(Root, "Station2.mdb")
        File.WriteAllText(Path.Combine(Root, "BaseStationMonitor.db"), "kept")

        Using form As New DBConverter.frmConverter()
            GetType(DBConverter.frmConverter).GetMethod("ArchiveOldDatabase", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, New Object() {Root})
        End Using

        Assert.Empty(Directory.GetFiles(Root, "*.mdb"))
        Assert.True(File.Exists(Path.Combine(Root, "BaseStationMonitor.db")))
        Using zip = ZipFile.Read(Path.Combine(Root, "VisionDB_Old.zip"))
            Assert.Equal({"BaseStationMonitor.mdb", "Station1.mdb", "Station2.mdb"}, zip.EntryFileNames.OrderBy(Function(n) n).ToArray())
            Using ms As New MemoryStream()
                zip("Station1.mdb").Extract(ms)
                Assert.Equal("not an Access file: Station1.mdb", Text.Encoding.UTF8.GetString(ms.ToArray()))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CreateTablesMakesTheSixConfigurationTablesAndATracesDatabasePerTraceMdb()
        FakeMdb(Root, "BaseStationMonitor.mdb")
        FakeMdb(Root, "Station1.mdb")

        Using form As New DBConverter.frmConverter()
            form.CreateTables(Root)
        End Using

        Dim tables = ColumnsOf(Path.Combine(Root, "BaseStationMonitor.db"))
        Assert.Equal({"BaseStations", "Groups", "LimitLines", "Ports", "Settings", "Tracking"}, tables.Keys.OrderBy(Function(n) n).ToArray())

        Assert.Equal({"ID", "BaseStationName", "Description", "Longitude", "Latitude", "Height", "TracesDataBase", "URL", "Contact",
                      "LastFail", "Status", "GroupName", "Options", "Port", "ErrorCount", "OffLine"}, tables("BaseStations"))
        Assert.Equal({"ID", "GroupName"}, tables("Groups"))
        Dim limitLines As New List(Of String) From {"ID", "LimitLineName", "SegmentCount", "MaskType", "TraceMask"}
        For n = 1 To 21
            limitLines.AddRange({"StartFreq_" & n, "StartPwr_" & n, "StopFreq_" & n, "StopPwr_" & n})
        Next
        For n = 1 To 21
            limitLines.Add("Lower_" & n)
        Next
        Assert.Equal(limitLines.ToArray(), tables("LimitLines"))
        Assert.Equal({"ID", "BaseStationName", "PortNumber", "StartFrequency", "StopFrequency", "RBW", "VBW", "ReferenceLevel",
                      "RefLevelOffset", "TraceCount", "LastSweep", "LastFail", "Status", "FailRate", "Active", "MaskName", "TraceMode",
                      "Direction", "Frequency", "Preamp", "Averaging", "TracePoints", "FFT", "TimeOut", "ChannelDelay", "PowerOffset",
                      "ViewTop", "ViewStep", "Antenna", "FailCount"}, tables("Ports"))
        Assert.Equal({"TimeFrame", "MaxChannels", "Ping", "Version", "DoAutoCorrect"}, tables("Settings"))
        Assert.Equal({"TimeStamp", "Duration", "Frequency", "ReportFile", "TrackCount", "TrackMonitor", "Channel", "Distance", "SigID"}, tables("Tracking"))
        Assert.Equal({"Traces"}, ColumnsOf(Path.Combine(Root, "Station1.db")).Keys.ToArray())
    End Sub

    ' Only the extension of a trace .mdb becomes .db: in a folder named Site.mdb the Traces
    ' database was looked for under Site.db and not made.
    <Fact>
    Public Sub CreateTablesMakesTheTracesDatabaseBesideTheMdbInAFolderNamedLikeAnMdb()
        Dim folder = Path.Combine(Root, "Site.mdb")
        FakeMdb(folder, "BaseStationMonitor.mdb")
        FakeMdb(folder, "Station1.mdb")

        Using form As New DBConverter.frmConverter(), answer = MessageBoxCloser()
            form.CreateTables(folder)
        End Using

        Assert.Equal({"Traces"}, ColumnsOf(Path.Combine(folder, "Station1.db")).Keys.ToArray())
    End Sub

    <Fact>
    Public Sub CloseButtonClosesTheWindow()
        Dim form As New DBConverter.frmConverter()
        form.Show()

        Find(Of Button)(form, "bttnClose").PerformClick()

        Assert.True(form.IsDisposed)
    End Sub
End Class
