' Emulates a measurement instrument that answers SCPI-style text commands over TCP on the loopback
' address. Initialize starts a listener thread, which accepts clients and gives each one a
' background thread that reads requests, lowercases them and splits them at ";". Each request is
' answered either by ProcessSCPICmd or, for an IQ data request, by a binary block built by GetIQ.
' The Friend fields hold the instrument settings that commands read and change and that MakeATrace
' and GetIQ turn into simulated spectra and IQ samples. RunningSim, cleared by Close, ends the
' accept loop and every client loop.
Option Compare Text
Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Globalization
''' <summary>
''' All client threads of one instance read and write the same fields, so a setting changed through
''' one connection is seen by every other connection and by the events' handlers.
''' </summary>
Friend Class clsSimulator
    ''' <summary>
    ''' Raised by the INST:ACT:STAT and INST:REM:STAT setters with this instance's port and the new
    ''' active flag; it runs on the client thread that received the command.
    ''' </summary>
    Friend Event ActiveStatus_Changed(Port As Integer, Status As Boolean)
    ''' <summary>
    ''' Raised with the cleaned, lowercased request, only after the port gate in HandleClient has
    ''' passed and before the request is processed.
    ''' </summary>
    Friend Event RequestReceived(Text As String)
    ''' <summary>
    ''' Raised once for every read that carried data, including with an empty string when the port
    ''' gate failed, the request was an IQ transfer, or the commands produced no reply.
    ''' </summary>
    Friend Event ResponseSent(Text As String)

    ''' <summary>
    ''' Frequencies are in Hz and are kept related by the FREQ setters: setting start keeps the
    ''' span, setting stop keeps the span or derives it, and setting span or center recomputes start
    ''' and stop around the center.
    ''' </summary>
    Friend StartFreq As Long = 742000000
    Friend StopFreq As Long = 761000000
    Friend SpanFreq As Long = 20000000
    Friend CenterFreq As Long = 751000000
    ''' <summary>
    ''' Both are stored exactly as the last word of SWEEP:MODE and INIT:CONT and echoed back
    ''' unchanged, so the stored text is lowercase once a client has set it.
    ''' </summary>
    Friend SweepMode As String = "FFT"
    Friend Sweeping As String = "on"

    ''' <summary>
    ''' Resolution and video bandwidth in Hz, set from ParseFrequency output; the AUTO flags are
    ''' reported as 1 or 0 by negating the Boolean, because True converts to -1 in VB.
    ''' </summary>
    Friend RBW As Long = 1000000
    Friend VBW As Long = 300000
    Friend RBWAuto As Boolean = False
    Friend VBWAuto As Boolean = False
    Friend VBWType As String = "LIN"
    ''' <summary>
    ''' Both ratios are only stored and echoed back with two decimals; nothing in this class derives
    ''' RBW or VBW from them.
    ''' </summary>
    Friend BWRatio As Single = 0.33
    Friend RBWSpanRatio As Single = 0.01
    Friend DetectionMethod As String = "POSitive"

    ''' <summary>
    ''' Set through DISP:WIND:TRAC:Y:SCAL:RLEV and its OFFS child, or positionally through
    ''' DEB:SET:UNIT?; trace generation does not read them.
    ''' </summary>
    Friend RefLvl As Single = -30
    Friend RefLvlOffset As Single = 0
    ''' <summary>
    ''' [switch] holds the selected input: ROUT:INP:CLOS sets it, its STAT query reports it as a
    ''' "#1" length-prefixed block, and MakeATrace receives it as the channel that chooses
    ''' directional weighting.
    ''' </summary>
    Friend [switch] As Integer = 1
    ''' <summary>
    ''' Any nonzero value makes MakeATrace stretch each trace by 1.5 about its lowest point;
    ''' POW:RF:GAIN:STAT accepts an integer, "on" or "off".
    ''' </summary>
    Friend Preamp As Integer = 0
    Friend Attenuation As Integer = 0
    Friend OBWPercent As Integer = 99

    ''' <summary>
    ''' UNIT:POW accepts only DBM or DBUV, uppercased before storing; any other word leaves the
    ''' units and the pending reply unchanged.
    ''' </summary>
    Friend strUnits As String = "DBM"
    ''' <summary>
    ''' Index into TModes set by AVER:TYP; MakeATrace handles 1 and 3 alike as max hold, 2 and 4
    ''' alike as min hold, 5 as average, and any other value as 0.
    ''' </summary>
    Friend TraceMode As Integer = 0
    Friend TModes() As String = {"NORM", "MAX", "MIN", "RMAX", "RMIN", "AVER"}
    ''' <summary>
    ''' Number of traces that the hold and average modes combine, and the divisor in average mode.
    ''' </summary>
    Friend AveargeCount As Integer = 1
    ''' <summary>
    ''' Number of points MakeATrace resamples each trace to before adding interferers.
    ''' </summary>
    Friend DisplayPoints As Integer = 551

    ''' <summary>
    ''' Listening port; HandleClient also subtracts 9001 from it to index PortStatus, and port 8001
    ''' skips that lookup.
    ''' </summary>
    Friend PortNumber As Integer = 9001

    ''' <summary>
    ''' IQ settings are kept as text as the client sent them; IQBandWidth and IQCaptureLength parse
    ''' IQBW and IQLength into a bandwidth and seconds when a capture is built.
    ''' </summary>
    Friend IQForm As String = "Packed"
    Friend IQBits As String = "16"
    Friend IQBW As String = "2.67 MHz"
    Friend IQMode As String = "single"
    Friend IQTime As String = "1"
    Friend IQLength As String = "5000 ms"

    ''' <summary>
    ''' Simulated instrument position in degrees, reported in FETCH replies and the IQ block header
    ''' and used for the distance and bearing to each interferer.
    ''' </summary>
    Friend CenterLatitude As Single = 38.641174
    Friend CenterLongitude As Single = -90.22188
    Friend GPSCenter As Integer = 0
    Friend strGPSCenter() = {"Morgan Hill", "St. Louis", "China"}
    ''' <summary>
    ''' Chooses a fixed position for FETCH GPS replies when AdvanceGPS is set: 0 gives the center, 1
    ''' adds 0.35 to both coordinates, 2 subtracts 0.35 from latitude and adds it to longitude, and
    ''' any other value keeps a random offset; this class never changes it.
    ''' </summary>
    Friend FetchCounter As Integer = 0

    Friend TestProfile(6, 779) As Single

    ''' <summary>
    ''' Set by the INST:ACT:STAT and INST:REM:STAT commands and reported by their queries;
    ''' strInstrumentActive is only set from the second comma field of INST:REM:STAT.
    ''' </summary>
    Friend boolInstrumentActive As Boolean = False
    Friend strInstrumentActive As String = ""

    Private tcpClient As TcpClient
    ''' <summary>
    ''' Every connection accepted by Simulator is added here and removed by its own client thread
    ''' when that thread ends; all access is under SyncLock on the list itself.
    ''' </summary>
    Private _clients As New List(Of TcpClient)
    ''' <summary>
    ''' Set True only after the listener has started, so client loops cannot begin before Simulator
    ''' is running.
    ''' </summary>
    Private RunningSim As Boolean = False
    ''' <summary>
    ''' The listener thread is created with the instance, and a .NET Thread can be started only
    ''' once, so Initialize can run only once per instance.
    ''' </summary>
    Private clsSim As New Threading.Thread(AddressOf Simulator)
    Event CmdReceived(Cmd As String)
    ''' <summary>
    ''' PortNumber must be set before Start because Simulator reads it when it creates the listener;
    ''' the culture settings make number parsing and formatting on that thread use ci.
    ''' </summary>
    Friend Sub Initialize(iPort As Integer)
        PortNumber = iPort
        clsSim.CurrentCulture = ci
        clsSim.CurrentUICulture = ci
        clsSim.Start()
        Randomize()
    End Sub
    ''' <summary>
    ''' Only clears the flag: the accept loop notices within about 10 ms, and each client loop
    ''' notices on its next pass, after any request it is serving.
    ''' </summary>
    Friend Sub Close()
        RunningSim = False
    End Sub
    ''' <summary>
    ''' Closing every tracked socket makes each client thread find its connection closed or hit an
    ''' exception, leave its loop and remove itself; removing from the cleared list then finds
    ''' nothing.
    ''' </summary>
    Friend Sub ResetTCP()

        SyncLock _clients
            For Each client In _clients
                If IsNothing(client) = False AndAlso IsNothing(client.Client) = False Then
                    Try
                        ' Shutdown ends both directions before Close; a failure on one socket is
                        ' ignored so the remaining sockets are still closed and the list is still
                        ' cleared.
                        client.Client.Shutdown(SocketShutdown.Both)
                        client.Client.Close()
                    Catch : End Try
                End If
            Next
            _clients.Clear()
        End SyncLock
    End Sub
    ''' <summary>
    ''' Returns the level of a fresh trace at Interferer1Freq, or -200 when that frequency is
    ''' outside the current span.
    ''' </summary>
    Friend Function Power() As Single
        Return GetPowerAtPoint()
    End Function
    ''' <summary>
    ''' Moves the simulated instrument, which changes later GPS replies, IQ headers and interferer
    ''' distances.
    ''' </summary>
    Friend Sub SetGPS(Latitude As Single, Longitude As Single)
        CenterLatitude = Latitude
        CenterLongitude = Longitude
    End Sub
    Private Sub Simulator()
        ' Construct server on the loop back address (127.0.0.1) and the port number.
        Dim bytes() As Byte = {127, 0, 0, 1}
        Dim address As New IPAddress(bytes)
        Dim server As New TcpListener(address, PortNumber)

        ' Start server to start listening to client.
        Try
            ' ReuseAddress lets the port be bound again while sockets from an earlier run are
            ' still closing.
            server.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, 1)
            server.Start()
        Catch ex As Exception
            ' A failed bind or start shows the error and then End stops the whole application, not
            ' just this thread.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            End
        End Try

        ' Client threads test this flag on every pass, so it must be True before the first client
        ' is accepted.
        RunningSim = True
        Do While RunningSim
            ' Keep server open for infinite clients to connect.
            If server.Pending() Then
                Dim clnt As TcpClient = server.AcceptTcpClient()
                ' Keep record of all clients connected.
                SyncLock _clients
                    _clients.Add(clnt)
                End SyncLock

                ' Start thread for each client.
                Dim clsClient As New Threading.Thread(Sub() HandleClient(clnt)) With
                 {
                    .IsBackground = True
                 }
                ' Each client thread gets the same culture as the listener, because ProcessSCPICmd
                ' and MakeATrace parse numbers with the thread's current culture in places.
                clsClient.CurrentCulture = ci
                clsClient.CurrentUICulture = ci
                clsClient.Start()
            End If
            Threading.Thread.Sleep(10)
        Loop
        ' Stops accepting connections; connections already accepted stay open until their own
        ' loops end.
        server.Stop()
    End Sub
    ''' <summary>
    ''' Serves one connection until the peer closes it, a read or write fails, or RunningSim goes
    ''' False; each read of available data is treated as one complete request.
    ''' </summary>
    Private Sub HandleClient(client As TcpClient)
        ' NoDelay sends short replies at once, and a linger time of 0 makes Close reset the
        ' connection immediately instead of waiting for unsent data.
        client.Client.NoDelay = True
        Dim lo As New LingerOption(True, 0)
        client.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.Linger, lo)

        ' A VB array bound gives ReceiveBufferSize + 1 bytes, while each read asks for at most
        ' ReceiveBufferSize; a longer request arrives over several reads, and each part is handled
        ' as a request of its own.
        Dim bytes() As Byte = New Byte(client.ReceiveBufferSize) {}
        Dim stream As NetworkStream = client.GetStream()
        ' A read that times out throws, and the Catch below then closes the connection; reads
        ' happen only after DataAvailable, so this needs data to be reported but not delivered.
        stream.ReadTimeout = 1000

        Do While RunningSim
            'Shut down any connection that is half open.
            If HasRemoteEndShutDown(client) = True Then
                client.Close()
            End If

            If IsNothing(client) OrElse client.Connected = False Then Exit Do

            Try
                ' The loop only reads when bytes are waiting, so it polls without blocking and can
                ' notice RunningSim or a closed connection between requests.
                If stream.DataAvailable Then
                    ' Clearing first means bytes past the end of this read decode as NUL
                    ' characters, which the Replace below removes.
                    Array.Clear(bytes, 0, bytes.Length)
                    stream.Read(bytes, 0, client.ReceiveBufferSize)

                    'Get Data from client.
                    Dim inString As String = System.Text.Encoding.ASCII.GetString(bytes)
                    ' The buffer is cleared first so stripping NULs removes the padding.
                    ' Lowercasing matters because the StartsWith calls below are case-sensitive;
                    ' Option Compare Text affects only "=". Commands that arrive in one read are
                    ' split at their LFs like ";" commands.
                    inString = inString.Replace(vbNullChar, "").Replace(vbCr, "").Replace(vbLf, ";").Trim(";"c, " "c)
                    inString = inString.ToLower
                    Dim LengthOfLineConnected As Integer = inString.Length
                    Dim strResp As String = ""

                    If LengthOfLineConnected > 0 Then
                        ' Requests are answered only on port 8001 or when PortStatus holds True at
                        ' PortNumber - 9001; for example, port 9003 checks index 2. Otherwise the
                        ' request is dropped and only ResponseSent fires, with an empty string.
                        If PortNumber = 8001 OrElse PortStatus(PortNumber - 9001) = True Then
                            RaiseEvent RequestReceived(inString)

                            ' Empty parts such as those from ";;" reach ProcessSCPICmd as empty
                            ' commands and fall through every branch without changing the reply.
                            Dim strCmds() As String = inString.Split(";")

                            ' The IQ request is recognised only at the start of the whole request,
                            ' so it has to be the first command; its argument is read from the
                            ' first command only.
                            If inString.StartsWith("TRAC:IQ:DATA?", StringComparison.CurrentCultureIgnoreCase) Then
                                Dim da As Date = Now
                                Dim arg() As String = strCmds(0).Split(" ")
                                Dim LTrack, RTrack As Long
                                Dim TrackIndex As Integer

                                ' The capture follows interferer 2 only when it has nonzero power
                                ' and is strictly closer in frequency to the center; with center
                                ' 751 MHz, interferer 1 at 745 MHz and interferer 2 at 753 MHz,
                                ' LTrack is 6 MHz, RTrack 2 MHz and TrackIndex becomes 1.
                                LTrack = Math.Abs(CenterFreq - Interferer1Freq)
                                RTrack = Math.Abs(CenterFreq - Interferer2Freq)
                                TrackIndex = 0
                                If (Interferer2Pwr <> 0) And (RTrack < LTrack) Then TrackIndex = 1
                                ' The sample count defaults to IQ tick rate times capture length;
                                ' a numeric argument N replaces it with N × 262144, so
                                ' "trac:iq:data? 2" asks for 524288 samples. An argument such as
                                ' 2.5 passes IsNumeric but fails Integer.TryParse, which leaves
                                ' Count at 0.
                                Dim Count As Integer = IQSamplesCount()
                                If arg.Length > 1 AndAlso IsNumeric(arg(1)) Then
                                    Integer.TryParse(arg(1), Count)
                                    Count *= 262144
                                End If
                                Dim data() As Byte = GetIQ(Count, TrackIndex, PortNumber)
                                ' The position text uses cinv with five decimals, e.g.
                                ' "38.64117,-90.22188", 18 characters for the default position.
                                Dim GPS As String = CenterLatitude.ToString("F5", cinv) & ","
                                GPS &= CenterLongitude.ToString("F5", cinv)
                                ' The length covers the IQ bytes, the position text and the final
                                ' LF byte; with 20001 data bytes and the 18-character position it
                                ' is 20020, giving the header "#520020" followed by the position
                                ' and the terminator.
                                Dim length As Integer = data.Length + GPS.Length + 1
                                Dim strCount As String = length.ToString("F0")
                                Dim header As String = "#" & length.ToString("F0").Length.ToString("F0") & strCount & GPS & " "

                                Dim hdr() As Byte = System.Text.Encoding.ASCII.GetBytes(header)
                                ' The trailing space placeholder becomes byte 10, so the header
                                ' ends in LF and that LF is the extra byte counted in the length.
                                hdr(hdr.Length - 1) = 10
                                Try
                                    ' A failed write is only logged; the connection stays open and
                                    ' the loop continues.
                                    stream.Write(hdr, 0, hdr.Length)
                                    stream.Write(data, 0, data.Length)
                                Catch ex As Exception
                                    Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
                                End Try
                                ' Drops the reference to the capture buffer, which can reach
                                ' several megabytes for long captures.
                                data = Nothing
                                strResp = ""
                                ' Logs the port, the time, and the milliseconds spent building and
                                ' sending the block.
                                Console.WriteLine("***** Getting IQ data ({0}) {1:ss.ffff} {2} {3}", PortNumber, Now, (Now - da).TotalMilliseconds, inString)
                            Else
                                ' Every non-IQ request waits 100 ms before it is processed.
                                Threading.Thread.Sleep(100)
                                'Process the command received.
                                strResp = ProcessSCPICmd(strCmds)
                                ' Only queries are answered; a reply to a command would be read as the
                                ' answer to the client's next query.
                                If strResp = "Command not found" AndAlso Not inString.Contains("?") Then
                                    Console.WriteLine(inString & "-->" & strResp)
                                    strResp = ""
                                End If
                                ' Replies get a trailing LF unless they already end in one or
                                ' start with "#", which marks a length-prefixed block reply such
                                ' as ROUT:INP:CLOS:STAT?.
                                If strResp.Length > 0 Then
                                    If strResp = "Command not found" Then
                                        Console.WriteLine(inString & "-->" & strResp)
                                    End If
                                    If (strResp.StartsWith("#") = False) And (strResp.EndsWith(vbLf) = False) Then strResp &= vbLf
                                    Dim temp() As Byte = System.Text.Encoding.ASCII.GetBytes(strResp)
                                    stream.Write(temp, 0, temp.Length)
                                End If
                            End If
                        End If
                    End If
                    ' Fires for every read that carried data, whether or not anything was written
                    ' back.
                    RaiseEvent ResponseSent(strResp)

                End If
            Catch ex As Exception
                ' Any exception while reading, processing or writing a non-IQ reply closes this
                ' connection and ends the thread.
                Console.WriteLine("Simulator: " & ex.Message)
                client.Close()
                Exit Do
            End Try

        Loop
        ' Deregistration happens under the same lock used by Simulator and ResetTCP.
        If client.Connected Then client.Close()
        SyncLock _clients
            _clients.Remove(client)
        End SyncLock
    End Sub
    ''' <summary>
    ''' Poll in read mode is true when data is waiting or the connection is closed or reset;
    ''' combined with no available data, it indicates the peer has closed. Poll waits at most 10
    ''' microseconds, and any exception, for example from a closed socket, is treated as a shutdown.
    ''' </summary>
    Private Function HasRemoteEndShutDown(soket As TcpClient) As Boolean
        ' https://stackoverflow.com/questions/735260/how-do-you-know-if-the-client-has-closed-the-socket
        'https://stackoverflow.com/questions/1387459/how-to-check-if-tcpclient-connection-is-closed
        Dim partialDisconnect As Boolean = False
        'https://learn.microsoft.com/en-us/dotnet/api/system.net.sockets.tcpclient.available?view=net-6.0
        Try
            partialDisconnect = (soket.Client.Poll(10, SelectMode.SelectRead) = True) And (soket.GetStream.DataAvailable = False)
        Catch ex As Exception
            partialDisconnect = True
        End Try
        Return partialDisconnect
    End Function
    ''' <summary>
    ''' Resolves a client-supplied name below StartUpPath\USER and returns the full path only if it
    ''' still lies inside that folder, otherwise Nothing. Leading slashes are removed so
    ''' Path.Combine does not treat the name as rooted, and GetFullPath collapses ".." parts, so
    ''' "..\x.stp" resolves to StartUpPath\x.stp and is rejected.
    ''' </summary>
    Private Function UserFilePath(Name As String) As String
        Try
            Dim baseDir As String = Path.GetFullPath(StartUpPath & "\USER")
            Dim full As String = Path.GetFullPath(Path.Combine(baseDir, Name.TrimStart("/"c, "\"c)))
            ' Adding the separator makes the prefix test require the USER folder itself, so a
            ' sibling folder such as USER2 does not match.
            If Not baseDir.EndsWith(Path.DirectorySeparatorChar.ToString()) Then baseDir &= Path.DirectorySeparatorChar
            If full.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) Then Return full
        Catch ex As Exception
        End Try
        ' Also returned when GetFullPath throws, for example on a name with invalid path
        ' characters.
        Return Nothing
    End Function
    ''' <summary>
    ''' Runs each ";"-separated command in turn against the shared settings and returns a single
    ''' reply. strResp starts as "Command not found" and is overwritten by any branch that assigns
    ''' it, so the reply is whatever the last assigning command left. For example, a query followed
    ''' by a setter that sets "" returns "".
    ''' </summary>
    Private Function ProcessSCPICmd(strCmds() As String) As String
        Dim words() As String, t() As String = {""}
        Dim strCommand As String, strArg As String = ""
        Dim value As Integer = 0, strResp As String = "Command not found"
        ' Static locals keep their values across calls and across all clients of this instance;
        ' every FETCH command advances both.
        Static dRandAngle As Double = 28.683943, T0 As Double = 115.852751

        For Each strCommand In strCmds
            Dim strCmd As String = strCommand
            ' words splits the whole command at spaces; most setters take their argument from the
            ' last word, so extra words before it are ignored.
            words = strCommand.Split(" ")
            strArg = ""
            t = {""}
            ' strArg is everything after the first space, trimmed, so "sens:freq:star 750 mhz"
            ' gives "750 mhz" for ParseFrequency.
            If strCommand.IndexOf(" ") > 0 Then strArg = strCommand.Substring(strCommand.IndexOf(" ") + 1).Trim
            ' A leading colon is removed only after strArg has been taken, which does not affect
            ' strArg because it starts after the first space.
            If strCommand.StartsWith(":") Then strCommand = strCommand.Substring(1)
            ' The header before the first space is split at ":" into t, so ":sens:freq:star 750
            ' mhz" gives t = {"sens", "freq", "star"}; a query keeps its "?" on the last part,
            ' e.g. "star?".
            If strCommand.IndexOf(" ") > 0 Then
                t = strCommand.Substring(0, strCommand.IndexOf(" ")).Trim.Split(":")
            Else
                t = strCommand.Split(":")
            End If
            ' [:SENSe] is an optional root in SCPI, so ":FREQuency:STARt?" is ":SENSe:FREQuency:STARt?".
            If {"freq", "band", "pow", "aver", "det"}.Any(Function(k) t(0).StartsWith(k)) Then t = {"sense"}.Concat(t).ToArray()

            ' "!id" answers with the port number only when it carries an argument; without one it
            ' falls through and the reply is unchanged.
            If t(0).StartsWith("!id") And strArg.Length > 0 Then
                strResp = PortNumber.ToString  'This command now includes the TCP address "!ID 1".
            ElseIf t(0) = "reset_scpi_connection" Then
                strResp = "Ok"
            ElseIf t(0).StartsWith("sens") Then
                If t.Length > 1 AndAlso t(1).StartsWith("freq") Then
                    If (t.Length > 2) AndAlso (t(2).StartsWith("star")) Then
                        If t(2).EndsWith("?") Then
                            ' Queries return the stored whole-Hz value with no unit.
                            strResp = StartFreq.ToString
                        Else
                            ' The parsed Double is copied back into the Long field through VB's
                            ' ByRef conversion; a failed parse yields 0, which is also copied
                            ' back. Setting start to 740 MHz with a 20 MHz span moves stop to 760
                            ' MHz and leaves CenterFreq unchanged.
                            If Double.TryParse(ParseFrequency(strArg), Globalization.NumberStyles.Any, cinv, StartFreq) = True Then
                                StopFreq = StartFreq + SpanFreq
                                strResp = ""
                            Else
                                strResp = "Could not parse command argument (1)"
                            End If
                        End If
                    ElseIf (t.Length > 2) AndAlso (t(2).StartsWith("stop")) Then
                        If t(2).EndsWith("?") Then
                            strResp = StopFreq.ToString
                        Else
                            If Double.TryParse(ParseFrequency(strArg), Globalization.NumberStyles.Any, cinv, StopFreq) = True Then
                                ' A stop above start defines a new span; otherwise start moves
                                ' below stop by the old span, so stop 730 MHz with a 20 MHz span
                                ' sets start to 710 MHz.
                                If StopFreq > StartFreq Then
                                    SpanFreq = StopFreq - StartFreq
                                Else
                                    StartFreq = StopFreq - SpanFreq
                                End If
                                strResp = ""
                            Else
                                strResp = "Could not parse command argument (2)"

                            End If
                        End If
                    ElseIf (t.Length > 2) AndAlso (t(2).StartsWith("span")) Then
                        If t(2).EndsWith("?") Then
                            strResp = SpanFreq.ToString
                        Else
                            If Double.TryParse(ParseFrequency(strArg), Globalization.NumberStyles.Any, cinv, SpanFreq) = True Then
                                ' Start and stop are placed symmetrically around the center, so
                                ' span 10 MHz around 751 MHz gives 746 MHz to 756 MHz.
                                StartFreq = CLng(CenterFreq - SpanFreq / 2)
                                StopFreq = CLng(CenterFreq + SpanFreq / 2)
                                strResp = ""
                            Else
                                strResp = "Could not parse command argument (3)"

                            End If
                        End If
                    ElseIf (t.Length > 2) AndAlso (t(2).StartsWith("cent")) Then
                        If t(2).EndsWith("?") Then
                            strResp = CenterFreq.ToString
                        Else
                            If Double.TryParse(ParseFrequency(strArg), Globalization.NumberStyles.Any, cinv, CenterFreq) = True Then
                                ' A new center keeps the span; center 760 MHz with a 20 MHz span
                                ' gives 750 MHz to 770 MHz.
                                StartFreq = CLng(CenterFreq - SpanFreq / 2)
                                StopFreq = CLng(CenterFreq + SpanFreq / 2)
                                strResp = ""
                            Else
                                strResp = "Could not parse command argument (4)"

                            End If
                        End If
                    ElseIf (t.Length > 2) AndAlso (t(2).StartsWith("iq")) Then
                        ' Same IQTime setting as the IQ:TIME branch under SENSe, reached here
                        ' through the FREQ path.
                        If (t.Length > 3) AndAlso (t(3).StartsWith("time")) Then
                            If t(3).Contains("?") Then
                                strResp = IQTime
                            Else
                                IQTime = words(words.Length - 1).Trim()
                            End If
                        End If
                    End If

                ElseIf t.Length > 1 AndAlso t(1).StartsWith("band") Then
                    If (t.Length > 2) AndAlso (t(2).StartsWith("vid")) Then
                        If t(2).EndsWith("?") Then
                            ' The query form is "band:vid?", with the "?" on the third part;
                            ' children such as AUTO and TYPE are checked only when there is no "?"
                            ' there.
                            strResp = VBW.ToString
                        ElseIf (t.Length > 3) AndAlso t(3).StartsWith("aut") Then
                            If t(3).EndsWith("?") Then
                                ' The Boolean is negated so True prints as 1 and False as 0.
                                strResp = (-VBWAuto).ToString
                            Else
                                value = 0
                                Integer.TryParse(words(words.Length - 1), value)
                                ' Any nonzero integer turns AUTO on, and an unparsable word sets
                                ' it off.
                                VBWAuto = value
                                strResp = ""
                            End If
                        ElseIf (t.Length > 3) AndAlso t(3).StartsWith("typ") Then
                            If t(3).EndsWith("?") Then
                                strResp = VBWType
                            Else
                                VBWType = words(words.Length - 1)
                                strResp = ""
                            End If
                        ElseIf (t.Length > 3) AndAlso t(3).StartsWith("rat") Then
                            If t(3).EndsWith("?") Then
                                ' BWRatio is parsed with the thread culture while RBWSpanRatio
                                ' below uses cinv.
                                strResp = BWRatio.ToString("F2")
                            Else
                                Single.TryParse(words(words.Length - 1), BWRatio)
                                strResp = ""
                            End If
                        Else
                            ' Any other VIDeo header with an argument, such as "band:vid 300 khz",
                            ' sets VBW through ParseFrequency.
                            If Double.TryParse(ParseFrequency(strArg), Globalization.NumberStyles.Any, cinv, VBW) = True Then
                                strResp = ""
                            Else
                                strResp = "Could not parse command argument (5)"
                            End If
                        End If
                    ElseIf (t.Length > 2) AndAlso t(2).StartsWith("res") Then
                        If t(2).EndsWith("?") Then
                            strResp = RBW.ToString
                        Else
                            If Double.TryParse(ParseFrequency(strArg), Globalization.NumberStyles.Any, cinv, RBW) = True Then
                                strResp = ""
                            Else
                                strResp = "Could not parse command argument (6)"

                            End If
                        End If
                    ElseIf (t.Length > 2) AndAlso t(2).StartsWith("rat") Then
                        If t(2).EndsWith("?") Then
                            strResp = RBWSpanRatio.ToString("F2")
                        Else
                            Single.TryParse(words(words.Length - 1), Globalization.NumberStyles.Any, cinv, RBWSpanRatio)
                            strResp = ""
                        End If
                    ElseIf (t.Length > 2) AndAlso t(2).StartsWith("aut") Then
                        If t(2).EndsWith("?") Then
                            strResp = (-RBWAuto).ToString
                        Else
                            value = 0
                            Integer.TryParse(words(words.Length - 1), value)
                            RBWAuto = value
                            strResp = ""
                        End If
                    End If
                ElseIf t.Length > 1 AndAlso t(1).StartsWith("pow") Then
                    If (t.Length > 2) AndAlso (t(2).StartsWith("rf")) Then
                        If (t.Length > 3) AndAlso (t(3).StartsWith("gain")) Then
                            If (t.Length > 4) AndAlso t(4).StartsWith("stat") Then
                                If t(4).EndsWith("?") Then
                                    strResp = Preamp.ToString
                                ElseIf Integer.TryParse(words(words.Length - 1), Preamp) Then
                                    strResp = ""
                                ElseIf (words(words.Length - 1) = "on") Then
                                    Preamp = 1
                                    strResp = ""
                                ElseIf (words(words.Length - 1) = "off") Then
                                    Preamp = 0
                                    strResp = ""
                                Else
                                    strResp = "Could not parse command argument (7)"

                                End If
                            End If
                        ElseIf (t.Length > 3) AndAlso (t(3).StartsWith("att")) Then
                            If t(3).Contains("?") Then
                                strResp = Attenuation.ToString
                            Else
                                ' A trailing "db" unit is skipped, so "pow:rf:att 10 db" and
                                ' "pow:rf:att 10" both store 10.
                                If words(words.Length - 1).Trim.ToLower = "db" Then
                                    Integer.TryParse(words(words.Length - 2), Attenuation)
                                Else
                                    Integer.TryParse(words(words.Length - 1), Attenuation)
                                End If

                                strResp = ""
                            End If
                        End If
                    End If
                ElseIf t.Length > 1 AndAlso t(1).StartsWith("aver") Then
                    If (t.Length > 2) AndAlso (t(2).StartsWith("typ")) Then
                        If t(2).EndsWith("?") Then
                            strResp = TModes(TraceMode)
                        ElseIf words.Length = 2 Then
                            words(1) = words(1).Trim.ToUpper.Substring(0, 3)
                            If words(1) = "MAX" Then
                                TraceMode = 1
                            ElseIf words(1) = "MIN" Then
                                TraceMode = 2
                            ElseIf words(1) = "RMA" Then
                                TraceMode = 3
                            ElseIf words(1) = "RMI" Then
                                TraceMode = 4
                            ElseIf words(1) = "AVE" Then
                                TraceMode = 5
                            Else
                                TraceMode = 0
                            End If
                            strResp = ""
                        Else
                            strResp = "Could not parse command argument (8)"

                        End If
                    ElseIf (t.Length > 2) AndAlso (t(2).StartsWith("cou")) Then
                        If t(2).EndsWith("?") Then
                            ' The integer converts implicitly to the reply string.
                            strResp = AveargeCount
                        Else
                            ParseFrequency(strArg)
                            ' The count is parsed from strArg directly; ParseFrequency's result
                            ' above is discarded.
                            If Integer.TryParse(strArg, AveargeCount) = False Then
                                strResp = "Could not parse command argument (9)"
                            End If
                        End If
                    End If
                ElseIf t.Length > 1 AndAlso t(1).StartsWith("obw") Then
                    If (t.Length > 2) AndAlso (t(2).StartsWith("per")) Then
                        If t(2).Contains("?") Then
                            ' The integer converts implicitly to the reply string, and the setter
                            ' produces no reply text.
                            strResp = OBWPercent
                        Else
                            Integer.TryParse(words(words.Length - 1), OBWPercent)
                        End If
                    End If
                ElseIf t.Length > 1 AndAlso t(1).StartsWith("iq") Then
                    If (t.Length > 2) AndAlso (t(2).StartsWith("time")) Then
                        If t(2).Contains("?") Then
                            strResp = IQTime
                        Else
                            IQTime = words(words.Length - 1).Trim()
                        End If
                    End If
                ElseIf t.Length > 1 AndAlso t(1).StartsWith("det") Then
                    ' The query form is "det?", with the "?" on the second part, so "sense:det?"
                    ' returns DetectionMethod.
                    If t(1).Contains("?") Then
                        strResp = DetectionMethod
                    Else
                        DetectionMethod = words(words.Length - 1)
                        strResp = ""
                    End If
                End If
            ElseIf t(0).StartsWith("disp") Then
                If t.Length > 1 AndAlso t(1).StartsWith("poin") Then
                    If t(1).EndsWith("?") Then
                        ' Set from the last word; a failed parse leaves DisplayPoints at 0 and
                        ' returns the error text.
                        strResp = DisplayPoints
                    ElseIf Integer.TryParse(words(words.Length - 1), DisplayPoints) Then
                        strResp = ""
                    Else
                        strResp = "Could not parse command argument (10)"

                    End If
                ElseIf t.Length > 1 AndAlso t(1).StartsWith("wind") Then
                    If (t.Length > 2) AndAlso (t(2).StartsWith("trac")) Then
                        If (t.Length > 3) AndAlso (t(3).StartsWith("y")) Then
                            If (t.Length > 4) AndAlso (t(4).StartsWith("scal")) Then
                                If (t.Length > 5) AndAlso (t(5).StartsWith("rlev")) Then
                                    If (t.Length > 6) AndAlso (t(6).StartsWith("off")) Then
                                        If t(6).EndsWith("?") Then
                                            strResp = RefLvlOffset.ToString
                                        Else
                                            ' The value is the last word, or the one before it
                                            ' when a unit follows, so "-20 dbm" stores -20.
                                            Dim strValue As String = words(words.Length - 1)
                                            If Not IsNumeric(strValue) Then strValue = words(words.Length - 2)
                                            If Single.TryParse(strValue, NumberStyles.Any, cinv, RefLvlOffset) = True Then
                                                strResp = ""
                                            Else
                                                strResp = "Could not parse command argument (11)"
                                            End If
                                        End If
                                    Else
                                        ' Without an OFFS part, the RLEV header itself carries the
                                        ' query mark or the new level.
                                        If t(5).EndsWith("?") Then
                                            strResp = RefLvl.ToString
                                        Else
                                            Dim strValue As String = words(words.Length - 1)
                                            If Not IsNumeric(strValue) Then strValue = words(words.Length - 2)
                                            If Single.TryParse(strValue, NumberStyles.Any, cinv, RefLvl) = True Then
                                                strResp = ""
                                            Else
                                                strResp = "Could not parse command argument (12)"

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            ElseIf t(0).StartsWith("trac") Then
                ' Matches "trac?" as well as "trac:data?"; OrElse stops before t(1) is read when
                ' t(0) already holds the "?".
                If (t(0).EndsWith("?")) OrElse ((t.Length > 1) AndAlso (t(1).StartsWith("data"))) Then
                    If t(0).Contains("?") OrElse t(1).Contains("?") Then
                        ' The trace is built for the selected input, so directional weighting
                        ' depends on [switch].
                        strResp = MakeATrace([switch])
                    End If
                ElseIf t.Length > 1 AndAlso t(1).StartsWith("iq") Then
                    If (t.Length > 2) AndAlso (t(2).StartsWith("data")) Then
                        If (t.Length > 3) AndAlso (t(3).StartsWith("form")) Then
                            If t(3).Contains("?") Then
                                strResp = IQForm
                            Else
                                IQForm = words(words.Length - 1).Trim()
                            End If
                        End If
                    End If
                End If

            ElseIf t(0).StartsWith("rout") Then
                If t.Length > 1 AndAlso t(1).StartsWith("inp") Then
                    If (t.Length > 2) AndAlso (t(2).StartsWith("clos")) Then
                        If (t.Length > 3) AndAlso (t(3).StartsWith("stat")) Then
                            If t(3).EndsWith("?") Then
                                ' The reply is a block: "#1", the digit count, then the value, so
                                ' input 3 gives "#113" and input 12 gives "#1212".
                                strResp = "#1" & [switch].ToString.Length.ToString & [switch].ToString
                            Else
                                strResp = "Could not parse command argument (13)"

                            End If
                        ElseIf (t.Length = 4) AndAlso (strArg.StartsWith("stat") = True) Then
                            If t(3).EndsWith("?") Then
                                strResp = "#1" & [switch].ToString.Length.ToString & [switch].ToString
                            Else
                                strResp = ""
                            End If
                        Else
                            If t(2).EndsWith("?") Then
                                Dim v As Integer
                                ' "rout:inp:clos? 2" answers 1 when input 2 is selected and 0
                                ' otherwise; a non-numeric argument compares against 0.
                                Integer.TryParse(words(words.Length - 1), v)
                                strResp = (-([switch] = v)).ToString
                            Else
                                ' "rout:inp:clos 2" selects input 2; a failed parse also sets
                                ' [switch] to 0.
                                If Integer.TryParse(words(words.Length - 1), [switch]) Then
                                    strResp = ""
                                Else
                                    strResp = "Could not parse command argument (14)"

                                End If
                            End If
                        End If
                    End If
                End If
            ElseIf t(0).StartsWith("unit") Then
                If t.Length > 1 AndAlso t(1).StartsWith("pow") Then
                    If t(1).EndsWith("?") Then
                        strResp = strUnits
                    Else
                        Dim V As String = words(words.Length - 1).ToUpper
                        If V = "DBM" OrElse V = "DBUV" Then
                            strUnits = V
                            strResp = ""
                        End If
                    End If
                End If
            ElseIf t(0).StartsWith("deb") Then
                If (t.Length > 1) AndAlso (t(1).StartsWith("set")) AndAlso (t.Length > 2) Then
                    If t(2).StartsWith("unit") AndAlso t(2).Contains("?") Then
                        'Note the command: DEBug:SET:UNITS? would blow out the simulator but not the port.
                        Dim cmds() As String = strCommand.Replace("?", ",").Split(",")
                        If cmds.Length > 1 Then Integer.TryParse(cmds(1), [switch])
                        If cmds.Length > 2 Then Double.TryParse(ParseFrequency(cmds(2)), NumberStyles.Any, cinv, StartFreq)
                        If cmds.Length > 3 Then Double.TryParse(ParseFrequency(cmds(3)), NumberStyles.Any, cinv, StopFreq)
                        If cmds.Length > 4 Then Double.TryParse(ParseFrequency(cmds(4)), NumberStyles.Any, cinv, VBW)
                        If cmds.Length > 5 Then Double.TryParse(ParseFrequency(cmds(5)), NumberStyles.Any, cinv, RBW)
                        If cmds.Length > 6 Then Single.TryParse(cmds(6), NumberStyles.Any, cinv, RefLvl)
                        If cmds.Length > 7 Then Single.TryParse(cmds(7), NumberStyles.Any, cinv, RefLvlOffset)
                        If cmds.Length > 8 Then Integer.TryParse(cmds(8), NumberStyles.Any, cinv, Preamp)
                        If cmds.Length > 9 Then
                            ' Running max and min names fold into 1 and 2 here, and averaging
                            ' names map to 3; an unknown name leaves TraceMode unchanged.
                            Dim V As String = cmds(9).Trim.ToUpper.Substring(0, 3)
                            If V.StartsWith("MAX") OrElse V.StartsWith("RMA") Then
                                TraceMode = 1
                            ElseIf V.StartsWith("MIN") OrElse V.StartsWith("RMI") Then
                                TraceMode = 2
                            ElseIf V.StartsWith("AVE") OrElse V.StartsWith("RAV") Then
                                TraceMode = 3
                            ElseIf V = "NOR" Then
                                TraceMode = 0
                            End If
                        End If
                        ' The reply is always a fresh trace built with the new settings.
                        strResp = MakeATrace([switch])
                    End If
                End If
            ElseIf t(0).StartsWith("sys") Then
                If t.Length > 1 AndAlso t(1).StartsWith("opt") Then
                    If (t(1).Contains("?")) Then
                        strResp = OptionString  'For the MS2710xA simulator
                    End If
                ElseIf t.Length > 1 AndAlso t(1).StartsWith("dat") Then
                    If t(1).Contains("?") Then
                        'Year[,Mo,Day]<NL>
                        strResp = Now.Year.ToString & "," & Now.Month.ToString & "," & Now.Day.ToString
                    End If
                ElseIf (t.Length > 1) AndAlso (t(1).StartsWith("fir")) Then
                    If (t.Length > 2) AndAlso (t(2).StartsWith("ver")) AndAlso t(2).Contains("?") Then
                        ' Reports the version of the executing assembly.
                        strResp = System.Reflection.Assembly.GetExecutingAssembly().GetName.Version.ToString
                    End If
                End If
            ElseIf t(0).StartsWith("sweep") Then
                If t.Length > 1 AndAlso t(1).StartsWith("mode") Then
                    ' The reply is cleared first, so a setter answers nothing and a query returns
                    ' the stored text.
                    strResp = ""
                    If t(1).Contains("?") Then
                        strResp = SweepMode
                    Else
                        SweepMode = words(words.Length - 1).Trim()
                    End If
                End If
            ElseIf t(0).StartsWith("init") Then
                If t.Length > 1 AndAlso t(1).StartsWith("cont") Then
                    strResp = ""
                    If t(1).Contains("?") Then
                        strResp = Sweeping
                    Else
                        Sweeping = words(words.Length - 1).Trim()
                    End If
                End If

            ElseIf t(0).StartsWith("iq") Then
                If t.Length > 1 AndAlso t(1).StartsWith("bandwidth") Then
                    strResp = ""
                    If t(1).Contains("?") Then
                        strResp = IQBW
                    Else
                        IQBW = ""
                        ' All words after the header are joined with single spaces, so
                        ' "iq:bandwidth 2.67 mhz" stores "2.67 mhz"; IQBandWidth uppercases the
                        ' unit, so lowercase text still parses.
                        For i As Integer = 1 To words.Length - 1
                            IQBW &= words(i).Trim() & " "
                        Next
                        IQBW = IQBW.Trim()
                    End If
                ElseIf t.Length > 1 AndAlso t(1).StartsWith("bits") Then
                    strResp = ""
                    If t(1).Contains("?") Then
                        strResp = IQBits
                    Else
                        IQBits = words(words.Length - 1).Trim()
                    End If
                ElseIf t.Length > 1 AndAlso t(1).StartsWith("mode") Then
                    strResp = ""
                    If t(1).Contains("?") Then
                        strResp = IQMode
                    Else
                        IQMode = words(words.Length - 1).Trim()
                    End If
                ElseIf t.Length > 1 AndAlso t(1).StartsWith("len") Then
                    strResp = ""
                    If t(1).Contains("?") Then
                        ' "ms" is tested before "s" because "ms" also ends in "s"; "5000 ms"
                        ' answers 5000 and "2 s" answers 2000, both in milliseconds.
                        If IQLength.ToLower.EndsWith("ms") Then
                            strResp = IQLength.Split(" ")(0).Trim
                        ElseIf IQLength.ToLower.EndsWith("s") Then
                            Dim s As Integer = 0
                            If Integer.TryParse(IQLength.Split(" ")(0).Trim, s) = True Then
                                strResp = (1000 * s).ToString("f0")
                            End If
                        Else
                            Dim l As Integer = 0
                            If Integer.TryParse(IQLength.Split(" ")(0).Trim, l) = True Then strResp = l.ToString("f0")
                        End If
                    Else
                        IQLength = ""
                        For i As Integer = 1 To words.Length - 1
                            IQLength &= words(i).Trim() & " "
                        Next
                        IQLength = IQLength.Trim()
                        ' A bare number gets " ms" appended, so "iq:len 300" stores "300 ms".
                        If words.Length = 2 Then IQLength &= " ms"
                    End If
                ElseIf t.Length > 1 AndAlso t(1).StartsWith("samp") _
                   AndAlso t.Length > 2 AndAlso t(2).StartsWith("cal") _
                   AndAlso t.Length > 3 AndAlso t(3).StartsWith("conf") Then
                    ' A fixed reply; nothing in this class derives it from the settings.
                    strResp = "9.23114e+07,0,0,7.625e+07,200,267000,-150.3923"
                End If

            ElseIf t(0).StartsWith("meas") Then
                strResp = ""

            ElseIf t(0).StartsWith("status") Then
                strResp = "0"

            ElseIf t(0).StartsWith("abort") Then
                strResp = ""

            ElseIf t(0).StartsWith("fet") Then
                If (t.Length > 2) AndAlso (t(2).StartsWith("chp")) Then
                    ' Channel power varies with the clock second and a random term, from -73 up to
                    ' about -63.
                    strResp = CStr(-73 + (Now.Second / 6) + Rnd())
                Else
                    ' Without a fixed position below, the reported position is the center plus a
                    ' random offset of up to ±0.25 degrees on each axis.
                    Dim Lat As Single = CenterLatitude + 0.5 * (Rnd() - 0.5)
                    Dim Lng As Single = CenterLongitude + 0.5 * (Rnd() - 0.5)
                    If (AdvanceGPS = False) OrElse (FetchCounter = 0) Then
                        Lat = CenterLatitude
                        Lng = CenterLongitude
                    ElseIf FetchCounter = 1 Then
                        Lat = CenterLatitude + 0.35
                        Lng = CenterLongitude + 0.35
                    ElseIf FetchCounter = 2 Then
                        Lat = CenterLatitude - 0.35
                        Lng = CenterLongitude + 0.35
                    End If
                    dRandAngle += 0.001
                    T0 += 0.0005
                    ' "fetch:gps?" answers fix status, time, latitude and longitude with four
                    ' decimals; "fetch:gps:full?" appends two more fixed fields.
                    If (t.Length > 1) AndAlso (t(1).StartsWith("gps?")) Then
                        strResp = "GOOD FIX," & Now.ToString("HH:mm:ss") & ","
                        strResp &= Lat.ToString("F4", cinv) & "," & Lng.ToString("F4", cinv)
                    ElseIf (t.Length > 2) AndAlso (t(2).StartsWith("full?")) Then
                        'Note this reply is different than the GPS version of the command
                        strResp = "GOOD FIX," & Now.ToString("HH:mm:ss") & ","
                        strResp &= Lat.ToString("F4", cinv) & "," & Lng.ToString("F4", cinv)
                        strResp &= ",121.1,15"
                    End If
                End If
            ElseIf t(0).StartsWith("mme") Then
                ' The USER folder is created on demand, so every MMEMory command works on a fresh
                ' installation.
                If Not Directory.Exists(StartUpPath & "\USER") Then Directory.CreateDirectory(StartUpPath & "\USER")
                If (t.Length > 1) AndAlso (t(1).StartsWith("cat")) Then
                    If (t.Length > 2) AndAlso (t(2).StartsWith("dir")) AndAlso (t(2).Contains("?") = True) Then
                        'MMEMORY:CATalog:DIRectory?
                        'Returns information about the files in the current directory. The response is a string that contains information about the summary of the
                        'current directory and about each individual file. In the string, file summary and file information are separated with a comma (,).
                        'Information about each file is surrounded by curly brackets ({}).
                        Dim files() As String = Directory.GetFiles(StartUpPath & "\USER", "*.stp")
                        ' The listing starts with two fixed numbers and then one
                        ' "{name,TRACe,size}" entry per .stp and per .rsm file in the USER folder
                        ' only, without subfolders.
                        strResp = "1589248,1045114880"
                        For Each filename In files
                            strResp &= ",{" & Path.GetFileName(filename) & ",TRACe," & FileLen(filename).ToString("F0") & "}"
                        Next
                        files = Directory.GetFiles(StartUpPath & "\USER", "*.rsm")
                        For Each filename In files
                            strResp &= ",{" & Path.GetFileName(filename) & ",TRACe," & FileLen(filename).ToString("F0") & "}"
                        Next
                    End If
                ElseIf (t.Length > 1) AndAlso (t(1).StartsWith("cre")) Then
                    If (t.Length > 2) AndAlso (t(2).StartsWith("dir")) Then
                        ' The name is the second-to-last word with quotes and commas removed; the
                        ' folder is created only when UserFilePath accepts it.
                        Dim DirName As String = words(words.Length - 2).Replace("""", "").Replace(",", "").Trim
                        Dim DirPath As String = UserFilePath(DirName)
                        If DirPath IsNot Nothing AndAlso Not Directory.Exists(DirPath) Then Directory.CreateDirectory(DirPath)
                        strResp = ""
                    End If
                ElseIf (t.Length > 1) AndAlso (t(1).StartsWith("del")) Then
                    If (t.Length > 2) AndAlso (t(2).StartsWith("fil")) Then
                        Dim FileName As String = UserFilePath(words(words.Length - 2).Replace("""", "").Replace(",", "").Trim)
                        If FileName IsNot Nothing AndAlso File.Exists(FileName) Then File.Delete(FileName)
                        strResp = ""
                    ElseIf (t.Length > 2) AndAlso (t(2).StartsWith("dir")) Then
                        Dim DirPath As String = UserFilePath(words(words.Length - 2).Replace("""", "").Replace(",", "").Trim)
                        ' Deletes the folder with all its contents when the name resolves inside
                        ' USER.
                        If DirPath IsNot Nothing AndAlso Directory.Exists(DirPath) Then Directory.Delete(DirPath, True)
                        strResp = ""
                    End If
                ElseIf (t.Length > 1) AndAlso (t(1).StartsWith("sto")) Then
                    ' The last word is split at commas after quotes are removed, and the
                    ' second-to-last field is the name, so "abc",1 gives abc; with a single field
                    ' that field is the name.
                    Dim ParseCmd() As String = words(words.Length - 1).Replace("""", "").Split(",")
                    Dim FileName As String = ParseCmd(Math.Max(0, ParseCmd.Length - 2))
                    If (t.Length > 2) AndAlso (t(2).StartsWith("sta")) Then
                        Dim SetupPath As String = UserFilePath(FileName & ".stp")
                        ' Writes a fixed line of text to name.stp, or name.rsm below; nothing of
                        ' the current settings is stored.
                        If SetupPath IsNot Nothing Then File.WriteAllText(SetupPath, "This is a dummy setup file written by the simulator")
                        strResp = ""
                    ElseIf (t.Length > 2) AndAlso (t(2).StartsWith("tra")) Then
                        Dim TracePath As String = UserFilePath(FileName & ".rsm")
                        If TracePath IsNot Nothing Then File.WriteAllText(TracePath, "This is a dummy measurement file written by the simulator")
                        strResp = ""
                    End If
                ElseIf (t.Length > 1) AndAlso (t(1).StartsWith("dat")) Then
                    Dim FileName As String = UserFilePath(words(words.Length - 2).Replace("""", "").Replace(",", "").Trim)
                    If FileName IsNot Nothing AndAlso File.Exists(FileName) Then
                        ' Returns the whole file text as the reply, which HandleClient sends with
                        ' an LF appended.
                        strResp = File.ReadAllText(FileName)
                    Else
                        strResp = ""
                    End If
                End If
            ElseIf t(0).StartsWith("inst") Then
                If t.Length > 1 AndAlso t(1).StartsWith("act") Then
                    If (t.Length > 2) AndAlso (t(2).StartsWith("stat")) Then
                        If (t(2).Contains("?") = True) Then
                            strResp = (-boolInstrumentActive).ToString("N0")
                        ElseIf words.Length > 1 Then
                            strResp = ""
                            ' Only "1" or "on" in the first argument activates; anything else
                            ' deactivates, and the event fires either way.
                            boolInstrumentActive = (words(1) = "1") OrElse (words(1).ToLower = "on")
                            RaiseEvent ActiveStatus_Changed(PortNumber, boolInstrumentActive)
                        End If
                    End If
                ElseIf t.Length > 1 AndAlso t(1).StartsWith("rem") Then
                    If (t.Length > 2) AndAlso (t(2).StartsWith("stat")) Then
                        Dim PortIndex As Integer = PortNumber - 9001
                        If (t(2).Contains("?") = True) Then
                            strResp = (-boolInstrumentActive).ToString("N0") & "," & strInstrumentActive
                        ElseIf words.Length > 1 Then
                            strResp = ""
                            ' The original command's second comma field becomes
                            ' strInstrumentActive, so "inst:rem:stat 1,abc" activates and stores
                            ' "abc"; without exactly two fields the name is kept.
                            Dim parts() As String = strCmd.Trim.Split(",")
                            boolInstrumentActive = (words(1).StartsWith("1")) OrElse (words(1).StartsWith("on"))
                            If parts.Length = 2 Then strInstrumentActive = parts(1).Trim
                            RaiseEvent ActiveStatus_Changed(PortNumber, boolInstrumentActive)
                        End If
                    End If
                End If
            ElseIf t(0).StartsWith("*idn?") Then
                'Anritsu Company,MS2721B,1234567,Rev 1.00a
                strResp = "Anritsu,MS2710xA Simulator" & OptionString & ",VSIM" & PortNumber.ToString & "," & System.Reflection.Assembly.GetExecutingAssembly().GetName.Version.ToString
            End If
        Next
        Return strResp
    End Function
    ''' <summary>
    ''' Builds a trace without directional weighting or delay and reads the point at
    ''' Interferer1Freq. With 551 points from 742 MHz to 761 MHz and the interferer at 751.5 MHz,
    ''' the index is 551 × 9.5 / 19 = 275.5, which the Integer assignment rounds to 276.
    ''' </summary>
    Private Function GetPowerAtPoint() As Single
        Dim Tr() As String
        Dim SampleIndex As Integer
        Dim P As Single

        Tr = MakeATrace(-1, False).Split(",")
        SampleIndex = (Tr.Length * (Interferer1Freq - StartFreq)) / (StopFreq - StartFreq)
        ' Returns -200 when the index falls outside the trace or the value there does not parse.
        If (SampleIndex >= 0) AndAlso (SampleIndex < Tr.Length) Then
            P = -200
            If (SampleIndex >= 0) AndAlso (SampleIndex < Tr.Length) Then
                If Single.TryParse(Tr(SampleIndex), NumberStyles.Any, cinv, P) Then
                    Return P
                Else
                    Return -200
                End If
            Else
                Return -200
            End If
        Else
            Return -200
        End If
    End Function
    ''' <summary>
    ''' Builds one comma-separated trace: a base from LibraryTraces or TraceArray combined according
    ''' to TraceMode, resampled to DisplayPoints, with each interferer added, then the hopper and
    ''' preamp effects. Channel -1 skips directional weighting, and Wait adds a 25 ms delay.
    ''' </summary>
    Private Function MakeATrace(Channel As Integer, Optional Wait As Boolean = True) As String
        ' Cursor through the LibraryTraces rows, kept across calls and shared by all clients, so
        ' consecutive traces step through the library.
        Static n As Integer = 0
        Dim strTrace As String
        Dim R As Integer
        Dim Tr() As String

        strTrace = ""
        Randomize()
        ' Min keeps the random index below Count when Rnd × Count is at or above Count - 1; with
        ' 10 traces, a draw of 0.97 gives 9.7, capped at 9.
        R = Math.Min(TraceArray.Count * Rnd(), TraceArray.Count - 1)

        ' A positive DroneControl takes the base from the numeric LibraryTraces table; otherwise
        ' it comes from the stored text traces in TraceArray.
        If DroneControl > 0 Then
            If TraceMode = 0 Then
                'Normal or averaging trace
                strTrace = LibraryTraces(n, 0).ToString("N1", cinv)
                For j As Integer = 1 To UBound(LibraryTraces, 2)
                    strTrace &= "," & LibraryTraces(n, j).ToString("N1", cinv)
                Next
                ' The cursor wraps to row 0 after the last row.
                n = (n + 1) Mod (UBound(LibraryTraces, 1) + 1)
            ElseIf TraceMode = 1 OrElse TraceMode = 3 Then 'Max hold trace
                ' Over AveargeCount consecutive rows, each point keeps its highest value; only
                ' points 0 to 500 are written out, whatever the row length.
                Dim T(UBound(LibraryTraces, 2)) As Single
                For i As Integer = 0 To AveargeCount - 1
                    For j As Integer = 0 To UBound(LibraryTraces, 2)
                        If (i = 0) OrElse (LibraryTraces(n, j) > T(j)) Then T(j) = LibraryTraces(n, j)
                    Next
                    n = (n + 1) Mod (UBound(LibraryTraces, 1) + 1)
                Next
                strTrace = T(0).ToString("N1", cinv)
                For j As Integer = 1 To 500
                    strTrace &= "," & T(j).ToString("N1", cinv)
                Next
            ElseIf TraceMode = 2 OrElse TraceMode = 4 Then 'Min hold trace
                Dim T(UBound(LibraryTraces, 2)) As Single
                For i As Integer = 0 To AveargeCount - 1
                    For j As Integer = 0 To UBound(LibraryTraces, 2)
                        If (i = 0) OrElse (LibraryTraces(n, j) < T(j)) Then T(j) = LibraryTraces(n, j)
                    Next
                    n = (n + 1) Mod (UBound(LibraryTraces, 1) + 1)
                Next
                strTrace = T(0).ToString("N1", cinv)
                For j As Integer = 1 To 500
                    strTrace &= "," & T(j).ToString("N1", cinv)
                Next
            ElseIf TraceMode = 5 Then 'Avg
                ' Sums AveargeCount consecutive rows point by point, then divides each sum by the
                ' count when formatting.
                Dim T(UBound(LibraryTraces, 2)) As Single
                For i As Integer = 0 To AveargeCount - 1
                    For j As Integer = 0 To UBound(LibraryTraces, 2)
                        T(j) += LibraryTraces(n, j)
                    Next
                    n = (n + 1) Mod (UBound(LibraryTraces, 1) + 1)
                Next
                strTrace = (T(0) / AveargeCount).ToString("N1", cinv)
                For j As Integer = 1 To 500
                    strTrace &= "," & (T(j) / AveargeCount).ToString("N1", cinv)
                Next
            Else
                ' Any other TraceMode gives an empty base, which the resampling below turns into
                ' DisplayPoints zeros.
                strTrace = ""
            End If
        Else
            If TraceMode = 0 Then
                ' Normal mode sends one randomly chosen stored trace as it is.
                strTrace = TraceArray(R)

            ElseIf TraceMode = 1 OrElse TraceMode = 3 Then 'Max hold trace
                Dim SingleTrace As Single
                ' Each round picks a new random stored trace; its values are parsed after
                ' replacing "." with SystemDot under culture ci, and points past index 500 are
                ' ignored.
                Dim T(500) As Single
                For i As Integer = 0 To AveargeCount - 1
                    R = Math.Min(TraceArray.Count * Rnd(), TraceArray.Count - 1)
                    Tr = TraceArray(R).Split(",")
                    For j As Integer = 0 To Math.Min(Tr.Length - 1, 500)
                        If Single.TryParse(Tr(j).Replace(".", SystemDot), NumberStyles.Any, ci, SingleTrace) Then
                            If (i = 0) OrElse (SingleTrace > T(j)) Then T(j) = SingleTrace
                        End If
                    Next
                Next
                strTrace = T(0).ToString("N1", cinv)
                For j As Integer = 1 To 500
                    strTrace &= "," & T(j).ToString("N1", cinv)
                Next

            ElseIf TraceMode = 2 OrElse TraceMode = 4 Then 'Min hold trace
                Dim SingleTrace As Single
                Dim T(500) As Single
                For i As Integer = 0 To AveargeCount - 1
                    R = Math.Min(TraceArray.Count * Rnd(), TraceArray.Count - 1)
                    Tr = TraceArray(R).Split(",")
                    For j As Integer = 0 To Math.Min(Tr.Length - 1, 500)
                        ' Single.Parse without a provider uses the thread culture, which Simulator
                        ' and HandleClient set to ci.
                        SingleTrace = Single.Parse(Tr(j).Replace(".", SystemDot))
                        If (i = 0) OrElse (SingleTrace < T(j)) Then T(j) = SingleTrace
                    Next
                Next
                strTrace = T(0).ToString("N1", cinv)
                For j As Integer = 1 To 500
                    strTrace &= "," & T(j).ToString("N1", cinv)
                Next
            ElseIf TraceMode = 5 Then 'Avg
                Dim T(500) As Single
                For i As Integer = 0 To AveargeCount - 1
                    R = Math.Min(TraceArray.Count * Rnd(), TraceArray.Count - 1)
                    Tr = TraceArray(R).Split(",")
                    For j As Integer = 0 To Math.Min(Tr.Length - 1, 500)
                        T(j) += Single.Parse(Tr(j).Replace(".", SystemDot))
                    Next
                Next
                strTrace = (T(0) / AveargeCount).ToString("N1", cinv)
                For j As Integer = 1 To 500
                    strTrace &= "," & (T(j) / AveargeCount).ToString("N1", cinv)
                Next
            Else
                strTrace = ""
            End If
        End If
        ' An empty TraceArray entry falls back to BaseTrace.
        If IsNothing(strTrace) Then strTrace = BaseTrace
        ' A trace stored with a leading "#" loses its first six characters before splitting.
        If strTrace.StartsWith("#") Then strTrace = strTrace.Substring(6)
        ' Removing a trailing comma keeps the split from producing an empty last point.
        If strTrace.EndsWith(",") Then strTrace = strTrace.Substring(0, strTrace.Length - 1)
        Dim dat() As String = strTrace.Split(",")
        ' Linear resampling: output point i reads source position i × N / DisplayPoints and blends
        ' the two nearest points. With 501 points resampled to 551, i = 100 gives 90.925, so 0.075
        ' × point 90 + 0.925 × point 91; the last source point is reused at the end.
        If DisplayPoints <> dat.Length Then
            strTrace = dat(0)
            Dim pos As Integer
            Dim lam, lam0, lam1 As Single
            For i As Integer = 1 To DisplayPoints - 1
                pos = Math.Floor((i * dat.Length) / DisplayPoints)
                lam = (i * dat.Length) / DisplayPoints - pos
                pos = Math.Max(0, Math.Min(pos, dat.Length - 1))
                Single.TryParse(dat(pos), NumberStyles.Any, cinv, lam0)
                Single.TryParse(dat(Math.Min(dat.Length - 1, pos + 1)), NumberStyles.Any, cinv, lam1)
                lam0 = (1 - lam) * lam0 + (lam) * lam1
                strTrace &= "," & lam0.ToString("F2", cinv)
            Next
        End If
        ' Interferer 1 appears only when its power is nonzero and a random draw is under
        ' DutyCycle1, so a duty cycle of 30 adds it to about 30 % of traces.
        If (Interferer1Pwr <> 0) AndAlso (100 * Rnd() < DutyCycle1) Then
            dat = strTrace.Split(",")
            Dim data(dat.Count - 1) As Single
            For i As Integer = 0 To dat.Count - 1
                data(i) = Single.Parse(dat(i).Replace(".", SystemDot))
            Next
            strTrace = data(0).ToString("F1", cinv)
            ' Power falls with the square of distance: the dB power is made linear and divided by
            ' 1 + 0.3 × d², so -40 at distance 2 gives 1e-4 / 2.2, about 4.5e-5.
            Dim espilon As Double = (1 + 0.3 * (DistanceBetween(CenterLatitude, CenterLongitude, Interferer1Lat, Interferer1Lng) ^ 2))
            Dim PwrOfSignal1 As Double = 10 ^ (Interferer1Pwr / 10) / espilon
            'Tracking analysis
            Dim Angle As Single = 180 + CSng(Math.Atan2(CenterLongitude - Interferer1Lng, CenterLatitude - Interferer1Lat)) * (180 / Math.PI)
            ' AM signals lose a random share of up to 25 % of their power on each trace.
            If AMSignals Then PwrOfSignal1 *= (1 - (Rnd() / 4))

            ' Channels are grouped by remainder mod 3, and each group divides the power by 30
            ' minus the angle distance from its sector center divided by 4.14. For channel 1 at
            ' bearing 240 the divisor is 30; at 180 it is 30 - 60 / 4.14, about 15.5.
            If OmniMonitors = False AndAlso (Channel > -1) Then
                'Divde the monitor array into 3 sets of channels 1.2.3,4.5.6, ... 3N-2,3N-1, 3N.
                If Angle > 120 And ((Channel - 1) Mod 3) = 0 Then
                    PwrOfSignal1 /= (30 - Math.Abs(Angle - 240) / 4.14)
                ElseIf (Channel - 2) Mod 3 = 0 Then
                    If Angle < 120 Then
                        PwrOfSignal1 /= (30 - (Angle / 4.14))
                    ElseIf Angle > 240 Then
                        PwrOfSignal1 /= (30 - (((Angle - 360) / 4.14)))
                    End If
                ElseIf (Angle < 240) AndAlso ((Channel - 3) Mod 3 = 0) Then
                    PwrOfSignal1 /= (30 - Math.Abs(Angle - 120) / 4.14)
                End If
            End If
            ' A zero or reversed span is repaired in the field itself, so the stored StopFreq
            ' changes too.
            If StopFreq <= StartFreq Then StopFreq = StartFreq + MHz
            ' Shape 0 adds a bell curve centered at bin lam0 with width term w, summing in linear
            ' power and converting back to dB. With 551 points over 19 MHz and a 1 MHz width, w =
            ' 29, so the added power falls to 1/e about 5.4 bins from the center.
            If Signal1Shape = 0 Then
                Dim lam0 As Double = ((data.Count) * (Interferer1Freq - StartFreq)) / (StopFreq - StartFreq)
                Dim w As Double = ((data.Count) * Interferer1Width) / (StopFreq - StartFreq)
                ' Point 0 is carried over unchanged; only points 1 onward receive the signal.
                For k As Integer = 1 To data.Count - 1
                    data(k) = 10 * Math.Log10((10 ^ (data(k) / 10)) + (PwrOfSignal1 * Math.Exp(-((k - lam0) ^ 2) / w)))
                    strTrace &= ("," & data(k).ToString("F1", cinv))
                Next
            Else
                ' Other shapes raise a flat band between the bins for Freq ± Width/2, with a
                ' random ripple of up to ±(noise + 0.2) / 4 of the signal power, e.g. ±5 % when
                ' the noise setting is 0.
                Dim Index0 As Integer = (data.Count * (Interferer1Freq - Interferer1Width / 2 - StartFreq)) / (StopFreq - StartFreq)
                Dim indes1 As Integer = (data.Count * (Interferer1Freq + Interferer1Width / 2 - StartFreq)) / (StopFreq - StartFreq)
                For k As Integer = 1 To data.Count - 1
                    If (k >= Index0) AndAlso (k <= indes1) Then data(k) = 10 * Math.Log10((10 ^ (data(k) / 10)) + (PwrOfSignal1 * (1 + (Signal1Noise + 0.2) * 0.5 * (Rnd() - 0.5))))
                    strTrace &= ("," & data(k).ToString("F1", cinv))
                Next
            End If
        End If
        ' Interferer 2 is added on top of the trace after interferer 1, using its own power,
        ' position, duty cycle, shape and noise settings.
        If (Interferer2Pwr <> 0) AndAlso (100 * Rnd() < DutyCycle2) Then
            dat = strTrace.Split(",")
            Dim data(dat.Count - 1) As Single
            For i As Integer = 0 To dat.Count - 1
                data(i) = Single.Parse(dat(i).Replace(".", SystemDot))
            Next
            strTrace = data(0).ToString("F1", cinv)

            Dim espilon As Double = (1 + 0.3 * (DistanceBetween(CenterLatitude, CenterLongitude, Interferer2Lat, Interferer2Lng) ^ 2))
            Dim PwrOfSignal2 As Double = 10 ^ (Interferer2Pwr / 10) / espilon
            'tracking analysis
            Dim Angle As Single = 180 + CSng(Math.Atan2(CenterLongitude - Interferer2Lng, CenterLatitude - Interferer2Lat)) * (180 / Math.PI)

            If AMSignals Then PwrOfSignal2 *= (1 - (Rnd() / 4))
            If OmniMonitors = False AndAlso (Channel > -1) Then
                'Divde the monitor array into 3 sets of channels 1.2.3,4.5.6, ... 3N-2,3N-1, 3N.
                If Angle > 120 And ((Channel - 1) Mod 3 = 0) Then
                    PwrOfSignal2 /= (30 - Math.Abs(Angle - 240) / 4.14)
                ElseIf (Channel - 2) Mod 3 = 0 Then
                    If Angle < 120 Then
                        PwrOfSignal2 /= (30 - (Angle / 4.14))
                    ElseIf Angle > 240 Then
                        PwrOfSignal2 /= (30 - (((Angle - 360) / 4.14)))
                    End If
                ElseIf (Angle < 240) AndAlso ((Channel - 3) Mod 3 = 0) Then
                    PwrOfSignal2 /= (30 - Math.Abs(Angle - 120) / 4.14)
                End If
            End If
            If StopFreq <= StartFreq Then StopFreq = StartFreq + MHz

            If Signal2Shape = 0 Then
                Dim lam0 As Double = ((data.Count) * (Interferer2Freq - StartFreq)) / (StopFreq - StartFreq)
                Dim w As Double = ((data.Count) * Interferer2Width) / (StopFreq - StartFreq)
                For k As Integer = 1 To data.Count - 1
                    data(k) = 10 * Math.Log10((10 ^ (data(k) / 10)) + (PwrOfSignal2 * Math.Exp(-((k - lam0) ^ 2) / w)))
                    strTrace &= ("," & data(k).ToString("F1", cinv))
                Next
            Else
                Dim Index0 As Integer = (data.Count * (Interferer2Freq - Interferer2Width / 2 - StartFreq)) / (StopFreq - StartFreq)
                Dim indes1 As Integer = (data.Count * (Interferer2Freq + Interferer2Width / 2 - StartFreq)) / (StopFreq - StartFreq)
                For k As Integer = 1 To data.Count - 1
                    If (k >= Index0) AndAlso (k <= indes1) Then data(k) = 10 * Math.Log10((10 ^ (data(k) / 10)) + (PwrOfSignal2 * (1 + (Signal2Noise + 0.2) * 0.5 * (Rnd() - 0.5))))
                    strTrace &= ("," & data(k).ToString("F1", cinv))
                Next
            End If
        End If
        ' Draws a hopper burst: five points around hopIndex are raised to at least the midpoint of
        ' points 3 and length - 3, plus 18, 26, 30, -26 and -18. The trace needs more than
        ' hopIndex + 2 points.
        If boolFreqHopper Then
            Static hopIndex As Integer = 30
            Dim O() As String = strTrace.Split(",")
            Dim Level1 As Single = Single.Parse(O(3).Replace(".", SystemDot))
            Dim Level2 As Single = Single.Parse(O(O.Length - 3).Replace(".", SystemDot))
            Dim MidLevel As Single = (Level1 + Level2) / 2
            Dim Level As Single = Single.Parse(O(hopIndex - 2).Replace(".", SystemDot))
            O(hopIndex - 2) = Math.Max(Level, MidLevel + 18).ToString("F1", cinv)
            Level = Single.Parse(O(hopIndex - 1).Replace(".", SystemDot))
            O(hopIndex - 1) = Math.Max(Level, MidLevel + 26).ToString("F1", cinv)
            Level = Single.Parse(O(hopIndex).Replace(".", SystemDot))
            O(hopIndex) = Math.Max(Level, MidLevel + 30).ToString("F1", cinv)
            Level = Single.Parse(O(hopIndex + 1).Replace(".", SystemDot))
            O(hopIndex + 1) = Math.Max(Level, MidLevel - 26).ToString("F1", cinv)
            Level = Single.Parse(O(hopIndex + 2).Replace(".", SystemDot))
            O(hopIndex + 2) = Math.Max(Level, MidLevel - 18).ToString("F1", cinv)
            ' The next burst position is a random multiple of (length \ 32) + 1, clamped to
            ' between 30 and length - 30; with 551 points the step is 18, so a draw of 15 gives
            ' 270.
            hopIndex = Math.Min(Math.Max(CInt(30 * Rnd()) * ((O.Length \ 32) + 1), 30), O.Length - 30)
            strTrace = O(0)
            For k As Integer = 1 To O.Length - 1
                strTrace &= ("," & O(k))
            Next
        End If
        'Preamp control.
        If Preamp <> 0 Then
            Dim O() As String = strTrace.Split(",")
            Dim data(O.Length - 1) As Single
            Dim d0 As Single = 200
            For i As Integer = 0 To O.Length - 1
                If Single.TryParse(O(i), style, cinv, data(i)) Then
                    If data(i) < d0 Then d0 = data(i)
                End If
            Next
            strTrace = data(0).ToString("F1", cinv)
            For k As Integer = 1 To data.Count - 1
                data(k) = ((data(k) - d0) * 1.5 + d0)
                strTrace &= ("," & data(k).ToString("F1", cinv))
            Next
        End If
        ' Callers that serve a client wait 25 ms; GetPowerAtPoint passes False to skip it.
        If Wait Then Threading.Thread.Sleep(25)
        Return strTrace
    End Function
    ''' <summary>
    ''' Builds Count IQ samples as 16-bit integers, with time-marker bits hidden in the lowest bit
    ''' of certain bytes. Samples carry a rotating signal during the interferer's duty-cycle share
    ''' of each third of the capture and small noise elsewhere.
    ''' </summary>
    Private Function GetIQ(Count As Integer, TrackIndex As Integer, PortNumber As Integer) As Byte()
        Dim iq As Short
        Dim Radius As Single
        Dim pwr As Single = 1
        Dim data() As Byte = New Byte(0 To (4 * Count)) {}
        Dim iarray() As Byte = New Byte(0 To 1) {}
        Dim qarray() As Byte = New Byte(0 To 1) {}
        Dim n As Integer, i As Integer = 0, lost As Integer = 0
        ' Distance to the tracked interferer combines the horizontal distance with its altitude,
        ' and the Integer variable rounds it.
        Dim Distance As Integer = DistanceBetween(CenterLatitude, CenterLongitude, Interferer1Lat, Interferer1Lng)
        Distance = Math.Sqrt((Distance ^ 2) + (Interferer1Alt ^ 2))
        If TrackIndex = 1 Then
            Distance = DistanceBetween(CenterLatitude, CenterLongitude, Interferer2Lat, Interferer2Lng)
            Distance = Math.Sqrt((Distance ^ 2) + (Interferer2Alt ^ 2))
        End If
        'Simulate a signal delay see the bottom of page A-4 in the manual.
        Dim da As New Stopwatch
        da.Start()
        ' With any network delay configured, a busy wait of 1.2 s runs before the samples are
        ' generated.
        If intNetworkDelay > 0 Then
            Do While da.ElapsedMilliseconds <= 1200
            Loop
            da.Stop()
        End If

        ' The distance-based offset is added to the counter that is written into the time bits.
        Dim Offset As Integer = Distance * 0.3815139

        'GPS time
        Dim bitGPSTime(63) As Byte
        Dim dtm As New Date(Now.Year, Now.Month, Now.Day, 12, 0, 0)
        ' Seconds from the Unix epoch to noon of the current day fill bits 0 to 31, most
        ' significant first, so bit 31 holds the lowest bit.
        Dim ts As TimeSpan = (dtm.Subtract(New Date(1970, 1, 1, 0, 0, 0)))
        Dim sec As Integer = ts.TotalSeconds
        For j As Integer = 0 To 31
            If (sec And 1) = 1 Then
                bitGPSTime(31 - j) = 1
            Else
                bitGPSTime(31 - j) = 0
            End If
            sec >>= 1
        Next

        ' Noise grows with (distance / 500 + 1)²; noise setting 1 at distance 500 gives 1 × 4 / 10
        ' = 0.4.
        Dim sg As Double = Signal1Noise * ((Distance / 500) + 1) ^ 2 / 10
        ' The capture is treated as three equal periods, and each carries signal for the
        ' duty-cycle share of its length. With a duty cycle of 50 and 300000 samples, Pct is
        ' 50000, so positions 200 to 49999 of each 100000 carry signal.
        Dim Pct As Integer = DutyCycle1 / 100 * Count / 3
        Dim pwer As Integer = Interferer1Pwr
        If TrackIndex = 1 Then
            sg = Signal2Noise * ((Distance / 500) + 1) ^ 2 / 10
            Pct = (DutyCycle2 / 100) * Count / 3
            pwer = Interferer2Pwr
        End If
        'estimate the signal scale factor.
        Dim scale As Double = 1.25 * (pwr + sg)
        pwr *= (32767 / scale)
        sg *= (32767 / scale)

        ' Seeding from the clock divided by the port gives each port a different random sequence
        ' for the same moment.
        Randomize(Now.Ticks / PortNumber)
        ' With a tick rate of 3812500, the step is 114375000 / 3812500 = 30 counter units per
        ' sample.
        Dim freqStep As Long = 114375000 / IQTickRate()

        For k As Long = 0 To Count - 2 Step 2
            n = k Mod (Count \ 3)
            If (pwer <> 0) AndAlso (n < Pct) AndAlso (n >= 200) Then
                'Simulating Interference
                For j As Integer = 0 To 1
                    Radius = (k + j + lost + 10000 * Math.Cos((k + j) / (100 + (k / 60)))) / 100
                    iq = pwr * Math.Sin(Radius) - sg * (Rnd() - 0.5)
                    Dim qSample As Short = pwr * Math.Cos(Radius) - sg * (Rnd() - 0.5)
                    iarray = BitConverter.GetBytes(iq)
                    qarray = BitConverter.GetBytes(qSample)
                    Array.Copy(New Byte() {iarray(0), iarray(1)}, 0, data, 4 * k + 2 - (2 * j), 2)
                    Array.Copy(New Byte() {qarray(0), qarray(1)}, 0, data, 4 * k + 6 - (2 * j), 2)
                Next
            Else
                'Noise only.
                For j As Integer = 0 To 1
                    iq = 15 * (Rnd() - 0.5)
                    Dim qSample As Short = 15 * (Rnd() - 0.5)
                    iarray = BitConverter.GetBytes(iq)
                    qarray = BitConverter.GetBytes(qSample)
                    Array.Copy(New Byte() {iarray(0), iarray(1)}, 0, data, 4 * k + 2 - (2 * j), 2)
                    Array.Copy(New Byte() {qarray(0), qarray(1)}, 0, data, 4 * k + 6 - (2 * j), 2)
                Next
            End If
            'Get GPS Time
            If ((k Mod 128) = 0) AndAlso (k > 0) Then
                Dim gpstm As Long = (k * freqStep) + Offset
                For j As Integer = 0 To 27
                    If (gpstm And 1) = 1 Then
                        bitGPSTime(59 - j) = 1
                    Else
                        bitGPSTime(59 - j) = 0
                    End If
                    gpstm >>= 1
                Next
                i = 0
                data(4 * k) = data(4 * k) Or 1
                data(4 * k + 4) = (data(4 * k + 4) And 254) + bitGPSTime(i)
            ElseIf i < 63 Then
                i += 1
                data(4 * k) = data(4 * k) And 254
                data(4 * k + 4) = (data(4 * k + 4) And 254) + bitGPSTime(i)
            Else
                data(4 * k) = data(4 * k) And 254
            End If

        Next
        ' After generation the method busy-waits until intNetworkDelay milliseconds have passed
        ' since the restart.
        da.Restart()
        Do
        Loop Until da.ElapsedMilliseconds > intNetworkDelay
        Return data
    End Function
    ''' <summary>
    ''' Reads IQBW as a number and an optional unit, using culture ci; a KHZ or MHZ unit multiplies
    ''' by kHz or MHz, any other unit leaves the number unchanged, and the result is rounded to
    ''' Integer.
    ''' </summary>
    Private Function IQBandWidth() As Integer
        Dim ia() As String = IQBW.Split(" ")
        Dim w As Single = 0
        Single.TryParse(ia(0), NumberStyles.Any, ci, w)
        If ia.Length > 1 Then
            ia(1) = ia(1).ToUpper.Trim
            If ia(1) = "KHZ" Then
                w *= kHz
            ElseIf ia(1) = "MHZ" Then
                w *= MHz
            End If
        End If
        Return w
    End Function
    ''' <summary>
    ''' Reads IQLength in seconds: "5000 ms" gives 5, "2 s" gives 2, and an unparsable number gives
    ''' 0.
    ''' </summary>
    Private Function IQCaptureLength() As Single
        Dim ia() As String = IQLength.Split(" ")
        Dim l As Single = 0
        Single.TryParse(ia(0), NumberStyles.Any, ci, l)
        If ia.Length > 1 Then
            ia(1) = ia(1).ToUpper.Trim
            If ia(1) = "MS" Then l /= 1000
        End If
        Return l
    End Function
    ''' <summary>
    ''' Tick rate times seconds; the default 2.67 MHz bandwidth and 5000 ms length give 3812500 × 5
    ''' = 19062500 samples.
    ''' </summary>
    Private Function IQSamplesCount() As Long
        Return IQTickRate() * IQCaptureLength()
    End Function
    ''' <summary>
    ''' Maps the bandwidth to the next tick rate band; 2670000 Hz is under 3000000 and gives
    ''' 3812500, and anything from 15000000 upward gives 25416667.
    ''' </summary>
    Private Function IQTickRate() As Long
        Dim bw As Integer = IQBandWidth()
        If bw < 15000 Then
            Return 19063
        ElseIf bw < 30000 Then
            Return 38125
        ElseIf bw < 90000 Then
            Return 95313
        ElseIf bw < 200000 Then
            Return 190625
        ElseIf bw < 300000 Then
            Return 381250
        ElseIf bw < 800000 Then
            Return 953125
        ElseIf bw < 1500000 Then
            Return 1906250
        ElseIf bw < 3000000 Then
            Return 3812500
        ElseIf bw < 8000000 Then
            Return 9531250
        ElseIf bw < 15000000 Then
            Return 19062500
        Else
            Return 25416667
        End If
    End Function
End Class
