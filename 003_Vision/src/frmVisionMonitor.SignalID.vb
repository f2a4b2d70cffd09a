' Handles the signal-identification page of the monitor form and its related menus. It checks
' frequency entry and rescales it to kHz, MHz or GHz, runs AM modulation and FM deviation
' measurements on the selected base-station monitor through the shared rsm object, and manages
' monitor status, channel active flags, spectrogram limits and graph options. Each frequency box's
' unit label carries its multiplier in Tag: the KeyPress handler sets that Tag from K, M or G, and
' the Leave handler reads it to rescale the value. Measurements start in ButtonLabel_MouseDown,
' which requires exactly one selected monitor and a number in lblSigIDFrequency before it calls
' DoAmplitudeModulation or DoFrequencyDeviation. Option Compare Text makes every = string
' comparison in this file ignore case.
Option Compare Text

Imports System.Math
Imports System.Threading
Imports VisionAPI
Imports ComponentOwl.BetterListView
Imports Vision.Ookii.Dialogs

Partial Public Class frmVisionMonitor
    Inherits Form

#Region "RSM code"

    ''' <summary>
    ''' One rsm instance serves every measurement on this page. Its URL is reassigned to the
    ''' selected monitor before each call, and its events arrive through the Handles clauses below.
    ''' </summary>
    Private WithEvents rsm As New RSM

    Private Sub rsm_AMUpdate(ByVal Percent As Integer) Handles rsm.AMUpdate
        ' Percent is capped at the bar's Maximum because ProgressBar.Value throws when given a
        ' value above Maximum.
        pbSigIDProgress.Value = Min(Percent, pbSigIDProgress.Maximum)
    End Sub

    Private Sub StreamStopped(ByVal Reason As RSM.NoStreaming) Handles rsm.StreamingStopped
    End Sub

    Private Sub StreamCaptureComplete(ByVal Correction As Single, ByVal MaxValue As Single) Handles rsm.PlotReady
    End Sub
