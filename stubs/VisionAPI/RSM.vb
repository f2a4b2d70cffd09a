' Stand-in for VisionAPI.RSM of the maker's VisionAPI library: the client of a remote spectrum
' monitor at URL ("host" or "host:port"), written from the calls Vision makes. It speaks SCPI to the
' monitor through HfComm's HfConnectionManager, with the commands Vision's own simulator answers.
' Each monitor setting is written to the monitor when set and read back from it when read. Ping
' times a *IDN? round trip; ConnectionOK, Model, ProductID (serial) and Version come from *IDN?,
' Options from :SYSTem:OPTions?, GPS from FETCh:GPS?. Trace and TriggerSweep read a sweep (TRACe?),
' which SweepGraph draws and OBW is worked out from; ChannelPower is the monitor's own
' :FETCh:CHPower:CHPower?. CaptureIQ reads one TRAC:IQ:DATA? block (GPS text, then 8-byte sets of
' two 16-bit I and two 16-bit Q samples); IQ_Plot, IQDensityPlot, SaveIQ*, AMModulation and the FM
' deviation with its histogram are computed from those samples. The sample rate is the monitor's
' for its IQ bandwidth. No sound device is here: audio streaming (which stops at once with
' NoStreaming.NoConnection), PlayIQ_AM/FM and CreatePlayBackWavFile stay plain stand-ins, as do the
' settings the monitor has no command for (AudioMute, YScale, GPSDisplay, the streaming options)
' and Reboot.
Imports System.Globalization
Imports System.IO
Imports System.Numerics
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports System.Threading.Tasks
Imports MathNet.Numerics.IntegralTransforms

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

    Private ReadOnly Connections As New HfComm.HfConnectionManager
    Private ReadOnly Gate As New Object
    Private Shared ReadOnly inv As CultureInfo = CultureInfo.InvariantCulture

    ''' <summary>The SCPI header of each setting; a read sends it with "?".</summary>
    Private Shared ReadOnly Headers As New Dictionary(Of String, String) From {
        {"Attenuation", ":SENSe:POWer:RF:ATTenuation"}, {"AverageCount", ":SENSe:AVERage:COUNt"},
        {"BWRatio", ":SENSe:BANDwidth:VIDeo:RATio"}, {"CenterFrequency", ":SENSe:FREQuency:CENTer"},
        {"Detection", ":SENSe:DETector"}, {"DisplayPoints", ":DISPlay:POINtcount"},
        {"FrequencySpan", ":SENSe:FREQuency:SPAN"}, {"IQBandwidth", ":IQ:BANDwidth"}, {"IQBitDepth", ":IQ:BITS"},
        {"IQCaptureLength", ":IQ:LENgth"}, {"OBWPercent", ":SENSe:OBW:PERcent"},
        {"Preamp", ":SENSe:POWer:RF:GAIN:STATe"}, {"RBW", ":SENSe:BANDwidth:RESolution"},
        {"RBWAuto", ":SENSe:BANDwidth:AUTO"}, {"RBWRatio", ":SENSe:BANDwidth:RATio"},
        {"ReferenceLevel", ":DISPlay:WINDow:TRACe:Y:SCALe:RLEVel"},
        {"ReferenceLevelOffset", ":DISPlay:WINDow:TRACe:Y:SCALe:RLEVel:OFFSet"},
        {"StartFrequency", ":SENSe:FREQuency:STARt"}, {"StopFrequency", ":SENSe:FREQuency:STOP"},
        {"SweepMode", ":SWEep:MODE"}, {"Sweeping", ":INITiate:CONTinuous"}, {"TraceMode", ":SENSe:AVERage:TYPE"},
        {"Units", ":UNIT:POWer"}, {"VBW", ":SENSe:BANDwidth:VIDeo"}, {"VBWAuto", ":SENSe:BANDwidth:VIDeo:AUTO"},
        {"VBWType", ":SENSe:BANDwidth:VIDeo:TYPE"}}

    ''' <summary>The monitor's IQ sample rates, and the bandwidths from which each next one is used.</summary>
    Private Shared ReadOnly Rates() As Double = {19062.5, 38125, 95312.5, 190625, 381250, 953125, 1906250, 3812500, 9531250, 19062500, 25416667}
    Private Shared ReadOnly RateFrom() As Double = {15000, 30000, 90000, 200000, 300000, 800000, 1500000, 3000000, 8000000, 15000000}

