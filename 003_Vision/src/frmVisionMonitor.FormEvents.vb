' Sets up and tears down the main monitor form and lets other threads read and change its controls
' safely. Load registers the form in Sam.VisionMainForm, reads the command line to decide taskbar
' display, loads settings, lays out the panels, sets list-box tab stops through a Win32 message,
' picks the trace display mode and finally starts the pipe thread. Closing raises the
' StopListening and ShutDown flags, saves settings, aborts the pipe thread and pumps messages
' until the trace-display thread has ended. The Friend Set/Get helpers check InvokeRequired and,
' from a worker thread, call themselves again on the UI thread through Invoke. The resize handlers
' and ResizePreview keep the chart pictures positioned inside their scrolling panels.
Imports System.Data.SQLite

Imports System.Threading
Imports Cities
Imports ComponentOwl.BetterListView
Imports System.IO.Pipes
Imports System.Management
Imports ComponentOwl


Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form


    Private WithEvents XMittDetails As frmXmitterDetails



    Private Sub frmVisionMonitor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Assigned before anything else, so the label helpers below that test Sam.VisionMainForm
        ' find the form from the start of Load.
        Sam.VisionMainForm = Me

        ' Command holds the raw command-line arguments; lower-casing them first means "/NOSPLASH"
        ' or "/NoSplash" also sets boolHideUI.
        If Command.ToLower.Contains("/nosplash") Then
            Sam.boolHideUI = True
        Else
            MyClass.ShowInTaskbar = True
        End If


        LoadSettings()


        DisableToolStrip()

        MenuStrip1.Visible = False
        SplitContainer1.Panel2Collapsed = False


        pnlPreview.AutoScroll = True
        pnlSpectrogram.AutoScroll = True
        pnlTimeChart.AutoScroll = True

        pctrPreview.Left = 0
        pctrPreview.Top = 0

        pctrSpectrogram.Left = 0
        pctrSpectrogram.Top = 0

        pctrTimeChart.Left = 0
        pctrTimeChart.Top = 0

        MapFileViewer.Dock = DockStyle.Fill
        SplitContainer4.Panel2Collapsed = True


        Me.DoubleBuffered = True


        MapFileViewer.Dock = DockStyle.Fill
        MapFileViewer.Visible = True

        GenerateColorTable()


        ' Every clipboard slot gets StartFreq = -1 before the form is used.
        For lp As Integer = 0 To MyClipboard.Length - 1
            MyClipboard(lp).StartFreq = -1
        Next


        SplitContainer2.Dock = DockStyle.Fill


        ' Integer division; a client height of 900 puts both splitters at 300.
        SplitContainer3.SplitterDistance = Me.ClientSize.Height \ 3
        SplitContainer2.SplitterDistance = Me.ClientSize.Height \ 3

        System.Windows.Forms.Application.EnableVisualStyles()
        ' The Resize handler is called directly so the toolstrip label is sized for the starting
        ' width, then ResizePreview places the charts.
        Call frmVisionMonitor_Resize(sender, e)
        ResizePreview()

        MapIsLoaded = False

        Dim TabStops() As Integer = {42, 72, 80, 100, 112}
        ' The array is pinned so its address stays fixed while the list box reads the tab stops
        ' during SendMessage.
        Dim pinnedArray As IntPtr = System.Runtime.InteropServices.GCHandle.Alloc(TabStops, System.Runtime.InteropServices.GCHandleType.Pinned).AddrOfPinnedObject()

        ' The count passed is the element count of TabStops, here 5, so it always matches the array
        ' the pointer refers to.
        SendMessage(Me.lbSigIDMatchKnownXmitter.Handle, LB_SETTABSTOPS, New System.IntPtr(TabStops.Length), pinnedArray)


        SetMainScreen(frmVisionMonitor.DisplayMode.Trace)


        bttnPlayTraces.BringToFront()
        GTrackBar1.BringToFront()

        lblTraceMarker.BringToFront()
        bttnTraceMarker.BringToFront()
        MapFileViewer.ShowTrackingMenu = False


        ' The apartment state must be set before Start; SetApartmentState throws once the thread
        ' is running.
        PipeThread.SetApartmentState(ApartmentState.STA)
        PipeThread.Start()

    End Sub


    Private Sub frmVisionMonitor_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        CloseDownMonitor()

    End Sub

    ''' <summary>
    ''' From a worker thread this calls itself again on the UI thread, so all of the shutdown steps
    ''' run on that thread.
    ''' </summary>
    Private Sub CloseDownMonitor()

        If Me.InvokeRequired Then
            Me.Invoke(New EndProgramDelegate(AddressOf CloseDownMonitor), New Object() {})
        Else
            ' The flags are raised first, then Pause(0.75F) runs before settings are saved and the
            ' pipe thread is aborted.
            StopListening = True
            ShutDown = True

            Pause(0.75F)


            SaveSettings()

            PipeThread.Abort()

            ' DoEvents keeps the UI thread handling messages, including Invoke calls from other
            ' threads, while it waits; the loop ends when threadUpdateTraceDisplay is Nothing or
            ' no longer alive.
            Do
                System.Windows.Forms.Application.DoEvents()

                Pause(0.5F)
            Loop Until IsNothing(threadUpdateTraceDisplay) OrElse threadUpdateTraceDisplay.IsAlive = False

        End If

    End Sub

    Private Sub frmVisionMonitor_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Handled starts as True; only the final Else resets it, so keys no branch recognises pass
        ' on normally.
        e.Handled = True

        If e.KeyCode = Keys.Escape Then
            ' Escape returns each selected channel to the list's background colour and then
            ' empties the selection.
            For Each channel In SelectedChannels
                channel.BackColor = blvBaseStations.BackColor
            Next

            SelectedChannels.Clear()

        ElseIf e.Control And e.KeyCode = Keys.S Then
            ShowGroupsToolStripMenuItem_Click(sender, e)
        ElseIf e.Alt And e.KeyCode = Keys.C Then
            SignalIDToolStripMenuItem.PerformClick()
            tabSignalID.SelectedIndex = 0
        ElseIf e.Alt And e.KeyCode = Keys.L Then
            SignalIDToolStripMenuItem.PerformClick()
            tabSignalID.SelectedIndex = 1

        ElseIf e.Alt And e.KeyCode = Keys.I Then
            SignalIDToolStripMenuItem.PerformClick()
            tabSignalID.SelectedIndex = 2

        ElseIf e.Alt And e.KeyCode = Keys.P Then
            bttnColapseSweepParams.PerformClick()

        ElseIf e.Alt And e.KeyCode = Keys.A Then
            SignalIDToolStripMenuItem.PerformClick()
            tabSignalID.SelectedIndex = 3


        ElseIf e.Alt And pnlSpectrogram.Bounds.Contains(pnlSpectrogram.PointToClient(System.Windows.Forms.Cursor.Position)) Then
            lblCursor.AutoSize = False
            lblCursor.Height = 1
            lblCursor.BorderStyle = BorderStyle.None
            lblCursor.BackColor = Color.White

            lblCursor.Width = pctrSpectrogram.Width

            lblCursor.Parent = pctrSpectrogram
            lblCursor.Left = 0
            lblCursor.Top = HScrollBarPreview.Value
            lblCursor.Visible = True

        ElseIf e.Control And pnlSpectrogram.Bounds.Contains(pnlSpectrogram.PointToClient(System.Windows.Forms.Cursor.Position)) Then
            lblCursor.AutoSize = False
            lblCursor.Height = 1
            lblCursor.BorderStyle = BorderStyle.None
            lblCursor.BackColor = Color.White

            lblCursor.Width = pctrSpectrogram.Width
            lblCursor.Parent = pctrSpectrogram
            lblCursor.Left = 0
            ' Ctrl puts the line at the mouse row in picture coordinates: mouse Y 120 in the panel
            ' with the picture scrolled to Top -40 gives 160.
            lblCursor.Top = pnlSpectrogram.PointToClient(System.Windows.Forms.Cursor.Position).Y - pctrSpectrogram.Top
            lblCursor.Visible = True
        Else
            e.Handled = False

        End If

    End Sub

    Private Sub frmVisionMonitor_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' Releasing any key hides the cursor line drawn in KeyDown.
        lblCursor.Visible = False
    End Sub


    Private Sub frmVisionMonitor_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' Gives the active-channel label the space left after the items to its right. For example,
        ' client width 1000, label X 200 and other widths 150+60+20+80 give 1000-200-310-12 = 478;
        ' it never drops below 32.
        ToolStripLabelActiveChannel.Width = Math.Max(Me.ClientSize.Width - ToolStripLabelActiveChannel.Bounds.X - toollabelCursor.Width - toolbttnFailedOnly.Width - lblSpacer.Width - CursorDisplayDropDownButton.Width - 12, 32)

    End Sub


    Friend Sub SetMarkerColor(Index As Integer, ColorIndex As Integer)  'Set the Marker color on MAP.
        ' Only MapFileViewer.InvokeRequired is tested; when it is true the call is passed to the
        ' UI thread with the same two arguments.
        If MapFileViewer.InvokeRequired Then
            ' If called from different thread, then Invoke this function on the main GUI thread
            Dim d As New SetMarkerColorOnMap(AddressOf SetMarkerColor)
            Me.Invoke(d, New Object() {Index, ColorIndex})
        End If
    End Sub


    Friend Sub SetMonitorMouseCursor(C As Cursor)           'Change the cursor on Monitor.

        ' Invoke is synchronous, so a worker thread calling this waits until the cursor has
        ' actually changed.
        If Me.InvokeRequired Then
            ' If called from different thread, then Invoke this function on the main GUI thread
            Dim d As New SetMonitorCursor(AddressOf SetMonitorMouseCursor)
            Me.Invoke(d, New Object() {C})
        Else
            Me.Cursor = C
        End If

    End Sub

    Friend Function GetMonitorMouseCursor() As Cursor       'Get the cursor on Monitor.

        If Me.InvokeRequired Then
            Dim d As New GetMonitorCursor(AddressOf GetMonitorMouseCursor)
            ' Invoke returns Object; the value is converted to Cursor on return.
            Return Me.Invoke(d)
        Else
            Return Me.Cursor
        End If

    End Function

    Friend Sub SetToolbarEnabled(Enabled As Boolean)

        If ToolStrip1.InvokeRequired Then
            ' If called from different thread, then Invoke this function on the main GUI thread
            Dim d As New SetMonitorToolbarEnable(AddressOf SetToolbarEnabled)
            Me.Invoke(d, New Object() {Enabled})
        Else
            ToolStrip1.Enabled = Enabled
        End If

    End Sub

    Friend Function GetToolbarEnabled() As Boolean

        If Me.InvokeRequired Then
            Dim d As New GetMonitorToolbarEnable(AddressOf GetToolbarEnabled)
            ' The Boolean comes back from Invoke as Object and is converted on return.
            Return Me.Invoke(d)
        Else
            Return ToolStrip1.Enabled
        End If

    End Function

    Friend Sub SetLockEnabled(Locked As Boolean)
        If chkLockParams.InvokeRequired Then
            ' If called from different thread, then Invoke this function on the main GUI thread
            Dim d As New SetMonitorLockEnabled(AddressOf SetLockEnabled)
            Me.Invoke(d, New Object() {Locked})
        Else
            chkLockParams.Enabled = Locked
        End If

    End Sub

    Friend Sub SetMonitorListEnabled(Enabled As Boolean)
        If blvBaseStations.InvokeRequired Then
            ' If called from different thread, then Invoke this function on the main GUI thread
            Dim d As New SetMonitorMonitorListEnable(AddressOf SetMonitorListEnabled)
            Me.Invoke(d, New Object() {Enabled})
        Else
            blvBaseStations.Enabled = Enabled
        End If
    End Sub
    Friend Sub SetMonitorLabelText(ByRef lbl As Label, Text As String, Clr As Color)

        ' The test is made on the label passed in, and the same label, text and colour go through
        ' Invoke.
        If lbl.InvokeRequired Then
            ' If called from different thread, then Invoke this function on the main GUI thread
            Dim d As New SetMonitorLabel(AddressOf SetMonitorLabelText)
            Me.Invoke(d, New Object() {lbl, Text, Clr})

        Else
            lbl.Text = Text
            lbl.BackColor = Clr

        End If
    End Sub

    Friend Sub SetMonitorToolstripLabelText(ByRef lbl As ToolStripStatusLabel, Text As String, BackClr As Color, ForeClr As Color)

        If Me.InvokeRequired Then
            ' If called from different thread, then Invoke this function on the main GUI thread
            Dim d As New SetMonitorToolstripLabel(AddressOf SetMonitorToolstripLabelText)
            Me.Invoke(d, New Object() {lbl, Text, BackClr, ForeClr})

        Else
            lbl.Text = Text
            lbl.ForeColor = ForeClr
            lbl.BackColor = BackClr
        End If
    End Sub
    Friend Function GetMonitorToolstripLabelText(ByRef lbl As ToolStripStatusLabel) As String

        ' Returns an empty string when no main form has been registered yet, for example before
        ' Load runs.
        If Sam.VisionMainForm Is Nothing Then Return ""

        ' Thread affinity is checked on Sam.VisionMainForm rather than on Me, but the call is
        ' marshalled through Me.
        If Sam.VisionMainForm.InvokeRequired Then
            Dim d As New GetMonitorToolstripLabel(AddressOf GetMonitorToolstripLabelText)
            Return Me.Invoke(d, New Object() {lbl})

        Else
            Return lbl.Text

        End If
    End Function

    Friend Sub SaveToolstripLabel(ByVal lbl As ToolStripStatusLabel)

        If Sam.VisionMainForm.InvokeRequired Then
            Dim d As New SaveToolstripLabelDelegate(AddressOf SaveToolstripLabel)
            Me.Invoke(d, New Object() {lbl})
        Else
            ' Only text and the two colours are copied into SavedLabel; RestoreToolstripLabel
            ' writes the same three back.
            SavedLabel.Text = lbl.Text
            SavedLabel.ForeColor = lbl.ForeColor
            SavedLabel.BackColor = lbl.BackColor
        End If
    End Sub

    Friend Sub RestoreToolstripLabel(ByRef lbl As ToolStripStatusLabel)
        If Sam.VisionMainForm.InvokeRequired Then
            Dim d As New RestoreToolstripLabelDelegate(AddressOf RestoreToolstripLabel)
            Me.Invoke(d, New Object() {lbl})
        Else
            ' Restore does nothing when SavedLabel is Nothing.
            If SavedLabel IsNot Nothing Then
                lbl.Text = SavedLabel.Text
                lbl.ForeColor = SavedLabel.ForeColor
                lbl.BackColor = SavedLabel.BackColor
            End If

        End If

    End Sub

    Private Sub SplitContainer1_Resize(sender As Object, e As EventArgs) Handles SplitContainer1.Resize
        ResizePreview()
    End Sub

    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        ResizePreview()
    End Sub


    Private Sub ResizePreview()

        ' Layout is suspended so the position and size changes below are applied together when
        ' ResumeLayout runs.
        SplitContainer1.SuspendLayout()

        ' Centres the time chart: panel width 800 with a chart 600 wide gives Left 100, using
        ' integer division.
        pctrTimeChart.Left = (pnlTimeChart.ClientSize.Width - pctrTimeChart.Width) \ 2
        pctrTimeChart.Top = (pnlTimeChart.ClientSize.Height - pctrTimeChart.Height) \ 2

        VScrollBar1.Top = pctrTimeChart.Top
        VScrollBar1.Height = pctrTimeChart.Height
        ' The scroll bar sits one pixel right of the chart and matches its top and height.
        VScrollBar1.Left = pctrTimeChart.Left + pctrTimeChart.Width + 1


        ' The preview width is set only when it differs, so no resize is triggered when it already
        ' fits.
        If pctrPreview.Width <> pnlPreview.ClientSize.Width Then
            pctrPreview.Width = pnlPreview.ClientSize.Width
        End If


        pctrSpectrogram.Left = pctrSpectrogramMarker.Width
        ' A new VScrollBar is created only to read its default width. With a panel 1000 wide,
        ' scroll bar width 17 and marker width 30, the spectrogram gets 1000-21-30 = 949.
        pctrSpectrogram.Width = pnlSpectrogram.ClientSize.Width - (4 + New VScrollBar().Width) - pctrSpectrogramMarker.Width

        SplitContainer1.ResumeLayout()

    End Sub

End Class
