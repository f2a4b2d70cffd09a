' Declares the controls, Win32 menu imports and working state of the file viewer form. The fields
' cover local and remote file lists, preview and marker panels, trackbars, display-mode
' checkboxes, a live-capture timer and a menu strip. Alongside them sit a power array, marker
' values, four map values and a bitmap. Declaring the controls WithEvents lets handler methods
' attach to them with Handles clauses.
Imports VisionAPI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public Class frmFileViewer
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The first three headers are for the local file list and the next two for a second file list.
    ''' </summary>
    Private WithEvents colLocalFilename As System.Windows.Forms.ColumnHeader
    Private WithEvents colLocalSize As System.Windows.Forms.ColumnHeader
    Private WithEvents colLocalCreatedOn As System.Windows.Forms.ColumnHeader
    Private WithEvents colFilename As System.Windows.Forms.ColumnHeader
    Private WithEvents colSize As System.Windows.Forms.ColumnHeader
    Private WithEvents colCPMDescription As System.Windows.Forms.ColumnHeader
    Private WithEvents colCPMChannel As System.Windows.Forms.ColumnHeader
    Private WithEvents colCPMCenterFreq As System.Windows.Forms.ColumnHeader
    Private WithEvents pnlPreview As System.Windows.Forms.Panel
    Private WithEvents pnlMarkerTable As System.Windows.Forms.Panel
    Private WithEvents colCPMCHannelCount As System.Windows.Forms.ColumnHeader
    Private WithEvents chkShowFrame As System.Windows.Forms.CheckBox
    Private WithEvents ToolStripButtonPowerVsTime As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripButtonExportKML As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Friend controls, unlike the Private ones, can be reached by other code in the same assembly.
    ''' </summary>
    Friend WithEvents TrackBarX As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBarScaling As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBarStartAt As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBarTraceCount As System.Windows.Forms.TrackBar
    Friend WithEvents lblScaling As System.Windows.Forms.Label
    Friend WithEvents lblStartAt As System.Windows.Forms.Label
    Friend WithEvents lblTraceCount As System.Windows.Forms.Label
    ''' <summary>
    ''' Despite its label-style name this is a CheckBox, so code reads its Checked state rather than
    ''' only its Text.
    ''' </summary>
    Friend WithEvents lblDateTime As System.Windows.Forms.CheckBox
    Friend WithEvents treeRemoteFolders As System.Windows.Forms.TreeView
    Friend WithEvents bttnRefreshRemoteFileList As System.Windows.Forms.Button
    Friend WithEvents bttnCreateCPM As System.Windows.Forms.Button
    Private WithEvents chkDisplayMean As System.Windows.Forms.CheckBox
    Private WithEvents chkDisplayMaxHold As System.Windows.Forms.CheckBox
    Private WithEvents chkDisplayMinHold As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can update controls
    ''' without marshalling.
    ''' </summary>
    Private WithEvents timerLiveCapture As System.Windows.Forms.Timer
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents bttnLiveCancel As System.Windows.Forms.Button
    Friend WithEvents bttnLiveOk As System.Windows.Forms.Button
    Friend WithEvents bttnDownloadAndConvert As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblCityName As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LockRemoteFileDeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' With bRevert False this returns a handle to a modifiable copy of the window's system menu;
    ''' True restores the default menu instead.
    ''' </summary>
    Public Declare Function GetSystemMenu Lib "user32" (ByVal hwnd As IntPtr, ByVal bRevert As Boolean) As IntPtr
    ''' <summary>
    ''' The ANSI entry point is used, so lpNewItem is marshalled as an ANSI string; wIDNewItem is
    ''' the command ID later reported for the added item.
    ''' </summary>
    Public Declare Function AppendMenu Lib "user32" Alias "AppendMenuA" _
            (ByVal hMenu As IntPtr,
             ByVal wFlags As MenuFlags,
             ByVal wIDNewItem As Integer,
             ByVal lpNewItem As String) As Boolean

    ''' <summary>
    ''' Whether nPosition is read as an item position or a command ID depends on the flags passed in
    ''' wFlags; a zero result means the change failed.
    ''' </summary>
    Public Declare Function ModifyMenu Lib "user32" Alias "ModifyMenuA" _
          (ByVal hMenu As IntPtr,
           ByVal nPosition As Integer,
           ByVal wFlags As Integer,
           ByVal wIDNewItem As Integer,
           ByVal lpString As String) As Integer

    ''' <summary>
    ''' Windows sends this message when a system-menu item is chosen, with the item's command ID in
    ''' wParam.
    ''' </summary>
    Public Const WM_SYSCOMMAND As Integer = &H112

    ''' <summary>
    ''' Stays Nothing until allocated, so indexing it before then throws.
    ''' </summary>
    Dim Pwrs(,) As Single

    Dim MarkerFreq As Single
    Dim MarkerPwr As Single
    Dim DeltaFreq As Single
    ''' <summary>
    ''' These indexes are Singles, so using them to index arrays needs an explicit conversion.
    ''' </summary>
    Dim MarkerIndex As Single
    Dim DeltaIndex As Single

    ''' <summary>
    ''' These four Doubles start at 0 and are public, so any holder of the form can set them.
    ''' </summary>
    Public MapUX As Double
    Public MapUY As Double
    Public MapLX As Double
    Public MapLY As Double

    ''' <summary>
    ''' Starts as Nothing until a bitmap is assigned.
    ''' </summary>
    Dim ScreenShotImage As Bitmap


End Class
