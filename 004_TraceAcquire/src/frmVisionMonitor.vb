' Holds the designer-side fields of the monitoring form: window controls, a background thread
' bound to Pipe, archive and sweep settings with their defaults, report file paths under the
' application data folder, a sweep limits table and prebuilt message dialogs. Every field is
' initialized as the form is constructed, before New calls InitializeComponent. Dispose releases
' the designer's component container before the base form cleans up.
Imports ComponentOwl.BetterListView
Imports Hydra.Controls
Imports Microsoft.Win32
Imports Newtonsoft.Json
Imports System.ComponentModel
Imports System.Data.SQLite
Imports System.Net.Mail
Imports System.Threading
Imports TraceAcquire.ArchiveMode

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Win32 import that can move, size or reorder a window in one call; the window handle,
    ''' insert-after handle and flags are all passed as Integer values.
    ''' </summary>
    Public Declare Function SetWindowPos Lib "user32.dll" (ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DisregardBusyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lblInUseLED As System.Windows.Forms.Label
    Friend WithEvents lblOffLineLED As System.Windows.Forms.Label
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnProgramHelp As System.Windows.Forms.Button
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents bttnScheduler As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAutoArchiveLog As System.Windows.Forms.CheckBox
    Friend WithEvents lblArchiveEvery As System.Windows.Forms.Label
    Friend WithEvents lblArchiveTime As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents FlowLayoutPanelAutoArchiveSettings As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents updownAutoArchiveSizeValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents comboAutoArchiveSizeUnit As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' The thread object is created along with the form but is not started here, so starting it is
    ''' left to other code.
    ''' </summary>
    Private PipeThread As New System.Threading.Thread(AddressOf Pipe)
    Private StopListening As Boolean = False
    Private Monitors As List(Of BaseStation)

    ''' <summary>
    ''' These paths are built once per form instance from modMonitor.AppDataPath, so a later change
    ''' to that value does not move them.
    ''' </summary>
    Private StatusReport As String = modMonitor.AppDataPath & "\Status.htm"
    Private CompactLogFile As String = modMonitor.AppDataPath & "\DB_Compact_Log.txt"
    Private ArchiveLogFile As String = modMonitor.AppDataPath & "\DB_Archive_Log.txt"

    '+++++++++++++++++++++++
    'Vision Smart Sweeper
    '++++++++++++++++++++++

    Private CurrentArchiveMode As ArchiveModeEnum = ArchiveMode.ArchiveModeEnum.None
    Private NextArchive As DateTime = DateSerial(2000, 1, 1)
    ''' <summary>
    ''' The default is 1,000,000 bytes in decimal units, not 1,048,576.
    ''' </summary>
    Private AutoArchiveSize As Long = 1000000 ' 1 MB
    Private SweepPeriod As Integer = 900

    Private LoadingSettings As Boolean

    Private MaxThreads As Integer = 8
    Private MaxAllowedThreads As Integer = 32

    Private WingDing As New Font("Wingdings", 12)

    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 2880 cells, indexed 0 to 2879.
    ''' </summary>
    Dim TimeChart(2879) As TimeChartCell

    Private PortNumber As Integer = 9501

    Private boolStopCleanup As Boolean = True
    Private RunningFromAPI As Boolean = False

    Private DBVersion As Integer = 0

    Dim boolHideUI As Boolean = False

#Region " TITLE BAR "

    Dim MouseMovement As Boolean = False

    ''' <summary>
    ''' Field initializers run before InitializeComponent in New, so this captures the base form's
    ''' default bounds, not the size set by the designer.
    ''' </summary>
    Dim FormLocation As Rectangle = Me.Bounds
    Dim MouseDwnScreen As Point = New Point(0, 0)

#End Region

    ''' <summary>
    ''' Inline style block that gives every table, header and cell a 2-pixel ridge border, and pads
    ''' header and data cells 2 pixels top and bottom and 8 pixels left and right.
    ''' </summary>
    Dim cssHead As String = "<head><style>table, th, td {border: 2px ridge;} th, td {padding: 2px 8px;}</style></head>"

    ''' <summary>
    ''' Both objects are created once per form and kept for reuse, and WithEvents lets Handles
    ''' clauses in this class receive their events.
    ''' </summary>
    Private WithEvents EmailConfigDialog As New frmEmailConfig
    Private WithEvents SchedulerDialog As New DatabaseSchedulerViewModel

    ''' <summary>
    ''' Message dialogs are built once at construction and reused; of these, only the removal
    ''' confirmation is declared WithEvents.
    ''' </summary>
    Dim noEmailDialog = New Dialog("There are no email addresses in the Notifications list. Nothing to do.", MessageBoxIcon.Information, "Vision Acquire")
    Dim noEmailSelectedDialog = New Dialog("You must select an email address from the Notifications list to send a direct email.", MessageBoxIcon.Information, "Vision Acquire")
    Private WithEvents removeSelectedEmailDialog As New Dialog("Remove the selected email addresses from the Notifications list?", MessageBoxIcon.Question, "Vision Acquire")
    Dim settingsSaveErrorDialog = New Dialog($"There was an error saving the current settings.{ControlChars.CrLf}Some settings will not be updated.", MessageBoxIcon.Error, "Vision Acquire")
    Dim statusReportErrorDialog = New Dialog($"Could not create the database status report.{ControlChars.CrLf}{ControlChars.CrLf}The Application Data folder is missing, or you do not have permission to write to it.", MessageBoxIcon.Error, "Vision Acquire")

    ''' <summary>
    ''' Fourteen rows of three values each, with the rows ordered by an ascending first value from 1
    ''' to 3000000. Several values exceed the Integer range, so the array has to be Long.
    ''' </summary>
    Private SweepLimits(,) As Long = New Long(,) _
                                    {
                                        {1, 0, 10000},
                                        {3, 0, 30000},
                                        {10, 40000, 100000},
                                        {30, 379000, 1200000},
                                        {100, 2250000, 10000000},
                                        {300, 28500000, 45500000},
                                        {1000, 225000000, 270000000},
                                        {3000, 2854000000, 1000000000},
                                        {10000, 6000000000, 4350000000},
                                        {30000, 6000000000, 17450000000},
                                        {100000, 6000000000, 56000000000},
                                        {300000, 6000000000, 56000000000},
                                        {1000000, 6000000000, 56000000000},
                                        {3000000, 6000000000, 56000000000}
                                    }

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form's disposal still runs even if disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose call, when disposing is True,
            ' and not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
