' Builds and tears down the borderless main window that hosts the tool forms as MDI children, and
' draws its own title bar and resize edges. Loading applies an optional settings reset, reads the
' stored key, restores the window placement, connects each child's events to shared handlers,
' opens a database and restores the favourite buttons and panel states. A WMI device watcher sets
' a flag that a five-second timer checks before re-running the option check. Closing writes the
' same state back to settings. The mouse handlers share FormLocation, MouseDwnScreen and
' MouseMovement: MouseDown records the start, MouseMove applies the offset and MouseUp clears the
' mode. With Option Compare Text, = on strings ignores case.
Option Compare Text

Imports System.IO
Imports System.Management
Imports System.Data.SQLite
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System.Security.Cryptography
Imports Microsoft.Win32

Partial Public Class frmWrapper
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Startup runs in a fixed order: settings are reset before anything reads them, child forms
    ''' are parented before their events are wired, and the menu and panel are locked until the end.
    ''' </summary>
    Private Sub frmWrapper_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' "/reset" (any case) is stripped, so the remainder can be tested as a database path
        ' below; the path keeps its case for case-sensitive file systems.
        Dim cmd = Command()
        If cmd.ToLower.Contains("/reset") Then
            ' Only the first "/reset" is removed, six characters at the index found in the
            ' lower-cased copy. For example "/RESET C:\a.db" becomes "C:\a.db" after Trim.
            cmd = cmd.Remove(cmd.ToLower.IndexOf("/reset"), 6).Trim
            ' Passing False means a missing subtree is not an error, so a reset on a first run
            ' does not throw.
            Registry.CurrentUser.DeleteSubKeyTree("Software\Vision", False)
            My.Settings.Reset()
        End If

        ' Need to check for license key - MX280001A
        Registry.CurrentUser.CreateSubKey("Software\Rendalor\MX280001A")
        Dim strmx280001 As RegistryKey
        ' The CreateSubKey call just above makes sure the key exists, so this read-only open
        ' returns a key and Close below does not fail.
        strmx280001 = Registry.CurrentUser.OpenSubKey("Software\Rendalor\MX280001A", False)

        ' A missing value gives the empty-string default, so strLicenseKey is a string even on a
        ' first run.
        strLicenseKey = strmx280001.GetValue("LicenseKey", "")

        strmx280001.Close()

        CityList.InitList()

        Dim LogDir As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Rendalor Log Files"

        ' The folder is created only when it is missing. CreateDirectory would also accept an
        ' existing folder.
        If (Not Directory.Exists(LogDir)) Then
            Directory.CreateDirectory(LogDir)
        End If

        ' L ends as the leftmost screen edge and can only be zero or negative, because it starts
        ' at 0. H ends as the tallest screen height. A monitor placed left of the primary at -1920
        ' gives L = -1920.
        Dim L As Integer = 0, H As Integer = 0
        For Each Scr In Screen.AllScreens
            If Scr.Bounds.Left < L Then
                L = Scr.Bounds.Left
            End If
            If Scr.Bounds.Height > H Then
                H = Scr.Bounds.Height
            End If
        Next Scr

        ' A saved position left of every screen, or with its top outside 0..H, is rejected. The
        ' window then keeps the saved size and is centred on the primary screen with integer
        ' division: on a 1920-wide screen a 1200-wide window gets Left = (1920 - 1200) \ 2 = 360.
        If My.Settings.Left < L OrElse My.Settings.Top < 0 OrElse My.Settings.Top > H Then
            Me.Width = My.Settings.Width
            Me.Height = My.Settings.Height
            Me.Left = Screen.PrimaryScreen.Bounds.Left + (Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
            Me.Top = Screen.PrimaryScreen.Bounds.Top + (Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
        Else
            Me.Left = My.Settings.Left : Me.Top = My.Settings.Top
            Me.Width = My.Settings.Width : Me.Height = My.Settings.Height
        End If
        ' Windows holds the form to its MinimumSize (the first start has no saved size); Mono does not.
        Me.Size = New Size(Math.Max(Me.Width, MinimumSize.Width), Math.Max(Me.Height, MinimumSize.Height))

        ' A browser root that no longer exists falls back to My Documents, so the browser never
        ' opens on a missing folder.
        If (Not Directory.Exists(My.Settings.BrowserRoot)) Then
            My.Settings.BrowserRoot = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End If
        ' An empty screenshot folder falls back to My Pictures.
        If My.Settings.ScreenShotFolder.Length = 0 Then
            My.Settings.ScreenShotFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        End If

        ' The menu and side panel stay disabled until loading finishes, when they are re-enabled
        ' at the end of this handler.
        MenuStrip1.Enabled = False
        Panel1.Enabled = False
        Pause(0.1)

        mdiDBBrowser.MdiParent = Me
        ' mainProgressBar points at the wrapper's bar, which is the one LoadProgress writes to.
        mainProgressBar = pbarWrapperProgress

        Try
            pluggedInQuery = New WqlEventQuery()
            ' EventType 2 is device arrival and EventType 3 is device removal, so plugging or
            ' unplugging hardware raises an event.
            pluggedInQuery.QueryString = "SELECT * FROM Win32_SystemConfigurationChangeEvent WHERE EventType = 2 OR EventType = 3"

            pluggedInWatcher = New System.Management.ManagementEventWatcher(pluggedInQuery)
            ' After Start, events arrive on a WMI thread. For that reason the handler only sets a
            ' flag and the UI timer does the work.
            pluggedInWatcher.Start()

        Catch ex As Exception
            ' A WMI failure is shown in a message box but loading goes on. The watcher may then be
            ' unstarted or Nothing, and FormClosing checks for Nothing before stopping it.
            MsgBox(ex.Message)
        End Try

        ' The interval is in milliseconds, so the timer checks the device flag every five seconds.
        DongleTimer.Interval = 5 * 1000
        DongleTimer.Enabled = True

        ' The option check runs once here whether or not a device event has arrived.
        SetUIOptions()

        ' Each child is parented, loses its border and gets its display title in Tag, unless a
        ' title was already set.
        mdiDBBrowser.MdiParent = Me : mdiDBBrowser.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If mdiDBBrowser.Tag Is Nothing Then mdiDBBrowser.Tag = "Database Browser"

        mdiTraceMonitor.MdiParent = Me : mdiTraceMonitor.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If mdiTraceMonitor.Tag Is Nothing Then mdiTraceMonitor.Tag = "Trace Monitor"

        mdiVisionLocate.MdiParent = Me : mdiVisionLocate.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If mdiVisionLocate.Tag Is Nothing Then mdiVisionLocate.Tag = "PoA Locator"

        mdiChannelOccupancy.MdiParent = Me : mdiChannelOccupancy.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If mdiChannelOccupancy.Tag Is Nothing Then mdiChannelOccupancy.Tag = "Channel Occupancy"

        mdiDBTraceViewer.MdiParent = Me : mdiDBTraceViewer.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If mdiDBTraceViewer.Tag Is Nothing Then mdiDBTraceViewer.Tag = "Trace Viewer"

        mdiPortScanner.MdiParent = Me : mdiPortScanner.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If mdiPortScanner.Tag Is Nothing Then mdiPortScanner.Tag = "High-Speed Port Scanner"

        mdiFileViewer.MdiParent = Me : mdiFileViewer.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If mdiFileViewer.Tag Is Nothing Then mdiFileViewer.Tag = "HSPS Scan Viewer"

        mdiCrossPole.MdiParent = Me : mdiCrossPole.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If mdiCrossPole.Tag Is Nothing Then mdiCrossPole.Tag = "Cross Polarization"

        mdiTDoA.MdiParent = Me : mdiTDoA.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If mdiTDoA.Tag Is Nothing Then mdiTDoA.Tag = "TDoA Measurement"

        mdiRadio.MdiParent = Me : mdiRadio.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If mdiRadio.Tag Is Nothing Then mdiRadio.Tag = "Radio Monitor"

        mdiDemodViewer.MdiParent = Me : mdiDemodViewer.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If mdiDemodViewer.Tag Is Nothing Then mdiDemodViewer.Tag = "4G/5G Demodulation View"

        mdiDBCreator.MdiParent = Me : mdiDBCreator.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If mdiDBCreator.Tag Is Nothing Then mdiDBCreator.Tag = "Database Browser"

        mdiDBUtilities.MdiParent = Me : mdiDBUtilities.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If mdiDBUtilities.Tag Is Nothing Then mdiDBUtilities.Tag = "System Utilities"

        ' The simulator starts outside the shell (below); Mono cannot take a form out of the MDI client.
        mdiSimulator.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If mdiSimulator.Tag Is Nothing Then mdiSimulator.Tag = "Monitor Simulator"

        mdiScripting.MdiParent = Me : mdiScripting.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If mdiScripting.Tag Is Nothing Then mdiScripting.Tag = "Script Runner"

        ' Database selections from four children all go to FileSelected, so every route that opens
        ' a database shares one loader.
        AddHandler mdiTraceMonitor.DatabaseFileSelected, AddressOf FileSelected
        AddHandler mdiDBBrowser.FileSelected, AddressOf FileSelected
        ' Four tools can ask to quit. Each is routed to the Exit menu handler, so quitting from a
        ' child takes the same path as the menu.
        AddHandler mdiPortScanner.ExitVision, AddressOf ExitToolStripMenuItem_Click
        AddHandler mdiScripting.ExitVision, AddressOf ExitToolStripMenuItem_Click
        AddHandler mdiSimulator.ExitVision, AddressOf ExitToolStripMenuItem_Click
        AddHandler mdiFileViewer.ExitVision, AddressOf ExitToolStripMenuItem_Click
        AddHandler mdiChannelOccupancy.ShowProgress, AddressOf SetProgressBarStatus
        AddHandler mdiDBCreator.LoadDatabase, AddressOf FileSelected
        AddHandler mdiDBUtilities.LoadNewDatabase, AddressOf FileSelected

        mdiScripting.txtEditor.Font = My.Settings.ScriptFont
        ' The utilities form takes the editor font after the editor gets it from settings, so both
        ' start with the same font.
        mdiDBUtilities.ScriptFont = mdiScripting.txtEditor.Font

        ' The probe count round-trips through this control: FormClosing reads it back into
        ' settings.
        mdiDBUtilities.updnMaxProbeCount.Value = My.Settings.MaxProbeCount

        ' Rgt ends as the rightmost edge of all screens. With two 1920-wide screens side by side
        ' it is 3840.
        Dim Rgt As Integer = 0
        For Each Scr In Screen.AllScreens
            If Rgt < Scr.Bounds.Right Then
                Rgt = Scr.Bounds.Right
            End If
        Next Scr
        mdiSimulator.StartPosition = FormStartPosition.Manual
        ' MdiParent is cleared before the manual position is set, so Left and Top are desktop
        ' coordinates and the simulator opens at the right edge of the combined desktop.
        mdiSimulator.MdiParent = Nothing
        mdiSimulator.Left = Rgt
        mdiSimulator.Top = 0

        mdiSimulator.Show()

        RecentDBList.Init("Vision", RecentIQFilesToolStripMenuItem, 12, OpenDatabaseLocationToolStripMenuItem.Image)

        ' A command-line path wins only if the file exists and ends in ".db", in any case.
        ' Otherwise the database from the last session is opened if it still exists.
        If IO.File.Exists(cmd) AndAlso cmd.EndsWith(".db", StringComparison.OrdinalIgnoreCase) Then
            FileSelected(cmd, False)
        ElseIf File.Exists(My.Settings.ActiveDBPath & "\" & DBName) Then
            FileSelected(My.Settings.ActiveDBPath & "\" & DBName, False)
        End If


        ' Split always returns at least one element, so this test always passes. An empty setting
        ' gives one empty entry.
        Dim favs() As String = My.Settings.FavoriteApps.Split("|"c)
        If favs.Length > 0 Then
            Dim Panels() As Panel = {pnlExpandApplications, pnlExpandMeasurements, pnlExpandUtiliies}
            For Each fav In favs
                For Each F In Panels
                    For Each c In F.Controls
                        ' Each control in the three panels is cast to Button. Exit For leaves only
                        ' the control loop, so the remaining panels are still searched for the
                        ' same name.
                        If CType(c, Button).Name = fav Then
                            AddFavButton(c, False)
                            Exit For
                        End If
                    Next c
                Next F
            Next fav
        End If

        MyBase.Show()
        ' ActiveAppMode is a bit mask: 1 favourites, 2 applications, 4 measurements, 8 utilities.
        ' A value of 5 expands the favourites and measurements panels and collapses the other two.
        ResizeAppPanels(pnlExpandFavorites, (My.Settings.ActiveAppMode And 1) = 1)
        ResizeAppPanels(pnlExpandApplications, (My.Settings.ActiveAppMode And 2) = 2)
        ResizeAppPanels(pnlExpandMeasurements, (My.Settings.ActiveAppMode And 4) = 4)
        ResizeAppPanels(pnlExpandUtiliies, (My.Settings.ActiveAppMode And 8) = 8)

        ' KeyPreview lets the form see key presses before the focused child control does.
        Me.KeyPreview = True
        MenuStrip1.Enabled = True
        Panel1.Enabled = True

        Console.WriteLine("Loading: " & My.Settings.DemodDisplayTimeOut)
    End Sub
    ''' <summary>
    ''' This runs on the watcher's thread and only sets the flag. The UI is touched later, on the
    ''' timer's tick.
    ''' </summary>
    Private Sub pluggedInWatcher_EventArrived(sender As Object, e As EventArrivedEventArgs) Handles pluggedInWatcher.EventArrived
        boolDeviceChange = True
    End Sub

    ''' <summary>
    ''' The timer is stopped during the check, so the next tick comes five seconds after the check
    ''' ends. The flag is not cleared here, so after the first device event the check repeats on
    ''' every tick.
    ''' </summary>
    Private Sub DongleTimer_Tick(sender As Object, e As EventArgs) Handles DongleTimer.Tick
        DongleTimer.Stop()
        If boolDeviceChange Then SetUIOptions()
        DongleTimer.Start()
    End Sub
    ''' <summary>
    ''' Runs the validation on strLicenseKey, then enables the channel occupancy, port scanner and
    ''' file viewer buttons.
    ''' </summary>
    Private Sub SetUIOptions()

        Dim compInfo As New clsComputerInfo
        compInfo.Validate(strLicenseKey)

        bttnChannelOccupancy.Enabled = True
        bttnPortScanner.Enabled = True
        bttnFileViewer.Enabled = True

    End Sub
    Private Sub frmWrapper_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The timer and watcher stop first, so no tick or device event runs while the children are
        ' being closed.
        DongleTimer.Stop()
        If pluggedInWatcher IsNot Nothing Then pluggedInWatcher.Stop()

        ' Temp files with this prefix are deleted one at a time. A file that cannot be deleted,
        ' for example one still in use, is skipped without stopping the loop.
        For Each FileName In IO.Directory.GetFiles(IO.Path.GetTempPath, "MX280001A*.*")
            Try
                IO.File.Delete(FileName)
            Catch
            End Try
        Next FileName

        'Capture the state of the window
        Dim minLeft As Integer = 0, minHeight As Integer = 0
        ' Works like the range check in Load, but uses working-area height, so a top inside the
        ' taskbar strip is not saved.
        For Each Scr In Screen.AllScreens
            If Scr.Bounds.Left < minLeft Then minLeft = Scr.Bounds.Left
            If Scr.WorkingArea.Height > minHeight Then minHeight = Scr.WorkingArea.Height
        Next Scr
        ' Bounds are saved only in the Normal state, so maximized or minimized bounds never
        ' replace the restore size. The position is saved only when it passes the range check, but
        ' the size always is.
        If Me.WindowState = FormWindowState.Normal Then
            If Me.Left >= minLeft AndAlso Me.Top >= 0 AndAlso Me.Top < minHeight Then
                My.Settings.Left = Me.Left
                My.Settings.Top = Me.Top
            End If
            My.Settings.Width = Me.Width : My.Settings.Height = Me.Height
        End If

        ' CInt(True) is -1 in VB, so -1 * CInt(True) adds 1. A panel counts as expanded when it is
        ' taller than two favourites buttons. Only applications open gives 2, which Load decodes
        ' again.
        My.Settings.ActiveAppMode = -1 * CInt(pnlExpandFavorites.Height > 2 * bttnFavorites.Height)
        My.Settings.ActiveAppMode += -2 * CInt(pnlExpandApplications.Height > 2 * bttnFavorites.Height)
        My.Settings.ActiveAppMode += -4 * CInt(pnlExpandMeasurements.Height > 2 * bttnFavorites.Height)
        My.Settings.ActiveAppMode += -8 * CInt(pnlExpandUtiliies.Height > 2 * bttnFavorites.Height)
        ' Each favourite button's Tag holds its source button, and the source's Name is stored. A
        ' Button with a non-Button Tag still adds a separator, which leaves an empty entry.
        My.Settings.FavoriteApps = ""
        For Each o In pnlExpandFavorites.Controls
            Dim b As Button = TryCast(o, Button)
            If Not IsNothing(b) Then
                If My.Settings.FavoriteApps.Length > 0 Then My.Settings.FavoriteApps = My.Settings.FavoriteApps & "|"
                b = TryCast(b.Tag, Button)
                If Not IsNothing(b) Then My.Settings.FavoriteApps = My.Settings.FavoriteApps & b.Name
            End If
        Next o

        My.Settings.ScriptFont = mdiScripting.txtEditor.Font

        ' The host combo's items are joined with "|" in list order, the same separator the
        ' favourites use.
        My.Settings.SCPIHostname = ""
        For Each hostname As String In mdiDBUtilities.comboRSMIP.Items
            If My.Settings.SCPIHostname.Length > 0 Then My.Settings.SCPIHostname = My.Settings.SCPIHostname & "|"
            My.Settings.SCPIHostname = My.Settings.SCPIHostname & hostname
        Next

        ' NumericUpDown.Value is Decimal, so CInt rounds it to the integer setting.
        My.Settings.MaxProbeCount = CInt(mdiDBUtilities.updnMaxProbeCount.Value)

        ' The children are closed only after all settings have been read from them, since several
        ' of the values above come from their controls.
        If Not IsNothing(mdiDBBrowser) Then mdiDBBrowser.Close()
        If Not IsNothing(mdiTraceMonitor) Then mdiTraceMonitor.Close()
        If Not IsNothing(mdiVisionLocate) Then mdiVisionLocate.Close()
        If Not IsNothing(mdiChannelOccupancy) Then mdiChannelOccupancy.Close()
        If Not IsNothing(mdiPortScanner) Then mdiPortScanner.Close()
        If Not IsNothing(mdiFileViewer) Then mdiFileViewer.Close()
        If Not IsNothing(mdiCrossPole) Then mdiCrossPole.Close()
        If Not IsNothing(mdiDBCreator) Then mdiDBCreator.Close()
        If Not IsNothing(mdiDBUtilities) Then mdiDBUtilities.Close()
        If Not IsNothing(mdiSimulator) Then mdiSimulator.Close()
        If Not IsNothing(mdiScripting) Then mdiScripting.Close()

        Console.WriteLine(My.Settings.DemodDisplayTimeOut)
        ' Nothing is kept until Save, so every change above, including the cleared lists, is
        ' persisted here.
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Percent is a fraction, so 0.5 shows 50. Values above 1 are capped at 100, so the bar never
    ''' goes past its range at the top.
    ''' </summary>
    Private Sub LoadProgress(ByVal Percent As Single)
        mainProgressBar.Value = CInt(Math.Min(100, 100 * Percent))
    End Sub

    ''' <summary>
    ''' Starts a drag from the custom title bar by recording the window bounds and the cursor's
    ''' screen position. MouseMove measures against this point.
    ''' </summary>
    Private Sub pnlTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y
        MouseMovement = MouseMovements.Moving
    End Sub

    ''' <summary>
    ''' Double-clicking the title bar toggles between maximized and normal, as a standard caption
    ''' does.
    ''' </summary>
    Private Sub pnlTitleBar_DoubleClick(sender As Object, e As EventArgs) Handles pnlTitleBar.DoubleClick, lblTitleBar.DoubleClick
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If
    End Sub
    ''' <summary>
    ''' The new position is the start position plus the cursor's travel. Pressing at X 500 and
    ''' moving to 530 moves the window right by 30. A maximized window is restored first, so it can
    ''' be dragged.
    ''' </summary>
    Private Sub pnlTitleBar_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        Dim CurPos As New Point(Cursor.Position.X, Cursor.Position.Y)
        If MouseMovement = MouseMovements.Moving Then

            If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - CurPos.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - CurPos.Y)

        End If
    End Sub
    ''' <summary>
    ''' Clearing the mode ends the drag, so later moves over the title bar no longer shift the
    ''' window.
    ''' </summary>
    Private Sub pnlTitleBar_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        Me.Cursor = Cursors.Default
        MouseMovement = MouseMovements.None
    End Sub

    ''' <summary>
    ''' Screen coordinates are used for the offset, so the result does not depend on where the
    ''' window has already moved. When the left button is not held, the mode is cleared, which also
    ''' ends a drag released outside the form.
    ''' </summary>
    Private Sub frmWrapper_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        ' Need a bit of margin for the mouse to be sure of resize rather than move
        Dim CurPos As New Point(Cursor.Position.X, Cursor.Position.Y)
        Dim CurPosClient As New Point(Me.PointToClient(CurPos).X, Me.PointToClient(CurPos).Y)
        If MouseButtons <> Windows.Forms.MouseButtons.Left Then MouseMovement = MouseMovements.None

        ' If the form is not currently moving or resizing then set the cursor icon to
        '   represent the action that is available for this form location (ie resize)
        If MouseMovement = MouseMovements.None Then
            ' Corners are tested before edges, so a point inside both bands shows a diagonal
            ' cursor.
            If CurPosClient.X < CornerSize AndAlso CurPosClient.Y < CornerSize Then
                ' Upper left corner
                Me.Cursor = Cursors.SizeNWSE
            ElseIf CurPosClient.X < CornerSize AndAlso CurPosClient.Y > Me.Height - CornerSize Then
                ' Lower left corner
                Me.Cursor = Cursors.SizeNESW
            ElseIf CurPosClient.X > Me.Width - CornerSize AndAlso CurPosClient.Y > Me.Height - CornerSize Then
                ' Lower right corner
                Me.Cursor = Cursors.SizeNWSE
            ElseIf CurPosClient.X > Me.Width - CornerSize AndAlso CurPosClient.Y < CornerSize Then
                ' Upper right corner
                Me.Cursor = Cursors.SizeNESW
            ElseIf CurPosClient.X > Me.Width - CornerSize OrElse CurPosClient.X < CornerSize Then
                ' Left and right sides
                Me.Cursor = Cursors.SizeWE
            ElseIf CurPosClient.Y > Me.Height - CornerSize OrElse CurPosClient.Y < CornerSize Then
                ' Top and bottom edges
                Me.Cursor = Cursors.SizeNS
            End If

        ElseIf MouseMovement = MouseMovements.SizeLeft Then
            ' Delta is the start X minus the current X. The left edge moves by -delta and the
            ' width grows by delta, so the right edge stays fixed: moving from 100 to 80 gives
            ' Left - 20 and Width + 20.
            Me.Bounds = New Rectangle(FormLocation.Left - (MouseDwnScreen.X - CurPos.X), FormLocation.Top, FormLocation.Width + (MouseDwnScreen.X - CurPos.X), FormLocation.Height)
        ElseIf MouseMovement = MouseMovements.SizeUp Then
            Me.Bounds = New Rectangle(FormLocation.Left, FormLocation.Top - (MouseDwnScreen.Y - CurPos.Y), FormLocation.Width, FormLocation.Height + (MouseDwnScreen.Y - CurPos.Y))
        ElseIf MouseMovement = MouseMovements.SizeRight Then
            ' Moving right reduces the delta, so the width grows by exactly the cursor's travel
            ' while Left stays fixed.
            Me.Bounds = New Rectangle(FormLocation.Left, FormLocation.Top, FormLocation.Width - (MouseDwnScreen.X - CurPos.X), FormLocation.Height)
        ElseIf MouseMovement = MouseMovements.SizeDown Then
            Me.Bounds = New Rectangle(FormLocation.Left, FormLocation.Top, FormLocation.Width, FormLocation.Height - (MouseDwnScreen.Y - CurPos.Y))
        ElseIf MouseMovement = MouseMovements.SizeUpperLeft Then
            ' Both deltas apply, so the lower-right corner stays fixed while the upper-left corner
            ' follows the cursor.
            Me.Bounds = New Rectangle(FormLocation.Left - (MouseDwnScreen.X - CurPos.X), FormLocation.Top - (MouseDwnScreen.Y - CurPos.Y), FormLocation.Width + (MouseDwnScreen.X - CurPos.X), FormLocation.Height + (MouseDwnScreen.Y - CurPos.Y))
        ElseIf MouseMovement = MouseMovements.SizeUpperRight Then
            Me.Bounds = New Rectangle(FormLocation.Left, FormLocation.Top - (MouseDwnScreen.Y - CurPos.Y), FormLocation.Width - (MouseDwnScreen.X - CurPos.X), FormLocation.Height + (MouseDwnScreen.Y - CurPos.Y))
        ElseIf MouseMovement = MouseMovements.SizeLowerLeft Then
            Me.Bounds = New Rectangle(FormLocation.Left - (MouseDwnScreen.X - CurPos.X), FormLocation.Top, FormLocation.Width + (MouseDwnScreen.X - CurPos.X), FormLocation.Height - (MouseDwnScreen.Y - CurPos.Y))
        ElseIf MouseMovement = MouseMovements.SizeLowerRight Then
            Me.Bounds = New Rectangle(FormLocation.Left, FormLocation.Top, FormLocation.Width - (MouseDwnScreen.X - CurPos.X), FormLocation.Height - (MouseDwnScreen.Y - CurPos.Y))
        End If
    End Sub

    Private Sub frmWrapper_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        ' When the mouse leaves the form reset the form cursor
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' e.X and e.Y are client coordinates, and the mode is chosen from them within a CornerSize
    ''' band. Corners are tested first, as in MouseMove. A press in the interior leaves the mode at
    ''' None, so no resize starts.
    ''' </summary>
    Private Sub frmWrapper_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' If left mouse button is clicked within the size of the CornerSize variable then this is a form resize
        ' or form move event so capture the mouse down variables to be used to calculate the new size/location.
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y
        MouseDwnWindow.X = e.X
        MouseDwnWindow.Y = e.Y

        If MouseMovement = MouseMovements.None Then

            If MouseDwnWindow.X < CornerSize AndAlso MouseDwnWindow.Y < CornerSize Then
                MouseMovement = MouseMovements.SizeUpperLeft
            ElseIf MouseDwnWindow.X < CornerSize AndAlso MouseDwnWindow.Y > Me.Height - CornerSize Then
                MouseMovement = MouseMovements.SizeLowerLeft
            ElseIf MouseDwnWindow.X > Me.Width - CornerSize AndAlso MouseDwnWindow.Y > Me.Height - CornerSize Then
                MouseMovement = MouseMovements.SizeLowerRight
            ElseIf MouseDwnWindow.X > Me.Width - CornerSize AndAlso MouseDwnWindow.Y < CornerSize Then
                MouseMovement = MouseMovements.SizeUpperRight
            ElseIf MouseDwnWindow.X > Me.Width - CornerSize Then
                MouseMovement = MouseMovements.SizeRight
            ElseIf MouseDwnWindow.X < CornerSize Then
                MouseMovement = MouseMovements.SizeLeft
            ElseIf MouseDwnWindow.Y > Me.Height - CornerSize Then
                MouseMovement = MouseMovements.SizeDown
            ElseIf MouseDwnWindow.Y < CornerSize Then
                MouseMovement = MouseMovements.SizeUp
            End If

        End If
    End Sub

    Private Sub frmWrapper_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        ' When the mouse button is released reset the form cursor and mouse movement method variables
        Me.Cursor = Cursors.Default
        MouseMovement = MouseMovements.None

    End Sub

    ''' <summary>
    ''' Close raises FormClosing, where settings are saved and the children are closed.
    ''' </summary>
    Private Sub bttnCloseApplication_Click(sender As Object, e As EventArgs) Handles bttnCloseApplication.Click
        Me.Close()
    End Sub

    Private Sub bttnMaximizeApplication_Click(sender As Object, e As EventArgs) Handles bttnMaximizeApplication.Click
        ' The button image is swapped by key, so it always shows the action a click will take
        ' next.
        If Me.WindowState <> FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Maximized
            Me.bttnMaximizeApplication.ImageIndex = ImageList1.Images.IndexOfKey("Restore")
        Else
            Me.WindowState = FormWindowState.Normal
            Me.bttnMaximizeApplication.ImageIndex = ImageList1.Images.IndexOfKey("Maximize")
        End If
    End Sub

    Private Sub bttnMinimizeApplication_Click(sender As Object, e As EventArgs) Handles bttnMinimizeApplication.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Wired to the channel occupancy form's progress event. A negative value switches the bar to
    ''' marquee, and any other value is clamped to the bar's range: 150 with Maximum 100 shows 100.
    ''' </summary>
    Private Sub SetProgressBarStatus(Value As Integer)
        If Value < 0 Then
            'Marquee
            pbarWrapperProgress.Style = ProgressBarStyle.Marquee

        Else
            pbarWrapperProgress.Style = ProgressBarStyle.Continuous
            pbarWrapperProgress.Value = Math.Max(Math.Min(Value, pbarWrapperProgress.Maximum), pbarWrapperProgress.Minimum)

        End If
    End Sub
End Class
