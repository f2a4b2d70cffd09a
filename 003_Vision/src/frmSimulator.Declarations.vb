' Holds the simulator form's shared state (map, signal and data file names, a loading flag, a
' fixed array of simulator objects, the selected list index, stepping settings and two track pause
' times), along with construction and disposal of the designer components.
Partial Public Class frmSimulator
    Inherits System.Windows.Forms.Form

#Region "Variables"

    Private WindowList As New List(Of String)
    Private MapFilename As String = ""
    Private SignalFilename As String = "[None]"
    Private Filename As String = ""
    Private Loading As Boolean = True
    Private ScrollDirection As Integer = 0

    ''' <summary>
    ''' VB array bounds are upper bounds, so this gives 24 slots, indices 0 through 23.
    ''' </summary>
    Private Sims(23) As clsSimulator
    ''' <summary>
    ''' Starts at -1, below any valid index, so no entry is selected.
    ''' </summary>
    Private iSelectedList As Integer = -1
    Private boolDontShowNotice As Boolean = True

    Private MapFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Rendalor MapFiles"

    Private StepInterval As Integer = 3
    Private boolStepping As Boolean = False

    Private Track1PauseTime As Date = DateSerial(2019, 1, 1)
    Private Track2PauseTime As Date = DateSerial(2019, 1, 1)
    Dim HoldTrace As String = BaseTrace
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Inside Finally, the base Dispose still runs if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

End Class
