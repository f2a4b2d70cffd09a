' Manages the spectrum preview's cursor and delta-marker readouts, sizes the base-station list
' columns, loads known transmitters from a tab-separated file and draws them on the preview and
' map, and runs a named-pipe command server. The trace on show is chosen by
' SelectedChannelTraceData together with HScrollBarPreview.Value, and the delta marker, the pipe
' replies and every redraw read that same pair. XmitterList and ActiveXmList feed the map markers.
' boolShowXmitters and XMitterColor set the transmitter button's colour before each preview
' redraw. Option Compare Text makes string "=" and Select Case comparisons here case-insensitive,
' so pipe commands match in any letter case.
Option Compare Text
Imports System.ComponentModel
Imports System.Data.SQLite
Imports System.IO
Imports System.IO.Pipes
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Text.RegularExpressions
Imports System.Threading
Imports ComponentOwl.BetterListView
Imports ComponentOwl.BetterListView.Helpers
Imports NMath
Imports VisionAPI

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

#Region "tkDelta marker calculations"
    ''' <summary>
    ''' Returns the trace power at the delta marker minus MarkerPower. TraceDeltaMarker.X is a
    ''' frequency offset turned into a bin offset from MarkerIndex. For example, 1001 levels over a
    ''' 10 MHz span with X = 1 MHz gives 1000 / 10 MHz x 1 MHz = 100 bins. If that bin falls outside
    ''' the trace, TraceDeltaMarker.Y is returned unchanged.
    ''' </summary>
    Private Function GetNewDeltaMarkerPower(ByVal MarkerIndex As Integer, ByVal MarkerPower As Single) As Single
        ' Clamps the scrollbar position into the trace range: first down to the last trace, then
        ' up to zero.
        Dim TraceIndex As Integer = Me.HScrollBarPreview.Value
        If TraceIndex >= SelectedChannelTraceData.Traces.Count Then TraceIndex = SelectedChannelTraceData.Traces.Count - 1
        If TraceIndex < 0 Then TraceIndex = 0
        Dim vPowerLevels As String() = SelectedChannelTraceData.Traces(TraceIndex).Split(","c)
        Dim Start As Double = SelectedChannelTraceData.StartFreq(TraceIndex)
        Dim [Stop] As Double = SelectedChannelTraceData.StopFreq(TraceIndex)
        ' A negative X moves the bin below MarkerIndex. With 100 bins per MHz, X = -0.5 MHz gives
        ' a step of -50 bins. CInt rounds the fractional bin count to the nearest integer.
        Dim ix As Integer = MarkerIndex + CInt(TraceDeltaMarker.X * ((vPowerLevels.Length - 1) / ([Stop] - Start)))
        Dim DeltaPower As Single = TraceDeltaMarker.Y
        If ix >= 0 AndAlso ix < vPowerLevels.Length Then
            ' The result is the level at bin ix minus the marker's own level, in the trace's
            ' units.
            DeltaPower = rVal(vPowerLevels(ix)) - MarkerPower
        End If
        Return DeltaPower
    End Function
#End Region
#Region "BaseStations ListView"

    ''' <summary>
    ''' Only in Details view are the columns after the first widened to share the remaining client
    ''' width.
    ''' </summary>
    Private Sub blvBaseStations_Resize(sender As Object, e As EventArgs) Handles blvBaseStations.Resize
        If Me.blvBaseStations.View = BetterListViewView.Details AndAlso Me.blvBaseStations.Columns.Count > 0 Then
            ' The first column keeps its width. Room is left for a vertical scrollbar plus a 4 px
            ' margin. Example: client 800, first column 200, scrollbar 17 and four columns gives
            ' (800 - 200 - 17 - 4) / 3 = 193 px each.
            Dim W As Integer = CInt((Me.blvBaseStations.ClientSize.Width - Me.blvBaseStations.Columns(0).Width - SystemInformation.VerticalScrollBarWidth - 4) / (Me.blvBaseStations.Columns.Count - 1))
            For x As Integer = 1 To Me.blvBaseStations.Columns.Count - 1
                Me.blvBaseStations.Columns(x).Width = W
            Next
        End If
    End Sub
