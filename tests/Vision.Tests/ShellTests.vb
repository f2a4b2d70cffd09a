Imports System.Drawing
Imports System.Reflection
Imports Xunit

' The shell (frmWrapper) as its Load prepares it, short of showing it: Load also starts the
' simulator's listeners, which other tests hold. Its buttons' and menus' handlers are called as a
' click on the shown shell would.
Public Class ShellTests

    ' The shell's tool windows are its fields, not yet MDI children (Load makes them so).
    Private Shared Function Tools(shell As Vision.frmWrapper) As Form()
        Dim fields = GetType(Vision.frmWrapper).GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(f) GetType(Form).IsAssignableFrom(f.FieldType))
        Return fields.Select(Function(f) CType(f.GetValue(shell), Form)).Where(Function(t) t IsNot Nothing).ToArray()
    End Function

    ' As the shell's Load does: the tools are its MDI children, each named by its Tag, the progress
    ' bar is handed on, the recent-database list is read (under a key of the tests) and the Scan
    ' Viewer's Exit is joined to the shell's.
    Private Shared Function NewShell() As Vision.frmWrapper
        Dim shell As New Vision.frmWrapper()
        For Each tool In Tools(shell).Where(Function(t) TypeOf t IsNot Vision.frmSimulator)
            tool.MdiParent = shell
            If tool.Tag Is Nothing Then tool.Tag = tool.Name
        Next
        shell.mainProgressBar = shell.pbarWrapperProgress
        CType(GetOn(shell, "RecentDBList"), Vision.clsMRU).Init("Vision.Tests.Shell", shell.RecentIQFilesToolStripMenuItem, 12, Nothing)
        AddHandler Tools(shell).OfType(Of Vision.frmFileViewer)().Single().ExitVision, Sub(s, e) CallOn(shell, "ExitToolStripMenuItem_Click", s, e)
        Return shell
    End Function

    ' Shows the shell without its Load, which starts the simulator's listeners that other tests hold.
    Friend Shared Sub ShowWithoutLoad(shell As Vision.frmWrapper)
        RemoveHandler shell.Load, CType([Delegate].CreateDelegate(GetType(EventHandler), shell, "frmWrapper_Load"), EventHandler)
        shell.Show()
    End Sub

    ' Each tool is disposed here, the Trace Monitor's timer stopped first, so no form or timer outlives a test.
    Friend Shared Sub CloseShell(shell As Vision.frmWrapper)
        For Each tool In Tools(shell)
            If TypeOf tool Is Vision.frmVisionMonitor Then CType(tool, Vision.frmVisionMonitor).TimerMonitor.Stop()
        Next
        For Each tool In Tools(shell)
            tool.Dispose()
        Next
        shell.Dispose()
    End Sub

    ' A database folder as the DB Creator makes it (frmCreateDB.DatabaseCreation.vb), empty but for Settings.
    Private Shared Function MakeDatabase() As String
        Dim folder = Path.Combine(Path.GetTempPath(), "vshell-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim file = Path.Combine(folder, "BaseStationMonitor.db")
        ViewerLocatorTests.CreateTables(file, "(4, 4, 1, 9, 0)")
        Return file
    End Function

    ' The shell shows a tool's menus only while that tool is shown, and a menu shortcut reaches the
    ' shown tool alone: Ctrl+O in the Script Runner's editor opens its Open dialog (under Mono it
    ' reached the unopened Occupancy window's folder dialog first).
    <Fact>
    Public Sub EachToolHasOnlyItsOwnMenusAndShortcuts()
        Dim shell = NewShell()
        Dim opened As String = Nothing
        Try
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

    ' A database file dropped on the shell is opened: its folder becomes the active database path
    ' and the file is named in the shell's file panel.
    <Fact>
    Public Sub DroppedDatabaseIsOpened()
        Dim file = MakeDatabase()
        Dim before = Vision.My.MySettings.Default.ActiveDBPath
        Dim shell = NewShell()
        Try
            Dim drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, {file}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
            CallOn(shell.Panel1, "OnDragEnter", drop)
            Assert.Equal(DragDropEffects.Copy, drop.Effect)
            CallOn(shell.Panel1, "OnDragDrop", drop)
            Assert.Equal(Path.GetDirectoryName(file), Vision.My.MySettings.Default.ActiveDBPath)
            Assert.Equal(file, shell.lblWrapperFilename.Text)
        Finally
            CloseShell(shell)
            Vision.My.MySettings.Default.ActiveDBPath = before
        End Try
    End Sub

    ' Opened databases are listed newest first under File > Recent Databases at the next start;
    ' choosing one opens it again.
    <Fact>
    Public Sub RecentDatabasesReopenFromTheFileMenu()
        Dim first = MakeDatabase(), second = MakeDatabase()
        Dim before = Vision.My.MySettings.Default.ActiveDBPath
        Dim shell = NewShell()
        Try
            shell.FileSelected(first, False)
            shell.FileSelected(second, False)
        Finally
            CloseShell(shell)
        End Try
        shell = NewShell()
        Try
            Dim recent = shell.RecentIQFilesToolStripMenuItem.DropDownItems
            Assert.Equal({second, first}, recent.Cast(Of ToolStripItem)().Take(2).Select(Function(i) CStr(i.Tag)))
            recent(1).PerformClick()
            Assert.Equal(Path.GetDirectoryName(first), Vision.My.MySettings.Default.ActiveDBPath)
        Finally
            CloseShell(shell)
            Vision.My.MySettings.Default.ActiveDBPath = before
        End Try
    End Sub

    ' Map > Existing Maps lists the pictures of the map folder; choosing one makes it the map of
    ' the program and of the active database, which applies it when it is opened.
    <Fact>
    Public Sub MapChosenFromTheMapMenuIsKeptWithTheDatabase()
        Dim file = MakeDatabase()
        Dim settings = Vision.My.MySettings.Default
        Dim before = (settings.ActiveDBPath, settings.MapFile, Vision.Sam.MapFolder, Vision.Sam.VisionMainForm)
        Vision.Sam.MapFolder = Path.GetDirectoryName(file)
        Dim map = Path.Combine(Vision.Sam.MapFolder, "Town.png")
        Using picture As New Bitmap(4, 4)
            picture.Save(map, Imaging.ImageFormat.Png)
        End Using
        Dim shell = NewShell()
        Try
            shell.FileSelected(file, False)
            ' As at a start where the Trace Monitor has not been opened yet.
            Vision.Sam.VisionMainForm = Nothing
            CallOn(shell, "MapToolStripMenuItem_DropDownOpening", shell.MapToolStripMenuItem, EventArgs.Empty)
            Dim maps = shell.ExistingMapFilesToolStripMenuItem.DropDownItems
            Assert.Equal({map}, maps.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
            maps(0).PerformClick()
            Assert.Equal(map, settings.MapFile)
            Assert.Equal(map, Vision.Sam.GetMapFileName())
        Finally
            CloseShell(shell)
            settings.ActiveDBPath = before.ActiveDBPath
            settings.MapFile = before.MapFile
            Vision.Sam.MapFolder = before.MapFolder
            Vision.Sam.VisionMainForm = before.VisionMainForm
        End Try
    End Sub

    ' A right click reaches a control as this message, which opens its context menu on it.
    Private Shared Sub RightClick(target As Control)
        CallOn(target, "WndProc", Message.Create(target.Handle, &H7B, target.Handle, New IntPtr(-1)))
    End Sub

    ' A tool button's context menu adds the tool to Favourites, once; the copy's context menu
    ' removes it again.
    <Fact>
    Public Sub FavouriteAddedFromAToolButtonAndRemoved()
        Dim shell = NewShell()
        Try
            Dim favourites = Function() shell.pnlExpandFavorites.Controls.OfType(Of Button)().Where(Function(b) b IsNot shell.bttnFavorites).ToArray()
            RightClick(shell.bttnScriptRunner)
            shell.AddToFavoritesToolStripMenuItem.PerformClick()
            shell.ContextMenuStrip1.Close()
            Dim favourite = favourites().Single()
            Assert.Equal(shell.bttnScriptRunner.Text, favourite.Text)
            RightClick(shell.bttnScriptRunner)
            Assert.False(shell.AddToFavoritesToolStripMenuItem.Enabled)
            shell.ContextMenuStrip1.Close()

            RightClick(favourite)
            shell.RemoveFromFavoritesToolStripMenuItem.PerformClick()
            shell.ContextMenuStrip1.Close()
            Assert.Empty(favourites())
            RightClick(shell.bttnScriptRunner)
            Assert.True(shell.AddToFavoritesToolStripMenuItem.Enabled)
            shell.ContextMenuStrip1.Close()
        Finally
            CloseShell(shell)
        End Try
    End Sub

    ' With the screenshot destination set to a file, the screenshot button saves the shown tool's
    ' view as a picture in the screenshot folder.
    <Fact>
    Public Sub ScreenshotOfTheShownToolIsSavedToTheFolder()
        Dim settings = Vision.My.MySettings.Default
        Dim before = (settings.ScreenShotDestination, settings.ScreenShotFolder)
        settings.ScreenShotDestination = Vision.Sam.ScreenShotDestinations.DiskFile
        settings.ScreenShotFolder = Path.Combine(Path.GetTempPath(), "vshot-" & Guid.NewGuid().ToString("N"))
        Dim shell = NewShell()
        Try
            ' The shell on the screen, whose pixels the screenshot copies, at its size on a first start.
            shell.Bounds = New Rectangle(Point.Empty, shell.MinimumSize)
            CallOn(shell, "bttnScriptRunner_Click", shell.bttnScriptRunner, EventArgs.Empty)
            CallOn(shell, "bttnWindowScreenShot_Click", shell.bttnWindowScreenShot, EventArgs.Empty)
            Using shot = Image.FromFile(Directory.GetFiles(settings.ScreenShotFolder, "*.png").Single())
                Assert.Equal(shell.ClientSize - CType(shell.pnlWrapperFileInfo.Location, Size), shot.Size)
            End Using
        Finally
            CloseShell(shell)
            settings.ScreenShotDestination = before.ScreenShotDestination
            settings.ScreenShotFolder = before.ScreenShotFolder
        End Try
    End Sub

    ' Runs Exit and tells whether the shell's close goes on (nothing cancels it) to its FormClosed,
    ' which ends the process (End); the close is stopped there, so the tests go on.
    Private Shared Function EndsVision(shell As Vision.frmWrapper, [exit] As Action) As Boolean
        Dim ends As Boolean = False
        Dim window As IntPtr = shell.Handle     ' Exit closes the shell's window (a form without one is only disposed)
        AddHandler shell.FormClosing, Sub(s, e)
                                          ends = Not e.Cancel
                                          e.Cancel = True
                                      End Sub
        [exit]()
        Return ends
    End Function

    ' File > Exit ends Vision though the Radio, one of its windows, was never opened in this run;
    ' the Radio's stored settings stay as they were.
    <Fact>
    Public Sub ExitEndsVisionAndKeepsTheSettingsOfAnUnopenedRadio()
        Dim settings = Vision.My.MySettings.Default
        Dim before = (settings.radioFrequency, settings.radioHostname)
        settings.radioFrequency = 433920000
        settings.radioHostname = "10.1.2.3"
        Dim shell = NewShell()
        Try
            Assert.True(EndsVision(shell, Sub() shell.ExitToolStripMenuItem.PerformClick()))
            Assert.Equal(433920000L, settings.radioFrequency)
            Assert.Equal("10.1.2.3", settings.radioHostname)
        Finally
            CloseShell(shell)
            settings.radioFrequency = before.radioFrequency
            settings.radioHostname = before.radioHostname
        End Try
    End Sub

    ' The Scan Viewer's File menu replaces the shell's while it is shown: its Exit ends Vision.
    <Fact>
    Public Sub ScanViewersExitEndsVision()
        Dim shell = NewShell()
        Try
            CallOn(shell, "bttnFileViewer_Click", shell.bttnFileViewer, EventArgs.Empty)
            Dim viewer = Tools(shell).OfType(Of Vision.frmFileViewer)().Single()
            Assert.True(EndsVision(shell, Sub() viewer.ExitToolStripMenuItem.PerformClick()))
        Finally
            CloseShell(shell)
        End Try
    End Sub

    ' Once a modal dialog (here a message, as a tool shows one) has closed, the shell's menu bar is
    ' painted with the shown tool's menus enabled (under Mono it was painted before the tool was
    ' enabled again, and the tool's File and Report stayed grey).
    <Fact>
    Public Sub ToolMenusArePaintedEnabledAfterADialog()
        Dim shell = NewShell()
        Dim answers As New DialogAnswers, grey As String() = Nothing
        Try
            ShowWithoutLoad(shell)
            CallOn(shell, "bttnChannelOccupancy_Click", shell.bttnChannelOccupancy, EventArgs.Empty)
            AddHandler shell.MenuStrip1.Paint, Sub() grey = shell.MenuStrip1.Items.Cast(Of ToolStripItem)().Where(Function(i) i.Available AndAlso Not i.Enabled).Select(Function(i) i.Text).ToArray()
            answers.Start(shell)
            answers.AddMessage("OK")
            MsgBox("Capture")
            Application.DoEvents()
            Assert.Empty(grey)
        Finally
            CType(GetOn(answers, "Tick"), Timer).Dispose()
            CloseShell(shell)
        End Try
    End Sub

    ' Locate with fewer selected channels than slots fills the rest with the monitors nearest the
    ' selection. A nearer monitor that has no channel to offer is passed over: the next ones fill
    ' the slots (the search went on picking it, without end).
    <Fact>
    Public Sub LocateFillsItsSlotsPastANearerMonitorWithoutChannels()
        Dim shell = NewShell()
        Try
            Dim list = CType(GetOn(shell, "mdiTraceMonitor"), Vision.frmVisionMonitor).blvBaseStations
            Dim names = {"North", "Bare", "East", "South"}
            For k As Integer = 0 To names.Length - 1
                Dim row As New ComponentOwl.BetterListView.BetterListViewItem(names(k)) With {
                    .Tag = New Vision.Sam.MonitorInfo With {.Name = names(k), .Options = "/400/401", .Latitude = 51.5 + 0.01 * k, .Longitude = -0.1}}
                Dim channel As New ComponentOwl.BetterListView.BetterListViewSubItem("1")
                If names(k) <> "Bare" Then channel.Tag = New Vision.Sam.ChannelInfo With {.MonitorName = names(k), .MonitorIndex = k, .ChannelNumber = 1}
                row.SubItems.Add(channel)
                list.Items.Add(row)
            Next
            Dim slots(2) As Vision.Sam.ChannelInfo
            slots(0) = CType(list.Items(0).SubItems(1).Tag, Vision.Sam.ChannelInfo)
            Dim found As Vision.Sam.ChannelInfo() = Nothing
            Dim search As New Threading.Thread(Sub() found = CType(CallOn(shell, "FindClosestChannels", slots, 51.5, -0.1, 105000000L, 1, 1), Vision.Sam.ChannelInfo())) With {.IsBackground = True}
            search.Start()
            Assert.True(search.Join(10000), "the search for the nearest monitors did not end")
            Assert.Equal({"North", "East", "South"}, found.Select(Function(c) c.MonitorName).ToArray())
        Finally
            CloseShell(shell)
        End Try
    End Sub

    ' Help > Check for updates: a download that fails (nothing answers at the address) is noted as
    ' an error of the update service instead of ending Vision from the download's thread.
    <Fact>
    Public Sub FailedUpdateDownloadIsNotedAsAnError()
        Dim closed As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        closed.Start()
        Dim port = CType(closed.LocalEndpoint, Net.IPEndPoint).Port
        closed.Stop()
        Using upgrade As New Vision.frmUpgrade
            SetOn(upgrade, "DownloadFile", "http://127.0.0.1:" & port & "/MX280001A_Setup.exe")
            SetOn(upgrade, "InstallFilename", Path.Combine(Path.GetTempPath(), "upgrade-" & Guid.NewGuid().ToString("N") & ".exe"))
            CallOn(upgrade, "DownloadAFile")
            Assert.True(CBool(GetOn(upgrade, "ErrorGettingUpdate")))
        End Using
    End Sub

    ' Stands for the update service: notes each address asked of it and refuses it, so no request
    ' leaves the process.
    Private Class UpdateService
        Implements Net.IWebRequestCreate
        Public Shared ReadOnly Asked As New List(Of String)
        Shared Sub New()
            Net.WebRequest.RegisterPrefix("http://updates.example/", New UpdateService)
            Net.WebRequest.RegisterPrefix("https://updates.example/", New UpdateService)
        End Sub
        Public Function Create(uri As Uri) As Net.WebRequest Implements Net.IWebRequestCreate.Create
            SyncLock Asked
                Asked.Add(uri.AbsoluteUri)
            End SyncLock
            Throw New Net.WebException("refused")
        End Function
    End Class

    ' Help > Check for updates asks for the release list and then the installer that Install runs
    ' over HTTPS, so neither can be swapped on the way (both went over plain HTTP). A download
    ' that fails is reported as such (it was reported complete).
    <Fact>
    Public Sub UpdateListAndInstallerAreFetchedOverHttps()
        UpdateService.Asked.Clear()
        ' The installer is saved on the desktop, here a folder of the test's (Mono reads it from
        ' XDG_DESKTOP_DIR).
        Dim desktop As String = Environment.GetEnvironmentVariable("XDG_DESKTOP_DIR")
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Path.GetTempPath())
        Try
            Using upgrade As New Vision.frmUpgrade
                CallOn(upgrade, "UpdateIsAvailable")
                SetOn(upgrade, "UpgradeFilename", "MX280001A_V9.0.0.exe")
                CallOn(upgrade, "LinkLabelDownload_LinkClicked", upgrade.LinkLabelDownload, Nothing)
                Assert.Equal("Error reaching the Rendalor Software Update service.", upgrade.lblStatus.Text)
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", desktop)
        End Try
        Assert.Equal({"https://updates.example/en-us/MX280001A_Release.txt", "https://updates.example/en-us/MX280001A_V9.0.0.exe"}, UpdateService.Asked)
    End Sub
End Class
