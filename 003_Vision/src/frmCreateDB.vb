' Holds the designer-side half of a form: the database settings, file paths, lists, limits and
' control fields that the form's other code relies on. The path to a SQLite database file is built
' from a connection string template with two slots, a folder and a file name. The import file path
' is fixed at construction time next to the running assembly. The constructor builds the controls,
' and Dispose releases the designer's component container before the base form is disposed.
Imports System.Data.SQLite
Imports System.Reflection
Imports System.IO
Imports System.Net.NetworkInformation
Imports System.ComponentModel
Imports ComponentOwl.BetterListView.Layout
Imports ComponentOwl.BetterListView.Styles
Imports ComponentOwl.BetterListView
Imports ComponentOwl.BetterListView.Features


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCreateDB
    Inherits System.Windows.Forms.Form

    Private ConnectionManager As New HfComm.HfConnectionManager

    ''' <summary>
    ''' The backslash between the slots means {0} takes a folder without a trailing separator and
    ''' {1} a bare file name.
    ''' </summary>
    Private ConnectionString As String = "Data Source={0}\{1};Version=3;"
    Private DBName As String = "BaseStationMonitor.db"

    Private DatabaseName As String = ""
    Private DBPath As String = ""
    ''' <summary>
    ''' VB runs field initializers in declaration order, so this must stay above DBImportFile, which
    ''' reads it.
    ''' </summary>
    Private StartUpPath As String = System.IO.Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location)
    Private DBImportFile As String = StartUpPath & "\BaseStations.lst"
    Private MonitorList() As ProbeInfo
    Private BaseStationList As New List(Of String)
    Private PortList As New List(Of String)
    Private MaskList As New List(Of String)
    Private SettingList As New List(Of String)

    ''' <summary>
    ''' These sentinel values mark a setting the user has not chosen.
    ''' </summary>
    Private Const NoUserDefinedRL As Integer = -9999
    Private Const NoUserDefineddBmStep As Integer = -1
    Private Const MinFrequency As Long = 9000L
    ''' <summary>
    ''' This value exceeds the Integer range, so both bounds are Long with the L suffix.
    ''' </summary>
    Private Const MaxFrequency As Long = 54000000000L

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is still disposed even if disposing the
        ' components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets handlers attach to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents lstOutput As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents QuickDatabasesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddRemoteSpectrumMonitorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadFromListToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadFromDatabaseToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateFromPatternToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchLocalNetworkToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddChannelsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SingleChannelOmniToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SingleChannelSectorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WiFiBandsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CaptureFromSingleRSMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaptureFromEachRSMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bttnCreateAndOpen As System.Windows.Forms.Button
    ''' <summary>
    ''' This column header is a BetterListView type, unlike lstOutput's standard ListView
    ''' ColumnHeader1.
    ''' </summary>
    Friend WithEvents bcolAttenuationLevel As ComponentOwl.BetterListView.BetterListViewColumnHeader

End Class
