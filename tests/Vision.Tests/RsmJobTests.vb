Imports System.Data.SQLite
Imports System.Net
Imports System.Net.Sockets
Imports ComponentOwl.BetterListView
Imports Vision
Imports Xunit

''' <summary>
''' The program's simulator (clsSimulator) as a monitor on a free port of its range (9001 first, the
''' port a bare address reaches), answering IQ requests at once and carrying one interferer.
''' </summary>
Public NotInheritable Class RsmSimulator
    Implements IDisposable

    Friend ReadOnly Sim As New clsSimulator
    Public ReadOnly Port As Integer = FreePort()
    Public ReadOnly Url As String = "127.0.0.1:" & Port.ToString()
    Private ReadOnly Delay As Integer = intNetworkDelay
    Private ReadOnly Power As Single = Interferer1Pwr

    Public Sub New()
        Sim.Initialize(Port)
        ' The listener must not keep the test process alive.
        CType(GetOn(Sim, "clsSim"), Threading.Thread).IsBackground = True
        ' It starts on its own thread: wait until it takes a connection.
        Dim until As Date = Now.AddSeconds(10)
        Do
            Try
                Using c As New TcpClient("127.0.0.1", Port)
                End Using
                Exit Do
            Catch ex As SocketException When Now < until
                Threading.Thread.Sleep(50)
            End Try
        Loop
    End Sub

    ''' <summary>9001 once a simulator that another test closed has left it, else the first free port.</summary>
    Private Shared Function FreePort() As Integer
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do Until ViewerLocatorTests.Free(9001) OrElse sw.ElapsedMilliseconds > 5000
            Threading.Thread.Sleep(50)
        Loop
        Return Enumerable.Range(9001, 24).First(Function(p) ViewerLocatorTests.Free(p))
    End Function

    ''' <summary>Each test sets these again: a shell made by another test sets them from its simulator form.</summary>
    Public Sub Claim()
        intNetworkDelay = 0
        Interferer1Pwr = -40
        PortStatus(Port - 9001) = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ViewerLocatorTests.CloseSimulator(Sim)
        PortStatus(Port - 9001) = False
        intNetworkDelay = Delay
        Interferer1Pwr = Power
    End Sub
End Class

