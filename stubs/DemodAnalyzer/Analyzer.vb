' Stand-in for the 4G/5G demodulating spectrum analyzer that the Demod Viewer (frmDemodDisplay)
' reads, a device that is not here. It listens on one loopback address:
'  - SCPI on port 9001: queries are answered from the settings it holds, set commands change them
'    (frequencies may carry Hz/kHz/MHz/GHz), "MODE LTE|NRAD" switches the standard, ":TRACe? 1"
'    returns the current sweep as a definite-length block of comma-separated dBm values;
'  - JSON events on port 24001: after the client's bind line and subscribe batch (each answered
'    with one line) it sends, one at a time over each half second, one line per measurement event
'    of the current standard ({"event":..,"id":..,"value":{..}}) and a SweepTime line, plus a
'    SettingChange event for every setting changed over SCPI.
' Start: DemodAnalyzer.exe [--address 127.0.0.1] [--mode NRAD|LTE] [--idn "maker,model,serial,fw"]
' The identity answers *IDN?; the viewer accepts only the maker it was written for.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.Json
Imports System.Threading

Module Analyzer
    Private ReadOnly inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly Gate As New Object
    Private ReadOnly Settings As New Dictionary(Of String, String)
    Private ReadOnly Clients As New List(Of Queue(Of String))
    Private ReadOnly Rnds As New ThreadLocal(Of Random)(Function() New Random(Thread.CurrentThread.ManagedThreadId))
    Private Identity As String = "Stand-in,MS2090A,000001,1.0"

    ''' <summary>Settings whose values are frequencies, kept in Hz.</summary>
    Private ReadOnly FrequencyKeys As String() = {"FREQ:CENT", "FREQ:SPAN", "FREQ:STAR", "FREQ:STOP", "BAND:RES", "BAND:VID", "CBW", "CHP:BAND:INT", "SSB:OFFS", "SSB:SCSP"}

    Sub Main(args As String())
        Dim address As String = "127.0.0.1"
        Dim mode As String = "NRAD"
        For i As Integer = 0 To args.Length - 2
            Select Case args(i).ToLowerInvariant()
                Case "--address" : address = args(i + 1)
                Case "--mode" : mode = args(i + 1).ToUpperInvariant()
                Case "--idn" : Identity = args(i + 1)
            End Select
        Next
        SetMode(mode)
        Dim ip As IPAddress = IPAddress.Parse(address)
        Dim scpi As New TcpListener(ip, 9001)
        Dim events As New TcpListener(ip, 24001)
        scpi.Start()
        events.Start()
        Console.WriteLine("Demod analyzer stand-in on {0}: SCPI 9001, events 24001, mode {1}", address, Settings("MODE"))
        Run(Sub() Accept(scpi, AddressOf ServeScpi))
        Run(Sub() Accept(events, AddressOf ServeEvents))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Private Sub Run(work As ThreadStart)
        Dim t As New Thread(work) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub Accept(listener As TcpListener, serve As Action(Of TcpClient))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            client.NoDelay = True
            Run(Sub() serve(client))
        Loop
    End Sub

#Region "Settings"

    Private Sub SetMode(mode As String)
        Dim nr As Boolean = (mode <> "LTE")
        SyncLock Gate
            Settings("MODE") = If(nr, "NRAD", "LTE")
            Settings("FREQ:CENT") = If(nr, "3550000000", "751000000")
            Settings("FREQ:SPAN") = If(nr, "100000000", "20000000")
            Settings("CBW") = If(nr, "100000000", "10000000")
            Settings("CHP:BAND:INT") = Settings("CBW")
            Settings("DISP:WIND:TRAC:Y:SCAL:RLEV") = "-10"
            Settings("BAND:AUTO") = "1"
            Settings("BAND:RES") = If(nr, "300000", "100000")
            Settings("BAND:VID:AUTO") = "1"
            Settings("BAND:VID") = If(nr, "100000", "30000")
            Settings("BEAM") = "0"
            Settings("CALC:EIRP:LIM:LOW") = "-60"
            Settings("CALC:EIRP:LIM:LOW:STAT") = "0"
            Settings("CALC:EIRP:LIM:UPP") = "30"
            Settings("CALC:EIRP:LIM:UPP:STAT") = "1"
            Settings("CALC:CHP:LIM") = "-20"
            Settings("CALC:CHP:LIM:STAT") = "1"
            Settings("CALC:CHP:LIM:PSD") = "-90"
            Settings("CALC:CHP:LIM:PSD:STAT") = "0"
            Settings("CALC:OBW:LIM") = Settings("CBW")
            Settings("CALC:OBW:LIM:STAT") = "1"
            Settings("CONS") = "PBCH"
            Settings("MOD:TYPE") = "Q64"
            Settings("CYCL") = "NORM"
            Settings("CAGG:CARR:COUN") = "2"
            Settings("SSB:OFFS") = "0"
            Settings("SSB:SCSP") = "30000"
            Settings("EIRP:RAG") = "3"
            Settings("EIRP:CLOS") = "1.5"
            Settings("EIRP:PLOS") = "0"
            Settings("EIRP:DIST") = "250"
            Settings("EIRP:DIST:UNIT") = "M"
            Settings("UNIT:CHP:PSD") = "MHZ"
            Settings("OBW:METH") = "PERC"
            Settings("OBW:PERC") = "99"
            Settings("INIT:CONT") = "1"
            SetStartStop()
        End SyncLock
    End Sub

    Private Function GetHz(key As String) As Double
        Return Double.Parse(Settings(key), inv)
    End Function

    ''' <summary>Start and stop follow centre and span.</summary>
    Private Sub SetStartStop()
        Settings("FREQ:STAR") = (GetHz("FREQ:CENT") - GetHz("FREQ:SPAN") / 2).ToString("F0", inv)
        Settings("FREQ:STOP") = (GetHz("FREQ:CENT") + GetHz("FREQ:SPAN") / 2).ToString("F0", inv)
    End Sub

    ''' <summary>
    ''' A command header in its short SCPI form, without a leading ":" or the SENSe root: each
    ''' mnemonic longer than four letters keeps four, or three when the fourth is a vowel. So
    ''' "frequency:start?", "SENS:FREQ:STAR?" and ":SENSe:FREQuency:STARt" all give "FREQ:STAR".
    ''' </summary>
    Friend Function KeyOf(header As String) As String
        Dim parts As New List(Of String)
        ' Any header word longer than four letters is cut to a short form here, so a partly
        ' shortened or misspelt mnemonic such as "FREQU" still gives "FREQ". A SCPI instrument
        ' accepts only the exact short or long form and reports any other header as undefined.
        For Each p As String In header.Trim().TrimStart(":"c).TrimEnd("?"c).ToUpperInvariant().Split(":"c)
            If p.Length > 4 Then p = If("AEIOU".IndexOf(p(3)) >= 0, p.Substring(0, 3), p.Substring(0, 4))
            parts.Add(p)
        Next
        If parts.Count > 1 AndAlso parts(0) = "SENS" Then parts.RemoveAt(0)
        Dim key As String = String.Join(":", parts)
        ' BANDwidth alone sets the resolution bandwidth.
        If key = "BAND" Then key = "BAND:RES"
        Return key
    End Function

    ''' <summary>"751 MHz", "751000000" or "1.5e6" in Hz; Nothing when it is no frequency.</summary>
    Private Function ParseHz(text As String) As String
        Dim words As String() = text.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim v As Double
        If words.Length = 0 OrElse Not Double.TryParse(words(0), NumberStyles.Float, inv, v) Then Return Nothing
        If words.Length > 1 Then
            Select Case words(1).ToUpperInvariant()
                Case "KHZ" : v *= 1000.0
                Case "MHZ" : v *= 1000000.0
                Case "GHZ" : v *= 1000000000.0
            End Select
        End If
        Return v.ToString("F0", inv)
    End Function

#End Region

#Region "SCPI"

    Private Sub ServeScpi(client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Dim reader As New StreamReader(stream, Encoding.ASCII)
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                ' Each piece after a semicolon is read from the root here. Under SCPI, a header
                ' after ";" without a leading colon continues the previous command's subsystem, so
                ' "FREQ:CENT 1 GHz;SPAN 10 MHz" sets the span on an instrument. Here the second
                ' piece gives the key "SPAN", which no branch of Execute handles.
                For Each cmd As String In line.Split(";"c)
                    If cmd.Trim().Length = 0 Then Continue For
                    If Not cmd.Trim().StartsWith(":Trace?", StringComparison.OrdinalIgnoreCase) Then Console.WriteLine("SCPI  " & cmd.Trim())
                    Dim reply As String = Execute(cmd.Trim())
                    ' Every query reply is written with its own newline. IEEE 488.2 instead joins
                    ' the replies to several queries on one line with ";" into one response that
                    ' ends with a single newline.
                    If reply IsNot Nothing Then
                        Dim bytes As Byte() = Encoding.ASCII.GetBytes(reply)
                        stream.Write(bytes, 0, bytes.Length)
                    End If
                Next
            Loop
        End Using
    End Sub

    ''' <summary>Runs one command; a query gets its reply line, a setting Nothing.</summary>
    Friend Function Execute(cmd As String) As String
        Dim space As Integer = cmd.IndexOf(" "c)
        Dim header As String = If(space < 0, cmd, cmd.Substring(0, space))
        Dim arg As String = If(space < 0, "", cmd.Substring(space + 1).Trim())
        Dim key As String = KeyOf(header)
        If header.EndsWith("?") Then
            If key = "TRAC" OrElse key = "TRAC:DATA" Then Return TraceBlock()
            Return Query(key) & vbLf
        End If
        ' A set command whose key is not held, does not end in ":STAT" and does not start with
        ' "DISP:VIEW" changes nothing and posts no event. A SCPI instrument reports such a header
        ' as undefined.
        Dim changed As New List(Of String)
        SyncLock Gate
            If key = "MODE" Then
                SetMode(arg.ToUpperInvariant())
                changed.AddRange(Settings.Keys)
            ElseIf key = "INIT:IMM" Then
                ' One sweep on demand: the stream sends its next events as usual.
            ElseIf Settings.ContainsKey(key) OrElse key.EndsWith(":STAT") OrElse key.StartsWith("DISP:VIEW") Then
                ' A number with its unit written straight after it, as in "751MHZ", fails
                ' Double.TryParse in ParseHz, so the setting is silently left unchanged. IEEE
                ' 488.2 allows the suffix with or without white space before it, and an instrument
                ' reports a value it cannot use as a data error.
                Dim value As String = If(Array.IndexOf(FrequencyKeys, key) >= 0, ParseHz(arg), arg)
                If value IsNot Nothing Then
                    Settings(key) = value
                    changed.Add(key)
                    If key = "FREQ:CENT" OrElse key = "FREQ:SPAN" Then
                        SetStartStop()
                        changed.Add("FREQ:STAR")
                        changed.Add("FREQ:STOP")
                    End If
                End If
            End If
            For Each k As String In changed
                Dim id As String = If(k.StartsWith("DISP") OrElse k.StartsWith("CALC") OrElse k.StartsWith("UNIT") OrElse k.StartsWith("INIT") OrElse k = "MODE", k, "SENS:" & k)
                Post("SettingChange", id, JsonSerializer.Serialize(Settings(k)))
            Next
        End SyncLock
        Return Nothing
    End Function

    Private Function Query(key As String) As String
        SyncLock Gate
            Select Case key
                Case "*IDN" : Return Identity
                Case "SYST:OPT" : Return "/0199/0883/0888/0891"
                Case "SYST:OPT:CAT"
                    Return JsonSerializer.Serialize(New With {.options = {
                        New With {.number = "0199", .description = "Real-time spectrum analyzer", .installationType = "permanent"},
                        New With {.number = "0883", .description = "5G NR Demodulation", .installationType = "permanent"},
                        New With {.number = "0888", .description = "5G NR Carrier Aggregation", .installationType = "permanent"},
                        New With {.number = "0891", .description = "LTE Demodulation", .installationType = "permanent"}}})
            End Select
            If Settings.ContainsKey(key) Then Return Settings(key)
        End SyncLock
        ' An unknown query key is answered with "0" here. A SCPI instrument sends no reply and
        ' queues an undefined-header error.
        Return "0"
    End Function

    ''' <summary>551 points over start..stop: noise, and the carrier(s) of the channel bandwidth.</summary>
    Private Function TraceBlock() As String
        Dim start, [stop], cbw, rlev As Double
        SyncLock Gate
            start = GetHz("FREQ:STAR") : [stop] = GetHz("FREQ:STOP") : cbw = GetHz("CBW")
            rlev = Double.Parse(Settings("DISP:WIND:TRAC:Y:SCAL:RLEV"), inv)
        End SyncLock
        Dim center As Double = (start + [stop]) / 2
        Dim points As New List(Of String)
        For i As Integer = 0 To 550
            Dim f As Double = start + ([stop] - start) * i / 550
            Dim edge As Double = Math.Abs(f - center) - cbw * 0.47
            Dim level As Double = If(edge < 0, rlev - 45 + Gauss(0.8), Math.Max(rlev - 45 - edge / cbw * 400, -105 + Gauss(1.5)))
            points.Add(level.ToString("F2", inv))
        Next
        Dim data As String = String.Join(",", points)
        Dim len As String = data.Length.ToString(inv)
        Return "#" & len.Length.ToString(inv) & len & data
    End Function

#End Region

#Region "Event stream"

    Private Sub Post(name As String, id As String, valueJson As String)
        Dim line As String = "{""event"":""" & name & """,""id"":""" & id & """,""value"":" & valueJson & "}" & vbLf
        SyncLock Clients
            For Each q As Queue(Of String) In Clients
                q.Enqueue(line)
            Next
        End SyncLock
    End Sub

    Private Sub ServeEvents(client As TcpClient)
        Dim queue As New Queue(Of String)
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Dim buffer(65535) As Byte
                ' The bind line, then the subscribe batch: one answer each.
                stream.Read(buffer, 0, buffer.Length)
                Send(stream, "{""response"":""bind"",""value"":""SPA"",""result"":""ok""}" & vbLf)
                Thread.Sleep(200)
                stream.Read(buffer, 0, buffer.Length)
                Send(stream, "{""response"":""subscribe"",""result"":""ok""}" & vbLf)
                Thread.Sleep(300)
                SyncLock Clients
                    Clients.Add(queue)
                End SyncLock
                Do
                    Dim lines As New List(Of String)
                    SyncLock Clients
                        While queue.Count > 0
                            lines.Add(queue.Dequeue())
                        End While
                    End SyncLock
                    For Each ev As KeyValuePair(Of String, Object) In Measurements()
                        lines.Add("{""event"":""" & ev.Key & """,""id"":""" & ev.Key & """,""value"":" & JsonSerializer.Serialize(ev.Value) & "}" & vbLf)
                    Next
                    lines.Add("{""SweepTime"":""" & (0.2 + Rnd.NextDouble() * 0.05).ToString("F3", inv) & """,""event"":""SweepTime""}" & vbLf)
                    ' One measurement at a time over the half second, as the analyzer sends them.
                    For Each line As String In lines
                        Send(stream, line)
                        Thread.Sleep(500 \ lines.Count)
                    Next
                Loop
            End Using
        Catch ex As IOException
            ' The viewer disconnected.
        Finally
            SyncLock Clients
                Clients.Remove(queue)
            End SyncLock
        End Try
    End Sub

    Private Sub Send(stream As NetworkStream, text As String)
        Dim bytes As Byte() = Encoding.ASCII.GetBytes(text)
        stream.Write(bytes, 0, bytes.Length)
    End Sub

    ''' <summary>Each thread draws from its own generator.</summary>
    Private ReadOnly Property Rnd As Random
        Get
            Return Rnds.Value
        End Get
    End Property

    Private Function Gauss(sigma As Double) As Double
        Return sigma * Math.Sqrt(-2 * Math.Log(1 - Rnd.NextDouble())) * Math.Cos(2 * Math.PI * Rnd.NextDouble())
    End Function

    ''' <summary>A value around v, rounded to two decimals.</summary>
    Private Function R(v As Double, spread As Double) As Decimal
        Return CDec(Math.Round(v + Gauss(spread), 2))
    End Function

    Private Function Gps() As Object
        Return New With {.coordinates = "38.90000,-77.03000", .time = DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ", inv)}
    End Function

    Private Function Status() As Object
        Return New With {.statusNumber = 10, .statusMessage = "Full Sync"}
    End Function

    Private Function PowerEvm(power As Double) As Object
        Return New With {.power = R(power, 0.3), .rmsEvm = R(2.5, 0.3), .peakEvm = New With {.percent = R(7.5, 0.8), .subcarrierNumber = Rnd.Next(0, 240), .symbolNumber = Rnd.Next(0, 14)}}
    End Function

    Private Function LtePowerEvm(perRe As Double) As Object
        Dim watts As Double = Math.Pow(10, (perRe - 30) / 10)
        Return New With {.evm = New With {.rmsEVM = R(2.2, 0.3), .peakEVM = New With {.percent = R(6.8, 0.8), .subcarrierNumber = Rnd.Next(0, 600), .symbolNumber = Rnd.Next(0, 14)}},
                         .power = New With {.perReDBM = R(perRe, 0.3), .perReWatts = CDec(watts), .totalDBM = R(perRe + 18, 0.3), .totalWatts = CDec(watts * 63)}}
    End Function

    ''' <summary>
    ''' Received symbols of a square QAM of the given order (4, 16, 64 or 256) at unit mean power,
    ''' as [I, Q] pairs with a little noise.
    ''' </summary>
    Private Function Constellation(points As Integer, order As Integer) As Decimal()()
        Dim levels As Integer = CInt(Math.Sqrt(order))
        Dim norm As Double = Math.Sqrt(2 * (order - 1) / 3.0)
        Dim q As New List(Of Decimal())
        For i As Integer = 1 To points
            q.Add({R((2 * Rnd.Next(levels) - levels + 1) / norm, 0.02), R((2 * Rnd.Next(levels) - levels + 1) / norm, 0.02)})
        Next
        Return q.ToArray()
    End Function

    ''' <summary>The symbols of the modulation SENS:MOD:TYPE names (QPSK, Q16, Q64, else 256-QAM).</summary>
    Private Function ConstellationEvent(beam As Integer, modType As String) As Object
        Select Case modType
            Case "QPSK" : Return New With {.beam = beam, .carrierId = 1, .qpsk = Constellation(400, 4)}
            Case "Q16" : Return New With {.beam = beam, .carrierId = 1, .qam16 = Constellation(600, 16)}
            Case "Q64" : Return New With {.beam = beam, .carrierId = 1, .qam64 = Constellation(800, 64)}
            Case Else : Return New With {.beam = beam, .carrierId = 1, .qam256 = Constellation(1200, 256)}
        End Select
    End Function

    ''' <summary>The events of the current standard, by event name.</summary>
    Private Function Measurements() As List(Of KeyValuePair(Of String, Object))
        Dim l As New List(Of KeyValuePair(Of String, Object))
        Dim nr, center, cbw, rlev As Double, carriers As Integer, modType As String
        SyncLock Gate
            modType = Settings("MOD:TYPE")
            nr = If(Settings("MODE") = "NRAD", 1, 0)
            center = GetHz("FREQ:CENT") : cbw = GetHz("CBW")
            rlev = Double.Parse(Settings("DISP:WIND:TRAC:Y:SCAL:RLEV"), inv)
            carriers = Math.Max(1, Math.Min(4, CInt(Settings("CAGG:CARR:COUN"))))
        End SyncLock
        Dim chp As Double = rlev - 45 + 10 * Math.Log10(cbw / 30000.0)
        Dim add = Sub(name As String, value As Object) l.Add(New KeyValuePair(Of String, Object)(name, value))

        add("ChannelPower", New With {.power = R(chp, 0.2).ToString(inv), .powerLimitFail = "false", .density = R(chp - 10 * Math.Log10(cbw / 1000000.0), 0.2).ToString(inv), .densityLimitFail = "false"})
        add("OccupiedBandwidth", New With {.channelPower = R(chp, 0.2).ToString(inv), .frequencyError = R(12, 5).ToString(inv),
            .percentBandwidth = R(cbw * 0.95, cbw * 0.002).ToString("F0", inv), .percentBandwidthLimitFail = "false",
            .xdbBandwidth = R(cbw * 0.97, cbw * 0.002).ToString("F0", inv), .xdbBandwidthLimitFail = "false"})
        If nr = 1 Then
            For c As Integer = 1 To carriers
                add("PciMeasurement", New With {.carrierId = c, .cellId = 300 + 3 * c, .cellIdGroup = 100 + c, .sectorId = c Mod 3, .detectedBeam = 2,
                    .correctedCarrierFrequency = CDec(center + (c - 1) * cbw), .frameStart = 1200 * c, .frequencyError = R(15, 4), .ppmFrequencyError = R(0.004, 0.001),
                    .timeOffset = R(1250, 40), .gps = Gps(), .status = Status()})
                Dim beams As New List(Of Object)
                For b As Integer = 0 To 7
                    Dim p As Double = -62 - Math.Abs(b - 2) * 3
                    beams.Add(New With {.ssRsrp = R(p, 0.4), .ssRsrq = R(-11, 0.4), .ssSinr = R(24 - Math.Abs(b - 2) * 2, 0.5), .rssi = R(p + 17, 0.4),
                        .pss = PowerEvm(p + 1), .sss = PowerEvm(p), .pbch = PowerEvm(p - 0.5), .dmRsPbch = PowerEvm(p - 0.3)})
                Next
                add("SsbMeasurement", New With {.carrierId = c, .bestEvmBeam = 2, .bestPowerBeam = 2, .gps = Gps(), .status = Status(), .values = beams})
            Next
            Dim cells As New List(Of Object)
            For k As Integer = 0 To 2
                Dim cb As New List(Of Object)
                For b As Integer = 0 To 3
                    cb.Add(New With {.beamIndex = b, .beamPresent = 1, .beamTimeOffset = R(1200 + k * 300, 15), .rssi = R(-48 - k * 6 - b, 0.5), .ssRmsEvm = R(3 + k, 0.3),
                        .ssRsrp = R(-65 - k * 6 - b * 2, 0.5), .ssRsrq = R(-11 - k, 0.3), .ssSinr = R(22 - k * 5 - b, 0.5)})
                Next
                cells.Add(New With {.cellId = 303 + k * 7, .cellIdGroup = 101 + k * 2, .sectorId = k, .frameStart = 1200 + k * 90, .timeOffset = R(1250 + k * 300, 20), .values = cb})
            Next
            add("CellScannerMeasurement", New With {.carrierId = 1, .gps = Gps(), .status = Status(), .values = cells})
            add("NrPbchConstellationMeasurement", ConstellationEvent(2, modType))
            add("EIRP", New With {.power = R(chp + 40, 0.3).ToString(inv), .powerLimitFail = "false", .powerMax = R(chp + 42, 0.3).ToString(inv), .powerMaxLimitFail = "false",
                .maxCount = "12", .horizontal = R(chp + 37, 0.3).ToString(inv), .horizontalLimitFail = "false", .vertical = R(chp + 36, 0.3).ToString(inv),
                .verticalLimitFail = "false", .sum = R(chp + 40, 0.3).ToString(inv), .sumLimitFail = "false"})
        Else
            For c As Integer = 1 To carriers
                add("LtePciMeasurement", New With {.carrierId = c, .cellId = 120 + 3 * c, .cellIdGroup = 40 + c, .sectorId = c Mod 3, .detectedCpType = 0,
                    .correctedCarrierFrequency = CDec(center + (c - 1) * cbw), .frameStart = 3000 * c, .frequencyError = R(9, 3), .ppmFrequencyError = R(0.012, 0.002),
                    .timeOffset = R(850, 30), .gps = Gps(), .status = Status()})
                add("RrmMeasurement", New With {.carrierId = c, .crsRsrp = R(-78 - c * 2, 0.4), .crsRsrq = R(-9.5, 0.3), .crsSinr = R(19 - c, 0.5), .gps = Gps(), .status = Status()})
                add("MimoAntennasMeasurement", New With {.carrierId = c, .detectedAntennaCount = 2, .antennaZeroOn = True, .antennaOneOn = True, .antennaTwoOn = False, .antennaThreeOn = False,
                    .antennaZeroPower = R(-78, 0.3), .antennaOnePower = R(-79.5, 0.3), .antennaTwoPower = 0D, .antennaThreePower = 0D, .gps = Gps(), .status = Status()})
                add("SyncEvmMeasurement", New With {.carrierId = c, .pss = PowerEvm(-80), .sss = PowerEvm(-80.5), .pbch = PowerEvm(-81), .gps = Gps(), .status = Status()})
            Next
            Dim cells As New List(Of Object)
            For k As Integer = 0 To 2
                cells.Add(New With {.cellId = 123 + k * 11, .cellIdGroup = 41 + k * 3, .sectorId = k, .antPortUsedForMeas = 0, .crsRsrp = R(-80 - k * 7, 0.4), .crsRsrq = R(-10 - k, 0.3),
                    .crsSinr = R(18 - k * 6, 0.5), .dominance = R(12 - k * 5, 0.4), .dominantCell = (k = 0), .frameStart = 3000 + k * 150, .frequencyError = R(9, 3),
                    .ppmFrequencyError = R(0.012, 0.002), .ssRsrp = R(-82 - k * 7, 0.4), .pbch = PowerEvm(-82 - k * 7)})
            Next
            add("LteCellScannerMeasurement", New With {.carrierId = 1, .gps = Gps(), .status = Status(), .values = cells})
            add("SyncPowerMeasurement", New With {.carrierId = 1, .pssPower = R(-80, 0.3), .sssPower = R(-80.6, 0.3), .pbchPower = R(-81.2, 0.3), .gps = Gps(), .status = Status()})
            add("DataChannelMeasurement", New With {.carrierId = 1, .activeRbCount = 38 + Rnd.Next(0, 12), .ostp = R(chp - 1, 0.3), .pdschPeakEvm = R(8.5, 0.6), .pdschRmsEvm = R(2.9, 0.3),
                .percentUtilization = R(76, 4), .qpsk = PowerEvm(-81), .qam16 = PowerEvm(-81.5), .qam64 = PowerEvm(-82), .qam256 = PowerEvm(-82.5), .gps = Gps(), .status = Status()})
            add("TimeAlignmentErrorMeasurement", New With {.carrierId = 1, .gps = Gps(), .status = Status(),
                .TimeAlignmentErrors = {New With {.antennaPair = New With {.alignmentError = R(12, 3), .antennaNumbers = "0-1"}}},
                .antennaTimeOffsets = New With {.antennaZero = 0D, .antennaOne = R(12, 3), .antennaTwo = 0D, .antennaThree = 0D}})
            add("ControlChannelMeasurement", New With {.carrierId = 1, .cellId = 123, .cellIdGroup = 41, .sectorId = 0, .cfi = 2, .detectedAntennaCount = 2, .detectedCpType = 0,
                .frequencyError = R(9, 3), .ppmFrequencyError = R(0.012, 0.002), .timeOffset = R(850, 30), .frameStart = 3000,
                .antennaZeroOn = True, .antennaOneOn = True, .antennaTwoOn = False, .antennaThreeOn = False, .correctedCarrierFrequency = CDec(center),
                .pbch = LtePowerEvm(-81), .pcfich = LtePowerEvm(-80), .pdcch = LtePowerEvm(-80.5), .phich = LtePowerEvm(-81.5), .pss = LtePowerEvm(-79.5),
                .sss = LtePowerEvm(-80), .rs = LtePowerEvm(-80.2), .totalNonSharedChannelsPowerDBM = R(-62, 0.3), .totalNonSharedChannelsPowerWatts = CDec(0.00000000063),
                .gps = Gps(), .status = Status()})
            Dim subframes As New List(Of Decimal), slots As New List(Of Decimal), trace As New List(Of Decimal)
            For i As Integer = 0 To 9 : subframes.Add(R(chp - 10, 0.4)) : Next
            For i As Integer = 0 To 19 : slots.Add(R(chp - 13, 0.4)) : Next
            For i As Integer = 0 To 399 : trace.Add(If(i Mod 40 < 36, R(chp - 10, 0.6), R(-110, 1))) : Next
            add("FramePowerAnalysisMeasurement", New With {.carrierId = 1, .totalPower = R(chp, 0.3), .dwPtsPower = R(chp - 11, 0.3), .upPtsPower = R(chp - 30, 0.3),
                .guardPeriodPower = R(-95, 1), .txTransmitOffPower = R(-98, 1), .timingError = R(0.3, 0.1), .subframePowers = subframes, .slotPowers = New With {.slotPower = slots},
                .traceMeasurementPower = trace, .framePowerDisplay = New With {.displayPoints = 400, .startTime = 0D, .stopTime = 10D},
                .possibleSsfConfigsList = {"0", "1", "2"}, .gps = Gps(), .status = Status()})
            add("LtePbchConstellationMeasurement", ConstellationEvent(0, modType))
        End If
        Return l
    End Function

#End Region

End Module
