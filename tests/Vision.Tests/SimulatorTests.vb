Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports Vision
Imports Xunit

' One simulated monitor started as frmSimulator.StartASim starts each of its 24: a clsSimulator
' listening on 127.0.0.1:9001 + index, answering while PortStatus(index) is True.
Public Class SimulatorTests
    Implements IDisposable

    Private ReadOnly Index As Integer = FreeIndex()
    Private ReadOnly Sim As New clsSimulator

    Public Sub New()
        Sim.Initialize(9001 + Index)
        PortStatus(Index) = True
        ' The listener starts on its own thread.
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do
            Try
                Using c As New TcpClient("127.0.0.1", 9001 + Index)
                End Using
                Exit Do
            Catch ex As SocketException When sw.ElapsedMilliseconds < 5000
                Threading.Thread.Sleep(50)
            End Try
        Loop
    End Sub

    ' The first of the simulator's ports that nothing listens on (other tests and a running Vision
    ' hold some; the simulator would end this process on a failed bind).
    Private Shared Function FreeIndex() As Integer
        For i As Integer = 0 To 23
            Try
                Dim probe As New TcpListener(IPAddress.Loopback, 9001 + i)
                probe.Start()
                probe.Stop()
                Return i
            Catch ex As SocketException
            End Try
        Next
        Throw New InvalidOperationException("All simulator ports 9001-9024 are taken.")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Sim.Close()
        PortStatus(Index) = False
        Threading.Thread.Sleep(100)
    End Sub

    ' The simulator's listener starts on its own thread, so the first connect may come before it listens.
    Private Function Connect() As TcpClient
        Dim until As Date = Now.AddSeconds(10)
        Do
            Try
                Return New TcpClient("127.0.0.1", 9001 + Index)
            Catch ex As SocketException When Now < until
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Function

    ' Each read is one request to the simulator, so a request waits for its reply (or for the
    ' time a setter needs) before the next goes out.
    Private Shared Function Ask(client As TcpClient, cmd As String) As String
        Dim s As NetworkStream = client.GetStream()
        Dim b() As Byte = Encoding.ASCII.GetBytes(cmd & vbLf)
        s.Write(b, 0, b.Length)
        If Not cmd.Contains("?") Then
            Threading.Thread.Sleep(400)
            Return ""
        End If
        Dim reply As New StringBuilder
        Dim buf(65535) As Byte
        s.ReadTimeout = 5000
        Do
            Dim n As Integer = s.Read(buf, 0, buf.Length)
            If n = 0 Then Exit Do
            reply.Append(Encoding.ASCII.GetString(buf, 0, n))
        Loop Until reply.ToString.EndsWith(vbLf)
        Return reply.ToString.TrimEnd(CChar(vbLf))
    End Function

    <Fact>
    Public Sub AnswersIdnSetsFrequencyAndReturnsATraceOfTheConfiguredLength()
        Using c As TcpClient = Connect()
            Dim idn() As String = Ask(c, "*IDN?").Split(","c)
            Assert.Equal(4, idn.Length)
            Assert.StartsWith("MS2710xA Simulator", idn(1))
            Assert.Equal("VSIM" & (9001 + Index).ToString, idn(2))

            ' Units are read by the simulator's frequency parser; the span is kept around the centre.
            Ask(c, ":SENSe:FREQuency:CENTer 433.92 MHz")
            Assert.Equal("433920000", Ask(c, ":SENSe:FREQuency:CENTer?"))
            ' SENSe is an optional root; a command it does not know gets no reply, so the next
            ' query's answer is its own.
            Ask(c, ":TRACe1:TYPE MAX")
            Assert.Equal("433920000", Ask(c, ":FREQuency:CENTer?"))
            Ask(c, ":SENSe:FREQuency:SPAN 2 MHz")
            Assert.Equal("432920000", Ask(c, ":SENS:FREQ:STAR?"))
            Assert.Equal("434920000", Ask(c, ":SENS:FREQ:STOP?"))

            Ask(c, ":DISPlay:POINtcount 301")
            Assert.Equal("301", Ask(c, ":DISPlay:POINtcount?"))
            Dim trace() As String = Ask(c, ":TRACe:DATA?").Split(","c)
            Assert.Equal(301, trace.Length)
            For Each v In trace
                Assert.InRange(Double.Parse(v, Globalization.CultureInfo.InvariantCulture), -200.0, 20.0)
            Next
        End Using
    End Sub

    ' A GPS box's text moves the monitor its Tag names, also while it is not yet "lat; lon" (each
    ' keystroke): typing in the 9002 box left 9001 at 0, 0.
    <Fact>
    Public Sub TypingInAGpsBoxMovesOnlyItsOwnMonitor()
        Using window As New frmSimulator
            ' Two slots filled as StartASim fills them (without listening).
            Dim sims = CType(GetType(frmSimulator).GetField("Sims", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(window), clsSimulator())
            sims(0) = New clsSimulator
            sims(1) = New clsSimulator
            window.txt9002GPS.Text = "40.5"
            Assert.Equal({38.641174F, 0F}, {sims(0).CenterLatitude, sims(1).CenterLatitude})
            window.txt9002GPS.Text = "40.5; -75.25"
            Assert.Equal({38.641174F, 40.5F, -75.25F}, {sims(0).CenterLatitude, sims(1).CenterLatitude, sims(1).CenterLongitude})
        End Using
    End Sub

    ' A port switched off in the simulator window stays silent.
    <Fact>
    Public Sub AnswersNothingWhileItsPortIsOff()
        PortStatus(Index) = False
        Using c As TcpClient = Connect()
            Assert.Throws(Of IO.IOException)(Function() Ask(c, "*IDN?"))
        End Using
    End Sub
End Class