#End Region
#Region "Spectrogram mouse events"
    ''' <summary>
    ''' Marker mode is the only cursor mode that leaves the zoom button enabled.
    ''' </summary>
    Private Sub FrequecnyAndPowerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FrequecnyAndPowerToolStripMenuItem.Click
        CursorMode = SpectrumCursorMode.Marker
        bttnZoomGraph.Enabled = True
        toollabelCursor.Text = "[Frequency, Power]"
    End Sub

    ''' <summary>
    ''' All eleven occupied-bandwidth handlers differ only in the mode they set. CursorMode must be
    ''' assigned before TurnOffZoom, because TurnOffZoom reads it to decide whether to enable the
    ''' zoom button.
    ''' </summary>
    Private Sub OccupiedBandwidth3DBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OccupiedBandwidth3DBToolStripMenuItem.Click
        CursorMode = SpectrumCursorMode.OCCBW3
        TurnOffZoom()
        toollabelCursor.Text = "[OCC BW, Channel Power]"
    End Sub

    Private Sub OccupiedBandwidth6dBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OccupiedBandwidth6dBToolStripMenuItem.Click
        CursorMode = SpectrumCursorMode.OCCBW6
        TurnOffZoom()
        toollabelCursor.Text = "[OCC BW, Channel Power]"
    End Sub

    Private Sub OccupiedBandwidth9DBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OccupiedBandwidth9DBToolStripMenuItem.Click
        CursorMode = SpectrumCursorMode.OCCBW9
        TurnOffZoom()
        toollabelCursor.Text = "[OCC BW, Channel Power]"
    End Sub

    Private Sub OccupiedBandwidth12DBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OccupiedBandwidth12DBToolStripMenuItem.Click
        CursorMode = SpectrumCursorMode.OCCBW12
        TurnOffZoom()
        toollabelCursor.Text = "[OCC BW, Channel Power]"
    End Sub

    Private Sub OccupiedBandwidth16DBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OccupiedBandwidth16DBToolStripMenuItem.Click
        CursorMode = SpectrumCursorMode.OCCBW16
        TurnOffZoom()
        toollabelCursor.Text = "[OCC BW, Channel Power]"
    End Sub

    Private Sub OccupiedBandwidth20DBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OccupiedBandwidth20DBToolStripMenuItem.Click
        CursorMode = SpectrumCursorMode.OCCBW20
        TurnOffZoom()
        toollabelCursor.Text = "[OCC BW, Channel Power]"
    End Sub

    Private Sub OccupiedBandwidth25DBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OccupiedBandwidth25DBToolStripMenuItem.Click
        CursorMode = SpectrumCursorMode.OCCBW25
        TurnOffZoom()
        toollabelCursor.Text = "[OCC BW, Channel Power]"
    End Sub

    Private Sub OccupiedBandwidth30DBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OccupiedBandwidth30DBToolStripMenuItem.Click
        CursorMode = SpectrumCursorMode.OCCBW30
        TurnOffZoom()
        toollabelCursor.Text = "[OCC BW, Channel Power]"
    End Sub

    Private Sub OccupiedBandwidth40DBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OccupiedBandwidth40DBToolStripMenuItem.Click
        CursorMode = SpectrumCursorMode.OCCBW40
        TurnOffZoom()
        toollabelCursor.Text = "[OCC BW, Channel Power]"
    End Sub

    Private Sub OccupiedBandwidth50DBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OccupiedBandwidth50DBToolStripMenuItem.Click
        CursorMode = SpectrumCursorMode.OCCBW50
        TurnOffZoom()
        toollabelCursor.Text = "[OCC BW, Channel Power]"
    End Sub

    Private Sub OccupiedBandwidth60DBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OccupiedBandwidth60DBToolStripMenuItem.Click
        CursorMode = SpectrumCursorMode.OCCBW60
        TurnOffZoom()
        toollabelCursor.Text = "[OCC BW, Channel Power]"
    End Sub

    ''' <summary>
    ''' Ticks are refreshed on each opening, so only the item that matches the current CursorMode is
    ''' checked.
    ''' </summary>
    Private Sub CursorDisplayDropDownButton_DropDownOpening(sender As Object, e As EventArgs) Handles CursorDisplayDropDownButton.DropDownOpening
        FrequecnyAndPowerToolStripMenuItem.Checked = (Me.CursorMode = SpectrumCursorMode.Marker)
        OccupiedBandwidth3DBToolStripMenuItem.Checked = (Me.CursorMode = SpectrumCursorMode.OCCBW3)
        OccupiedBandwidth6dBToolStripMenuItem.Checked = (Me.CursorMode = SpectrumCursorMode.OCCBW6)
        OccupiedBandwidth9DBToolStripMenuItem.Checked = (Me.CursorMode = SpectrumCursorMode.OCCBW9)
        OccupiedBandwidth12DBToolStripMenuItem.Checked = (Me.CursorMode = SpectrumCursorMode.OCCBW12)
        OccupiedBandwidth16DBToolStripMenuItem.Checked = (Me.CursorMode = SpectrumCursorMode.OCCBW16)
        OccupiedBandwidth20DBToolStripMenuItem.Checked = (Me.CursorMode = SpectrumCursorMode.OCCBW20)
        OccupiedBandwidth25DBToolStripMenuItem.Checked = (Me.CursorMode = SpectrumCursorMode.OCCBW25)
        OccupiedBandwidth30DBToolStripMenuItem.Checked = (Me.CursorMode = SpectrumCursorMode.OCCBW30)
        OccupiedBandwidth40DBToolStripMenuItem.Checked = (Me.CursorMode = SpectrumCursorMode.OCCBW40)
        OccupiedBandwidth50DBToolStripMenuItem.Checked = (Me.CursorMode = SpectrumCursorMode.OCCBW50)
        OccupiedBandwidth60DBToolStripMenuItem.Checked = (Me.CursorMode = SpectrumCursorMode.OCCBW60)
    End Sub
    ''' <summary>
    ''' If the graph is zoomed, clicks the zoom button so that the button's own Click handler runs.
    ''' The button then stays enabled only in Marker mode.
    ''' </summary>
    Private Sub TurnOffZoom()
        If ZoomTraceGraph Then
            bttnZoomGraph.PerformClick()
        End If
        bttnZoomGraph.Enabled = (Me.CursorMode = SpectrumCursorMode.Marker)
    End Sub

