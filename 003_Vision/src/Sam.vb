' Holds the shared state and helpers that the monitoring application uses to talk to remote
' spectrum monitors and to read per-monitor settings from a SQLite database. SendSCPI is the
' single path to an instrument: it normalises a command for the device and sends it through a
' per-URL engine from ConnectionManager. GetPeakPower, GetPeakPower2 and HealthCheck all build on
' SendSCPI. The database helpers each follow the same pattern: they check the database with
' Check4MonitorDB, fill the ConnectionString template, open it with OpenDB, read one value, close
' it, and fall back to a default on any error. Device numbers always use "." as the decimal mark,
' so parsing swaps it for SystemDot and uses the culture captured in ci.
Imports System.IO
Imports System.IO.Ports
Imports System.Data.SQLite
Imports System.Reflection.Emit
Imports System.Drawing.Drawing2D
Imports System.IO.File
Imports System.Threading
Imports System.Resources
Imports System.Management
Imports System.Net
Imports System.Net.Sockets
Imports System.Globalization
Imports System.Text.Encoding
Imports Vision.Sam.Protocols
Imports System.Runtime.InteropServices
Imports Vision.Sam.HSMM
Imports System.Net.NetworkInformation
Imports System.Runtime.CompilerServices
Imports System.Diagnostics
Imports VisionAPI
Partial Friend Module Sam

    Public VisionMainForm As frmVisionMonitor
    Public GPSSrc As MyPoints
    Public TimeChartStartTime As DateTime
    Public Declare Function BitBlt Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer,
                                                  ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer,
                                                  ByVal dwRop As CopyPixelOperation) As Boolean
    ''' <summary>
    ''' ModifyMenu is declared twice, and VB resolves the call by signature. This form takes an
    ''' Int32 menu handle; the ANSI-aliased form below takes an IntPtr.
    ''' </summary>
    Public Declare Function ModifyMenu Lib "user32" (ByVal hMenu As Int32, ByVal uPosition As Int32, ByVal uFlags As Int32, ByVal uIDNewItem As Int32, ByRef lpNewItem As String) As Boolean
    Public Declare Function GetSystemMenu Lib "user32" (ByVal hwnd As IntPtr, ByVal bRevert As Boolean) As IntPtr

    ''' <summary>
    ''' VBByRefStr marshals the VB string by reference as an ANSI buffer, which matches the "A"
    ''' entry points named in the aliases.
    ''' </summary>
    Public Declare Function AppendMenu Lib "user32" Alias "AppendMenuA" (ByVal hMenu As IntPtr, ByVal wFlags As MenuFlags, ByVal wIDNewItem As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpNewItem As String) As Boolean
    Public Declare Function ModifyMenu Lib "user32" Alias "ModifyMenuA" (ByVal hMenu As IntPtr, ByVal nPosition As Integer, ByVal wFlags As Integer, ByVal wIDNewItem As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpString As String) As Integer
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer

    ''' <summary>
    ''' These are frequency multipliers in Hz. They are Long because GHz (10^9) is close to the
    ''' Integer limit, and products such as 4 * GHz would overflow an Integer.
    ''' </summary>
    Public Const kHz As Long = 1000
    Public Const MHz As Long = 1000 * kHz
    Public Const GHz As Long = 1000 * MHz
    Public Const c4MHZ As Long = 4 * MHz
    Public Const c25MHZ As Long = 25 * MHz
    Public Const SpeedOfLight As Long = 299792458

    ''' <summary>
    ''' These are binary size multipliers. TB is 2^40, which needs a Long.
    ''' </summary>
    Public Const KB As Long = 1024
    Public Const MB As Long = 1024 * KB
    Public Const GB As Long = 1024 * MB
    Public Const TB As Long = 1024 * GB

    Public Const NoUserDefinedReferenceLevel As Integer = -9999
    Public Const NoUserDefineddBmStep As Integer = -1
    Public Const LB_SETTABSTOPS As Integer = &H192
    Public Const WM_SYSCOMMAND As Integer = &H112
    Private Const MAX_GROUP_COUNT As Integer = 100

    Friend TrackingDistance As Integer
    Friend GraphBounds As Rectangle
    Friend GraphUnitBounds As RectangleD
    Friend ZoomBounds As Rectangle
    Friend ZoomUnitBounds As RectangleD
    Friend tdoaURL1 As String
    Friend tdoaURL2 As String
    Friend tdoaURL3 As String
    Friend CCDFPlot As Bitmap

    Public Const NoMarker As Integer = -9999999
    ''' <summary>
    ''' These are column indexes 0 through 12 of a CPM record, whose fields are separated by
    ''' CPM_Delimiter (a tab).
    ''' </summary>
    Friend Const CPM_Description As Integer = 0
    Friend Const CPM_Hostname As Integer = 1
    Friend Const CPM_Channel As Integer = 2
    Friend Const CPM_TimeStamp As Integer = 3
    Friend Const CPM_ChannelPower As Integer = 4
    Friend Const CPM_PassFail As Integer = 5
    Friend Const CPM_Latitude As Integer = 6
    Friend Const CPM_Longitude As Integer = 7
    Friend Const CPM_OBW As Integer = 8
    Friend Const CPM_StartFreq As Integer = 9
    Friend Const CPM_StopFreq As Integer = 10
    Friend Const CPM_RefLevel As Integer = 11
    Friend Const CPM_Trace As Integer = 12

    Friend CurrentTrace As TraceDescription
    Friend MinHold() As Single
    Friend MaxHold() As Single
    Friend MeanTrace() As Single
    Friend GPS As String
    Friend MonitorDescription As String
    Friend AMFMModulation As AMFM

    Friend ConnectionManager As New HfComm.HfConnectionManager

    ''' <summary>
    ''' The distance, mean distance, history and correlation-ratio values come in three sets, one
    ''' for each pair suffix 12, 13 and 23.
    ''' </summary>
    Friend Distance12 As Single = 0
    Friend Distance13 As Single = 0
    Friend Distance23 As Single = 0
    Friend MeanDistance12 As Single = 0
    Friend MeanDistance13 As Single = 0
    Friend MeanDistance23 As Single = 0
    Friend DistanceArray12 As New List(Of Single)
    Friend DistanceArray13 As New List(Of Single)
    Friend DistanceArray23 As New List(Of Single)
    Friend CorRatioArray12 As New List(Of Single)
    Friend CorRatioArray13 As New List(Of Single)
    Friend CorRatioArray23 As New List(Of Single)
    Friend Between12 As Single = 0
    Friend Between13 As Single = 0
    Friend Between23 As Single = 0
    Friend TDOALineLength As Integer = 60
    Friend RunningCapture As Boolean = False
    Friend AutoTracking As Boolean = False
    Friend boolOwnTheMonitors As Boolean = False
    Friend boolHideUI As Boolean = False
    Friend clrGood As Color = Color.FromArgb(255, 220, 255, 220)
    Friend clrSoSO As Color = Color.FromArgb(255, 255, 255, 200)
    Friend clrBad As Color = Color.FromArgb(255, 255, 220, 220)
    Friend BadIQCapture As Boolean = False
    Friend CityList As New Cities.Class1

    ''' <summary>
    ''' The culture is captured once, when the module is initialised, from the thread that first
    ''' touches Sam. SystemDot and SystemSeparater do not follow later culture changes.
    ''' </summary>
    Public sCurrentCulture As String = Thread.CurrentThread.CurrentCulture.Name
    Public ci As New CultureInfo(sCurrentCulture)
    Public SystemDot As String = ci.NumberFormat.NumberDecimalSeparator
    Public SystemSeparater As String = ci.NumberFormat.NumberGroupSeparator
    Public HighContrastColors As Boolean = False
    Public boolDegMinSec As Boolean = True
    ''' <summary>
    ''' VB array bounds are upper indexes, so MyClipboard holds 25 entries, TimeChart holds 2880
    ''' cells and ColorTable holds 256 colours.
    ''' </summary>
    Public MyClipboard(24) As ChannelDetails
    Public TimeChart(2879) As TimeChartCell
    Public TimeFrame As TimeChartTypes = TimeChartTypes.Day_30
    Public MaxChannelsPerBS As Integer = 12
    Public boolDontPing As Boolean = False
    Public SpectrogramUpperLimit As Integer = 0
    Public SpectrogramLowerLimit As Integer = -120
    Public SpectrogramAutoScale As Boolean = False
    Public SpectrogramMax As Single = -999
    Public SpectrogramMin As Single = -999
    Public ColorTable(255) As Color

    Friend Tracking As New List(Of Tracks)
    Friend boolTracking As Boolean = False
    Friend boolAddingAllTracks As Boolean = False
    Friend TDOATracks As New List(Of Point)
    Friend TrackingSignalIdentification As String = ""
    Friend XmitterList As New List(Of XmitterDef)
    Friend ActiveXmList As New List(Of XmitterDef)
    Friend XmitterColorList() As Color = {Color.FromArgb(255, 251, 251, 251), Color.FromArgb(255, 251, 0, 0), Color.FromArgb(255, 0, 0, 251), Color.FromArgb(255, 0, 251, 0), Color.FromArgb(255, 255, 165, 0), Color.FromArgb(255, 222, 184, 135)}
    ''' <summary>
    ''' The default transmitter colour is the first, near-white entry of XmitterColorList.
    ''' </summary>
    Friend XMitterColor As Color = XmitterColorList(0)

    Public AppDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Vision"
    ''' <summary>
    ''' CodeBase is a file URI, and Uri.LocalPath turns it into an ordinary path before the folder
    ''' is taken.
    ''' </summary>
    Public StartUpPath As String = Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase).LocalPath)
    Public TraceArrayFile As String = StartUpPath & "\Traces.txt"
    Public DBCreatorPath As String = StartUpPath & "\CreateDB.exe"
    Public OccupancyGeneratorPath As String = StartUpPath & "\VisionOccupancy.exe"
    ''' <summary>
    ''' TrackingLogFile starts with a backslash, so it is meant to be appended to a folder path.
    ''' </summary>
    Public TrackingLogFile As String = "\Tracking.log"
    ''' <summary>
    ''' This is a String.Format template: {0} is the database folder (My.Settings.ActiveDBPath) and
    ''' {1} is the file name (DBName).
    ''' </summary>
    Public ConnectionString As String = "Data Source={0}\{1};Version=3;"
    Public DBName As String = "BaseStationMonitor.db"
    Public MapFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\Rendalor MapFiles"
    Public DefaultMaskFile As String = ""
    Public ReportFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    Public ReportInclude As Byte = 31
    Public ReportIncludeTraces As Boolean = False
    Public ReportArchiveReports As Boolean = False
    Public ReportExportDelimiter As Char = ","c
    Public ReportUsageStartFreq As Single = -1
    Public ReportUsageStopFreq As Single = -1
    Public ReportUsageChannelWidth As Single = 100
    Public ReportUsageThreshold As Single = -80
    Public PrependHeader As Boolean = False
    Public AppendFooter As Boolean = False
    Public ReportHeaderFile As String = ""
    Public ReportFooterFile As String = ""
    Friend ChannelSweepCount As Integer = 0
    Private MaxRows As Integer = 10000
    Public OverFlowWarning As Boolean = False

    ''' <summary>
    ''' Returns the device's reply. It returns "" on a timeout or on a tolerated trace-poll
    ''' transport error, and SCPIError on other failures, after showing a dialog. The optional
    ''' timeout applies to waiting for the response.
    ''' </summary>
    Friend Function SendSCPI(Cmd As String, URL As String, Optional TimeoutInMs As Int32 = 5000) As String
        Static FailedTracePolls As Integer = 0

        ' Device numbers need "." as the decimal mark, but in a comma-decimal culture SystemDot is
        ' ",". The argument separators ", " are therefore parked as "!!" before the swap and
        ' restored after it. For example, with SystemDot "," the command "FREQ 1,5, 2" becomes
        ' "FREQ 1,5!!2", then "FREQ 1.5!!2", then "FREQ 1.5, 2". A bare comma with no following
        ' space is still converted.
        Cmd = Cmd.Replace(", ", "!!")
        Cmd = Cmd.Replace(SystemDot, ".")
        Cmd = Cmd.Replace("!!", ", ")
        ' A doubled "??" collapses to a single "?". Every command leaves here ending in a line
        ' feed; callers that pass vbCrLf already satisfy the check.
        Cmd = Cmd.Replace("??", "?")
        If Not Cmd.EndsWith(vbLf) Then Cmd += vbLf

        ' DoEvents runs only on STA threads, such as the UI thread, so the window keeps repainting
        ' while the call blocks. MTA worker threads skip it.
        If Threading.Thread.CurrentThread.GetApartmentState() = Threading.ApartmentState.STA Then System.Windows.Forms.Application.DoEvents()
        SendSCPI = ""
        '#############################################################################
        ' Try to send entire string to specified IP and Port number
        '#############################################################################

        Try
            ' Each URL gets its engine from ConnectionManager. The receive buffer is raised to 256
            ' KiB (262144 = 256 × 1024) before every request, so large trace replies fit. A
            ' successful reply clears the trace-poll failure count.
            Dim Engine As HfComm.HfTcpEngine = ConnectionManager.GetConnection(URL)
            Engine._tcpClient.ReceiveBufferSize = 262144
            SendSCPI = Engine.DequeueResponse(Cmd, TimeoutInMs)
            FailedTracePolls = 0
        Catch ex As Exception
            ' The method, command, HResult and exception are logged to the console before the
            ' failure is classified. A timeout returns "" without a dialog, so callers see an
            ' empty reply rather than SCPIError.
            Console.WriteLine(String.Format("{0} {1} {2}:{3}{4}", System.Reflection.MethodBase.GetCurrentMethod(), Cmd, ex.HResult, vbNewLine, ex))
            Select Case ex.HResult
                Case -2146233083 'Timeout exception
                    Return ""
                Case -2146232800 'System.IO.IOException: Unable to read data from the transport connection:
                    ' Trace polls tolerate transport errors. No dialog is shown until the third
                    ' consecutive failure, and they return "" rather than SCPIError. FailedTracePolls is
                    ' Static, so the count is shared by every URL and any successful call resets
                    ' it.
                    If Cmd.StartsWith(":Trace?") Then
                        'This can be reported to the user is some kind of indicator
                        FailedTracePolls += 1
                        If FailedTracePolls > 2 Then MsgBox("Failed to communicate with the Remote Spectrum Monitor." & vbNewLine & vbNewLine & ex.Message, vbCritical, "Connection failure")
                        Return ""
                    Else
                        MsgBox("Failed to communicate with the Remote Spectrum Monitor." & vbNewLine & vbNewLine & ex.Message, vbCritical, "Connection failure")
                        Return SCPIError
                    End If

                ' Any other failure shows a modal dialog and returns SCPIError. On a worker thread
                ' that dialog blocks the thread until it is dismissed.
                Case Else
                    'Raise the error to the user
                    MsgBox("Failed to communicate with the Remote Spectrum Monitor." & vbNewLine & vbNewLine & ex.Message, vbCritical, "Connection failure")
                    Return SCPIError
            End Select

        End Try
    End Function

    ''' <summary>
    ''' SendSCPI returns this text for failures that are neither timeouts nor tolerated trace-poll
    ''' errors.
    ''' </summary>
    Friend SCPIError As String = "Error in Communication."
    Friend ActiveSubitem As ComponentOwl.BetterListView.BetterListViewSubItem = Nothing
    Friend locRefLevel1 As Single = -50
    Friend locRefLevel2 As Single = -50
    Friend locRefLevel3 As Single = -50
    Friend TrackingAverageMode As Integer = 2
    Friend TrackingDisplayPoints As Boolean = False
    Friend MonitorColors() As Color = {Color.Goldenrod, Color.ForestGreen, Color.DodgerBlue}
    Private GraphTop As Integer = 4
    Friend TraceMarker As New tracePoint(0, 0)
    Friend TraceDeltaMarker As New tracePoint(0, 0)
    ''' <summary>
    ''' These are per-type sentinel values that mark a missing value.
    ''' </summary>
    Friend sngMissingValue As Single = -9999
    Friend intMissingValue As Integer = -9999
    Friend lngMissingValue As Long = -9999
    Friend decMissingValue As Decimal = -9999
    Friend strMissingValue As String = ""
    Friend StopAcquire As AcquireAction = AcquireAction.NoConflict

    ''' <summary>
    ''' Returns the highest power in the reply to a DEB:SET:UNIT? sweep query over
    ''' StartFreq..StopFreq, or -200 if no value above -200 parses. The steps run in a fixed order.
    ''' First, a particular model, recognised from *IDN?, is switched to FFT sweep mode. Next,
    ''' averaging is set to 20 and the sweep query is sent with a 10 s timeout. Finally, the
    ''' averaging type is set to NORM.
    ''' </summary>
    Friend Function GetPeakPower(URL As String, StartFreq As Single, StopFreq As Single) As Single
        Dim Result As String = ""
        Dim strIDN As String = SendSCPI("*IDN?", URL)
        If strIDN.Contains("MS2710") Then
            SendSCPI(":SWEep:MODE FFT" & vbCrLf, URL)
        End If
        SendSCPI("AVERage:COUNt 20" & vbCrLf, URL)
        ' The span picks a resolution/video bandwidth pair, and a boundary value falls to the
        ' narrower branch. For example, a 4 MHz span takes the "> 3 MHz" branch and gives "100
        ' kHz, 30 kHz,", while exactly 10 MHz gives the same pair. The trailing comma lets the
        ' pair be joined directly before " -20".
        Dim RBW As String = "100 kHz, 30 kHz,"
        Dim span As Single = StopFreq - StartFreq
        If span > 10 * MHz Then
            RBW = "300 kHz, 100 kHz,"
        ElseIf span > 3 * MHz Then
            RBW = "100 kHz, 30 kHz,"
        ElseIf span > 2 * MHz Then
            RBW = "30 kHz, 10 kHz,"
        ElseIf span > 500 * kHz Then
            RBW = "10 kHz, 3 kHz,"
        ElseIf span > 200 * kHz Then
            RBW = "3 kHz, 1 kHz,"
        ElseIf span > 30 * kHz Then
            RBW = "1 kHz, 300 Hz,"
        ElseIf span > 10 * kHz Then
            RBW = "300 Hz, 100 Hz,"
        Else
            RBW = "10 Hz, 3 Hz,"
        End If

        Dim CmdString As String = "DEB:SET:UNIT?1"
        ' The frequencies use the invariant culture with "F6", so they always carry a "." decimal.
        ' For example, 100e6 to 120e6 (a 20 MHz span) gives "DEB:SET:UNIT?1, 100000000.000000,
        ' 120000000.000000, 300 kHz, 100 kHz, -20, 0, 0, RMAX".
        CmdString &= ", " & StartFreq.ToString("F6", cinv) & ", " & StopFreq.ToString("F6", cinv)
        CmdString &= ", " & RBW & " -20, 0, 0, RMAX" & vbCrLf
        Result = SendSCPI(CmdString, URL, 10000)
        SendSCPI("sens:aver:type NORM" & vbCrLf, URL)
        ' This cuts the reply at the first "<" when it appears beyond index 1, and it also drops
        ' the character just before the "<". For example, "-50.1,-60.2,<END>" has "<" at 12, so
        ' Substring(0, 11) leaves "-50.1,-60.2".
        If Result.IndexOf("<") > 1 Then
            Result = Result.Substring(0, Result.IndexOf("<") - 1)
        End If

        GetPeakPower = -200
        Dim stringPowers() As String = Result.Split(",")
        Dim Power As Single
        For Each item In stringPowers
            ' Each device value has "." swapped for SystemDot and is parsed with ci, so it reads
            ' correctly under comma-decimal cultures. Items that fail to parse are skipped.
            If Single.TryParse(item.Replace(".", SystemDot), Globalization.NumberStyles.Any, ci, Power) AndAlso Power > GetPeakPower Then
                GetPeakPower = Power
            End If
        Next
    End Function

    ''' <summary>
    ''' Reads trace 1 and sets MaskPass by checking each point inside the clamped index window
    ''' iF1..iF2 against the matching entry of the comma-separated Mask. Mask itself is only read.
    ''' When the point counts differ, MaskPass is False and no limits are checked. In every case the
    ''' returned peak is taken over the whole trace, or is -200 if nothing parses above it.
    ''' </summary>
    Friend Function GetPeakPower2(URL As String, ByRef Mask As String, ByRef MaskPass As Boolean, iF1 As Integer, iF2 As Integer) As Single

        Dim Result As String = SendSCPI("TRACe? 1", URL, 10000)
        ' The reply is cut at "<" in the same way as in GetPeakPower.
        If Result.IndexOf("<") > 1 Then Result = Result.Substring(0, Result.IndexOf("<") - 1) 'HS2720 returns such a string
        Dim Points As String() = Result.Split(",")
        Dim MaskPoints As String() = Mask.Split(",")
        Dim Power As Single
        GetPeakPower2 = -200
        If MaskPoints.Length = Points.Length Then
            MaskPass = True
            Dim limit As Single
            ' The window is clamped to the trace. For example, with 501 points, iF1 = -5 and iF2 =
            ' 600 give 0..500. If iF1 > iF2 the loop does not run and MaskPass stays True. A point
            ' whose power or limit fails to parse is not checked against the mask.
            For i = Math.Max(0, iF1) To Math.Min(Points.Length - 1, iF2)
                If Single.TryParse(Points(i).Replace(".", SystemDot), Globalization.NumberStyles.Any, ci, Power) AndAlso
                    Single.TryParse(MaskPoints(i).Replace(".", SystemDot), Globalization.NumberStyles.Any, ci, limit) Then
                    If Power > GetPeakPower2 Then GetPeakPower2 = Power
                    If Power > limit Then MaskPass = False
                End If
            Next
            ' This pass covers every point, so the peak is not limited to the mask window.
            For Each item In Points
                If Single.TryParse(item.Replace(".", SystemDot), Globalization.NumberStyles.Any, ci, Power) AndAlso Power > GetPeakPower2 Then
                    GetPeakPower2 = Power
                End If
            Next
        Else
            For Each item In Points
                If Single.TryParse(item.Replace(".", SystemDot), Globalization.NumberStyles.Any, ci, Power) AndAlso Power > GetPeakPower2 Then
                    GetPeakPower2 = Power
                End If
            Next
            MaskPass = False
        End If

    End Function

