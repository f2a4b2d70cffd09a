' Handles the locator form's channel switching, detection-mode setup, I/Q polar plotting and
' export of tracking, location, KML and HTML report files. A channel change or mode change reads
' traces with Sam.GetTracesFromDB and hands them to AddTraceToPanel; panels keep their current
' Sam.ChannelData in Tag, which later code reads back. SetDetectionMode branches on the
' DetectionMode value already set by the caller, then enables or disables controls and redraws
' every panel. The panels, the Channels array, LiveData1 to LiveData3 and the per-unit scrollbars
' are shared by all these routines. Option Compare Text makes string equality case-insensitive,
' which also applies to the monitor-name match in ChangeChannelOnMonitor.
Option Compare Text
Option Strict On

#Region " Imports "
Imports System.Threading
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Security.Permissions
Imports System.Drawing.Imaging
#End Region

Partial Public Class frmLocator
    Inherits System.Windows.Forms.Form

#Region "1 Minute Averager Routine"
    ''' <summary>
    ''' Drops the 100 oldest live traces by shifting the rest down. The arrays must hold at least
    ''' 100 entries, or the copy length goes negative and Array.Copy throws. Example: TraceCount 500
    ''' becomes 400 and the scrollbar maximum 399.
    ''' </summary>
    Private Sub TrimLiveData(ByRef LiveDataSet As Sam.LiveData, ByVal ScrollBar As HScrollBar)

        ' Array.Copy handles a source and destination in the same array correctly, so the shift
        ' works even though the ranges overlap.
        Array.Copy(LiveDataSet.Traces, 100, LiveDataSet.Traces, 0, LiveDataSet.Traces.Length - 100)
        Array.Copy(LiveDataSet.Times, 100, LiveDataSet.Times, 0, LiveDataSet.Times.Length - 100)
        LiveDataSet.TraceCount -= 100
        ' Math.Min keeps the maximum inside the array bounds even when TraceCount is larger than
        ' the array.
        ScrollBar.Maximum = Math.Min(LiveDataSet.TraceCount - 1, UBound(LiveDataSet.Traces))
    End Sub
#End Region

#Region "Form"

    ''' <summary>
    ''' The three handlers differ only in unit index, panel and combo. SelectedIndex is -1 while the
    ''' list is cleared, and a panel with no Tag has no channel loaded yet, so both cases skip the
    ''' reload.
    ''' </summary>
    Private Sub comboMonitor1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboMonitor1.SelectedIndexChanged
        If comboMonitor1.SelectedIndex > -1 Then
            If Not IsNothing(pnlUnit1.Tag) Then ChangeChannelOnMonitor(0, pnlUnit1, comboMonitor1)
        End If
    End Sub

    Private Sub comboMonitor2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboMonitor2.SelectedIndexChanged
        If comboMonitor2.SelectedIndex > -1 Then
            If Not IsNothing(pnlUnit2.Tag) Then ChangeChannelOnMonitor(1, pnlUnit2, comboMonitor2)
        End If
    End Sub

    Private Sub comboMonitor3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboMonitor3.SelectedIndexChanged
        If comboMonitor3.SelectedIndex > -1 Then
            If Not IsNothing(pnlUnit3.Tag) Then ChangeChannelOnMonitor(2, pnlUnit3, comboMonitor3)
        End If
    End Sub

    ''' <summary>
    ''' Reloads one unit's panel with the channel now chosen in its combo. It records the time of
    ''' the trace being viewed, reads the new channel's traces, updates the matching Channels entry,
    ''' redraws the panel, and with synchronize on moves that unit's scrollbar to the same time.
    ''' </summary>
    Private Sub ChangeChannelOnMonitor(ByVal UnitNumber As Integer, ByVal pnl As Panel, ByVal combo As ComboBox)
        Dim Msg As String
        Dim MyCD As Sam.ChannelData
        Dim CurrentTime As Date

        ' The Tag must hold a Sam.ChannelData; the callers only get here when Tag is set.
        MyCD = CType(pnl.Tag, Sam.ChannelData)                            'Get the data associated with the panel

        ' In database mode the time comes from the scrollbar of the panel being changed. In live
        ' mode it always comes from LiveData1 and HScrollBar1, whichever panel changed.
        If chkShowDatabase.Checked Then                                   'If this is database reproduction mode
            Dim i As Integer = HScrollBar1.Value
            If pnl.Equals(pnlUnit1) Then
                i = HScrollBar1.Value
            ElseIf pnl.Equals(pnlUnit2) Then
                i = HScrollBar2.Value
            ElseIf pnl.Equals(pnlUnit3) Then
                i = HScrollBar3.Value
            Else
                Exit Sub
            End If
            ' Clamps the index to the last trace so Times(i) stays inside the array.
            If i >= MyCD.Traces.Length Then i = MyCD.Traces.Length - 1      'This should never happen but does
            ' If the stored time does not parse, TryParse leaves CurrentTime as Date.MinValue.
            Date.TryParse(MyCD.Times(i), CurrentTime)
        Else                                                              'If this is LIVE mode
            If LiveData1.TraceCount > 0 Then
                ' Lowering Maximum below Value also pulls Value down, so the index used on the
                ' next line stays within the recorded traces.
                If HScrollBar1.Value > LiveData1.TraceCount - 1 Then HScrollBar1.Maximum = LiveData1.TraceCount - 1
                CurrentTime = LiveData1.Times(HScrollBar1.Value)          'Store the time of the current live trace 
            End If
        End If

        ' Combo indices are zero-based and channels one-based: index 0 reads channel 1.
        MyCD = Sam.GetTracesFromDB(MyCD.MonitorName, combo.SelectedIndex + 1, booFailedOnly, "", Nothing)               'Read the data for the new channel

        'Update channellist info
        For i = 0 To Channels.Count - 1
            ' Only the first entry with this monitor name is updated; the comparison ignores case
            ' because of Option Compare Text.
            If Channels(i).MonitorName = MyCD.MonitorName Then
                Channels(i).CarrierFreq = MyCD.CarrierFreq
                Channels(i).Direction = MyCD.Sector
                Channels(i).TraceCount = MyCD.TraceCount
                Exit For
            End If
        Next

        'Add the traces to the panel
        AddTraceToPanel(MyCD, UnitNumber, True)                           'Add the traces to the panel

        'Synchronize the new channelindex with the current time
        If chkSynchronize.Checked Then                                    'If this is the synchronize checkbox
            If Not IsNothing(CurrentTime) Then
                ' Each panel is paired with its own scrollbar and reference level; SyncIndex sets
                ' the scrollbar before RedrawPanel reads its Value.
                If pnl.Equals(pnlUnit1) Then
                    SyncIndex(pnlUnit1, CurrentTime, HScrollBar1, Sam.locRefLevel1)                'Resynch the scrollvar
                    RedrawPanel(pnlUnit1, HScrollBar1.Value, Sam.locRefLevel1, True)        'Redraw the current trace
                ElseIf pnl.Equals(pnlUnit2) Then
                    SyncIndex(pnlUnit2, CurrentTime, HScrollBar2, Sam.locRefLevel2)
                    RedrawPanel(pnlUnit2, HScrollBar2.Value, Sam.locRefLevel2, True)
                ElseIf pnl.Equals(pnlUnit3) Then
                    SyncIndex(pnlUnit3, CurrentTime, HScrollBar3, Sam.locRefLevel3)
                    RedrawPanel(pnlUnit3, HScrollBar3.Value, Sam.locRefLevel3, True)
                End If
            End If
        End If
        ' Stored tracks belong to the previous channel, so they are dropped once the new one is
        ' shown.
        Sam.Tracking.Clear()                                                        'Remove all stored locations and directions from previous channel
    End Sub

    ''' <summary>
    ''' Fills the sweep controls from the channel details of unit 1's monitor and the channel
    ''' selected in comboMonitor1. Each bandwidth is shown in the largest unit it reaches, rounded
    ''' to a whole number: 1.5 × Sam.MHz is shown as "2 MHz", and anything below Sam.kHz in Hz.
    ''' </summary>
    Private Sub SetSweepParams()
        Dim MyCD As Sam.ChannelDetails
        MyCD = Sam.GetChannelDetails(CType(pnlUnit1.Tag, Sam.ChannelData).MonitorName, comboMonitor1.SelectedIndex + 1)

        If MyCD.RBW < Sam.kHz Then
            cmboRBW.Text = (MyCD.RBW).ToString("N0") & " Hz"
        ElseIf MyCD.RBW < Sam.MHz Then
            cmboRBW.Text = (MyCD.RBW / Sam.kHz).ToString("N0") & " kHz"
        Else
            cmboRBW.Text = (MyCD.RBW / Sam.MHz).ToString("N0") & " MHz"
        End If

        If MyCD.VBW < Sam.kHz Then
            cmboVBW.Text = (MyCD.VBW).ToString("N0") & " Hz"
        ElseIf MyCD.VBW < Sam.MHz Then
            cmboVBW.Text = (MyCD.VBW / Sam.kHz).ToString("N0") & " kHz"
        Else
            cmboVBW.Text = (MyCD.VBW / Sam.MHz).ToString("N0") & "" & " MHz"
        End If

        txtStartFreq.Text = Sam.Frequency2MHz(MyCD.StartFreq)
        txtStartFreq.SelectionStart = 0
        txtStopFreq.Text = Sam.Frequency2MHz(MyCD.StopFreq)
        txtStopFreq.SelectionStart = 0
        txtReferenceLevel.Text = MyCD.RefLevel.ToString("N0")
        txtRefLevelOffset.Text = MyCD.RefLevelOffset.ToString("N0")
        ' A Boolean preamp setting maps to list index 1 for on and 0 for off.
        cmboPreamp.SelectedIndex = If(MyCD.Preamp, 1, 0)
        ' TraceMode is used directly as the list index, so its values must match the order of
        ' cmboTraceMode's items.
        cmboTraceMode.SelectedIndex = MyCD.TraceMode
    End Sub

    ''' <summary>
    ''' Timers are stopped and disposed first, so no tick runs while fonts and density objects are
    ''' being released. The connection flags are cleared and the live data sets are replaced with
    ''' empty ones.
    ''' </summary>
    Private Sub frmLocator_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        'Exiting this form
        timerResize.Stop()                                            'Stop post-resize timer
        TimerGetData.Stop()

        timerResize.Dispose()
        TimerGetData.Dispose()
        BoldFont.Dispose()
        RegularFont.Dispose()

        LiveConnection(0) = False
        LiveConnection(1) = False
        LiveConnection(2) = False

        If Not IsNothing(Density1) Then
            Density1.Dispose()
            Density1 = Nothing
        End If
        If Not IsNothing(Density2) Then
            Density2.Dispose()
            Density2 = Nothing
        End If
        If Not IsNothing(Density3) Then
            Density3.Dispose()
            Density3 = Nothing
        End If
        LiveData1 = New Sam.LiveData
        LiveData2 = New Sam.LiveData
        LiveData3 = New Sam.LiveData

    End Sub

    ''' <summary>
    ''' Applies the mode already stored in DetectionMode: it reloads the panels that mode needs,
    ''' sets the status icon, enables only the controls that mode uses, and redraws.
    ''' </summary>
    Private Sub SetDetectionMode()
        ProgressBar1.Value = 0
        ProgressBar2.Value = 0
        ProgressBar3.Value = 0

        statusMode.ImageScaling = ToolStripItemImageScaling.None 'Prevents clipping
        ' Three-monitor PoA loads nothing unless Channels exists.
        If DetectionMode = LocaterMode.ThreeMonitorPoA And Not IsNothing(Channels) Then      'Three-Monitor amplitude modulation
            statusMode.Image = ImageList2.Images("PoA-3")

            ' One progress bar per displayed unit, filled in the order active channels are found.
            Dim pbar() As ProgressBar = {ProgressBar1, ProgressBar2, ProgressBar3}
            DetectionMode = LocaterMode.ThreeMonitorPoA
            SelectedPnl = Nothing

            Dim cd As Sam.ChannelData
            Dim k As Integer = 0

            For i = 0 To Channels.Length - 1                                    'Loop thru all channels
                If Channels(i).Active Then                                      'If channel is active, then display it.
                    ' Math.Max raises a channel number of 0 or less to 1. LocatorIndex, not k,
                    ' chooses the panel that receives the traces.
                    cd = Sam.GetTracesFromDB(Channels(i).MonitorName, Math.Max(Channels(i).ChannelNumber, 1), booFailedOnly, "", pbar(k))
                    AddTraceToPanel(cd, Channels(i).LocatorIndex, True)
                    pbar(k).Refresh()
                    k += 1
                End If
                ' Stops after the third active channel, since there are only three panels and
                ' progress bars.
                If k > 2 Then Exit For
            Next

        ElseIf DetectionMode = LocaterMode.OneMonitorAoA Then                   'One-Monitor angle of arrival (does special stuff on init)
            statusMode.Image = ImageList2.Images("AoA-1")

            Dim pnl As Panel = Nothing
            ' One-monitor AoA needs at least three channels per base station, one per sector
            ' panel.
            If Sam.MaxChannelsPerBS > 2 Then
                DetectionMode = LocaterMode.OneMonitorAoA
                ' The panel that sets the monitor is taken in this order: the selected panel, then
                ' units 1, 2 and 3, skipping any without a loaded channel.
                If Not IsNothing(SelectedPnl) AndAlso Not IsNothing(SelectedPnl.Tag) Then
                    pnl = SelectedPnl
                ElseIf Not IsNothing(pnlUnit1) AndAlso Not IsNothing(pnlUnit1.Tag) Then
                    pnl = pnlUnit1
                ElseIf Not IsNothing(pnlUnit2) AndAlso Not IsNothing(pnlUnit2.Tag) Then
                    pnl = pnlUnit2
                ElseIf Not IsNothing(pnlUnit3) AndAlso Not IsNothing(pnlUnit3.Tag) Then
                    pnl = pnlUnit3
                Else
                    Exit Sub
                End If

                SelectedPnl = Nothing

                Dim cd As Sam.ChannelData, Ch As Integer

                cd = CType(pnl.Tag, Sam.ChannelData)                                'Get the current channel number and monitor name
                ' Rounds the channel down to the first of its group of three: channel 5 gives (4 \
                ' 3) × 3 + 1 = 4, and channel 3 gives 1.
                Ch = ((cd.Channel - 1) \ 3) * 3 + 1
                cd = Sam.GetTracesFromDB(cd.MonitorName, Ch, booFailedOnly, "", ProgressBar1)
                ProgressBar1.Value = ProgressBar1.Maximum
                ' The three neighbouring channels fill panels 0, 1 and 2; only the last call
                ' passes True.
                AddTraceToPanel(cd, 0, False)                                       'Panel 1 always displays the LOWEST channel in that site
                Ch += 1
                ' With MaxChannelsPerBS = 4 and Ch = 4, the next channel would be 5, so it wraps
                ' to 1.
                If Ch > Sam.MaxChannelsPerBS Then Ch = 1                            'Channel wraparound
                cd = Sam.GetTracesFromDB(cd.MonitorName, Ch, booFailedOnly, "", ProgressBar2)
                ProgressBar2.Value = ProgressBar2.Maximum
                AddTraceToPanel(cd, 1, False)                                       'Adds the trace to the panel (Display)
                Ch += 1
                If Ch > Sam.MaxChannelsPerBS Then Ch = 1                            'Channel wraparound
                cd = Sam.GetTracesFromDB(cd.MonitorName, Ch, booFailedOnly, "", ProgressBar3)
                ProgressBar3.Value = ProgressBar3.Maximum
                AddTraceToPanel(cd, 2, True)                                        'Adds the trace to the panel (Display)

                ToolStripStatusLabel1.BackColor = Color.Yellow                              'Warn user that they need to establich overlapping channels on two sectors before the result is valid
                ToolStripStatusLabel1.Text = "You must be able to see the interferer on two sectors before the result is valid."
            Else
                MsgBox("You must have at least three channels/monitor in order to use the 1-Monitor Location method.", MsgBoxStyle.Information)
            End If

        ElseIf DetectionMode = LocaterMode.ThreeMonitorAoA Then             'Three-Monitor angle of arrival
            statusMode.Image = ImageList2.Images("AoA-3")

            ' Three-monitor AoA only checks the channel count here and reloads no traces.
            If Sam.MaxChannelsPerBS > 2 Then
                DetectionMode = LocaterMode.ThreeMonitorAoA
            Else
                MsgBox("You must have at least three channels/monitor in order to use the 1-Monitor Location method.", MsgBoxStyle.Information)
            End If

        ElseIf DetectionMode = LocaterMode.AmplitudeModulation Then         'One-monitor amplitude modulation (allow PoA mapping on one sector)
            statusMode.Image = ImageList2.Images("AM-PoA")

            DetectionMode = LocaterMode.AmplitudeModulation

            ' Starts from -200 so that any measured power replaces it, then keeps the highest
            ' power at FreqXmitter over every live trace. For traces of -80, -65 and -72 the
            ' result is -65.
            LiveData1.MaxHoldPwr = -200                                     'Have to cycle thru everything on this unit for one sector only
            Dim Pwr As Single
            For j = 0 To LiveData1.TraceCount - 1
                Pwr = Sam.ExtractPowerFromTraceData(LiveData1.Traces(j), FreqXmitter, LiveData1.StartFreq, LiveData1.StopFreq)
                If Pwr > LiveData1.MaxHoldPwr Then LiveData1.MaxHoldPwr = Pwr
            Next

            LiveData2.MaxHoldPwr = -200                                     'Have to read max power from LiveData2 for AM (track the two)
            For j = 0 To LiveData2.TraceCount - 1
                Pwr = Sam.ExtractPowerFromTraceData(LiveData2.Traces(j), FreqXmitter, LiveData2.StartFreq, LiveData2.StopFreq)
                If Pwr > LiveData2.MaxHoldPwr Then LiveData2.MaxHoldPwr = Pwr
            Next

            LiveData3.MaxHoldPwr = -200                                     'Have to read max power from LiveData3 for AM (track the two)
            For j = 0 To LiveData3.TraceCount - 1
                Pwr = Sam.ExtractPowerFromTraceData(LiveData3.Traces(j), FreqXmitter, LiveData3.StartFreq, LiveData3.StopFreq)
                If Pwr > LiveData3.MaxHoldPwr Then LiveData3.MaxHoldPwr = Pwr
            Next

        End If
        'Most of these buttons doesn't make sense in AoA-1, AoA-3 Mode
        bttnFindMaximumPowerSectors.Enabled = (DetectionMode = LocaterMode.ThreeMonitorPoA Or DetectionMode = LocaterMode.AmplitudeModulation)
        ' Maximum-power sectors, heat map and overlap filtering apply only to PoA and AM modes.
        chkHeatMap.Enabled = (DetectionMode = LocaterMode.ThreeMonitorPoA Or DetectionMode = LocaterMode.AmplitudeModulation)
        chkOverlapOnly.Enabled = (DetectionMode = LocaterMode.ThreeMonitorPoA Or DetectionMode = LocaterMode.AmplitudeModulation)
        chkLiveTraces.Enabled = (DetectionMode <> LocaterMode.OneMonitorAoA)
        chkShowDatabase.Enabled = (DetectionMode <> LocaterMode.OneMonitorAoA)
        pnlLoadProgress.Visible = False
        ' Monitors are redrawn only when channels are loaded; panels are drawn as live unless
        ' database mode is checked.
        If Not IsNothing(Channels) Then
            AddAllMonitors()
            RedrawAllPanels(Not chkShowDatabase.Checked)
        End If
    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Centres the label over the map: a viewer 800 wide with a label 200 wide gives Left = 300.
    ''' Msg is only read.
    ''' </summary>
    Private Sub ShowWarning(ByVal Show As Boolean, ByRef Msg As String)          'Displays the 'Signal Lost' or 'Cable loss correct disabled' warnings
        lblSignalLostWarning.Text = Msg
        lblSignalLostWarning.Left = (MapFileViewer.Width - lblSignalLostWarning.Width) \ 2
        lblSignalLostWarning.Visible = Show
    End Sub

    ''' <summary>
    ''' Returns the label for the first threshold, checked from highest to lowest, that the
    ''' frequency strictly exceeds. A value exactly on a threshold falls into the next lower band:
    ''' 105000000 gives "SB2", 50000000 gives "SB5", and anything at or below 100000, negatives
    ''' included, gives "SB20".
    ''' </summary>
    Friend Function Frequency2RaptorSB(ByVal Frequency As Double) As String
        Select Case Frequency
            Case Is > 105000000
                Return "SB1"
            Case Is > 90000000
                Return "SB2"
            Case Is > 77000000
                Return "SB3"
            Case Is > 65000000
                Return "SB4"
            Case Is > 45000000
                Return "SB5"
            Case Is > 38000000
                Return "SB6"
            Case Is > 30000000
                Return "SB7"
            Case Is > 23000000
                Return "SB8"
            Case Is > 19000000
                Return "SB9"
            Case Is > 15000000
                Return "SB10"
            Case Is > 11000000
                Return "SB11"
            Case Is > 8000000
                Return "SB12"
            Case Is > 5500000
                Return "SB13"
            Case Is > 4000000
                Return "SB14"
            Case Is > 2750000
                Return "SB15"
            Case Is > 2000000
                Return "SB16"
            Case Is > 1350000
                Return "SB17"
            Case Is > 1000000
                Return "SB18"
            Case Is > 100000
                Return "SB19"
            Case Else
                Return "SB20"
        End Select
    End Function

    ''' <summary>
    ''' Draws an I/Q scatter of sample pairs on a black background with cross-hair axes and a green
    ''' circle for the scaled RMS level, then makes the result the panel's background image.
    ''' </summary>
    Private Sub DrawDataPolar(ByRef Eyes() As Integer, ByRef Qs() As Integer, ByRef pctr As ThePanel, ByRef LineColor As Color)
        If IsNothing(Eyes) Then Exit Sub
        ' Panels smaller than 10 pixels in either direction are left unchanged.
        If pctr.Width < 10 Or pctr.Height < 10 Then Exit Sub

        Dim tmpbmp As Bitmap = New Bitmap(pctr.Width, pctr.Height)
        Dim g As Graphics = Graphics.FromImage(tmpbmp)

        g.Clear(Color.Black)

        Dim i As Integer
        Dim Total As Integer = Eyes.Length
        Dim tmpX As Integer = 0
        Dim tmpY As Integer = 0
        ' The bitmap height sets the scale for both axes, and the centre is at half the width, so
        ' the plot stays circular on a wide panel.
        Dim W As Integer = tmpbmp.Height
        Dim Top As Integer = 0
        Dim K As Single = 0.05F

        If Eyes.Length = 0 Then Exit Sub
        Dim pngray As Pen = New Pen(Color.Gray, 1)
        Dim penPoint As Pen = New Pen(LineColor)
        Dim penCenter As Pen = New Pen(Color.Green)

        g.DrawLine(pngray, tmpbmp.Width \ 2 - 1, Top, tmpbmp.Width \ 2 - 1, Top + W)
        g.DrawLine(pngray, 0, Top + W \ 2, tmpbmp.Width, Top + W \ 2)
        pngray.Dispose()

        ' Fixed full-scale value: a sample of ±36000 reaches the edge of the plot, half the height
        ' from the centre.
        MaxY = 36000

        ' Circle radius is √2 times whatever CalcRMS returns, scaled like the samples. With an RMS
        ' of 9000 and W = 400: 12728 / 36000 × 200 ≈ 71 pixels.
        Dim rms As Integer = CInt(CInt(Math.Sqrt(2) * CalcRMS(Eyes, Qs)) / MaxY * W / 2)

        ' At most 100000 points are drawn. Each point is taken at a random index with replacement,
        ' so some samples repeat and others are never plotted.
        Total = Math.Min(Eyes.Length, 100000)
        For i = 1 To Total - 1
            Dim rndv As Integer = CInt(VB.Rnd() * (Eyes.Length - 1))
            tmpX = CInt(tmpbmp.Width / 2 + Eyes(rndv) / MaxY * W / 2)
            ' Q is subtracted because screen y grows downward, so positive Q plots above the
            ' centre line.
            tmpY = CInt(Top + W / 2 - Qs(rndv) / MaxY * W / 2)

            g.DrawEllipse(penPoint, tmpX, tmpY, 1, 1)
            If i / Total > K Then
                K += 0.1F
            End If
        Next

        tmpX = tmpbmp.Width \ 2 - rms
        tmpY = Top + W \ 2 - rms

        g.DrawEllipse(penCenter, tmpX, tmpY, 2 * rms, 2 * rms)

        TransparentWrite("I", 2, Top + 6, g)
        TransparentWrite("Q", tmpbmp.Width - 20, Top + W - 20, g)

        ' A background image must already be set, because the old one is disposed before the clone
        ' replaces it; the clone is kept so the temporary bitmap can be disposed.
        pctr.BackgroundImage.Dispose()
        pctr.BackgroundImage = CType(tmpbmp.Clone, Bitmap)

        pngray.Dispose()
        penPoint.Dispose()
        penCenter.Dispose()
        g.Dispose()
        tmpbmp.Dispose()
    End Sub

    ''' <summary>
    ''' Checking uses a coarser 40-cell grid for the heat map; unchecking returns to 100 cells,
    ''' removes the rectangles and restores the markers. A span of 0.4 gives a step of 0.01 at 40
    ''' cells and 0.004 at 100.
    ''' </summary>
    Private Sub chkHeatMap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHeatMap.CheckedChanged
        If chkHeatMap.Checked Then
            Cells = 40
            locXStep = (locMaxX - locMinX) / Cells
            locYStep = (locMaxY - locMinY) / Cells
            CalcLocation()

            chkHeatMap.ForeColor = Color.Navy
            chkHeatMap.BackColor = clrCheckedBackground
        Else
            Cells = 100
            locXStep = (locMaxX - locMinX) / Cells
            locYStep = (locMaxY - locMinY) / Cells
            MapFileViewer.DeleteRectangles()
            AddAllMarkers()

            chkHeatMap.BackColor = clrUnCheckedBackground
            chkHeatMap.ForeColor = Color.Black
        End If
        AddAllMonitors()
    End Sub

    Private Sub bttnSaveResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnSaveResults.Click
        Dim Msg As String
        ' Dots replace colons in the time so the default name is valid as a file name, for example
        ' "145.5 MHz (2000-01-01 12.30.00)".
        Dim DefaultName As String = txtSourceFrequency.Text & " MHz (" & Now.ToString("yyyy-MM-dd HH.mm.ss") & ")"

        ' With tracking on, only the stored track points are saved, one tab-separated latitude and
        ' longitude pair per line, whichever filter is chosen.
        If chkTracking.Checked Then                                                                 'Is TRACKING enabled
            Dim dlg As SaveFileDialog = New SaveFileDialog
            dlg.CheckPathExists = True
            dlg.OverwritePrompt = True
            dlg.Filter = "Tracking files (*.trx)|*.trx|Test files|*.csv;*.txt"
            dlg.FilterIndex = 1
            dlg.FileName = DefaultName
            dlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments

            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then                                  'Save as .trx file (as text)
                Msg = ""
                Dim MyTrack As New Tracks
                For Each MyTrack In Sam.Tracking
                    Msg &= MyTrack.Latitude & vbTab & MyTrack.Longitude & vbCrLf
                Next
                System.IO.File.WriteAllText(dlg.FileName, Msg)
            End If
            dlg.Dispose()
        Else
            Dim dlg As SaveFileDialog = New SaveFileDialog
            dlg.CheckPathExists = True
            dlg.Filter = "Export location files|*.loc|Generate location report|*.htm|Export kml file|*.kml"
            dlg.FilterIndex = 3
            dlg.FileName = DefaultName
            dlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            dlg.OverwritePrompt = True

            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' After the dialog closes, FilterIndex holds the filter the user picked
                ' (one-based), so it decides the export format; KML is the default.
                Select Case dlg.FilterIndex
                    Case 1                                                                              'Save as .loc file
                        SaveLocationFiles(dlg.FileName)
                    Case 2                                                                              'Save as .htm file
                        GeneratePOAReport(dlg.FileName)
                    Case 3                                                                              'Save as .kml file
                        System.IO.File.WriteAllText(dlg.FileName, Export2KML())
                    Case Else
                        'Do nothing
                End Select
            End If
            dlg.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Writes a small XML .loc file next to the chosen name, adding "(POA)" or "(AOA)" before the
    ''' extension: "Report.loc" becomes "Report(POA).loc". Nothing is written in three-monitor AoA
    ''' mode, or when either coordinate is exactly 0.
    ''' </summary>
    Private Sub SaveLocationFiles(ByVal Filename As String)
        Dim Msg As String = ""

        'Create the file location
        Dim FilePath As String = System.IO.Path.GetDirectoryName(Filename)
        Filename = System.IO.Path.GetFileNameWithoutExtension(Filename)

        If DetectionMode = Vision.frmLocator.LocaterMode.ThreeMonitorPoA Or DetectionMode = Vision.frmLocator.LocaterMode.AmplitudeModulation Then
            If Sam.GPSSrc.Latitude <> 0 AndAlso Sam.GPSSrc.Longitude <> 0 Then
                Msg = "<LocationFile>" & vbCrLf & "  <Mode>Area</Mode>" & vbCrLf
                ' The invariant culture keeps a dot as the decimal separator whatever the regional
                ' settings.
                Msg &= "  <Latitude>" & Sam.GPSSrc.Latitude.ToString("F6", Sam.cinv) & "</Latitude>" & vbCrLf
                Msg &= "  <Longitude>" & Sam.GPSSrc.Longitude.ToString("F6", Sam.cinv) & "</Longitude>" & vbCrLf
                Msg &= "  <Radius>200</Radius>" & vbCrLf
                Msg &= "</LocationFile>"
                System.IO.File.WriteAllText(FilePath & "\" & Filename & "(POA).loc", Msg)
            End If
        End If

        If DetectionMode = Vision.frmLocator.LocaterMode.OneMonitorAoA Then
            If Sam.GPSSrc.Latitude <> 0 AndAlso Sam.GPSSrc.Longitude <> 0 Then
                ' OffsetAngle0 = 20 gives (60 - 20) / 2 + 3 = 23 degrees.
                Dim ConeWidth As Single = (60 - OffsetAngle0) / 2 + 3
                Msg = "<LocationFile>" & vbCrLf & "  <Mode>Direction</Mode>" & vbCrLf
                Msg &= "  <Latitude>" & Sam.GPSSrc.Latitude.ToString("F6", Sam.cinv) & "</Latitude>" & vbCrLf
                Msg &= "  <Longitude>" & Sam.GPSSrc.Longitude.ToString("F6", Sam.cinv) & "</Longitude>" & vbCrLf
                Msg &= "  <Angle>" & OffsetAngle.ToString("F0") & "</Angle>" & vbCrLf
                Msg &= "  <Width>" & ConeWidth.ToString("F0") & "</Width>" & vbCrLf
                Msg &= "</LocationFile>"
                System.IO.File.WriteAllText(FilePath & "\" & Filename & "(AOA).loc", Msg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Captures the form as shown on screen, writes an HTML report with mode-specific details and
    ''' the screenshot embedded as a base64 PNG, then opens the file.
    ''' </summary>
    Private Sub GeneratePOAReport(ByVal Filename As String)
        Dim imgSize As New Size(Me.ClientSize.Width, Me.ClientSize.Height)
        Dim imgLocation As Point = Me.PointToScreen(New Point(0, 0))
        Dim bmpCapture As New Bitmap(imgSize.Width, imgSize.Height)
        Dim g1 As Graphics = Graphics.FromImage(bmpCapture)
        ' CopyFromScreen takes screen pixels, so any window covering the form at that moment
        ' appears in the capture.
        g1.CopyFromScreen(imgLocation, New Point(0, 0), imgSize)

        Dim MyCD As Sam.ChannelData
        MyCD = CType(pnlUnit1.Tag, Sam.ChannelData)

        Dim Msg As String = "<HTML><style>H2 {background-color:#2F9A7E; color:#FFFFFF}</style>" & vbCrLf
        Msg &= "<H2>Vision Location Report - "
        If DetectionMode = Vision.frmLocator.LocaterMode.OneMonitorAoA Then                      'AOA mode
            ' Twice the .loc width: OffsetAngle0 = 20 gives 2 × 23 = 46 degrees.
            Dim ConeWidth As Single = 2 * ((60 - OffsetAngle0) / 2 + 3)
            Msg &= " Angle of Arrival</H2>" & vbCrLf
            Msg &= "<table cellpadding=5><tr><td>Report Date:</td><td>" & Now.ToString("G") & "</td></tr>" & vbCrLf
            Msg &= "<tr><td>Monitor Name: </td><td>" & MyCD.MonitorName & "</td></tr>" & vbCrLf

            If My.Settings.DegMinSec Then                                                       'Show coordinates in DMS
                Msg &= "<tr><td>Monitor Coordinates: </td><td>" & Sam.DegreesMinutesSecondsFromDecimal(Sam.GPSSrc.Latitude, 0, False) & "; " & Sam.DegreesMinutesSecondsFromDecimal(Sam.GPSSrc.Longitude, 1, False) & "</td></tr>" & vbCrLf
            Else
                ' Coordinates here use Sam.ci, not the invariant culture used in the .loc files.
                Msg &= "<tr><td>Monitor Coordinates: </td><td>" & Sam.GPSSrc.Latitude.ToString("F6", Sam.ci) & "; " & Sam.GPSSrc.Longitude.ToString("F6", Sam.ci) & "</td></tr>" & vbCrLf
            End If
            Msg &= "<tr><td>Interference Direction: </td><td>" & OffsetAngle.ToString("F0") & "°</td></tr>" & vbCrLf
            Msg &= "<tr><td>Cone Width: </td><td>" & ConeWidth.ToString("F0") & "°</td></tr></table>" & vbCrLf
        Else                                                        'POA mode
            Msg &= " Power on Arrival</H2>" & vbCrLf
            Msg &= "<table cellpadding=5><tr><td>Report Date:</td><td>" & Now.ToString("G") & "</td></tr>" & vbCrLf
            If My.Settings.DegMinSec Then                                                       'Show coordinates in DMS
                Msg &= "<tr><td>Interferer Coordinates: </td><td>" & Sam.DegreesMinutesSecondsFromDecimal(Sam.GPSSrc.Latitude, 0, False) & "; " & Sam.DegreesMinutesSecondsFromDecimal(Sam.GPSSrc.Longitude, 1, False) & "</td></tr></table>" & vbCrLf
            Else
                Msg &= "<tr><td>Interferer Coordinates: </td><td>" & Sam.GPSSrc.Latitude.ToString("F6", Sam.ci) & "; " & Sam.GPSSrc.Longitude.ToString("F6", Sam.ci) & "</td></tr></table>" & vbCrLf
            End If
        End If

        Dim ms As New IO.MemoryStream
        bmpCapture.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
        ' The PNG is inlined as a data URI, so the .htm file needs no separate image file.
        Msg &= "<p><img width=1000 src=""data:image/png;base64," & Convert.ToBase64String(ms.ToArray) & """></html>"
        ms.Close()

        Dim FilePath As String = System.IO.Path.GetDirectoryName(Filename)
        Filename = System.IO.Path.GetFileNameWithoutExtension(Filename)
        ' The extension is always forced to .htm, whatever the user typed.
        System.IO.File.WriteAllText(FilePath & "\" & Filename & ".htm", Msg)

        OpenWithDesktop(FilePath & "\" & Filename & ".htm")

        imgSize = Nothing
        imgLocation = Nothing
        bmpCapture.Dispose()
        g1.Dispose()
    End Sub
#End Region

End Class
