Imports System.Data.SQLite
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports TraceAcquire
Imports Xunit

' WinForms under Mono crashes when controls are made on several threads at once, and the program
' keeps its state in module fields: tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A Vision database folder in the temp folder (BaseStationMonitor.db with one station on the
''' given instrument address, two ports: port 1 under a -30 dBm mask, port 2 under a -90 dBm mask)
''' and the program's folders pointed at it. The program joins paths with "\": run under
''' MONO_IOMAP=all, as the program is.
''' </summary>
Friend Class VisionFolder
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own folder, named from a fresh GUID in "N" form (32 hex digits, no
    ''' hyphens), so no test sees files left by another; Dispose deletes the whole tree.
    ''' </summary>
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "trace-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Field initializers run in declaration order, so Root is already set when Db and AppData are
    ''' built from it.
    ''' </summary>
    Public ReadOnly Db As String = Path.Combine(Root, "db")
    Public ReadOnly AppData As String = Path.Combine(Root, "appdata")

    ''' <summary>
    ''' The url becomes the station's URL column, so sweep tests pass the FakeInstrument's Url and
    ''' tests that never sweep keep the default. The database is built before MyDocs points at it.
    ''' The module-level settings and lists below are put back to fixed values because the program's
    ''' module state outlives each test.
    ''' </summary>
    Public Sub New(Optional url As String = "127.0.0.1:9001")
        Directory.CreateDirectory(AppData)
        MakeDatabase(Db, url)
        MyDocs = Db
        ArchiveFolderPath = Path.Combine(Root, "none")
        AppDataPath = AppData
        VisionConfigFile = AppData & "\CommonConfig"
        VisionEmailFile = AppData & "\Vision.vel"
        ' Unlike the fields assigned directly around it, VisionLogFile is reached by reflection
        ' through SetShared.
        SetShared(GetType(modMonitor), "VisionLogFile", AppData & "\Vision.log")
        ' Violations, network failures and queued mail from an earlier test would otherwise be
        ' seen by the next one; MaskViolationList.Single() in the sweep tests needs an empty list
        ' at the start.
        MaskViolationList.Clear()
        NetworkFailList.Clear()
        EmailList.Clear()
        boolDontPing = True
        boolIgnoreBusy = False
        StopProcessing = False
        ProcessRunning = False
        ReportSweepCount = 0
        ExecuteOnViolation = False
        EmailSendRate = MailRates.Sweep
        boolFailThreshold = False
        EmailDetailReport = False
        ' The scheduler is switched off with an empty schedule, so no scheduled database switch
        ' happens unless a test sets one up itself.
        DatabaseSchedulerService.DatabaseSchedulerActive = False
        DatabaseSchedulerService.CurrentScheduleSetupList.Clear()
    End Sub

    ''' <summary>
    ''' Shared so a test can build a second database folder (db2) besides the constructor's. The
    ''' file names are fixed: BaseStationMonitor.db holds the station, mask and port tables, and
    ''' Station1.db is the trace database that the station row names in TracesDataBase.
    ''' </summary>
    Public Shared Sub MakeDatabase(folder As String, url As String)
        Directory.CreateDirectory(folder)
        ' LimitLines gets 5 fixed columns, then four for each of 21 segments and 21 Lower columns:
        ' 5 + 84 + 21 = 110 columns. Its closing parenthesis is added where the statement is
        ' passed to Exec.
        Dim limit As New StringBuilder("CREATE TABLE LimitLines (ID INTEGER PRIMARY KEY AUTOINCREMENT, LimitLineName TEXT NOT NULL, SegmentCount INTEGER, MaskType INTEGER, TraceMask TEXT")
        For i = 1 To 21
            limit.AppendFormat(", StartFreq_{0} REAL, StartPwr_{0} REAL, StopFreq_{0} REAL, StopPwr_{0} REAL", i)
        Next
        For i = 1 To 21
            limit.AppendFormat(", Lower_{0} REAL", i)
        Next
        ' Settings gets MaxChannels 2, which the folder-choice test reads back as the thread
        ' count's maximum, and TimeFrame 0. Both ports span 100 to 200 MHz with 101 trace points,
        ' the FakeInstrument's default count. The mask powers -3000 and -9000 correspond to the
        ' summary's -30 and -90 dBm. Latitude 50.5 and longitude 10.5 come back from the data
        ' server in that order.
        Exec(folder & "/BaseStationMonitor.db",
             "CREATE TABLE BaseStations (ID INTEGER PRIMARY KEY AUTOINCREMENT, BaseStationName TEXT, Description TEXT, Longitude REAL, Latitude REAL, Height REAL, TracesDataBase TEXT, URL TEXT, Contact TEXT, LastFail TEXT, Status INTEGER, GroupName TEXT, Options TEXT, Port INTEGER, ErrorCount INTEGER, OffLine INTEGER)",
             limit.ToString() & ")",
             "CREATE TABLE Ports (ID INTEGER PRIMARY KEY AUTOINCREMENT, BaseStationName TEXT, PortNumber INTEGER, StartFrequency REAL, StopFrequency REAL, RBW REAL, VBW REAL, ReferenceLevel REAL, RefLevelOffset REAL, TraceCount INTEGER, LastSweep TEXT, LastFail TEXT, Status INTEGER, FailRate REAL, Active INTEGER, MaskName TEXT, TraceMode INTEGER, Direction INTEGER, Frequency REAL, Preamp INTEGER, Averaging INTEGER, TracePoints INTEGER, FFT INTEGER, TimeOut INTEGER, ChannelDelay INTEGER, PowerOffset REAL, ViewTop REAL, ViewStep REAL, Antenna INTEGER, FailCount INTEGER, AttenuationLevel REAL)",
             "CREATE TABLE Groups (ID INTEGER PRIMARY KEY AUTOINCREMENT, GroupName TEXT)",
             "CREATE TABLE Settings (TimeFrame INTEGER, MaxChannels INTEGER, Ping INTEGER, Version INTEGER, DoAutoCorrect INTEGER)",
             "CREATE TABLE Tracking (TimeStamp TEXT, Duration INTEGER, Frequency INTEGER, ReportFile TEXT, TrackCount INTEGER, TrackMonitor TEXT, Channel INTEGER, Distance INTEGER, SigID TEXT)",
             "INSERT INTO Settings VALUES (0, 2, 1, 6, 0)",
             "INSERT INTO BaseStations (BaseStationName, Description, Longitude, Latitude, TracesDataBase, URL, Status, GroupName, OffLine) VALUES ('Station1', 'Roof', 10.5, 50.5, 'Station1.db', '" & url & "', 1, 'North', 0)",
             "INSERT INTO LimitLines (LimitLineName, SegmentCount, MaskType, StartFreq_1, StartPwr_1, StopFreq_1, StopPwr_1, Lower_1) VALUES ('PassMask', 1, 0, 100000000, -3000, 200000000, -3000, 0)",
             "INSERT INTO LimitLines (LimitLineName, SegmentCount, MaskType, StartFreq_1, StartPwr_1, StopFreq_1, StopPwr_1, Lower_1) VALUES ('FailMask', 1, 0, 100000000, -9000, 200000000, -9000, 0)",
             "INSERT INTO Ports (BaseStationName, PortNumber, StartFrequency, StopFrequency, RBW, VBW, ReferenceLevel, RefLevelOffset, TraceCount, Status, FailRate, Active, MaskName, TraceMode, Direction, Frequency, Preamp, Averaging, TracePoints, FFT, TimeOut, Antenna, FailCount, AttenuationLevel) VALUES ('Station1', 1, 100000000, 200000000, 100000, 100000, -20, 0, 0, 1, 0, 1, 'PassMask', 0, 90, 150000000, 0, 1, 101, 0, 5000, 1, 0, 10)",
             "INSERT INTO Ports (BaseStationName, PortNumber, StartFrequency, StopFrequency, RBW, VBW, ReferenceLevel, RefLevelOffset, TraceCount, Status, FailRate, Active, MaskName, TraceMode, Direction, Frequency, Preamp, Averaging, TracePoints, FFT, TimeOut, Antenna, FailCount, AttenuationLevel) VALUES ('Station1', 2, 100000000, 200000000, 100000, 100000, -20, 0, 0, 1, 0, 1, 'FailMask', 0, 90, 150000000, 0, 1, 101, 0, 5000, 2, 0, 10)")
        ' Traces starts empty; each test adds its own rows or lets a sweep write them.
        Exec(folder & "/Station1.db",
             "CREATE TABLE Traces (ID INTEGER PRIMARY KEY AUTOINCREMENT, PortNumber INTEGER, BaseStationName TEXT, TraceTime TEXT, StartFrequency REAL, StopFrequency REAL, RBW REAL, VBW REAL, ReferenceLevel REAL, RefLevelOffset REAL, TraceData TEXT, Status INTEGER, FailFrequency REAL, FailOverPower REAL, AttenuationLevel REAL)")
    End Sub

    ''' <summary>
    ''' Runs the statements in order on one connection; SQLite creates the file on first open, which
    ''' is how MakeDatabase makes new databases. A failing statement throws, and the ones after it
    ''' never run.
    ''' </summary>
    Public Shared Sub Exec(file As String, ParamArray sql() As String)
        Using conn As New SQLiteConnection("Data Source=" & file & ";Version=3;")
            conn.Open()
            For Each s In sql
                Using cmd As New SQLiteCommand(s, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Reads every row into object arrays and closes the connection before returning, so the file
    ''' is free to change or delete. SQLite integers come back as Long, which is why tests compare
    ''' them with values like 1L.
    ''' </summary>
    Public Shared Function Rows(file As String, sql As String) As List(Of Object())
        Dim result As New List(Of Object())
        Using conn As New SQLiteConnection("Data Source=" & file & ";Version=3;")
            conn.Open()
            Using cmd As New SQLiteCommand(sql, conn)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim row(r.FieldCount - 1) As Object
                        r.GetValues(row)
                        result.Add(row)
                    End While
                End Using
            End Using
        End Using
        Return result
    End Function

    ''' <summary>
    ''' First column of the first row from a file under Db; a query with no rows throws from the
    ''' list index.
    ''' </summary>
    Public Function Scalar(file As String, sql As String) As Object
        Return Rows(Path.Combine(Db, file), sql)(0)(0)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Pooled connections can keep the database files open and make the delete fail; clearing
        ' the pools releases them. An IOException that remains is swallowed so cleanup never fails
        ' a test.
        SQLiteConnection.ClearAllPools()
        Try
            Directory.Delete(Root, True)
        Catch ex As IOException
        End Try
    End Sub
End Class

''' <summary>
''' Reaches the program's private members (handlers and helpers of the forms).
''' </summary>
Friend Module Priv
    ''' <summary>
    ''' One set of flags covers public, non-public, instance and shared members, so a lookup by name
    ''' finds a form's private handler or helper whatever its access.
    ''' </summary>
    Private Const Any As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>
    ''' Looks the method up by name alone, so it must exist and must not be overloaded; arguments go
    ''' to it in order, and a Sub returns Nothing.
    ''' </summary>
    Public Function CallOn(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, Any).Invoke(target, args)
    End Function

    ''' <summary>A field, or the property VB makes of a WithEvents field.</summary>
    Public Function GetOn(target As Object, name As String) As Object
        ' VB turns a WithEvents field into a property over a hidden field, so a plain field lookup
        ' misses it and the property is tried next.
        Dim field = target.GetType().GetField(name, Any)
        If field IsNot Nothing Then Return field.GetValue(target)
        Return target.GetType().GetProperty(name, Any).GetValue(target)
    End Function

    Public Sub SetOn(target As Object, name As String, value As Object)
        target.GetType().GetField(name, Any).SetValue(target, value)
    End Sub

    Public Sub SetShared(type As Type, name As String, value As Object)
        type.GetField(name, Any).SetValue(Nothing, value)
    End Sub
End Module

''' <summary>
''' Test-only stand-in for a spectrum monitor on 127.0.0.1: answers the SCPI commands that
''' clsMonitorThreads sends, with a flat trace at Level dBm as an IEEE 488.2 block.
''' </summary>
Friend Class FakeInstrument
    Implements IDisposable

    ''' <summary>
    ''' Port 0 lets the system choose a free port, which Url reads back once the listener has
    ''' started.
    ''' </summary>
    Private ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)
    ''' <summary>
    ''' Every line received, in order of arrival; Answer adds to it under a lock because each
    ''' connection runs on its own thread.
    ''' </summary>
    Public ReadOnly Commands As New List(Of String)
    ''' <summary>
    ''' The dBm text repeated at every point of a trace; a test can change it before sweeping.
    ''' </summary>
    Public Level As String = "-80.00"
    Public Owner As String = ""
    ''' <summary>
    ''' Remote-mode state: Claim sets it, the ":INSTRUMENT:REMOTE:STATE" set command changes it, and
    ''' both state queries report it.
    ''' </summary>
    Private Active As Integer = 0
    ''' <summary>
    ''' Trace length, 101 until a ":DISPLAY:POINTCOUNT" command sets another.
    ''' </summary>
    Private Points As Integer = 101

    Public Sub New()
        ' Starting in the constructor binds the port, so Url is valid before any client connects.
        Listener.Start()
        Dim t As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        t.Start()
    End Sub

    Public ReadOnly Property Url As String
        Get
            Return "127.0.0.1:" & CType(Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    ''' <summary>Another machine holds the monitor in remote mode.</summary>
    Public Sub Claim(machine As String)
        Active = 1
        Owner = machine
    End Sub

    Private Sub AcceptLoop()
        Try
            While True
                ' AcceptTcpClient blocks until a client arrives; once Dispose stops the listener
                ' it throws a SocketException, which ends the loop. Each client gets a background
                ' thread, so one held connection blocks neither other clients nor the end of the
                ' test process.
                Dim client = Listener.AcceptTcpClient()
                Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
                t.Start()
            End While
        Catch ex As SocketException
        End Try
    End Sub

    Private Sub Serve(client As TcpClient)
        Try
            ' An IOException, as when the client drops the connection mid-read, ends only that
            ' client's session.
            ServeLines(client)
        Catch ex As IOException
        End Try
    End Sub

    Private Sub ServeLines(client As TcpClient)
        Using client
            Dim stream = client.GetStream()
            ' One command per line until the client closes the stream and ReadLine returns
            ' Nothing; replies go back in ASCII ended by a single LF.
            Dim reader As New StreamReader(stream, Encoding.ASCII)
            Dim line As String = reader.ReadLine()
            While line IsNot Nothing
                Dim reply = Answer(line.Trim())
                ' Set commands get no reply at all, matching Answer's Nothing.
                If reply IsNot Nothing Then
                    Dim bytes = Encoding.ASCII.GetBytes(reply & vbLf)
                    stream.Write(bytes, 0, bytes.Length)
                End If
                line = reader.ReadLine()
            End While
        End Using
    End Sub

    Private Function Answer(cmd As String) As String
        SyncLock Commands
            Commands.Add(cmd)
        End SyncLock
        ' Matching uses an upper-cased copy because the program sends mixed case such as
        ' ":INSTrument:REMOte:STATe". The query must be tested before the set command, since
        ' ":INSTRUMENT:REMOTE:STATE?" also starts with ":INSTRUMENT:REMOTE:STATE".
        Dim u = cmd.ToUpperInvariant()
        If u.StartsWith(":INSTRUMENT:ACTIVE:STATE?") Then Return Active.ToString()
        ' After Claim with a machine name, the reply is 1, a comma and space, then the name in
        ' double quotes.
        If u.StartsWith(":INSTRUMENT:REMOTE:STATE?") Then Return Active & ", """ & Owner & """"
        If u.StartsWith(":INSTRUMENT:REMOTE:STATE") Then
            ' Arguments are cut from the original text so the owner keeps its case.
            ' ":INSTrument:REMOte:STATe 1, 'HOST'" splits after the first space into "1" and "
            ' 'HOST'", giving Active 1 and Owner HOST; the release ":INSTrument:REMOte:STATe 0,''"
            ' gives Active 0 and an empty Owner.
            Dim args = cmd.Substring(cmd.IndexOf(" "c) + 1).Split(","c)
            Active = CInt(args(0).Trim())
            Owner = args(1).Trim().Trim("'"c)
            Return Nothing
        End If
        If u.StartsWith("*IDN?") Then Return "Simulator,SIM-1,000001,1.0"
        If u.Contains("SYSTEM:OPTIONS?") Then Return "/400/0709"
        If u.StartsWith(":DISPLAY:POINTCOUNT") Then
            ' Val reads the number after the last space, skipping the space itself:
            ' ":DISPLAY:POINTCOUNT 101" sets Points to 101.
            Points = CInt(Val(cmd.Substring(cmd.LastIndexOf(" "c))))
            Return Nothing
        End If
        If u.StartsWith("DEB:SET:UNIT?") OrElse u.StartsWith("TRACE?") Then
            ' An IEEE 488.2 definite-length block: "#", the digit count of the length, the length,
            ' then the data. For 101 points of "-80.00" the body is 101 × 6 + 100 commas = 706
            ' characters, so the reply starts "#3706".
            Dim body = String.Join(",", Enumerable.Repeat(Level, Points))
            Return "#" & body.Length.ToString().Length & body.Length & body
        End If
        ' Any other query gets "0"; any other command gets no reply.
        If cmd.Contains("?") Then Return "0"
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the listener ends AcceptLoop; clients already connected run on until their
        ' streams close.
        Listener.Stop()
    End Sub
End Class

''' <summary>
''' Test-only SMTP server on 127.0.0.1 that keeps every message it is given.
''' </summary>
Friend Class FakeSmtp
    Implements IDisposable

    Private ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)
    Public ReadOnly Messages As New List(Of String)

    Public Sub New()
        Listener.Start()
        Dim t As New Thread(AddressOf Run) With {.IsBackground = True}
        t.Start()
        ' The constructor also points the program's mail settings at this server, so a test only
        ' has to create it before mail is sent; VisionFolder does not reset these settings.
        VisionSMTPClient = "127.0.0.1"
        VisionSMTPPort = Port
        VisionSMTPAuthenticate = False
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Private Sub Run()
        ' Stopping the listener in Dispose makes AcceptTcpClient throw, which ends the server; any
        ' other exception ends it the same way.
        Try
            While True
                ' Clients are served one at a time: a whole session runs before the next
                ' AcceptTcpClient.
                Using client = Listener.AcceptTcpClient()
                    Dim stream = client.GetStream()
                    Dim reader As New StreamReader(stream, Encoding.ASCII)
                    ' SMTP lines end in CRLF, and AutoFlush sends each reply at once so the client
                    ' is never left waiting for it.
                    Dim writer As New StreamWriter(stream, Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
                    ' The greeting goes out before anything is read, since SMTP clients wait for
                    ' it.
                    writer.WriteLine("220 localhost ready")
                    Dim line = reader.ReadLine()
                    While line IsNot Nothing
                        Dim verb = line.Split(" "c)(0).ToUpperInvariant()
                        ' After DATA, body lines are collected up to a line holding only "."; that
                        ' line is not kept, and each kept line gets its CRLF back.
                        If verb = "DATA" Then
                            writer.WriteLine("354 go ahead")
                            Dim message As New StringBuilder()
                            line = reader.ReadLine()
                            While line IsNot Nothing AndAlso line <> "."
                                message.Append(line).Append(vbCrLf)
                                line = reader.ReadLine()
                            End While
                            SyncLock Messages
                                Messages.Add(message.ToString())
                            End SyncLock
                            writer.WriteLine("250 queued")
                        ElseIf verb = "QUIT" Then
                            writer.WriteLine("221 bye")
                            Exit While
                        Else
                            ' Any other verb, such as EHLO, MAIL or RCPT, gets "250 ok".
                            writer.WriteLine("250 ok")
                        End If
                        line = reader.ReadLine()
                    End While
                End Using
            End While
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>The messages' text with quoted-printable soft breaks and =3D undone.</summary>
    Public Function AllText() As String
        SyncLock Messages
            ' Messages are joined with LF; then a "=" ending a line is removed with its CRLF and
            ' "=3D" becomes "=": "<td>Sta=" then CRLF then "tion1</td>" reads "<td>Station1</td>".
            ' The lock keeps Run from adding a message mid-join.
            Return String.Join(vbLf, Messages).Replace("=" & vbCrLf, "").Replace("=3D", "=")
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Stop()
    End Sub
End Class
