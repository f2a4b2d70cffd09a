Imports System.Data.SQLite
Imports System.Reflection
Imports Xunit

Public Class ShellTests

    ' The shell's fields create the 15 tool windows, each reading its designer resources.
    <Fact>
    Public Sub ShellAndItsDialogsAreBuiltWithTheirResources()
        Using splash As New Vision.SplashScreen1(), about As New Vision.frmAbout(), noDb As New Vision.frmNoDatabase()
            Dim shell As New Vision.frmWrapper()
            Try
                Assert.Equal(10, shell.ImageList1.Images.Count)
                Assert.True(shell.IsMdiContainer)
            Finally
                CloseShell(shell)
            End Try
        End Using
    End Sub

    ' The shell's tool windows are its fields, not yet MDI children (Load makes them so).
    Private Shared Function Tools(shell As Vision.frmWrapper) As Form()
        Dim fields = GetType(Vision.frmWrapper).GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(f) GetType(Form).IsAssignableFrom(f.FieldType))
        Return fields.Select(Function(f) CType(f.GetValue(shell), Form)).Where(Function(t) t IsNot Nothing).ToArray()
    End Function

    ' Each tool is disposed here, the Trace Monitor's timer stopped first, so no form or timer outlives a test.
    Private Shared Sub CloseShell(shell As Vision.frmWrapper)
        For Each tool In Tools(shell)
            If TypeOf tool Is Vision.frmVisionMonitor Then CType(tool, Vision.frmVisionMonitor).TimerMonitor.Stop()
        Next
        For Each tool In Tools(shell)
            tool.Dispose()
        Next
        shell.Dispose()
    End Sub

    ' The shell shows a tool's menus only while that tool is shown, and a menu shortcut reaches the
    ' shown tool alone: Ctrl+O in the Script Runner's editor opens its Open dialog (under Mono it
    ' reached the unopened Occupancy window's folder dialog first).
    <Fact>
    Public Sub EachToolHasOnlyItsOwnMenusAndShortcuts()
        Dim shell As New Vision.frmWrapper()
        Dim opened As String = Nothing
        Try
            ' As the shell's Load does: the tools are its MDI children, each named by its Tag. The
            ' tool buttons' handlers are called as a click on the shown shell would.
            For Each tool In Tools(shell).Where(Function(t) TypeOf t IsNot Vision.frmSimulator)
                tool.MdiParent = shell
                If tool.Tag Is Nothing Then tool.Tag = tool.Name
            Next
            shell.mainProgressBar = shell.pbarWrapperProgress
            Dim menus = Function() shell.MenuStrip1.Items.Cast(Of ToolStripItem)().Where(Function(i) i.Available).Select(Function(i) i.Text).ToArray()
            CallOn(shell, "bttnScriptRunner_Click", shell.bttnScriptRunner, EventArgs.Empty)
            Assert.Equal({"File", "Edit", "Run", "Help"}, menus())

            ' The dialog that opens is noted and closed.
            Dim editor = Tools(shell).OfType(Of Vision.frmScriptRunner)().Single().txtEditor
            Using answer As New Timer With {.Interval = 100, .Enabled = True}
                AddHandler answer.Tick, Sub()
                                            For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                                opened = dialog.Text
                                                dialog.Close()
                                            Next
                                        End Sub
                Dim keyDown = Message.Create(editor.Handle, &H100, New IntPtr(Keys.O), IntPtr.Zero)
                CallOn(editor, "ProcessCmdKey", keyDown, Keys.Control Or Keys.O)
            End Using
            Assert.Equal("Open", opened)

            CallOn(shell, "bttnDBUtilities_Click", shell.bttnDBUtilities, EventArgs.Empty)
            Assert.Equal({"File", "Map", "Help"}, menus())
        Finally
            CloseShell(shell)
        End Try
    End Sub

    <Fact>
    Public Sub RecentListKeepsNewestFirstUpToItsMaximumAndOpensAnItem()
        Dim menu As New ToolStripMenuItem()
        Dim recent As New Vision.clsMRU()
        recent.Init("Vision.Tests", menu, 3, Nothing)
        For Each name In {"a.db", "b.db", "c.db", "d.db", "a.db"}
            recent.Add(name)
        Next
        Assert.Equal({"a.db", "d.db", "c.db"}, menu.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) CStr(i.Tag)).ToArray())

        ' A new list with the same key reads the kept names back; a click opens one.
        Dim menu2 As New ToolStripMenuItem()
        Dim again As New Vision.clsMRU()
        Dim opened As String = Nothing
        AddHandler again.OpenFile, Sub(f) opened = f
        again.Init("Vision.Tests", menu2, 3, Nothing)
        menu2.DropDownItems(1).PerformClick()
        Assert.Equal("d.db", opened)
    End Sub

    <Fact>
    Public Sub OpeningADatabaseMakesItsFolderTheActiveDatabasePath()
        Dim folder = Path.Combine(Path.GetTempPath(), "vshell-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim file = Path.Combine(folder, "BaseStationMonitor.db")
        Using cn As New SQLiteConnection("Data Source=" & file & ";Version=3;")
            cn.Open()
            ' The tables as the DB Creator makes them (frmCreateDB.6.vb), empty but for Settings.
            Dim masks = String.Concat(Enumerable.Range(1, 21).Select(Function(i) String.Format(", StartFreq_{0} REAL, StartPwr_{0} REAL, StopFreq_{0} REAL, StopPwr_{0} REAL", i))) &
                        String.Concat(Enumerable.Range(1, 21).Select(Function(i) ", Lower_" & i & " REAL"))
            For Each query In {"CREATE TABLE BaseStations (ID INTEGER PRIMARY KEY, BaseStationName TEXT, Description TEXT, Longitude REAL, Latitude REAL, Height REAL, TracesDataBase TEXT, URL TEXT, Contact TEXT, LastFail TEXT, Status INTEGER, GroupName TEXT, Options TEXT, Port INTEGER, ErrorCount INTEGER, OffLine INTEGER)",
                               "CREATE TABLE LimitLines (ID INTEGER PRIMARY KEY, LimitLineName TEXT NOT NULL, SegmentCount INTEGER, MaskType INTEGER, TraceMask TEXT" & masks & ")",
                               "CREATE TABLE Ports (ID INTEGER PRIMARY KEY, BaseStationName TEXT, PortNumber INTEGER, StartFrequency REAL, StopFrequency REAL, RBW REAL, VBW REAL, ReferenceLevel REAL, RefLevelOffset REAL, TraceCount INTEGER, LastSweep TEXT, LastFail TEXT, Status INTEGER, FailRate REAL, Active INTEGER, MaskName TEXT, TraceMode INTEGER, Direction INTEGER, Frequency REAL, Preamp INTEGER, Averaging INTEGER, TracePoints INTEGER, FFT INTEGER, TimeOut INTEGER, ChannelDelay INTEGER, PowerOffset REAL, ViewTop REAL, ViewStep REAL, Antenna INTEGER, FailCount INTEGER, AttenuationLevel REAL)",
                               "CREATE TABLE Groups (ID INTEGER PRIMARY KEY, GroupName TEXT)",
                               "CREATE TABLE Settings (TimeFrame INTEGER, MaxChannels INTEGER, Ping INTEGER, Version INTEGER, DoAutoCorrect INTEGER)",
                               "CREATE TABLE Tracking (TimeStamp TEXT, Duration INTEGER, Frequency INTEGER, ReportFile TEXT, TrackCount INTEGER, TrackMonitor TEXT, Channel INTEGER, Distance INTEGER, SigID TEXT)",
                               "INSERT INTO Settings VALUES (4, 4, 1, 9, 0)"}
                Using cmd As New SQLiteCommand(query, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Dim before = Vision.My.MySettings.Default.ActiveDBPath
        Dim shell As New Vision.frmWrapper()
        Try
            ' As the shell's Load does before it opens a database.
            Dim recent = CType(GetType(Vision.frmWrapper).GetField("_RecentDBList", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(shell), Vision.clsMRU)
            recent.Init("Vision.Tests.Shell", shell.RecentIQFilesToolStripMenuItem, 12, Nothing)
            shell.FileSelected(file, False)
            Assert.Equal(folder, Vision.My.MySettings.Default.ActiveDBPath)
            Assert.Equal(file, CStr(shell.RecentIQFilesToolStripMenuItem.DropDownItems(0).Tag))
        Finally
            CloseShell(shell)
        End Try
        Vision.My.MySettings.Default.ActiveDBPath = before
    End Sub
End Class