#Region "Talking to the monitor"
    ''' <summary>
    ''' Sends one command; a query (with "?") returns the reply without its line end, "" when the
    ''' monitor does not answer. Address is URL unless given.
    ''' </summary>
    Private Function Scpi(ByVal Cmd As String, Optional ByVal TimeoutMs As Integer = 5000, Optional ByVal Address As String = Nothing) As String
        Address = If(Address, URL)
        If String.IsNullOrEmpty(Address) Then Return ""
        Try
            SyncLock Gate
                Return Connections.GetConnection(Address).DequeueResponse(Cmd, TimeoutMs).Trim
            End SyncLock
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>A query's reply; a definite-length block ("#111": 1 digit of length, then "1") without its header.</summary>
    Private Function Answer(ByVal Query As String) As String
        Dim r As String = Scpi(Query)
        If r.StartsWith("#") AndAlso r.Length > 2 Then r = r.Substring(2 + Val(r(1)))
        Return r
    End Function

    Private Function Read(<CallerMemberName> Optional ByVal Name As String = "") As String
        Return Answer(Headers(Name) & "?")
    End Function

    Private Sub Write(ByVal Value As Object, <CallerMemberName> Optional ByVal Name As String = "")
        Scpi(Headers(Name) & " " & Convert.ToString(Value, inv))
    End Sub

    Private Function Idn(ByVal Field As Integer) As String
        Dim f() As String = Scpi("*IDN?").Split(","c)
        Return If(f.Length > Field, f(Field).Trim, "")
    End Function

    ''' <summary>"98.5 MHz", "280 khz" or "98500000" in Hz; 0 for no reply ("").</summary>
    Private Shared Function Hz(ByVal Text As String) As Double
        If Text.Trim = "" Then Return 0
        Dim t() As String = (Text & " hz").Trim.ToLower.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Return Val(t(0)) * If(t(1) = "ghz", 1000000000.0, If(t(1) = "mhz", 1000000.0, If(t(1) = "khz", 1000.0, 1.0)))
    End Function
#End Region

#Region "Settings written to the monitor and read back"
    Public Property URL As String = ""

    Public Property AntennaPort As Integer
        Get
            Return CInt(Val(Answer(":ROUTe:INPut:CLOSe:STATe?")))
        End Get
        Set(value As Integer)
            Scpi(":ROUTe:INPut:CLOSe " & value.ToString(inv))
        End Set
    End Property

    Public Property AverageCount As Integer
        Get
            Return CInt(Val(Read()))
        End Get
        Set(value As Integer)
            Write(value)
        End Set
    End Property

    Public Property DisplayPoints As Integer
        Get
            Return CInt(Val(Read()))
        End Get
        Set(value As Integer)
            Write(value)
        End Set
    End Property

    ''' <summary>Milliseconds.</summary>
    Public Property IQCaptureLength As Integer
        Get
            Return CInt(Val(Read()))
        End Get
        Set(value As Integer)
            Write(value)
        End Set
    End Property

    Public Property OBWPercent As Integer
        Get
            Return CInt(Val(Read()))
        End Get
        Set(value As Integer)
            Write(value)
        End Set
    End Property

    Public Property Preamp As Integer
        Get
            Return CInt(Val(Read()))
        End Get
        Set(value As Integer)
            Write(value)
        End Set
    End Property

    Public Property IQBitDepth As BitDepth
        Get
            Return CType(CInt(Val(Read())), BitDepth)
        End Get
        Set(value As BitDepth)
            Write(CInt(value))
        End Set
    End Property

    ''' <summary>Continuous sweeping (ON) or single sweeps (OFF).</summary>
    Public Property Sweeping As Boolean
        Get
            Dim r As String = Read().ToUpper
            Return r = "ON" OrElse r = "1"
        End Get
        Set(value As Boolean)
            Write(If(value, "ON", "OFF"))
        End Set
    End Property

    Public Property Attenuation As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property BWRatio As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    ''' <summary>Set as "98.5 MHz" (or Hz); read back in Hz as the monitor gives it.</summary>
    Public Property CenterFrequency As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property Detection As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property FrequencySpan As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property IQBandwidth As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property RBW As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property RBWAuto As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property RBWRatio As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property ReferenceLevel As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property ReferenceLevelOffset As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property StartFrequency As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property StopFrequency As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property SweepMode As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property TraceMode As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property Units As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property VBW As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property VBWAuto As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property

    Public Property VBWType As String
        Get
            Return Read()
        End Get
        Set(value As String)
            Write(value)
        End Set
    End Property
