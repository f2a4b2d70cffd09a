' Holds the monitor form's shared state: display modes, cursor and map options, live-trace values,
' tracking settings and time-chart layout, plus a thread object whose entry point is Pipe. The
' constructor builds the designer controls, and Dispose releases the designer container before the
' base form.
Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private PipeThread As New System.Threading.Thread(AddressOf Pipe)
    Private StopListening As Boolean = False
    Private RunningFromAPI As Boolean = False
    Private strLoadMsg As String = ""
    Private CursorMode As SpectrumCursorMode = SpectrumCursorMode.Marker
    Private MainDisplay As DisplayMode = DisplayMode.Trace
    Private SideDisplay As DisplayMode = DisplayMode.None
    Private ShutDown As Boolean = False
    Private boolLoadingDetails As Boolean = False
    Private MapIsLoaded As Boolean = False
    Private boolShowLocationOnMap As Boolean = False
    Private iTrackSmoothing As Integer = 2
    Private ZoomTraceGraph As Boolean = False
    Private boolMovingXmitterLine As Boolean = False
    Private XMitterLineY As Integer = 0
    Private boolShowXmitters As Boolean = False
    Private XmittersOnMap As XmittersToShow = XmittersToShow.Selected
    ''' <summary>
    ''' Three colours: index 0 is the system control colour, 1 a light red and 2 a pale yellow.
    ''' </summary>
    Private OffLineColors As Color() = {SystemColors.Control, Color.FromArgb(255, 168, 168), Color.FromArgb(230, 230, 120)}
    ''' <summary>
    ''' A VB array bound of 2 gives three elements, indices 0 to 2.
    ''' </summary>
    Private Bouncing(2) As Integer
    Private LiveTrace As Boolean = False
    Private LiveF1 As Double = 0
    Private LiveF2 As Double = 0
    Private LiveRF As Single = 0
    Private TraceCounter As Integer = 10
    Private MaskFile As String = ""
    Private MaskSegCount As Integer = 0
    Friend SelectedChannels As New List(Of ComponentOwl.BetterListView.BetterListViewSubItem)
    Friend CurrentTraceTime As String = ""
    ''' <summary>
    ''' X and Y start at -360 with width and height 360, so the right and bottom edges sit at 0.
    ''' </summary>
    Private MapBounds As New RectangleF(-360.0F, -360.0F, 360.0F, 360.0F)
    Private CurrentFilter As Sam.BSFilter = Sam.BSFilter.None
    Private TCTraceMode As Integer = 0
    Private BarWidth As Integer = 10
    Private TimeChartBlockSize As Integer = 8
    ''' <summary>
    ''' 96 blocks times 900 seconds per cell gives 86400 seconds, one day per row, over 30 rows.
    ''' </summary>
    Private TimeChartBlocksPerRow As Integer = 96
    Private TimeChartRows As Integer = 30
    Private TimeCellWidthInSecs As Integer = 900
    Private TimeChartColorScheme As Integer = 2
    Private lblCursor As New Label
    Private SavedLabel As New Label
    Private TrackingRestartAcquire As Boolean = True
    Private TrackingBaseStation As String = ""
    Private TrackingChannel As Integer = 1
    Private TrackingFreqMax As Long = 0
    Private TrackingFreqFirst As Long = 0
    Private TrackingFreqLast As Long = 0
    Private StopPlayingTraces As Boolean = True
    Private RunTest As Boolean = False
    Private bRunning As Boolean = False
    Private SweepLoop As Boolean = False
    Private FileCounter As Integer = 0
    ''' <summary>
    ''' Resolved once, when the form instance is constructed.
    ''' </summary>
    Private AudioStreamOutputPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Skipped when disposing is False or no container was created, so only the managed
            ' path touches components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is disposed even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
