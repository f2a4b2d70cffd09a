' Declares the main window's form class: the controls behind its navigation buttons, title bar,
' file-info panel and menus, plus one instance of each child window form, created when the wrapper
' is constructed. It also keeps state for custom window dragging and sizing, a recent-files list,
' help and product page addresses, and a progress-bar alias that other code in the assembly can
' use. The constructor builds the controls first and then sets that alias, so the alias is only
' valid once construction finishes. Dispose releases the designer's component container before
' handing off to the base form.
Imports System.ComponentModel
Imports System.Diagnostics
Imports Hydra
Imports VisionAPI
Imports FrequencyInput
Imports System.Runtime.InteropServices
Imports System.Environment
Imports System.Data.SQLite
Imports System.Management
Imports Ionic.Zip
Imports System.Text.Json
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmWrapper
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses in this partial class can attach to their
    ''' events; each one stays Nothing until InitializeComponent assigns it.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents bttnFileViewer As System.Windows.Forms.Button
    Friend WithEvents bttnChannelOccupancy As System.Windows.Forms.Button
    Friend WithEvents bttnPortScanner As System.Windows.Forms.Button
    Friend WithEvents bttnVisionLocate As System.Windows.Forms.Button
    Friend WithEvents bttnTraceMonitor As System.Windows.Forms.Button
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents bttnMaximizeApplication As System.Windows.Forms.Button
    Friend WithEvents bttnMinimizeApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents bttnCrossPole As System.Windows.Forms.Button
    Friend WithEvents pnlWrapperFileInfo As System.Windows.Forms.Panel
    Friend WithEvents lblWrapperFileSize As System.Windows.Forms.Label
    Friend WithEvents lblWrapperFileDate As System.Windows.Forms.Label
    Friend WithEvents lblWrapperFilename As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CheckOnlineForApplicationUpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutVectorSignalAnalysisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pbarWrapperProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblActiveApplication As System.Windows.Forms.Label
    Friend WithEvents lblWarningMessage As System.Windows.Forms.Label
    Friend WithEvents RecentIQFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bttnProgramHelp As System.Windows.Forms.Button
    Friend WithEvents bttnWindowScreenShot As System.Windows.Forms.Button
    Friend WithEvents SpectrumAnalyzerInformationAndSupportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSiteMasterHomepage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuGuillotineHomepage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSleepyHollowHomepage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DongleTimer As System.Windows.Forms.Timer
    Friend WithEvents bttnTDoA As System.Windows.Forms.Button
    Friend WithEvents pnlExpandFavorites As System.Windows.Forms.Panel
    Friend WithEvents pnlExpandApplications As System.Windows.Forms.Panel
    Friend WithEvents bttnDBTraceViewer As System.Windows.Forms.Button
    Friend WithEvents pnlProgressBar As System.Windows.Forms.Panel
    Friend WithEvents pnlExpandMeasurements As System.Windows.Forms.Panel

    ''' <summary>
    ''' Field initializers run before the constructor body, so every child form here exists before
    ''' InitializeComponent is called, whether or not it is ever shown.
    ''' </summary>
    Private mdiDBBrowser As frmDBBrowser = New frmDBBrowser
    Private mdiTraceMonitor As frmVisionMonitor = New frmVisionMonitor
    Private mdiVisionLocate As frmLocator = New frmLocator
    Private mdiChannelOccupancy As frmOccupancy = New frmOccupancy
    Private mdiDBTraceViewer As frmSpectrogram = New frmSpectrogram
    Private mdiPortScanner As frmChnlPowerMonitor = New frmChnlPowerMonitor
    Private mdiFileViewer As frmFileViewer = New frmFileViewer
    Private mdiCrossPole As frmCrossPole = New frmCrossPole
    Private mdiTDoA As frmTDoA = New frmTDoA
    Private mdiRadio As frmRadio = New frmRadio
    Private mdiDemodViewer As frmDemodDisplay = New frmDemodDisplay
    Private mdiDBCreator As frmCreateDB = New frmCreateDB
    Private mdiDBUtilities As frmUtilities = New frmUtilities
    Private mdiSimulator As frmSimulator = New frmSimulator
    Private mdiScripting As frmScriptRunner = New frmScriptRunner
    ''' <summary>
    ''' Friend, so other classes in the assembly can reach the wrapper's progress bar through this
    ''' field; it is Nothing until the constructor assigns it.
    ''' </summary>
    Friend mainProgressBar As ProgressBar
    ''' <summary>
    ''' Only declared here; it holds a System.Management WQL query and is never given a value in
    ''' this part of the class.
    ''' </summary>
    Dim pluggedInQuery As WqlEventQuery 'Define a query variable for event watcher

    Dim ActiveView As ViewMode = ViewMode.None
    Dim MouseMovement As MouseMovements = MouseMovements.None

    ''' <summary>
    ''' Read during field initialization, before InitializeComponent sets the form's size, so it
    ''' holds the form's default bounds until reassigned.
    ''' </summary>
    Dim FormLocation As System.Drawing.Rectangle = Me.Bounds
    Dim MouseDwnWindow As Point = New Point(0, 0)
    Dim MouseDwnScreen As Point = New Point(0, 0)
    Dim CornerSize As Integer = 16

    ''' <summary>
    ''' Typed Integer despite its prefix; -1 is the value VB gives CInt(True).
    ''' </summary>
    Private boolAdd2MRU As Integer = -1

    Private boolSyncTraces As Boolean = False

    ''' <summary>
    ''' Built once from Application.StartupPath, so it points to a Help folder next to the running
    ''' executable rather than to the current directory.
    ''' </summary>
    Dim HelpFile As String = Application.StartupPath & "\Help\Index.html"
    ''' <summary>
    ''' Product page addresses kept as plain strings for the menu's homepage items.
    ''' </summary>
    Dim RaptorURL As String = "https://www.instrumentvendor.example/products/analyzer-a"
    Dim GuillotineURL As String = "https://www.instrumentvendor.example/products/analyzer-b"
    Dim MicroRaptorURL As String = "https://www.instrumentvendor.example/products/analyzer-c"
    Dim SleepyHollowURL As String = "https://www.instrumentvendor.example/products/analyzer-d"
    Friend strLicenseKey As String = ""

    ''' <summary>
    ''' WithEvents lets the form handle events raised by the recent-database list.
    ''' </summary>
    Private WithEvents RecentDBList As New clsMRU()
    Private boolDeviceChange As Boolean = False

    ''' <summary>
    ''' All seven are Integer and start at zero; nothing in this part of the class sets them.
    ''' </summary>
    Private mdiLeft, mdiTop, mdiHeight, mdiWidth, mdiRows, mdiColumns, mdiCount As Integer


    ''' <summary>
    ''' VB array bounds are inclusive, so GPSFormat(1) holds two elements, at indexes 0 and 1.
    ''' </summary>
    Dim GPSFormat(1) As ctlMapFileViewer.GPSFormat

    ''' <summary>
    ''' WithEvents lets a Handles clause receive this timer's ticks.
    ''' </summary>
    WithEvents tmrPaint As New Timer

#Region "CursorPosition"

    ''' <summary>
    ''' Win32 ShowWindow from user32, taking a window handle and an integer show command.
    ''' </summary>
    Private Declare Function ShowWindow Lib "user32" (ByVal handle As IntPtr, ByVal nCmdShow As Integer) As Integer

#End Region

    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, because pbarWrapperProgress is Nothing until the
        ' designer code creates it.
        mainProgressBar = pbarWrapperProgress
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from the finalizer, so the managed components
            ' are not touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
