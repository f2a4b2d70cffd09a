Imports System.Drawing
Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Xml.Linq
Imports Vision
Imports Xunit

''' <summary>
''' Locator (frmLocator) jobs: the power-on-arrival grid search, live traces, sweep settings
''' sent to the monitors, the strongest sectors and saving the result as a .loc or .trx file;
''' the TDoA window's monitors. The program joins paths with "\": run under MONO_IOMAP=all.
''' </summary>
Public Class ViewerLocatorTests
    Implements IDisposable

    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "locator-" & Guid.NewGuid().ToString("N"))
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    Private ReadOnly Sims As New List(Of clsSimulator)
    Private ReadOnly MainForm As frmVisionMonitor = Sam.VisionMainForm
    Private ReadOnly DbPath As String = Vision.My.MySettings.Default.ActiveDBPath

    Public Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Sims.ForEach(AddressOf CloseSimulator)
        Sam.VisionMainForm = MainForm
        Vision.My.MySettings.Default.ActiveDBPath = DbPath
        Data.SQLite.SQLiteConnection.ClearAllPools()
        Directory.Delete(Folder, True)
        Sam.Tracking.Clear()
    End Sub

    Private Shared Function Field(Of T)(loc As frmLocator, name As String) As T
        Return CType(GetType(frmLocator).GetField(name, Flags).GetValue(loc), T)
    End Function

    Private Shared Function Run(loc As frmLocator, name As String, ParamArray args As Object()) As Object
        Return GetType(frmLocator).GetMethod(name, Flags).Invoke(loc, args)
    End Function

    ''' <summary>Stops the answers' timer, which would otherwise answer the windows of later tests.</summary>
    Private Shared Sub StopAnswering(answers As DialogAnswers)
        CType(GetOn(answers, "Tick"), Timer).Dispose()
    End Sub

    ''' <summary>Whether a listener can take this port of 127.0.0.1 now.</summary>
    Friend Shared Function Free(port As Integer) As Boolean
        Try
            Dim probe As New TcpListener(IPAddress.Loopback, port)
            probe.Start()
            probe.Stop()
            Return True
        Catch ex As SocketException
            Return False
        End Try
    End Function

    ''' <summary>Closes a simulated monitor and waits until its port is free for the next test's.</summary>
    Friend Shared Sub CloseSimulator(sim As clsSimulator)
        sim.Close()
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do Until Free(sim.PortNumber) OrElse sw.ElapsedMilliseconds > 5000
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Simulated monitors on free ports of the simulator's range; their URLs.</summary>
    Private Function StartSimulators(count As Integer) As String()
        Dim urls As New List(Of String)
        For port As Integer = 9001 To 9024
            If urls.Count = count Then Exit For
            If Not Free(port) Then Continue For
            Dim sim As New clsSimulator
            sim.Initialize(port)
            PortStatus(port - 9001) = True
            Sims.Add(sim)
            urls.Add("127.0.0.1:" & port.ToString())
        Next
        Return urls.ToArray()
    End Function

    ''' <summary>The tables of a BaseStationMonitor.db as the DB Creator makes them (frmCreateDB.DatabaseCreation.vb), with one Settings row.</summary>
    Friend Shared Sub CreateTables(file As String, settings As String)
        Dim masks As String = String.Concat(Enumerable.Range(1, 21).Select(Function(i) String.Format(", StartFreq_{0} REAL, StartPwr_{0} REAL, StopFreq_{0} REAL, StopPwr_{0} REAL", i))) &
                              String.Concat(Enumerable.Range(1, 21).Select(Function(i) ", Lower_" & i & " REAL"))
        MonitorUi.Exec(file, "CREATE TABLE BaseStations (ID INTEGER PRIMARY KEY, BaseStationName TEXT, Description TEXT, Longitude REAL, Latitude REAL, Height REAL, TracesDataBase TEXT, URL TEXT, Contact TEXT, LastFail TEXT, Status INTEGER, GroupName TEXT, Options TEXT, Port INTEGER, ErrorCount INTEGER, OffLine INTEGER)",
                     "CREATE TABLE LimitLines (ID INTEGER PRIMARY KEY, LimitLineName TEXT NOT NULL, SegmentCount INTEGER, MaskType INTEGER, TraceMask TEXT" & masks & ")",
                     "CREATE TABLE Ports (ID INTEGER PRIMARY KEY, BaseStationName TEXT, PortNumber INTEGER, StartFrequency REAL, StopFrequency REAL, RBW REAL, VBW REAL, ReferenceLevel REAL, RefLevelOffset REAL, TraceCount INTEGER, LastSweep TEXT, LastFail TEXT, Status INTEGER, FailRate REAL, Active INTEGER, MaskName TEXT, TraceMode INTEGER, Direction INTEGER, Frequency REAL, Preamp INTEGER, Averaging INTEGER, TracePoints INTEGER, FFT INTEGER, TimeOut INTEGER, ChannelDelay INTEGER, PowerOffset REAL, ViewTop REAL, ViewStep REAL, Antenna INTEGER, FailCount INTEGER, AttenuationLevel REAL)",
                     "CREATE TABLE Groups (ID INTEGER PRIMARY KEY, GroupName TEXT)",
                     "CREATE TABLE Settings (TimeFrame INTEGER, MaxChannels INTEGER, Ping INTEGER, Version INTEGER, DoAutoCorrect INTEGER)",
                     "CREATE TABLE Tracking (TimeStamp TEXT, Duration INTEGER, Frequency INTEGER, ReportFile TEXT, TrackCount INTEGER, TrackMonitor TEXT, Channel INTEGER, Distance INTEGER, SigID TEXT)",
                     "INSERT INTO Settings VALUES " & settings)
    End Sub

    ''' <summary>
    ''' A monitor database with the DB Creator's tables (frmCreateDB.DatabaseCreation.vb) holding these stations,
    ''' each with ports 1 and 2 over 100-110 MHz (sectors 0 and 180, carrier 105 MHz) and one stored
    ''' trace per port whose level at 105 MHz is the given one.
    ''' </summary>
    Private Sub MakeDatabase(ParamArray stations As (Name As String, Url As String, Level1 As Single, Level2 As Single)())
        Dim main As String = Path.Combine(Folder, "BaseStationMonitor.db")
        CreateTables(main, "(4, 2, 0, 9, 0)")
        For k As Integer = 0 To stations.Length - 1
            Dim st = stations(k)
            MonitorUi.Exec(main, String.Format(CultureInfo.InvariantCulture, "INSERT INTO BaseStations (BaseStationName, Longitude, Latitude, TracesDataBase, URL, Status, OffLine) VALUES ('{0}', {1}, {2}, '{0}.db', '{3}', 1, 0)", st.Name, -0.1 + 0.05 * k, 51.5 + 0.03 * (k Mod 2), st.Url))
            Dim traces As New List(Of String) From {"CREATE TABLE Traces (ID INTEGER PRIMARY KEY, PortNumber BYTE, BaseStationName TEXT, TraceTime DATETIME, StartFrequency DOUBLE, StopFrequency DOUBLE, RBW LONG, VBW LONG, ReferenceLevel SINGLE, RefLevelOffset SINGLE, TraceData MEMO, Status BYTE)"}
            For port As Integer = 1 To 2
                MonitorUi.Exec(main, String.Format("INSERT INTO Ports (BaseStationName, PortNumber, StartFrequency, StopFrequency, RBW, VBW, ReferenceLevel, RefLevelOffset, Direction, Frequency, Preamp, TraceMode, Active) VALUES ('{0}', {1}, 100000000, 110000000, 30000, 10000, -20, 0, {2}, 105000000, 1, 2, 1)", st.Name, port, 180 * (port - 1)))
                Dim level As Single = If(port = 1, st.Level1, st.Level2)
                Dim trace As String = String.Join(",", Enumerable.Range(0, 101).Select(Function(i) If(Math.Abs(i - 50) < 5, level, -100.0F).ToString("F1", CultureInfo.InvariantCulture)))
                traces.Add(String.Format("INSERT INTO Traces (PortNumber, BaseStationName, TraceTime, StartFrequency, StopFrequency, RBW, VBW, ReferenceLevel, RefLevelOffset, TraceData, Status) VALUES ({0}, '{1}', '{2:yyyy-MM-dd HH:mm:ss}', 100000000, 110000000, 30000, 10000, -20, 0, '{3}', 1)", port, st.Name, DateTime.Now.AddMinutes(-5), trace))
            Next
            MonitorUi.Exec(Path.Combine(Folder, st.Name & ".db"), traces.ToArray())
        Next
        Vision.My.MySettings.Default.ActiveDBPath = Folder
    End Sub

    ''' <summary>
    ''' The locator as the shell opens it over the Trace Monitor (frmWrapper.LocateSource.vb): initialized, then
    ''' given channel 1 of these monitors at 105 MHz, the first three loaded into its panels.
    ''' </summary>
    Private Function OpenLocator(monitor As frmVisionMonitor, ParamArray names As String()) As frmLocator
        Sam.VisionMainForm = monitor
        Sam.MaxChannelsPerBS = 2
        Dim loc As New frmLocator
        loc.Show()
        loc.Initialize(monitor.blvBaseStations, monitor)
        loc.SetFailOnly(False)
        loc.SetChannels(names.Select(Function(n) New Sam.ChannelInfo With {.MonitorName = n, .ChannelNumber = 1, .CarrierFreq = 105000000}).ToArray(), True)
        Return loc
    End Function

    ' Three monitors on the map (pixels) and a transmitter whose received powers follow the
    ' locator's own model: power ratio 10^(dP/32) equals the ratio of squared distances.
    <Fact>
    Public Sub GridSearchFindsTheTransmitterAmongThreeMonitors()
        Dim monitors As Point() = {New Point(100, 120), New Point(560, 90), New Point(330, 480)}
        Dim source As New Point(290, 230)
        Sam.GPSSrc.Latitude = 0     ' pixels are square at the equator
        Using loc As New frmLocator
            Dim data As Sam.MyPoints() = Field(Of Sam.MyPoints())(loc, "DataSet")
            For i As Integer = 0 To 2
                Dim d2 As Double = (monitors(i).X - source.X) ^ 2 + (monitors(i).Y - source.Y) ^ 2
                data(i).PositionX = monitors(i).X
                data(i).PositionY = monitors(i).Y
                data(i).Power = -20 - 32 * Math.Log10(d2)
            Next
            Dim result As String() = CStr(Run(loc, "LocateByGridSearch", False)).Split(";"c)
            Dim found As New Point(CInt(result(0)), CInt(result(1)))
            ' One grid cell is about 6 px here (box of ~600 px, 100 cells).
            Assert.InRange(found.X, source.X - 8, source.X + 8)
            Assert.InRange(found.Y, source.Y - 8, source.Y + 8)
        End Using
    End Sub

    <Fact>
    Public Sub AreaEstimateIsSavedAsLocFile()
        Sam.GPSSrc.Latitude = 51.461662
        Sam.GPSSrc.Longitude = -0.088803
        Using loc As New frmLocator
            Run(loc, "SaveLocationFiles", Path.Combine(Folder, "estimate.kml"))
        End Using
        ' The chosen extension is replaced by the mode: "(POA).loc" for an area.
        Dim doc = XDocument.Load(Path.Combine(Folder, "estimate(POA).loc"))
        Assert.Equal("Area", doc.Root.Element("Mode").Value)
        Assert.Equal("51.461662", doc.Root.Element("Latitude").Value)
        Assert.Equal("-0.088803", doc.Root.Element("Longitude").Value)
        Assert.Equal("200", doc.Root.Element("Radius").Value)
    End Sub

    ' One-monitor angle of arrival saves a direction and a cone instead of an area.
    <Fact>
    Public Sub DirectionEstimateIsSavedAsAoaLocFile()
        Sam.GPSSrc.Latitude = 51.5
        Sam.GPSSrc.Longitude = -0.1
        Using loc As New frmLocator
            GetType(frmLocator).GetField("DetectionMode", Flags).SetValue(loc, frmLocator.LocaterMode.OneMonitorAoA)
            GetType(frmLocator).GetField("OffsetAngle", Flags).SetValue(loc, CSng(168))
            GetType(frmLocator).GetField("OffsetAngle0", Flags).SetValue(loc, CSng(20))
            Run(loc, "SaveLocationFiles", Path.Combine(Folder, "bearing.loc"))
        End Using
        Assert.False(File.Exists(Path.Combine(Folder, "bearing(POA).loc")))
        Dim doc = XDocument.Load(Path.Combine(Folder, "bearing(AOA).loc"))
        Assert.Equal("Direction", doc.Root.Element("Mode").Value)
        Assert.Equal("168", doc.Root.Element("Angle").Value)
        ' Half the cone: (60 - 20) / 2 + 3.
        Assert.Equal("23", doc.Root.Element("Width").Value)
    End Sub

    ' With tracking on, Save writes the track as "latitude TAB longitude" lines, through the
    ' program's save dialog.
    <Fact>
    Public Sub TrackIsSavedAsTrxFile()
        Sam.Tracking.Clear()
        Sam.Tracking.Add(New Tracks With {.Latitude = 51.47, .Longitude = -0.091})
        Sam.Tracking.Add(New Tracks With {.Latitude = 51.471, .Longitude = -0.0905})
        Dim target As String = Path.Combine(Folder, "track.trx")
        Using loc As New frmLocator, answer As New Timer With {.Interval = 200}
            loc.chkTracking.Checked = True
            ' The save dialog is modal: its own message loop runs this timer, which types the file
            ' name into the dialog and presses Save.
            AddHandler answer.Tick, Sub()
                                        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                            If Not f.GetType().FullName.Contains("CommonDialog") Then Continue For
                                            answer.Stop()
                                            Dim all = DialogAnswers.AllControls(f)
                                            ' The file name box holds the default name, "<frequency> MHz (<date>)".
                                            all.OfType(Of ComboBox)().First(Function(c) c.Text.Contains(" MHz (")).Text = target
                                            all.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                        Next
                                    End Sub
            answer.Start()
            Run(loc, "bttnSaveResults_Click", loc, EventArgs.Empty)
        End Using
        Dim lines As String() = File.ReadAllLines(target)
        Assert.Equal(2, lines.Length)
        Assert.Equal({51.47, -0.091}, lines(0).Split(CChar(vbTab)).Select(Function(v) Double.Parse(v, CultureInfo.CurrentCulture)).ToArray())
        Assert.Equal({51.471, -0.0905}, lines(1).Split(CChar(vbTab)).Select(Function(v) Double.Parse(v, CultureInfo.CurrentCulture)).ToArray())
    End Sub

    ' Live mode first checks that the internet answers (it opens a web page). A proxy on a
    ' closed port of this machine keeps that request here, where it fails as on a machine with no
    ' internet: live mode is refused with the program's message and its timer stays off.
    <Fact>
    Public Sub LiveTracesAreRefusedWithoutInternet()
        Dim closed As New TcpListener(IPAddress.Loopback, 0)
        closed.Start()
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", CType(closed.LocalEndpoint, IPEndPoint).Port)
        closed.Stop()
        Dim answers As New DialogAnswers
        MakeDatabase(("North", "", -50, -60), ("East", "", -50, -60), ("South", "", -50, -60))
        Try
            Using monitor As New frmVisionMonitor, loc As frmLocator = OpenLocator(monitor, "North", "East", "South")
                answers.Start(loc)
                loc.chkLiveTraces.Checked = True
                Assert.False(loc.chkLiveTraces.Checked)
                Assert.False(loc.TimerGetData.Enabled)
            End Using
        Finally
            WebRequest.DefaultWebProxy = proxy
            StopAnswering(answers)
        End Try
        Assert.Equal({"Network connectivity problem. Live traces are not available."}, answers.Messages)
    End Sub

    ' A live redraw keeps panel 1 on the trace its scroll bar was moved to, as panels 2 and 3.
    <Fact>
    Public Sub LiveRedrawKeepsEachPanelOnItsChosenTrace()
        Using loc As New frmLocator
            Dim trace As String = String.Join(",", Enumerable.Repeat("-100.0", 101))
            For Each name As String In {"LiveData1", "LiveData2", "LiveData3"}
                GetType(frmLocator).GetField(name, Flags).SetValue(loc, New Sam.LiveData With {.Traces = {trace, trace, trace}, .Times = {Now, Now, Now}, .TraceCount = 3, .StartFreq = 100000000, .StopFreq = 110000000, .RefLevel = -20, .Power = -100})
            Next
            For Each bar As HScrollBar In {loc.HScrollBar1, loc.HScrollBar2, loc.HScrollBar3}
                bar.Maximum = 2
                bar.Value = 1
            Next
            Run(loc, "RedrawAllPanels", True)
            Assert.Equal({1, 1, 1}, {loc.HScrollBar1.Value, loc.HScrollBar2.Value, loc.HScrollBar3.Value})
        End Using
    End Sub

    ' Live traces: a wheel notch over panel 1 with no trace list leaves the source frequency; over
    ' panel 2 it moves it one trace point while receiver 1 has no trace yet (its list empty, as
    ' Initialize leaves it).
    <Fact>
    Public Sub LiveWheelSkipsAReceiverWithNoTrace()
        Using loc As New frmLocator
            Dim trace As String = String.Join(",", Enumerable.Repeat("-100.0", 101))
            Dim noTrace As New Sam.LiveData With {.Traces = New String(999) {}, .Times = New Date(999) {}}
            GetType(frmLocator).GetField("LiveData1", Flags).SetValue(loc, noTrace)
            For Each name As String In {"LiveData2", "LiveData3"}
                GetType(frmLocator).GetField(name, Flags).SetValue(loc, New Sam.LiveData With {.Traces = {trace}, .Times = {Now}, .TraceCount = 1, .StartFreq = 100000000, .StopFreq = 110000000, .RefLevel = -20})
            Next
            loc.chkShowDatabase.Checked = False
            loc.FreqXmitter = 105000000
            Dim notch As New MouseEventArgs(MouseButtons.None, 0, 10, 10, -120)
            GetType(frmLocator).GetField("LiveData1", Flags).SetValue(loc, New Sam.LiveData)
            Run(loc, "pnlUnit1_MouseWheel", loc.pnlUnit1, notch)
            Assert.Equal(105000000.0, loc.FreqXmitter)
            GetType(frmLocator).GetField("LiveData1", Flags).SetValue(loc, noTrace)
            Run(loc, "pnlUnit1_MouseWheel", loc.pnlUnit2, notch)
            Assert.Equal(105100000.0, loc.FreqXmitter, 3)
        End Using
    End Sub

    ' A full live buffer drops its 100 oldest traces and keeps the rest, newest last.
    <Fact>
    Public Sub FullLiveBufferKeepsItsNewestTrace()
        Using loc As New frmLocator
            Dim data As New Sam.LiveData With {.Traces = Enumerable.Range(0, 1000).Select(Function(i) i.ToString()).ToArray(), .Times = Enumerable.Range(0, 1000).Select(Function(i) Date.Today.AddSeconds(i)).ToArray(), .TraceCount = 1000}
            loc.HScrollBar1.Maximum = 999
            Dim args As Object() = {data, loc.HScrollBar1}
            Run(loc, "TrimLiveData", args)
            data = CType(args(0), Sam.LiveData)
            Assert.Equal(900, data.TraceCount)
            Assert.Equal({"100", "998", "999"}, {data.Traces(0), data.Traces(898), data.Traces(899)})
            Assert.Equal(Date.Today.AddSeconds(999), data.Times(899))
            Assert.Equal(899, loc.HScrollBar1.Maximum)
        End Using
    End Sub

    ' Apply All sends the sweep settings shown (reset from the database, then Max Hold chosen)
    ' to the monitor of each of the three panels.
    <Fact>
    Public Sub ApplyAllSetsTheSweepOnEachMonitor()
        Dim urls As String() = StartSimulators(3)
        MakeDatabase(("North", urls(0), -50, -60), ("East", urls(1), -50, -60), ("South", urls(2), -50, -60))
        Using monitor As New frmVisionMonitor, loc As frmLocator = OpenLocator(monitor, "North", "East", "South")
            loc.bttnReset.PerformClick()
            loc.cmboTraceMode.SelectedIndex = Sam.TraceModes.MaxHold
            loc.bttnApplyAll.PerformClick()
        End Using
        For k As Integer = 0 To 2
            ' Asked on the same link after the settings, each monitor answers once it holds them.
            Assert.Equal("MAX", Sam.SendSCPI("sens:aver:type?", urls(k)).Trim())
            Dim sim As clsSimulator = Sims(k)
            Assert.Equal({100000000L, 110000000L, 30000L, 10000L}, {sim.StartFreq, sim.StopFreq, sim.RBW, sim.VBW})
            Assert.Equal(-20.0F, sim.RefLvl)
            Assert.Equal(1, sim.Preamp)
        Next
    End Sub

    ' Of four monitors with two sectors each, the three whose strongest sector is strongest at
    ' the source frequency take the three panels, strongest first, each on that sector.
    <Fact>
    Public Sub StrongestSectorsTakeThePanels()
        MakeDatabase(("North", "", -60, -50), ("East", "", -40, -70), ("South", "", -80, -75), ("West", "", -55, -90))
        Using monitor As New frmVisionMonitor, loc As frmLocator = OpenLocator(monitor, "North", "South", "West", "East")
            loc.bttnFindMaximumPowerSectors.PerformClick()
            Assert.Equal({"East 1", "North 2", "West 1"}, {loc.pnlUnit1, loc.pnlUnit2, loc.pnlUnit3}.Select(Function(p) CType(p.Tag, Sam.ChannelData)).Select(Function(c) c.MonitorName & " " & c.Channel).ToArray())
        End Using
    End Sub

    ' TDoA: the shell's TDoA button hands the TDOA window the monitors (their URLs) of the
    ' database open in the shell's Trace Monitor.
    <Fact>
    Public Sub TdoaGetsTheMonitorsOfTheOpenDatabase()
        Dim shell As New frmWrapper, answers As New DialogAnswers
        ' The shell's simulator window empties its monitors' option list: the Trace Monitor's
        ' licence check wants option 400.
        OptionString = "/400/401/407"
        Dim urls As String() = StartSimulators(2)
        MakeDatabase(("North", urls(0), -50, -60), ("East", urls(1), -50, -60))
        Dim tools = GetType(frmWrapper).GetFields(Flags).Where(Function(f) GetType(Form).IsAssignableFrom(f.FieldType)).Select(Function(f) CType(f.GetValue(shell), Form)).ToList()
        Dim tdoa As frmTDoA = tools.OfType(Of frmTDoA)().Single()
        Try
            ' As the shell's Load does: its progress bar and the TDoA window as its MDI child.
            shell.mainProgressBar = shell.pbarWrapperProgress
            tdoa.MdiParent = shell
            tdoa.Tag = "TDoA Measurement"
            Dim window As IntPtr = shell.Handle     ' the answers' timer runs on the shell's thread
            answers.Start(shell)
            ' The shell's Trace Monitor loads the database (as the shell's open does, after it hands
            ' the folder on to TraceAcquire, which is not running here).
            tools.OfType(Of frmVisionMonitor)().Single().LoadAllTraces(True)
            GetType(frmWrapper).GetMethod("bttnTDoA_Click", Flags).Invoke(shell, {shell.bttnTDoA, EventArgs.Empty})
            Assert.Equal(urls, tdoa.TdoaControl1.MonitorHostnameList)
        Finally
            StopAnswering(answers)
            tools.OfType(Of frmVisionMonitor)().Single().TimerMonitor.Stop()
            tools.ForEach(Sub(t) t.Dispose())
            shell.Dispose()
        End Try
    End Sub
End Class
