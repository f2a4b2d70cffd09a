' Holds the form's shared enums and delegate signatures, along with handlers for the Edit and
' Settings menus and for exporting a trace to a file. Each time the Edit menu opens, its copy,
' paste and export items are enabled or disabled from the current channel and monitor selection
' and from the two MyClipboard slots. The export takes the trace picked by HScrollBarPreview and
' writes it as SPA text with a setup header, a fixed marker block and one line per data point. The
' checksum is filled in last. The Settings menu mirrors two display flags as check marks, and
' moving SplitContainer3 calls UpdateGraphs.
Imports System.IO.Ports
Imports System.Threading
Imports System.Globalization
Imports System.IO
Imports Vision.Sam
Imports BetterListViewExpress
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Windows.Forms.DataVisualization.Charting
Imports VisionAPI

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form


    Public Enum OffLineModes
        Online
        Offline
        Busy
    End Enum


    ''' <summary>
    ''' The values are set explicitly and are not consecutive: None 0, Selected 1, Span -2, All 3,
    ''' so converting Span to Integer gives -2, not 2.
    ''' </summary>
    Public Enum XmittersToShow
        None = 0
        Selected = 1
        Span = -2
        All = 3
    End Enum


    Public Enum DisplayMode
        None
        Trace
        Map
        Live
        SignalID
    End Enum

    ''' <summary>
    ''' Each member's value equals the number in its name, so converting OCCBW25 to Integer gives 25
    ''' and Marker gives 0; the values are not consecutive.
    ''' </summary>
    Public Enum SpectrumCursorMode
        Marker = 0
        OCCBW3 = 3
        OCCBW6 = 6
        OCCBW9 = 9
        OCCBW12 = 12
        OCCBW16 = 16
        OCCBW20 = 20
        OCCBW25 = 25
        OCCBW30 = 30
        OCCBW40 = 40
        OCCBW50 = 50
        OCCBW60 = 60
    End Enum

    ''' <summary>
    ''' These only fix callback signatures for reading or setting controls, labels, the cursor and
    ''' progress; nothing in this file invokes them, and several take their control ByRef.
    ''' </summary>
    Public Delegate Sub DatabaseFileSelectedEventHandler(ByVal Filename As String, ByVal ShowMonitor As Boolean)
    Private Delegate Sub EndProgramDelegate()
    Public Delegate Function GetTextBoxDelegate(ByVal txtBox As TextBox) As String
    Public Delegate Sub SetTextBoxDelegate(ByVal txtBox As TextBox, ByVal Value As String)
    Public Delegate Function GetCheckBoxDelegate(ByVal ChkBox As CheckBox) As Boolean
    Public Delegate Sub SetCheckBoxDelegate(ByVal ChkBox As CheckBox, ByVal Value As Boolean)
    Public Delegate Function GetMonitorToolbarEnable() As Boolean
    Public Delegate Sub SetMonitorToolbarEnable(ByVal Value As Boolean)
    Public Delegate Sub SetMonitorMonitorListEnable(ByVal Value As Boolean)
    Public Delegate Sub SetMonitorLockEnabled(ByVal Value As Boolean)
    Public Delegate Sub SetMonitorProgress(ByVal Value As Integer)
    Public Delegate Sub SetMonitorLabel(ByRef lbl As Label, ByVal Value As String, ByVal Clr As Color)
    Public Delegate Sub SetMonitorToolstripLabel(ByRef lbl As ToolStripStatusLabel, ByVal Value As String, ByVal BackClr As Color, ByVal ForrClr As Color)
    Public Delegate Function GetMonitorToolstripLabel(ByRef lbl As ToolStripStatusLabel) As String
    Public Delegate Sub SaveToolstripLabelDelegate(ByVal lbl As ToolStripStatusLabel)
    Public Delegate Sub RestoreToolstripLabelDelegate(ByRef lbl As ToolStripStatusLabel)
    Public Delegate Sub SetMonitorCursor(ByVal Value As System.Windows.Forms.Cursor)
    Public Delegate Function GetMonitorCursor() As System.Windows.Forms.Cursor
    Public Delegate Function TracksToStringDelegate() As String
    Public Delegate Function GetFreqList() As PointD()
    Public Delegate Sub SetMarkerColorOnMap(ByVal Index As Integer, ByVal ColorIndex As Integer)
    Public Delegate Sub LoadTracesDelegate(ByVal bool As Boolean)
    Public Delegate Sub CreateMasksDelegate(ByVal Live As Boolean, ByVal Count As Integer, ByVal Offset As Integer, ByVal pb As ProgressBar)

    Private Delegate Sub DisableToolStripDelegate()
    Private Delegate Sub EnableToolstripDelegate()
    Private Delegate Sub UpdateProgressDelegate(ByVal msg As String)
    Public Delegate Sub LabelVisibleDelegate(ByRef lblLabel As Label, ByVal Visible As Boolean, ByVal Text As String)
    Public Delegate Sub PerformClickDelegate(ByVal bttn As Button)
    Public Delegate Sub HideMonitorDelegate(ByVal HideUI As Boolean)