#Region "UDP"

    Dim ipHost(3) As System.Net.IPHostEntry
    Dim UnitIP(3) As System.Net.IPAddress
    Dim client(3) As UdpClient
    Dim receivePoint(3) As System.Net.IPEndPoint

#End Region

    Private SweepLimits(,) As Long = {{1, 0, 10000}, {3, 0, 30000}, {10, 40000, 100000}, {30, 379000, 1200000}, {100, 2250000, 10000000}, {300, 28500000, 45500000}, {1000, 225000000, 270000000}, {3000, 2854000000, 1000000000}, {10000, 6000000000, 4350000000}, {30000, 6000000000, 17450000000}, {100000, 6000000000, 56000000000}, {300000, 6000000000, 56000000000}, {1000000, 6000000000, 56000000000}, {3000000, 6000000000, 56000000000}}
    Friend OBWPercent As Single = 0.99
    Friend FileMode As FileModes = FileModes.LocalFolder
    Friend ViewMode As ViewModes = ViewModes.Trace
    Friend CPM_Delimiter As Char = ControlChars.Tab
    Friend GraphRec As New Rectangle
    Friend TraceRec As New RectangleF
    Friend style As NumberStyles = NumberStyles.Number
    ''' <summary>
    ''' Strings sent to devices are formatted with cinv. Readings are parsed with ci after the
    ''' decimal-mark swap.
    ''' </summary>
    Friend cinv As CultureInfo = CultureInfo.InvariantCulture
    Friend RootFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    Friend FreqStart As Double = 0
    Friend FreqStop As Double = 0
    Friend FreqStep As Double = 0
    Friend ChannelWidth As Double = 0
    Friend PowerThreshold As Single = 0
    Friend ExportDelimiter As String = ","
    Friend GraphMode As Integer = 0
    Friend HelpFile As String = Application.StartupPath & "\Occupancy Report Generator.chm"
    Friend Input_I() As Integer = {}
    Friend Input_Q() As Integer = {}
    Friend SampleRate As Single = 6.25
    Friend SamplesPerSecond As Integer = 133000
    Friend RMSiq As Long = 0

    ''' <summary>
    ''' Returns the Port stored for MonitorName in BaseStations, or 80 in several cases: the
    ''' database check or open fails, no row matches, the value is null, or the conversion throws.
    ''' The name is passed as a parameter, and the connection is closed in Finally.
    ''' </summary>
    Function GetBSWebPort(ByVal MonitorName As String) As Integer
        GetBSWebPort = 80
        Dim SQLiteConnection As New SQLiteConnection
        Dim reader As SQLiteDataReader
        Dim SQLiteCmd As New SQLiteCommand
        Dim Qry As String

        If Check4MonitorDB() Then
            SQLiteConnection.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(SQLiteConnection) Then
                Qry = "SELECT Port FROM BaseStations WHERE BaseStationName=@BaseStationName"
                SQLiteCmd = New SQLiteCommand(Qry, SQLiteConnection)
                SQLiteCmd.Parameters.AddWithValue("@BaseStationName", MonitorName)
                Try
                    reader = SQLiteCmd.ExecuteReader
                    reader.Read()
                    GetBSWebPort = reader.GetValue(0)
                Catch ex As Exception
                    GetBSWebPort = 80
                Finally
                    ' reader is still Nothing when ExecuteReader throws, so it is checked before
                    ' closing.
                    If reader IsNot Nothing Then reader.Close()
                    SQLiteConnection.Close()
                End Try
            End If

        End If

    End Function

    ''' <summary>
    ''' Writes WebPort into the BaseStations row for MonitorName through UpdateTable. The port is
    ''' written into the SQL text with "F0" (8080 becomes "8080"), while the name goes in as a
    ''' parameter. Nothing is written if the database check or open fails.
    ''' </summary>
    Sub SetBSWebPort(ByVal MonitorName As String, ByVal WebPort As Integer)
        If Check4MonitorDB() Then
            Dim SQLiteConnection As New SQLiteConnection
            Dim SQLiteCmd As New SQLiteCommand
            Dim Qry As String
            Dim Success As Boolean

            SQLiteConnection.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(SQLiteConnection) Then
                Qry = "UPDATE BaseStations Set Port=" & WebPort.ToString("F0") & " WHERE BaseStationName=@BaseStationName"
                SQLiteCmd = New SQLiteCommand(Qry, SQLiteConnection)
                SQLiteCmd.Parameters.AddWithValue("@BaseStationName", MonitorName)
                UpdateTable(SQLiteCmd)
                SQLiteConnection.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads the Ping column from the first Settings row. A value of 0 sets the global boolDontPing
    ''' and returns False. Any read or conversion error resets boolDontPing to False and returns
    ''' True. If the database check or open fails, the method returns True and boolDontPing keeps
    ''' its previous value.
    ''' </summary>
    Function GetPingValue() As Boolean
        GetPingValue = True 'Default to ping monitor
        Dim SQLiteConnection As New SQLiteConnection
        Dim reader As SQLiteDataReader
        Dim SQLiteCmd As New SQLiteCommand
        Dim Qry As String

        If Check4MonitorDB() Then

            SQLiteConnection.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(SQLiteConnection) Then
                Qry = "SELECT Ping FROM Settings"
                SQLiteCmd = New SQLiteCommand(Qry, SQLiteConnection)
                Try
                    reader = SQLiteCmd.ExecuteReader
                    reader.Read()
                    boolDontPing = (CInt(reader.GetValue(0)) = 0)
                    GetPingValue = Not boolDontPing
                Catch ex As Exception
                    boolDontPing = False
                    GetPingValue = True
                Finally
                    If reader IsNot Nothing Then reader.Close()
                    SQLiteConnection.Close()
                End Try
            End If

        End If

    End Function