#End Region

#Region "Settings kept as given (the monitor has no command for them)"
    Public Property YScale As Integer = 10
    Public Property AudioMute As Boolean = False
    Public Property AutoStreamRefLevel As Boolean = True
    Public Property CreateDensityPlots As Boolean = False
    Public Property DensityPlotsWidth As Integer = 280
    Public Property DensityPlotsHeight As Integer = 200
    Public Property FMBitDepth As Integer = 16
    Public Property GPSDisplay As GPSDisplayMode = GPSDisplayMode.Off

    Public ReadOnly Property Streaming As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region "Read from the monitor"
    Public ReadOnly Property ConnectionOK As Boolean
        Get
            Return Scpi("*IDN?") <> ""
        End Get
    End Property

    Public ReadOnly Property Model As String
        Get
            Return Idn(1)
        End Get
    End Property

    Public ReadOnly Property ProductID As String
        Get
            Return Idn(2)
        End Get
    End Property

    Public ReadOnly Property Version As String
        Get
            Return Idn(3)
        End Get
    End Property

    Public ReadOnly Property Options As String
        Get
            Return Scpi(":SYSTem:OPTions?")
        End Get
    End Property

    ''' <summary>The monitor's fix, e.g. "GOOD FIX,12:00:00,38.6412,-90.2219".</summary>
    Public ReadOnly Property GPS As String
        Get
            Return Scpi("FETCh:GPS?")
        End Get
    End Property

    ''' <summary>Round trip time in ms of an identity query, or -1 when the monitor does not answer.</summary>
    Public Function Ping(ByVal TimeoutMs As Integer) As Integer
        Dim sw As Stopwatch = Stopwatch.StartNew
        If Scpi("*IDN?", TimeoutMs) = "" Then Return -1
        Return CInt(sw.ElapsedMilliseconds)
    End Function
#End Region

#Region "Sweeps"
    Private m_Trace As String = ""

    ''' <summary>Reads a new sweep from the monitor.</summary>
    Public Sub TriggerSweep()
        m_Trace = Scpi("TRACe? 1", 10000)
    End Sub

    ''' <summary>A new sweep as comma-separated amplitudes (dBm), "" when the monitor does not answer.</summary>
    Public ReadOnly Property Trace As String
        Get
            TriggerSweep()
            Return m_Trace
        End Get
    End Property

    Private Function LastTrace() As Double()
        If m_Trace = "" Then TriggerSweep()
        Return m_Trace.Split(","c).Select(Function(s) Val(s)).ToArray
    End Function

    ''' <summary>The monitor's own channel power measurement (dBm).</summary>
    Public ReadOnly Property ChannelPower As String
        Get
            Return Scpi(":FETCh:CHPower:CHPower?")
        End Get
    End Property

    ''' <summary>
    ''' Occupied bandwidth (Hz) of the last sweep: the span between the points below which and above
    ''' which (100 - OBWPercent) / 2 percent of the sweep's power lies.
    ''' </summary>
    Public ReadOnly Property OBW As String
        Get
            Dim p() As Double = LastTrace().Select(Function(d) 10 ^ (d / 10)).ToArray
            If p.Length < 2 Then Return ""
            Dim outside As Double = p.Sum * (100 - OBWPercent) / 200, lo As Integer = 0, hi As Integer = p.Length - 1
            Dim s As Double = p(0)
            While s < outside AndAlso lo < hi
                lo += 1 : s += p(lo)
            End While
            s = p(hi)
            While s < outside AndAlso hi > lo
                hi -= 1 : s += p(hi)
            End While
            Return ((hi - lo) * (Hz(StopFrequency) - Hz(StartFrequency)) / (p.Length - 1)).ToString("F0", inv)
        End Get
    End Property

    ''' <summary>A picture of the last sweep over the monitor's span, from its reference level down.</summary>
    Public Function SweepGraph(ByVal Width As Integer, ByVal Height As Integer) As Bitmap
        Dim bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
        Using g As New SweepGraph With {.Size = bmp.Size, .ShowFrequencies = True, .strTraceData = String.Join(",", LastTrace.Select(Function(d) d.ToString(inv))),
                                        .StartFrequency = CLng(Hz(StartFrequency)), .StopFrequency = CLng(Hz(StopFrequency)), .ReferenceLevel = CSng(Val(ReferenceLevel))}
            g.DrawToBitmap(bmp, New Rectangle(Point.Empty, bmp.Size))
        End Using
        Return bmp
    End Function
