' Declares the form-level fields of a Windows Forms window: its controls and menu items, a public
' event, a thread reference, the selected channel's data, a mask array and byte-size constants.
' Each control field is declared WithEvents, so handler methods of the class can bind to that
' control's events through Handles clauses. The fields hold state shared by the class's methods;
' nothing here runs on its own. The class attributes make it visible to COM and demand full trust
' of every caller in the call stack under code access security. Because the class is Partial,
' these members merge with any other declarations of frmVisionMonitor into one type.
Imports System.IO
Imports System.IO.Ports
Imports System.Net.Sockets
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Imports VisionAPI
Imports ComponentOwl.BetterListView

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<ComVisible(True)> _
<PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets a method subscribe with a Handles clause; assigning a new instance to one of
    ''' these fields moves those subscriptions to the new object, and setting it to Nothing detaches
    ''' them.
    ''' </summary>
    Friend WithEvents Label13 As Label
    Friend WithEvents lblTracdDescription As Label
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents lblStatus As ToolStripStatusLabel
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents PreviewToolStripButton As ToolStripButton
    Friend WithEvents pctrPreview As PictureBox
    Friend WithEvents pnlPreview As Panel
    Friend WithEvents HScrollBarPreview As HScrollBar
    Friend WithEvents LiveToolStripButton As ToolStripButton
    ''' <summary>
    ''' Fully qualified because System.Threading is imported above, which would make a bare Timer
    ''' ambiguous with System.Threading.Timer; this Windows Forms timer raises Tick on the UI
    ''' thread, so its handler may touch controls directly.
    ''' </summary>
    Friend WithEvents TimerMonitor As System.Windows.Forms.Timer
    Friend WithEvents ImageListStatus As ImageList
    Friend WithEvents SourceHunterToolStripButton As ToolStripButton
    Friend WithEvents MapToolStripButton As ToolStripButton
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents SplitContainer3 As SplitContainer
    Friend WithEvents pnlSpectrogram As Panel
    Friend WithEvents pnlTimeChart As Panel
    Friend WithEvents pctrSpectrogram As PictureBox
    Friend WithEvents pctrTimeChart As PictureBox
    Friend WithEvents ToolStripTextBox1 As ToolStripTextBox
    Friend WithEvents ToolStripProgressBar1 As ToolStripProgressBar
    ''' <summary>
    ''' Thirteen column headers are declared for this list: one base station column and twelve
    ''' channel columns numbered 1 to 12.
    ''' </summary>
    Friend WithEvents blvBaseStations As ComponentOwl.BetterListView.BetterListView
    Friend WithEvents bcolBaseStation As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents bcolChannel1 As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents bcolChannel2 As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents bcolChannel3 As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents bcolChannel4 As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents bcolChannel5 As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents bcolChannel6 As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents bcolChannel7 As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents bcolChannel8 As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents bcolChannel9 As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents bcolChannel10 As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents bcolChannel11 As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents bcolChannel12 As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents radioMaxHoldTrace As RadioButton
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents radioNormalTrace As RadioButton
    Friend WithEvents radioMiniHoldTrace As RadioButton
    Friend WithEvents pnlSweepParams As Panel
    Friend WithEvents chkActive As CheckBox
    Friend WithEvents Label7 As Label
    Friend WithEvents lblLastFail As Label
    Friend WithEvents lblLastSweep As Label
    Friend WithEvents lblPassRate As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lblChannelCount As Label
    ''' <summary>
    ''' Declared WithEvents like the other controls, so its column headers below belong to this
    ''' list's handlers and layout rather than to blvBaseStations.
    ''' </summary>
    Friend WithEvents lvSignalList As BufferedListview
    Friend WithEvents colFrequency As ColumnHeader
    Friend WithEvents colBandwidth As ColumnHeader
    Friend WithEvents colOccupancy As ColumnHeader
    Friend WithEvents colChannelPower As ColumnHeader
    Friend WithEvents colAmplitude As ColumnHeader
    Friend WithEvents MapFileViewer As VisionAPI.ctlMapFileViewer
    Friend WithEvents lblFrequencyUnits As Label
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents EditToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopySelectedChannelDetailsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopySelectedMonitorDetailsAllChannelsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents PasteChannelDetailsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteChannelDetailsToEntireColumnInGroupToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteChannelDetailsToEntireColumnToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents PasteMonitorDetailsToSelectedMoniotorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteMonitorDetailsToMonitorsInGroupToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteMonitorDetailsToAllMonitorsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As ToolStripSeparator
    Friend WithEvents ViewVisionClipboardToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
    Friend WithEvents CopyBaseStationListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As ToolStripSeparator
    Friend WithEvents CopyTraceImageToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopySpectrogramImageToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyTimeChartImageToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator30 As ToolStripSeparator
    Friend WithEvents CopyTraceDataToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportTraceDataToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SetTimeFrameToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator40 As ToolStripSeparator
    Friend WithEvents ShowLocationEstimateOnMapToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents PreferredWebBrowserToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator39 As ToolStripSeparator
    Friend WithEvents UseHighContrastColorsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ReportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GenerateFailureReportToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ExportFailureReportToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents NetworkHealthCheckToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents BrowseReportArchiveToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ReportOptionsToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator41 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator43 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator44 As ToolStripSeparator
    Friend WithEvents HourToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Hours3ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Hours6ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Hours12ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DayToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Days2ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Days7ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Days14ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Days30ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Days60ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Days90ToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Text is a String, so any numeric attenuation value must be parsed from it, and empty or
    ''' non-numeric input fails that parse.
    ''' </summary>
    Friend WithEvents txtAttenuationLevel As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label10 As Label

    ''' <summary>
    ''' Raising this with RaiseEvent does nothing when no handler is attached, so raising it never
    ''' needs a null check.
    ''' </summary>
    Public Event DatabaseFileSelected As DatabaseFileSelectedEventHandler

    ''' <summary>
    ''' Controls may only be touched from the thread that created them, so code running on this
    ''' thread has to marshal any display change through Invoke or BeginInvoke. It is Nothing until
    ''' a thread is assigned.
    ''' </summary>
    Private threadUpdateTraceDisplay As Thread

    Private SelectedChannelTraceData As Sam.ChannelData

    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until assigned; check for Nothing before
    ''' reading Length or indexing it.
    ''' </summary>
    Private CurrentMask() As Sam.MaskDefinition

    'Waterfall Properties

    'Variables

#Region "Media Components"

#End Region

#Region " File size byte converstion constants "

    ''' <summary>
    ''' Binary units: GB is 1024 cubed, MB is 1024 squared, KB is 1024. For example, 5,242,880 bytes
    ''' divided by MB gives 5. GB sits just under Integer.MaxValue (2,147,483,647), so a product
    ''' such as 2 * GB overflows Integer arithmetic unless one operand is widened to Long first.
    ''' </summary>
    Private Const GB As Integer = 1073741824
    Private Const MB As Integer = 1048576
    Private Const KB As Integer = 1024

#End Region

End Class 'frmVisionMonitor
