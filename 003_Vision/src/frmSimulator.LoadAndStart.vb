Option Explicit On
Partial Public Class frmSimulator
    Inherits System.Windows.Forms.Form

    '// This is function that activates to start the application
    Private Sub frmSimulator_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Mono raises Load again when the shown form is made an MDI child; the listeners already run.
        If ResetRSM IsNot Nothing Then Return
        ' Added so that so the list box is a drop target.
        ListBox1.AllowDrop = True
        MenuStrip1.Visible = False
        '// Attempt to load the last configuration file
        Filename = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Vision\SetInterferer", "Filename", ""))
        ' GetValue returns Nothing when the key itself is missing, and an empty saved name fails
        ' File.Exists. Either way the example configuration below is built instead.
        If Not IsNothing(Filename) AndAlso IO.File.Exists(Filename) Then
            '// Load the just found filename first
            LoadFile(Filename)
        Else
            '// Create new configuration and supply some example tracks
            If IO.File.Exists(Application.StartupPath & "\VisionMonitor.exe") Then
                ' The default options depend on which executable sits beside the simulator. If
                ' neither is present, the text is left as it was.
                txtOptions.Text = "/400/401/407"
            ElseIf IO.File.Exists(Application.StartupPath & "\AeroShieldDemo.exe") Then
                txtOptions.Text = "/482"
            End If
            ' A new configuration starts with one trace list named "Default" built from BaseTrace.
            TraceList.Add(New BaseTraces("Default", BaseTrace))
            comboSignalPattern.SelectedIndex = 0
        End If

        'Retrieve last used scan step interval timer value.  Use it if in range.
        Dim sTimerValue As String = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Vision\SetInterferer", "Timer", StepInterval.ToString))
        Dim ival As Integer = 3
        ' TryParse overwrites ival, so the 3 above is not a fallback. A missing value keeps the
        ' current StepInterval through the registry default.
        If Integer.TryParse(sTimerValue, ival) Then
            ' Values outside 1 to 20 are ignored and StepInterval stays unchanged.
            If ival >= 1 And ival <= 20 Then
                StepInterval = ival
            End If
        End If

        'Retrieve the last value for showing the warning on start or not
        boolDontShowNotice = CBool(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Vision\SetInterferer", "HideWarning", True))
        ' The HideWarning default of True applies only when the key exists but the value does not.
        ' If the key is absent, GetValue returns Nothing, CBool gives False, and the warning is
        ' shown.
        pnlStartWarning.Visible = Not boolDontShowNotice
        'Load any previously used Map file
        If IO.File.Exists(MapFilename) Then
            MapFileViewer.Filename = MapFilename
        End If
        ShowMapFile()

        ' Index -1 builds only the reset listener on port 8001. Unit listeners use 9001 + Index,
        ' so they never collide with it.
        StartASim(-1) 'This sim is to reset all sims back to starting point only.

        '// First create the simulation sockets
        For X As Integer = 0 To Sims.Count - 1
            StartASim(X)
        Next

        AddAllMarkers()
        ConfigureAllMonitors()
        SweepGraph1.strTraceData = BaseTrace
        SweepGraph1.AllowChange = True

        Me.Text = "Anritsu RSM Simulator - " & Application.ProductVersion
        ' Loading stays True through all the setup above and is cleared before the trace data is
        ' loaded.
        Loading = False

        LoadTraceArrayFromCode() 'load trace data files with SetInterferner

    End Sub

    Private Sub frmSimulator_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        'Save the last used configuration
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Vision\SetInterferer")
        ' SetValue rejects Nothing, so an unsaved configuration is stored as an empty name. That
        ' name fails File.Exists on the next start.
        If Filename Is Nothing Then Filename = ""
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Vision\SetInterferer", "Filename", Filename)
        'Save timer step interval value
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Vision\SetInterferer", "Timer", StepInterval.ToString)
        'Save the "Don't show this warning again" value
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Vision\SetInterferer", "HideWarning", boolDontShowNotice)


        '// Close all the listening sockets
        ResetRSM.Close()
        For X As Integer = 0 To Sims.Count - 1
            Sims(X).Close()
        Next
        '// Wait just in case some sockets do not close cleanly
        Dim sw As New Stopwatch
        sw.Start()
        ' Messages keep being processed during the 650 ms wait, so socket events raised while
        ' closing can still run.
        Do : Application.DoEvents()
        Loop Until sw.ElapsedMilliseconds > 650

    End Sub
#Region " Simulator Code "

    '// This is a special temporary function to start the application.
    Friend Sub StartASim(ByVal Index As Integer)
        '// Create a new socket if the socket subscript is -1 (reset RSM)
        If Index = -1 Then
            ' Each call replaces ResetRSM, and the handler is attached only to the new instance.
            ResetRSM = New clsSimulator
            ResetRSM.Initialize(8001)
            AddHandler ResetRSM.ActiveStatus_Changed, AddressOf SetActiveStatus
            Return
        End If

        '// Create a new simulator
        Sims(Index) = New clsSimulator
        ' The port is derived from the index: Sims(0) listens on 9001 and Sims(3) on 9004.
        Sims(Index).Initialize(9001 + Index)
        '// Add the socket to the user interface
        AddHandler Sims(Index).ActiveStatus_Changed, AddressOf SetActiveStatus
        AddHandler Sims(Index).CmdReceived, AddressOf CmdReceived
        PortStatus(Index) = True
        '// End of code
    End Sub

    Private Sub CmdReceived(ByVal Cmd As String)
        ' Pauses 100 ms per received command, with messages still being processed.
        Pause(0.1)
    End Sub

    '// Force all instances of the Monitor Configuration window to restart
    ' Note: January 4, 2023: I don't recall why this was done originally.  When a scan is restarted, we are sending the new scan setup over
    '  on the same port.  No reason to restart the simulators.  We should instead be reading the new scan setup from the socket, then move on.
    '  It costs more time to restart the simulators.
    Friend Sub RestartSimulators()
        Console.WriteLine("Restarting all simulators")
        ' Each pass replaces every Sims entry with a new clsSimulator. The instances from the
        ' second pass are the ones kept.
        For X As Integer = 0 To Sims.Count - 1
            StopASim(X)
            StartASim(X)
        Next
        Pause(0.25)
        For X As Integer = 0 To Sims.Count - 1
            StopASim(X)
            StartASim(X)
        Next
    End Sub

    '// Detach and close an existing simulator before it is replaced
    Private Sub StopASim(ByVal Index As Integer)
        If Sims(Index) Is Nothing Then Return
        RemoveHandler Sims(Index).ActiveStatus_Changed, AddressOf SetActiveStatus
        RemoveHandler Sims(Index).CmdReceived, AddressOf CmdReceived
        Sims(Index).Close()
    End Sub

    ''' <summary>
    ''' This busy-waits while pumping messages, so other event handlers can run inside the pause.
    ''' 0.25 waits 250 ms; zero or a negative value returns after one pass.
    ''' </summary>
    Friend Sub Pause(ByVal TimeoutSeconds As Single)
        Dim stpw As New Stopwatch
        stpw.Start()
        Do : Application.DoEvents()
        Loop Until stpw.ElapsedMilliseconds > TimeoutSeconds * 1000
        stpw.Stop()
    End Sub

    Private Sub ListBox1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListBox1.MouseDown
        ' Index 0 marks ListBox1 as the selected list, and the back colours show which list is
        ' active.
        iSelectedList = 0
        ListBox1.BackColor = Color.White
        ListBox2.BackColor = Color.LightGray
    End Sub

#End Region
End Class
