' Stand-in for VisionAPI.RSM of the maker's VisionAPI library, the API of a remote spectrum
' monitor (a device). No such device is here: this plain stand-in keeps the settings it is given,
' reports no connection (ConnectionOK False, Ping -1, measurements -1 or empty), and when asked to
' stream audio it raises StreamingStopped (NoStreaming.NoConnection) shortly afterwards.
Imports System.Threading.Tasks

Public Class RSM

    Public Enum AudioSourceType
        AM = 0
        FM = 1
        NarrowFM = 2
    End Enum

    ''' <summary>Why streaming stopped.</summary>
    Public Enum NoStreaming
        UserStopped = 0
        NoConnection = 1
        MissingOption = 2
        StreamError = 3
    End Enum

    Public Enum BitDepth
        bits8 = 8
        bits16 = 16
        bits24 = 24
        bits32 = 32
    End Enum

    Public Enum IQ_File_Mode
        IQ = 0
        BinaryIQ_File = 1
    End Enum

    Public Enum GPSDisplayMode
        Off = 0
        Degrees = 1
        DMS = 2
    End Enum

    Public Event StreamingStopped(ByVal Why As NoStreaming)
    Public Event PlotReady(ByVal Correction As Single, ByVal MaxValue As Single)
    Public Event AMUpdate(ByVal Percent As Integer)

#Region "Settings kept as given"
    Public Property URL As String = ""
    Public Property AntennaPort As Integer = 1
    Public Property AverageCount As Integer = 1
    Public Property DisplayPoints As Integer = 551
    Public Property IQCaptureLength As Integer = 0
    Public Property OBWPercent As Integer = 99
    Public Property Preamp As Integer = 0
    Public Property YScale As Integer = 10
    Public Property AudioMute As Boolean = False
    Public Property Sweeping As Boolean = False
    Public Property AutoStreamRefLevel As Boolean = True
    Public Property CreateDensityPlots As Boolean = False
    Public Property DensityPlotsWidth As Integer = 280
    Public Property DensityPlotsHeight As Integer = 200
    Public Property FMBitDepth As Integer = 16
    Public Property Attenuation As String = ""
    Public Property BWRatio As String = ""
    Public Property CenterFrequency As String = ""
    Public Property Detection As String = ""
    Public Property FrequencySpan As String = ""
    Public Property IQBandwidth As String = ""
    Public Property RBW As String = ""
    Public Property RBWAuto As String = ""
    Public Property RBWRatio As String = ""
    Public Property ReferenceLevel As String = ""
    Public Property ReferenceLevelOffset As String = ""
    Public Property StartFrequency As String = ""
    Public Property StopFrequency As String = ""
    Public Property SweepMode As String = ""
    Public Property TraceMode As String = ""
    Public Property Units As String = ""
    Public Property VBW As String = ""
    Public Property VBWAuto As String = ""
    Public Property VBWType As String = ""
    Public Property GPSDisplay As GPSDisplayMode = GPSDisplayMode.Off
    Public Property IQBitDepth As BitDepth = BitDepth.bits16
#End Region

#Region "Read from the device (none here)"
    Public ReadOnly Property ConnectionOK As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property MeasurementStatus As Boolean
        Get
            Return False
        End Get
    End Property

    Private m_Streaming As Boolean = False
    Public ReadOnly Property Streaming As Boolean
        Get
            Return m_Streaming
        End Get
    End Property

    Public ReadOnly Property Model As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property ChannelPower As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property GPS As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property OBW As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property Options As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property ProductID As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property Version As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>The last sweep as comma-separated amplitudes; empty with no device.</summary>
    Public ReadOnly Property Trace As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property FMDeviation As String
        Get
            Return "N/A"
        End Get
    End Property

    Private m_DensityPlot As Bitmap = Nothing
    Public ReadOnly Property IQDensityPlot As Bitmap
        Get
            If m_DensityPlot Is Nothing Then m_DensityPlot = BlankPlot(Math.Max(1, DensityPlotsWidth), Math.Max(1, DensityPlotsHeight), "No IQ data")
            Return m_DensityPlot
        End Get
    End Property
#End Region

#Region "Commands"
    ''' <summary>Round trip time in ms, or -1 when the monitor does not answer.</summary>
    Public Function Ping(ByVal TimeoutMs As Integer) As Integer
        Return -1
    End Function

    ''' <summary>AM modulation in percent, or -1 on error (always, with no device).</summary>
    Public Function AMModulation(ByVal Frequency As Double, ByVal DwellSeconds As Integer) As Single
        Return -1
    End Function

    Public Function StartFMDeviation(ByVal Frequency As Double, ByVal Span As Integer) As Boolean
        Return False
    End Function

    Public Sub StopFMDeviation()
    End Sub

    Public Sub FMDeviationRestart()
    End Sub

    Public Function FMDevHistogram(ByVal BinWidth As Integer) As Integer()
        Return New Integer(39) {}
    End Function

    Public Function CaptureIQ() As Boolean
        Return False
    End Function

    ''' <summary>Asked to stream: with no monitor the stream stops at once (raised off the caller's thread).</summary>
    Public Sub PlayAudioStream(ByVal Frequency As Double, ByVal Source As AudioSourceType, ByVal Mute As Boolean)
        AudioMute = Mute
        m_Streaming = False
        Task.Delay(200).ContinueWith(Sub(t) RaiseEvent StreamingStopped(NoStreaming.NoConnection))
    End Sub

    Public Sub StopAudioStream()
        m_Streaming = False
    End Sub

    Public Sub CreatePlayBackWavFile(ByVal Path As String)
    End Sub

    Public Sub PlayIQ_AM()
    End Sub

    Public Sub PlayIQ_FM()
    End Sub

    Public Sub SaveIQ(ByVal Path As String, ByVal Mode As IQ_File_Mode)
    End Sub

    Public Sub SaveIQ_AM(ByVal Path As String)
    End Sub

    Public Sub SaveIQ_FM(ByVal Path As String)
    End Sub

    Public Sub SaveMeasurement(ByVal Path As String)
    End Sub

    Public Sub SaveSetup(ByVal Path As String)
    End Sub

    Public Sub DeleteFile(ByVal Path As String)
    End Sub

    Public Sub Preset()
    End Sub

    Public Sub Reboot()
    End Sub

    Public Sub ResetCmdPort()
    End Sub

    Public Sub TriggerSweep()
    End Sub

    ''' <summary>A picture of the last sweep (an empty graph with no device).</summary>
    Public Function SweepGraph(ByVal Width As Integer, ByVal Height As Integer) As Bitmap
        Return BlankPlot(Width, Height, "No sweep data")
    End Function

    ''' <summary>A picture of the last IQ capture (an empty plot with no device).</summary>
    Public Function IQ_Plot(ByVal Width As Integer, ByVal Height As Integer) As Bitmap
        Return BlankPlot(Width, Height, "No IQ data")
    End Function

    Private Shared Function BlankPlot(ByVal Width As Integer, ByVal Height As Integer, ByVal Text As String) As Bitmap
        Dim bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
        Using g As Graphics = Graphics.FromImage(bmp), p As New Pen(Color.FromArgb(90, Color.Gray))
            g.Clear(Color.Black)
            For i As Integer = 0 To 10
                g.DrawLine(p, i * (bmp.Width - 1) \ 10, 0, i * (bmp.Width - 1) \ 10, bmp.Height)
                g.DrawLine(p, 0, i * (bmp.Height - 1) \ 10, bmp.Width, i * (bmp.Height - 1) \ 10)
            Next
            g.DrawString(Text, SystemFonts.DefaultFont, Brushes.Silver, 4, 4)
        End Using
        Return bmp
    End Function
#End Region
End Class