#End Region
#Region "Xmitter Power Display"
    ''' <summary>
    ''' MouseDown, MouseMove and MouseUp work as a drag: the flag is raised on press, the preview
    ''' redraws on each move while it is set, and the flag clears on release.
    ''' </summary>
    Private Sub pnlPreview_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlPreview.MouseDown
        boolMovingXmitterLine = True
    End Sub

    Private Sub pnlPreview_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlPreview.MouseMove
        If boolMovingXmitterLine AndAlso SelectedChannelTraceData.TraceCount > 0 Then
            DrawPreviewTrace(SelectedChannelTraceData, Me.HScrollBarPreview.Value)
        End If
    End Sub

    Private Sub pnlPreview_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlPreview.MouseUp
        boolMovingXmitterLine = False
    End Sub

    Private Sub bttnXmitters_Click(sender As Object, e As EventArgs) Handles bttnXmitters.Click
        ' Opens the transmitter menu with its corner at the button's top-left corner in screen
        ' coordinates.
        XmitterContextMenuStrip.Show(Me.bttnXmitters.PointToScreen(New Point(0, 0)))
    End Sub
    Private Sub ShowTranmistterLocationsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowTranmistterLocationsToolStripMenuItem.Click
        ' Toggles visibility. When the line is turned on, XMitterLineY is raised to at least 1, so
        ' a value of 0 becomes 1.
        boolShowXmitters = Not boolShowXmitters
        If boolShowXmitters And XMitterLineY < 1 Then
            XMitterLineY = 1
        End If
        ' The button colour mirrors visibility: the line colour when shown, black when hidden.
        ' LoadXmitters and SetXmitterLineColor repeat this rule.
        If boolShowXmitters Then
            bttnXmitters.BackColor = XMitterColor
        Else
            bttnXmitters.BackColor = Color.Black
        End If
        If SelectedChannelTraceData.TraceCount > 0 Then
            DrawPreviewTrace(SelectedChannelTraceData, Me.HScrollBarPreview.Value)
        End If
    End Sub

    ''' <summary>
    ''' Ticks the one map option that equals XmittersOnMap.
    ''' </summary>
    Private Sub ShowTransmittersOnMapToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles ShowTransmittersOnMapToolStripMenuItem.DropDownOpening
        ShowSelectedTransmitterToolStripMenuItem.Checked = (XmittersOnMap = XmittersToShow.Selected)
        ShowTransmittersInActiveFrequencySpanToolStripMenuItem.Checked = (XmittersOnMap = XmittersToShow.Span)
        ShowAllLoadedTransmitterLocationsToolStripMenuItem.Checked = (XmittersOnMap = XmittersToShow.All)
    End Sub

    Private Sub ShowSelectedTransmitterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowSelectedTransmitterToolStripMenuItem.Click
        XmittersOnMap = XmittersToShow.Selected
        AddXMitters2Map()
    End Sub

    Private Sub ShowTransmittersInActiveFrequencySpanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowTransmittersInActiveFrequencySpanToolStripMenuItem.Click
        XmittersOnMap = XmittersToShow.Span
        AddXMitters2Map()
    End Sub

    Private Sub ShowAllLoadedTransmitterLocationsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowAllLoadedTransmitterLocationsToolStripMenuItem.Click
        XmittersOnMap = XmittersToShow.All
        AddXMitters2Map()
    End Sub
    ''' <summary>
    ''' Every existing map marker is deleted first. Markers are then re-added from XmitterList for
    ''' All or from ActiveXmList for Span. For Selected nothing is added here, so the map is left
    ''' without transmitter markers.
    ''' </summary>
    Private Sub AddXMitters2Map()
        MapFileViewer.DeleteMonitors()
        Dim Desc As String
        If XmittersOnMap = XmittersToShow.All Then
            For Each Xmitter As XmitterDef In XmitterList
                ' The popup text is newline-separated: name, owner and centre frequency, then span
                ' only if above zero, and power and comments only if not empty. A transmitter with
                ' span 0, no power and a comment gets four lines.
                Desc = Xmitter.Name & ControlChars.NewLine & Xmitter.Owner & ControlChars.NewLine & FormatFrequency(Xmitter.CenterFrequency)
                If Xmitter.FreqSpan > 0 Then
                    Desc = Desc & ControlChars.NewLine & FormatFrequency(CLng(Xmitter.FreqSpan))
                End If
                If Xmitter.Power.Length > 0 Then
                    Desc = Desc & ControlChars.NewLine & Xmitter.Power
                End If
                If Xmitter.Comments.Length > 0 Then
                    Desc = Desc & ControlChars.NewLine & Xmitter.Comments
                End If

                ' PointD takes longitude as X and latitude as Y. Markers are always brown,
                ' whatever XMitterColor is.
                MapFileViewer.AddMonitor(New PointD(Xmitter.Longitude, Xmitter.Latitude), Xmitter.Name, Desc, Color.Brown)
            Next
        ElseIf XmittersOnMap = XmittersToShow.Span Then
            For Each Xmitter As XmitterDef In ActiveXmList
                Desc = Xmitter.Name & ControlChars.NewLine & Xmitter.Owner & ControlChars.NewLine & FormatFrequency(Xmitter.CenterFrequency)
                If Xmitter.FreqSpan > 0 Then
                    Desc = Desc & ControlChars.NewLine & FormatFrequency(CLng(Xmitter.FreqSpan))
                End If
                If Xmitter.Power.Length > 0 Then
                    Desc = Desc & ControlChars.NewLine & Xmitter.Power
                End If
                If Xmitter.Comments.Length > 0 Then
                    Desc = Desc & ControlChars.NewLine & Xmitter.Comments
                End If

                MapFileViewer.AddMonitor(New PointD(Xmitter.Longitude, Xmitter.Latitude), Xmitter.Name, Desc, Color.Brown)
            Next
        End If

    End Sub
    Private Sub LoadFromFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadFromFileToolStripMenuItem.Click
        LoadXmitters()
    End Sub
    ''' <summary>
    ''' Empties both lists, hides the preview line, redraws the preview, and removes the map markers
    ''' and their tips.
    ''' </summary>
    Private Sub ClearListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearListToolStripMenuItem.Click
        XmitterList.Clear()
        ActiveXmList.Clear()
        boolShowXmitters = False
        bttnXmitters.BackColor = Color.Black
        If SelectedChannelTraceData.TraceCount > 0 Then
            DrawPreviewTrace(SelectedChannelTraceData, Me.HScrollBarPreview.Value)
        End If
        MapFileViewer.DeleteMonitors()
        MapFileViewer.ShowMonitorTips = False
    End Sub
    ''' <summary>
    ''' Both lists are cleared before the dialog opens, so cancelling it leaves them empty and exits
    ''' before any message box or redraw.
    ''' </summary>
    Private Sub LoadXmitters(Optional ByVal Filename As String = "", Optional ByVal ShowOnScreen As Boolean = True)
        XmitterList.Clear()
        ActiveXmList.Clear()
        ' The file dialog is shown when no filename is passed or the given file does not exist.
        If Filename.Length = 0 OrElse Not File.Exists(Filename) Then
            Dim ListFile As New OpenFileDialog
            ListFile.CheckFileExists = True
            ListFile.Filter = "List files (*.lst)|*.lst|Text files (*.txt)|*.txt|CSV files (*.csv)|*.csv|All Files (*.*)|*.*"
            ListFile.FilterIndex = 0
            ListFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            ListFile.Title = "Open file of known transmitters"
            If ListFile.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
            Filename = ListFile.FileName
        End If
        Dim ErrorCount As Integer = 0
        If File.Exists(Filename) Then
            ' Each line is split on tabs and needs at least seven fields: name, owner, centre
            ' frequency, span, power, position and comments. Shorter lines are skipped without
            ' being counted as errors.
            Dim Lines As String() = File.ReadAllLines(Filename)
            Dim Xmitter As New XmitterDef
            Dim Ctr As PointF
            Dim IsValid As New Regex("^[a-zA-Z0-9\s,-.]*$")
            Try
                For Each Line In Lines
                    Dim Vals As String() = Line.Split(ControlChars.Tab)
                    ' A character below code 32 in the first field throws. The Catch then empties
                    ' the whole list, so one such line discards the entire file and brings up the
                    ' "not supported" message.
                    For ix As Integer = 0 To Vals(0).Length - 1
                        If AscW(Vals(0)(ix)) < 32 Then
                            Throw New Exception("An exception has occurred.")
                        End If
                    Next
                    Dim PlainText As Boolean = IsValid.IsMatch(Vals(0))
                    If Vals.Length > 6 Then
                        Xmitter.Name = Vals(0)
                        Xmitter.Owner = Vals(1)
                        Xmitter.CenterFrequency = FrequencyValue(Vals(2), Nothing)
                        Xmitter.FreqSpan = rVal(Vals(3))
                        Xmitter.Power = Vals(4)
                        ' The position must split on ";" into exactly two parts, latitude first
                        ' and longitude second, each converted from degrees-minutes-seconds. Any
                        ' other form counts as an error, but the entry is still added at 0,0 with
                        ' Distance -1.
                        Dim Pos As String() = Vals(5).Split(";")
                        If Pos.Length = 2 Then
                            Ctr.X = DecimalFromDegreesMinutesSeconds(Pos(1))
                            Ctr.Y = DecimalFromDegreesMinutesSeconds(Pos(0))
                            Xmitter.Latitude = Ctr.Y
                            Xmitter.Longitude = Ctr.X
                            Xmitter.Distance = 234
                        Else
                            ErrorCount += 1
                            Xmitter.Latitude = 0
                            Xmitter.Longitude = 0
                            Xmitter.Distance = -1
                        End If
                        Xmitter.Comments = Vals(6).Trim
                        XmitterList.Add(Xmitter)
                    End If
                    ' Lets the UI process events on each line, which also allows other handlers to
                    ' run partway through the load.
                    Application.DoEvents()
                Next
                ' The map is updated and the line turned on only when ShowOnScreen is true.
                ' Otherwise boolShowXmitters keeps its earlier value.
                If ShowOnScreen Then
                    AddXMitters2Map()
                    boolShowXmitters = True
                End If
            Catch ex As Exception
                ' Any failure while reading empties the list, so no partial load is kept.
                XmitterList.Clear()
            End Try
            ' Once a file has been read, the line height is raised to at least 20.
            If XMitterLineY < 20 Then
                XMitterLineY = 20
            End If
        Else
            boolShowXmitters = False
        End If
        ' An empty list takes precedence. A file with no seven-field lines also gets the format
        ' message, even when ErrorCount is above zero.
        If XmitterList.Count = 0 Then
            MsgBox("The format of this file is not supported." & vbCrLf & "Please refer to the Vison User's Guide for more information.", vbInformation, Me.Tag)
        ElseIf ErrorCount > 0 Then
            MsgBox("Warning!" & vbCrLf & "Some lines in the import file did not contain expected data.", vbCritical, Me.Tag)
        End If
        If boolShowXmitters Then
            bttnXmitters.BackColor = XMitterColor
        Else
            bttnXmitters.BackColor = Color.Black
        End If
        If SelectedChannelTraceData.TraceCount > 0 Then
            DrawPreviewTrace(SelectedChannelTraceData, Me.HScrollBarPreview.Value)
        End If
        ' Map tips are turned on even when the load produced no transmitters.
        MapFileViewer.ShowMonitorTips = True
    End Sub

    Private Sub WhiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WhiteToolStripMenuItem.Click
        SetXmitterLineColor(XmitterColorTypes.White)
    End Sub
    Private Sub GreenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GreenToolStripMenuItem.Click
        SetXmitterLineColor(XmitterColorTypes.Green)
    End Sub
    Private Sub BlueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BlueToolStripMenuItem.Click
        SetXmitterLineColor(XmitterColorTypes.Blue)
    End Sub
    Private Sub RedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RedToolStripMenuItem.Click
        SetXmitterLineColor(XmitterColorTypes.Red)
    End Sub
    Private Sub OrangeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OrangeToolStripMenuItem.Click
        SetXmitterLineColor(XmitterColorTypes.Orange)
    End Sub
    Private Sub BrownToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BrownToolStripMenuItem.Click
        SetXmitterLineColor(XmitterColorTypes.Brown)
    End Sub
    Private Sub SetXmitterLineColor(ByVal LineColor As XmitterColorTypes)
        ' XmitterColorList is indexed by the enum value chosen in the menu.
        XMitterColor = XmitterColorList(LineColor)
        If boolShowXmitters Then
            bttnXmitters.BackColor = XMitterColor
        Else
            bttnXmitters.BackColor = Color.Black
        End If
        If SelectedChannelTraceData.TraceCount > 0 Then
            DrawPreviewTrace(SelectedChannelTraceData, Me.HScrollBarPreview.Value)
        End If
    End Sub
    Private Sub XmitterLocationClick(ByVal sender As Object, ByVal evtArgs As LocationClickEventArgs) Handles XMittDetails.LocationClick
        Select Case XmittersOnMap
        End Select
    End Sub
    ''' <summary>
    ''' The swatch is redrawn on every opening to show the current line colour. The Graphics is
    ''' disposed at once; the previous bitmap is disposed after the menu item takes the new one.
    ''' </summary>
    Private Sub XmitterContextMenuStrip_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles XmitterContextMenuStrip.Opening
        ShowTranmistterLocationsToolStripMenuItem.Checked = boolShowXmitters
        Dim XmitterColorSwatch As New Bitmap(16, 16)
        Dim gBitmap As Graphics = Graphics.FromImage(XmitterColorSwatch)
        gBitmap.Clear(XMitterColor)
        Dim OldSwatch As Image = TransmitterLineColorToolStripMenuItem.Image
        TransmitterLineColorToolStripMenuItem.Image = XmitterColorSwatch
        If OldSwatch IsNot Nothing Then OldSwatch.Dispose()
        gBitmap.Dispose()
    End Sub
    ''' <summary>
    ''' Puts back the heading that matches the current mode, using the same strings the mode menu
    ''' items set.
    ''' </summary>
    Private Sub toollabelCursor_MouseEnter(sender As Object, e As EventArgs) Handles toollabelCursor.MouseEnter
        If CursorMode = SpectrumCursorMode.Marker Then
            toollabelCursor.Text = "[Frequency, Power]"
        Else
            toollabelCursor.Text = "[OCC BW, Channel Power]"
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Serves one command per client connection on the pipe "VisionMonitorPipe". The client sends
    ''' two lines, a command and a parameter. The server writes one reply with no line terminator
    ''' and then disconnects. WaitForConnection blocks the calling thread, so on the UI thread the
    ''' form would freeze until a client connects. If the pipe cannot be created, the method returns
    ''' at once.
    ''' </summary>
    Private Sub Pipe()
        Dim PipeServer As NamedPipeServerStream
        Try
            PipeServer = New NamedPipeServerStream("VisionMonitorPipe", PipeDirection.InOut)
        Catch ex As Exception
            Exit Sub
        End Try
        Dim message As String = "No Reply"

        Do
            Try
                If Not PipeServer.IsConnected Then
                    PipeServer.WaitForConnection()
                End If
                ' Reset for each connection, so an unmatched or unavailable command replies "No
                ' Reply" rather than the previous answer.
                message = "No Reply"
                Try
                    ' Reader and writer are never disposed. Disposing a StreamReader or
                    ' StreamWriter closes its stream, and this pipe stream is reused for the next
                    ' client.
                    Dim Reader As New StreamReader(PipeServer)
                    Dim Writer As StreamWriter

                    Writer = New StreamWriter(PipeServer)
                    Writer.AutoFlush = True
                    RunningFromAPI = True
                    ' Both lines are read for every command, although only DatabasePath uses the
                    ' parameter, so clients must always send a second line.
                    Dim Cmd As String = Reader.ReadLine()
                    Dim Parm As String = Reader.ReadLine()

                    Select Case Cmd
                        ' Accepted, but the reply stays "No Reply".
                        Case "Violation"
                        Case "TraceData"
                            If Not IsNothing(SelectedChannelTraceData) Then
                                If Not IsNothing(SelectedChannelTraceData.Traces) Then
                                    ' The scrollbar position is clamped to the last trace, so
                                    ' position 12 with 10 traces gives index 9. An empty list
                                    ' gives -1 and leaves the reply unchanged.
                                    Dim TraceIndex As Integer = Math.Min(Me.HScrollBarPreview.Value, Me.SelectedChannelTraceData.Traces.Count - 1)
                                    If TraceIndex >= 0 Then message = Me.SelectedChannelTraceData.Traces(TraceIndex)
                                End If
                            End If
                        Case "TraceStartFreq"
                            If Not IsNothing(SelectedChannelTraceData) Then
                                If Not IsNothing(SelectedChannelTraceData.StartFreq) Then
                                    Dim TraceIndex As Integer = Math.Min(Me.HScrollBarPreview.Value, Me.SelectedChannelTraceData.StartFreq.Count - 1)
                                    If TraceIndex >= 0 Then message = FormatFrequency(SelectedChannelTraceData.StartFreq(TraceIndex))
                                End If
                            End If
                        Case "TraceStopFreq"
                            If Not IsNothing(SelectedChannelTraceData) Then
                                If Not IsNothing(SelectedChannelTraceData.StopFreq) Then
                                    Dim TraceIndex As Integer = Math.Min(Me.HScrollBarPreview.Value, Me.SelectedChannelTraceData.StopFreq.Count - 1)
                                    If TraceIndex >= 0 Then message = FormatFrequency(SelectedChannelTraceData.StopFreq(TraceIndex))
                                End If
                            End If
                        Case "TraceRBW"
                            If Not IsNothing(SelectedChannelTraceData) Then
                                If Not IsNothing(SelectedChannelTraceData.RBW) Then
                                    Dim TraceIndex As Integer = Math.Min(Me.HScrollBarPreview.Value, Me.SelectedChannelTraceData.RBW.Count - 1)
                                    If TraceIndex >= 0 Then message = FormatFrequency(SelectedChannelTraceData.RBW(TraceIndex))
                                End If
                            End If
                        ' Accepts either a folder holding DBName, with or without a trailing
                        ' backslash, or a full path to a file whose name ends in DBName. The reply
                        ' is always the active path, changed or not.
                        Case "DatabasePath"
                            Dim NewDBPath As String = Parm
                            If Directory.Exists(NewDBPath) Then
                                If File.Exists(NewDBPath & DBName) OrElse File.Exists(NewDBPath & "\" & DBName) Then
                                    My.Settings.ActiveDBPath = NewDBPath
                                    LoadAllTraces(True)
                                End If
                            ElseIf File.Exists(NewDBPath) And NewDBPath.ToLower.EndsWith(DBName) Then
                                ' Only the folder is stored, never the file name.
                                My.Settings.ActiveDBPath = Path.GetDirectoryName(NewDBPath)
                                LoadAllTraces(True)
                            End If
                            message = My.Settings.ActiveDBPath
                        Case "TraceMarker"
                            message = lblTraceMarker.Text
                        Case "Exit"
                            ' The reply is still written after the shutdown call returns.
                            CloseDownMonitor()
                    End Select
                    ' Only CR+LF pairs become "|", so "a" + CR+LF + "b" becomes "a|b", while a
                    ' lone LF stays. Surrounding spaces are trimmed.
                    message = message.Replace(ControlChars.NewLine, "|").Trim
                    ' Write adds no terminator, and AutoFlush sends the reply at once. The client
                    ' reads until the server disconnects.
                    Writer.Write(message)
                    RunningFromAPI = False
                Catch IOE As IOException
                    Console.WriteLine("Inner Error: {0}", IOE.Message)
                End Try
                PipeServer.Disconnect()

            Catch e As Exception
                Console.WriteLine("Outer Error: {0}", e.Message)
                PipeServer.Close()
                PipeServer = New NamedPipeServerStream("VisionMonitorPipe", PipeDirection.InOut)
            End Try
        Loop Until StopListening
        Try
            PipeServer.Close()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' If called off the control's thread, Invoke re-runs this same method on the control's thread
    ''' and waits for it. There InvokeRequired is false, so the value is set directly.
    ''' </summary>
    Private Sub SetCheckBox(ByVal ChkBox As CheckBox, ByVal Value As Boolean)
        If ChkBox.InvokeRequired Then
            Dim d As New SetCheckBoxDelegate(AddressOf SetCheckBox)
            ChkBox.Invoke(d, New Object() {ChkBox, Value})
        Else
            ChkBox.Checked = Value
        End If
    End Sub
    Private Function GetCheckBox(ByVal ChkBox As CheckBox) As Boolean
        If ChkBox.InvokeRequired Then
            Dim d As New GetCheckBoxDelegate(AddressOf GetCheckBox)
            ' Invoke returns an Object, which is converted to Boolean on return.
            Return ChkBox.Invoke(d, New Object() {ChkBox})
        Else
            Return ChkBox.Checked
        End If
    End Function
    ''' <summary>
    ''' Same marshalling as SetCheckBox, but for a text box's Text.
    ''' </summary>
    Private Sub SetTextBox(ByVal TxtBox As TextBox, ByVal Value As String)
        If TxtBox.InvokeRequired Then
            Dim d As New SetTextBoxDelegate(AddressOf SetTextBox)
            TxtBox.Invoke(d, New Object() {TxtBox, Value})
        Else
            TxtBox.Text = Value
        End If
    End Sub

    ''' <summary>
    ''' Same marshalling as GetCheckBox. The Object from Invoke is returned as the text box's text.
    ''' </summary>
    Private Function GetTextBox(ByVal TxtBox As TextBox) As String
        If TxtBox.InvokeRequired Then
            Dim d As New GetTextBoxDelegate(AddressOf GetTextBox)
            Return TxtBox.Invoke(d, New Object() {TxtBox})
        Else
            Return TxtBox.Text
        End If
    End Function
    ''' <summary>
    ''' Same marshalling pattern, so a button can be clicked from another thread.
    ''' </summary>
    Private Sub PerformClick(ByVal bttn As Button)
        If bttn.InvokeRequired Then
            Dim d As New PerformClickDelegate(AddressOf PerformClick)
            bttn.Invoke(d, New Object() {bttn})
        Else
            bttn.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Restarting the timer on every resize event delays the redraw until resizing pauses for one
    ''' timer interval.
    ''' </summary>
    Private Sub pctrPreview_Resize(sender As Object, e As EventArgs) Handles pctrPreview.Resize
        TimerResize.Stop()
        TimerResize.Start()
    End Sub

    Private Sub TimerResize_Tick(sender As Object, e As EventArgs) Handles TimerResize.Tick
        ' The timer is disabled inside its own tick, so it fires only once per burst of resizes.
        TimerResize.Enabled = False
        If SelectedChannelTraceData.TraceCount > 0 Then
            DrawPreviewTrace(SelectedChannelTraceData, Me.HScrollBarPreview.Value)
            DrawPreviewSpectrogram(SelectedChannelTraceData)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when the scrollbar has a single position. One click starts playback and the
    ''' next click stops it. PlayTraces runs on the UI thread with DoEvents, so the second click is
    ''' handled mid-loop and sets the flag the loop checks.
    ''' </summary>
    Private Sub bttnPlayTraces_Click(sender As Object, e As EventArgs) Handles bttnPlayTraces.Click
        If Me.HScrollBarPreview.Maximum <> Me.HScrollBarPreview.Minimum Then
            StopPlayingTraces = Not StopPlayingTraces
            If StopPlayingTraces = False Then
                bttnPlayTraces.Image = ImageListStatus.Images("StopSmall")
                PlayTraces()
            Else
                bttnPlayTraces.Image = ImageListStatus.Images("PlaySmall")
            End If
        End If

    End Sub
    Private Sub PlayTraces()
        ' One event-args object is reused, and the scroll handler is called directly with each new
        ' value.
        Dim e As New ScrollEventArgs(ScrollEventType.SmallIncrement, 0)
        If Me.HScrollBarPreview.Maximum <> Me.HScrollBarPreview.Minimum Then
            ' When already at the end, playback rewinds to 0, shows that trace and pauses before
            ' stepping.
            If Me.HScrollBarPreview.Value = Me.HScrollBarPreview.Maximum Then
                Me.HScrollBarPreview.Value = 0
                e.NewValue = 0
                HScrollBarPreview_Scroll(Me, e)
                Application.DoEvents()
                Dim PauseTime As Integer
                ' The pause is 100 x 2^(-v/2) ms for speed-bar value v: 100 ms at 0, 50 ms at 2
                ' and 200 ms at -2.
                PauseTime = 100 * ((2) ^ ((0 - GTrackBar1.Value) / 2))
                System.Threading.Thread.Sleep(PauseTime)
            End If
            Do
                If Me.HScrollBarPreview.Value = Me.HScrollBarPreview.Maximum Then
                    Exit Do
                Else
                    Me.HScrollBarPreview.Value += 1
                    e.NewValue = HScrollBarPreview.Value
                    HScrollBarPreview_Scroll(Me, e)
                    Application.DoEvents()
                    ' The argument passed to Pause is 2^(-v/2) / 10, for example 0.1 at v = 0 and
                    ' 0.05 at v = 2.
                    Pause(2 ^ ((0 - GTrackBar1.Value) / 2) / 10)
                    If StopPlayingTraces Then
                        Exit Do
                    End If
                End If
            Loop
            ' Whether playback ended or was stopped, the flag and icon are reset so the next click
            ' starts playback again.
            StopPlayingTraces = True
            bttnPlayTraces.Image = ImageListStatus.Images("PlaySmall")
        End If
    End Sub

    Private Sub bttnPlayTraces_MouseEnter(sender As Object, e As EventArgs) Handles bttnPlayTraces.MouseEnter
        ' The speed bar stands beside the play button, bottoms level (Mono does not anchor a hidden control).
        Me.GTrackBar1.Top = bttnPlayTraces.Bottom - GTrackBar1.Height
        Me.GTrackBar1.Visible = True
    End Sub

    Private Sub pctrPreview_MouseEnter(sender As Object, e As EventArgs) Handles pctrPreview.MouseEnter
        Dim cursorPosition As Point = Cursor.Position
        ' The test rectangle has the speed bar's size but begins 8 px above it. It therefore
        ' covers a strip above the bar and leaves out the bar's bottom 8 px.
        Dim panelRect As Rectangle = New Rectangle(GTrackBar1.PointToScreen(New Point(0, -8)), GTrackBar1.Size)
        GTrackBar1.Visible = panelRect.Contains(cursorPosition)
    End Sub

    Private Sub cmboTraceMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmboTraceMode.SelectedIndexChanged
        ' The trace count can be edited only in a mode whose text contains "Rolling" (a
        ' case-sensitive match) and only while parameters are locked.
        updnTraceCount.Enabled = cmboTraceMode.Text.Contains("Rolling") AndAlso chkLockParams.Checked
    End Sub

End Class
