#Region " Imports "
Imports System
Imports Hydra
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Data.SQLite
Imports VisionAPI
Imports System.Threading

Imports ComponentOwl.BetterListView
Imports ComponentOwl.BetterListView.Presets.DragDrop
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports BetterListViewExpress
Imports NMath.Core
Imports System.Security.Cryptography.X509Certificates
Imports NMath
Imports System.Text.Json
Imports System.Windows.Forms.Design
Imports System.Runtime.Remoting
Imports System.Runtime.ConstrainedExecution
Imports System.ComponentModel.Design
#End Region

#Region " frmLocator Class "
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), ComVisibleAttribute(True), System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Public Class frmLocator
    Inherits Form

#Region " Designer Components "
    ''' <summary>
    ''' Container kept by the Windows Forms designer pattern for components that must be disposed
    ''' with the form; it stays Nothing until something assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Because these controls are declared WithEvents, Handles clauses can attach to them, and
    ''' assigning a new control to one of these fields moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents statusCenterMap As ToolStripStatusLabel
    Friend WithEvents chkZoomTraces As CheckBox
    Friend WithEvents Label5 As Label
    Friend WithEvents trackbarRectangleSize As TrackBar
    Friend WithEvents pnlSweepSettings As Panel
    Friend WithEvents pnlTracking As Panel
    Friend WithEvents pnlSettingsAndControl As Panel
    Friend WithEvents Label6 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents pnlPoAMode As Panel
    Friend WithEvents Label8 As Label
    Friend WithEvents pnlRectangleSize As Panel
    Friend WithEvents comboMonitor1 As ComboBox
    Friend WithEvents chkOptions As CheckBox
    Friend WithEvents pnlHeatMapIntensity As Panel
    Friend WithEvents Label7 As Label
    Friend WithEvents trackbatHeatMapIntensity As TrackBar

#End Region

#Region " Constants "
    ''' <summary>
    ''' Win32 message number for a mouse-wheel event, fixed by Windows. A comparison against
    ''' incoming messages only matches while this stays &amp;H20A.
    ''' </summary>
    Private Const WM_MOUSEWHEEL As Integer = &H20A

#End Region


#Region " Private-Shared Variables "

#End Region

#Region " Window Variables "
    ''' <summary>
    ''' The array is Nothing until assigned, so reading its length or elements before then throws a
    ''' NullReferenceException.
    ''' </summary>
    Private Channels() As Sam.ChannelInfo
    Private LiveData1 As Sam.LiveData
    Private LiveData2 As Sam.LiveData
    Private LiveData3 As Sam.LiveData
    ''' <summary>
    ''' Single fields start at 0 until code sets them.
    ''' </summary>
    Private OffsetAngle0 As Single
    Private OffsetAngle As Single
    ''' <summary>
    ''' These four Double fields start at 0 until code sets them.
    ''' </summary>
    Private MapUX As Double
    Private MapUY As Double
    Private MapLX As Double
    Private MapLY As Double
#End Region

#Region " Graph Variables "
    ''' <summary>
    ''' Nothing until a panel is assigned, so any use must first check for Nothing.
    ''' </summary>
    Private SelectedPnl As Panel
    Private MaxY As Single
    Private MinY As Single
    ''' <summary>
    ''' Integer fields start at 0, and the two Double step fields below start at 0.0, so dividing by
    ''' either before it is set gives infinity or NaN instead of an exception.
    ''' </summary>
    Private locMinX As Integer
    Private locMinY As Integer
    Private locMaxX As Integer
    Private locMaxY As Integer
    Private locXStep As Double
    Private locYStep As Double
    Private MaxSigma As Double
    Private MinSigma As Double
#End Region

#Region " Tracking Variables "
    ''' <summary>
    ''' Declared without WithEvents, so a Handles clause cannot bind to its events; they need
    ''' AddHandler, and it is Nothing until created.
    ''' </summary>
    Private BetterList As BetterListView
    Private TrackingChannel As Integer
    Private TrackingBandF1 As Double
    Private TrackingBandF2 As Double
#End Region
End Class
#End Region
