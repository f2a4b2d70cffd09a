' Shows one monitor channel's stored spectrum traces one at a time, chosen with a horizontal
' scroll bar, and can switch to a snapshot picture or to a live view polled from the instrument
' with SCPI queries. SetMonitorInfo and SetTraceData must be called before the form draws, because
' drawing, the menu commands and the live path all read TraceData and Pinfo. All trace rendering
' goes through localDrawTrace, which builds MyBitmap with Sam.DrawTrace and paints it straight
' onto Panel1. Live mode is driven by TimerGetTrace, which stops itself on each tick and restarts
' only while bTraceIsLive stays true. Menu commands from the system menu, or from the context menu
' fallback, all arrive in WndProc.
Option Compare Text
Imports System.Drawing.Imaging
Public Class frmSpectrogram
    ''' <summary>
    ''' Raised with the timestamp string of the trace the user scrolled to, so other windows can
    ''' follow it.
    ''' </summary>
    Public Event TraceChanged(ByVal TraceTime As String)
    ''' <summary>
    ''' Raised after SetDisplayMode runs, and after the live toggle command runs in WndProc.
    ''' </summary>
    Public Event ModeChanged()
    ''' <summary>
    ''' Cleared while SyncTrace moves the scroll bar, and checked by HScrollBar1_Scroll before it
    ''' raises TraceChanged.
    ''' </summary>
    Private SendScrollEvent As Boolean = True
    Private TraceData As Sam.ChannelData
    Private Pinfo As Sam.MonitorInfo
    Dim lblAttached As Label
    ''' <summary>
    ''' The most recently rendered image. localDrawTrace replaces it, the clipboard copy and the
    ''' live failure message use it, and it is disposed when the form closes.
    ''' </summary>
    Dim MyBitmap As Bitmap
    ''' <summary>
    ''' Copied from TraceData.TraceCount in SetTraceData. It sets the scroll bar range.
    ''' </summary>
    Dim iTraceCount As Integer
    Dim iAverageCount As Integer = 1

    ''' <summary>
    ''' Set true only after StartLiveTrace passes its checks. It is cleared by an SCPI error,
    ''' StopLiveTrace or closing, and it makes localDrawTrace use LiveStream values.
    ''' </summary>
    Dim bTraceIsLive As Boolean = False
    Dim LiveCount As Integer = 0
    ''' <summary>
    ''' Holds the start frequency, stop frequency and reference level read by TimerGetTrace. While
    ''' live, these override the stored values for the trace at the scroll position.
    ''' </summary>
    Dim LiveStream As Sam.LiveData

    ''' <summary>
    ''' Set monitor information, VISA address etc.
    ''' </summary>
    ''' <param name="pInfo">Monitor information</param>
    ''' <remarks></remarks>
    Friend Sub SetMonitorInfo(ByVal pInfo As Sam.MonitorInfo)
        Me.Pinfo = pInfo
    End Sub

    ''' <summary>
    ''' Pass in trace data to display
    ''' </summary>
    ''' <param name="TraceData">Trace data</param>
    ''' <remarks></remarks>
    Friend Sub SetTraceData(ByVal TraceData As Sam.ChannelData)
        Me.TraceData = TraceData
        Me.iTraceCount = Me.TraceData.TraceCount
        ' The value is reset before the range changes and then moved to Maximum, so the last
        ' (newest) trace index is shown first.
        Me.HScrollBar1.Value = 0
        ' Math.Max keeps the range at 0..0 when there are no traces.
        Me.HScrollBar1.Maximum = Math.Max(0, iTraceCount - 1)
        ' The page step grows with the count. For example, 50 traces give LargeChange 5, and 250
        ' traces give 10.
        If iTraceCount < 20 Then
            Me.HScrollBar1.LargeChange = 1
        ElseIf iTraceCount < 100 Then
            Me.HScrollBar1.LargeChange = 5
        Else
            Me.HScrollBar1.LargeChange = 10
        End If
        Me.HScrollBar1.Value = Me.HScrollBar1.Maximum
    End Sub

    Friend Function IsLive(ByVal MonitorName As String) As Boolean
        ' And evaluates both sides, so TraceData must already be set even when the window is not
        ' live.
        Return (bTraceIsLive And (MonitorName = TraceData.MonitorName))
    End Function

    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        ' A left click on the plot switches to snapshot mode. A click on the form or the picture
        ' switches back to trace mode, so clicks toggle the view. Both are ignored while live.
        If (e.Button = Windows.Forms.MouseButtons.Left) AndAlso (bTraceIsLive = False) Then
            SetDisplayMode(0)
        End If
    End Sub

    Private Sub frmSpectrogram_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        bTraceIsLive = False
    End Sub

    Private Sub frmSpectrogram_FormClosing(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosing
        Cursor = Cursors.WaitCursor
        ' The timer is stopped and the flag is cleared first, so no live tick runs while the form
        ' is closing.
        TimerGetTrace.Stop()
        bTraceIsLive = False

        If IsNothing(MyBitmap) = False Then
            MyBitmap.Dispose()
        End If
    End Sub

    Private Sub frmSpectrogram_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, PictureBox1.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) AndAlso (bTraceIsLive = False) Then
            SetDisplayMode(1)
        End If
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' The trace is drawn with CreateGraphics outside the paint cycle, so any exposed area is
        ' regenerated here.
        localDrawTrace()
    End Sub

    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        Me.localDrawTrace()

        ' This is NOT the right approach, but it works
        If SendScrollEvent Then
            ' e.NewValue is the position the user is moving to, and it indexes Times to give the
            ' timestamp for listeners.
            RaiseEvent TraceChanged(TraceData.Times(e.NewValue))
        End If
    End Sub

    ''' <summary>
    ''' An empty TraceString draws the stored trace at the scroll position. A non-empty one, the
    ''' live reading, is split on commas instead. The axis values come from the stored entry at the
    ''' scroll index unless live.
    ''' </summary>
    Private Sub localDrawTrace(Optional ByVal TraceString As String = "")
        ' Nothing is drawn when there are no stored traces, which keeps the index lookups below in
        ' range.
        If IsNothing(TraceData.Traces) = False Then
            If TraceData.Traces.Length > 0 Then
                Dim arr() As String
                If TraceString.Length = 0 Then
                    arr = TraceData.Traces(Me.HScrollBar1.Value).Split(",")
                Else
                    arr = TraceString.Split(",")
                End If
                Dim dStartFreq As Double = TraceData.StartFreq(Me.HScrollBar1.Value)
                Dim dStopFreq As Double = TraceData.StopFreq(Me.HScrollBar1.Value)
                Dim fRefLevel As Single = TraceData.RefLevel(Me.HScrollBar1.Value)
                Dim sTimeStamp As String = TraceData.Times(Me.HScrollBar1.Value)

                If bTraceIsLive Then
                    dStartFreq = LiveStream.StartFreq
                    dStopFreq = LiveStream.StopFreq
                    fRefLevel = LiveStream.RefLevel
                    sTimeStamp = Now.ToString("G")
                End If

                ' The bitmap matches Panel1's client size, so resizing the panel changes the
                ' render size. It is labelled with the monitor name and channel.
                MyBitmap = Sam.DrawTrace(arr, dStartFreq, dStopFreq, fRefLevel, Panel1.ClientSize.Width, Panel1.ClientSize.Height, 80, 4, TraceData.Mask, -1.0, sTimeStamp, False, "", "", False, 0.0F, -1, -1, False, 0.0, Nothing, Nothing, Nothing, String.Format("{0} - {1}", TraceData.MonitorName, TraceData.Channel.ToString))

                ' The panel can be disposed while a live tick or paint is still running. Drawing
                ' errors are written to the console and not raised.
                If Panel1.IsDisposed = False Then
                    Try
                        Panel1.CreateGraphics.DrawImage(MyBitmap, 0, 0)
                    Catch ex As Exception
                        Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod, ex.Message)
                    End Try
                End If
            End If
        End If
    End Sub

    Private Sub CopyImage2Clipboard()
        Try
            ' The visible view decides what is copied: the snapshot picture if it is shown,
            ' otherwise the rendered trace bitmap.
            If PictureBox1.Visible AndAlso IsNothing(PictureBox1.Image) = False Then
                Clipboard.SetImage(PictureBox1.Image)
            ElseIf Panel1.Visible AndAlso IsNothing(MyBitmap) = False Then
                Clipboard.SetImage(MyBitmap)
            End If
        Catch ex As Exception
            MsgBox("Failed to access the system clipboard", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub frmSpectrogram_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The added items carry the command IDs that WndProc handles. ID 1000 is used for
            ' every separator and is ignored there.
            Dim SystemMenuHandle As IntPtr = Sam.GetSystemMenu(Me.Handle, False)

            Sam.AppendMenu(SystemMenuHandle, Sam.MenuFlags.MF_SEPARATOR, 1000, "")
            Sam.AppendMenu(SystemMenuHandle, Sam.MenuFlags.MF_STRING, 1001, "Set Limit Line")
            Sam.AppendMenu(SystemMenuHandle, Sam.MenuFlags.MF_STRING, 1002, "Clear Limit Line")
            Sam.AppendMenu(SystemMenuHandle, Sam.MenuFlags.MF_SEPARATOR, 1000, "")
            Sam.AppendMenu(SystemMenuHandle, Sam.MenuFlags.MF_STRING, 1004, "Copy to Clipboard")
            Sam.AppendMenu(SystemMenuHandle, Sam.MenuFlags.MF_SEPARATOR, 1000, "")
            ' StartLiveTrace and StopLiveTrace later relabel this item.
            Sam.AppendMenu(SystemMenuHandle, Sam.MenuFlags.MF_STRING, 1020, "Live Trace View")
        Catch ex As TypeLoadException
            ' Without the Windows system menu (no user32) the same commands go on the window's
            ' context menu and reach WndProc as the same system commands.
            Me.ContextMenuStrip = New ContextMenuStrip
            For Each Entry In {New KeyValuePair(Of Integer, String)(1001, "Set Limit Line"), New KeyValuePair(Of Integer, String)(1002, "Clear Limit Line"),
                                 New KeyValuePair(Of Integer, String)(1004, "Copy to Clipboard"), New KeyValuePair(Of Integer, String)(1020, "Live Trace View")}
                Dim Id As Integer = Entry.Key
                ' Id is declared inside the loop, so each handler captures its own command value.
                ' The click is fed to WndProc as a WM_SYSCOMMAND whose wParam is that ID.
                Me.ContextMenuStrip.Items.Add(Entry.Value, Nothing, Sub() WndProc(Message.Create(Handle, Sam.WM_SYSCOMMAND, New IntPtr(Id), IntPtr.Zero)))
            Next
        End Try

        'Show trace mode by default
        SetDisplayMode(1)
    End Sub

    ''' <summary>
    ''' The custom commands are handled first, then every message still goes to MyBase.WndProc, so
    ''' the standard system commands keep working.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_SYSCOMMAND As Integer = &H112
        Select Case m.Msg
            Case WM_SYSCOMMAND ' = 274
                ' Intercept System Command
                Dim sysCommand As Integer
                ' For the added menu items, wParam carries the command ID given to AppendMenu.
                sysCommand = m.WParam.ToInt32
                Select Case sysCommand
                    Case 1000, 1003 'do nothing
                    Case 1001  'set limit line
                        LoadMaskFromList()
                        ' After a mask is chosen, every stored trace is re-tested against it.
                        Sam.TestAllTraces(TraceData)
                    Case 1002  'clear limit line
                        TraceData.Mask = New Sam.MaskDefinition
                        ' The title is cut after its first colon, so "A: b" becomes "A:". With no
                        ' colon, IndexOf returns -1 and the title becomes empty.
                        Me.Text = Me.Text.Substring(0, Me.Text.IndexOf(":") + 1).Trim
                    Case 1004  'copy bitmap to clipboard
                        CopyImage2Clipboard()
                    Case 1020  'live trace view
                        ' The toggle is decided by whether the timer is running, not by
                        ' bTraceIsLive.
                        If TimerGetTrace.Enabled Then StopLiveTrace() Else StartLiveTrace()
                        RaiseEvent ModeChanged()
                End Select
            Case Else
                ' Do nothing
        End Select
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' A linear scan picks the trace whose timestamp is nearest SyncTime in whole seconds, and a
    ''' tie keeps the earlier index. For example, traces at 10:00:00, 10:00:30 and 10:01:00 with a
    ''' sync time of 10:00:40 give gaps of 40, 10 and 20, so index 1 is chosen.
    ''' </summary>
    Public Sub SyncTrace(ByVal SyncTime As DateTime)
        If TraceData.TraceCount >= 1 Then
            Me.SendScrollEvent = False

            Dim iIndex As Integer = 0
            ' DateTime.Parse throws on a timestamp it cannot read, so every entry in Times must
            ' parse.
            Dim NearestDiff As Long = Math.Abs(DateAndTime.DateDiff(DateInterval.Second, SyncTime, DateTime.Parse(TraceData.Times(0))))
            Dim Diff As Long

            For i As Integer = 1 To TraceData.TraceCount - 1
                Diff = Math.Abs(DateAndTime.DateDiff(DateInterval.Second, SyncTime, DateTime.Parse(TraceData.Times(i))))
                If (Diff < NearestDiff) Then
                    NearestDiff = Diff
                    iIndex = i
                End If
            Next
            Me.HScrollBar1.Value = iIndex
            Me.localDrawTrace()
            Me.SendScrollEvent = True
        End If
    End Sub

    Public Function GetTime() As DateTime
        ' Nothing for a DateTime is DateTime.MinValue. It is returned when there are no times or
        ' exactly one.
        If IsNothing(TraceData.Times) OrElse TraceData.Times.Count = 1 Then
            Return Nothing
        End If

        Dim TraceTime As DateTime = Now
        Try
            DateTime.TryParse(TraceData.Times(Me.HScrollBar1.Value), TraceTime)
        Catch ex As Exception

        End Try
        Return TraceTime
    End Function

    Public Sub StartLiveTrace()
        ' The flag starts false, so it becomes true only through the ping check below.
        bTraceIsLive = False

        ' Going live requires the MDI parent (cast to frmWrapper) to allow this monitor, and the
        ' text of the URL before its first colon to be a well-formed URI string.
        If (TryCast(Me.MdiParent, frmWrapper).CanGoLive(TraceData.MonitorName)) AndAlso Uri.IsWellFormedUriString(Pinfo.URL.Split(":")(0), UriKind.RelativeOrAbsolute) Then
            Try
                Dim SystemMenuHandle As IntPtr = Sam.GetSystemMenu(Me.Handle, False)
                ' TypeLoadException is swallowed here, in line with the context menu fallback in
                ' Load.
                Sam.ModifyMenu(SystemMenuHandle, 15, Sam.MenuFlags.MF_BYPOSITION Or Sam.MenuFlags.MF_STRING, 1020, "Stop Live Trace")
            Catch ex As TypeLoadException
            End Try

            ' The standard SCPI identification query. Its reply decides whether the channel is
            ' routed below.
            Dim sName As String = Sam.SendSCPI("*IDN?", Pinfo.URL, 5000)
            Me.Text = TraceData.MonitorName & " - " & TraceData.Channel.ToString("Channel: #0") & " (Live Trace)"

            Me.PictureBox1.Visible = False
            Me.HScrollBar1.Visible = False
            Me.Panel1.Visible = True

            ' Put this logic here to allow multiple live view over ethernet
            If sName.Contains("MS2710") Then
                ' Only for instruments whose reply contains this model string, the form's own
                ' channel is selected each time live mode starts.
                Sam.SendSCPI("rout:inp:clos " & TraceData.Channel.ToString & vbCrLf, Pinfo.URL, 5000)
            End If

            Sam.Pause(0.15)
            Dim sHostName As String = Pinfo.URL
            If sHostName.Contains(":") Then
                ' Any ":port" suffix is removed before pinging, so "instrument:1234" becomes
                ' "instrument".
                sHostName = sHostName.Substring(0, sHostName.IndexOf(":"))
            End If
            ' The form goes live when ping checking is off, or when Ping returns a non-negative
            ' result within 3000. The timer always starts, but a tick that finds the flag false
            ' does nothing and does not restart.
            bTraceIsLive = (Sam.GetPingValue = False) OrElse Not (Sam.Ping(sHostName, 3000) < 0)
            TimerGetTrace.Start()
        Else
            Me.PictureBox1.Visible = False
            Me.HScrollBar1.Visible = False
            Me.Panel1.Visible = False
            ' All three views are hidden, so the message is drawn into MyBitmap and painted onto
            ' the form itself.
            Dim g As Graphics = Graphics.FromImage(MyBitmap)
            Dim f As Font = New Font(Me.Font, FontStyle.Regular)
            Dim br As New SolidBrush(Color.White)
            g.Clear(Color.Black)
            g.DrawString("Cannot stream live data.", f, br, 10, 10)
            ' A well-formed host means the parent refused, which the message reports as another
            ' window using the monitor.
            If Uri.IsWellFormedUriString(Pinfo.URL.Split(":")(0), UriKind.RelativeOrAbsolute) Then
                g.DrawString("Another window is already using this monitor.", f, br, 10, 30)
            Else
                g.DrawString("Monitor hostname cannot be resolved.", f, br, 10, 30)
                g.DrawString("Hostname: " & Pinfo.URL, f, br, 10, 30 + 12)
            End If
            Me.CreateGraphics.DrawImage(MyBitmap, 0, 0)
            g.Dispose()
            f.Dispose()
            br.Dispose()
        End If
    End Sub

    Public Sub StopLiveTrace()
        ' This reverses StartLiveTrace: it removes the "(Live Trace)" title suffix and returns to
        ' the scrollable stored-trace view.
        bTraceIsLive = False
        TimerGetTrace.Stop()

        Try
            Dim SystemMenuHandle As IntPtr = Sam.GetSystemMenu(Me.Handle, False)
            Sam.ModifyMenu(SystemMenuHandle, 15, Sam.MenuFlags.MF_BYPOSITION Or Sam.MenuFlags.MF_STRING, 1020, "Start Live Trace")
        Catch ex As TypeLoadException
        End Try

        Me.Text = TraceData.MonitorName & " - " & TraceData.Channel.ToString("Channel: #0")
        Me.PictureBox1.Visible = False
        Me.HScrollBar1.Visible = True
        Me.Panel1.Visible = True

        Me.localDrawTrace()
    End Sub

    Public Sub LoadMaskFromList()
        Dim f As New frmMaskSelect
        f.Initialize()
        ' A mask is applied and redrawn only if the dialog returns OK. The dialog is disposed in
        ' either case.
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TraceData.Mask = f.Mask
            Me.localDrawTrace()
        End If
        f.Dispose()
    End Sub

    Friend Sub LoadMask(ByVal Mask As Sam.MaskDefinition)
        ' Unlike menu command 1001, this does not re-test the stored traces.
        TraceData.Mask = Mask
        Me.localDrawTrace()
    End Sub


    Public Sub ClearMaskFile()
        ' Unlike menu command 1002, this leaves the title unchanged.
        TraceData.Mask = New Sam.MaskDefinition
        Me.localDrawTrace()
    End Sub

    ''' <summary>
    ''' Mode 0 is snapshot, 1 is stored traces and 2 is live. Any other value changes nothing but
    ''' still raises ModeChanged.
    ''' </summary>
    Public Sub SetDisplayMode(ByVal DisplayMode As Integer)
        Dim iIndex As Integer
        'Snapshot mode
        If (DisplayMode = 0) Then
            If bTraceIsLive Then StopLiveTrace()
            ' Snapshot mode drops the title from "@" onward, so "Mon @ x" becomes "Mon".
            iIndex = Text.IndexOf("@")
            If (iIndex > -1) Then
                Text = Text.Substring(0, iIndex).Trim()
            End If

            PictureBox1.Visible = True
            HScrollBar1.Visible = False
            Panel1.Visible = False

            'Trace mode
        ElseIf (DisplayMode = 1) Then
            If bTraceIsLive Then StopLiveTrace()

            PictureBox1.Visible = False
            HScrollBar1.Visible = True
            Panel1.Visible = True

            localDrawTrace()

            'Live mode
        ElseIf (DisplayMode = 2) Then
            PictureBox1.Visible = False
            HScrollBar1.Visible = False
            ' The panel is shown before StartLiveTrace, which hides it again if live streaming
            ' cannot start.
            Panel1.Visible = True
            StartLiveTrace()

        End If

        RaiseEvent ModeChanged()
    End Sub

    Public Function GetDisplayMode() As Integer
        ' Live is checked first because Panel1 is also visible while live. The function returns -1
        ' when no view is visible, as after a failed live start.
        If (bTraceIsLive = True) Then
            Return 2
        End If

        If PictureBox1.Visible Then
            Return 0
        End If

        If Panel1.Visible Then
            Return 1
        End If

        Return -1
    End Function

    Public Sub SetRefreshTime(ByVal Interval As Integer)
        ' The interval is in milliseconds. Because each tick stops and restarts the timer, it is
        ' the pause between polls.
        TimerGetTrace.Interval = Interval
    End Sub

    Private Sub TimerGetTrace_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerGetTrace.Tick
        ' Static keeps the counter between ticks, and it is not reset when live mode restarts. The
        ' first tick (0) reads all three settings, then it is increased to 1. Ticks 5, 10 and 15
        ' each refresh one setting, and at 15 the counter goes to 0 and then immediately to 1, so
        ' the full query at 0 happens only once.
        Static iLoop As Integer = 0
        Dim sData As String
        Dim sErrData As String

        ' The timer is stopped so that slow SCPI calls, each with a 5000 timeout, cannot overlap
        ' the next tick.
        TimerGetTrace.Stop()

        If (bTraceIsLive = True) Then
            sData = ""
            sErrData = ""

            If (iLoop = 0) Then
                sErrData = Sam.SendSCPI("sens:freq:star?" & vbCrLf, Pinfo.URL, 5000)
                ' If parsing fails, TryParse stores 0 in the field.
                Double.TryParse(sErrData, Globalization.NumberStyles.Any, Sam.cinv, LiveStream.StartFreq)

                sErrData = Sam.SendSCPI("sens:freq:stop?" & vbCrLf, Pinfo.URL, 5000)
                Double.TryParse(sErrData, Globalization.NumberStyles.Any, Sam.cinv, LiveStream.StopFreq)

                sErrData = Sam.SendSCPI("disp:wind:trac:y:scal:rlev?" & vbCrLf, Pinfo.URL, 5000)
                Single.TryParse(sErrData, Globalization.NumberStyles.Any, Sam.cinv, LiveStream.RefLevel)
            ElseIf (iLoop = 5) Then
                sErrData = Sam.SendSCPI("sens:freq:star?" & vbCrLf, Pinfo.URL, 5000)
                Double.TryParse(sErrData, Globalization.NumberStyles.Any, Sam.cinv, LiveStream.StartFreq)
            ElseIf (iLoop = 10) Then
                sErrData = Sam.SendSCPI("sens:freq:stop?" & vbCrLf, Pinfo.URL, 5000)
                Double.TryParse(sErrData, Globalization.NumberStyles.Any, Sam.cinv, LiveStream.StopFreq)
            ElseIf (iLoop = 15) Then
                sErrData = Sam.SendSCPI("disp:wind:trac:y:scal:rlev?" & vbCrLf, Pinfo.URL, 5000)
                Single.TryParse(sErrData, Globalization.NumberStyles.Any, Sam.cinv, LiveStream.RefLevel)
                iLoop = 0
            End If
            ' Only the last settings reply is checked. On ticks with no settings query sErrData
            ' stays empty, so the check passes.
            If (sErrData = Sam.SCPIError) Then
                bTraceIsLive = False
            Else
                ' The trace is requested every tick and handed to localDrawTrace as
                ' comma-separated values.
                sData = Sam.SendSCPI("trace:data? 1", Pinfo.URL, 5000)
                If (sData = Sam.SCPIError) Then
                    bTraceIsLive = False
                Else
                    Sam.ClearTraceLength(sData)
                    localDrawTrace(sData)
                End If
                ' DoEvents lets pending UI messages run between polls.
                Application.DoEvents()
            End If
            ' After any error the timer is not restarted, so streaming stops here.
            If (bTraceIsLive = True) Then
                TimerGetTrace.Start()
            End If

            iLoop += 1
        End If
    End Sub

    Public Function GetConfiguration() As String
        ' Builds one Monitor element line with two leading spaces. Each value is quoted with
        ' Chr(34) and inserted exactly as it is.
        Return "  <Monitor " & _
            "Name=" & Chr(34) & TraceData.MonitorName & Chr(34) & " " & _
            "Channel=" & Chr(34) & TraceData.Channel.ToString & Chr(34) & " " & _
            "Mask=" & Chr(34) & TraceData.Mask.MaskName & Chr(34) & " " & _
            "URL=" & Chr(34) & Pinfo.URL & Chr(34) & " />" & vbCrLf
    End Function

    Private Sub frmSpectrogram_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' This runs only when a snapshot image exists. The picture is stretched to the form's
        ' width at the image's height, and Panel1 is invalidated so its paint re-renders the trace
        ' at the panel's size.
        If IsNothing(PictureBox1.Image) = False Then
            PictureBox1.Width = Me.ClientSize.Width
            PictureBox1.Height = PictureBox1.Image.Height
            Panel1.Invalidate()
        End If
    End Sub

    Private Sub frmSpectrogram_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim iNewLoc As Integer = -1
        ' Ctrl+Left searches earlier indexes for the nearest trace whose Status is False, and
        ' beeps if there is none. For example, at position 10 with Status(7) False and Status(8)
        ' and Status(9) True, it moves to 7.
        If (e.KeyValue = Keys.Left) And (e.Control = True) And (IsNothing(TraceData) = False) Then
            For x = Me.HScrollBar1.Value - 1 To 0 Step -1
                If (TraceData.Status(x) = False) Then
                    iNewLoc = x
                    Exit For
                End If
            Next
            If (iNewLoc = -1) Then
                Beep()
            Else
                Me.HScrollBar1.Value = iNewLoc
                Me.localDrawTrace()
            End If
            e.Handled = True
        ElseIf (e.KeyValue = Keys.Right) And (e.Control = True) And (IsNothing(TraceData) = False) Then
            ' Ctrl+Right runs the same search forward, up to the last Status entry.
            For x = Me.HScrollBar1.Value + 1 To TraceData.Status.Length - 1
                If (TraceData.Status(x) = False) Then
                    iNewLoc = x
                    Exit For
                End If
            Next
            If (iNewLoc = -1) Then
                Beep()
            Else
                Me.HScrollBar1.Value = iNewLoc
                Me.localDrawTrace()
            End If
            e.Handled = True
        ElseIf (e.KeyValue = Keys.Space) Then
            If e.Control = True Then
                ' Ctrl+Space tiles all MDI children horizontally. Space alone fills the parent's
                ' client area from its top-left corner.
                Me.MdiParent.LayoutMdi(MdiLayout.TileHorizontal)
            Else
                ' This will force the form to be sized properly...needed on XP mostly
                Me.Left = 0
                Me.Top = 0
                Me.Width = Me.Parent.ClientSize.Width
                Me.Height = Me.Parent.ClientSize.Height
            End If
        End If
    End Sub

    Public Sub SetLabel(ByVal lblAttachTo As Label)
        lblAttached = lblAttachTo
    End Sub

    Private Sub Panel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' This handles the form's own Paint event, not a panel's, and passes the form's Graphics
        ' to OutlineForm with four zero arguments.
        OutlineForm(e.Graphics, Me, 0, 0, 0, 0)
    End Sub
End Class
