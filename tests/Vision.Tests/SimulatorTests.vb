Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports Vision
Imports Xunit

' One simulated monitor started as frmSimulator.StartASim starts each of its 24: a clsSimulator
' listening on 127.0.0.1:9001 + index, answering while PortStatus(index) is True.
Public Class SimulatorTests
    Implements IDisposable

    Private ReadOnly Index As Integer = FreeIndex()
    Private ReadOnly Sim As New clsSimulator

    Public Sub New()
        Sim.Initialize(9001 + Index)
        PortStatus(Index) = True
        ' The listener starts on its own thread.
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do
            Try
                Using c As New TcpClient("127.0.0.1", 9001 + Index)
                End Using
                Exit Do
            Catch ex As SocketException When sw.ElapsedMilliseconds < 5000
                Threading.Thread.Sleep(50)
            End Try
        Loop
    End Sub

    ' The first of the simulator's ports that nothing listens on (other tests and a running Vision
    ' hold some; the simulator would end this process on a failed bind).
    Private Shared Function FreeIndex() As Integer
        For i As Integer = 0 To 23
            Try
                Dim probe As New TcpListener(IPAddress.Loopback, 9001 + i)
                probe.Start()
                probe.Stop()
                Return i
            Catch ex As SocketException
            End Try
        Next
        Throw New InvalidOperationException("All simulator ports 9001-9024 are taken.")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Sim.Close()
        PortStatus(Index) = False
        Threading.Thread.Sleep(100)
    End Sub

    ' The simulator's listener starts on its own thread, so the first connect may come before it listens.
    Private Function Connect() As TcpClient
        Dim until As Date = Now.AddSeconds(10)
        Do
            Try
                Return New TcpClient("127.0.0.1", 9001 + Index)
            Catch ex As SocketException When Now < until
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Function

    ' Each read is one request to the simulator, so a request waits for its reply (or for the
    ' time a setter needs) before the next goes out.
    Private Shared Function Ask(client As TcpClient, cmd As String) As String
        Dim s As NetworkStream = client.GetStream()
        Dim b() As Byte = Encoding.ASCII.GetBytes(cmd & vbLf)
        s.Write(b, 0, b.Length)
        If Not cmd.Contains("?") Then
            Threading.Thread.Sleep(400)
            Return ""
        End If
        Dim reply As New StringBuilder
        Dim buf(65535) As Byte
        s.ReadTimeout = 5000
        Do
            Dim n As Integer = s.Read(buf, 0, buf.Length)
            If n = 0 Then Exit Do
            reply.Append(Encoding.ASCII.GetString(buf, 0, n))
        Loop Until reply.ToString.EndsWith(vbLf)
        Return reply.ToString.TrimEnd(CChar(vbLf))
    End Function

    <Fact>
    Public Sub AnswersIdnSetsFrequencyAndReturnsATraceOfTheConfiguredLength()
        Using c As TcpClient = Connect()
            Dim idn() As String = Ask(c, "*IDN?").Split(","c)
            Assert.Equal(4, idn.Length)
            Assert.StartsWith("MS2710xA Simulator", idn(1))
            Assert.Equal("VSIM" & (9001 + Index).ToString, idn(2))

            ' Units are read by the simulator's frequency parser; the span is kept around the centre.
            Ask(c, ":SENSe:FREQuency:CENTer 433.92 MHz")
            Assert.Equal("433920000", Ask(c, ":SENSe:FREQuency:CENTer?"))
            ' SENSe is an optional root; a command it does not know gets no reply, so the next
            ' query's answer is its own.
            Ask(c, ":TRACe1:TYPE MAX")
            Assert.Equal("433920000", Ask(c, ":FREQuency:CENTer?"))
            Ask(c, ":SENSe:FREQuency:SPAN 2 MHz")
            Assert.Equal("432920000", Ask(c, ":SENS:FREQ:STAR?"))
            Assert.Equal("434920000", Ask(c, ":SENS:FREQ:STOP?"))

            Ask(c, ":DISPlay:POINtcount 301")
            Assert.Equal("301", Ask(c, ":DISPlay:POINtcount?"))
            Dim trace() As String = Ask(c, ":TRACe:DATA?").Split(","c)
            Assert.Equal(301, trace.Length)
            For Each v In trace
                Assert.InRange(Double.Parse(v, Globalization.CultureInfo.InvariantCulture), -200.0, 20.0)
            Next
        End Using
    End Sub

    ' A GPS box's text moves the monitor its Tag names, also while it is not yet "lat; lon" (each
    ' keystroke): typing in the 9002 box left 9001 at 0, 0.
    <Fact>
    Public Sub TypingInAGpsBoxMovesOnlyItsOwnMonitor()
        Using window As New frmSimulator
            ' Two slots filled as StartASim fills them (without listening).
            Dim sims = CType(GetType(frmSimulator).GetField("Sims", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(window), clsSimulator())
            sims(0) = New clsSimulator
            sims(1) = New clsSimulator
            window.txt9002GPS.Text = "40.5"
            Assert.Equal({38.641174F, 0F}, {sims(0).CenterLatitude, sims(1).CenterLatitude})
            window.txt9002GPS.Text = "40.5; -75.25"
            Assert.Equal({38.641174F, 40.5F, -75.25F}, {sims(0).CenterLatitude, sims(1).CenterLatitude, sims(1).CenterLongitude})
        End Using
    End Sub

    ' A click on a station's label toggles its busy state; before that station's simulator is
    ' created the click leaves it alone (it threw out of the mouse handler).
    <Fact>
    Public Sub ClickingAStationLabelTogglesItsBusyStateOnceItsSimulatorExists()
        Using window As New frmSimulator
            Dim click = Sub() CallOn(window, "lbl9001_MouseDown", window.lbl9002, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
            click()
            Dim sims = CType(GetOn(window, "Sims"), clsSimulator())
            sims(1) = New clsSimulator
            click()
            Assert.True(sims(1).boolInstrumentActive)
            Assert.Equal(Drawing.Color.Chartreuse, window.lbl9002.BackColor)
        End Using
    End Sub

    ' A port switched off in the simulator window stays silent.
    <Fact>
    Public Sub AnswersNothingWhileItsPortIsOff()
        PortStatus(Index) = False
        Using c As TcpClient = Connect()
            Assert.Throws(Of IO.IOException)(Function() Ask(c, "*IDN?"))
        End Using
    End Sub

    ' Loading a configuration sets the module fields that every simulated monitor reads; Restore
    ' puts them back for the tests that follow.
    Private Shared Function Snapshot() As Action
        Dim fields = GetType(clsSimulator).Assembly.GetType("Vision.modSimulator").GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).Where(Function(f) Not f.FieldType.IsArray)
        Dim values = fields.Select(Function(f) (f, f.GetValue(Nothing))).ToList()
        Dim traces = TraceList.ToList()
        Return Sub()
                   For Each v In values
                       v.f.SetValue(Nothing, v.Item2)
                   Next
                   TraceList.Clear()
                   TraceList.AddRange(traces)
               End Sub
    End Function

    ' Runs Steps with a timer answering the file dialogs they open, stopped when they end.
    Private Shared Sub Answering(steps As Action(Of DialogAnswers))
        Using host As New Form
            host.Show()
            Dim answers As New DialogAnswers
            answers.Start(host)
            Try
                steps(answers)
            Finally
                CType(GetOn(answers, "Tick"), Timer).Dispose()
            End Try
        End Using
    End Sub

    ' File > Save Configuration writes the monitors' places, the interferer and the track to a
    ' .sim file; File > Open Configuration in another simulator window reads them back. Each
    ' source keeps its own Mobile box (source 2's was written from source 1's).
    <Fact>
    Public Sub ConfigurationSavedAndOpenedAgain()
        Dim restore = Snapshot()
        Dim file As String = Path.Combine(Path.GetTempPath(), "vsim-" & Guid.NewGuid().ToString("N") & ".sim")
        Try
            Using saved As New frmSimulator, opened As New frmSimulator
                Answering(Sub(answers)
                              saved.txt9002GPS.Text = "40.5; -75.25"
                              saved.updnInterfererFrequency1.Value = 433.92D
                              saved.chkSource1Mobile.Checked = False
                              saved.ListBox1.Items.AddRange({"40.100000; -75.100000", "40.200000; -75.200000"})
                              answers.AddFile(file)
                              saved.SaveConfigurationFileToolStripMenuItem.PerformClick()
                              Assert.True(IO.File.Exists(file))
                              answers.AddFile(file)
                              opened.OpenConfiguratilonFileToolStripMenuItem.PerformClick()
                          End Sub)
                Assert.Equal("40.5; -75.25", opened.txt9002GPS.Text)
                Assert.Equal(433.92D, opened.updnInterfererFrequency1.Value)
                Assert.Equal({False, True}, {opened.chkSource1Mobile.Checked, opened.chkSource2Mobile.Checked})
                Assert.Equal({"40.100000; -75.100000", "40.200000; -75.200000"}, opened.ListBox1.Items.Cast(Of String)())
            End Using
        Finally
            restore()
        End Try
        IO.File.Delete(file)
    End Sub

    ' Points double-clicked on the map go to the chosen track list; its menu sorts them by
    ' nearest neighbour, doubles them with midpoints, reverses and halves them, and exports the
    ' track as KML.
    <Fact>
    Public Sub TrackToolsReshapeAndExportTheTrack()
        Dim file As String = Path.Combine(Path.GetTempPath(), "vtrack-" & Guid.NewGuid().ToString("N") & ".kml")
        Using window As New frmSimulator
            CallOn(window, "ListBox1_MouseDown", window.ListBox1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
            For Each lat In {40.0, 40.2, 40.1}
                CallOn(window, "MapFileViewer_MapDoubleClick", New VisionAPI.PointD With {.X = -lat - 35, .Y = lat})
            Next
            Dim track = Function() window.ListBox1.Items.Cast(Of String)().Select(Function(p) p.Split(";"c)(0)).ToArray()
            window.ReorderSortTrackPointsToolStripMenuItem.PerformClick()
            Assert.Equal({"40.000000", "40.100000", "40.200000"}, track())
            window.DoubleTrackPointsToolStripMenuItem.PerformClick()
            Assert.Equal({"40.000000", "40.050000", "40.100000", "40.150000", "40.200000"}, track())
            window.ReverseTrackPointsToolStripMenuItem.PerformClick()
            window.HalfTrackPointsToolStripMenuItem.PerformClick()
            Assert.Equal({"40.200000", "40.100000", "40.000000"}, track())
            Answering(Sub(answers)
                          answers.AddFile(file)
                          window.ExportTracksToolStripMenuItem.PerformClick()
                      End Sub)
        End Using
        Assert.Contains("-75.200000,40.200000,0 -75.100000,40.100000,0 -75.000000,40.000000,0", IO.File.ReadAllText(file))
        IO.File.Delete(file)
    End Sub

    ' The track menu's tools leave an empty track list empty.
    <Fact>
    Public Sub TrackToolsOnAnEmptyTrackLeaveItEmpty()
        Using window As New frmSimulator
            CallOn(window, "ListBox1_MouseDown", window.ListBox1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
            window.DoubleTrackPointsToolStripMenuItem.PerformClick()
            window.ReverseTrackPointsToolStripMenuItem.PerformClick()
            window.HalfTrackPointsToolStripMenuItem.PerformClick()
            Assert.Empty(window.ListBox1.Items)
        End Using
    End Sub

    ' Tracks > Import From File reads a file of only two points into the chosen list.
    <Fact>
    Public Sub ImportingAShortTrackFileLoadsItsPoints()
        Dim file As String = Path.Combine(Path.GetTempPath(), "vtrack-" & Guid.NewGuid().ToString("N") & ".csv")
        IO.File.WriteAllLines(file, {"40.1,-75.1", "40.2,-75.2"})
        Using window As New frmSimulator
            CallOn(window, "ListBox1_MouseDown", window.ListBox1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
            Answering(Sub(answers)
                          answers.AddFile(file)
                          window.ImportFromFileToolStripMenuItem.PerformClick()
                      End Sub)
            Assert.Equal({"40.10000; -75.10000", "40.20000; -75.20000"}, window.ListBox1.Items.Cast(Of String)())
        End Using
        IO.File.Delete(file)
    End Sub
End Class