#End Region

#Region "IQ capture"
    Private m_I() As Integer = {}
    Private m_Q() As Integer = {}
    Private m_Rate As Double = 1

    ''' <summary>The I and Q samples of the last capture.</summary>
    Public ReadOnly Property I As Integer()
        Get
            Return m_I
        End Get
    End Property

    Public ReadOnly Property Q As Integer()
        Get
            Return m_Q
        End Get
    End Property

    ''' <summary>RMS of all I and Q samples of the last capture.</summary>
    Public ReadOnly Property RMS As Long
        Get
            If m_I.Length = 0 Then Return 0
            Return CLng(Math.Sqrt((m_I.Sum(Function(v) CDbl(v) * v) + m_Q.Sum(Function(v) CDbl(v) * v)) / (2 * m_I.Length)))
        End Get
    End Property

    ''' <summary>
    ''' Reads one block of IQ data with the monitor's current centre frequency, IQ bandwidth and
    ''' length. False when the monitor gives none.
    ''' </summary>
    Public Function CaptureIQ() As Boolean
        ' The bandwidth query also lets every setting sent before it take effect first.
        Dim bw As Double = Hz(IQBandwidth)
        If bw = 0 Then Return False
        m_Rate = Rates(RateFrom.TakeWhile(Function(f) bw >= f).Count)
        Dim block() As Byte
        Try
            SyncLock Gate
                Dim link As HfComm.HfTcpEngine = Connections.GetConnection(URL)
                link._tcpClient.ReceiveTimeout = 60000
                Dim cmd() As Byte = Text.Encoding.ASCII.GetBytes("TRAC:IQ:DATA?" & vbLf)
                link._stream.Write(cmd, 0, cmd.Length)
                ' "#", the number of length digits, the length, then that many bytes.
                Dim head() As Byte = ReadBytes(link._stream, 2)
                block = ReadBytes(link._stream, CInt(Text.Encoding.ASCII.GetString(ReadBytes(link._stream, head(1) - 48))))
            End SyncLock
        Catch ex As Exception
            Return False
        End Try
        Dim start As Integer = Array.IndexOf(block, CByte(10)) + 1
        Dim sets As Integer = (block.Length - start) \ 8
        ' Each set holds I(n+1), I(n), Q(n+1), Q(n) as 16-bit little-endian words.
        Dim iq(2 * sets - 1) As Integer, qq(2 * sets - 1) As Integer
        For s As Integer = 0 To sets - 1
            Dim o As Integer = start + 8 * s
            iq(2 * s) = BitConverter.ToInt16(block, o + 2) : iq(2 * s + 1) = BitConverter.ToInt16(block, o)
            qq(2 * s) = BitConverter.ToInt16(block, o + 6) : qq(2 * s + 1) = BitConverter.ToInt16(block, o + 4)
        Next
        m_I = iq : m_Q = qq
        Return sets > 0
    End Function

    Private Shared Function ReadBytes(ByVal Stream As Stream, ByVal Count As Integer) As Byte()
        Dim b(Count - 1) As Byte, n As Integer = 0
        While n < Count
            Dim got As Integer = Stream.Read(b, n, Count - n)
            If got <= 0 Then Throw New EndOfStreamException
            n += got
        End While
        Return b
    End Function

    Private Function Envelope() As Double()
        Return Enumerable.Range(0, m_I.Length).Select(Function(k) Math.Sqrt(CDbl(m_I(k)) * m_I(k) + CDbl(m_Q(k)) * m_Q(k))).ToArray
    End Function

    ''' <summary>Instantaneous frequency (Hz) between each pair of samples.</summary>
    Private Function InstantFrequency() As Double()
        Return Enumerable.Range(1, Math.Max(0, m_I.Length - 1)).Select(Function(k) Math.Atan2(CDbl(m_Q(k)) * m_I(k - 1) - CDbl(m_I(k)) * m_Q(k - 1), CDbl(m_I(k)) * m_I(k - 1) + CDbl(m_Q(k)) * m_Q(k - 1)) * m_Rate / (2 * Math.PI)).ToArray
    End Function

    Private Shared Function Percentile(ByVal Values As IEnumerable(Of Double), ByVal P As Double) As Double
        Dim s() As Double = Values.OrderBy(Function(v) v).ToArray
        Return If(s.Length = 0, 0, s(CInt(Math.Floor(P * (s.Length - 1)))))
    End Function

    ''' <summary>
    ''' AM modulation in percent at Frequency (Hz), from one capture 20 kHz wide and DwellSeconds
    ''' long: (high - low) / (high + low) of the envelope, high and low its 95th and 5th
    ''' percentiles. -1 when the monitor gives no IQ data.
    ''' </summary>
    Public Function AMModulation(ByVal Frequency As Double, ByVal DwellSeconds As Integer) As Single
        CenterFrequency = Frequency.ToString("F0", inv)
        IQBandwidth = "20 kHz"
        IQCaptureLength = 1000 * Math.Max(1, DwellSeconds)
        If Not CaptureIQ() Then Return -1
        RaiseEvent AMUpdate(100)
        Dim env() As Double = Envelope()
        Dim high As Double = Percentile(env, 0.95), low As Double = Percentile(env, 0.05)
        Return CSng(If(high + low = 0, 0, 100 * (high - low) / (high + low)))
    End Function

    Private m_Measuring As Boolean = False
    Private m_Deviation As String = "N/A"
    Private m_DevCounts(999) As Integer
    Private m_Worker As Thread

    ''' <summary>True while the FM deviation measurement runs.</summary>
    Public ReadOnly Property MeasurementStatus As Boolean
        Get
            Return m_Measuring
        End Get
    End Property

    ''' <summary>Peak FM deviation of the last capture, e.g. "75.3 kHz".</summary>
    Public ReadOnly Property FMDeviation As String
        Get
            Return m_Deviation
        End Get
    End Property

    ''' <summary>
    ''' Captures 100 ms of IQ data Span kHz wide at Frequency (Hz), then keeps capturing on a thread
    ''' of its own until StopFMDeviation. False when the monitor gives no IQ data.
    ''' </summary>
    Public Function StartFMDeviation(ByVal Frequency As Double, ByVal Span As Integer) As Boolean
        StopFMDeviation()
        CenterFrequency = Frequency.ToString("F0", inv)
        IQBandwidth = Span.ToString(inv) & " kHz"
        IQCaptureLength = 100
        FMDeviationRestart()
        If Not MeasureDeviation() Then Return False
        m_Measuring = True
        m_Worker = New Thread(Sub()
                                  While m_Measuring
                                      If Not MeasureDeviation() Then m_Measuring = False
                                  End While
                              End Sub) With {.IsBackground = True}
        m_Worker.Start()
        Return True
    End Function

    ''' <summary>
    ''' One capture: the deviation is the 99th percentile of how far the instantaneous frequency
    ''' strays from its mean, over the samples where the signal is (envelope at least half its median).
    ''' </summary>
    Private Function MeasureDeviation() As Boolean
        If Not CaptureIQ() Then Return False
        Dim f() As Double = InstantFrequency(), env() As Double = Envelope()
        Dim floor As Double = Percentile(env, 0.5) / 2
        Dim sig() As Double = Enumerable.Range(0, f.Length).Where(Function(k) env(k) >= floor AndAlso env(k + 1) >= floor).Select(Function(k) f(k)).ToArray
        If sig.Length = 0 Then Return True
        Dim mean As Double = sig.Average
        Dim dev() As Double = sig.Select(Function(v) Math.Abs(v - mean) / 1000).ToArray
        SyncLock m_DevCounts
            For Each d As Double In dev
                m_DevCounts(CInt(Math.Min(999, Math.Floor(d)))) += 1
            Next
        End SyncLock
        m_Deviation = Percentile(dev, 0.99).ToString("F1") & " kHz"
        Return True
    End Function

    Public Sub StopFMDeviation()
        m_Measuring = False
        If m_Worker IsNot Nothing Then m_Worker.Join()
        m_Worker = Nothing
    End Sub

    ''' <summary>Starts the deviation histogram afresh.</summary>
    Public Sub FMDeviationRestart()
        SyncLock m_DevCounts
            Array.Clear(m_DevCounts, 0, m_DevCounts.Length)
        End SyncLock
    End Sub

    ''' <summary>Samples counted since the start or restart, in 30 bins of BinWidth kHz of deviation (the last takes the rest).</summary>
    Public Function FMDevHistogram(ByVal BinWidth As Integer) As Integer()
        Dim bins(29) As Integer
        SyncLock m_DevCounts
            For k As Integer = 0 To m_DevCounts.Length - 1
                bins(Math.Min(29, k \ Math.Max(1, BinWidth))) += m_DevCounts(k)
            Next
        End SyncLock
        Return bins
    End Function

    ''' <summary>The last capture's I/Q samples as points, scaled to its peak.</summary>
    Public Function IQ_Plot(ByVal Width As Integer, ByVal Height As Integer) As Bitmap
        Dim bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.Black)
            g.DrawLine(Pens.Gray, bmp.Width \ 2, 0, bmp.Width \ 2, bmp.Height)
            g.DrawLine(Pens.Gray, 0, bmp.Height \ 2, bmp.Width, bmp.Height \ 2)
            Dim peak As Double = Math.Max(1, Math.Max(m_I.Select(Function(v) Math.Abs(v)).DefaultIfEmpty(0).Max, m_Q.Select(Function(v) Math.Abs(v)).DefaultIfEmpty(0).Max))
            For k As Integer = 0 To m_I.Length - 1 Step Math.Max(1, m_I.Length \ 20000)
                g.FillRectangle(Brushes.Yellow, CSng((1 + m_I(k) / peak) * (bmp.Width - 2) / 2), CSng((1 - m_Q(k) / peak) * (bmp.Height - 2) / 2), 2, 2)
            Next
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' The last capture as RF density: a 256-point spectrum of every 256 samples, each pixel as
    ''' bright as the number of spectra passing through it; 100 dB from the top of the picture down.
    ''' </summary>
    Public ReadOnly Property IQDensityPlot As Bitmap
        Get
            Const N As Integer = 256
            Dim w As Integer = Math.Max(1, DensityPlotsWidth), h As Integer = Math.Max(1, DensityPlotsHeight)
            Dim spectra As New List(Of Double())
            For b As Integer = 0 To m_I.Length \ N - 1
                Dim z() As Complex = Enumerable.Range(b * N, N).Select(Function(k) New Complex(m_I(k), m_Q(k))).ToArray
                Fourier.Forward(z, FourierOptions.Matlab)
                spectra.Add(Enumerable.Range(0, N).Select(Function(k) 10 * Math.Log10(z((k + N \ 2) Mod N).Magnitude ^ 2 + 1)).ToArray)
            Next
            Dim top As Double = spectra.Select(Function(s) s.Max).DefaultIfEmpty(0).Max
            Dim hits(w - 1, h - 1) As Integer, most As Integer = 1
            For Each s As Double() In spectra
                For k As Integer = 0 To N - 1
                    Dim y As Integer = CInt((top - s(k)) * (h - 1) / 100)
                    If y < h Then hits(k * w \ N, y) += 1 : most = Math.Max(most, hits(k * w \ N, y))
                Next
            Next
            Dim bmp As New Bitmap(w, h)
            For x As Integer = 0 To w - 1
                For y As Integer = 0 To h - 1
                    Dim v As Integer = CInt(255 * Math.Sqrt(hits(x, y) / most))
                    bmp.SetPixel(x, y, Color.FromArgb(v, v, 0))
                Next
            Next
            Return bmp
        End Get
    End Property

    ''' <summary>The last capture: IQ as "I,Q" text lines, BinaryIQ_File as 16-bit I, Q pairs.</summary>
    Public Sub SaveIQ(ByVal Path As String, ByVal Mode As IQ_File_Mode)
        If Mode = IQ_File_Mode.IQ Then
            File.WriteAllLines(Path, Enumerable.Range(0, m_I.Length).Select(Function(k) m_I(k).ToString(inv) & "," & m_Q(k).ToString(inv)))
        Else
            Using w As New BinaryWriter(File.Create(Path))
                For k As Integer = 0 To m_I.Length - 1
                    w.Write(CShort(m_I(k))) : w.Write(CShort(m_Q(k)))
                Next
            End Using
        End If
    End Sub

    ''' <summary>The AM (envelope) of the last capture as a .wav file.</summary>
    Public Sub SaveIQ_AM(ByVal Path As String)
        SaveWav(Path, Envelope)
    End Sub

    ''' <summary>The FM (instantaneous frequency) of the last capture as a .wav file.</summary>
    Public Sub SaveIQ_FM(ByVal Path As String)
        SaveWav(Path, InstantFrequency)
    End Sub

    ''' <summary>16-bit mono PCM, averaged down to 48 kHz or less, centred and scaled to its peak.</summary>
    Private Sub SaveWav(ByVal Path As String, ByVal Audio() As Double)
        Dim d As Integer = CInt(Math.Ceiling(m_Rate / 48000)), n As Integer = Audio.Length \ d, rate As Integer = CInt(m_Rate / d)
        Dim a() As Double = Enumerable.Range(0, n).Select(Function(k) Audio.Skip(k * d).Take(d).Average).ToArray
        Dim mean As Double = If(n = 0, 0, a.Average), peak As Double = Math.Max(0.000001, a.Select(Function(v) Math.Abs(v - mean)).DefaultIfEmpty(0).Max)
        Using w As New BinaryWriter(File.Create(Path))
            w.Write("RIFF".ToCharArray) : w.Write(36 + 2 * n) : w.Write("WAVEfmt ".ToCharArray) : w.Write(16)
            w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(rate) : w.Write(2 * rate) : w.Write(CShort(2)) : w.Write(CShort(16))
            w.Write("data".ToCharArray) : w.Write(2 * n)
            For Each v As Double In a
                w.Write(CShort(30000 * (v - mean) / peak))
            Next
        End Using
    End Sub
#End Region

#Region "Files and commands on the monitor"
    ''' <summary>Stores the monitor's setup in its memory under Name.</summary>
    Public Sub SaveSetup(ByVal Name As String)
        Scpi(":MMEMory:STORe:STATe """ & Name & """,""Internal""")
    End Sub

    ''' <summary>Stores the monitor's measurement (trace) in its memory under Name.</summary>
    Public Sub SaveMeasurement(ByVal Name As String)
        Scpi(":MMEMory:STORe:TRACe """ & Name & """,""Internal""")
    End Sub

    Public Sub DeleteFile(ByVal Name As String)
        Scpi(":MMEMory:DELete:FILe """ & Name & """, ""Internal""")
    End Sub

    Public Sub Preset()
        Scpi(":SYSTem:PRESet")
    End Sub

    ''' <summary>Asks the monitor's command port (8001) to reset its SCPI connection.</summary>
    Public Sub ResetCmdPort()
        Scpi("reset_scpi_connection", Address:=If(URL.Contains(":"), URL.Substring(0, URL.LastIndexOf(":"c)), URL) & ":8001")
    End Sub
#End Region

#Region "No device here: plain stand-ins"
    Public Sub Reboot()
    End Sub

    ''' <summary>Asked to stream audio: with no audio stream here it stops at once (raised off the caller's thread).</summary>
    Public Sub PlayAudioStream(ByVal Frequency As Double, ByVal Source As AudioSourceType, ByVal Mute As Boolean)
        AudioMute = Mute
        Task.Delay(200).ContinueWith(Sub(t) RaiseEvent StreamingStopped(NoStreaming.NoConnection))
    End Sub

    Public Sub StopAudioStream()
    End Sub

    Public Sub CreatePlayBackWavFile(ByVal Path As String)
    End Sub

    Public Sub PlayIQ_AM()
    End Sub

    Public Sub PlayIQ_FM()
    End Sub
#End Region
End Class
