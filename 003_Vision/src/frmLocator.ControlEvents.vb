' Handles the locator form's control events: coordinate display format, source frequency entry,
' locating-mode radio buttons, live versus database trace viewing, scroll synchronization and
' monitor clicks on the map. Most handlers first update form-level state such as FreqXmitter,
' DetectionMode, SelectedPnl, boolZoomTraces or My.Settings.DegMinSec. They then call
' RedrawAllPanels with the inverse of chkShowDatabase, so the redraw follows the current
' live-or-database choice. Mode changes go through Set2PoA, and monitor clicks read the current
' trace time before loading new traces, so SyncAllTraces can realign the panels to that moment.
' Option Compare Text makes the = comparisons of monitor names below case-insensitive.
Option Compare Text
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.Threading

Partial Public Class frmLocator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' used for determining maximum correlations
    ''' </summary>
    Public Enum CorrelationComponent
        I
        Q
        M
    End Enum

    ''' <summary>
    ''' Each mode has an explicit integer value, so converting a mode to or from an integer always
    ''' gives the same number.
    ''' </summary>
    Public Enum LocaterMode
        OneMonitorAoA = 0
        ThreeMonitorAoA = 1
        ThreeMonitorPoA = 2
        AmplitudeModulation = 3
    End Enum

    ''' <summary>
    ''' Holds one circle in two unit systems: position units (PositionX, PositionY, Radius) and
    ''' pixel units (PxlX, PxlY, PxlR), plus two integer point pairs and a Valid flag.
    ''' </summary>
    Public Structure MyCircles
        Public Valid As Boolean
        Public Radius As Double
        Public PointX1, PointX2 As Integer
        Public PointY1, PointY2 As Integer
        Public PositionX As Double
        Public PositionY As Double
        Public PxlX As Double
        Public PxlY As Double
        Public PxlR As Double
    End Structure
#Region "VallevanToolbar"
#End Region

#Region "Control Events"


    ''' <summary>
    ''' Grabs the map as it currently appears on screen, not as it would render, so the form is
    ''' brought to the front first; otherwise any window overlapping the viewer would be copied into
    ''' the bitmap. The viewer's Left/Top are converted to screen coordinates through the form's
    ''' client origin. The caller receives a new Bitmap and is responsible for disposing it.
    ''' </summary>
    Private Function CaptureMap() As Bitmap

        Me.BringToFront()
        Dim s As Size = New Size(MapFileViewer.Width, MapFileViewer.Height)
        Dim p As Point = Me.PointToScreen(New Point(MapFileViewer.Left, MapFileViewer.Top))
        Dim bmp As Bitmap = New Bitmap(s.Width, s.Height)
        p.X = p.X + 0
        p.Y = p.Y + 0
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.CopyFromScreen(p.X, p.Y, 0, 0, s)
        g.Dispose()
        CaptureMap = bmp
    End Function

    ''' <summary>
    ''' Paints directly through CreateGraphics, so the black fill is not persisted and the panel's
    ''' next Paint event draws over it.
    ''' </summary>
    Private Sub ClearPanelBlack(ByVal pnl As Panel)
        Using g As Graphics = pnl.CreateGraphics
            g.Clear(Color.Black)
        End Using
    End Sub

    ''' <summary>
    ''' Re-reads the setting each time the menu opens, so exactly one of the two format items is
    ''' shown checked.
    ''' </summary>
    Private Sub ContextMenuCoords_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuCoords.Opening
        DegreesMinutesSecondsToolStripMenuItem.Checked = My.Settings.DegMinSec
        DecimalCoordinatesToolStripMenuItem.Checked = Not My.Settings.DegMinSec
    End Sub
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        ' Copies the label text as displayed, so the clipboard gets whichever format is currently
        ' selected.
        Clipboard.SetText(lblInterfererCoords.Text)
    End Sub
    ''' <summary>
    ''' Formats the GPS source position into the status label, using the DegMinSec setting to choose
    ''' the format. The DMS path passes 0 for latitude and 1 for longitude to the formatter. The
    ''' decimal path uses five places in culture ci, e.g. 51.5 becomes "51.50000°". The form's
    ''' Activated handler also calls this, so the label refreshes whenever the form gains focus.
    ''' </summary>
    Friend Sub SetDegreeMinSec()
        If My.Settings.DegMinSec Then
            lblInterfererCoords.Text = DegreesMinutesSecondsFromDecimal(GPSSrc.Latitude, 0, False) & "; " & DegreesMinutesSecondsFromDecimal(GPSSrc.Longitude, 1, False)
        Else
            lblInterfererCoords.Text = GPSSrc.Latitude.ToString("F5", ci) & "°; " & GPSSrc.Longitude.ToString("F5", ci) & "°"
        End If
    End Sub
    Private Sub DegreesMinutesSecondsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DegreesMinutesSecondsToolStripMenuItem.Click
        My.Settings.DegMinSec = True
        SetDegreeMinSec()
    End Sub
    Private Sub DecimalCoordinatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DecimalCoordinatesToolStripMenuItem.Click
        My.Settings.DegMinSec = False
        SetDegreeMinSec()
    End Sub
    Private Sub lblInterfererCoords_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblInterfererCoords.MouseDown
        ' e.Location is relative to the label, but it is converted through the status strip and
        ' then shifted by the label's Left. For example, a click at X=10 on a label whose Left is
        ' 200 maps to strip X=210, so the menu opens where the user clicked.
        Dim TopLeft As Point = Me.StatusStrip1.PointToScreen(e.Location)
        TopLeft.X = TopLeft.X + lblInterfererCoords.Bounds.Left
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ContextMenuCoords.Show(TopLeft)
        End If
    End Sub

    Private Sub txtSourceFrequency_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSourceFrequency.KeyPress
        ' IsNumeric on a single character passes digits only. Everything else falls into the
        ' filtering below, so minus signs and letters are rejected.
        If Not IsNumeric(e.KeyChar) Then  ' make sure they only enter numbers
            If e.KeyChar = vbCr Then
                ' Enter commits the value immediately; marking it handled stops the key from
                ' reaching the text box.
                SetSourceFreqFromEntry()
                e.Handled = True
            ElseIf e.KeyChar <> ControlChars.Back AndAlso Not (Char.IsControl(e.KeyChar)) Then
                ' The decimal separator is accepted only while the text contains none, so "12.5"
                ' cannot become "12.5.".
                If e.KeyChar = SystemDot Then
                    'allow only one decimal point
                    If txtSourceFrequency.Text.IndexOf(SystemDot) <> -1 Then
                        e.Handled = True
                    End If
                Else
                    e.Handled = True
                End If
            End If
        End If
    End Sub
    Private Sub txtSourceFrequency_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSourceFrequency.LostFocus
        SetSourceFreqFromEntry()
    End Sub

    ''' <summary>
    ''' Parses the box as MHz in culture ci and stores the frequency in FreqXmitter. Because the box
    ''' is always rewritten from FreqXmitter, unparsable input reverts to the previous frequency.
    ''' For example, "433.92" sets FreqXmitter to 433.92*MHz and the box then shows "433.920000".
    ''' </summary>
    Private Sub SetSourceFreqFromEntry()
        Dim FreqXmitterMHz As Double = 0
        If Double.TryParse(txtSourceFrequency.Text, NumberStyles.Any, ci, FreqXmitterMHz) Then
            FreqXmitter = FreqXmitterMHz * MHz
        End If
        txtSourceFrequency.Text = (FreqXmitter / MHz).ToString("F6", ci)
        RedrawAllPanels(Not chkShowDatabase.Checked)
    End Sub
    Private Sub chkSynchronize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSynchronize.CheckedChanged

        ' Set2PoA runs first so that DetectionMode is current before the traces are re-aligned.
        Set2PoA()
        ' Turning sync on replays a scroll event at the selected panel's current position, so the
        ' other panels jump to match it; with no panel selected, unit 1 leads. Turning it off only
        ' updates the status indicator.
        If chkSynchronize.Checked Then
            If IsNothing(SelectedPnl) Then
                Dim s As New System.Windows.Forms.ScrollEventArgs(ScrollEventType.SmallIncrement, HScrollBar1.Value)
                HScrollBar1_Scroll(sender, s)
            ElseIf SelectedPnl.Equals(Me.pnlUnit1) Then
                Dim s As New System.Windows.Forms.ScrollEventArgs(ScrollEventType.SmallIncrement, HScrollBar1.Value)
                HScrollBar1_Scroll(sender, s)
            ElseIf SelectedPnl.Equals(Me.pnlUnit2) Then
                Dim s As New System.Windows.Forms.ScrollEventArgs(ScrollEventType.SmallIncrement, HScrollBar2.Value)
                HScrollBar2_Scroll(sender, s)
            ElseIf SelectedPnl.Equals(Me.pnlUnit3) Then
                Dim s As New System.Windows.Forms.ScrollEventArgs(ScrollEventType.SmallIncrement, HScrollBar3.Value)
                HScrollBar3_Scroll(sender, s)
            End If
        End If
        SetCheckBoxState(chkSynchronize, {"Sync_On", "Sync_Off"}, statusSynch)
        statusSynch.Enabled = chkSynchronize.Checked
    End Sub

    ''' <summary>
    ''' One handler serves all three radio buttons. A switch fires it twice, once for the button
    ''' being unchecked and once for the button being checked.
    ''' </summary>
    Private Sub radioThreeMonitor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioOneMonitor.CheckedChanged, radioThreeMonitor.CheckedChanged, radioAMPoA.CheckedChanged
        Dim dtTime As DateTime
        Dim lData As ChannelData = Nothing
        ' The time shown in unit 1 is captured before the mode changes, so SyncAllTraces can
        ' return every panel to the same moment. If parsing fails, dtTime is left at
        ' DateTime.MinValue.
        If Not IsNothing(Me.pnlUnit1.Tag) Then
            lData = CType(Me.pnlUnit1.Tag, ChannelData)
        End If
        If Not IsNothing(lData.Times) Then
            DateTime.TryParse(lData.Times(HScrollBar1.Value), dtTime)
        End If
        SetCheckBoxState(radioThreeMonitor, {"RadioButton_On", "RadioButton_Off"}, Nothing)
        SetCheckBoxState(radioOneMonitor, {"RadioButton_On", "RadioButton_Off"}, Nothing)
        SetCheckBoxState(radioAMPoA, {"RadioButton_On", "RadioButton_Off"}, Nothing)
        Set2PoA()
        SyncAllTraces(dtTime)
    End Sub

    ''' <summary>
    ''' Unchecked means live view: each scrollbar is sized from its live buffer and moved to the
    ''' newest trace. Math.Max keeps Maximum non-negative; for example, 5 traces give
    ''' Maximum=Value=4, and 0 traces give 0. The panel is blanked whenever Maximum ends up 0, which
    ''' also happens with exactly one trace.
    ''' </summary>
    Private Sub chkShowDatabase_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowDatabase.CheckedChanged
        If chkShowDatabase.Checked = False Then
            chkShowDatabase.ImageIndex = 1
            HScrollBar1.Maximum = Math.Max(LiveData1.TraceCount - 1, 0)
            HScrollBar1.Value = HScrollBar1.Maximum
            If HScrollBar1.Maximum = 0 Then
                ClearPanelBlack(pnlUnit1)
            End If
            HScrollBar2.Maximum = Math.Max(LiveData2.TraceCount - 1, 0)
            HScrollBar2.Value = HScrollBar2.Maximum
            If HScrollBar2.Maximum = 0 Then
                ClearPanelBlack(pnlUnit2)
            End If
            HScrollBar3.Maximum = Math.Max(LiveData3.TraceCount - 1, 0)
            HScrollBar3.Value = HScrollBar3.Maximum
            If HScrollBar3.Maximum = 0 Then
                ClearPanelBlack(pnlUnit3)
            End If
        Else
            ' Database view sizes each scrollbar from the ChannelData stored in the panel's Tag; a
            ' panel with no Tag gets Maximum 0 and is blanked.
            chkShowDatabase.ImageIndex = 0
            Dim lData As ChannelData
            If Not IsNothing(pnlUnit1.Tag) Then
                lData = CType(Me.pnlUnit1.Tag, ChannelData)
                HScrollBar1.Maximum = Math.Max(lData.TraceCount - 1, 0)
                HScrollBar1.Value = HScrollBar1.Maximum
            Else
                HScrollBar1.Maximum = 0
                ClearPanelBlack(pnlUnit1)
            End If
            If Not IsNothing(pnlUnit2.Tag) Then
                lData = CType(Me.pnlUnit2.Tag, ChannelData)
                HScrollBar2.Maximum = Math.Max(lData.TraceCount - 1, 0)
                HScrollBar2.Value = HScrollBar2.Maximum
            Else
                HScrollBar2.Maximum = 0
                ClearPanelBlack(pnlUnit2)
            End If
            If Not IsNothing(pnlUnit3.Tag) Then
                lData = CType(Me.pnlUnit3.Tag, ChannelData)
                HScrollBar3.Maximum = Math.Max(lData.TraceCount - 1, 0)
                HScrollBar3.Value = HScrollBar3.Maximum
            Else
                HScrollBar3.Maximum = 0
                ClearPanelBlack(pnlUnit3)
            End If
        End If
        ' Monitor combos can only be used in database view. Set2PoA also writes Enabled on these
        ' combos, so whichever runs last decides their state.
        comboMonitor1.Enabled = chkShowDatabase.Checked
        comboMonitor2.Enabled = chkShowDatabase.Checked
        comboMonitor3.Enabled = chkShowDatabase.Checked
        RedrawAllPanels(Not chkShowDatabase.Checked)
    End Sub

    Private Sub chkZoomTraces_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkZoomTraces.CheckedChanged
        ' The form-level flag is set before the redraw so that the redraw uses the new zoom
        ' choice.
        boolZoomTraces = chkZoomTraces.Checked
        RedrawAllPanels(Not chkShowDatabase.Checked)
    End Sub
    Public Delegate Sub SetCheckBox(ByVal Value As Boolean, ByRef chkBox As CheckBox)
    ''' <summary>
    ''' This and the two helpers below let background threads change controls: off the UI thread
    ''' they call themselves again through Invoke, which blocks until the UI thread has applied the
    ''' value.
    ''' </summary>
    Friend Sub SetCheckBoxValue(ByVal Value As Boolean, ByRef chkBox As CheckBox)
        If chkBox.InvokeRequired Then
            Dim d As New SetCheckBox(AddressOf SetCheckBoxValue)
            Me.Invoke(d, New Object() {Value, chkBox})
        Else
            chkBox.Checked = Value
        End If
    End Sub
    Public Delegate Sub SetComboText(ByVal Value As Integer, ByRef chkBox As ComboBox)
    Friend Sub SetComboBoxText(ByVal Value As Integer, ByRef Combo As ComboBox)
        If Combo.InvokeRequired Then
            Dim d As New SetComboText(AddressOf SetComboBoxText)
            Me.Invoke(d, New Object() {Value, Combo})
        Else
            Combo.SelectedIndex = Value
        End If
    End Sub
    Public Delegate Sub SetProgressCallback(ByVal Value As Integer)
    Public Delegate Sub SetUpDownValue(ByVal Value As Integer, ByRef UpDown As NumericUpDown)
    ''' <summary>
    ''' Any exception raised by the marshalled call is discarded, so a background caller keeps
    ''' running even if the update fails.
    ''' </summary>
    Friend Sub UpdateUpDown(ByVal Value As Integer, ByRef UpDown As NumericUpDown)
        If UpDown.InvokeRequired Then
            Try
                Dim d As New SetUpDownValue(AddressOf UpdateUpDown)
                Me.Invoke(d, New Object() {Value, UpDown})
            Catch ex As System.Exception
            End Try
        Else
            ' Clamps into the control's range before assigning; for example, 150 with Maximum 100
            ' sets 100, which avoids the exception NumericUpDown raises for out-of-range values.
            UpDown.Value = Math.Max(Math.Min(Value, UpDown.Maximum), UpDown.Minimum)
        End If
    End Sub

    ''' <summary>
    ''' Locates a source from three positions and powers by loading them into the shared DataSet
    ''' entries and running LocateByGridSearch. Only indexes 0 to 2 are read, so both arrays need at
    ''' least three elements. If the search result does not split into exactly two parts, (0,0) is
    ''' returned.
    ''' </summary>
    Friend Function DoPOA(ByVal Coords1() As PointF, ByVal Pwrs() As Single) As PointF
        Dim Loc As PointF = New PointF(0, 0)
        Dim siXGuess As String
        Dim siYGuess As String
        Dim Guess() As String

        locMinX = 0
        locMinY = 0

        DataSet(0).Power = Pwrs(0)
        DataSet(1).Power = Pwrs(1)
        DataSet(2).Power = Pwrs(2)

        ' Coordinates are scaled by 10000 and rounded to Integer; for example, X=12.34567 gives
        ' 123457. A value beyond about ±214748 would overflow CInt and throw.
        DataSet(0).PositionX = CInt(10000 * Coords1(0).X)
        DataSet(0).PositionY = CInt(10000 * Coords1(0).Y)
        DataSet(1).PositionX = CInt(10000 * Coords1(1).X)
        DataSet(1).PositionY = CInt(10000 * Coords1(1).Y)
        DataSet(2).PositionX = CInt(10000 * Coords1(2).X)
        DataSet(2).PositionY = CInt(10000 * Coords1(2).Y)

        ' The search result is expected as "x;y" in the same scaled units, so dividing by 10000
        ' below reverses the scaling; for example, 123457 becomes 12.3457.
        Guess = LocateByGridSearch(False).Split(New Char() {CChar(";")})

        If Guess.Length = 2 Then
            siXGuess = Guess(0)
            siYGuess = Guess(1)
            Loc.X = rVal(siXGuess) / 10000
            Loc.Y = rVal(siYGuess) / 10000
        End If
        Return Loc

    End Function

    ''' <summary>
    ''' Maps the radio buttons onto DetectionMode. Three-monitor PoA and AM count as one group, so
    ''' moving between those two updates DetectionMode without calling SetDetectionMode. Only a move
    ''' into or out of one-monitor mode triggers it.
    ''' </summary>
    Private Sub Set2PoA()
        Dim DetectionModeChanged As Boolean = False
        If radioThreeMonitor.Checked Then
            DetectionModeChanged = DetectionMode <> LocaterMode.ThreeMonitorPoA AndAlso DetectionMode <> LocaterMode.AmplitudeModulation
            DetectionMode = LocaterMode.ThreeMonitorPoA
        ElseIf radioAMPoA.Checked Then
            DetectionModeChanged = DetectionMode <> LocaterMode.ThreeMonitorPoA AndAlso DetectionMode <> LocaterMode.AmplitudeModulation
            DetectionMode = LocaterMode.AmplitudeModulation
        Else
            ' DetectionMode starts as ThreeMonitorPoA, so the first call with one-monitor
            ' checked reports a change. ThreeMonitorAoA is never chosen here.
            DetectionModeChanged = DetectionMode <> LocaterMode.OneMonitorAoA
            DetectionMode = LocaterMode.OneMonitorAoA
        End If
        ' In one-monitor mode, the channel combos are locked because MonitorClicked chooses the
        ' channels itself.
        comboMonitor1.Enabled = Not radioOneMonitor.Checked
        comboMonitor2.Enabled = Not radioOneMonitor.Checked
        comboMonitor3.Enabled = Not radioOneMonitor.Checked
        If DetectionModeChanged Then
            SetDetectionMode()
        End If
    End Sub

    ''' <summary>
    ''' One paint handler outlines all of these panels with identical arguments; the handler below
    ''' uses a different second argument.
    ''' </summary>
    Private Sub pnlSettingsAndControl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlSettingsAndControl.Paint, pnlHeatMapIntensity.Paint, pnlSweepSettings.Paint, pnlTracking.Paint, pnlPoAMode.Paint, pnlRectangleSize.Paint
        modMonitor.OutlinePanel(e.Graphics, CType(sender, Panel), 0, 4, 0, 0)
    End Sub
    Private Sub pnlLoadProgress_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlLoadProgress.Paint, pnlToolBar.Paint, pnlTraceGraphs.Paint
        modMonitor.OutlinePanel(e.Graphics, CType(sender, Panel), 0, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Colors mark the toggle state, and the status strip icon mirrors it through SetCheckBoxState.
    ''' </summary>
    Private Sub chkTracking_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTracking.CheckedChanged
        If chkTracking.Checked Then
            chkTracking.ForeColor = Color.Navy
            chkTracking.BackColor = clrCheckedBackground
        Else
            chkTracking.ForeColor = Color.Black
            chkTracking.BackColor = clrUnCheckedBackground
        End If
        SetCheckBoxState(chkTracking, {"TrackOn", "TrackOff"}, statusTracking)
    End Sub

#End Region

#Region "Top Status Strip"
    ''' <summary>
    ''' The four mouse handlers swap the border style so the status label looks like a pressed
    ''' button; the map is only centered on release.
    ''' </summary>
    Private Sub statusCenterMap_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles statusCenterMap.MouseEnter
        statusCenterMap.BorderStyle = Border3DStyle.Etched
    End Sub
    Private Sub statusCenterMap_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles statusCenterMap.MouseLeave
        statusCenterMap.BorderStyle = Border3DStyle.RaisedOuter
    End Sub
    Private Sub statusCenterMap_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles statusCenterMap.MouseDown
        statusCenterMap.BorderStyle = Border3DStyle.SunkenOuter
    End Sub
    Private Sub statusCenterMap_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles statusCenterMap.MouseUp
        CenterMap()
        statusCenterMap.BorderStyle = Border3DStyle.RaisedOuter
    End Sub

    Private Sub MapFileViewer_MonitorClick(ByVal Index As Integer, ByVal Name As String) Handles MapFileViewer.MonitorClick
        MonitorClicked(Name)
    End Sub

    ''' <summary>
    ''' Swaps monitors in response to a map click, keeping the displayed time. The time comes from
    ''' the selected panel at its scrollbar position, bounds-checked against Times. Before any panel
    ''' has been selected, unit 1 is used instead. If neither has data, the method returns without
    ''' changing anything.
    ''' </summary>
    Private Sub MonitorClicked(ByVal MonitorTxt As String)
        Dim dtTime As DateTime = Nothing
        Dim lData As ChannelData
        ToolStripStatusLabel2.Text = MonitorTxt
        If Not IsNothing(SelectedPnl) AndAlso Not IsNothing(SelectedPnl.Tag) Then
            lData = CType(SelectedPnl.Tag, ChannelData)
            If Not IsNothing(lData.Times) Then
                If SelectedPnl.Equals(pnlUnit1) Then
                    If HScrollBar1.Value < lData.Times.Length Then
                        DateTime.TryParse(lData.Times(HScrollBar1.Value), dtTime)
                    End If
                ElseIf SelectedPnl.Equals(pnlUnit2) Then
                    If HScrollBar2.Value < lData.Times.Length Then
                        DateTime.TryParse(lData.Times(HScrollBar2.Value), dtTime)
                    End If
                ElseIf SelectedPnl.Equals(pnlUnit3) Then
                    If HScrollBar3.Value < lData.Times.Length Then
                        DateTime.TryParse(lData.Times(HScrollBar3.Value), dtTime)
                    End If
                End If
            End If
            'If the Monitor Map has not been selected (first startup), we will assume Unit 1 is the one requesting the monitor location for detection
        ElseIf Not IsNothing(pnlUnit1) AndAlso Not IsNothing(pnlUnit1.Tag) Then
            lData = CType(pnlUnit1.Tag, ChannelData)
            If Not IsNothing(lData.Times) Then
                DateTime.TryParse(lData.Times(HScrollBar1.Value), dtTime)
            End If
        Else
            Exit Sub
        End If

        ' One-monitor mode loads channels 1, 2 and 3 of the clicked monitor into panels 0, 1 and
        ' 2. Forcing the combo to index 0 makes the +1, +2 and +3 offsets produce exactly those
        ' channel numbers. Only the last AddTraceToPanel call passes True.
        If DetectionMode = LocaterMode.OneMonitorAoA Then
            comboMonitor1.SelectedIndex = 0
            For I As Integer = 0 To Channels.Count - 1
                If Channels(I).MonitorName = MonitorTxt Then
                    Dim strMonitor As String = Channels(I).MonitorName
                    If Not IsNothing(SelectedPnl) Then SelectedPnl.Tag = Nothing
                    lData = GetTracesFromDB(strMonitor, comboMonitor1.SelectedIndex + 1, booFailedOnly, "", Nothing)
                    AddTraceToPanel(lData, 0, False)
                    lData = GetTracesFromDB(strMonitor, comboMonitor1.SelectedIndex + 2, booFailedOnly, "", Nothing)
                    AddTraceToPanel(lData, 1, False)
                    lData = GetTracesFromDB(strMonitor, comboMonitor1.SelectedIndex + 3, booFailedOnly, "", Nothing)
                    AddTraceToPanel(lData, 2, True)
                    Exit For
                End If
            Next
            SyncAllTraces(dtTime)
        Else
            ' A "1:", "2:" or "3:" prefix only selects the matching panel and loads nothing.
            If MonitorTxt.StartsWith("1:") Then
                SelectedPnl = pnlUnit1
            ElseIf MonitorTxt.StartsWith("2:") Then
                SelectedPnl = pnlUnit2
            ElseIf MonitorTxt.StartsWith("3:") Then
                SelectedPnl = pnlUnit3
            Else
                ' This condition matches the first branch above, so lData here is the selected
                ' panel's data. The monitor it names is deactivated, and its LocatorIndex is
                ' handed to the clicked monitor. If no channel matches, LocIndex stays -1 and that
                ' value is passed to AddTraceToPanel.
                If Not IsNothing(SelectedPnl) AndAlso Not IsNothing(SelectedPnl.Tag) Then

                    Dim LocIndex As Integer = -1
                    For I As Integer = 0 To Channels.Count - 1
                        If Channels(I).MonitorName = lData.MonitorName Then
                            LocIndex = Channels(I).LocatorIndex
                            Channels(I).Active = False
                        End If
                    Next
                    If DetectionMode = LocaterMode.ThreeMonitorPoA OrElse DetectionMode = LocaterMode.AmplitudeModulation Then
                        For I As Integer = 0 To Channels.Count - 1
                            If Channels(I).MonitorName = MonitorTxt Then
                                Channels(I).Active = True
                                Channels(I).LocatorIndex = LocIndex
                                Dim strMonitor As String = Channels(I).MonitorName
                                Dim ChanNum As Integer = Channels(I).ChannelNumber
                                SelectedPnl.Tag = Nothing
                                comboMonitor1.SelectedIndex = ChanNum - 1
                                lData = GetTracesFromDB(strMonitor, ChanNum, booFailedOnly, "", Nothing)
                                AddTraceToPanel(lData, LocIndex, True)
                                Exit For
                            End If
                        Next
                    End If
                    SyncAllTraces(dtTime)
                End If
            End If
            ' Every multi-monitor click resets the live buffers, so live traces from before the
            ' change are not mixed with the new monitor's traces.
            LiveData1.TraceCount = 0
            LiveData2.TraceCount = 0
            LiveData3.TraceCount = 0

            LiveData1.MaxHoldPwr = -200
            LiveData2.MaxHoldPwr = -200
            LiveData3.MaxHoldPwr = -200
        End If
        RedrawAllPanels(Not chkShowDatabase.Checked)
    End Sub

#End Region

#Region "User Preferences"
    ''' <summary>
    ''' Recomputes the location on every scroll step, so the rectangle size takes effect while the
    ''' slider is dragged.
    ''' </summary>
    Private Sub trackbarRectangleSize_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trackbarRectangleSize.Scroll
        CalcLocation()
    End Sub
    Private Sub frmLocator_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        SetDegreeMinSec()
    End Sub

    Private Sub trackbatHeatMapIntensity_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trackbatHeatMapIntensity.ValueChanged
        ' Intensity changes only rebuild the heat map while it is shown; otherwise the new value
        ' is used the next time the map is turned on.
        If chkHeatMap.Checked Then AddHeatMap()
    End Sub
#End Region 'User Preferences

#Region "Designer declarations"

#End Region

    ''' <summary>
    ''' Groups a monitor name, a channel number and a maximum power value.
    ''' </summary>
    Private Structure John
        Dim Name As String
        Dim Channel As Integer
        Dim MaxPower As Single
    End Structure 'John


End Class