#Region "HealthCheck"
    Public strHealthCheck As String = ""


    ''' <summary>
    ''' Returns the round-trip time in milliseconds, or -1 if the reply status is not Success or the
    ''' send throws. A "host:port" value is cut to "host" first, because ICMP has no port.
    ''' </summary>
    Public Function Ping(IP As String, Timeout As Integer) As Integer
        Dim p As PingReply
        ' Default to -1
        Ping = -1
        Dim _Ping As New Ping
        If IP.Contains(":") Then
            IP = IP.Substring(0, IP.IndexOf(":"))
        End If

        Try
            p = _Ping.Send(IP, Timeout)
            If p.Status = IPStatus.Success Then Ping = p.RoundtripTime
        Catch ex As Exception
            Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
        End Try


        ' The Ping object is disposed whether or not Send succeeded, because the exception is
        ' caught above.
        _Ping.Dispose()
    End Function

    ''' <summary>
    ''' Takes an Object so it can serve as a thread or thread-pool callback. Obj must be a String
    ''' array holding the URL and then the monitor name. The method builds one tab-separated line
    ''' (name, ping ms, identity, GPS, active state) and appends it to strHealthCheck, ending it
    ''' with vbCr. Each SCPI query waits up to 3 s.
    ''' </summary>
    Sub HealthCheck(Obj As Object)
        'Get the monitor
        Dim Params As String() = Obj
        Dim URL As String = Params(0)
        Dim Monitor As String = Params(1)

        '+-------------+
        '|Ping Monitor | 
        '+-------------+
        Dim TimeInMs = Ping(URL, 5000)

        If TimeInMs > -1 Then
            Monitor &= vbTab & TimeInMs.ToString("N0")

            '+---------------
            '|Identity Check 
            '+---------------
            Dim IDN As String = SendSCPI("*IDN?", URL, 3000).Trim
            ' For the listed models, a four-field identity string has the options reply appended
            ' to its second field. For example, "Maker,Model,SN,FW" with options "X" becomes
            ' "Maker,ModelX,SN,FW". An identity with any other field count is kept as received.
            If IDN.Contains("MS2070A") OrElse IDN.Contains("MS2080A") OrElse IDN.Contains("MS2090A") OrElse IDN.Contains("MS2720") Then
                If IDN.Split(",").Count = 4 Then
                    Dim str As String() = IDN.Split(",")
                    Dim Options As String = SendSCPI("system:options?", URL, 3000).Trim
                    IDN = String.Format("{0},{1},{2},{3}", str(0), (str(1) & Options), str(2), str(3))
                End If
            End If
            Monitor &= vbTab & IDN

            '+----------------
            ' |GPS Position |
            '+----------------
            Monitor &= vbTab & SendSCPI("fetch:gps?", URL, 3000).Trim

            '+------------------------------
            '|Active Instrument State Check|
            '+------------------------------
            Monitor &= vbTab & SendSCPI(":INSTRument:ACTive:STATe?", URL, 3000).Trim
        Else
            ' An unreachable monitor still gets five columns: the name, "-1", and three empty
            ' fields.
            Monitor &= vbTab & "-1" & vbTab & vbTab & vbTab
        End If

        strHealthCheck &= Monitor & vbCr
    End Sub
