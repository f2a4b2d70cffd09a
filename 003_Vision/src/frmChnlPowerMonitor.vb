Imports System.ComponentModel
Imports System.IO
Imports System.Management
Imports System.Threading
Imports VisaNS
Imports ComponentOwl

Imports BlueOwl.Data.ListView
Imports BlueOwl.Data.XML

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmChnlPowerMonitor
    Inherits System.Windows.Forms.Form

#Region "   Class Level Declarations"

    Friend FileSaveMode As CMPSam.SaveModes = CMPSam.SaveModes.NewFile
    ''' <summary>
    ''' Int64 is needed because 5,000,000,000 is larger than the Integer maximum of 2,147,483,647.
    ''' </summary>
    Friend DiskSpaceMinimumBytes As Int64 = 5000000000
    Friend MaxFileSizeBytes As Int64 = 100000000   '100 Megabytes
    ''' <summary>
    ''' Evaluated once, when the form instance is created. The folder name is appended to the user's
    ''' Documents path with a backslash.
    ''' </summary>
    Friend OutputPath As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Rendalor Log Files"
    ''' <summary>
    ''' Index 0 is black and index 1 is opaque light gray (200, 200, 200).
    ''' </summary>
    Private EnableFontColor() As Color = {Color.Black, Color.FromArgb(255, 200, 200, 200)}
    ''' <summary>
    ''' 24 entries rising from 1 to 6: one 1, three 2s, five 3s, three 4s, eight 5s and four 6s. Any
    ''' index into this array must stay below 24.
    ''' </summary>
    Private Cols() As Integer = {1, 2, 2, 2, 3, 3, 3, 3, 3, 4, 4, 4, 5, 5, 5, 5, 5, 5, 5, 5, 6, 6, 6, 6}
    Private ColumnWidths() As Integer
    Private defaultWidths() As Integer
    ''' <summary>
    ''' Field initializers run in declaration order, so Tab3 and Tab4 build on the strings set just
    ''' above them. If Tab3 were moved above Tab2, it would read Tab2 as Nothing and end up as a
    ''' single tab.
    ''' </summary>
    Private Tab2 As String = vbTab & vbTab
    Private Tab3 As String = Tab2 & vbTab
    Private Tab4 As String = Tab3 & vbTab
    ''' <summary>
    ''' character to separate delimited fields in log file
    ''' </summary>
    ''' <remarks></remarks>
    Friend Delimiter As Char = vbTab
    Friend Trigger As CMPSam.SaveTrigger = CMPSam.SaveTrigger.FailsOnly
    Friend FileViewer As CMPSam.FileViewers = CMPSam.FileViewers.VisionFileViewer
	''' <summary>
	''' Strategies to use the sniffer ports on CMA35 instruments on the system
	''' </summary>
	''' <remarks></remarks>
	Private PortScannerStrategies() As IPortScannerStrategy
    ''' <summary>
    ''' Nothing until it is sized. Indexing it before then throws a NullReferenceException.
    ''' </summary>
    Private Sweeping() As Threading.Thread
    Private HostToFind As String = ""
    ''' <summary>
    ''' Nothing until it is sized, like Sweeping.
    ''' </summary>
    Private ChannelSets() As List(Of CMPSam.ChannelDefinition)
	Friend Save2Filename As String = ""
	Friend strFilename As String = ""
	Friend boolRunning As Boolean = False
    Private boolListChanged As Boolean = False

    ''' <summary>
    ''' Signals that list, specifically after loading, is what we want analyzed/displayed, so don't save/compare to config.xml
    ''' </summary>
    ''' <remarks></remarks>
    Friend boolReloadCPC As Boolean = True

    Friend boolSaveGPS As Boolean = True
    Private iRow As Integer
    Private iCol As Integer
    Private boolNumericEntry As Boolean = False
	Friend BoolSaveTraces As Boolean = False

	''' <summary>
	''' The number of seconds to wait between getting all CMA because the CMA that take 10 seconds to sweep 90-6000 MHz can keep up)
	''' </summary>
	''' <remarks></remarks>
	Friend AutoRunWaitPeriod As Integer = 1

	''' <summary>
	''' Starts at 0. The default FileSaveTrigger is FileSize.
	''' </summary>
	Friend FileSavePeriod As Integer = 0
    Friend FileSaveTrigger As FileSaveTriggers = FileSaveTriggers.FileSize
    ''' <summary>
    ''' Set one year before start-up, so a time-based check sees the first file as already old. For
    ''' example, on 29 February, DateSerial rolls the missing date in the previous year over to 1
    ''' March.
    ''' </summary>
    Friend LastCreateFile As Date = DateSerial(Now.Year - 1, Now.Month, Now.Day)
	''' <summary>
	''' Boolean value show if the desire is to save the RSSI chart to a separate file for streaming in real-time.
	''' </summary>
	Friend AutoSaveRSSI As Boolean = False

	''' <summary>
	''' The dBm threshold at whrich the next VHIm/s chart will be saved.
	''' </summary>
	''' <remarks></remarks>
	Friend iRSSIValue As Integer = RSSIValue.Average

	''' <summary>
	''' The imageformat to use when saving the real-time congestion chart to a separate file
	''' </summary>
	Friend AutoSaveFormat As System.Drawing.Imaging.ImageFormat = System.Drawing.Imaging.ImageFormat.Png
    ''' <summary>
    ''' the width in pixels to use when an automatic vs userclick RSSI file is saved
    ''' </summary>
    Private RSSIFileWidth As Integer = 1600
    ''' <summary>
    ''' the height in pixels to use when an automatic vs userclick RSSI file is saved
    ''' </summary>
    Private RSSIFileHeight As Integer = 800
    ''' <summary>
    ''' Nothing until it is sized. MinSweepCounts starts at 0 until sweeps are counted.
    ''' </summary>
    Private SweepCounts() As Integer
    Private MinSweepCounts As Integer = 0
    ''' <summary>
    ''' total time elapsed for the current log file run
    ''' </summary>
    Private TotalElapsed As New Stopwatch
	''' <summary>
	''' time at first/last sweep before now, for sweep counting
	''' </summary>
    Private LastSweepSecs As Long = 0
	''' <summary>
	''' Evaluated once, when the form instance is created, so the sound file is looked for beside
	''' the executable.
	''' </summary>
	Private AlarmFile As String = Application.StartupPath & "\Alarm.wav"
    Private boolPlaySound As Boolean = False
    Private boolChannelFailed As Boolean = False
    ''' <summary>
    ''' Unless SynchronizingObject is set, a System.Timers.Timer raises Elapsed on a thread-pool
    ''' thread. Any handler that touches form controls must marshal back to the UI thread.
    ''' </summary>
    Private WithEvents tmrAlarm As New System.Timers.Timer
    Private GraphHeight As Integer = 360
    Private GraphTop As Integer = 8
    Private GraphLeft As Integer = 48
    Private GraphWidth As Integer = 240
    Private ExplodedHeight As Integer
    Private ExplodedWidth As Integer
    Private boolShowExploded As Boolean = False

	'mask segments array to get each mask so that segments can look up masks by offset assigned to them
	Private MaskSegments(20) As MaskDef
	''' <summary>
	''' MaskSegments has an upper bound of 20, so it has 21 slots (0 to 20). SegmentCount starts at
	''' 0 and marks how many of those slots are in use.
	''' </summary>
	Private SegmentCount As Integer = 0

	Private boolDrawPvT As Boolean = True
    ''' <summary>
    ''' Unlike tmrAlarm, a Windows Forms timer raises Tick on the UI thread, so its handler can
    ''' touch controls directly.
    ''' </summary>
    Private WithEvents timerLicenseWarningClear As New System.Windows.Forms.Timer()
	Private WithEvents frmAdd As New frmAddMany
	Private ExitKey As Integer
	Private WithEvents prnDoc As New Printing.PrintDocument
	Private PrintIndex As Integer = 0
	Private WithEvents PvTScrollTimer As New System.Windows.Forms.Timer
#End Region   ' Class Level Declarations

    ''' <summary>
    ''' Field initializers, including the WithEvents timers, print document and frmAdd, have already
    ''' run before InitializeComponent creates the designer controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' container throws.
        Try
            ' Only runs on an explicit Dispose, not during finalization. components may be Nothing
            ' if the designer added nothing to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class
