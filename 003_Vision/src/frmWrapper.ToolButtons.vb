' Runs the toolbar of the MDI shell form: each button click configures one tool window from
' My.Settings and hands it to SetActiveButton, which highlights the button, shows the tool's Tag
' as the active-application label, docks the tool full-size as an MDI child and records
' ActiveView. The Trace Viewer button takes its own path instead. It closes or hides the other
' children, has LayoutWindows fill the shared grid fields (mdiColumns, mdiWidth, mdiHeight), then
' calls CreateWindow once per selected channel to place a borderless frmSpectrogram in that grid.
' Each spectrogram's TraceChanged event comes back through SyncTrace, which passes the time to
' every spectrogram. Under Mono, SetActiveButton also undoes and redoes the menu merging itself so
' that only the shown tool's menus are merged and active.
Option Explicit On
Imports System.Drawing.Printing, System.Runtime.InteropServices
Imports System.Threading
Imports ComponentOwl.BetterListView
Partial Public Class frmWrapper
    Inherits System.Windows.Forms.Form

#Region "Components"
#End Region
#Region " Variables "

    'These New vars were created to re-arrange MDI windows...

#End Region
#Region "MDI API Calls"
#End Region
#Region "Wrapper Form Tool Strip Buttons"
    ''' <summary>
    ''' The marquee style is set only while SetActiveButton runs; the bar is then put back to
    ''' Continuous at 0 so the next tool starts with an empty bar.
    ''' </summary>
    Private Sub bttnDBBrowser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnDBBrowser.Click
        Cursor = Cursors.WaitCursor
        pbarWrapperProgress.Style = ProgressBarStyle.Marquee
        SetActiveButton(bttnDBBrowser, mdiDBBrowser, True, ViewMode.DBBrowser)
        pbarWrapperProgress.Style = ProgressBarStyle.Continuous
        pbarWrapperProgress.Value = 0
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' The database file path is ActiveDBPath plus a backslash (Chr 92) plus Sam.DBName. Both
    ''' branches show the monitor the same way and differ only in Enabled and in the no-database
    ''' dialog.
    ''' </summary>
    Private Sub bttnTraceMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnTraceMonitor.Click
        'Existing DB?
        If System.IO.File.Exists(My.Settings.ActiveDBPath & Chr(92) & Sam.DBName) Then
            'active database...
            mdiTraceMonitor.Enabled = True 'Make sure we can access the menus on this window
            mdiTraceMonitor.MapFileViewer.Filename = My.Settings.MapFile
            SetActiveButton(bttnTraceMonitor, mdiTraceMonitor, True, ViewMode.VisionMonitor)
            ' Mono merges no strip that is merged already (with another tool's menu): that merge is undone first.
            If Not ToolStripManager.Merge(mdiTraceMonitor.MenuStrip1, MenuStrip1) AndAlso ToolStripManager.RevertMerge(MenuStrip1) Then ToolStripManager.Merge(mdiTraceMonitor.MenuStrip1, MenuStrip1)
        Else
            'No DB...
            mdiTraceMonitor.Enabled = False 'Enforce DB Requirement of this menu
            mdiTraceMonitor.MapFileViewer.Filename = My.Settings.MapFile
            SetActiveButton(bttnTraceMonitor, mdiTraceMonitor, True, ViewMode.VisionMonitor)
            ' Mono merges no strip that is merged already (with another tool's menu): that merge is undone first.
            If Not ToolStripManager.Merge(mdiTraceMonitor.MenuStrip1, MenuStrip1) AndAlso ToolStripManager.RevertMerge(MenuStrip1) Then ToolStripManager.Merge(mdiTraceMonitor.MenuStrip1, MenuStrip1)
            'Reminder to the user to load an existing DB or create a new DB
            Dim NoMonDB As DialogResult
            ' Yes asks the monitor for an existing database location. OK clicks the Database
            ' Creator button in code, which runs its handler and so switches the active tool to
            ' the creator. Any other result leaves the monitor shown but disabled.
            NoMonDB = frmNoDatabase.ShowDialog
            If NoMonDB = Windows.Forms.DialogResult.Yes Then
                mdiTraceMonitor.GetNewDatabaseLocation()
            ElseIf NoMonDB = Windows.Forms.DialogResult.OK Then
                bttnDatabaseCreator.PerformClick()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Locate needs at least one channel selected in Trace Monitor. The view is switched only when
    ''' UpdateLocator returns True; otherwise the current tool stays on screen.
    ''' </summary>
    Private Sub bttnVisionLocate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnVisionLocate.Click
        If mdiTraceMonitor.SelectedChannels.Count = 0 Then
            'No channels selected in the DB Viewer
            MsgBox("PoA Locate works on selected channels in Trace Monitor." & vbCrLf _
                & "There are currently no selected channels." & vbCrLf & vbCrLf _
                & "To select channels, return to the Trace Monitor screen. " _
                & "Multiple channels are selected by using the Ctrl key while clicking on a channel." & vbCrLf & vbCrLf _
                & "Selected channels will have a dark blue background.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "MX280001A")
            Exit Sub
        End If
        mdiVisionLocate.MapFileViewer.Filename = My.Settings.MapFile
        mdiVisionLocate.chkShowDatabase.Checked = True
        If UpdateLocator() Then SetActiveButton(bttnVisionLocate, mdiVisionLocate, True, ViewMode.VisionLocate)
    End Sub
    Private Sub bttnChannelOccupancy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnChannelOccupancy.Click
        ' FileInfoState is left at its default of True, so the file info panel is shown for this
        ' tool.
        SetActiveButton(bttnChannelOccupancy, mdiChannelOccupancy, , ViewMode.VisionOccupancy)
    End Sub
    ''' <summary>
    ''' Needs at least one selected channel, then builds one spectrogram window per channel rather
    ''' than docking a single tool form.
    ''' </summary>
    Private Sub bttnDBTraceViewer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnDBTraceViewer.Click
        If mdiTraceMonitor.SelectedChannels.Count = 0 Then
            'No channels selected in the DB Viewer
            MsgBox("Trace Viewer displays multiple channels selected in Trace Monitor, and allows the channels to be synchronized in time." & vbCrLf & vbCrLf _
                & "There are currently no channels selected for display." & vbCrLf & vbCrLf _
                & "To View traces, return to the Trace Monitor screen and select channels for display. " _
                & "Multiple channels are selected by using the Ctrl key while clicking on a channel." & vbCrLf & vbCrLf _
                & "Selected channels will have a dark blue background.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "MX280001A")
            Exit Sub
        End If
        ' No form is passed, so SetActiveButton skips its docking block: it does not set
        ' ActiveView, the panel or chkDockChild, and it does not close spectrograms for this
        ' button. The lines below take over those steps.
        SetActiveButton(bttnDBTraceViewer, , True, ViewMode.None)
        ' Stays disabled because SetActiveButton re-enables chkDockChild only when a tool form is
        ' passed.
        chkDockChild.Enabled = False
        mdiTraceMonitor.MapFileViewer.Filename = My.Settings.MapFile

        'Close any existing frmSpectrogram child forms and hide the others
        For Each CurForm As Form In Me.MdiChildren
            If TypeOf CurForm Is frmSpectrogram Then
                CurForm.Close()
            Else
                CurForm.Hide()
                'There may be other forms that were not reqested by the user.. ex: Create DB
            End If
        Next
        If Not IsNothing(mdiTraceMonitor) Then
            Dim ChannelResults() As Sam.ChannelData = mdiTraceMonitor.GetSelectedChannels ' Get data from the DB
            ' An empty result from GetSelectedChannels returns before the file info panel and
            ' ActiveView are set, leaving the other children hidden.
            If ChannelResults.Count() = 0 Then
                MsgBox("Select channels to view using the Trace Monitor menu page.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Vision DB Viewer")
                Exit Sub
            End If
            ' Must run before the loop: CreateWindow sizes and places each window from the
            ' mdiColumns, mdiWidth and mdiHeight that this call computes.
            Call LayoutWindows(ChannelResults.Count())
            ''Create the "Windows" and fill them
            Dim Monitor As Sam.MonitorInfo
            For i As Integer = 0 To ChannelResults.Count - 1
                Monitor.Name = ChannelResults(i).MonitorName
                Monitor.URL = ChannelResults(i).URL
                ' Each channel's traces and its mask name are read from the database again instead
                ' of being taken from ChannelResults.
                Dim TraceData As Sam.ChannelData = Sam.GetTracesFromDB(ChannelResults(i).MonitorName, ChannelResults(i).Channel, False, Sam.GetMaskNameFromDB(ChannelResults(i).MonitorName, ChannelResults(i).Channel), Nothing)
                Call CreateWindow(TraceData, Monitor, i)
            Next
        End If
        pnlWrapperFileInfo.Visible = True
        'new active form...
        ActiveView = ViewMode.DBTraceViewer
    End Sub
    ''' <summary>
    ''' Position comes from the grid index. For example, with WinIndex 4 and mdiColumns 3, the
    ''' window goes in column 1 (4 Mod 3) and row 1 (4 \ 3), so Left = mdiWidth and Top = mdiHeight
    ''' + 2. Positions are relative to the MDI client area.
    ''' </summary>
    Friend Sub CreateWindow(ByVal TraceData As Sam.ChannelData, ByVal Monitor As Sam.MonitorInfo, ByVal WinIndex As Integer)
        Dim SpectrogramForm As New frmSpectrogram
        Dim SpectrogramImage As System.Drawing.Bitmap = Sam.CreateChannelSpectrogram(TraceData)
        SpectrogramForm.StartPosition = FormStartPosition.Manual
        SpectrogramForm.Owner = Me
        SpectrogramForm.Padding = New Padding(4)
        SpectrogramForm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        SpectrogramForm.SetTraceData(TraceData)
        SpectrogramForm.SetMonitorInfo(Monitor)
        ' The form becomes an MDI child after its data and owner are set. That order is needed
        ' before Show is called below.
        SpectrogramForm.MdiParent = Me
        SpectrogramForm.PictureBox1.Image = SpectrogramImage
        ' A mask is loaded only when the trace data carries one. When it is Nothing, the
        ' spectrogram is shown without a mask.
        If Not IsNothing(TraceData.Mask) Then
            SpectrogramForm.LoadMask(TraceData.Mask)
        End If
        SpectrogramForm.AutoScroll = True
        ' The custom numeric format keeps " - Channel " as literal text and puts the number at
        ' "#0". Channel 7 on monitor "A" gives the title "A - Channel 7:".
        SpectrogramForm.Text = TraceData.MonitorName & TraceData.Channel.ToString(" - Channel #0") & ":"
        ' Every spectrogram reports its time changes to SyncTrace, which passes them on to all of
        ' the spectrograms.
        AddHandler SpectrogramForm.TraceChanged, AddressOf SyncTrace
        SpectrogramForm.Width = mdiWidth
        SpectrogramForm.Height = mdiHeight
        SpectrogramForm.Left = (WinIndex Mod mdiColumns) * mdiWidth
        SpectrogramForm.Top = (WinIndex \ mdiColumns) * (mdiHeight + 2)
        SpectrogramForm.Show()
    End Sub
    ''' <summary>
    ''' Zero windows resets every geometry field to 0 and leaves mdiCount unchanged. Otherwise the
    ''' column count comes from the table for 1 to 23 windows and from a rounded-up square root from
    ''' 24 upward. Rows are the count divided by columns, rounded up. For example, 5 windows use
    ''' table entry 4, giving 3 columns and 2 rows.
    ''' </summary>
    Friend Sub LayoutWindows(ByVal WinCount As Integer)
        ' find out how many traces we have
        If WinCount = 0 Then
            mdiTop = 0
            mdiLeft = 0
            mdiHeight = 0
            mdiWidth = 0
            mdiRows = 0
            mdiColumns = 0
            Exit Sub
        End If
        mdiCount = WinCount
        'Array stores # channels (index) and #PerRow (Value)
        Dim mdiPerRow() As Integer = {1, 2, 2, 2, 3, 3, 3, 3, 3, 4, 4, 4, 5, 5, 5, 5, 5, 5, 5, 5, 6, 6, 6, 6}
        ' Floor of (sqrt + 0.999999999) acts as a ceiling: 25 gives 5 and 26 gives 6. The result
        ' is replaced below when the table covers the count.
        mdiColumns = CInt(Math.Floor(Math.Sqrt(WinCount) + 0.999999999))
        ' The table is indexed by WinCount - 1 only while WinCount is below its length of 24, so
        ' its last entry is never read and 24 windows take the square-root value of 5.
        If WinCount < mdiPerRow.Length Then
            mdiColumns = mdiPerRow(WinCount - 1)
        End If
        mdiRows = CInt(Math.Ceiling(WinCount / mdiColumns))
        mdiTop = pnlWrapperFileInfo.Top + pnlWrapperFileInfo.Height
        mdiLeft = Panel1.Left + Panel1.Width
        ' Integer division splits the width left of the padding and right of Panel1 into equal
        ' columns, with 4 pixels kept for spacing. For example, a client width of 1200, padding 0
        ' and mdiLeft 200 give 1000 \ 3 - 4 = 329.
        mdiWidth = (Me.ClientSize.Width - Me.Padding.Right - mdiLeft) \ mdiColumns - 4
        ' Heights are split by rows in the same way, from the bottom of the file info panel down.
        ' CreateWindow adds 2 pixels between rows on top of the 4 taken here.
        mdiHeight = (Me.ClientSize.Height - Me.Padding.Bottom - mdiTop) \ mdiRows - 4
    End Sub
    ''' <summary>
    ''' Does nothing unless boolSyncTraces is True. DateTime.Parse uses the current culture and
    ''' throws FormatException on text it cannot read. Every spectrogram, including the one that
    ''' raised the event, receives the parsed time.
    ''' </summary>
    Public Sub SyncTrace(ByVal SyncTime As String)
        If boolSyncTraces = True Then
            Dim Df As DateTime = DateTime.Parse(SyncTime)
            ''MDI: cycles through each opened MDI form
            For Each mdiDisplay As Form In Me.MdiChildren
                If TypeOf mdiDisplay Is frmSpectrogram Then
                    CType(mdiDisplay, frmSpectrogram).SyncTrace(Df)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Combines the windows' answers with And: True when no spectrogram reports this probe as live,
    ''' and also True when no spectrogram is open.
    ''' </summary>
    Public Function CanGoLive(ByVal ProbeName As String) As Boolean
        Dim IsNotAlreadyLive As Boolean = True
        For Each CurForm As Form In Me.MdiChildren
            If TypeOf CurForm Is frmSpectrogram Then
                IsNotAlreadyLive = IsNotAlreadyLive And Not CType(CurForm, frmSpectrogram).IsLive(ProbeName)
            End If
        Next
        Return IsNotAlreadyLive
    End Function
    Private Sub bttnPortScanner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnPortScanner.Click
        SetActiveButton(bttnPortScanner, mdiPortScanner, False, ViewMode.HSPortScanner)
    End Sub
    Private Sub bttnFileViewer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnFileViewer.Click
        ' The tool's menu strip is given back to its own form before the menu merge below.
        mdiFileViewer.MenuStrip1.Parent = mdiFileViewer
        mdiFileViewer.MyMaps.Filename = My.Settings.MapFile
        ' CInt(True) is -1 in VB, so the negation maps DegMinSec True to 1 and False to 0 before
        ' GPSFormat is applied. The same pattern is used for TDoA and the simulator.
        mdiFileViewer.MyMaps.Coordinates = GPSFormat(-CInt(My.Settings.DegMinSec))
        SetActiveButton(bttnFileViewer, mdiFileViewer, False, ViewMode.FileViewer)
        ' Mono merges no strip that is merged already (with another tool's menu): that merge is undone first.
        If Not ToolStripManager.Merge(mdiFileViewer.MenuStrip1, MenuStrip1) AndAlso ToolStripManager.RevertMerge(MenuStrip1) Then ToolStripManager.Merge(mdiFileViewer.MenuStrip1, MenuStrip1)
    End Sub
    Private Sub bttnCrossPole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCrossPole.Click
        SetActiveButton(bttnCrossPole, mdiCrossPole, False, ViewMode.CrossPole)
    End Sub
    Private Sub bttnTDoA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnTDoA.Click
        ' The tool is shown first and then configured: map, coordinate format and the monitor
        ' hostname list.
        SetActiveButton(bttnTDoA, mdiTDoA, False, ViewMode.TDoA)
        mdiTDoA.TdoaControl1.Coordinates = GPSFormat(-CInt(My.Settings.DegMinSec))
        mdiTDoA.TdoaControl1.MapFilename = My.Settings.MapFile
        mdiTDoA.TdoaControl1.ShowOfflineMap()
        Dim ProxyHostnames() As String = {}
        ' The hostname list is the URL of each base station in Trace Monitor, in list order, read
        ' from the MonitorInfo in each item's Tag. With no stations it stays an empty array rather
        ' than Nothing.
        If mdiTraceMonitor.blvBaseStations.Items.Count > 0 Then
            ReDim ProxyHostnames(mdiTraceMonitor.blvBaseStations.Items.Count - 1)
            For i As Integer = 0 To mdiTraceMonitor.blvBaseStations.Items.Count - 1
                ProxyHostnames(i) = CType(mdiTraceMonitor.blvBaseStations.Items(i).Tag, Sam.MonitorInfo).URL
            Next
        End If
        mdiTDoA.TdoaControl1.MonitorHostnameList = ProxyHostnames
    End Sub
    Private Sub bttnFMRadio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnFMRadio.Click
        SetActiveButton(bttnFMRadio, mdiRadio, False, ViewMode.Radio)
    End Sub
    Private Sub bttnDemodViewer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnDemodViewer.Click
        SetActiveButton(bttnDemodViewer, mdiDemodViewer, False, ViewMode.DemodViewer)
    End Sub
    Private Sub bttnDatabaseCreator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnDatabaseCreator.Click
        SetActiveButton(bttnDatabaseCreator, mdiDBCreator, False, ViewMode.DBCreator)
    End Sub

    Private Sub bttnAcquisition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnAcquisition.Click
        ' On Windows the process is found by name without its extension. The Mono branch below
        ' replaces that result by reading /proc: it keeps processes whose first NUL-separated
        ' argument names a mono executable and whose command line mentions TraceAcquire.exe.
        Dim AcqApps() As Object = Process.GetProcessesByName("TraceAcquire")
        ' Under Mono the program runs as a mono process whose command line names TraceAcquire.exe
        ' (a shell that started it, such as xvfb-run, names it too and is not counted).
        If Type.GetType("Mono.Runtime") IsNot Nothing Then AcqApps = Process.GetProcesses().Where(Function(p) IO.File.Exists("/proc/" & p.Id & "/cmdline") AndAlso IO.Path.GetFileName(IO.File.ReadAllText("/proc/" & p.Id & "/cmdline").Split(ChrW(0))(0)).StartsWith("mono") AndAlso IO.File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains("TraceAcquire.exe")).ToArray()
        ' Exactly one running copy is asked to show its window, if a connection can be made. With
        ' none running, it is started from the startup folder, or an error is shown if the
        ' executable is missing. With more than one, nothing happens.
        If AcqApps.Length = 1 Then
            'Acquire already running, bring it to the front
            Dim AcquireServer As New Acquire()
            If AcquireServer.Connected Then
                AcquireServer.NotifyAcquire("ShowWindow", "")
            End If
        Else
            If AcqApps.Length = 0 AndAlso IO.File.Exists(Application.StartupPath & "\TraceAcquire.exe") Then
                'Acquire not running, get it running
                Process.Start(IO.Path.Combine(Application.StartupPath, "TraceAcquire.exe"))
            ElseIf AcqApps.Length = 0 Then
                'Error message about missing Acquire application
                MsgBox("Cannot locate the Vision Acquire application", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Component Missing!")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Settings are copied into the utilities controls on every click, so the form always opens
    ''' showing the current stored values.
    ''' </summary>
    Private Sub bttnDBUtilities_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnDBUtilities.Click
        ' The utilities form gets the script editor's current font. The Script Runner click copies
        ' the font back from lblScriptFont, so a font chosen here applies the next time Script
        ' Runner is opened.
        mdiDBUtilities.ScriptFont = mdiScripting.txtEditor.Font
        ' ScreenShotDestination 0, 1 and 2 each check one radio button. Any other value sets all
        ' three to unchecked.
        mdiDBUtilities.radioScreenShotClipboard.Checked = (My.Settings.ScreenShotDestination = 0)
        mdiDBUtilities.radioScreenShotDiskFile.Checked = (My.Settings.ScreenShotDestination = 1)
        mdiDBUtilities.radioScreenShotBoth.Checked = (My.Settings.ScreenShotDestination = 2)
        mdiDBUtilities.lblScreenShotFolder.Text = My.Settings.ScreenShotFolder
        mdiDBUtilities.radioDegMinSec.Checked = My.Settings.DegMinSec
        mdiDBUtilities.radioDegrees.Checked = Not mdiDBUtilities.radioDegMinSec.Checked
        mdiDBUtilities.pnlScriptFont.Visible = bttnScriptRunner.Visible
        ' The host combo is filled only while it is empty, so repeated clicks add no duplicates.
        ' Hostnames are stored in one setting separated by "|".
        If mdiDBUtilities.comboRSMIP.Items.Count = 0 And My.Settings.SCPIHostname.Length > 0 Then
            Dim HostIPs() As String = My.Settings.SCPIHostname.Split(CChar("|")) '0="127.0.0.1", 1="127.0.0.2"
            For Each HNum As String In HostIPs
                mdiDBUtilities.comboRSMIP.Items.Add(HNum)
            Next
        End If
        SetActiveButton(bttnDBUtilities, mdiDBUtilities, True, ViewMode.DBUtilities)
    End Sub

    Private Sub bttnMonitorSimulator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnMonitorSimulator.Click
        ' Setting the parent before SetActiveButton sends the simulator to the show or
        ' bring-to-front branch, never to the chkDockChild branch.
        mdiSimulator.MdiParent = Me
        mdiSimulator.MapFileViewer.Filename = My.Settings.MapFile
        mdiSimulator.MapFileViewer.Coordinates = GPSFormat(-CInt(My.Settings.DegMinSec))
        SetActiveButton(bttnMonitorSimulator, mdiSimulator, False, ViewMode.Simulator)
    End Sub

    Private Sub bttnScriptRunner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnScriptRunner.Click
        mdiScripting.txtEditor.Font = mdiDBUtilities.lblScriptFont.Font
        SetActiveButton(bttnScriptRunner, mdiScripting, False, ViewMode.ScriptRunner)
    End Sub
#End Region
#Region "Top Level (MDI) Form Procedures"
    ''' <summary>
    ''' Highlights the chosen button in dark green, turns every other toolbar button black, and
    ''' shows the matching tool form's Tag as the active-application label, so each of those forms
    ''' needs a non-Nothing Tag. The four-way branch below either undocks (when the form has no MDI
    ''' parent and chkDockChild is checked, it only clears the box), adopts the form as a
    ''' borderless, fill-docked child, shows a hidden child, or brings a visible one to the front.
    ''' </summary>
    Private Sub SetActiveButton(ByRef bttn As Button, Optional ByRef mdiForm As Form = Nothing, Optional ByRef FileInfoState As Boolean = True, Optional ByVal NewMode As ViewMode = ViewMode.None)
        ' The View menu is visible only while the Trace Viewer is active.
        mainProgressBar.Value = 0
        ViewToolStripMenuItem.Visible = bttn.Equals(bttnDBTraceViewer)
        If Not bttn.Equals(bttnDBBrowser) Then bttnDBBrowser.BackColor = Color.Black
        If Not bttn.Equals(bttnTraceMonitor) Then bttnTraceMonitor.BackColor = Color.Black
        If Not bttn.Equals(bttnVisionLocate) Then bttnVisionLocate.BackColor = Color.Black
        If Not bttn.Equals(bttnChannelOccupancy) Then bttnChannelOccupancy.BackColor = Color.Black
        If Not bttn.Equals(bttnChannelOccupancy) Then bttnChannelOccupancy.BackColor = Color.Black
        If Not bttn.Equals(bttnDBTraceViewer) Then bttnDBTraceViewer.BackColor = Color.Black
        If Not bttn.Equals(bttnPortScanner) Then bttnPortScanner.BackColor = Color.Black
        If Not bttn.Equals(bttnFileViewer) Then bttnFileViewer.BackColor = Color.Black
        If Not bttn.Equals(bttnCrossPole) Then bttnCrossPole.BackColor = Color.Black
        If Not bttn.Equals(bttnTDoA) Then bttnTDoA.BackColor = Color.Black
        If Not bttn.Equals(bttnFMRadio) Then bttnFMRadio.BackColor = Color.Black
        If Not bttn.Equals(bttnDemodViewer) Then bttnDemodViewer.BackColor = Color.Black
        If Not bttn.Equals(bttnDatabaseCreator) Then bttnDatabaseCreator.BackColor = Color.Black
        If Not bttn.Equals(bttnDBUtilities) Then bttnDBUtilities.BackColor = Color.Black
        If Not bttn.Equals(bttnMonitorSimulator) Then bttnMonitorSimulator.BackColor = Color.Black
        If Not bttn.Equals(bttnScriptRunner) Then bttnScriptRunner.BackColor = Color.Black
        bttn.BackColor = Color.FromArgb(255, 12, 60, 12)
        If bttn.Equals(bttnDBBrowser) Then lblActiveApplication.Text = mdiDBBrowser.Tag.ToString
        If bttn.Equals(bttnTraceMonitor) Then lblActiveApplication.Text = mdiTraceMonitor.Tag.ToString
        If bttn.Equals(bttnVisionLocate) Then lblActiveApplication.Text = mdiVisionLocate.Tag.ToString
        If bttn.Equals(bttnChannelOccupancy) Then lblActiveApplication.Text = mdiChannelOccupancy.Tag.ToString
        If bttn.Equals(bttnDBTraceViewer) Then lblActiveApplication.Text = mdiDBTraceViewer.Tag.ToString
        If bttn.Equals(bttnPortScanner) Then lblActiveApplication.Text = mdiPortScanner.Tag.ToString
        If bttn.Equals(bttnFileViewer) Then lblActiveApplication.Text = mdiFileViewer.Tag.ToString
        If bttn.Equals(bttnCrossPole) Then lblActiveApplication.Text = mdiCrossPole.Tag.ToString
        If bttn.Equals(bttnTDoA) Then lblActiveApplication.Text = mdiTDoA.Tag.ToString
        If bttn.Equals(bttnFMRadio) Then lblActiveApplication.Text = mdiRadio.Tag.ToString
        If bttn.Equals(bttnDemodViewer) Then lblActiveApplication.Text = mdiDemodViewer.Tag.ToString
        If bttn.Equals(bttnDatabaseCreator) Then lblActiveApplication.Text = mdiDBCreator.Tag.ToString
        If bttn.Equals(bttnDBUtilities) Then lblActiveApplication.Text = mdiDBUtilities.Tag.ToString
        If bttn.Equals(bttnMonitorSimulator) Then lblActiveApplication.Text = mdiSimulator.Tag.ToString
        If bttn.Equals(bttnScriptRunner) Then lblActiveApplication.Text = mdiScripting.Tag.ToString

        ' Switching to any tool other than the Trace Viewer closes every spectrogram window.
        If Not bttn.Equals(bttnDBTraceViewer) Then
            'Close all Spectrogram windows
            For Each CurForm As Form In Me.MdiChildren
                If TypeOf CurForm Is frmSpectrogram Then
                    CurForm.Close()
                End If
            Next
        End If
        ' Without a form, as with the Trace Viewer, the panel, ActiveView and chkDockChild are
        ' left to the caller.
        If Not IsNothing(mdiForm) Then
            If IsNothing(mdiForm.MdiParent) AndAlso chkDockChild.Checked Then
                chkDockChild.Checked = False
            ElseIf IsNothing(mdiForm.MdiParent) OrElse (Not mdiForm.MdiParent.Equals(Me)) Then
                mdiForm.MdiParent = Me
                mdiForm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                mdiForm.Dock = DockStyle.Fill
                mdiForm.Show()
            ElseIf Not mdiForm.Visible Then
                mdiForm.Dock = DockStyle.Fill
                mdiForm.Show()
            Else
                mdiForm.Dock = DockStyle.Fill
                mdiForm.BringToFront()
            End If
            pnlWrapperFileInfo.Visible = FileInfoState
            ActiveView = NewMode
            chkDockChild.Enabled = True
        End If
        ' Mono merges a tool's menu only when the tool is first shown, undoes no merge when another is
        ' shown, and lets the shortcuts of every tool's menu act (Windows: the active tool's alone):
        ' the shown tool's menu alone is merged and switched on.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            ' RemoveHandler before AddHandler keeps exactly one EnabledChanged subscription per
            ' child, however often this runs. Each child's strips are then unmerged, and their
            ' drop-downs are enabled only for the form being shown.
            For Each Tool As Form In MdiChildren
                ' A closing modal dialog enables the shell (which paints its menu bar at once) before the tool, from whose
                ' own strip the merged menus take their Enabled: the bar is painted again once the tool is enabled.
                RemoveHandler Tool.EnabledChanged, AddressOf Tool_EnabledChanged : AddHandler Tool.EnabledChanged, AddressOf Tool_EnabledChanged
                For Each Strip As MenuStrip In Tool.Controls.OfType(Of MenuStrip)()
                    ToolStripManager.RevertMerge(MenuStrip1, Strip)
                    For Each Item As ToolStripMenuItem In Strip.Items.OfType(Of ToolStripMenuItem)() : Item.DropDown.Enabled = Tool Is mdiForm : Next
                Next
            Next
            ' Only the shown tool's MainMenuStrip is merged again, after all strips have been
            ' reverted above.
            If mdiForm IsNot Nothing AndAlso mdiForm.MainMenuStrip IsNot Nothing Then ToolStripManager.Merge(mdiForm.MainMenuStrip, MenuStrip1)
        End If
    End Sub
    ''' <summary>
    ''' Repaints the shell's menu bar whenever a tool is enabled or disabled, so merged menus show
    ''' the tool's current Enabled state.
    ''' </summary>
    Private Sub Tool_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs)
        MenuStrip1.Invalidate()
    End Sub
#End Region
End Class