#End Region

#Region "VisionWeb Helper functions"

    ''' <summary>
    ''' Returns the peak power in a trace at specified frequenxy; Returns -200 if freq is out of bounds
    ''' </summary>
    ''' <param name="trace">The TRACe array separated by semi colons</param>
    ''' <param name="Freq">The freq of interest in Hz</param>
    ''' <param name="MinFreq">The starting freq of the trace in Hz</param>
    ''' <param name="MaxFreq">The stopping freq of the trace in Hz</param>
    ''' <returns></returns>
    Public Function ExtractPowerFromTraceData(trace As String, Freq As Double, MinFreq As Double, MaxFreq As Double) As Single
        Dim strArray() As String
        ExtractPowerFromTraceData = -200
        If Freq < MinFreq OrElse Freq > MaxFreq Then
            Return -200
        End If
        ' Semicolon-separated traces are preferred; otherwise the trace is split on commas. A
        ' trace with fewer than 9 fields is rejected as -200.
        If trace.IndexOf(";") > -1 Then
            strArray = trace.Split(";")
        Else
            strArray = trace.Split(",")
        End If
        If strArray.Length < 9 Then
            Return -200
        End If
        If MaxFreq > MinFreq Then
            ' The frequency is mapped linearly onto the field indexes, and the Double-to-Integer
            ' assignment rounds half to even. For example, 11 fields with MinFreq 100 and MaxFreq
            ' 200 give Freq 125 → 2.5 → index 2, and Freq 135 → 3.5 → index 4. When MaxFreq equals
            ' MinFreq, the result stays -200.
            Dim point As Integer = (strArray.Length - 1) * (Freq - MinFreq) / (MaxFreq - MinFreq)
            If point >= 0 And point < strArray.Length Then
                ' This parse uses the invariant culture rather than the SystemDot swap. If the
                ' field does not parse, TryParse leaves 0 as the result.
                Single.TryParse(strArray(point), Globalization.NumberStyles.Any, cinv, ExtractPowerFromTraceData)
            End If
        End If
    End Function


