' Declares the shared state of the file viewer form: the map folder path, the embedded map viewer
' control, the remote-delete lock, the trace and plot bounds, the frequency range, the playback
' flags and the 3D mouse tracking. The constructor only builds the designer controls, and Dispose
' releases the designer's components before the base form.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Collections.Generic
Imports VB = Microsoft.VisualBasic
Imports System.IO.File
Imports VisionAPI


Partial Public Class frmFileViewer
    Inherits Form


    Dim MapFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Anritsu MapFiles"

    Friend WithEvents MyMaps As New ctlMapFileViewer

    Dim boolLockRemoteDelete As Boolean = False
    Dim strDeleteRemotePassword As String = ""

    ''' <summary>
    ''' Index 0 is January; each name is padded with a space on both sides.
    ''' </summary>
    Dim Months() As String = {" Jan ", " Feb ", " Mar ", " Apr ", " May ", " Jun ", " Jul ", " Aug ", " Sep ", " Oct ", " Nov ", " Dec "}
    Dim Filename As String = ""
    Dim bitmap3D As New Bitmap(1, 1)
    Dim map As New Bitmap(28, 127)
    Dim MaxPwr As Single = 0.0!
    Dim MinPwr As Single = -120.0!
    ''' <summary>
    ''' Field initializers run in order, so bitmap3D already exists here: MinX starts at 1 and MaxX
    ''' at 0.
    ''' </summary>
    Dim MinX As Integer = bitmap3D.Width
    Dim MaxX As Integer = 0
    Dim MinY As Integer = bitmap3D.Height
    Dim MaxY As Integer = 0
    Dim PCount As Integer = 550
    Dim TraceCount As Integer = 0
    Dim TraceTime As Integer = 0
    Dim iTraceMarker As Integer = 1
    Dim iFreqMarker As Integer = 100
    ''' <summary>
    ''' 741 * 1000000 = 741000000 and 761000000 both fit in Integer arithmetic before widening to
    ''' Long.
    ''' </summary>
    Dim Freq1 As Long = 741 * 1000000
    Dim Freq2 As Long = 761 * 1000000
    Dim PeakArray As New List(Of Integer)

    Dim DontZoom As Boolean = False

    Dim ThreeDX As Single = 0.0!
    Dim ThreeDY As Single = 0.0!
    Dim ThreeDZ As Single = 0.0!

    Public MapRect As New Rectangle(0, 0, 100, 100)

    Private WithEvents newform As New TheForm

    Dim PvTMarker As Integer = -1
    Dim PvTDeltaMarker As Integer = -1
    Dim PlayTraces_Playing As Boolean = False
    Dim PlayTraces_StopIt As Boolean = False
    Dim PlayTraces_Dwell As Single = 0.1

    Dim LoadingSettings As Boolean = False
    Dim InDrawTraces As Boolean = False

    Dim CPM_CoverageMappingList As String = ""
    Dim CoverageMappingMsgFlag As Boolean = False

    Dim MouseDown3D As Boolean = False
    Dim MouseX3D As Integer = 0
    Dim MouseY3D As Integer = 0

    Dim Freqs As New List(Of ChannelBand)

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if components.Dispose throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

End Class