''' <summary>
''' The program's jobs that reach a monitor through VisionAPI.RSM, each started from the form's own
''' buttons, with the simulator of RsmSimulator as the monitor.
''' </summary>
Public Class RsmJobTests
    Implements IClassFixture(Of RsmSimulator), IDisposable

    Private ReadOnly Sim As clsSimulator
    Private ReadOnly Url As String

    Public Sub New(monitor As RsmSimulator)
        monitor.Claim()
        Sim = monitor.Sim
        Url = monitor.Url
    End Sub

    Private ReadOnly Answerers As New List(Of DialogAnswers)

    ''' <summary>Answers Form's dialogs (a message box that nobody expects is read and closed) until the test ends.</summary>
    Private Function Answering(form As Form) As DialogAnswers
        form.Show()
        Dim answers As New DialogAnswers
        answers.Start(form)
        Answerers.Add(answers)
        Return answers
    End Function

    ''' <summary>Stops the answering timers, which would otherwise take the next tests' dialogs on this thread.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each a In Answerers
            CType(GetOn(a, "Tick"), Timer).Dispose()
        Next
    End Sub

    ''' <summary>Runs Click, then Stop once Done holds or 30 s have passed (checked while Click pumps messages).</summary>
    Private Shared Sub ClickUntil(click As Action, done As Func(Of Boolean), [stop] As Action)
        Dim deadline As Date = Now.AddSeconds(30)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               If Not done() AndAlso Now < deadline Then Return
                               t.Stop()
                               [stop]()
                           End Sub
        t.Start()
        click()
        t.Dispose()
    End Sub

    ' Radio: Play sweeps the monitor over the span typed in, and the graph shows its sweep.
    <Fact>
    Public Sub RadioSweep_GraphShowsTheMonitorsSweep()
        Using radio As New frmRadio
            Answering(radio)
            GetOn(radio, "txtHostname").Text = Url
            GetOn(radio, "txtStartFreq").Text = "90"
            GetOn(radio, "txtStopFreq").Text = "100"
            ClickUntil(Sub() GetOn(radio, "bttnRFSweep").PerformClick(), Function() GetOn(radio, "sweepGraph1").TraceData.Length > 0, Sub() GetOn(radio, "bttnRFSweep").PerformClick())
            Assert.Equal(90000000L, Sim.StartFreq)
            Assert.Equal(100000000L, Sim.StopFreq)
            Assert.Equal(Sim.DisplayPoints, GetOn(radio, "sweepGraph1").TraceData.Length)
        End Using
    End Sub

    ' Radio: Run measures the AM depth, then the FM deviation with its histogram, from the
    ' monitor's IQ data at the frequency typed in (the simulator's carrier has a steady envelope).
    <Fact>
    Public Sub RadioMeasure_AmDepthAndFmDeviationFromTheMonitorsIQ()
        Using radio As New frmRadio
            Answering(radio)
            GetOn(radio, "txtHostname").Text = Url
            GetOn(radio, "txtFrequency").Text = "98"
            GetOn(radio, "radioAMModulation").Checked = True
            GetOn(radio, "bttnRunStop").PerformClick()
            GetOn(radio, "radioFMDeviation").Checked = True
            ClickUntil(Sub() GetOn(radio, "bttnRunStop").PerformClick(), Function() GetOn(radio, "pnlHistogram").BackgroundImage IsNot Nothing, Sub() GetOn(radio, "bttnRunStop").PerformClick())
            Dim rows = CType(GetOn(radio, "lvMeasureResults"), ListView).Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems(2).Text).ToArray
            Assert.Equal(98000000L, Sim.CenterFreq)
            Assert.Equal(2, rows.Length)
            Assert.InRange(Double.Parse(rows(0).TrimEnd("%"c), Sam.ci), 0, 1)
            Assert.EndsWith(" kHz", rows(1))
            Assert.InRange(Double.Parse(rows(1).Split(" "c)(0), Sam.ci), 1, 476)
        End Using
    End Sub

    ' Script Runner: MONITOR lines set the monitor's frequency, read it back and take a sweep.
    <Fact>
    Public Sub ScriptMonitorLines_SetAndReadBackTheMonitor()
        Using runner As New frmScriptRunner
            runner.Show()
            runner.txtEditor.Lines = {"MONITOR.URL = " & Url, "MONITOR.CENTERFREQUENCY = 433.92 MHZ", "OUTPUT ""f"" MONITOR.CENTERFREQUENCY", "MONITOR.TRIGGERSWEEP", "OUTPUT ""obw"" MONITOR.OBW"}
            runner.RunSCL(runner.txtEditor.Lines, 0)
            Dim out = runner.lstOutput.Items.Cast(Of Object).Select(Function(o) o.ToString).ToArray
            Assert.Equal(433920000L, Sim.CenterFreq)
            Assert.Equal("f 433920000", out(0))
            Assert.InRange(Double.Parse(out(1).Substring(4), Sam.ci), 1, Sim.SpanFreq)
        End Using
    End Sub

    ' Channel Occupancy: Capture reads the monitor's IQ data at the selected channel and draws
    ' its I/Q plot at once, and Save writes it as FM audio.
    <Fact>
    Public Sub OccupancyCapture_ReadsTheMonitorsIQ()
        Assert.EndsWith(":9001", Url)
        Dim root As String = IO.Path.Combine(IO.Path.GetTempPath(), "rsm-" & Guid.NewGuid().ToString("N"))
        Dim folder As String = IO.Path.Combine(root, "2026-12-01")
        IO.Directory.CreateDirectory(folder)
        For Each db In {"BaseStationMonitor.db|CREATE TABLE BaseStations (ID INTEGER PRIMARY KEY AUTOINCREMENT, BaseStationName TEXT, Description TEXT, Longitude REAL, Latitude REAL, TracesDataBase TEXT, URL TEXT)|INSERT INTO BaseStations (BaseStationName, Description, Longitude, Latitude, TracesDataBase, URL) VALUES ('North', 'roof', -90.25, 38.65, 'North.db', '127.0.0.1')",
                         "North.db|CREATE TABLE Traces (ID INTEGER PRIMARY KEY AUTOINCREMENT, PortNumber INTEGER, BaseStationName TEXT, TraceTime TEXT, StartFrequency REAL, StopFrequency REAL, TraceData TEXT)|INSERT INTO Traces (PortNumber, BaseStationName, TraceTime, StartFrequency, StopFrequency, TraceData) VALUES (1, 'North', '2026-12-01 01:00:00', 700000000, 701000000, '-100,-60,-100')"}
            Dim part = db.Split("|"c)
            Using cn As New SQLiteConnection("Data Source=" & IO.Path.Combine(folder, part(0)) & ";Version=3;")
                cn.Open()
                For Each s In part.Skip(1)
                    Using cmd As New SQLiteCommand(s, cn)
                        cmd.ExecuteNonQuery()
                    End Using
                Next
            End Using
        Next
        Using form As New frmOccupancy
            form.frmOccupancy_Load(New Object, EventArgs.Empty)
            Dim answers = Answering(form)
            Sam.RootFolder = root
            form.OpenArchiveFolder()
            form.txtStartFreq.Text = (700).ToString("F1", Sam.ci)
            form.txtStopFreq.Text = (701).ToString("F1", Sam.ci)
            form.txtChannelWidth.Text = "500"
            form.txtUsageThreshold.Text = "-80"
            form.radioMean.Checked = True
            form.GenerateOccupancyReport()
            form.ListView1.Items(0).Checked = True
            form.blvReport.Items(1).Selected = True
            form.radioIQ.Checked = True
            answers.AddInput("127.0.0.1")
            form.pctrDistribution.Image = Nothing
            form.bttnCapture.PerformClick()
            Assert.True(form.bttnSave.Enabled, String.Join("|", answers.Messages))
            Assert.Equal(700500000L, Sim.CenterFreq)
            Assert.NotNull(form.pctrDistribution.Image)
            Dim wav As String = IO.Path.Combine(root, "capture.wav")
            answers.AddFile(wav)
            form.bttnSave.PerformClick()
            Dim bytes() As Byte = IO.File.ReadAllBytes(wav)
            Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(bytes, 0, 4))
            Assert.True(bytes.Length > 10000)
        End Using
    End Sub

    ' An IQ block of 16-bit words asked for 95 MHz of bandwidth is sized for 122.88 MHz sampling
    ' (2 * 3 * 4 * 122880 bytes per ms, plus one), 80 MHz for 100 MHz sampling.
    <Fact>
    Public Sub IQBlock_SizedForTheSampleRateOfTheBandwidth()
        Dim size = Function(bw As Double) CType(GetOn(New clsCaptureIQBlock(1, 16, 1, bw, Url, Nothing, False), "CaptureBytes"), Byte()).Length
        Assert.Equal(2949121, size(95000000.0))
        Assert.Equal(2400001, size(80000000.0))
    End Sub
End Class

''' <summary>The Trace Monitor's Signal ID on the shared monitor of MonitorUi, whose stations are simulators.</summary>
<Collection("Trace Monitor")>
Public Class RsmSignalIdTests
    Private ReadOnly Ui As MonitorUi = MonitorUi.Current

    ' AM on the Signal ID page measures the AM depth at the marked frequency from the
    ' station's IQ data.
    <Fact>
    Public Sub SignalIdAm_MeasuresTheMarkedSignalOnTheMonitor()
        Ui.ClickChannel(0, 1)
        Dim am = Ui.Run(Function()
                            Dim m = Ui.Monitor
                            Dim g = Sam.GraphBounds
                            Dim x = g.Left + g.Width \ 2, y = g.Top + g.Height \ 2
                            CallOn(m, "pctrPreview_MouseMove", m.pctrPreview, New MouseEventArgs(MouseButtons.None, 0, x, y, 0))
                            CallOn(m, "pctrPreview_MouseDown", m.pctrPreview, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
                            ' The simulator's form (made with the shell the channel click reaches)
                            ' delays each IQ reply by its network delay; none here.
                            Dim delay As Integer = intNetworkDelay
                            intNetworkDelay = 0
                            CallOn(m, "ButtonLabel_MouseDown", m.lblSigIDAM, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                            intNetworkDelay = delay
                            Return m.lblSigIDAMModulation.Text
                        End Function)
        Assert.EndsWith("%", am)
        Assert.InRange(Double.Parse(am.TrimEnd("%"c), Sam.ci), 0, 100)
    End Sub
End Class
