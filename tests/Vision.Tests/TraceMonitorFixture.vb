Imports System.Data.SQLite
Imports System.Drawing
Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports Vision
Imports Xunit

''' <summary>
''' The Trace Monitor tests share one monitor; it is closed when they are done, so that its
''' message loop does not run beside the forms of the other tests (Mono's X11 driver hangs then).
''' </summary>
<CollectionDefinition("Trace Monitor")>
Public Class TraceMonitorCollection
    Implements ICollectionFixture(Of TraceMonitorCollection), IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        MonitorUi.Close()
    End Sub
End Class

''' <summary>
''' One Trace Monitor for all TraceMonitor tests: a database folder in the temp folder (two
''' stations with two channels each, traces of the last hour), the program's own simulator
''' answering for both stations on 127.0.0.1, and a frmVisionMonitor inside an MDI host. The host
''' runs its own message loop on one STA thread and every test reaches the forms through Run, so
''' the program's controls, timers and Invoke calls all stay on that thread, as in the program.
''' The program joins paths with "\": run under MONO_IOMAP=all, as the program is.
''' </summary>
Friend NotInheritable Class MonitorUi
    Private Shared ReadOnly Gate As New Object
    Private Shared _current As MonitorUi

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "vmon-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Db As String
    Public ReadOnly Urls As New List(Of String)
    Private ReadOnly Ports As New List(Of Integer)
    Public Host As Form
    Private Ui As Thread
    Public Monitor As frmVisionMonitor
    Public ReadOnly Answers As New DialogAnswers

    ''' <summary>Trace count of Alpha channel 1; every third trace rises above the Wide mask.</summary>
    Public Const AlphaTraces As Integer = 30
    Public Const BetaTraces As Integer = 10
    Public Const Points As Integer = 101

    Public Shared ReadOnly Property Current As MonitorUi
        Get
            SyncLock Gate
                If _current Is Nothing Then _current = New MonitorUi()
                _current.Claim()
                Return _current
            End SyncLock
        End Get
    End Property

    Private Sub New()
        Db = Path.Combine(Root, "db")
        Directory.CreateDirectory(Path.Combine(Root, "appdata"))
        Directory.CreateDirectory(Path.Combine(Root, "reports"))
        For Each port In FreeSimulatorPorts(2)
            If Not Urls.Contains("127.0.0.1:" & port.ToString()) Then
                Dim sim As New clsSimulator()
                sim.Initialize(port)
                ' The simulator's listener must not keep the test process alive.
                CType(GetOn(sim, "clsSim"), Thread).IsBackground = True
                Ports.Add(port)
            End If
            Urls.Add("127.0.0.1:" & port.ToString())
        Next
        MakeDatabase()
        Vision.My.MySettings.Default.ActiveDBPath = Db
        Sam.AppDataPath = Path.Combine(Root, "appdata")

        Dim ready As New ManualResetEvent(False)
        Ui = New Thread(Sub()
                            Host = New Form With {.IsMdiContainer = True, .Size = New Size(1270, 990), .Text = "Vision"}
                            AddHandler Host.Shown, Sub() ready.Set()
                            Application.Run(Host)
                        End Sub)
        Ui.SetApartmentState(ApartmentState.STA)
        Ui.IsBackground = True
        Ui.Start()
        ready.WaitOne()
        Answers.Start(Host)
        Run(Sub()
                Monitor = New frmVisionMonitor With {.MdiParent = Host, .Tag = "Trace Monitor"}
                Monitor.Show()
                Monitor.WindowState = FormWindowState.Maximized
                ' Its pipe server thread must not keep the test process alive either.
                CType(GetOn(Monitor, "PipeThread"), Thread).IsBackground = True
                Monitor.LoadAllTraces(True)
                Sam.ReportFolder = Path.Combine(Root, "reports")
            End Sub)
        Settle()
    End Sub

    ''' <summary>Closes the monitor and its host, which ends the host's message loop.</summary>
    Public Shared Sub Close()
        SyncLock Gate
            If _current Is Nothing Then Return
            With _current
                .Run(Sub()
                         .Monitor.TimerMonitor.Stop()
                         .Host.Close()
                     End Sub)
                .Ui.Join(10000)
            End With
            _current = Nothing
        End SyncLock
    End Sub

    ''' <summary>
    ''' After a (re)load the program refreshes the bars every 5 s on a thread of their own and
    ''' tags each channel cell there; here that refresh runs once, on the UI thread.
    ''' </summary>
    Public Sub Settle()
        Run(Sub()
                Monitor.TimerMonitor.Stop()
                CallOn(Monitor, "LoadBaseStationDetails")
            End Sub)
    End Sub

    ''' <summary>
    ''' Other tests change the program's module state too; each test of this monitor first puts
    ''' back the database folder and the monitor form it works on.
    ''' </summary>
    Private Sub Claim()
        Vision.My.MySettings.Default.ActiveDBPath = Db
        ' The simulator keeps its switches in module fields that other tests set too.
        For Each port In Ports
            If port > 9000 Then PortStatus(port - 9001) = True
        Next
        OptionString = "/400/401/407"
        Sam.AppDataPath = Path.Combine(Root, "appdata")
        Sam.ReportFolder = Path.Combine(Root, "reports")
        If Monitor IsNot Nothing Then Sam.VisionMainForm = Monitor
        Answers.Clear()
    End Sub

    Public Sub Run(action As Action)
        Host.Invoke(action)
    End Sub

    Public Function Run(Of T)(f As Func(Of T)) As T
        Return CType(Host.Invoke(f), T)
    End Function

    ''' <summary>
    ''' Ports between 9001 and 9024 (the simulator's range) that nothing listens on. Where fewer are
    ''' free, the stations share the simulator's port 8001, which always answers.
    ''' </summary>
    Private Shared Function FreeSimulatorPorts(count As Integer) As List(Of Integer)
        Dim ports As New List(Of Integer)
        For Each port In Enumerable.Range(9001, 24).Reverse().Concat({8001})
            Try
                Dim l As New TcpListener(IPAddress.Loopback, port)
                l.Start()
                l.Stop()
                ports.Add(port)
            Catch ex As SocketException
            End Try
            If ports.Count = count Then Return ports
        Next
        While ports.Count < count AndAlso ports.Count > 0 AndAlso ports.Last() = 8001
            ports.Add(8001)
        End While
        Return ports
    End Function

    ''' <summary>The program's LimitLines table: 21 segments and their Lower flags.</summary>
    Public Shared Function LimitLinesTable() As String
        Dim limit As New StringBuilder("CREATE TABLE LimitLines (ID INTEGER PRIMARY KEY AUTOINCREMENT, LimitLineName TEXT NOT NULL, SegmentCount INTEGER, MaskType INTEGER, TraceMask TEXT")
        For i = 1 To 21
            limit.AppendFormat(", StartFreq_{0} REAL, StartPwr_{0} REAL, StopFreq_{0} REAL, StopPwr_{0} REAL", i)
        Next
        For i = 1 To 21
            limit.AppendFormat(", Lower_{0} REAL", i)
        Next
        Return limit.ToString() & ")"
    End Function

    Private Sub MakeDatabase()
        Directory.CreateDirectory(Db)
        Const PortCols As String = "(BaseStationName, PortNumber, StartFrequency, StopFrequency, RBW, VBW, ReferenceLevel, RefLevelOffset, TraceCount, LastSweep, LastFail, Status, FailRate, Active, MaskName, TraceMode, Direction, Frequency, Preamp, Averaging, TracePoints, FFT, TimeOut, ChannelDelay, PowerOffset, ViewTop, ViewStep, Antenna, FailCount, AttenuationLevel)"
        Exec(Path.Combine(Db, "BaseStationMonitor.db"),
             "CREATE TABLE BaseStations (ID INTEGER PRIMARY KEY AUTOINCREMENT, BaseStationName TEXT, Description TEXT, Longitude REAL, Latitude REAL, Height REAL, TracesDataBase TEXT, URL TEXT, Contact TEXT, LastFail TEXT, Status INTEGER, GroupName TEXT, Options TEXT, Port INTEGER, ErrorCount INTEGER, OffLine INTEGER)",
             LimitLinesTable(),
             "CREATE TABLE Ports (ID INTEGER PRIMARY KEY AUTOINCREMENT, BaseStationName TEXT, PortNumber INTEGER, StartFrequency REAL, StopFrequency REAL, RBW REAL, VBW REAL, ReferenceLevel REAL, RefLevelOffset REAL, TraceCount INTEGER, LastSweep TEXT, LastFail TEXT, Status INTEGER, FailRate REAL, Active INTEGER, MaskName TEXT, TraceMode INTEGER, Direction INTEGER, Frequency REAL, Preamp INTEGER, Averaging INTEGER, TracePoints INTEGER, FFT INTEGER, TimeOut INTEGER, ChannelDelay INTEGER, PowerOffset REAL, ViewTop REAL, ViewStep REAL, Antenna INTEGER, FailCount INTEGER, AttenuationLevel REAL)",
             "CREATE TABLE Groups (ID INTEGER PRIMARY KEY AUTOINCREMENT, GroupName TEXT)",
             "CREATE TABLE Settings (TimeFrame INTEGER, MaxChannels INTEGER, Ping INTEGER, Version INTEGER, DoAutoCorrect INTEGER)",
             "CREATE TABLE Tracking (TimeStamp TEXT, Duration INTEGER, Frequency INTEGER, ReportFile TEXT, TrackCount INTEGER, TrackMonitor TEXT, Channel INTEGER, Distance INTEGER, SigID TEXT)",
             "INSERT INTO Settings VALUES (0, 2, 1, 9, 0)",
             "INSERT INTO Groups (GroupName) VALUES ('North')",
             "INSERT INTO BaseStations (BaseStationName, Description, Longitude, Latitude, Height, TracesDataBase, URL, Contact, LastFail, Status, GroupName, Port, ErrorCount, OffLine) VALUES ('Alpha', 'Alpha roof', -0.12, 51.52, 30, 'Alpha.db', '" & Urls(0) & "', 'a@example.com', '2000-01-01', 1, 'North', 80, 0, 0)",
             "INSERT INTO BaseStations (BaseStationName, Description, Longitude, Latitude, Height, TracesDataBase, URL, Contact, LastFail, Status, GroupName, Port, ErrorCount, OffLine) VALUES ('Beta', 'Beta mast', -0.45, 51.47, 20, 'Beta.db', '" & Urls(1) & "', 'b@example.com', '2000-01-01', 1, '', 80, 1, 0)",
             "INSERT INTO LimitLines (LimitLineName, SegmentCount, MaskType, StartFreq_1, StartPwr_1, StopFreq_1, StopPwr_1, Lower_1) VALUES ('Wide', 1, 0, 100000000, -3000, 110000000, -3000, 0)",
             "INSERT INTO LimitLines (LimitLineName, SegmentCount, MaskType, StartFreq_1, StartPwr_1, StopFreq_1, StopPwr_1, Lower_1) VALUES ('Tight', 1, 0, 100000000, -9000, 110000000, -9000, 0)",
             "INSERT INTO Ports " & PortCols & " VALUES ('Alpha', 1, 100000000, 110000000, 30000, 10000, -20, 0, 30, '2000-01-01', '2000-01-01', 1, 0.33, 1, 'Wide', 0, 90, 105000000, 0, 20, 101, 1, 10, 0, 0, -9999, -1, 1, 0, 0)",
             "INSERT INTO Ports " & PortCols & " VALUES ('Alpha', 2, 400000000, 410000000, 10000, 3000, -20, 0, 0, '2000-01-01', '2000-01-01', 1, 0, 1, '', 0, 180, 405000000, 0, 20, 101, 1, 10, 0, 0, -9999, -1, 2, 0, 0)",
             "INSERT INTO Ports " & PortCols & " VALUES ('Beta', 1, 100000000, 110000000, 30000, 10000, -20, 0, 10, '2000-01-01', '2000-01-01', 1, 0, 1, 'Wide', 0, 90, 105000000, 0, 20, 101, 1, 10, 0, 0, -9999, -1, 1, 0, 0)",
             "INSERT INTO Ports " & PortCols & " VALUES ('Beta', 2, 400000000, 410000000, 10000, 3000, -20, 0, 0, '2000-01-01', '2000-01-01', 1, 0, 1, '', 0, 180, 405000000, 0, 20, 101, 1, 10, 0, 0, -9999, -1, 2, 0, 0)")
        Const TraceTable As String = "CREATE TABLE Traces (ID INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT UNIQUE, PortNumber BYTE, BaseStationName TEXT(255), TraceTime DATETIME, StartFrequency DOUBLE, StopFrequency DOUBLE, RBW LONG, VBW LONG, ReferenceLevel SINGLE, RefLevelOffset SINGLE, TraceData MEMO, Status BYTE, FailFrequency DOUBLE, FailOverPower SINGLE, AttenuationLevel REAL)"
        Dim now As DateTime = DateTime.Now
        For Each station In {"Alpha", "Beta"}
            Dim count As Integer = If(station = "Alpha", AlphaTraces, BetaTraces)
            Dim sql As New List(Of String) From {TraceTable}
            For k = 0 To count - 1
                Dim time As DateTime = now.AddMinutes(k - count)
                Dim spur As Boolean = station = "Alpha" AndAlso k Mod 3 = 2
                sql.Add(String.Format(CultureInfo.InvariantCulture,
                        "INSERT INTO Traces (PortNumber, BaseStationName, TraceTime, StartFrequency, StopFrequency, RBW, VBW, ReferenceLevel, RefLevelOffset, TraceData, Status) VALUES (1, '{0}', '{1:yyyy-MM-dd HH:mm:ss}', 100000000, 110000000, 30000, 10000, -20, 0, '{2}', 1)",
                        station, time, MakeTrace(spur)))
            Next
            Exec(Path.Combine(Db, station & ".db"), sql.ToArray())
        Next
    End Sub

    ''' <summary>
    ''' A trace of Points values over 100-110 MHz: -100 dBm noise floor with a -40 dBm carrier at
    ''' 105 MHz (index 50) and, for a spur, a -20 dBm signal at 102.5 MHz (index 25).
    ''' </summary>
    Public Shared Function MakeTrace(spur As Boolean) As String
        Dim v(Points - 1) As String
        For i = 0 To Points - 1
            Dim level As Double = -100 + (i Mod 5) * 0.2
            level = Math.Max(level, -40 - 4 * Math.Abs(i - 50))
            If spur Then level = Math.Max(level, -20 - 8 * Math.Abs(i - 25))
            v(i) = level.ToString("F2", CultureInfo.InvariantCulture)
        Next
        Return String.Join(",", v)
    End Function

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

    Public Function Rows(file As String, sql As String) As List(Of Object())
        Dim result As New List(Of Object())
        Using conn As New SQLiteConnection("Data Source=" & Path.Combine(Db, file) & ";Version=3;")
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

    Public Function Scalar(file As String, sql As String) As Object
        Return Rows(file, sql)(0)(0)
    End Function

    ''' <summary>
    ''' Makes channel Channel of station Row the active one the way a click on its cell does: the
    ''' pointer is put on the cell and the list's mouse-up handler runs.
    ''' </summary>
    Public Sub ClickChannel(row As Integer, channel As Integer)
        Run(Sub()
                Dim list = Monitor.blvBaseStations
                Dim item = list.Items(row)
                Dim x As Integer = 0
                For c = 0 To channel - 1
                    x += list.Columns(c).Width
                Next
                x += list.Columns(channel).Width \ 2
                Dim y As Integer = item.Bounds.BoundsOuter.Top + item.Bounds.BoundsOuter.Height \ 2
                list.SelectedItems.Clear()
                item.Selected = True
                Cursor.Position = list.PointToScreen(New Point(x, y))
                CallOn(Monitor, "blvBaseStations_MouseUp", list, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
            End Sub)
    End Sub
End Class

''' <summary>
''' Answers the modal windows the program opens (message boxes, file dialogs, input boxes and its
''' own dialogs) from a timer on the UI thread, the way a user would: each queued answer gets the
''' next dialog that appears. Message box texts are kept in Messages.
''' </summary>
Friend Class DialogAnswers
    Private ReadOnly Queue As New List(Of Func(Of Form, Boolean))
    Public ReadOnly Messages As New List(Of String)
    Private WithEvents Tick As System.Windows.Forms.Timer
    Private Host As Form

    Public Sub Start(host As Form)
        Me.Host = host
        host.Invoke(Sub()
                        Tick = New System.Windows.Forms.Timer With {.Interval = 150}
                        Tick.Start()
                    End Sub)
    End Sub

    ''' <summary>Queues an answer; it returns True once it has dealt with the dialog.</summary>
    Public Sub Add(answer As Func(Of Form, Boolean))
        SyncLock Queue
            Queue.Add(answer)
        End SyncLock
    End Sub

    Public Sub Clear()
        SyncLock Queue
            Queue.Clear()
        End SyncLock
    End Sub

    Public ReadOnly Property Pending As Integer
        Get
            SyncLock Queue
                Return Queue.Count
            End SyncLock
        End Get
    End Property

    ''' <summary>Types Name into a file dialog's file name box and presses its Open/Save button.</summary>
    Public Sub AddFile(name As String)
        Add(Function(f)
                If Not f.GetType().FullName.Contains("CommonDialog") Then Return False
                AllControls(f).OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("*")).ToList().Last().Text = name
                AllControls(f).OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                Return True
            End Function)
    End Sub

    ''' <summary>Types Text into the next input box and presses its OK button.</summary>
    Public Sub AddInput(text As String)
        Add(Function(f)
                If f.GetType() IsNot GetType(Form) Then Return False
                AllControls(f).OfType(Of TextBox)().First().Text = text
                AllControls(f).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                Return True
            End Function)
    End Sub

    ''' <summary>Fills in the next dialog of the program's type T and closes it with the button Ok.</summary>
    Public Sub AddDialog(Of T As Form)(fill As Action(Of T), ok As Func(Of T, Button))
        Add(Function(f)
                If Not TypeOf f Is T Then Return False
                fill(CType(f, T))
                ok(CType(f, T)).PerformClick()
                Return True
            End Function)
    End Sub

    ''' <summary>Presses the button with this caption on the next message box.</summary>
    Public Sub AddMessage(button As String)
        Add(Function(f)
                If Not f.GetType().FullName.Contains("MessageBox") Then Return False
                AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
                Return True
            End Function)
    End Sub

    Public Shared Function AllControls(p As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each c As Control In p.Controls
            l.Add(c)
            l.AddRange(AllControls(c))
        Next
        Return l
    End Function

    Private Sub Tick_Tick(sender As Object, e As EventArgs) Handles Tick.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal OrElse f.Tag Is "answered" Then Continue For
            If f.GetType().FullName.Contains("MessageBox") Then
                Dim text = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(f)))
            End If
            ' The first queued answer that knows this kind of window takes it.
            Dim answer As Func(Of Form, Boolean) = Nothing
            SyncLock Queue
                answer = Queue.FirstOrDefault(Function(a) a(f))
                If answer IsNot Nothing Then Queue.Remove(answer)
            End SyncLock
            If answer IsNot Nothing Then
                f.Tag = "answered"
            ElseIf f.GetType().FullName.Contains("MessageBox") Then
                ' A message nobody expected is read and closed, so a test fails on its checks
                ' rather than hanging.
                Console.WriteLine("Message box: " & Messages.LastOrDefault())
                f.Tag = "answered"
                AllControls(f).OfType(Of Button)().First().PerformClick()
            End If
        Next
    End Sub
End Class

''' <summary>
''' Reaches the program's private members (handlers and helpers of the forms).
''' </summary>
Friend Module TraceMonitorPriv
    Private Const Any As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    Public Function CallOn(target As Object, name As String, ParamArray args() As Object) As Object
        Dim m = target.GetType().GetMethods(Any).First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Return m.Invoke(target, args)
    End Function

    ''' <summary>A field, or the property VB makes of a WithEvents field.</summary>
    Public Function GetOn(target As Object, name As String) As Object
        Dim field = target.GetType().GetField(name, Any)
        If field IsNot Nothing Then Return field.GetValue(target)
        Return target.GetType().GetProperty(name, Any).GetValue(target)
    End Function

    Public Sub SetOn(target As Object, name As String, value As Object)
        target.GetType().GetField(name, Any).SetValue(target, value)
    End Sub
End Module
