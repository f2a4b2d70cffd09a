Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' A monitor on 127.0.0.1 (a free port) that answers the Port Scanner's SCPI as the project's
''' simulator does: identity, option list, the sweep query with a fixed trace, and GPS. Every
''' command received is kept in Commands.
''' </summary>
Friend NotInheritable Class ScannerMonitor
    Implements IDisposable

    ''' <summary>
    ''' Port 0 lets the system pick any free loopback port; the constructor reads the chosen port
    ''' from LocalEndpoint once Start has run.
    ''' </summary>
    Private ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly Options As String
    Private ReadOnly Trace As String
    Public ReadOnly Host As String
    Public ReadOnly Commands As New List(Of String)

    Public Sub New(options As String, trace As IEnumerable(Of Single))
        Me.Options = options
        ' The invariant culture keeps a dot as the decimal separator whatever the test machine's
        ' culture is, so -50 is sent as "-50.00".
        Me.Trace = String.Join(",", trace.Select(Function(v) v.ToString("F2", Globalization.CultureInfo.InvariantCulture)))
        Listener.Start()
        Host = "127.0.0.1:" & CType(Listener.LocalEndpoint, IPEndPoint).Port.ToString()
        ' A background thread does not keep the test process alive after the tests finish.
        Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>n points at Level dBm, with Peak dBm from point From to point [To].</summary>
    Public Shared Function Flat(n As Integer, level As Single, Optional from As Integer = -1, Optional [to] As Integer = -1, Optional peak As Single = 0) As Single()
        Dim t(n - 1) As Single
        For i As Integer = 0 To n - 1
            ' With the default bounds of -1, no index is at or below -1, so every point is Level;
            ' Flat(101, -100, 40, 60, -30) gives the 21 points 40 to 60 at -30.
            t(i) = If(i >= from AndAlso i <= [to], peak, level)
        Next
        Return t
    End Function

    Public Function Received(part As String) As Boolean
        ' Connection threads add to Commands while the test thread reads it, so both sides lock
        ' it; the match ignores case and may fall anywhere in a command.
        SyncLock Commands
            Return Commands.Any(Function(c) c.IndexOf(part, StringComparison.OrdinalIgnoreCase) >= 0)
        End SyncLock
    End Function

    Private Sub Serve()
        Do
            Dim client As TcpClient
            Try
                ' Dispose stops the listener, which makes this call throw and ends the accept
                ' loop.
                client = Listener.AcceptTcpClient()
            Catch
                Return
            End Try
            ' Each connection gets its own thread, so several clients can be served at once.
            Dim t As New Thread(Sub() Talk(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Private Sub Talk(client As TcpClient)
        Using client
            Dim reader As New StreamReader(client.GetStream(), Text.Encoding.ASCII)
            Dim stream As NetworkStream = client.GetStream()
            Do
                Dim line As String
                Try
                    line = reader.ReadLine()
                Catch
                    Return
                End Try
                If line Is Nothing Then Return
                SyncLock Commands
                    Commands.Add(line)
                End SyncLock
                ' A line without "?" is a setting command and gets no reply, but it is still
                ' recorded above.
                If Not line.Contains("?") Then Continue Do
                Dim q As String = line.ToUpperInvariant()
                ' Any query not matched below is answered with "0".
                Dim reply As String = "0"
                If q.StartsWith("*IDN?") Then
                    reply = "Test,MS2710xA,000001,1.0"
                ElseIf q.Contains("OPTIONS?") Then
                    reply = Options
                ElseIf q.Contains("DEB:SET:UNIT?") Then
                    reply = Trace
                ElseIf q.StartsWith("FETCH:GPS?") Then
                    reply = "1,1,38.5,-90.25"
                End If
                ' Each reply is one line ending in LF.
                Dim bytes() As Byte = Text.Encoding.ASCII.GetBytes(reply & vbLf)
                Try
                    stream.Write(bytes, 0, bytes.Length)
                Catch
                    Return
                End Try
            Loop
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Stop()
    End Sub
End Class
