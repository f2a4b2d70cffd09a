' Sets up the locator form for a three-monitor session: resetting per-monitor trace buffers,
' progress bars and combo lists, and filling frequency and bandwidth fields from the ChannelData
' stored in the first unit panel's Tag. Initialize is the entry point called with a list view and
' parent form; Load turns on panel double buffering and then runs SetupApplicationForRunning. Both
' routes force ThreeMonitorPoA mode and end in Set2PoA. Resize lays out the panels at once and
' again on a 350 ms timer, and helpers map a monitor index of 1 to 3 onto its panel's image or
' Tag.
Imports System.Reflection

Partial Public Class frmLocator
    Inherits System.Windows.Forms.Form

    Public Sub Initialize(ByRef BLV As ComponentOwl.BetterListView.BetterListView, ByRef ParentForm As frmVisionMonitor)
        ' Data polling stops before the buffers below are replaced, so no tick reads half-reset
        ' state.
        Me.TimerGetData.Stop()
        Channels = Nothing
        MapFileViewer.Dock = DockStyle.Fill
        BetterList = BLV
        Me.DoubleBuffered = True

        MapFileViewer.Visible = True
        Application.DoEvents()
        ' These three controls are enabled from the mode held before this call, because
        ' DetectionMode is assigned only on the next lines.
        bttnFindMaximumPowerSectors.Enabled = DetectionMode = LocaterMode.ThreeMonitorPoA
        chkHeatMap.Enabled = DetectionMode = LocaterMode.ThreeMonitorPoA
        chkOverlapOnly.Enabled = DetectionMode = LocaterMode.ThreeMonitorPoA
        DetectionMode = LocaterMode.ThreeMonitorPoA
        Me.radioThreeMonitor.Checked = True

        comboMonitor1.Items.Clear()
        comboMonitor2.Items.Clear()
        comboMonitor3.Items.Clear()
        ' Each combo lists the channel numbers 1 through Sam.MaxChannelsPerBS as text.
        For i As Integer = 1 To Sam.MaxChannelsPerBS
            comboMonitor1.Items.Add(i.ToString)
            comboMonitor2.Items.Add(i.ToString)
            comboMonitor3.Items.Add(i.ToString)
        Next

        ' An upper bound of -1 + 1000 gives 1000 slots, indices 0 to 999; TraceCount 0 marks them
        ' all empty.
        LiveData1.Traces = New String(- 1 + 1000) {}
        LiveData1.Times = New DateTime(- 1 + 1000) {}
        LiveData1.TraceCount = 0

        LiveData2.Traces = New String(- 1 + 1000) {}
        LiveData2.Times = New DateTime(- 1 + 1000) {}
        LiveData2.TraceCount = 0

        LiveData3.Traces = New String(- 1 + 1000) {}
        LiveData3.Times = New DateTime(- 1 + 1000) {}
        LiveData3.TraceCount = 0

        Live1Count = 0
        Live2Count = 0
        Live3Count = 0

        ' Max hold starts at -200 so the first real power reading replaces it.
        LiveData1.MaxHoldPwr = -200
        LiveData2.MaxHoldPwr = -200
        LiveData3.MaxHoldPwr = -200

        ProgressBar1.Value = 0
        ProgressBar2.Value = 0
        ProgressBar3.Value = 0

        chkUseGrid = Not chkUseCircles

        ' Position is clamped to non-negative values and size to MinimumSize so the form cannot
        ' open off-screen or below its minimum.
        If Me.Left < 0 Then Me.Left = 0
        If Me.Top < 0 Then Me.Top = 0

        If Me.Width < Me.MinimumSize.Width Then Me.Width = Me.MinimumSize.Width
        If Me.Height < Me.MinimumSize.Height Then Me.Height = Me.MinimumSize.Height

        ' Any Alpha below 20 is raised to 40; values of 20 or more pass unchanged.
        If Alpha < 20 Then
            Alpha = 40
            If Alpha > 80 Then Alpha = 40
        End If

        Me.pnlToolBar.Height = pnlToolBarHeight

        pnlUnit1.BackColor = Color.Black
        pnlUnit2.BackColor = Color.Black
        pnlUnit3.BackColor = Color.Black

        ResizePanels()

        Me.lblProgressLabel.Text = "Loading trace data from database ..."
        Me.lblMonitor1.Text = "Monitor 1:"
        Me.ProgressBar1.Visible = True
        Me.lblMonitor2.Text = "Monitor 2:"
        Me.ProgressBar2.Visible = True
        Me.lblMonitor3.Text = "Monitor 3:"
        Me.ProgressBar3.Visible = True
        chkLiveTraces.Checked = False

        Me.Set2PoA()
    End Sub

    Private Sub frmLocator_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' DoubleBuffered is a protected member of Control, so reflection with the NonPublic flag
        ' is used to set it on each panel and reduce flicker when they repaint.
        pnlUnit1.GetType().InvokeMember("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.SetProperty, Nothing, pnlUnit1, New Object() {True})
        pnlUnit2.GetType().InvokeMember("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.SetProperty, Nothing, pnlUnit2, New Object() {True})
        pnlUnit3.GetType().InvokeMember("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.SetProperty, Nothing, pnlUnit3, New Object() {True})
        SetupApplicationForRunning()
    End Sub

    Friend Sub SetupApplicationForRunning()
        ' The fields are filled only when panel 1 carries ChannelData with at least one start
        ' frequency; the last element of each array is the one shown.
        If Not IsNothing(pnlUnit1.Tag) Then
            Dim c As Sam.ChannelData = CType(pnlUnit1.Tag, Sam.ChannelData)
            If Not IsNothing(pnlUnit1.Tag) AndAlso c.StartFreq.Length > 0 Then
                Me.txtStartFreq.Text = (c.StartFreq(c.StartFreq.Length - 1) / Sam.MHz).ToString("F6", Sam.ci)
                Me.txtStartFreq.SelectionStart = 0
                Me.txtStopFreq.Text = (c.StopFreq(c.StopFreq.Length - 1) / Sam.MHz).ToString("F6", Sam.ci)
                Me.txtStopFreq.SelectionStart = 0
                Me.txtReferenceLevel.Text = c.RefLevel(c.RefLevel.Length - 1).ToString("F2", Sam.ci)
                Me.txtRefLevelOffset.Text = (0).ToString("F1", Sam.ci)
                Dim RBW As Long = c.RBW(c.RBW.Length - 1)
                ' The unit is chosen by size: an RBW of 5000 is above 999 but not above 999999, so
                ' it takes the kHz branch, while 500 is shown in Hz.
                If RBW > 999999 Then
                    Me.cmboRBW.Text = (RBW / Sam.MHz).ToString("F0") & " MHz"
                ElseIf RBW > 999 Then
                    Me.cmboRBW.Text = (RBW / Sam.kHz).ToString("F0") & " kHz"
                Else
                    Me.cmboRBW.Text = RBW.ToString("F0") & " Hz"
                End If
            End If
        End If

        ' With no RBW match the defaults are index 6 and VBW index 5; otherwise VBW sits one index
        ' below RBW, so RBW index 3 gives VBW 2, and RBW index 0 gives VBW 0.
        If cmboRBW.SelectedIndex = -1 Then
            cmboRBW.SelectedIndex = 6
            cmboVBW.SelectedIndex = 5
        Else
            If cmboRBW.SelectedIndex > 0 Then
                cmboVBW.SelectedIndex = cmboRBW.SelectedIndex - 1
            Else
                cmboVBW.SelectedIndex = 0
            End If
        End If

        ' Any smoothing value other than the four listed falls back to Medium.
        If Sam.TrackingAverageMode = VisionAPI.ctlMapFileViewer.TrackSmoothing.None Then
            radioTrackingAveNone.Checked = True
        ElseIf Sam.TrackingAverageMode = VisionAPI.ctlMapFileViewer.TrackSmoothing.Low Then
            Me.radioTrackingAveLow.Checked = True
        ElseIf Sam.TrackingAverageMode = VisionAPI.ctlMapFileViewer.TrackSmoothing.Medium Then
            Me.radioTrackingAveMedium.Checked = True
        ElseIf Sam.TrackingAverageMode = VisionAPI.ctlMapFileViewer.TrackSmoothing.High Then
            radioTrackingAveHigh.Checked = True
        Else
            Me.radioTrackingAveMedium.Checked = True
        End If

        DetectionMode = LocaterMode.ThreeMonitorPoA
        Me.radioThreeMonitor.Checked = True
        Me.Set2PoA()
    End Sub

    Private Sub frmLocator_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ResizePanels()
        ' Besides the immediate layout, the timer runs ResizePanels again on each 350 ms tick.
        timerResize.Interval = 350
        timerResize.Start()
    End Sub

    Private Sub frmLocator_Move(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Move
        If chkHeatMap.Checked Then Me.AddHeatMap()
    End Sub

    Private Sub timerResize_Tick() Handles timerResize.Tick
        ResizePanels()
    End Sub

    Private Sub GetIQImage(ByRef MyBitmap As Bitmap, ByVal Index As Integer)
        ' An index outside 1 to 3 leaves MyBitmap as the caller passed it.
        If Index = 1 Then
            MyBitmap = CType(pnlUnit1.BackgroundImage, Bitmap)
        ElseIf Index = 2 Then
            MyBitmap = CType(pnlUnit2.BackgroundImage, Bitmap)
        ElseIf Index = 3 Then
            MyBitmap = CType(pnlUnit3.BackgroundImage, Bitmap)
        End If
    End Sub

    ''' <summary>
    ''' Panel Tag is cast to ChannelData; an index outside 1 to 3 leaves cInfo unchanged.
    ''' </summary>
    Private Sub GetMonitorInfo(ByRef cInfo As Sam.ChannelData, ByVal Index As Integer)
        If Index = 1 Then
            cInfo = CType(pnlUnit1.Tag, Sam.ChannelData)
        ElseIf Index = 2 Then
            cInfo = CType(pnlUnit2.Tag, Sam.ChannelData)
        ElseIf Index = 3 Then
            cInfo = CType(pnlUnit3.Tag, Sam.ChannelData)
        End If
    End Sub

    Public Sub Pause(ByVal TimeoutSeconds As Single)
        Dim StartTime As DateTime
        Dim ElapsedTime As Double
        Dim CurrentTime As DateTime
        StartTime = Now
        ' The loop runs at least once and calls DoEvents on each pass, so the UI keeps handling
        ' messages while waiting.
        Do
            Application.DoEvents()
            CurrentTime = Now
            ' Ticks count 100 ns units, so dividing by 10,000,000 gives seconds: 25,000,000 ticks
            ' are 2.5 s.
            ElapsedTime = (CurrentTime.Ticks - StartTime.Ticks) / 10000000
        Loop Until ElapsedTime > TimeoutSeconds
    End Sub

End Class
