' Polls a list of networked spectrum monitors over SCPI, one station after another, and stores one
' trace per active port in SQLite databases. ThreadProc drives each pass: LoadChannelInfo reads
' the port settings and their masks through LoadMaskFromDB, GetRSMStatus and SetRSMStatus claim
' the instrument for remote use, SweepTrace configures it and reads the trace, AddTrace2Table
' checks the trace against the mask and writes it, and ClearRSMStatus releases the instrument. The
' Fail fields hold the worst mask violation seen and are shared by every AddTrace2Table call in a
' pass. All instrument traffic goes through SendSCPI and this instance's connection manager.
Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports HfComm
Public Class clsMonitorThreads

    ''' <summary>
    ''' Schema version passed in by the caller; AddTrace2Table writes the FailFrequency and
    ''' FailOverPower columns only when it is greater than 5.
    ''' </summary>
    Private iVer As Integer = 1
    Private ThreadID As Integer = -1
    ''' <summary>
    ''' Stations swept in list order by ThreadProc; the parameterless constructor leaves it Nothing,
    ''' so that form only suits IDN and Options.
    ''' </summary>
    Private BaseStationList As List(Of BaseStation)
    ''' <summary>
    ''' Filled ByRef by LoadChannelInfo with the number of Ports rows read for the current station;
    ''' ThreadProc walks that many entries of the channel array.
    ''' </summary>
    Private ChannelCount As Integer
    Private SCPIError As Boolean = False

    ''' <summary>
    ''' Mode keywords indexed by a channel's TraceMode when SweepTrace builds the debug query; the
    ''' index is the absolute value clamped to the last entry, so mode 3 gives AVER, -2 gives RMAX
    ''' and 9 gives MAX.
    ''' </summary>
    Private TraceModes As String() = {"NORM", "RMIN", "RMAX", "AVER", "MIN", "MAX"}
    ''' <summary>
    ''' One connection manager per instance; SendSCPI asks it for the connection that belongs to
    ''' each URL.
    ''' </summary>
    Private ConnectionManager As New HfConnectionManager()

    ''' <summary>
    ''' SweepTrace returns this exact text as trace data when the instrument lacks the option, and
    ''' AddTrace2Table detects it by string equality, so both sides depend on this one field.
    ''' </summary>
    Private MissingOptionMessage = "Required option 400 missing. No trace stored."

    ''' <summary>
    ''' Largest amount by which a trace point crossed its mask, plus the frequency, mask value and
    ''' trace value at that point. FailMax is reset only at the start of ThreadProc, so a new worst
    ''' point must beat every channel swept so far in the pass.
    ''' </summary>
    Private FailMax As Single = 0
    Private FailMaxFreq As Long = 0
    Private FailMaskValue As Single = 0
    Private FailTraceValue As Single = 0

    ''' <summary>
    ''' Frequency bounds of the widest contiguous run of failing points found by AddTrace2Table;
    ''' each closed run is compared with them and they are kept across calls.
    ''' </summary>
    Private FailFreq1 As Long = 0
    Private FailFreq2 As Long = 0

    ''' <summary>
    ''' Set only by the trace-mask check, together with the worst-point fields, to the station and
    ''' port that produced the current worst point.
    ''' </summary>
    Private FailBSName As String = ""
    Private FailChannel As Integer = 0

    Public Sub New()
    End Sub
    ''' <summary>
    ''' The list must be filled before ThreadProc runs; DBVersion decides which Traces columns are
    ''' written.
    ''' </summary>
    Public Sub New(BSList As List(Of BaseStation),
                   ID As Integer,
                   DBVersion As Integer)
        ThreadID = ID
        BaseStationList = BSList
        iVer = DBVersion

    End Sub

    ''' <summary>
    ''' Returns the raw identification reply, or "No Response" when the ping with a 1500 ms timeout
    ''' reports a negative result; an exception inside SendSCPI yields an empty string instead.
    ''' </summary>
    Public Function IDN(URL As String)

        Dim response As String = "No Response"

        If Ping(URL, 1500) >= 0 Then
            response = SendSCPI(URL, "*IDN?" & vbCrLf)
        End If

        Return response

    End Function

    ''' <summary>
    ''' Same ping-then-query pattern as IDN, for the installed-options list; SweepTrace sends its
    ''' own options query rather than calling this.
    ''' </summary>
    Public Function Options(URL As String)

        Dim response As String = "No Response"

        If Ping(URL, 1500) >= 0 Then
            response = SendSCPI(URL, "SYSTem:OPTIons?" & vbCrLf)
        End If

        Return response

    End Function

    ''' <summary>
    ''' One pass over every station: load its ports, check who holds the remote session, sweep and
    ''' store each active port, then release the session. StopProcessing is checked after every
    ''' stored port and after every station, and the release still runs when the port loop is left
    ''' early.
    ''' </summary>
    Public Sub ThreadProc()

        Dim CInfo() As ChannelInfo
        Dim RSMStatus As Integer

        FailMax = 0

        For idx As Integer = 0 To BaseStationList.Count - 1
            ' The channel array is rebuilt for each station and ChannelCount is set ByRef, so each
            ' station is swept with its own port settings.
            CInfo = LoadChannelInfo(BaseStationList(idx).Name, ChannelCount)
            RSMStatus = GetRSMStatus(BaseStationList(idx).URL)

            ' Status -1 is tested first, so boolIgnoreBusy never overrides a silent monitor; it
            ' marks the station offline. Status 1 means another machine holds the session and is
            ' only logged. With 0, or with boolIgnoreBusy set, the session is claimed and
            ' ClearRSMStatus runs afterwards whether or not the claim succeeded.
            If RSMStatus = -1 Then
                LogMessage("Monitor did not respond to SCPI command: " & BaseStationList(idx).Name & "(" & BaseStationList(idx).URL & ")", "", False)
                SetBSOffLine(BaseStationList(idx).Name, 1)
            ElseIf boolIgnoreBusy OrElse RSMStatus = 0 Then
                ' set RSM
                If SetRSMStatus(BaseStationList(idx).URL) Then
                    ' Ports are swept in array order; entry i is stored and counted as port number
                    ' i + 1.
                    For i = 0 To ChannelCount - 1
                        If CInfo(i).Active Then
                            ' Whatever SweepTrace returns, including an empty string or the
                            ' missing-option text, is passed on; AddTrace2Table decides whether it
                            ' is stored.
                            CInfo(i).TraceData = SweepTrace(CInfo(i), BaseStationList(idx))
                            AddTrace2Table(CInfo(i), BaseStationList(idx), i + 1)
                            If StopProcessing Then Exit For
                        End If
                    Next

                    ' Reset trace mode to Norm
                    If CInfo(0).TraceMode > 3 Then
                        ' Runs only when channel 0 used a mode above 3. SweepTrace sets the trace
                        ' type back to NORM after a matching-parameter read, so this rewrites
                        ' channel 0's span and MIN or MAX type to leave the instrument in that
                        ' configuration; modes above 5 get only the span.
                        SendSCPI(BaseStationList(idx).URL, ":FREQuency:STARt " & CInfo(0).StartFreq.ToString & vbCrLf)
                        SendSCPI(BaseStationList(idx).URL, ":FREQuency:STOP " & CInfo(0).StopFreq.ToString & vbCrLf)
                        If CInfo(0).TraceMode = 4 Then
                            SendSCPI(BaseStationList(idx).URL, ":trace:type MIN" & vbCrLf)
                        ElseIf CInfo(0).TraceMode = 5 Then
                            SendSCPI(BaseStationList(idx).URL, ":trace:type MAX" & vbCrLf)
                        End If
                    End If
                    ' Reached only after a successful claim, so the station is marked online even
                    ' if individual sweeps returned nothing.
                    SetBSOffLine(BaseStationList(idx).Name, 0)
                    ProcessCount += 1
                ElseIf boolIgnoreBusy Then
                    LogMessage("Monitor did not respond to SCPI command: " & BaseStationList(idx).Name & "(" & BaseStationList(idx).URL & ")", "", False)
                End If
                ' clear RSM
                ClearRSMStatus(BaseStationList(idx).URL)
            ElseIf RSMStatus = 1 Then
                LogMessage("Could not collect traces on " & BaseStationList(idx).Name & "(" & BaseStationList(idx).URL & "). It is in use by another user.", "", False)
            Else
                LogMessage("Monitor did not respond to SCPI command: " & BaseStationList(idx).Name & "(" & BaseStationList(idx).URL & ")", "", False)
                SetBSOffLine(BaseStationList(idx).Name, 1)
            End If
            ' Progress line with the zero-based station index.
            Console.WriteLine("Complete sweep: " & idx.ToString)
            If StopProcessing Then Exit For
        Next

        CInfo = Nothing
    End Sub

    ''' <summary>
    ''' Returns the raw trace text, an empty string when the ping fails, or MissingOptionMessage. A
    ''' result of 20 characters or fewer after trimming at '&lt;', and the missing-option case, are
    ''' tallied as network failures through ResetSCPIPort.
    ''' </summary>
    Private Function SweepTrace(cInfo As ChannelInfo,
                                BS As BaseStation) As String

        ' successful trace
        Dim ReturnValue As Boolean = False
        Dim TraceData As String = ""

        ' Ping with a 4000 ms timeout unless boolDontPing is set; returning here skips both the
        ' sweep and the failure tally below.
        If Not boolDontPing AndAlso Ping(BS.URL, 4000) < 0 Then
            ' can not ping main sweeper, no reason to try anything
            LogMessage(BS.URL & " did not respond.", "", False)
            Return ""
        End If

        Dim OptionArray() As String = {"FFT", "NOFFt"}

        Dim sResponse = SendSCPI(BS.URL, ":system:options?" & vbCrLf)
        ' The options reply is searched for any of three substrings; without one of them nothing
        ' more is sent to the instrument and the missing-option text becomes the result.
        If sResponse.Contains("/400") OrElse sResponse.Contains("/0400") OrElse sResponse.Contains("/9400") Then
            Dim idnResponse = SendSCPI(BS.URL, "*IDN?" & vbCrLf)  ' "Anritsu, MS278xxB, <S/N>, M.nn.nn"
            Dim TowerLampFlag As Boolean = True
            Dim EstimatedSweepTime As Double
            ' Estimate in ms from the span, bandwidths, mode, averaging and the identification
            ' reply. SweepTime gets 1.2 times it with a 5000 ms floor: an estimate of 8000 gives
            ' 9600, one of 3000 gives 5000. That value is the timeout for the debug query below.
            EstimatedSweepTime = GetEstimatedSweepTimeMS(cInfo.StopFreq - cInfo.StartFreq, cInfo.RBW, cInfo.VBW, cInfo.TraceMode, cInfo.Averaging, idnResponse)
            cInfo.SweepTime = Math.Max(5000, 1.2 * EstimatedSweepTime)

            ' Modes above 3 read the instrument's own trace; other modes use a single debug query
            ' that carries the whole setup.
            If cInfo.TraceMode > 3 Then ' SURF measurement
                ' The listed models are switched to ASCII trace output; for any other model the
                ' input-close query for the channel's port must answer exactly "1" after trimming
                ' for the flag to stay true.
                If idnResponse.Contains("MS2070A") OrElse
                    idnResponse.Contains("MS2080A") OrElse
                    idnResponse.Contains("MS2090A") OrElse
                    idnResponse.Contains("MS2720") Then
                    SendSCPI(BS.URL, ":FORMat:TRACe:DATA ASCii" & vbCrLf)
                Else
                    ' check front panel lamp 
                    sResponse = SendSCPI(BS.URL, ":ROUTe:INPut:CLOSe?" & cInfo.Port.ToString("D", CultureInfo.InvariantCulture) & vbCrLf)
                    TowerLampFlag = (sResponse.Trim = "1")
                End If

                If TowerLampFlag Then
                    ' The flag stays true only if the read-back start and then stop frequency
                    ' equal the channel's values; each query runs only while the flag is still
                    ' true.
                    TowerLampFlag = FrequencyValue(SendSCPI(BS.URL, ":FREQuency:STARt?" & vbCrLf)) = cInfo.StartFreq
                End If
                If TowerLampFlag Then
                    TowerLampFlag = FrequencyValue(SendSCPI(BS.URL, ":FREQuency:STOP?" & vbCrLf)) = cInfo.StopFreq
                End If
                ' check trace mode
                Dim TraceConfig As String = SendSCPI(BS.URL, ":trace:type?" & vbCrLf)
                ' With all parameters matching, the code waits the estimated sweep time, reads
                ' trace 1 and returns the type to NORM. Otherwise it writes the span, changes the
                ' type only if the untrimmed reply differs from MIN or MAX, waits and reads,
                ' leaving the type as set.
                If TowerLampFlag Then
                    ' all parameters OK
                    Pause(EstimatedSweepTime / 1000)
                    TraceData = SendSCPI(BS.URL, "Trace? 1" & vbCrLf)
                    SendSCPI(BS.URL, ":trace:type NORM" & vbCrLf)  ' reset back to NORM
                Else
                    ' need to update parameters
                    SendSCPI(BS.URL, ":FREQuency:STARt " & cInfo.StartFreq.ToString & vbCrLf)
                    SendSCPI(BS.URL, ":FREQuency:STOP " & cInfo.StopFreq.ToString & vbCrLf)
                    If cInfo.TraceMode = 4 Then
                        If TraceConfig <> "MIN" Then
                            SendSCPI(BS.URL, ":trace:type MIN" & vbCrLf)
                        End If
                    ElseIf cInfo.TraceMode = 5 Then
                        If TraceConfig <> "MAX" Then
                            SendSCPI(BS.URL, ":trace:type MAX" & vbCrLf)
                        End If
                    End If
                    Pause(EstimatedSweepTime / 1000)
                    TraceData = SendSCPI(BS.URL, "Trace? 1" & vbCrLf)
                End If
                ' Both paths clear trace 1 and restart continuous sweeping, so the instrument
                ' keeps running after the read.
                SendSCPI(BS.URL, ":TRACe:CLEar 1" & vbCrLf)
                SendSCPI(BS.URL, ":INITiate:CONTinuous 1" & vbCrLf)
            Else
                ' Not a SURF measurement
                SendSCPI(BS.URL, ":DISPlay:POINtcount " & cInfo.TracePoints.ToString("F0") & vbCrLf)
                ' This command has no line end of its own; SendSCPI appends CrLf to any command
                ' lacking it. The averaging count is sent only for modes above 0.
                SendSCPI(BS.URL, ":SENSe:POWer:RF:ATTenuation " & cInfo.AttenuationLevel.ToString("F0"))
                If cInfo.TraceMode > 0 Then
                    SendSCPI(BS.URL, "AVERage:COUNt " & cInfo.Averaging.ToString("F0") & vbCrLf)
                End If

                ' Builds one query of the form "DEB:SET:UNIT?<port>, <start>, <stop>, <RBW>,
                ' <VBW>, <ref>, <offset>, <preamp>, <mode>" with invariant formatting; a start of
                ' 100000000 is sent as 100000000.000000. The preamp flag becomes 1 for True and 0
                ' for False because CInt(True) is -1.
                Dim sDebug As String = "DEB:SET:UNIT?" & cInfo.Port.ToString("D", CultureInfo.InvariantCulture)
                sDebug &= ", " & cInfo.StartFreq.ToString("F6", CultureInfo.InvariantCulture)
                sDebug &= ", " & cInfo.StopFreq.ToString("F6", CultureInfo.InvariantCulture)
                sDebug &= ", " & cInfo.RBW.ToString("F2", CultureInfo.InvariantCulture)
                sDebug &= ", " & cInfo.VBW.ToString("F2", CultureInfo.InvariantCulture)
                sDebug &= ", " & cInfo.RefLevel.ToString("F2", CultureInfo.InvariantCulture)
                sDebug &= ", " & cInfo.RefLevelOffset.ToString("F2", CultureInfo.InvariantCulture)
                sDebug &= ", " & (-CInt(cInfo.Preamp)).ToString("D", CultureInfo.InvariantCulture)
                sDebug &= ", " & TraceModes(Math.Min(Math.Abs(cInfo.TraceMode), TraceModes.Count - 1)) & vbCrLf
                ' The reply to this query is the trace itself, read with SweepTime as the timeout
                ' instead of the 5000 ms default.
                TraceData = SendSCPI(BS.URL, sDebug, cInfo.SweepTime)
            End If
            ' concatenate traces

            Dim ii As Integer = TraceData.IndexOf("<")
            ' Cuts the reply before the first '<' and also drops the character just before it:
            ' "-50,-51" plus a line break plus "<..." has '<' at index 8 and keeps "-50,-51". A
            ' '<' at index 0 or 1 leaves the text unchanged.
            If ii > 1 Then
                TraceData = TraceData.Substring(0, ii - 1)
            End If

            ' Only a result longer than 20 characters counts as a successful sweep.
            ReturnValue = (TraceData.Length > 20)
        Else
            ' ReturnValue stays False here, so the missing option is also tallied as a failure.
            TraceData = MissingOptionMessage
        End If

        ' ResetSCPIPort only raises this station's count in NetworkFailList; no command is sent to
        ' the instrument.
        If Not ReturnValue Then
            ' sweep unsuccessful
            ResetSCPIPort(BS.URL, BS.Name)
        End If

        Return TraceData

    End Function

    ''' <summary>
    ''' Drops remote state with an empty owner name and reports True when the active state then
    ''' reads "0"; ThreadProc ignores the result.
    ''' </summary>
    Friend Function ClearRSMStatus(URL As String) As Boolean
        SendSCPI(URL, ":INSTrument:REMOte:STATe 0,''" & vbCrLf)
        Return SendSCPI(URL, ":INSTrument:ACTive:STATe?" & vbCrLf).Trim = "0"
    End Function

    ''' <summary>
    ''' VB converts True to -1, so 1 + CInt(condition) is 0 when the condition holds and 1 when it
    ''' does not. An empty reply, including the empty string SendSCPI returns after an exception,
    ''' gives -1.
    ''' </summary>
    Friend Function GetRSMStatus(URL As String) As Integer

        ' RSM status
        ' :INSTrument:ACTive:STATe?
        '0 -> Front Menu
        '1 -> Remote Menu

        ' 1 if in use
        ' 0 if not in use
        ' -1 if error
        Dim sResponse As String

        sResponse = SendSCPI(URL, ":INSTrument:ACTIve:STATe?" & vbCrLf).Trim
        If sResponse.Length = 0 Then Return -1

        ' An active state starting with "0" means the front panel is in control and the instrument
        ' is free.
        If sResponse.StartsWith("0") Then Return 0
        sResponse = SendSCPI(URL, ":INSTrument:REMOte:STATe?" & vbCrLf).Trim
        ' A two-token reply carries a state and an owner name. The instrument counts as free when
        ' the state is "0" or the unquoted owner equals this machine's name, so a session left by
        ' this same computer is reused; 1,"HOSTA" on machine HOSTA gives 0.
        Dim sTokens() As String = sResponse.Split(CChar(","))
        If sTokens.Length = 2 Then
            Dim sName As String = Environment.MachineName
            Return 1 + CInt((sTokens(0).Trim = "0") OrElse (sTokens(1).Replace("""", "").Trim = sName))
        End If

        ' Replies without exactly two tokens fall back to the leading character: "0" means free,
        ' anything else in use.
        Return 1 + CInt(sResponse.StartsWith("0"))

    End Function
    ''' <summary>
    ''' Claims remote state under this machine's name, the same name GetRSMStatus accepts as its
    ''' own, and returns True only when the active state then reads exactly "1" after trimming.
    ''' </summary>
    Friend Function SetRSMStatus(URL As String) As Boolean

        ' return True if succesfull
        SendSCPI(URL, ":INSTrument:REMOte:STATe 1, '" & Environment.MachineName & "'" & vbCrLf)

        ' test if RSM was set
        Return SendSCPI(URL, ":INSTrument:ACTive:STATe?" & vbCrLf).Trim = "1"

    End Function

    ''' <summary>
    ''' Normalises every command: list separators written as ", " are shielded as "||" while
    ''' SystemDot is turned into ".", then restored, so with a comma decimal separator "1,5, 2,5"
    ''' becomes "1.5, 2.5". Exceptions are logged and turn into an empty string, which the callers
    ''' treat as no reply.
    ''' </summary>
    Private Function SendSCPI(URL As String, Cmd As String, Optional TimeoutInMs As Integer = 5000) As String
        ' Send a command that returns a result

        Cmd = Cmd.Replace(", ", "||")
        Cmd = Cmd.Replace(SystemDot, ".")
        Cmd = Cmd.Replace("||", ", ")
        ' Commands may arrive with or without a terminator; a trailing CrLf is ensured before
        ' sending.
        If Not Cmd.EndsWith(vbCrLf) Then
            Cmd = Cmd & vbCrLf
        End If
        Try
            ' get Connection object
            Return ConnectionManager.GetConnection(URL).DequeueResponse(Cmd, TimeoutInMs)
        Catch ex As Exception
            LogMessage("(" & Cmd & ") " & ex.Message, URL, True)
            Console.WriteLine($"{System.Reflection.MethodInfo.GetCurrentMethod()}{vbCrLf}{ex}")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Records a communication failure for the monitor name: the first one adds a NetworkFailList
    ''' entry with count 1, later ones raise that entry's count.
    ''' </summary>
    Private Sub ResetSCPIPort(URL As String, BSName As String)
        Dim InstrAddress As String = URL
        ' strip port
        Dim ii As Integer = URL.IndexOf(":", StringComparison.CurrentCultureIgnoreCase)
        ' Everything from the first ':' on is removed, so "host:port" becomes "host".
        If URL.Contains(":") Then
            InstrAddress = URL.Substring(0, ii)
        End If

        Dim ValidInstrumentFailure = New FailureSearch(BSName)

        ' Entries are matched through a FailureSearch built from the station name.
        Dim FailureIndex = NetworkFailList.FindIndex(AddressOf ValidInstrumentFailure.Matches)

        If FailureIndex = -1 Then
            NetworkFailList.Add(New Failures With {.MonitorName = BSName, .ReportFailCount = 1})
        Else
            NetworkFailList.Item(FailureIndex).ReportFailCount += 1
        End If

    End Sub
    ''' <summary>
    ''' Writes 1 or 0 to the station's OffLine column in the main database; nothing happens when the
    ''' monitor database check fails, and update errors are swallowed.
    ''' </summary>
    Private Sub SetBSOffLine(MonitorName As String,
                             OffLine As Integer)

        If Not DatabaseManager.Check4MonitorDB() Then Exit Sub

        Dim MainDB As New SQLiteConnection
        Dim MainCom As New SQLiteCommand
        MainDB.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
        If DatabaseManager.OpenDB(MainDB) Then
            MainCom = New SQLiteCommand("UPDATE BaseStations Set OffLine=" & OffLine.ToString("F0") &
                                        " WHERE BaseStationName=@MonitorName", MainDB)
            MainCom.Parameters.AddWithValue("@MonitorName", MonitorName)
            Try
                MainCom.ExecuteNonQuery()
            Catch ex As Exception
            End Try
        End If
        MainDB.Close()
        MainCom.Dispose()
        MainDB.Dispose()

    End Sub

    ''' <summary>
    ''' Reads every Ports row of the station into a fresh array and sets ChannelCount to the number
    ''' of rows. The array has MaxChannelCount + 1 slots because VB array bounds are upper indexes;
    ''' a read error is logged and the rows already read are kept.
    ''' </summary>
    Private Function LoadChannelInfo(BaseStationName As String,
                                     ByRef ChannelCount As Integer) As ChannelInfo()
        Dim sql As String
        Dim ChannelInfo(MaxChannelCount) As ChannelInfo

        ' Without the monitor database the array comes back with no entries filled and
        ' ChannelCount unchanged.
        If Not DatabaseManager.Check4MonitorDB() Then Return ChannelInfo

        Dim MainDB As New SQLiteConnection
        Dim MainCom As New SQLiteCommand
        Dim rsData As SQLiteDataReader
        MainDB.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
        If DatabaseManager.OpenDB(MainDB) Then
            ' check if BS exists in database
            sql = "SELECT StartFrequency, StopFrequency, RBW, VBW, " & _
                  "ReferenceLevel, RefLevelOffset, TraceCount, FailRate, " & _
                  "Active, MaskName, Antenna, Preamp, TraceMode, Averaging, TracePoints, " & _
                  "FFT, TimeOut, FailCount, AttenuationLevel " & _
                  "FROM Ports WHERE BaseStationName=@BaseStationName"
            MainCom = New SQLiteCommand(sql, MainDB)
            MainCom.Parameters.AddWithValue("@BaseStationName", BaseStationName)
            ' ChannelCount doubles as the write index, so it equals the number of filled entries
            ' when the loop ends.
            ChannelCount = 0
            Try
                rsData = MainCom.ExecuteReader()

                While rsData.Read
                    ChannelInfo(ChannelCount) = New ChannelInfo
                    ChannelInfo(ChannelCount).Mask = New MaskDefinition
                    ChannelInfo(ChannelCount).Mask.Segments = {}
                    With ChannelInfo(ChannelCount)
                        ' Ordinals follow the SELECT list, so adding or reordering columns means
                        ' shifting every index below. A NULL column leaves that field at its
                        ' default.
                        If Not rsData.IsDBNull(0) Then .StartFreq = CLng(rsData.GetValue(0))
                        If Not rsData.IsDBNull(1) Then .StopFreq = CLng(rsData.GetValue(1))
                        If Not rsData.IsDBNull(2) Then .RBW = CLng(rsData.GetValue(2))
                        If Not rsData.IsDBNull(3) Then .VBW = CLng(rsData.GetValue(3))
                        If Not rsData.IsDBNull(4) Then .RefLevel = CSng(rsData.GetValue(4))
                        If Not rsData.IsDBNull(5) Then .RefLevelOffset = CSng(rsData.GetValue(5))
                        If Not rsData.IsDBNull(6) Then .TraceCount = CInt(rsData.GetValue(6))
                        If Not rsData.IsDBNull(7) Then .FailRate = CSng(rsData.GetValue(7))
                        If Not rsData.IsDBNull(8) Then .Active = CBool(rsData.GetValue(8))
                        ' The name is set first, but the whole Mask is then replaced by what
                        ' LoadMaskFromDB returns for that name.
                        If Not rsData.IsDBNull(9) Then
                            .Mask.MaskName = CStr(rsData.GetValue(9))
                            .Mask = LoadMaskFromDB(.Mask.MaskName)
                        End If

                        ' The port number comes from the Antenna column.
                        If Not rsData.IsDBNull(10) Then .Port = CInt(CLng(rsData.GetValue(10)))
                        ' Preamp and FFT are true for any non-zero value.
                        If Not rsData.IsDBNull(11) Then .Preamp = (rsData.GetValue(11) <> 0)
                        If Not rsData.IsDBNull(12) Then .TraceMode = CInt(rsData.GetValue(12))
                        If Not rsData.IsDBNull(13) Then .Averaging = CInt(rsData.GetValue(13))
                        If Not rsData.IsDBNull(14) Then .TracePoints = CInt(rsData.GetValue(14))
                        If Not rsData.IsDBNull(15) Then .FFT = (rsData.GetValue(15) <> 0)
                        ' The stored TimeOut becomes SweepTime; SweepTrace later overwrites it
                        ' with its own estimate.
                        If Not rsData.IsDBNull(16) Then .SweepTime = CInt(rsData.GetValue(16))
                        If Not rsData.IsDBNull(17) Then .FailCount = CInt(rsData.GetValue(17))
                        If Not rsData.IsDBNull(18) Then .AttenuationLevel = CInt(rsData.GetValue(18))

                        ChannelCount += 1
                    End With
                End While

                rsData.Close()
                rsData.Dispose()
            Catch ex As Exception
                LogMessage(ex.Message, BaseStationName, True)
            End Try
            MainDB.Close()
        End If
        MainDB.Dispose()
        MainCom.Dispose()

        Return ChannelInfo

    End Function

    ''' <summary>
    ''' Builds a mask from the LimitLines row of that name. SELECT * is read by position: 2 segment
    ''' count, 3 mask type, 4 trace-mask text, then segment i at 4i+5 (start), 4i+6 (amplitude),
    ''' 4i+7 (stop) and its lower flag at 89+i. A missing row or missing database yields a default
    ''' MaskDefinition.
    ''' </summary>
    Private Shared Function LoadMaskFromDB(MaskName As String) As MaskDefinition

        ' Load Mask definition from monitor database
        Dim sql As String
        Dim MainDB As New SQLiteConnection
        Dim MainCom As New SQLiteCommand
        Dim reader As SQLiteDataReader
        Dim iTemp As Integer
        Dim MaskDefinition As New MaskDefinition

        If Not DatabaseManager.Check4MonitorDB() Then Return MaskDefinition

        MainDB.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
        If DatabaseManager.OpenDB(MainDB) Then
            Try
                iTemp = 0

                sql = "SELECT * FROM LimitLines" & _
                      " WHERE LimitLineName=@MaskName"
                MainCom = New SQLiteCommand(sql, MainDB)
                MainCom.Parameters.AddWithValue("@MaskName", MaskName)
                reader = MainCom.ExecuteReader()
                If reader.HasRows Then
                    reader.Read()
                    ' A negative segment count is treated as 0.
                    iTemp = CInt(reader.GetValue(2))
                    If iTemp < 0 Then
                        iTemp = 0
                    End If
                    MaskDefinition.MaskName = MaskName
                    MaskDefinition.SegCount = iTemp
                    MaskDefinition.MaskType = CInt(reader.GetValue(3))
                    If reader.IsDBNull(4) Then
                        MaskDefinition.TraceMask = ""
                    Else
                        MaskDefinition.TraceMask = reader.GetString(4)
                    End If
                    ' Braced text such as "{a;b;-5000;True}{...}" becomes tab-separated records
                    ' split on ';' into start, stop, amplitude and lower flag. Frequencies are
                    ' divided by MHz and amplitudes by 100, so -5000 gives -50. A record with
                    ' fewer than four fields raises an exception that is logged below.
                    If MaskDefinition.TraceMask.Contains("}{") Then
                        ' extract frequency points from trace mask
                        MaskDefinition.TraceMask = MaskDefinition.TraceMask.Replace("}{", vbTab)
                        MaskDefinition.TraceMask = MaskDefinition.TraceMask.Replace("{", "").Replace("}", "")
                        Dim iFreq As Single, ar() As String, pr() As String
                        ar = MaskDefinition.TraceMask.Split(ControlChars.Tab)
                        ReDim MaskDefinition.Segments(ar.Length - 1)
                        For ff = 0 To ar.Length - 1
                            pr = ar(ff).Split(";"c)
                            MaskDefinition.Segments(ff) = New MaskSegment
                            ' Fields are parsed with ci; a field that fails to parse leaves that
                            ' segment value at its default.
                            If Single.TryParse(pr(0), Globalization.NumberStyles.Any, ci, iFreq) Then
                                MaskDefinition.Segments(ff).Freq1 = iFreq / MHz
                            End If
                            If Single.TryParse(pr(1), Globalization.NumberStyles.Any, ci, iFreq) Then
                                MaskDefinition.Segments(ff).Freq2 = iFreq / MHz
                            End If
                            If Single.TryParse(pr(2), Globalization.NumberStyles.Any, ci, iFreq) Then
                                MaskDefinition.Segments(ff).Amplitude = iFreq / 100
                            End If
                            Boolean.TryParse(pr(3), MaskDefinition.Segments(ff).Lower)
                        Next ff
                        ' The mask span is taken from the first segment's start and the last
                        ' segment's stop.
                        MaskDefinition.StartFreq = MaskDefinition.Segments(0).Freq1
                        MaskDefinition.StopFreq = MaskDefinition.Segments(ar.Length - 1).Freq2
                    ElseIf iTemp > 0 Then
                        ' Column form: segment 1, for example, reads start from 9, amplitude from
                        ' 10, stop from 11 and the lower flag from 90. The mask span comes from
                        ' the first segment's columns 5 and 7.
                        ReDim MaskDefinition.Segments(iTemp - 1)
                        For i = 0 To iTemp - 1
                            MaskDefinition.Segments(i) = New MaskSegment
                            If Not IsDBNull(reader.Item(4 * i + 5)) Then
                                MaskDefinition.Segments(i).Freq1 = CSng(reader.GetValue(4 * i + 5)) / MHz
                            End If
                            If Not IsDBNull(reader.Item(4 * i + 7)) Then
                                MaskDefinition.Segments(i).Freq2 = CSng(reader.GetValue(4 * i + 7)) / MHz
                            End If
                            If Not IsDBNull(reader.Item(4 * i + 6)) Then
                                MaskDefinition.Segments(i).Amplitude = CSng(reader.GetValue(4 * i + 6)) / 100
                            End If
                            If Not IsDBNull(reader.Item(89 + i)) Then
                                MaskDefinition.Segments(i).Lower = CInt(reader.GetValue(89 + i)) <> 0
                            End If
                        Next i
                        If Not IsDBNull(reader.Item(5)) Then
                            MaskDefinition.StartFreq = CSng(reader.GetValue(5)) / MHz
                        End If
                        If Not IsDBNull(reader.Item(7)) Then
                            MaskDefinition.StopFreq = CSng(reader.GetValue(7)) / MHz
                        End If
                    Else
                        ' With no segments and no braced text only the span is read; the
                        ' trace-mask text stays as stored for the trace-mask check in
                        ' AddTrace2Table.
                        If Not IsDBNull(reader.Item(5)) Then
                            MaskDefinition.StartFreq = CSng(reader.GetValue(5)) / MHz
                        End If
                        If Not IsDBNull(reader.Item(7)) Then
                            MaskDefinition.StopFreq = CSng(reader.GetValue(7)) / MHz
                        End If
                    End If
                Else
                    MaskName = ""
                End If
                reader.Close()
                reader.Dispose()
            Catch ex As Exception
                LogMessage(ex.Message, MainDB.Database, True)
            End Try
            MainDB.Close()
        End If
        MainDB.Dispose()
        MainCom.Dispose()
        Return MaskDefinition

    End Function

    ''' <summary>
    ''' Validates the trace, inserts it into the station's own trace database, then updates the
    ''' port's counters in the main database and the shared MaskViolationList. Each early exit sets
    ''' MonitorStatus and logs; MonitorStatus returns to None only when the method runs to the end.
    ''' </summary>
    Private Sub AddTrace2Table(cInfo As ChannelInfo,
                               BS As BaseStation,
                               Channel As Integer)

        If cInfo.TraceData.Equals(MissingOptionMessage) Then
            MonitorStatus = ErrorFlag.MissingTrace
            LogMessage(cInfo.TraceData, BS.Name & ": " & Channel.ToString("F0"), False)
            Exit Sub
        End If

        ' Replies under 120 characters or starting with "HTTP" are treated as partial and not
        ' stored.
        If cInfo.TraceData.Length < 120 OrElse cInfo.TraceData.StartsWith("HTTP") Then
            MonitorStatus = ErrorFlag.MissingTrace
            LogMessage("Partial trace response. Nothing stored.", BS.Name & ": " & Channel.ToString("F0"), False)
            Exit Sub
        End If

        ' The trace table is a separate file under MyDocs per station; nothing is stored if it
        ' does not exist.
        If Not File.Exists(MyDocs & "\" & BS.TraceTable) Then
            MonitorStatus = ErrorFlag.NoTraceTable
            LogMessage("Missing trace table. Nothing stored.", BS.Name & ": " & Channel.ToString("F0"), False)
            Exit Sub
        End If

        If Not DatabaseManager.Check4MonitorDB() Then Exit Sub

        Dim SQLStatement As String = ""
        Dim sql As String = ""
        Dim FailInsert As Long = -999

        ' Add trace to monitor database
        Dim MainDB As New SQLiteConnection
        Dim MainCom As New SQLiteCommand
        MainDB.ConnectionString = String.Format(ConnectionString, MyDocs, BS.TraceTable)

        If DatabaseManager.OpenDB(MainDB) Then

            ' Status starts as pass and only the mask checks below can set it to fail; with no
            ' mask name the trace always passes.
            cInfo.Status = True
            ' Removes an optional "#<n><n digits>" length header so the first comma field is a
            ' trace value.
            ClearTraceLength(cInfo.TraceData)

            Dim vTemp As String() = cInfo.TraceData.Split(CChar(","))
            Dim i1, i2 As Long
            Dim Amp As Single
            Dim ff1 As Double = 0
            Dim ff2 As Double = cInfo.StartFreq / MHz
            Dim ff3 As Double = cInfo.StopFreq / MHz
            ' -999 marks "no run open" for the start (ff4) and end (ff5) of the current run of
            ' failing points.
            Dim ff4 As Double = FailInsert
            Dim ff5 As Double = FailInsert
            Dim InFail As Boolean = False

            If Not IsNothing(cInfo.Mask) AndAlso Not IsNothing(cInfo.Mask.MaskName) Then

                ' SpecMon 1.0 Trace Mask
                If cInfo.Mask.MaskType = MaskTypes.Segmented AndAlso Not IsNothing(cInfo.Mask.Segments) Then

                    ' Segmented mask: each segment's span is mapped to trace point indexes. With
                    ' start 100, stop 200, 101 points and a segment from 150 to 175, i1 =
                    ' CLng(0.5*101 - 1) = 50 (49.5 rounds to even) and i2 = CLng(0.75*101 - 1) =
                    ' 75. Segments not overlapping the trace, or with i1 not below i2, are
                    ' skipped; the first and last trace points are never checked.
                    For iSegment = 0 To cInfo.Mask.Segments.Length - 1
                        If Not IsNothing(cInfo.Mask.Segments(iSegment)) Then
                            cInfo.Mask.Segments(iSegment).Status = True
                            ' check this segment against curent segment
                            i1 = CLng((cInfo.Mask.Segments(iSegment).Freq1 - ff2) / (ff3 - ff2) * vTemp.Length - 1)
                            i2 = CLng((cInfo.Mask.Segments(iSegment).Freq2 - ff2) / (ff3 - ff2) * vTemp.Length - 1)
                            If ((i1 >= 0 And i1 < vTemp.Length) Or (i2 >= 0 And i2 < vTemp.Length)) And (i1 < i2) Then
                                For ii = CInt(Math.Max(i1, 1)) To CInt(Math.Min(i2, (vTemp.Length - 2)))
                                    ' get amplitude and frequency
                                    ff1 = CLng(MHz * (ff2 + ii / (vTemp.Length - 1) * (ff3 - ff2)))
                                    ' Instrument values use '.', which is swapped for SystemDot
                                    ' before parsing with ci; unparsable points are ignored.
                                    If Single.TryParse(vTemp(ii).Replace(".", SystemDot), Globalization.NumberStyles.Any, ci, Amp) Then
                                        ' An upper segment fails when the point is above its
                                        ' amplitude, a lower segment when it is below; equality
                                        ' passes.
                                        If Amp > cInfo.Mask.Segments(iSegment).Amplitude AndAlso
                                            Not cInfo.Mask.Segments(iSegment).Lower Then
                                            ' failed
                                            InFail = True
                                            cInfo.Mask.Segments(iSegment).Status = False
                                            cInfo.Status = False
                                            ' The worst-point fields are replaced only by a larger
                                            ' excess; FailBSName and FailChannel are not set in
                                            ' this mode.
                                            If FailMax < Math.Abs(Amp - cInfo.Mask.Segments(iSegment).Amplitude) Then
                                                FailMaxFreq = ff1
                                                FailMax = Math.Abs(Amp - cInfo.Mask.Segments(iSegment).Amplitude)
                                                FailMaskValue = cInfo.Mask.Segments(iSegment).Amplitude
                                                FailTraceValue = Amp
                                            End If
                                            ' ff4 takes the first failing point of a run and ff5
                                            ' each later one. A run of a single point leaves ff5
                                            ' at -999, so its width is negative and it never
                                            ' replaces the stored widest run.
                                            If ff4 = FailInsert Then
                                                ff4 = ff1
                                            Else
                                                ff5 = ff1
                                            End If
                                        ElseIf Amp < cInfo.Mask.Segments(iSegment).Amplitude AndAlso
                                            cInfo.Mask.Segments(iSegment).Lower Then
                                            InFail = True
                                            cInfo.Mask.Segments(iSegment).Status = False
                                            cInfo.Status = False
                                            If FailMax < Math.Abs(Amp - cInfo.Mask.Segments(iSegment).Amplitude) Then
                                                FailMaxFreq = ff1
                                                FailMax = Math.Abs(Amp - cInfo.Mask.Segments(iSegment).Amplitude)
                                                FailMaskValue = cInfo.Mask.Segments(iSegment).Amplitude
                                                FailTraceValue = Amp
                                            End If

                                            ' test for pass through mask segment
                                            If ff4 = FailInsert Then
                                                ff4 = ff1
                                            Else
                                                ff5 = ff1
                                            End If
                                        Else
                                            ' A passing point closes an open run; the run is kept
                                            ' in FailFreq1 and FailFreq2 if wider than the stored
                                            ' one.
                                            If InFail Then
                                                If ff5 - ff4 > FailFreq2 - FailFreq1 Then
                                                    FailFreq1 = CLng(ff4)
                                                    FailFreq2 = CLng(ff5)
                                                End If
                                                ff4 = FailInsert
                                                ff5 = FailInsert
                                                InFail = False

                                            End If
                                        End If
                                    End If

                                Next ii
                            End If
                        End If
                    Next iSegment
                    ' Keeps the stored run's end from lying below its start.
                    If FailFreq2 < FailFreq1 Then FailFreq2 = FailFreq1

                ElseIf cInfo.Mask.MaskType = MaskTypes.TraceMask AndAlso cInfo.Mask.TraceMask.Length > 0 _
                    AndAlso cInfo.Mask.StopFreq > cInfo.Mask.StartFreq Then
                    ' Trace mask: the mask text holds comma-separated amplitudes spread evenly
                    ' over the mask span. Each trace point maps to the nearest mask point; with
                    ' span 100 to 200 and 11 values, a point at 155 gives CInt(0.55*10) =
                    ' CInt(5.5) = 6. Points outside the mask span are skipped.
                    Dim vMask As String() = cInfo.Mask.TraceMask.Split(CChar(","))
                    Dim AmpPoint, AmpTrace, FreqPoint As Single, FreqIndex As Integer
                    For ii = 1 To vTemp.Length - 2
                        FreqPoint = CSng(ff2 + (ff3 - ff2) * ii / (vTemp.Length - 1))
                        FreqIndex = CInt((FreqPoint - cInfo.Mask.StartFreq) / (cInfo.Mask.StopFreq - cInfo.Mask.StartFreq) * (vMask.Length - 1))
                        If FreqIndex >= 0 AndAlso FreqIndex < vMask.Length Then
                            If Single.TryParse(vMask(FreqIndex).Replace(".", SystemDot), Globalization.NumberStyles.Any, ci, AmpPoint) Then
                                If Single.TryParse(vTemp(ii).Replace(".", SystemDot), Globalization.NumberStyles.Any, ci, AmpTrace) Then
                                    ' Here a point equal to the mask value already fails.
                                    If AmpTrace >= AmpPoint Then
                                        ' failed
                                        InFail = True
                                        cInfo.Status = False
                                        If Math.Abs(AmpTrace - AmpPoint) > FailMax Then
                                            FailMaxFreq = CLng(MHz * FreqPoint)
                                            FailMax = Math.Abs(AmpTrace - AmpPoint)
                                            FailMaskValue = AmpPoint
                                            FailTraceValue = AmpTrace
                                            FailBSName = BS.Name
                                            FailChannel = Channel
                                        End If
                                        ' ff5 is set on every failing point, so a single-point run
                                        ' has width 0 in this mode.
                                        If ff4 = FailInsert Then
                                            ff4 = MHz * FreqPoint
                                        End If
                                        ff5 = MHz * FreqPoint
                                    ElseIf InFail Then
                                        If ff5 - ff4 > FailFreq2 - FailFreq1 Then
                                            FailFreq1 = CLng(ff4)
                                            FailFreq2 = CLng(ff5)
                                        End If
                                        ff4 = FailInsert
                                        ff5 = FailInsert
                                        InFail = False
                                    End If
                                End If
                            End If
                        End If
                    Next ii

                End If
            End If

            ' Numeric values are formatted with the invariant culture so the SQL always uses '.'
            ' decimals; the name and the trace text travel as parameters. The timestamp is local
            ' time.
            sql = "'" & Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "', "
            sql &= cInfo.StartFreq.ToString("F6", CultureInfo.InvariantCulture) & ", "
            sql &= cInfo.StopFreq.ToString("F6", CultureInfo.InvariantCulture) & ", "
            sql &= cInfo.RBW.ToString("F2", CultureInfo.InvariantCulture) & ", "
            sql &= cInfo.VBW.ToString("F2", CultureInfo.InvariantCulture) & ", "
            sql &= cInfo.RefLevel.ToString("F2", CultureInfo.InvariantCulture) & ", "
            sql &= cInfo.RefLevelOffset.ToString("F2", CultureInfo.InvariantCulture) & ", "
            sql &= cInfo.AttenuationLevel.ToString("F0") & ", "
            sql &= "@TraceData"

            SQLStatement = "Insert Into Traces "
            SQLStatement &= "(PortNumber, BaseStationName, TraceTime, StartFrequency, StopFrequency, RBW, VBW, ReferenceLevel, RefLevelOffset, AttenuationLevel, TraceData, Status"
            ' The two extra columns are written only for schema versions above 5.
            If iVer > 5 Then
                SQLStatement &= ", FailFrequency, FailOverPower) "
            Else
                SQLStatement &= ") "
            End If
            SQLStatement &= "Values (" & Channel.ToString("0", CultureInfo.InvariantCulture) & ", " & "@BaseStationName, " & sql & ", "
            ' Status is stored as 1 for pass and 0 for fail, since CInt(True) is -1.
            SQLStatement &= (-CInt(cInfo.Status)).ToString("D", CultureInfo.InvariantCulture)
            If iVer > 5 Then
                SQLStatement &= ", " & FailMaxFreq.ToString("D", CultureInfo.InvariantCulture) _
                    & ", " & FailMax.ToString("F2", CultureInfo.InvariantCulture) & ")"
            Else
                SQLStatement &= ")"
            End If

            MainCom = New SQLiteCommand(SQLStatement, MainDB)
            MainCom.Parameters.AddWithValue("@BaseStationName", BS.Name)
            MainCom.Parameters.AddWithValue("@TraceData", cInfo.TraceData)

            Try
                MainCom.ExecuteNonQuery()
            Catch ex As Exception
                ' An insert failure is logged and the port counters below are still updated.
                LogMessage(ex.Message, BS.Name & ": " & cInfo.Index.ToString("F0"), True)
                Console.WriteLine(ex.Message)
            End Try
            MainDB.Close()

        End If

        ' The same connection object is reused for the main database after a short pause.
        Thread.Sleep(20)
        ' update TraceCount and Failcount
        MainDB.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
        If DatabaseManager.OpenDB(MainDB) Then
            ' add count to talley
            Dim dbFailCount As Integer = CInt(cInfo.TraceCount * cInfo.FailRate)
            ' The previous failure total is rebuilt from the stored rate before TraceCount grows:
            ' with TraceCount 40 and FailRate 0.25 that is 10, and a failing sweep makes 11 of 41,
            ' stored as FailRate 0.26829268. TraceCount is at least 1 after the increment, so the
            ' rates below never divide by zero.
            cInfo.TraceCount += 1
            sql = "TraceCount=" & cInfo.TraceCount.ToString("D", CultureInfo.InvariantCulture)
            sql &= ", LastSweep='" & Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
            sql &= ", Status=" & (-CInt(cInfo.Status)).ToString("D", CultureInfo.InvariantCulture)
            ' Violations are keyed by "<station> - <port>", such as "SiteA - 2".
            Dim BSsearch = New Failures With {.MonitorName = BS.Name & " - " & Channel.ToString}
            Dim ViolationSearch = New FailureSearch(BSsearch.MonitorName)
            Dim maskFailIndex As Integer = MaskViolationList.FindIndex(AddressOf ViolationSearch.Matches)
            ' A failing sweep stamps LastFail and either adds a new violation entry or updates the
            ' existing one.
            If Not cInfo.Status Then
                dbFailCount += 1
                sql &= ", LastFail='" & Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
                If maskFailIndex = -1 Then
                    BSsearch.HostName = BS.URL
                    BSsearch.Channel = Channel
                    BSsearch.Mask = cInfo.Mask
                    BSsearch.MaskName = cInfo.Mask.MaskName
                    BSsearch.MaskValue = FailMaskValue
                    BSsearch.ViolationAmount = FailMax
                    BSsearch.TraceData = cInfo.TraceData
                    BSsearch.TraceFrequency = FailMaxFreq
                    BSsearch.TracePower = FailTraceValue
                    BSsearch.SweepStart = cInfo.StartFreq
                    BSsearch.SweepStop = cInfo.StopFreq
                    BSsearch.SweepRBW = cInfo.RBW
                    BSsearch.SweepVBW = cInfo.VBW
                    BSsearch.SweepRefLevel = cInfo.RefLevel
                    BSsearch.SweepTime = Now
                    BSsearch.ReportFailCount += 1
                    BSsearch.DatabaseFailCount = dbFailCount
                    BSsearch.DatabaseSweepCount = cInfo.TraceCount
                    BSsearch.DatabaseFailRate = dbFailCount / cInfo.TraceCount
                    ' On a new violation an external program can run with "URL|worst
                    ' frequency|port" as its single argument, like "host:port|150000000|2". It
                    ' gets up to 30 s, is killed if still running, and its standard output is kept
                    ' in ExternalResponse.
                    If ExecuteOnViolation AndAlso File.Exists(ExecuteAppPath) Then
                        Dim MyProcess As Process = New Process()
                        Dim myProcessStartInfo As ProcessStartInfo
                        myProcessStartInfo = New ProcessStartInfo(ExecuteAppPath, BS.URL & "|" & FailMaxFreq.ToString("f0") & "|" & cInfo.Port.ToString("F0"))
                        myProcessStartInfo.UseShellExecute = False
                        myProcessStartInfo.RedirectStandardOutput = True
                        MyProcess.StartInfo = myProcessStartInfo
                        MyProcess.Start()
                        MyProcess.WaitForExit(30000)
                        If Not MyProcess.HasExited Then MyProcess.Kill()
                        Dim myString As String
                        Using myStreamReader As StreamReader = MyProcess.StandardOutput
                            ' Read the standard output of the spawned process.
                            myString = myStreamReader.ReadToEnd()
                        End Using
                        MyProcess.Dispose()
                        BSsearch.ExternalResponse = myString
                    Else
                        BSsearch.ExternalResponse = ""
                    End If
                    MaskViolationList.Add(BSsearch)
                    maskFailIndex = MaskViolationList.Count - 1
                Else
                    ' An existing entry's details are replaced only when this sweep's worst excess
                    ' is larger than the stored one; its report count is raised either way.
                    If FailMax > MaskViolationList(maskFailIndex).ViolationAmount Then
                        MaskViolationList(maskFailIndex).HostName = BS.URL
                        MaskViolationList(maskFailIndex).Channel = Channel
                        MaskViolationList(maskFailIndex).Mask = cInfo.Mask
                        MaskViolationList(maskFailIndex).MaskName = cInfo.Mask.MaskName
                        MaskViolationList(maskFailIndex).MaskValue = FailMaskValue
                        MaskViolationList(maskFailIndex).ViolationAmount = FailMax
                        MaskViolationList(maskFailIndex).TraceData = cInfo.TraceData
                        MaskViolationList(maskFailIndex).TraceFrequency = FailMaxFreq
                        MaskViolationList(maskFailIndex).TracePower = FailTraceValue
                        MaskViolationList(maskFailIndex).SweepStart = cInfo.StartFreq
                        MaskViolationList(maskFailIndex).SweepStop = cInfo.StopFreq
                        MaskViolationList(maskFailIndex).SweepRBW = cInfo.RBW
                        MaskViolationList(maskFailIndex).SweepVBW = cInfo.VBW
                        MaskViolationList(maskFailIndex).SweepRefLevel = cInfo.RefLevel
                        MaskViolationList(maskFailIndex).SweepTime = Now
                    End If
                    MaskViolationList(maskFailIndex).ReportFailCount += 1
                End If
                ' With ReportSweepCount at 0 or more the log adds the fail share from caPercent,
                ' such as 3 failures at ReportSweepCount 9 giving 3 of 10 sweeps.
                If ReportSweepCount > -1 AndAlso maskFailIndex > -1 Then
                    LogMessage(String.Format("Mask violation: {0}, Fail Count={1}, Sweep Count={2}, ({3})",
                                             {MaskViolationList(maskFailIndex).MonitorName,
                                             MaskViolationList(maskFailIndex).ReportFailCount,
                                             ReportSweepCount + 1,
                                             caPercent(MaskViolationList(maskFailIndex).ReportFailCount / (ReportSweepCount + 1), 1)}), "", False)
                Else
                    LogMessage(String.Format("Mask violation: {0}, Fail Count={1}, Sweep Count={2}",
                                             MaskViolationList(maskFailIndex).MonitorName,
                                             MaskViolationList(maskFailIndex).ReportFailCount,
                                             ReportSweepCount + 1), "", False)
                End If
                ' The alarm plays in the background so the sweep continues without waiting.
                If boolPlayAlarm AndAlso File.Exists(strAlarmFile) Then
                    My.Computer.Audio.Play(strAlarmFile, AudioPlayMode.Background)
                End If
            End If
            ' Runs for passing sweeps too, so an existing entry always shows the current database
            ' totals.
            If maskFailIndex > -1 Then
                MaskViolationList(maskFailIndex).DatabaseFailCount = dbFailCount
                MaskViolationList(maskFailIndex).DatabaseSweepCount = cInfo.TraceCount
                MaskViolationList(maskFailIndex).DatabaseFailRate = dbFailCount / cInfo.TraceCount
            End If
            sql &= ", FailRate=" & (dbFailCount / cInfo.TraceCount).ToString("F8", CultureInfo.InvariantCulture)

            ' reset fail count if Status = true
            If cInfo.Status Then
                ' A passing sweep resets FailCount to 0; a failing one leaves the column unchanged
                ' here.
                sql &= ", FailCount=0"
            End If

            SQLStatement = "UPDATE Ports SET " & sql
            SQLStatement &= " WHERE BaseStationName=@BaseStationName"
            ' The row is matched by station name and the 1-based port number passed in as Channel.
            SQLStatement &= " AND PortNumber=" & Channel.ToString("D", CultureInfo.InvariantCulture)
            MainCom = New SQLiteCommand(SQLStatement, MainDB)
            MainCom.Parameters.AddWithValue("@BaseStationName", BS.Name)
            Try
                MainCom.ExecuteNonQuery()
            Catch ex As Exception
                LogMessage(ex.Message, BS.Name & ": " & cInfo.Index.ToString("F0"), True)
            End Try
            MainDB.Close()

        End If

        ' Adds 1 whenever FailMaxFreq is positive, since a negated True is 1; FailMaxFreq keeps
        ' its value from earlier channels.
        FailureCount += -CInt(FailMaxFreq > 0)
        MonitorStatus = ErrorFlag.None

    End Sub

    ''' <summary>
    ''' Returns the Contact of the first matching Groups row, or an empty string when none is found,
    ''' the database is missing or the read fails.
    ''' </summary>
    Private Function GroupContact(GroupName As String) As String

        Dim GroupDB As New SQLiteConnection(String.Format(ConnectionString, MyDocs, DBName))
        Dim GroupCommand As New SQLiteCommand("SELECT Contact FROM Groups Where GroupName=@GroupName", GroupDB)
        Dim Reader As SQLiteDataReader
        Dim ContactName As String = ""
        GroupCommand.Parameters.AddWithValue("@GroupName", GroupName)

        If Not DatabaseManager.Check4MonitorDB() Then Return ""

        If DatabaseManager.OpenDB(GroupDB) Then
            Try
                Reader = GroupCommand.ExecuteReader()
                If Reader.Read() Then
                    ContactName = CStr(Reader.GetValue(0))
                End If
                Reader.Close()
            Catch ex As Exception
                LogMessage(ex.Message, GroupDB.Database, True)
            End Try
            GroupDB.Close()
        End If
        GroupDB.Dispose()
        GroupCommand.Dispose()

        Return ContactName

    End Function

    Private Shared Sub ClearTraceLength(ByRef Trace As String)
        Dim cCount As Integer
        ' Some instruments preface th e trace data with a length indicator.
        ' Remove it if present
        If Trace.StartsWith("#") AndAlso Trace.Length > 5 AndAlso Integer.TryParse(Trace.Substring(1, 1), cCount) Then
            ' Skips '#', the digit count and that many digits: "#3512-50,..." has count 3 and
            ' keeps "-50,...". Only a single-digit count is read.
            Trace = Trace.Substring(cCount + 2)
        End If
    End Sub

    ''' <summary>
    ''' False adds 1 to the station's ErrorCount read from BaseStations and passes its URL to
    ''' ResetSCPIPort; True writes 0 and skips that call. Any database error is swallowed.
    ''' </summary>
    Private Sub SetCommunicationFlag(BSName As String, Status As Boolean)
        ' When a communications error occurs, increment BaseStation.ErrorCount
        ' When attempting to collecting a trace, if ErrorCount > 0, power cycle
        ' ErrorCount is reset to 0 if a trace is collected successfully

        Dim newErrorCount As Integer = 1 + CInt(Status)
        ' The starting value 1 + CInt(Status) is 0 for True and 1 for False, matching the branches
        ' below.
        Dim MainDB As New SQLiteConnection(String.Format(ConnectionString, MyDocs, DBName))


        If DatabaseManager.OpenDB(MainDB) Then
            Dim MainCommand As SQLiteCommand
            Dim StationURL As String = ""
            Try
                MainCommand = New SQLiteCommand("Select ErrorCount, URL FROM BaseStations WHERE BaseStationName=@BSName", MainDB)
                MainCommand.Parameters.AddWithValue("@BSName", BSName)

                If Not Status Then
                    ' Get current ErrorCount
                    Dim Reader As SQLiteDataReader = MainCommand.ExecuteReader()
                    ' Read runs before HasRows is checked; with no matching row the count stays 1
                    ' and reading the URL throws, which the empty Catch absorbs, so nothing is
                    ' written.
                    Reader.Read()
                    If Reader.HasRows Then
                        newErrorCount = Reader.GetValue(0) + 1
                    End If
                    StationURL = Reader.GetString(1)
                    Reader.Close()
                Else
                    newErrorCount = 0
                End If

                ' Update ErrorCount
                MainCommand = New SQLiteCommand("UPDATE BaseStations SET ErrorCount=" & newErrorCount.ToString("F0") &
                        " WHERE BaseStationName=@BSName", MainDB)
                MainCommand.Parameters.AddWithValue("@BSName", BSName)

                MainCommand.ExecuteNonQuery()
                MainCommand.Dispose()

                ' Reset SCPI Port
                If newErrorCount > 0 Then
                    ResetSCPIPort(StationURL, BSName)
                End If

            Catch ex As Exception
            End Try
        End If
        MainDB.Close()

    End Sub

End Class