#End Region

    ''' <summary>
    ''' Returns StartFrequency for the given monitor name and port number, or 0 if the database is
    ''' unavailable, no row matches or the read fails. Channel goes into the SQL as integer text,
    ''' and the name is a parameter.
    ''' </summary>
    Function GetStartFreq(ByVal MonitorName As String, ByVal Channel As Integer) As Double
        GetStartFreq = 0
        Dim SQLiteConnection As New SQLiteConnection
        Dim reader As SQLiteDataReader
        Dim SQLiteCmd As New SQLiteCommand
        Dim Qry As String

        If Check4MonitorDB() Then
            SQLiteConnection.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(SQLiteConnection) Then
                Qry = "SELECT StartFrequency FROM Ports WHERE BaseStationName=@BaseStationName AND PortNumber=" & Channel.ToString()
                SQLiteCmd = New SQLiteCommand(Qry, SQLiteConnection)
                SQLiteCmd.Parameters.AddWithValue("@BaseStationName", MonitorName)
                Try
                    reader = SQLiteCmd.ExecuteReader
                    reader.Read()
                    GetStartFreq = CDbl(reader.GetValue(0))
                Catch ex As Exception
                    GetStartFreq = 0
                Finally
                    If reader IsNot Nothing Then reader.Close()
                    SQLiteConnection.Close()
                End Try
            End If

        End If

    End Function

    ''' <summary>
    ''' This mirrors GetStartFreq but reads StopFrequency, with the same 0 fallback and the same
    ''' query shape.
    ''' </summary>
    Function GetStopFreq(ByVal MonitorName As String, ByVal Channel As Integer) As Double
        GetStopFreq = 0
        Dim SQLiteConnection As New SQLiteConnection
        Dim reader As SQLiteDataReader
        Dim SQLiteCmd As New SQLiteCommand
        Dim Qry As String

        If Check4MonitorDB() Then
            SQLiteConnection.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(SQLiteConnection) Then
                Qry = "SELECT StopFrequency FROM Ports WHERE BaseStationName=@BaseStationName AND PortNumber=" & Channel.ToString()
                SQLiteCmd = New SQLiteCommand(Qry, SQLiteConnection)
                SQLiteCmd.Parameters.AddWithValue("@BaseStationName", MonitorName)
                Try
                    reader = SQLiteCmd.ExecuteReader
                    reader.Read()
                    GetStopFreq = CDbl(reader.GetValue(0))
                Catch ex As Exception
                    GetStopFreq = 0
                Finally
                    If reader IsNot Nothing Then reader.Close()
                    SQLiteConnection.Close()
                End Try
            End If

        End If

    End Function
End Module