#End Region

    Private Sub frmVisionMonitor_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The pending load message is shown once and then cleared, so later activations of the
        ' form do not show it again.
        If strLoadMsg.Length > 0 Then
            MsgBox(strLoadMsg, MsgBoxStyle.Information, Me.Tag)
            strLoadMsg = ""
        End If
    End Sub

    Private Sub OpenOffLineMap(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tsi As ToolStripMenuItem = sender

        ' The clicked menu item's caption is used as the map file name, so each item's Text must
        ' be the map file to open. The viewer is filled and shown before LoadMonitorMap(True)
        ' runs.
        MapFileViewer.Filename = tsi.Text
        MapFileViewer.Dock = DockStyle.Fill
        MapFileViewer.Visible = True
        LoadMonitorMap(True)

    End Sub

    Private Sub txtReferenceLevel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtReferenceLevel.KeyPress, txtChannelDelay.KeyPress, txtCableLoss.KeyPress, txtAttenuationLevel.KeyPress, txtRefLevelOffset.KeyPress
        ' These five numeric fields pass True to Sam.TextBoxKeyPress; the frequency and sector
        ' handlers pass False.
        Sam.TextBoxKeyPress(sender, e, Me, True)
    End Sub

    Private Sub txtStartFreq_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStartFreq.KeyPress, txtStopFreq.KeyPress, txtFrequency.KeyPress
        Dim tb As TextBox = DirectCast(sender, TextBox)
        Dim lbl As Label = Nothing

        If tb.Equals(txtStartFreq) Then
            lbl = lblStartFrequencyUnits
        ElseIf tb.Equals(txtStopFreq) Then
            lbl = lblStopFrequencyUnits
        ElseIf tb.Equals(txtFrequency) Then
            lbl = lblFrequencyUnits
        Else
            ' Any other sender has no unit label, so it gets no key filtering at all.
            Exit Sub
        End If

        ' The key is filtered first; then a K, M or G press switches the unit label.
        ' txtStartFreq_Leave later reads that label's Tag as the multiplier.
        Sam.TextBoxKeyPress(sender, e, Me, False)
        If e.KeyChar.ToString.ToUpper = "K" Then
            lbl.Text = "kHz"
            lbl.Tag = kHz
        ElseIf e.KeyChar.ToString.ToUpper = "M" Then
            lbl.Text = "MHz"
            lbl.Tag = MHz
        ElseIf e.KeyChar.ToString.ToUpper = "G" Then
            lbl.Text = "GHz"
            lbl.Tag = GHz
        End If
    End Sub

    Private Sub txtSector_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSector.KeyPress, txtRBW.KeyPress, txtVBW.KeyPress
        Dim txtSender As TextBox = sender
        ' Uses the same False mode as the frequency boxes, but without the unit-letter handling.
        Sam.TextBoxKeyPress(sender, e, Me, False)
    End Sub

    Private Sub tabSignalID_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabSignalID.SelectedIndexChanged

        If cmboChannelThreshold.SelectedIndex < 0 Then
            ' Giving a default index raises SelectedIndexChanged on the combo, and
            ' chkShow4AllTraces_CheckedChanged handles that by calling CombineAndDisplayChannels.
            cmboChannelThreshold.SelectedIndex = 1
        End If

        ' Switching tabs always stops the tracking label timer, whichever tab is chosen.
        timerTrackingLabel.Enabled = False

    End Sub

    Public Sub Pause(ByVal TimeoutSeconds As Single)

        Dim t1 As Date = Now
        Dim t2 As Date

        ' DoEvents keeps the form painting and handling input, including clicks, during the wait.
        ' Ticks are 100 ns units, so dividing by 10,000,000 gives elapsed seconds from the wall
        ' clock.
        Do
            Application.DoEvents()
            t2 = Now
        Loop Until (t2.Ticks - t1.Ticks) / 10000000 > TimeoutSeconds

    End Sub
    ''' <summary>
    ''' Fills pbSigIDProgress from 0 to 100 in proportion to elapsed time and resets it to 0 at the
    ''' end. For a 10 second timeout, the bar reads 25 after 2.5 seconds.
    ''' </summary>
    Public Sub WaitWithProgressBar(ByVal TimeoutSeconds As Single)
        pbSigIDProgress.Value = 0
        pbSigIDProgress.Maximum = 100

        Dim TimeOutMS = CLng(1000 * TimeoutSeconds)
        Dim oSW = New Diagnostics.Stopwatch
        oSW.Start()
        Do
            Application.DoEvents()
            ' The cap is needed because the last pass can see more elapsed time than TimeOutMS,
            ' which would push the bar past 100.
            pbSigIDProgress.Value = CInt(Min(100 * (oSW.ElapsedMilliseconds / TimeOutMS), pbSigIDProgress.Maximum))
        Loop Until oSW.ElapsedMilliseconds >= TimeOutMS

        pbSigIDProgress.Value = 0
    End Sub

    ''' <summary>
    ''' The four labels act as buttons. MouseMove gives the hover look, MouseDown the pressed light
    ''' blue, MouseUp returns to hover, and MouseLeave restores plain white.
    ''' </summary>
    Private Sub ButtonLabel_MouseMove(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSigIDAM.MouseMove, lblSigIDFM.MouseMove, lblSigIDChannelMatch.MouseMove, lblSigIDKnownFreq.MouseMove
        Dim lb As Label = sender
        ' Not under Mono: a new border re-creates the label's window there, which raised MouseLeave and
        ' MouseMove again and again while the pointer rested on it, and clicks reached a window gone.
        If Type.GetType("Mono.Runtime") Is Nothing Then lb.BorderStyle = BorderStyle.FixedSingle
        lb.BackColor = Color.Gainsboro
    End Sub

    Private Sub ButtonLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSigIDAM.MouseLeave, lblSigIDFM.MouseLeave, lblSigIDChannelMatch.MouseLeave, lblSigIDKnownFreq.MouseLeave
        Dim lb As Label = sender
        lb.BorderStyle = BorderStyle.None
        lb.BackColor = Color.White
    End Sub
    Private Sub ButtonLabel_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblSigIDAM.MouseDown, lblSigIDFM.MouseDown, lblSigIDChannelMatch.MouseDown, lblSigIDKnownFreq.MouseDown

        ' Loading known transmitters needs no selected channel or frequency, so it is handled
        ' before those checks.
        If sender.Equals(lblSigIDKnownFreq) Then
            LoadXmitters("", False)
            Exit Sub
        End If

        If blvBaseStations.SelectedItems.Count <> 1 OrElse IsNothing(blvBaseStations.SelectedItems(0).Tag) Then
            MsgBox("A channel must be selected to perform this function.", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim mi As MonitorInfo = blvBaseStations.SelectedItems(0).Tag

        ' Only the first space-separated token of the frequency label is parsed, so text such as
        ' "145.500 MHz" yields 145.500. A label without a leading number makes the parse fail and
        ' shows the prompt.
        Dim s As String = lblSigIDFrequency.Text.Split(" ")(0)
        Dim dFreq As Double = 0

        If Not Double.TryParse(s, Globalization.NumberStyles.Any, ci, dFreq) Then
            MsgBox("A frequency must be selected in the trace graph before you can execute this function.", MsgBoxStyle.Information, Me.Tag)
            Exit Sub
        End If

        ' The channel-match label passes the same checks and is coloured, but neither branch below
        ' runs for it.
        CType(sender, Label).BackColor = Color.LightBlue

        If sender.Equals(lblSigIDAM) Then
            ' The tab is disabled during a measurement because Pause and WaitWithProgressBar call
            ' DoEvents, and the tab's controls would otherwise still react to input.
            tabSignalID.Enabled = False
            Call DoAmplitudeModulation()
            tabSignalID.Enabled = True
        ElseIf sender.Equals(lblSigIDFM) Then
            tabSignalID.Enabled = False
            Call DoFrequencyDeviation()
            tabSignalID.Enabled = True
        End If
    End Sub

    Private Sub ButtonLabel_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblSigIDAM.MouseUp, lblSigIDFM.MouseUp, lblSigIDChannelMatch.MouseUp, lblSigIDKnownFreq.MouseUp
        Dim lb As Label = sender
        lb.BackColor = Color.Gainsboro
    End Sub

    Private Sub pgSignalID_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pgSignalID.MouseMove
        ' Moving over the page itself rather than a label clears every hover and pressed look at
        ' once.
        lblSigIDAM.BorderStyle = BorderStyle.None
        lblSigIDAM.BackColor = Color.White
        lblSigIDFM.BorderStyle = BorderStyle.None
        lblSigIDFM.BackColor = Color.White
        lblSigIDChannelMatch.BorderStyle = BorderStyle.None
        lblSigIDChannelMatch.BackColor = Color.White
        lblSigIDKnownFreq.BorderStyle = BorderStyle.None
        lblSigIDKnownFreq.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' A change to the checkbox or to the threshold combo rebuilds the combined channel display.
    ''' </summary>
    Private Sub chkShow4AllTraces_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShow4AllTraces.CheckedChanged, cmboChannelThreshold.SelectedIndexChanged
        CombineAndDisplayChannels()
    End Sub

    Private Sub lvSignalList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvSignalList.SelectedIndexChanged
        ' SelectedIndexChanged also fires when the selection is cleared. Redrawing only with
        ' exactly one selected item ignores that case and multi-selection.
        If lvSignalList.SelectedItems.Count = 1 _
            Then
            RedrawSelectedTraces()
        End If
    End Sub

    Private Sub ClearActiveStatusCurrentMonitorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearActiveStatusCurrentMonitorToolStripMenuItem.Click
        If blvBaseStations.SelectedItems.Count = 1 Then
            ' Only the single selected monitor is cleared. With none or several selected, nothing
            ' happens and no message is shown.
            If Not Sam.ClearRSMBusyStatus((CType(blvBaseStations.SelectedItems(0).Tag, MonitorInfo)).URL) Then
                MsgBox("Failed to clear Monitor status!", MsgBoxStyle.Critical, "Vision Monitor")
            End If
        End If
    End Sub

    Private Sub ClearActiveStatusAllMonitorsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearActiveStatusAllMonitorsToolStripMenuItem.Click

        Dim AllClear As Boolean = True
        ' FailureMsg starts with a line break and adds one tab-indented monitor name per failure.
        ' One message box then lists all monitors that failed, under the heading text.
        Dim FailureMsg As String = vbCrLf

        For x As Integer = 0 To blvBaseStations.Items.Count - 1
            Dim Monitor As MonitorInfo = blvBaseStations.Items(x).Tag

            If Not Sam.ClearRSMBusyStatus(Monitor.URL) Then
                FailureMsg &= vbTab & Monitor.Name & vbCrLf
                AllClear = False
            End If
        Next

        If Not AllClear Then
            MsgBox("Failed to clear status on one or more Monitors." & FailureMsg, MsgBoxStyle.Critical, "Vision Monitor")
        End If

    End Sub


    Private Sub ResetMonitorCommunicationPortCurrentMonitorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetMonitorCommunicationPortCurrentMonitorToolStripMenuItem.Click
        'This function is obsolete as its a floored method because it shouldnt be calling the Monitor.  Should instead be pinging the monitor directly
        If blvBaseStations.SelectedItems.Count = 1 Then
            Dim Monitor As MonitorInfo = blvBaseStations.SelectedItems(0).Tag
        End If

    End Sub

    Private Sub ResetMonitorCommunicationPortAllMonitorsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetMonitorCommunicationPortAllMonitorsToolStripMenuItem.Click

        For x As Integer = 0 To blvBaseStations.Items.Count - 1
            Dim Monitor As MonitorInfo = blvBaseStations.Items(x).Tag

        Next

    End Sub

#Region "Supporting Functions for Geolocation"
    Private Function DoPoA() As PointF

    End Function
    Private Function DoTDOA() As PointD
        Return New PointD(0, 0)
    End Function
#End Region

#Region "Supporting Functions for SignalID"
    Private Sub DoAmplitudeModulation()

        ' Stays "N/A" unless the frequency parses, exactly one monitor is selected, and its
        ' MonitorInfo and URL are present.
        Dim AMResults As String = "N/A"
        Dim SelectedFrequencyMHz As Double = 0

        If Double.TryParse(lblSigIDFrequency.Text.Split(" ")(0), Globalization.NumberStyles.Any, ci, SelectedFrequencyMHz) _
            AndAlso blvBaseStations.SelectedItems.Count = 1 Then

            Dim Monitor As MonitorInfo = CType(blvBaseStations.SelectedItems(0).Tag, MonitorInfo)

            If Not IsNothing(Monitor) AndAlso Not IsNothing(Monitor.URL) Then
                'set appropriate attributes
                'We don't need to set setup/Filters for AMModulation because AMM runs in ZeroSpan
                rsm.URL = Monitor.URL
                pbSigIDProgress.Value = 0
                pbSigIDProgress.Style = ProgressBarStyle.Continuous
                ' The label's value is treated as MHz and scaled by MHz before it is sent. The
                ' result is formatted with two decimals and a percent sign. While the call runs,
                ' AMUpdate events move the bar through rsm_AMUpdate.
                AMResults = (rsm.AMModulation(SelectedFrequencyMHz * MHz, 5)).ToString("F2", ci) & "%"
                ' The bar is held full for a quarter second and then reset, so the user sees that
                ' the run finished.
                pbSigIDProgress.Value = 100
                Pause(0.25)
                pbSigIDProgress.Value = 0
            End If
        End If

        lblSigIDAMModulation.Text = AMResults

    End Sub

    Private Sub DoFrequencyDeviation()

        ' Like the AM result, this stays "N/A" unless a frequency parses and a selected monitor
        ' with a URL exists.
        Dim FMDev As String = "N/A"
        Dim SelectedFrequencyMHz As Double = 0
        If Double.TryParse(lblSigIDFrequency.Text.Split(" ")(0), Globalization.NumberStyles.Any, ci, SelectedFrequencyMHz) _
            AndAlso blvBaseStations.SelectedItems.Count = 1 Then

            Dim Monitor As MonitorInfo = CType(blvBaseStations.SelectedItems(0).Tag, MonitorInfo)

            If Not IsNothing(Monitor) AndAlso Not IsNothing(Monitor.URL) Then
                rsm.URL = Monitor.URL
                ' The deviation run is started, left going for a fixed 10 seconds while the bar
                ' fills, and stopped before FMDeviation is read. Reading after StopFMDeviation is
                ' the required order.
                rsm.StartFMDeviation((SelectedFrequencyMHz) * MHz, 300)
                pbSigIDProgress.Style = ProgressBarStyle.Continuous
                WaitWithProgressBar(10)
                rsm.StopFMDeviation()

                FMDev = rsm.FMDeviation()
            End If
        End If

        lblSigIDFMDeviation.Text = FMDev

    End Sub

    Friend Sub LabelVisible(ByRef lblLabel As Label, ByVal Visible As Boolean, ByVal Text As String)
        ' When called from a thread other than the label's, the call is re-posted to the UI thread
        ' through Invoke with the same arguments. An empty Text changes only visibility and leaves
        ' the current caption.
        If lblLabel.InvokeRequired Then
            Dim MeInvoker As New LabelVisibleDelegate(AddressOf LabelVisible)
            Invoke(MeInvoker, New Object() {lblLabel, Visible, Text})
        Else
            If Text.Length > 0 Then lblLabel.Text = Text
            lblLabel.Visible = Visible
        End If
    End Sub

#End Region

    Private Sub bttnColapseSweepParams_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnColapseSweepParams.Click
        ' A height above 100 counts as expanded. Collapsing first unchecks chkLockParams, then
        ' shrinks the panel to the checkbox with equal margins; for example, Top 4 and Height 17
        ' give 25. Expanding makes the panel reach 6 pixels below GroupBox2.
        If pnlSweepParams.Height > 100 Then
            If chkLockParams.Checked Then
                chkLockParams.Checked = False
            End If
            bttnColapseSweepParams.ImageKey = "Up"
            pnlSweepParams.Height = chkLockParams.Height + (2 * chkLockParams.Top)
        Else
            bttnColapseSweepParams.ImageKey = "Down"
            pnlSweepParams.Height = GroupBox2.Top + GroupBox2.Height + 6
        End If
    End Sub

    Private Sub txtStartFreq_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartFreq.Leave, txtStopFreq.Leave, txtFrequency.Leave
        Dim tb As TextBox = DirectCast(sender, TextBox)
        ' The start-frequency unit label is the default, so any sender other than the stop or
        ' centre box uses it.
        Dim lbl As Label = lblStartFrequencyUnits

        If sender.Equals(txtStopFreq) Then
            lbl = lblStopFrequencyUnits
        ElseIf sender.Equals(txtFrequency) Then
            lbl = lblFrequencyUnits
        End If

        Dim d As Double = 0

        ' A parsed value is converted with the unit label's multiplier and clamped to 9000 through
        ' 54,000,000,000 in the same base unit. The rVal fallback is scaled but not clamped.
        If Double.TryParse(tb.Text, Globalization.NumberStyles.Any, ci, d) Then
            d *= CLng(lbl.Tag)
            If d < 9000 Then
                d = 9000
            ElseIf d > 54000000000.0 Then
                d = 54000000000.0
            End If
        Else
            d = rVal(tb.Text) * CLng(lbl.Tag)
        End If

        ' The value is redisplayed in the largest unit it reaches: kHz with three decimals, or MHz
        ' or GHz with four. For example, 0.5 entered with MHz is below MHz, so it comes back in
        ' kHz. The label's Tag is updated to match, ready for the next edit.
        If d < MHz Then
            tb.Text = (d / kHz).ToString("F3", ci)
            lbl.Text = "kHz"
            lbl.Tag = kHz
        ElseIf d < GHz Then
            tb.Text = (d / MHz).ToString("F4", ci)
            lbl.Text = "MHz"
            lbl.Tag = MHz
        Else
            tb.Text = (d / GHz).ToString("F4", ci)
            lbl.Text = "GHz"
            lbl.Tag = GHz
        End If
    End Sub

    Private Sub pgSignalID_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgSignalID.Resize
        'Adjust to the new size
        'the basic math is to take the available size (pgSignalID.clientsize.height) and divide by 3 so we get a more uniform size for the lb
        Dim newlabelheight As Integer = pgSignalID.ClientSize.Height \ 3
        lblSigIDKnownFreq.Top = 6
        lbSigIDMatchKnownXmitter.Top = lblSigIDKnownFreq.Top + lblSigIDKnownFreq.Height + 4
        lbSigIDMatchKnownXmitter.Height = newlabelheight - (lblSigIDKnownFreq.Height + 10)

        lblSigIDChannelMatch.Top = newlabelheight


        'We purposely layout the FRMS in pairs
        lbSigIDMatchChannelMatching.Height = ((newlabelheight * 2) - (lblSigIDChannelMatch.Height + 10) - 4) \ 2
        lbSigIDMatchShapeMatching.Height = lbSigIDMatchChannelMatching.Height

        ' lblSigIDKnownFreq's height is used here as the label height. With the example figures,
        ' the lists start at 124 and 211, so the lower one ends at 294.
        lbSigIDMatchChannelMatching.Top = lblSigIDChannelMatch.Top + lblSigIDKnownFreq.Height + 4
        lbSigIDMatchShapeMatching.Top = lbSigIDMatchChannelMatching.Top + lbSigIDMatchChannelMatching.Height + 4

        lblChannelLabel.Top = lbSigIDMatchChannelMatching.Top
        lblProfileLabel.Top = lbSigIDMatchShapeMatching.Top

    End Sub

    Private Sub EnableAllChannelsOnCurrentMonitorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnableAllChannelsOnCurrentMonitorToolStripMenuItem.Click
        If blvBaseStations.SelectedItems.Count = 1 Then
            ' The current monitor is passed as both ends of the range, so only that item is
            ' changed.
            SetClearActiveFlag(blvBaseStations.SelectedItems(0).Index, blvBaseStations.SelectedItems(0).Index, True)
        End If
    End Sub

    Private Sub DisableAllChannelsOnCurrentMonitorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisableAllChannelsOnCurrentMonitorToolStripMenuItem.Click
        If blvBaseStations.SelectedItems.Count = 1 Then
            SetClearActiveFlag(blvBaseStations.SelectedItems(0).Index, blvBaseStations.SelectedItems(0).Index, False)
        End If
    End Sub

    Private Sub EnableAllChannelsAllMonitorsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnableAllChannelsAllMonitorsToolStripMenuItem.Click
        ' With an empty list the range is 0 to -1, so the loop in SetClearActiveFlag never runs.
        SetClearActiveFlag(0, blvBaseStations.Items.Count - 1, True)
    End Sub

    Private Sub DisableAllChanelsAllMonitorsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisableAllChanelsAllMonitorsToolStripMenuItem.Click
        SetClearActiveFlag(0, blvBaseStations.Items.Count - 1, False)
    End Sub

    Private Sub SetClearActiveFlag(ByVal Monitor1 As Integer, ByVal Monitor2 As Integer, ByVal Value As Boolean)
        Dim mi As MonitorInfo

        ' The range is inclusive, and indices outside the list are skipped. For each monitor,
        ' SetActiveFlag is called for every column number from 1 to Columns.Count. chkActive is
        ' then set to the same value even when no monitor was in range.
        For x As Integer = Monitor1 To Monitor2
            If x >= 0 And x < blvBaseStations.Items.Count _
                Then
                mi = blvBaseStations.Items(x).Tag
                For z As Integer = 1 To blvBaseStations.Columns.Count
                    SetActiveFlag(Value, mi.Name, z)
                Next
            End If
        Next
        SetCheckBox(chkActive, Value)
    End Sub

    Private Sub PauseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PauseToolStripMenuItem.Click
        ' Tag holds the paused state, and an unset Tag converts to False, so the first click
        ' pauses. While paused, the item shows the play image and offers "Auto-update".
        If PauseToolStripMenuItem.Tag Then
            PauseToolStripMenuItem.Tag = False
            PauseToolStripMenuItem.Image = ImageListStatus.Images("Pause")
            PauseToolStripMenuItem.Text = "Pause"
        Else
            PauseToolStripMenuItem.Tag = True
            PauseToolStripMenuItem.Image = ImageListStatus.Images("Play.png")
            PauseToolStripMenuItem.Text = "Auto-update"
        End If
    End Sub

    Private Sub upperLimitMenus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBmToolStripMenuItem.Click, DBmToolStripMenuItem1.Click, DBmToolStripMenuItem2.Click, DBmToolStripMenuItem3.Click, DBmToolStripMenuItem4.Click, DBmToolStripMenuItem5.Click, DBmToolStripMenuItem6.Click, DBmToolStripMenuItem7.Click, DBmToolStripMenuItem8.Click, DBmToolStripMenuItem9.Click, DBmToolStripMenuItem10.Click, DBmToolStripMenuItem11.Click, DBmToolStripMenuItem12.Click
        ' Each menu item's Tag holds its dB limit. Picking one turns autoscale off so the fixed
        ' limit takes effect, then redraws the preview.
        SpectrogramUpperLimit = CInt(DirectCast(sender, ToolStripMenuItem).Tag)
        SpectrogramAutoScale = False
        DrawPreviewSpectrogram(SelectedChannelTraceData)
    End Sub

    Private Sub LowerLimitMenus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBmToolStripMenuItem13.Click, DBmToolStripMenuItem14.Click, DBmToolStripMenuItem15.Click, DBmToolStripMenuItem16.Click, DBmToolStripMenuItem17.Click, DBmToolStripMenuItem18.Click, DBmToolStripMenuItem19.Click, DBmToolStripMenuItem20.Click, DBmToolStripMenuItem21.Click, DBmToolStripMenuItem22.Click, DBmToolStripMenuItem23.Click, DBmToolStripMenuItem24.Click, DBmToolStripMenuItem25.Click
        SpectrogramLowerLimit = CInt(DirectCast(sender, ToolStripMenuItem).Tag)
        SpectrogramAutoScale = False
        DrawPreviewSpectrogram(SelectedChannelTraceData)
    End Sub

    Private Sub AutoScaleSpectrogramToolStripMenuItem_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoScaleSpectrogramToolStripMenuItem.Click
        SpectrogramAutoScale = Not SpectrogramAutoScale
        DrawPreviewSpectrogram(SelectedChannelTraceData)
    End Sub

    ''' <summary>
    ''' Checks the upper and lower items whose Tag equals the current limits, so at most one of each
    ''' group is checked when the Tags differ. The autoscale item mirrors its flag.
    ''' </summary>
    Private Sub SetSpectrogramMenuChecks()
        DBmToolStripMenuItem.Checked = SpectrogramUpperLimit = CInt(DBmToolStripMenuItem.Tag)
        DBmToolStripMenuItem1.Checked = SpectrogramUpperLimit = CInt(DBmToolStripMenuItem1.Tag)
        DBmToolStripMenuItem2.Checked = SpectrogramUpperLimit = CInt(DBmToolStripMenuItem2.Tag)
        DBmToolStripMenuItem3.Checked = SpectrogramUpperLimit = CInt(DBmToolStripMenuItem3.Tag)
        DBmToolStripMenuItem4.Checked = SpectrogramUpperLimit = CInt(DBmToolStripMenuItem4.Tag)
        DBmToolStripMenuItem5.Checked = SpectrogramUpperLimit = CInt(DBmToolStripMenuItem5.Tag)
        DBmToolStripMenuItem6.Checked = SpectrogramUpperLimit = CInt(DBmToolStripMenuItem6.Tag)
        DBmToolStripMenuItem7.Checked = SpectrogramUpperLimit = CInt(DBmToolStripMenuItem7.Tag)
        DBmToolStripMenuItem8.Checked = SpectrogramUpperLimit = CInt(DBmToolStripMenuItem8.Tag)
        DBmToolStripMenuItem9.Checked = SpectrogramUpperLimit = CInt(DBmToolStripMenuItem9.Tag)
        DBmToolStripMenuItem10.Checked = SpectrogramUpperLimit = CInt(DBmToolStripMenuItem10.Tag)
        DBmToolStripMenuItem11.Checked = SpectrogramUpperLimit = CInt(DBmToolStripMenuItem11.Tag)
        DBmToolStripMenuItem12.Checked = SpectrogramUpperLimit = CInt(DBmToolStripMenuItem12.Tag)

        DBmToolStripMenuItem13.Checked = SpectrogramLowerLimit = CInt(DBmToolStripMenuItem13.Tag)
        DBmToolStripMenuItem14.Checked = SpectrogramLowerLimit = CInt(DBmToolStripMenuItem14.Tag)
        DBmToolStripMenuItem15.Checked = SpectrogramLowerLimit = CInt(DBmToolStripMenuItem15.Tag)
        DBmToolStripMenuItem16.Checked = SpectrogramLowerLimit = CInt(DBmToolStripMenuItem16.Tag)
        DBmToolStripMenuItem17.Checked = SpectrogramLowerLimit = CInt(DBmToolStripMenuItem17.Tag)
        DBmToolStripMenuItem18.Checked = SpectrogramLowerLimit = CInt(DBmToolStripMenuItem18.Tag)
        DBmToolStripMenuItem19.Checked = SpectrogramLowerLimit = CInt(DBmToolStripMenuItem19.Tag)
        DBmToolStripMenuItem20.Checked = SpectrogramLowerLimit = CInt(DBmToolStripMenuItem20.Tag)
        DBmToolStripMenuItem21.Checked = SpectrogramLowerLimit = CInt(DBmToolStripMenuItem21.Tag)
        DBmToolStripMenuItem22.Checked = SpectrogramLowerLimit = CInt(DBmToolStripMenuItem22.Tag)
        DBmToolStripMenuItem23.Checked = SpectrogramLowerLimit = CInt(DBmToolStripMenuItem23.Tag)
        DBmToolStripMenuItem24.Checked = SpectrogramLowerLimit = CInt(DBmToolStripMenuItem24.Tag)
        DBmToolStripMenuItem25.Checked = SpectrogramLowerLimit = CInt(DBmToolStripMenuItem25.Tag)

        AutoScaleSpectrogramToolStripMenuItem.Checked = SpectrogramAutoScale
    End Sub

    Private Sub bttnZoomGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnZoomGraph.Click
        ' The button colour shows the zoom state: green when on, black when off. The traces are
        ' redrawn in either case.
        ZoomTraceGraph = Not ZoomTraceGraph
        If ZoomTraceGraph Then
            bttnZoomGraph.BackColor = Color.Green
        Else
            bttnZoomGraph.BackColor = Color.Black
        End If

        RedrawSelectedTraces()
    End Sub

    Private Sub bttnGraphHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnGraphHelp.Click
        Dim f As New frmKeyBoardHints
        With f
            ' Manual start position is needed for Location to take effect. The hints dialog then
            ' opens 40 by 20 pixels in from the preview panel's top-left corner, in screen
            ' coordinates.
            .StartPosition = FormStartPosition.Manual
            .Location = pnlPreview.PointToScreen(New Point(40, 20))
        End With
        f.ShowDialog()
    End Sub

End Class
