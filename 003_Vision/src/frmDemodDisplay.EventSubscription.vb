' Two worker loops feed live data from an instrument at the address in txtIPAddress into shared
' form state, and both stop when boolEscape becomes True. The subscription loop opens TCP port
' 24001, sends a bind request and then a batch of subscribe and onJoin requests. It splits the
' replies into newline-separated JSON objects and dispatches each one by its event name into typed
' form fields and per-carrier slots of CAGG, repainting pnlDemodDisplay after most events.
' GetSweepTrace polls SCPI port 9001 for trace blocks and stores them in TraceDisplay. Only the
' subscription loop sets boolEscape back to False, so it must run first or GetSweepTrace makes one
' request and returns; Option Compare Text makes the event-name matching below case-insensitive.
Option Compare Text

#Region "Imports"

Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.Json.Serialization
Imports System.Text.Json
Imports System.Data.SQLite
Imports System.Net.Security
Imports Ionic.Zip
Imports System.Runtime.InteropServices.ComTypes
Imports System.Text.Json.Nodes

#End Region

Partial Public Class frmDemodDisplay
    Inherits System.Windows.Forms.Form

#Region "Variable Declarations and Definitions"

    ''' <summary>
    ''' Connects to port 24001, binds, subscribes to the event list and then reads newline-separated
    ''' JSON events until boolEscape is set, the server closes the connection or an exception
    ''' occurs. A closed connection calls StopSubscribe; any exception logs its message and calls
    ''' StopSubscribe. CAGG and TraceDisplay must already refer to objects before this runs.
    ''' </summary>
    Private Sub Subscribe2Raptor()
        ' Holds decoded text that has not yet been split into lines; an unfinished JSON object
        ' stays here until the rest arrives in a later read.
        Dim strData As String = ""
        Dim strIPAddress = txtIPAddress.Text.Trim()
        ' Passed to Connect as the host, so it may be a name or a dotted address; an empty text
        ' box makes Connect throw, which ends in the Catch below.
        Dim strServer As String = strIPAddress 'The computer name to connect to. Could specify an actual IP instead i.e. "192.168.1.105"
        Dim intPort As Int32 = 24001      'The port number to connect on
        ' The bind request is one JSON object ended by a bare line feed; the server's reply is
        ' read once and ignored.
        Dim strAction As String = "{""request"":""bind"", ""value"":""SPA""}" + vbLf
        ' Each request sits on its own line separated by CR LF, and the whole batch ends with a
        ' line feed, so it can be sent in one Write. Some events are subscribed without onJoin and
        ' the last has only onJoin; events subscribed here but matched by no Case below are still
        ' parsed as headers and still trigger a repaint.
        Dim strSubscribe As String =
            "{""request"":""subscribe"",""value"":""SettingChange""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""SettingChange""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""NewTraceData""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""NewTraceData""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""EmfMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""EmfMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""OccupiedBandwidth""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""OccupiedBandwidth""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""AdjacentChannelPower""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""AdjacentChannelPower""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""Sem""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""Sem""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""IAPolarMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""IAPolarMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""InterFind""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""InterFind""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""EIRP""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""EIRP""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""TriangulationMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""TriangulationMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""ChannelPower""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""ChannelPower""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""CoverageMapping""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""CoverageMapping""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""RSSI""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""RSSI""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""SaveOnEvent""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""LimitAlarm""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""Spectrogram""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""ReferenceLevelChange""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""ReferenceLevelChange""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""PciMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""PciMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""LtePciMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""LtePciMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""MimoAntennasMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""MimoAntennasMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""SsbMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""SsbMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""CellScannerMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""CellScannerMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""LteCellScannerMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""LteCellScannerMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""SyncPowerMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""SyncPowerMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""RrmMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""RrmMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""SyncEvmMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""SyncEvmMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""DataChannelMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""DataChannelMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""EmfMeterLiveMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""EmfMeterLiveMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""EmfMeterSampleMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""EmfMeterSampleMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""TimeAlignmentErrorMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""TimeAlignmentErrorMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""CSSettingChange""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""CSSettingChange""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""CoverageMappingDataPoint""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""CoverageMappingDataPoint""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""ControlChannelMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""ControlChannelMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""SchConstellationMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""SchConstellationMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""NrPbchConstellationMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""NrPbchConstellationMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""LtePbchConstellationMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""LtePbchConstellationMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""FramePowerAnalysisMeasurement""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""FramePowerAnalysisMeasurement""}" & vbCrLf &
            "                                 {""request"":""subscribe"",""value"":""DwellTimePerPointChanged""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""DwellTimePerPointChanged""}" & vbCrLf &
            "                                 {""request"":""onJoin"",""value"":""PulseAnalyzerMeasurement""}" & vbLf
        ' Created outside the Try so that the Finally block can close it on every exit path,
        ' including a failed Connect.
        Dim client As New TcpClient
        Dim stream As NetworkStream

        'This next part connects to the server via TCP. Here we set the server to connect to and the port.


        Try
            Console.WriteLine("Connecting to: " & strIPAddress & " at port: " & intPort)
            ' Blocks until the connection is made; a refused or unreachable host throws, and the
            ' Catch logs the message and calls StopSubscribe.
            client.Connect(strServer, intPort)
            ' updnTimeOut is in seconds and ReceiveTimeout in milliseconds, so a value of 5 gives
            ' 5000 ms. A Read that waits longer throws and ends the session through the Catch. A
            ' value of 0 means no timeout, so Read can block until data arrives.
            client.ReceiveTimeout = 1000 * CInt(updnTimeOut.Value)
            ' 256 * 1024 = 262144 bytes; this size is also the most bytes any single Read below
            ' asks for.
            client.ReceiveBufferSize = 256 * 1024
            stream = client.GetStream()
            ' Cleared before the loops start so that a stop request left over from an earlier
            ' session does not end this one at once; GetSweepTrace also watches this flag.
            boolEscape = False
            ' When both capabilities are present the bind, subscribe and read sequence runs;
            ' otherwise the Else branch closes the client without reading anything.
            If stream.CanWrite And stream.CanRead Then
                ' A VB array bound of n gives n + 1 elements, so this holds 262145 bytes; reads
                ' never fill the last one.
                Dim ReadBuffer(client.ReceiveBufferSize) As Byte
                Dim WriteBuffer() As Byte
                Dim ReadStream As Integer = 0

                'set up to receive trace data
                WriteBuffer = System.Text.Encoding.ASCII.GetBytes(strAction)
                ' Requests are sent as ASCII, so any non-ASCII character in a request would become
                ' a question mark.
                stream.Write(WriteBuffer, 0, WriteBuffer.Length)
                ' Only waits for the bind reply; its contents are overwritten by the next read.
                ReadStream = stream.Read(ReadBuffer, 0, client.ReceiveBufferSize)

                ' Sent only after the bind reply has been read.
                WriteBuffer = System.Text.Encoding.ASCII.GetBytes(strSubscribe)
                stream.Write(WriteBuffer, 0, WriteBuffer.Length)
                ' Complete lines of the reply to the subscribe batch are discarded; an unfinished
                ' line at the end of this read is kept in strData for the loop below.
                ReadStream = stream.Read(ReadBuffer, 0, client.ReceiveBufferSize)
                ' NUL characters are removed before the text is split into lines.
                strData = System.Text.Encoding.ASCII.GetString(ReadBuffer, 0, ReadStream).Replace(Chr(0), "")
                ' If the read holds no line feed, LastIndexOf returns -1 and Substring(0) keeps
                ' the whole read. For "ok\nok\n{""Sweep", only "{""Sweep" is kept; when the read
                ' ends in a line feed, strData becomes empty.
                strData = strData.Substring(strData.LastIndexOf(vbLf) + 1)

                ' These options apply only to the event payloads; the header and SweepTime lines
                ' are deserialised with default, case-sensitive property matching.
                Dim options As JsonSerializerOptions = New JsonSerializerOptions()
                options.PropertyNameCaseInsensitive = True           ' make case insensitive

                Do
                    ' Blocks until bytes arrive or ReceiveTimeout expires, so a stop request set
                    ' during a long wait takes effect only after this returns.
                    ReadStream = stream.Read(ReadBuffer, 0, client.ReceiveBufferSize)
                    ' A zero-byte read means the server closed the connection; StopSubscribe runs
                    ' before the loop exits and the client is closed below.
                    If ReadStream = 0 Then
                        StopSubscribe()
                        Exit Do
                    End If
                    ' The whole buffer is decoded and then cut to ReadStream characters. ASCII
                    ' gives one character per byte, so bytes left from earlier, longer reads past
                    ' that point are dropped.
                    strData &= System.Text.Encoding.ASCII.GetString(ReadBuffer).Substring(0, ReadStream).Replace(Chr(0), "")
                    'This is a hack as sometimes Raptor sends two JSON resultss on a single line with no \n between them
                    strData = strData.Replace("}{", "}" & vbLf & "{")

                    Dim jsonString As String
                    ' Each line feed marks the end of one complete JSON object; the inner loop
                    ' consumes them all and leaves the trailing partial line in strData.
                    Dim intIndex As Integer = strData.IndexOf(vbLf)
                    Do While intIndex > -1
                        ' Trim also removes the carriage return left by CR LF line endings.
                        jsonString = strData.Substring(0, intIndex).Trim()
                        ' Substring(intIndex + 1) drops the newline and TrimStart drops any
                        ' whitespace after it, so with "{a}\n{b}\n" both {a} and {b} are parsed
                        ' now.
                        strData = strData.Substring(intIndex + 1).TrimStart()
                        ' A line of 65 characters or fewer is processed only while less than 10000
                        ' characters remain buffered. With a 40-character line and 12000
                        ' characters left it is skipped; with 500 left it is parsed.
                        If jsonString.Length > 65 OrElse strData.Length < 10000 Then 'Sometimes the file returned has incomplete JSON data, this tries to prevent that
                            ' The match is on the exact, case-sensitive prefix; these lines carry
                            ' no event header and only update the sweep time shown by
                            ' TraceDisplay.
                            If jsonString.StartsWith("{""SweepTime"":") Then
                                TraceDisplay.SweepTime = JsonSerializer.Deserialize(Of clsSweepTime)(jsonString).SweepTime
                            Else
                                Dim aJSON As clsHeader
                                ' Malformed JSON throws here, and since the whole loop is inside
                                ' the Try, one bad line ends the session through the Catch and
                                ' StopSubscribe.
                                aJSON = JsonSerializer.Deserialize(Of clsHeader)(jsonString) 'the JSON string
                                If aJSON IsNot Nothing Then
                                    ' A header needs both an event name and a value to be
                                    ' dispatched; id is used only by the settings cases.
                                    If aJSON IsNot Nothing AndAlso aJSON.event IsNot Nothing AndAlso aJSON.value IsNot Nothing Then
                                        ' The value's string form is what every Case below
                                        ' deserialises into its own typed class.
                                        Dim oValueOriginal As String = aJSON.value.ToString
                                        Dim intIndex2 As Integer
                                        ' With Option Compare Text, "pcimeasurement" matches the
                                        ' same Case as "PciMeasurement".
                                        Select Case aJSON.event
                                            Case "PciMeasurement"
                                                NradPCI = JsonSerializer.Deserialize(Of clsPCIMeasurement)(oValueOriginal, options)
                                                NradPCI.ConvertNulls()
                                                ' carrierId counts from 1, so carrier 1 updates
                                                ' CAGG(0). With four slots, a carrierId of 0 gives
                                                ' -1 and 5 gives 4, and both fail the bounds check
                                                ' and change nothing.
                                                intIndex2 = NradPCI.carrierId - 1                 'Account for zero based arrays
                                                If intIndex2 < CAGG.Length AndAlso intIndex2 >= 0 Then
                                                    CAGG(intIndex2).Sync = NradPCI.status.statusNumber
                                                    CAGG(intIndex2).PCI = NradPCI.cellId
                                                    ' The corrected frequency, not the nominal one,
                                                    ' becomes the slot's centre frequency, converted to
                                                    ' a nullable whole number.
                                                    CAGG(intIndex2).CenterFreq = CType(NradPCI.correctedCarrierFrequency, Long?)
                                                    ' The bandwidth comes from the form's control, not
                                                    ' from the message.
                                                    CAGG(intIndex2).Bandwidth = freqChannelBW.Value
                                                    CAGG(intIndex2).FreqError = NradPCI.frequencyError
                                                    CAGG(intIndex2).TimeOffset = NradPCI.timeOffset
                                                End If

                                            Case "SsbMeasurement"
                                                ' Payloads of 10 characters or fewer are skipped,
                                                ' and the previous SsbMeasurement object is kept.
                                                If oValueOriginal.Length > 10 Then      'Live Raptor starts with an empty SSB measurement
                                                    SsbMeasurement = JsonSerializer.Deserialize(Of clsSsbMeasurement)(oValueOriginal, options)
                                                    SsbMeasurement.ConvertNulls()
                                                    intIndex2 = SsbMeasurement.carrierId - 1
                                                    If intIndex2 < CAGG.Length AndAlso intIndex2 >= 0 Then
                                                        ' Only the first entry of values is used. When the
                                                        ' array is missing or empty the four power fields
                                                        ' get Sam.decMissingValue, while rmsEVM keeps its
                                                        ' previous value.
                                                        If SsbMeasurement.values IsNot Nothing AndAlso SsbMeasurement.values.Length > 0 Then
                                                            CAGG(intIndex2).RSRPMax = SsbMeasurement.values(0).ssRsrp
                                                            CAGG(intIndex2).RSRQ = SsbMeasurement.values(0).ssRsrq
                                                            CAGG(intIndex2).SINR = SsbMeasurement.values(0).ssSinr
                                                            CAGG(intIndex2).RSSI = SsbMeasurement.values(0).rssi
                                                            CAGG(intIndex2).rmsEVM = SsbMeasurement.values(0).dmRsPbch.rmsEvm
                                                        Else
                                                            CAGG(intIndex2).RSRPMax = Sam.decMissingValue
                                                            CAGG(intIndex2).RSRQ = Sam.decMissingValue
                                                            CAGG(intIndex2).SINR = Sam.decMissingValue
                                                            CAGG(intIndex2).RSSI = Sam.decMissingValue
                                                        End If
                                                    End If
                                                End If

                                            Case "CellScannerMeasurement"
                                                ' Stored in the form field only; no CAGG slot
                                                ' changes for this event.
                                                CScanner = JsonSerializer.Deserialize(Of clsCellScannerMeasurement)(oValueOriginal, options)
                                                CScanner.ConvertNulls()

                                            Case "NrPbchConstellationMeasurement"
                                                ' The NR PBCH, LTE PBCH and SCH constellation events
                                                ' all write the same Constellation field, so
                                                ' whichever arrived last is what the field holds.
                                                Constellation = JsonSerializer.Deserialize(Of clsConstellationMeasurement)(oValueOriginal, options)
                                                Constellation.ConvertNulls()

                                            Case "ChannelPower"
                                                ChannelPower = JsonSerializer.Deserialize(Of clsChannelPower)(oValueOriginal, options)
                                                ChannelPower.ConvertNulls()

                                            Case "OccupiedBandwidth"
                                                OccupiedBandwidth = JsonSerializer.Deserialize(Of clsOccupiedBandwidth)(oValueOriginal, options)
                                                OccupiedBandwidth.ConvertNulls()

                                            Case "EIRP"
                                                EIRP = JsonSerializer.Deserialize(Of clsEIRP)(oValueOriginal, options)
                                                EIRP.ConvertNulls()

                                            Case "SettingChange"
                                                ' Passes the header id and the raw value text to
                                                ' UpdateUISettings.
                                                UpdateUISettings(aJSON.id, aJSON.value.ToString)

                                            Case "CSSettingChange"
                                                ' Handled the same way as SettingChange.
                                                UpdateUISettings(aJSON.id, aJSON.value.ToString)

                                            Case "LteCellScannerMeasurement"
                                                LTECScanner = JsonSerializer.Deserialize(Of clsLteCellScannerMeasurement)(oValueOriginal, options)
                                                LTECScanner.ConvertNulls()

                                            Case "LtePciMeasurement"
                                                LtePCI = JsonSerializer.Deserialize(Of clsLtePciMeasurement)(oValueOriginal, options)
                                                LtePCI.ConvertNulls()
                                                ' Uses the same 1-based carrier indexing and bounds
                                                ' check as the NR PCI case.
                                                intIndex2 = LtePCI.carrierId - 1
                                                If intIndex2 < CAGG.Length AndAlso intIndex2 >= 0 Then
                                                    CAGG(intIndex2).PCI = LtePCI.cellId
                                                    ' Unlike the NR case, this path sets neither Sync
                                                    ' nor TimeOffset, and it converts with CLng to a
                                                    ' plain Long rather than a nullable one.
                                                    CAGG(intIndex2).CenterFreq = CLng(LtePCI.correctedCarrierFrequency)
                                                    CAGG(intIndex2).Bandwidth = freqChannelBW.Value
                                                    CAGG(intIndex2).FreqError = LtePCI.frequencyError
                                                End If

                                            Case "SyncPowerMeasurement"
                                                SyncPower = JsonSerializer.Deserialize(Of clsSyncPowerMeasurement)(oValueOriginal, options)
                                                SyncPower.ConvertNulls()

                                            Case "MimoAntennasMeasurement"
                                                MimoAntennas = JsonSerializer.Deserialize(Of clsMimoAntennasMeasurement)(oValueOriginal, options)
                                                MimoAntennas.ConvertNulls()
                                                intIndex2 = MimoAntennas.carrierId - 1
                                                If intIndex2 < CAGG.Length AndAlso intIndex2 >= 0 Then
                                                    ' Only the detected antenna count is copied into the
                                                    ' carrier slot.
                                                    CAGG(intIndex2).Antennas = MimoAntennas.detectedAntennaCount
                                                End If

                                            Case "RrmMeasurement"
                                                RrmMeasurement = JsonSerializer.Deserialize(Of clsRrmMeasurement)(oValueOriginal, options)
                                                RrmMeasurement.ConvertNulls()
                                                intIndex2 = RrmMeasurement.carrierId - 1
                                                If intIndex2 < CAGG.Length AndAlso intIndex2 >= 0 Then
                                                    ' These three fields are also written by
                                                    ' SsbMeasurement, so for a given carrier the later
                                                    ' of the two events determines what the slot shows.
                                                    CAGG(intIndex2).RSRPMax = RrmMeasurement.crsRsrp
                                                    CAGG(intIndex2).RSRQ = RrmMeasurement.crsRsrq
                                                    CAGG(intIndex2).SINR = RrmMeasurement.crsSinr
                                                End If

                                            Case "DataChannelMeasurement"
                                                DataChannel = JsonSerializer.Deserialize(Of clsDataChannelMeasurement)(oValueOriginal, options)
                                                DataChannel.ConvertNulls()

                                            Case "SyncEvmMeasurement"
                                                SyncEVM = JsonSerializer.Deserialize(Of clsSyncEvmMeasurement)(oValueOriginal, options)
                                                SyncEVM.ConvertNulls()
                                                intIndex2 = SyncEVM.carrierId - 1
                                                If intIndex2 < CAGG.Length AndAlso intIndex2 >= 0 Then
                                                    ' Shares rmsEVM with the SSB case; the PBCH EVM from
                                                    ' whichever event arrived last is kept.
                                                    CAGG(intIndex2).rmsEVM = SyncEVM.pbch.rmsEvm
                                                End If

                                            Case "TimeAlignmentErrorMeasurement"
                                                DemodTAE = JsonSerializer.Deserialize(Of clsTimeAlignmentErrorMeasurement)(oValueOriginal, options)
                                                DemodTAE.ConvertNulls()

                                            Case "NewTraceData"
                                                ' Only the trace field changes here, and this is the
                                                ' one event that does not repaint the panel.
                                                TraceData = JsonSerializer.Deserialize(Of clsNewTraceData)(oValueOriginal, options)
                                                TraceData.ConvertNulls()

                                            Case "ControlChannelMeasurement"
                                                CControl = JsonSerializer.Deserialize(Of clsControlChannelMeasurement)(oValueOriginal, options)
                                                CControl.ConvertNulls()

                                            Case "FramePowerAnalysisMeasurement"
                                                FramePower = JsonSerializer.Deserialize(Of clsFramePowerAnalysisMeasurement)(oValueOriginal, options)
                                                FramePower.ConvertNulls()

                                            Case "LtePbchConstellationMeasurement"
                                                If oValueOriginal.Length > 10 Then
                                                    Constellation = JsonSerializer.Deserialize(Of clsConstellationMeasurement)(oValueOriginal, options)
                                                    Constellation.ConvertNulls()
                                                End If

                                            Case "SchConstellationMeasurement"
                                                If oValueOriginal.Length > 10 Then
                                                    Constellation = JsonSerializer.Deserialize(Of clsConstellationMeasurement)(oValueOriginal, options)
                                                    Constellation.ConvertNulls()
                                                End If

                                        End Select
                                        ' Every other dispatched header, including settings
                                        ' changes and events with no matching Case, invalidates
                                        ' the panel.
                                        If aJSON.event <> "NewTraceData" Then
                                            pnlDemodDisplay.Invalidate()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' chkConnect starts this loop on a worker thread, which has no messages of
                        ' its own to pump; the UI thread repaints on its own. Pumping from the
                        ' worker would drive the display connection from two threads at once
                        ' (Mono's X11 driver then corrupts its heap), so it is done only on the UI
                        ' thread.
                        If Not pnlDemodDisplay.InvokeRequired Then Application.DoEvents()
                        ' Finds the next complete line; -1 ends the inner loop and returns to Read
                        ' for more data.
                        intIndex = strData.IndexOf(vbLf)
                        ' Checked after every processed line so that a stop request does not wait
                        ' for the rest of a large batch.
                        If boolEscape Then Exit Do
                    Loop
                    ' Leaves the read loop after the inner loop exits on a stop request.
                    If boolEscape Then Exit Do
                Loop
            Else
                ' Closes the client without calling StopSubscribe, unlike a closed connection or
                ' an exception.
                If Not stream.CanRead Then
                    Console.WriteLine("cannot write data to this stream")
                    client.Close()
                Else
                    If Not stream.CanWrite Then
                        Console.WriteLine("cannot read data from this stream")
                        client.Close()
                    End If
                End If
            End If
            ' After a normal exit the Finally block closes the client again; a second Close on a
            ' disposed TcpClient has no further effect.
            client.Close()
        Catch ex As Exception
            ' The "1 - " prefix marks messages from this loop in the console; timeouts, connection
            ' failures and JSON errors all arrive here.
            Console.WriteLine("1 - " & ex.Message)
            StopSubscribe()
        Finally
            ' Runs on every exit path, so the socket is released even after StopSubscribe in the
            ' Catch.
            client.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Polls the SCPI port for trace 1 about every 50 ms plus the request time until boolEscape is
    ''' set; because the test is at the loop's end, one request is always made. Each reply is
    ''' expected as an IEEE 488.2 definite-length block, "#", one digit n, n length digits, then the
    ''' data. For "#3120..." n is 3, so the data starts at index 5, which is n + 2.
    ''' </summary>
    Private Sub GetSweepTrace()
        Dim strResults As String
        ' The host and port are joined into one "address:9001" string for Sam.SendSCPI.
        Dim strServer As String = txtIPAddress.Text.Trim() & ":9001"    'Has to be 9001 which is an SCPI access port. Also cannot do trace ? for this string
        ' Passed to Sam.SendSCPI as its timeout on every request.
        Dim intTimeOut As Integer = 5000
        Dim intPos As Integer

        Do
            'Get the trace data based on the SCPI stream port
            strResults = Sam.SendSCPI(":Trace? 1", strServer, intTimeOut)
            ' Replies of 20 characters or fewer, or whose second character is not a digit, are
            ' ignored and the previous trace stays displayed.
            If strResults.Length > 20 AndAlso IsNumeric(strResults.Substring(1, 1)) Then

                ' Val returns a Double here; a single digit always converts exactly.
                intPos = Val(strResults.Substring(1, 1))
                ' A digit of 0 marks a block with no length field, which this code does not parse,
                ' so that reply is skipped.
                If intPos > 0 Then
                    ' Substring(n + 2) skips the "#", the digit and the n length digits, so
                    ' TraceDisplay gets only the data.
                    TraceDisplay.TraceData = strResults.Substring(intPos + 2)
                End If
            End If
            ' A plain sleep: this runs on a worker thread, where Sam.Pause's message pumping has
            ' nothing to pump and would touch the display connection from a second thread.
            Threading.Thread.Sleep(50)
        Loop Until boolEscape

    End Sub

#End Region


End Class
