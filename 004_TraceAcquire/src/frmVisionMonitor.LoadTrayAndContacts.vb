Option Explicit On
Option Infer On
Option Strict Off

Imports System.Threading
Imports System.IO
Imports System.IO.Pipes
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports ComponentOwl.BetterListView
Imports Hydra.Controls

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

#Region " Scheduler "

#End Region

#Region " Email Maintenance "

#End Region

#Region " KeyBoard Shortcuts "

    Private Sub frmVisionMonitor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'listen for the ESC key
        If e.KeyCode = Keys.Escape Then boolStopCleanup = True
    End Sub

#End Region

#Region " Load and Open and shutdown and Close "

    ''' <summary>
    ''' Windows sends this message at logoff or shutdown. The close handler below cancels any close
    ''' unless Ctrl is held, so EndProgram ends the process first and the session is not held up.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Select Case m.Msg
            Case &H11 'WM_QUERYENDSESSION
                EndProgram()
        End Select
        MyBase.WndProc(m)
    End Sub

    Private Sub frmVisionMonitor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Set initial settings for Archive Section
        comboArchiveMode.DataSource = ArchiveMode.Translations
        comboArchiveMode.DisplayMember = "Text"
        comboArchiveMode.ValueMember = "Value"
        comboArchivePeriod.DataSource = ArchivePeriod.Translations
        comboArchivePeriod.DisplayMember = "Text"
        comboArchivePeriod.ValueMember = "Value"

        'Set initial settings for AutoArchive NumericUpDown and ComboBox
        updownAutoArchiveSizeValue.Value = 100
        'skip [Byte] as UInit e.g. [Bytes]
        comboAutoArchiveSizeUnit.DataSource = FileSizeUnit.Translations.GetRange(1, 2)
        comboAutoArchiveSizeUnit.DisplayMember = "Text"
        comboAutoArchiveSizeUnit.ValueMember = "Value"
        'set the default unit
        comboAutoArchiveSizeUnit.SelectedItem = FileSizeUnit.Translations(1)

        'Update if the Scheduler is active or not
        'on cancel this can give a warning to the user
        AddHandler DatabaseSchedulerService.DatabaseSchedulerActiveChanged, AddressOf DatabaseSchedulerService_DatabaseSchedulerActiveChanged

        ' The command line must be exactly "/API". In that mode there is no tray icon and no
        ' taskbar button.
        If Command() = "/API" Then
            'start up the application without the ui
            boolHideUI = True
            WindowState = FormWindowState.Minimized
            ' Under Mono, ShowInTaskbar set on a created window re-creates it (in Load, without end):
            ' the window is hidden once it is shown instead.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then BeginInvoke(New MethodInvoker(AddressOf Hide)) Else ShowInTaskbar = False
            SystemTrayIcon.Dispose()
        End If

        LoadSettings()
        LogMessage("=======================================================", "", False)
        LogMessage("Starting Up at " & Now.ToString("G"), "", False)
        LogMessage("Database location: " & MyDocs, "", False)
        LogMessage("=======================================================", "", False)

        'Do we have an AppData folder for this application?  If not, then make one.
        If Not Directory.Exists(AppDataPath) Then
            Directory.CreateDirectory(AppDataPath)
        End If

        txtDBPath.Text = MyDocs

        'Check to see if a database exists in the program path
        If File.Exists(txtDBPath.Text & "\" & DBName) Then
            MyDocs = txtDBPath.Text
            Call SetMaxThreads()    'Default value for Max Database Thread
            Call GetTimeFrameFromDB() 'Get Summarization default
        Else
            txtDBPath.Text = "[Missing database file.]"
            chkMonitoring.Enabled = False
            comboSweepPeriod.Enabled = False
        End If

        MainForm = Me

        lblProcessorCount.Text = "Logical Processors: " & Environment.ProcessorCount.ToString("D", Globalization.CultureInfo.InvariantCulture)

        'Display the version number of this package
        lblProcessStatus.Text = "Version: " & Application.ProductVersion & " - " & My.Application.Info.Copyright

        BackgroundWorker1.RunWorkerAsync() 'lets run FilesProcessed in the background

        ' The apartment state must be set before Start, or the call throws.
        PipeThread.SetApartmentState(ApartmentState.STA)
        PipeThread.Start() 'start the listener thread

        If boolHideUI Then
            WindowState = FormWindowState.Minimized
        End If

        If Not chkMonitoring.Enabled Then bttnDBArchive.Focus()

        'check if the scheduler is active, if so give a warning
        If DatabaseSchedulerService.DatabaseSchedulerActive = True Then
            Dim Msg As String

            Msg = "The current configuration is using Advanced Scheduling." & vbNewLine
            Msg = Msg & "This will cause automatic timed database changes." & vbNewLine & vbNewLine
            Msg = Msg & "Do you want to leave this enabled?" & vbNewLine

            ' Answering No turns the scheduler off. This happens before the schedule timer starts,
            ' so the timer never runs on a schedule the user declined.
            DatabaseSchedulerService.DatabaseSchedulerActive = (MsgBox(Msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Vision Acquire") = MsgBoxResult.Yes)
        End If

        TimerDBSchedule.Start()

    End Sub

    Private Sub frmVisionMonitor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' A user's close without Ctrl held is cancelled and the window goes to the tray. Settings
        ' are saved on both paths.
        e.Cancel = My.Computer.Keyboard.CtrlKeyDown = False AndAlso e.CloseReason = CloseReason.UserClosing 'Not Ctrl Key is Pressed and trying to close
        'Close then Minimize instead of closing

        SaveSettings()
        If e.Cancel Then
            WindowState = FormWindowState.Minimized
            ' Under Mono, ShowInTaskbar re-creates the window and runs Load again: it is hidden instead.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then Hide() Else ShowInTaskbar = False
            Exit Sub
        End If

        ' The flag lets the listener stop by itself. Abort runs only after the short wait, as a
        ' fallback.
        StopListening = True 'This will allow the listener to shutdown on it's own right
        Pause(0.25)
        PipeThread.Abort()
        Pause(0.75)
        End
    End Sub

#End Region

#Region " System Tray "

    Private Sub SystemTrayIcon_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SystemTrayIcon.Click
        'Open the Main form if the user clicks the icon in the task bar
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ShowTheWindow()
        End If
    End Sub

    Private Sub ShowTheWindow()
        ' This can be called from threads other than the UI thread, so the call is passed to the
        ' form's thread first.
        If InvokeRequired Then
            Invoke(New ShowTheWindowDelegate(AddressOf ShowTheWindow), New Object() {})
            Exit Sub
        End If
        WindowState = FormWindowState.Normal
        ' Under Mono the window hidden on close is shown again and raised over other windows.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then Show() : BringToFront() Else ShowInTaskbar = True
        CenterToParent()
        Activate()
    End Sub

    Private Sub ShowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowToolStripMenuItem.Click
        ShowTheWindow()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        EndProgram()
    End Sub

    Private Delegate Sub EndProgramDelegate()

    Private Sub bttnCloseApplication_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click
        Close()
    End Sub

    Private Sub EndProgram()
        If InvokeRequired Then
            Invoke(New EndProgramDelegate(AddressOf EndProgram), New Object() {})
            Exit Sub
        End If
        ' Disposing the tray icon removes it now. End skips normal cleanup and would otherwise
        ' leave the icon behind.
        SystemTrayIcon.Dispose()
        SaveSettings()
        PipeThread.Abort()
        ' Lets pending messages, such as the icon removal, be handled before the process ends.
        Application.DoEvents()

        End 'This will kill the application right now.  Even though it can give the false impression of a good exit, it can be crude
    End Sub

#End Region

#Region " Email Maintenance Buttons "
    Private Sub bttnAddContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnAddContact.Click
        Dim x As BetterListViewItem
        ' Adds a placeholder row and opens it for inline editing, so the user types the address in
        ' place.
        x = AddContact("[New]", False, False)
        x.EnsureVisible()
        x.BeginEdit()
    End Sub

    Private Sub bttnDeleteContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnDeleteContact.Click
        removeSelectedEmailDialog.Show()
    End Sub

    ''' <summary>
    ''' Runs on every visibility change. Items are removed only when the dialog has been hidden with
    ''' a Yes result.
    ''' </summary>
    Private Function removeSelectedEmailDialogClosing(ByVal sender As Object, ByVal e As System.EventArgs) Handles removeSelectedEmailDialog.VisibleChanged
        If removeSelectedEmailDialog.DialogResult = System.Windows.Forms.DialogResult.Yes Then
            If Not removeSelectedEmailDialog.Visible Then
                For Each entry In Me.emailAddressList.SelectedItems
                    entry.Remove()
                Next
            End If
        End If
    End Function

    Private Sub bttnTestContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnTestContact.Click
        Dim info As FileInfo
        Dim UpToDate As Boolean

        ' A test goes only to exactly one selected contact. With none or several selected, a
        ' warning is shown instead.
        If Me.emailAddressList.SelectedItems.Count = 1 Then
            ' The report is reused if it was written less than 60 minutes ago. For example, a file
            ' written 45 minutes ago is sent as it is, and one written 61 minutes ago is rebuilt.
            info = New FileInfo(StatusReport)

            UpToDate = False
            If info.Exists Then
                UpToDate = DateDiff(DateInterval.Minute, info.LastWriteTime, Now) < 60
            End If

            If UpToDate = False Then CreateStatusReport(False)

            Dim Body As String = "<html><body>This is a test message from Rendalor Vision Acquire.</body></html>"
            ' The plain test body is sent if no report file exists even after it was rebuilt.
            If Directory.Exists(Path.GetDirectoryName(StatusReport)) AndAlso File.Exists(StatusReport) Then
                Body = File.ReadAllText(StatusReport)
            End If

            SendMail(Me.emailAddressList.SelectedItems(0).Text, Body, "Database Status Report", "")
        ElseIf Me.emailAddressList.Items.Count = 0 Then
            noEmailDialog.Show()
        Else
            'display the empty email line warning
            noEmailSelectedDialog.Show()
        End If
    End Sub

    Private Function AddContact(ByVal Email As String, ByVal Daily As Boolean, ByVal Weekly As Boolean) As BetterListViewItem
        Dim sditem As BetterListViewSubItem
        Dim item As BetterListViewItem

        item = Me.emailAddressList.Items.Add(Email)
        ' Without this, the sub-items would take the row's style and the WingDing font below would
        ' not apply.
        item.UseItemStyleForSubItems = False

        If Daily Then
            sditem = item.SubItems.Add(strChecked)
        Else
            sditem = item.SubItems.Add(strUnChecked)
        End If
        sditem.AlignHorizontal = TextAlignmentHorizontal.Center
        sditem.Font = WingDing

        If Weekly Then
            sditem = item.SubItems.Add(strChecked)
        Else
            sditem = item.SubItems.Add(strUnChecked)
        End If
        sditem.AlignHorizontal = TextAlignmentHorizontal.Center
        sditem.Font = WingDing
        Return item
    End Function

    Private Sub DeleteContact(ByVal Email As String)
        Dim item As BetterListViewItem
        item = FindEmail(Email)
        ' An address that is not in the list is ignored.
        If Not IsNothing(item) Then item.Remove()
    End Sub

    Private Sub UpdateContact(ByVal Email As String, ByVal Daily As Boolean, ByVal Weekly As Boolean)
        Dim item As BetterListViewItem
        item = FindEmail(Email)
        If Not IsNothing(item) Then
            If Daily Then
                ' Sub-item 1 is the daily flag and sub-item 2 the weekly flag. Index 0 is the
                ' address itself.
                item.SubItems.Item(1).Text = strChecked
            Else
                item.SubItems.Item(1).Text = strUnChecked
            End If
            If Weekly Then
                item.SubItems.Item(2).Text = strChecked
            Else
                item.SubItems.Item(2).Text = strUnChecked
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns a bit mask of the contact's report choices: 1 for daily, 2 for weekly, 3 for both.
    ''' It returns 0 when the address is not in the list or has neither box checked.
    ''' </summary>
    Private Function GetContactMode(ByVal Email As String) As Integer
        Dim item As BetterListViewItem
        GetContactMode = 0
        item = FindEmail(Email)
        If Not IsNothing(item) Then
            If item.SubItems.Count > 1 Then
                ' A True comparison converts to -1 in Visual Basic, so subtracting it adds 1. With
                ' both checked, 0 - (-1) - 2 * (-1) = 3.
                GetContactMode = GetContactMode - (item.SubItems.Item(1).Text = strChecked)
            End If
            ' Each Count check keeps a row that has fewer sub-items from throwing.
            If item.SubItems.Count > 2 Then
                GetContactMode = GetContactMode - 2 * (item.SubItems.Item(2).Text = strChecked)
            End If
        End If
    End Function

#End Region
End Class
