Imports System.Data.SQLite
Imports Vision
Imports Xunit

' The DB Browser (frmDBBrowser), shown as the shell shows it, over a root folder of two databases
' (one two levels down) and a folder with another .db file only.
Public Class DbBrowserTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own uniquely named folder, which Dispose deletes.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "v4br" & Guid.NewGuid.ToString("N"))
    Private ReadOnly East As String = Path.Combine(Root, "east")
    Private ReadOnly West As String = Path.Combine(Root, "west", "old")
    ''' <summary>
    ''' BrowserRoot is a shared user setting. It is saved here so that Dispose can restore it after
    ''' the constructor points it at Root.
    ''' </summary>
    Private ReadOnly RootBefore As String = Vision.My.MySettings.Default.BrowserRoot
    Private ReadOnly Browser As New frmDBBrowser

    Public Sub New()
        ' East gets two monitors, each with three channel-1 traces and one channel-3 trace. West
        ' gets one monitor holding only its channel-3 trace.
        MakeDatabase(East, {"Hill", "Bay"}, 3)
        MakeDatabase(West, {"Ridge"}, 0)
        Directory.CreateDirectory(Path.Combine(Root, "misc"))
        ' This folder holds a .db file but no BaseStationMonitor.db, so the browser must not list
        ' it.
        MonitorUi.Exec(Path.Combine(Root, "misc", "Other.db"), "CREATE TABLE BaseStations (Latitude REAL, Longitude REAL)")
        Vision.My.MySettings.Default.BrowserRoot = Root
        ' Load lists the root folder and starts the worker that counts, which calls back into the form.
        Browser.Show()
        Dim until As Date = Now.AddSeconds(20)
        ' DoEvents pumps messages so the worker's calls back into the form can run. If the wait
        ' gives up after 20 seconds, the row assertions fail.
        Do While Browser.BackgroundWorker1.IsBusy AndAlso Now < until
            Application.DoEvents()
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Browser.Dispose()
        Vision.My.MySettings.Default.BrowserRoot = RootBefore
        ' Pooled SQLite connections can keep the files open, which would make the folder delete
        ' fail.
        SQLiteConnection.ClearAllPools()
        Directory.Delete(Root, True)
    End Sub

    ' A database of these monitors, two channels each: Traces traces on channel 1 and one on
    ' channel 3, which the database does not have.
    Private Shared Sub MakeDatabase(folder As String, monitors As String(), traces As Integer)
        Directory.CreateDirectory(folder)
        Dim main As New List(Of String) From {
            "CREATE TABLE BaseStations (BaseStationName TEXT, Latitude REAL, Longitude REAL, TracesDataBase TEXT)",
            "CREATE TABLE Settings (TimeFrame INTEGER, MaxChannels INTEGER, Ping INTEGER, Version INTEGER, DoAutoCorrect INTEGER)",
            "INSERT INTO Settings VALUES (4, 2, 1, 7, 1)"}
        For Each m In monitors
            main.Add("INSERT INTO BaseStations VALUES ('" & m & "', 38.6, -90.2, '" & m & ".db')")
            Dim sql As New List(Of String) From {"CREATE TABLE Traces (ID INTEGER PRIMARY KEY, PortNumber INTEGER, TraceTime TEXT)", "INSERT INTO Traces (PortNumber) VALUES (3)"}
            ' With MaxChannels at 2, only these channel-1 rows should be counted. East therefore
            ' shows 2 monitors and 6 traces rather than 8, and West shows 0.
            sql.AddRange(Enumerable.Repeat("INSERT INTO Traces (PortNumber) VALUES (1)", traces))
            MonitorUi.Exec(Path.Combine(folder, m & ".db"), sql.ToArray())
        Next
        MonitorUi.Exec(Path.Combine(folder, "BaseStationMonitor.db"), main.ToArray())
    End Sub

    Private Function Row(folder As String) As ListViewItem
        ' Single throws when no row, or more than one row, lists this folder's main database.
        Return Browser.lvDBBrowser.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = Path.Combine(folder, "BaseStationMonitor.db"))
    End Function

    <Fact>
    Public Sub ListsEachDatabaseUnderTheRootWithItsMonitorAndTraceCounts()
        Assert.Equal(2, Browser.lvDBBrowser.Items.Count)
        Assert.Equal({"2", "6"}, {Row(East).SubItems(4).Text, Row(East).SubItems(5).Text})
        Assert.Equal({"1", "0"}, {Row(West).SubItems(4).Text, Row(West).SubItems(5).Text})
    End Sub

    ' The city shown is that of the mean position of the database's monitors.
    <Fact>
    Public Sub CityIsThatOfTheMonitorsMeanPosition()
        Dim north As String = Path.Combine(Root, "north")
        MakeDatabase(north, {"Peak", "Coast"}, 0)
        ' Peak stays at 38.6, -90.2 and Coast moves to 47.6, -122.3. Their mean is (38.6+47.6)/2 =
        ' 43.1 and (-90.2-122.3)/2 = -106.25.
        MonitorUi.Exec(Path.Combine(north, "BaseStationMonitor.db"), "UPDATE BaseStations SET Latitude = 47.6, Longitude = -122.3 WHERE BaseStationName = 'Coast'")
        Browser.RefreshDatabaseListToolStripMenuItem.PerformClick()
        Dim until As Date = Now.AddSeconds(20)
        Do While Browser.BackgroundWorker1.IsBusy AndAlso Now < until
            Application.DoEvents()
        Loop
        ' This guards that the mean's city differs from the first monitor's, so the test can tell
        ' the two apart.
        Assert.NotEqual(Sam.CityList.GetCity(38.6, -90.2), Sam.CityList.GetCity(43.1, -106.25))
        Assert.Equal(Sam.CityList.GetCity(43.1, -106.25), Row(north).SubItems(6).Text)
    End Sub

    <Fact>
    Public Sub DoubleClickOpensTheDatabase()
        Dim opened As String = Nothing
        AddHandler Browser.FileSelected, Sub(f, show) opened = f & "|" & show
        Row(West).Selected = True
        ' A mouse-down with a click count of 2 is sent before the double-click, as a real double
        ' click would deliver them.
        CallOn(Browser.lvDBBrowser, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
        CallOn(Browser.lvDBBrowser, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(Path.Combine(West, "BaseStationMonitor.db") & "|True", opened)
    End Sub

    ' Copy and Delete take every database of the selected row's folder: its monitors' trace
    ' databases go with it.
    <Fact>
    Public Sub CopyAndDeleteTakeTheFolderDatabases()
        Row(East).Selected = True
        Browser.CopyDatabaseToolStripMenuItem.PerformClick()
        Dim files = {"BaseStationMonitor.db", "Bay.db", "Hill.db"}.Select(Function(f) Path.Combine(East, f)).ToArray()
        ' The clipboard list is sorted first, since only its contents are checked and not the
        ' order Copy gives.
        Assert.Equal(files, Clipboard.GetFileDropList().Cast(Of String)().OrderBy(Function(f) f).ToArray())

        ' The delete confirmation is answered with Yes.
        DbUtilitiesTests.Answer("Yes", Sub() Browser.DeleteDatabaseToolStripMenuItem.PerformClick())
        Assert.Empty(Directory.GetFiles(East))
        Assert.Equal(Path.Combine(West, "BaseStationMonitor.db"), Browser.lvDBBrowser.Items.Cast(Of ListViewItem)().Single().Text)
        ' Delete empties only East. West's row remains, and the unlisted misc database is left
        ' alone.
        Assert.True(File.Exists(Path.Combine(Root, "misc", "Other.db")))
    End Sub
End Class