#Region "RX Monitor"

#End Region

    ''' <summary>
    ''' Does nothing unless the selected channel has traces and the user confirms the dialog. The
    ''' text is built in a fixed order (header, setup, markers, data, trailer), and the checksum
    ''' placeholder is replaced only once the text is complete.
    ''' </summary>
    Private Sub ExportTraceDataToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportTraceDataToolStripMenuItem.Click
        'Export
        If SelectedChannelTraceData.TraceCount > 0 Then
            Dim SFD As New SaveFileDialog
            SFD.AddExtension = True
            SFD.CheckPathExists = True

            ' Only the .spa filter is offered; AddExtension appends it when a name is typed
            ' without one, and OverwritePrompt asks before an existing file is replaced.
            SFD.Filter = "SPA files (*.spa)|*.spa"
            SFD.FilterIndex = 1
            SFD.OverwritePrompt = True
            If SFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The preview scroll position selects the trace and is clamped to
                ' 0..Traces.Count-1, so a scroll value of 12 with 10 traces exports trace 9.
                Dim intTrace As Integer = HScrollBarPreview.Value
                Dim SPA As String
                If intTrace >= SelectedChannelTraceData.Traces.Count Then intTrace = SelectedChannelTraceData.Traces.Count - 1
                If intTrace < 0 Then intTrace = 0
                ' The trace is one comma-separated string of levels, and each field becomes one
                ' data point.
                Dim s As String() = SelectedChannelTraceData.Traces(intTrace).Split(","c)
                ' Dividing by MHz gives the unit written after each point, e.g. start 100 and stop
                ' 110 give CENTER_FREQ 105 and SPAN 10.
                Dim StartFreq As Double = SelectedChannelTraceData.StartFreq(intTrace) / MHz
                Dim StopFreq As Double = SelectedChannelTraceData.StopFreq(intTrace) / MHz

                Dim CenterFreq As Double = (StopFreq + StartFreq) / 2
                Dim Span As Double = StopFreq - StartFreq

                Dim t As Single = 0
                ' CHECKSUM starts as a ten-zero placeholder that is swapped for the computed value
                ' after the whole text is built.
                SPA = "<ANRITSU>" & vbNewLine
                SPA += "CHECKSUM=0000000000" & vbNewLine & vbNewLine
                SPA += "# Begin SPA Setup" & vbNewLine
                SPA += "<APP_SETUP>" & vbNewLine & vbNewLine & "VERSION=2" & vbNewLine & vbNewLine

                SPA += "# Begin TRACE A Setup" & vbNewLine
                SPA += "MEASUREMENT=0.000000" & vbNewLine
                ' Every number is written with cinv and F6, giving six decimals whose separator
                ' does not follow the ci culture used for parsing.
                SPA += "CENTER_FREQ=" & CenterFreq.ToString("F6", cinv) & vbNewLine
                SPA += "SPAN=" & Span.ToString("F6", cinv) & vbNewLine
                SPA += "START_FREQ=" & StartFreq.ToString("F6", cinv) & vbNewLine
                SPA += "STOP_FREQ=" & StopFreq.ToString("F6", cinv) & vbNewLine
                SPA += "REFERENCE_LEVEL=" & SelectedChannelTraceData.RefLevel(intTrace).ToString("F6", cinv) & vbNewLine
                SPA += "SCALE=10.000000" & vbNewLine
                SPA += "MARKER_STYLE = 1.0" & vbNewLine & "MARKER_TABLE = 1.0" & vbNewLine
                ' This counts every comma field, including any that later fail to parse and are
                ' left out of the data lines.
                SPA += "UI_DATA_POINTS=" & s.Length.ToString("F0", cinv) & vbNewLine & vbNewLine
                SPA += "# Setup Done" & vbNewLine


                ' The marker block is constant and independent of the trace: seven markers 0 to 6,
                ' all with POINT -1 and zero frequency and magnitude; only FLAGS and REF_TO vary
                ' between them.
                SPA += "# Begin SPA Marker" & vbNewLine

                SPA += "<APP_CONFIG>" & vbNewLine
                SPA += "MKR_SPA_FREQN0=0.000000" & vbNewLine
                SPA += "MKR_SPA_FREQM0=0.000000" & vbNewLine
                SPA += "MKR_SPA_POINT0=-1" & vbNewLine
                SPA += "MKR_SPA_MAGNT0=0.000000" & vbNewLine
                SPA += "MKR_SPA_PRCNT0=4.700000" & vbNewLine
                SPA += "MKR_SPA_FLAGS0=16" & vbNewLine
                SPA += "MKR_SPA_TRACE0=0" & vbNewLine
                SPA += "MKR_SPA_REF_TO0=0" & vbNewLine
                SPA += "MKR_SPA_FREQN1=0.000000" & vbNewLine
                SPA += "MKR_SPA_FREQM1=0.000000" & vbNewLine
                SPA += "MKR_SPA_POINT1=-1" & vbNewLine
                SPA += "MKR_SPA_MAGNT1=0.000000" & vbNewLine
                SPA += "MKR_SPA_PRCNT1=4.700000" & vbNewLine
                SPA += "MKR_SPA_FLAGS1=18" & vbNewLine
                SPA += "MKR_SPA_TRACE1=0" & vbNewLine
                SPA += "MKR_SPA_REF_TO1=0" & vbNewLine
                SPA += "MKR_SPA_FREQN2=0.000000" & vbNewLine
                SPA += "MKR_SPA_FREQM2=0.000000" & vbNewLine
                SPA += "MKR_SPA_POINT2=-1" & vbNewLine
                SPA += "MKR_SPA_MAGNT2=0.000000" & vbNewLine
                SPA += "MKR_SPA_PRCNT2=4.700000" & vbNewLine
                SPA += "MKR_SPA_FLAGS2=16" & vbNewLine
                SPA += "MKR_SPA_TRACE2=0" & vbNewLine
                SPA += "MKR_SPA_REF_TO2=0" & vbNewLine
                SPA += "MKR_SPA_FREQN3=0.000000" & vbNewLine
                SPA += "MKR_SPA_FREQM3=0.000000" & vbNewLine
                SPA += "MKR_SPA_POINT3=-1" & vbNewLine
                SPA += "MKR_SPA_MAGNT3=0.000000" & vbNewLine
                SPA += "MKR_SPA_PRCNT3=4.700000" & vbNewLine
                SPA += "MKR_SPA_FLAGS3=18" & vbNewLine
                SPA += "MKR_SPA_TRACE3=0" & vbNewLine
                SPA += "MKR_SPA_REF_TO3=2" & vbNewLine
                SPA += "MKR_SPA_FREQN4=0.000000" & vbNewLine
                SPA += "MKR_SPA_FREQM4=0.000000" & vbNewLine
                SPA += "MKR_SPA_POINT4=-1" & vbNewLine
                SPA += "MKR_SPA_MAGNT4=0.000000" & vbNewLine
                SPA += "MKR_SPA_PRCNT4=4.700000" & vbNewLine
                SPA += "MKR_SPA_FLAGS4=16" & vbNewLine
                SPA += "MKR_SPA_TRACE4=0" & vbNewLine
                SPA += "MKR_SPA_REF_TO4=0" & vbNewLine
                SPA += "MKR_SPA_FREQN5=0.000000" & vbNewLine
                SPA += "MKR_SPA_FREQM5=0.000000" & vbNewLine
                SPA += "MKR_SPA_POINT5=-1" & vbNewLine
                SPA += "MKR_SPA_MAGNT5=0.000000" & vbNewLine
                SPA += "MKR_SPA_PRCNT5=4.700000" & vbNewLine
                SPA += "MKR_SPA_FLAGS5=18" & vbNewLine
                SPA += "MKR_SPA_TRACE5=0" & vbNewLine
                SPA += "MKR_SPA_REF_TO5=4" & vbNewLine
                SPA += "MKR_SPA_FREQN6=0.000000" & vbNewLine
                SPA += "MKR_SPA_FREQM6=0.000000" & vbNewLine
                SPA += "MKR_SPA_POINT6=-1" & vbNewLine
                SPA += "MKR_SPA_MAGNT6=0.000000" & vbNewLine
                SPA += "MKR_SPA_PRCNT6=4.700000" & vbNewLine
                SPA += "MKR_SPA_FLAGS6=16" & vbNewLine
                SPA += "MKR_SPA_TRACE6=0" & vbNewLine
                SPA += "MKR_SPA_REF_TO6=0" & vbNewLine & vbNewLine

                SPA += "# SPA Marker Done" & vbNewLine & vbNewLine
                SPA += "# Begin SPA Data" & vbNewLine
                SPA += "<APP_DATA>" & vbNewLine & vbNewLine
                SPA += "# Begin Trace A Data" & vbNewLine

                ' Fields that fail TryParse are skipped, which leaves gaps in the P_ numbering.
                ' Frequencies are spaced evenly from start to stop: with start 100, stop 110 and
                ' 11 fields, point 5 is 100 + 5 * 10 / 10 = 105.000000 MHz.
                For I As Integer = 0 To s.Length - 1
                    If Single.TryParse(s(I), NumberStyles.Any, ci, t) Then
                        SPA += "P_" & I.ToString("F0") & "=" & t.ToString("F6", cinv) & " , " & (StartFreq + I * ((StopFreq - StartFreq) / (s.Length - 1))).ToString("F6", cinv) & " MHz" & vbNewLine
                    End If
                Next

                ' Strips double-quote characters from everything built so far; the trailer lines
                ' are appended afterwards.
                SPA = SPA.Replace(ChrW(&H22), "")
                SPA += vbNewLine & "# Data Done" & vbNewLine
                SPA += vbNewLine & "# End SPA Data" & vbNewLine
                SPA += vbNewLine & "<APP_DATA_END>" & vbNewLine

                ' CalcChecksum is computed over the finished text while the ten-zero placeholder
                ' is still in it.
                SPA = SPA.Replace("0000000000", CalcChecksum(SPA))
                ' Replaces any existing file at that path with the complete text.
                File.WriteAllText(SFD.FileName, SPA)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on every opening, so enable states are recomputed from the selection and clipboard as
    ''' they are at that moment.
    ''' </summary>
    Private Sub EditToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.DropDownOpening
        Dim ChannelSelected As Boolean = Not IsNothing(ActiveSubitem)
        ' Monitor commands need exactly one selected base-station row; none or several disable
        ' them.
        Dim MonitorSelected As Boolean = blvBaseStations.SelectedItems.Count = 1
        Dim ChannelIsInClipboard As Boolean = ClipboardChannelIsStored()
        Dim ClipboardHasChannels As Boolean = ClipboardMonitorChannelCount() > 0
        CopySelectedChannelDetailsToolStripMenuItem.Enabled = ChannelSelected
        CopySelectedMonitorDetailsAllChannelsToolStripMenuItem.Enabled = MonitorSelected


        ' The nested Ifs work as an AND: channel details (slot 0) must exist, a channel must be
        ' selected, and a channel must be stored.
        PasteChannelDetailsToolStripMenuItem.Enabled = If(IsNothing(MyClipboard(0)), False, If(Not ChannelSelected, False, ChannelIsInClipboard))

        ' Pasting to a column within a group has the same conditions as single-channel paste, and
        ' additionally needs the list to have at least one group.
        PasteChannelDetailsToEntireColumnInGroupToolStripMenuItem.Enabled = If(IsNothing(MyClipboard(0)), False, If(Not ChannelSelected, False, If(ChannelIsInClipboard, blvBaseStations.Groups.Count > 0, False)))


        ' Pasting to an entire column needs only a stored channel and a selected channel, not a
        ' group.
        PasteChannelDetailsToEntireColumnToolStripMenuItem.Enabled = If(IsNothing(MyClipboard(0)), False, If(Not ChannelSelected, False, ChannelIsInClipboard))

        ' Paste Monitor Details
        PasteMonitorDetailsToSelectedMoniotorToolStripMenuItem.Enabled = If(IsNothing(MyClipboard(1)), False, If(Not MonitorSelected, False, ClipboardHasChannels))

        ' Monitor pastes read slot 1 of MyClipboard and need at least one stored channel; this
        ' group variant also needs one selected monitor and at least one group.
        PasteMonitorDetailsToMonitorsInGroupToolStripMenuItem.Enabled = If(IsNothing(MyClipboard(1)), False, If(Not MonitorSelected, False, If(ClipboardHasChannels, blvBaseStations.Groups.Count > 0, False)))

        ' Pasting to all monitors needs no selection, only slot 1 and stored channels.
        PasteMonitorDetailsToAllMonitorsToolStripMenuItem.Enabled = If(IsNothing(MyClipboard(1)), False, ClipboardHasChannels)

        ' Copy and export depend only on a selected channel; the export handler still checks that
        ' traces exist.
        CopyTraceDataToolStripMenuItem.Enabled = ChannelSelected
        ExportTraceDataToolStripMenuItem.Enabled = ChannelSelected

    End Sub

#Region "Settings"

    ''' <summary>
    ''' The check marks are read from the flags each time the menu opens, so they show the current
    ''' values whatever changed them.
    ''' </summary>
    Private Sub SettingsToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem.DropDownOpening
        ShowLocationEstimateOnMapToolStripMenuItem1.Checked = boolShowLocationOnMap
        UseHighContrastColorsToolStripMenuItem.Checked = HighContrastColors

    End Sub


    ''' <summary>
    ''' The graphs are recomputed after every splitter move.
    ''' </summary>
    Private Sub SplitContainer3_SplitterMoved(ByVal sender As System.Object, ByVal e As SplitterEventArgs) Handles SplitContainer3.SplitterMoved
        UpdateGraphs()
    End Sub

#End Region

End Class
