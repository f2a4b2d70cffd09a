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
''' Demod Viewer (frmDemodDisplay): the analyzer's JSON event stream on port 24001, read by the
''' form's own Subscribe2Raptor, fills the measurement classes the pages draw from.
''' </summary>
Public Class ViewerDemodTests
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private Shared Function Field(form As frmDemodDisplay, name As String) As Object
        Return GetType(frmDemodDisplay).GetField(name, Flags).GetValue(form)
    End Function

    <Fact>
    Public Sub StreamEventsAreReadIntoTheirMeasurementClasses()
        Dim address As IPAddress = PlayAnalyzer(
            Sub(send)
                send("{""response"":""subscribe""}" & vbLf)
                Thread.Sleep(300)
                Try
                    For n As Integer = 1 To 40
                        send(PciLine & PowerLine & "{""SweepTime"":""0.250"",""event"":""SweepTime""}" & vbLf)
                        Thread.Sleep(100)
                    Next
                Catch ex As IOException
                    ' The form closed its end.
                End Try
            End Sub)

        Using form As New frmDemodDisplay
            GetType(frmDemodDisplay).GetMethod("frmDemodDisplay_Load", Flags).Invoke(form, {form, EventArgs.Empty})
            form.txtIPAddress.Text = address.ToString()
            Dim reader As New Thread(Sub() GetType(frmDemodDisplay).GetMethod("Subscribe2Raptor", Flags).Invoke(form, Nothing)) With {.IsBackground = True}
            reader.Start()
            Dim pci As clsPCIMeasurement = Nothing
            Dim power As clsChannelPower = Nothing
            Dim waited As Integer = 0
            Do
                Thread.Sleep(100)
                waited += 100
                pci = CType(Field(form, "NradPCI"), clsPCIMeasurement)
                power = CType(Field(form, "ChannelPower"), clsChannelPower)
            Loop Until (pci.cellId = 417 AndAlso power.power = "-23.45") OrElse waited > 15000
            ' The escape flag ends the read loop after the next line.
            GetType(frmDemodDisplay).GetField("boolEscape", Flags).SetValue(form, True)
            reader.Join(5000)

            Assert.Equal(417, pci.cellId)
            Assert.Equal(139, pci.cellIdGroup)
            Assert.Equal(12.5D, pci.frequencyError)
            Assert.Equal(10, pci.status.statusNumber)
            ' Carrier 1 of the aggregation table takes the cell and its sync state.
            Dim carrier As cls5GCCAG = CType(Field(form, "CAGG"), cls5GCCAG())(0)
            Assert.Equal(417, carrier.PCI)
            Assert.Equal(10, carrier.Sync)
            Assert.Equal(3550000012L, carrier.CenterFreq)
            Assert.Equal("-23.45", power.power)
            Assert.Equal("true", power.densityLimitFail)
        End Using
    End Sub

    Private Const PciLine As String = "{""event"":""PciMeasurement"",""id"":""1"",""value"":{""carrierId"":1,""cellId"":417,""cellIdGroup"":139,""sectorId"":0," &
                                      """correctedCarrierFrequency"":3550000012.5,""frequencyError"":12.5,""timeOffset"":1250,""status"":{""statusNumber"":10,""statusMessage"":""Full Sync""}}}" & vbLf
    Private Const PowerLine As String = "{""event"":""ChannelPower"",""id"":""2"",""value"":{""power"":""-23.45"",""powerLimitFail"":""false"",""density"":""-103.5"",""densityLimitFail"":""true""}}" & vbLf

    ''' <summary>
    ''' Plays the analyzer's event port for one connection on a loopback address of its own: it
    ''' answers the bind line, reads the subscribe batch, then lets script write through send. The
    ''' connection closes when script returns.
    ''' </summary>
    Private Shared Function PlayAnalyzer(script As Action(Of Action(Of String))) As IPAddress
        Dim address As New IPAddress({127, 0, CByte(New Random().Next(1, 250)), 1})
        Dim listener As New TcpListener(address, 24001)
        listener.Start()
        Dim analyzer As New Thread(
            Sub()
                Using client As TcpClient = listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                    listener.Stop()
                    Dim buffer(65535) As Byte
                    Dim send = Sub(text As String)
                                   Dim b As Byte() = Encoding.ASCII.GetBytes(text)
                                   stream.Write(b, 0, b.Length)
                               End Sub
                    stream.Read(buffer, 0, buffer.Length)           ' bind
                    send("{""response"":""bind""}" & vbLf)
                    Thread.Sleep(200)
                    stream.Read(buffer, 0, buffer.Length)           ' subscribe batch
                    script(send)
                End Using
            End Sub) With {.IsBackground = True}
        analyzer.Start()
        Return address
    End Function

    ''' <summary>Loads the viewer and starts its event reader against address.</summary>
    Private Shared Function StartReader(form As frmDemodDisplay, address As IPAddress) As Thread
        GetType(frmDemodDisplay).GetMethod("frmDemodDisplay_Load", Flags).Invoke(form, {form, EventArgs.Empty})
        form.txtIPAddress.Text = address.ToString()
        Dim reader As New Thread(Sub() GetType(frmDemodDisplay).GetMethod("Subscribe2Raptor", Flags).Invoke(form, Nothing)) With {.IsBackground = True}
        reader.Start()
        Return reader
    End Function

    ' The analyzer shuts its event port: the reader ends by itself, with what came before kept.
    <Fact>
    Public Sub ReaderEndsWhenTheAnalyzerClosesTheStream()
        Dim address As IPAddress = PlayAnalyzer(
            Sub(send)
                send("{""response"":""subscribe""}" & vbLf)
                Thread.Sleep(300)
                send(PowerLine)
                Thread.Sleep(300)
            End Sub)
        Using form As New frmDemodDisplay
            Dim reader As Thread = StartReader(form, address)
            Assert.True(reader.Join(5000))
            Assert.Equal("-23.45", CType(Field(form, "ChannelPower"), clsChannelPower).power)
        End Using
    End Sub

    ' An event that starts in the same read as the subscribe reply and ends in the next one is
    ' read whole, and so is the event that ends that next read while nothing more follows.
    <Fact>
    Public Sub EventsSplitAcrossReadsAreAllRead()
        Dim done As New ManualResetEvent(False)
        Dim address As IPAddress = PlayAnalyzer(
            Sub(send)
                send("{""response"":""subscribe""}" & vbLf & PciLine.Substring(0, 60))
                Thread.Sleep(300)
                send(PciLine.Substring(60) & PowerLine)
                done.WaitOne(10000)
            End Sub)
        Using form As New frmDemodDisplay
            Dim reader As Thread = StartReader(form, address)
            Dim pci As clsPCIMeasurement = Nothing
            Dim power As clsChannelPower = Nothing
            Dim sw As Stopwatch = Stopwatch.StartNew
            Do
                Thread.Sleep(100)
                pci = CType(Field(form, "NradPCI"), clsPCIMeasurement)
                power = CType(Field(form, "ChannelPower"), clsChannelPower)
            Loop Until (pci.cellId = 417 AndAlso power.power = "-23.45") OrElse sw.ElapsedMilliseconds > 3000
            GetType(frmDemodDisplay).GetField("boolEscape", Flags).SetValue(form, True)
            done.Set()
            reader.Join(5000)

            Assert.Equal(417, pci.cellId)
            Assert.Equal("-23.45", power.power)
        End Using
    End Sub

    ' Filling the nulls of an aggregation carrier keeps what was measured and marks only the rest.
    <Fact>
    Public Sub CarrierKeepsItsMeasuredValuesWhenNullsAreFilled()
        Dim carrier As New cls5GCCAG With {.PCI = 417, .CenterFreq = 3550000012L, .RSRPMax = -80.5D}
        carrier.ConvertNulls()
        Assert.Equal(New Object() {417, 3550000012L, -80.5D}, New Object() {carrier.PCI, carrier.CenterFreq, carrier.RSRPMax})
        Assert.Equal(Sam.intMissingValue, carrier.Sync)
        Assert.Equal(Sam.decMissingValue, carrier.SINR)
    End Sub
End Class

''' <summary>
''' Demod Viewer: the spectrum pages drawn from the analyzer's trace (comma-separated dBm values).
''' </summary>
Public Class ViewerDemodPageTests
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private Shared Function LoadedViewer() As frmDemodDisplay
        Dim form As New frmDemodDisplay
        GetType(frmDemodDisplay).GetMethod("frmDemodDisplay_Load", Flags).Invoke(form, {form, EventArgs.Empty})
        Dim trace As clsTraceDisplay = TraceOf(form)
        trace.StartFreq = 3550000000L
        trace.StopFreq = 3650000000L
        trace.IntegrationBW = 20000000L
        trace.RefLevel = -10
        Return form
    End Function

    Private Shared Function TraceOf(form As frmDemodDisplay) As clsTraceDisplay
        Return CType(GetType(frmDemodDisplay).GetField("TraceDisplay", Flags).GetValue(form), clsTraceDisplay)
    End Function

    Private Shared Sub DrawPage(form As frmDemodDisplay, page As String, g As Graphics)
        GetType(frmDemodDisplay).GetMethod(page, Flags).Invoke(form, {g, 40})
    End Sub

    ''' <summary>points dBm values with decimals, as the analyzer writes them.</summary>
    Private Shared Function TraceData(points As Integer) As String
        Return String.Join(",", Enumerable.Range(0, points).Select(Function(i) If(i Mod 2 = 0, "-55.25", "-62.75")))
    End Function

    ' The sweep goes from 551 to 101 points: each spectrum page draws the shorter trace.
    <Fact>
    Public Sub ShorterTraceIsDrawnOnEverySpectrumPage()
        Using form As frmDemodDisplay = LoadedViewer(), bmp As New Bitmap(1000, 900), g As Graphics = Graphics.FromImage(bmp)
            Dim trace As clsTraceDisplay = TraceOf(form)
            For Each page As String In {"Draw5GChannelPower", "Draw5GOBW", "Draw5GEIRP", "DrawLTEChannelPowerSpectrum"}
                trace.TraceData = TraceData(551)
                DrawPage(form, page, g)
                trace.TraceData = TraceData(101)
                DrawPage(form, page, g)
                Assert.Equal(101, trace.Points)
            Next
        End Using
    End Sub

    ' The levels are the analyzer's dot-decimal text: the plot comes out the same under a culture
    ' that writes decimals with a comma.
    <Fact>
    Public Sub TraceIsDrawnAlikeUnderACommaDecimalCulture()
        Dim plots As New List(Of Integer())
        Dim culture As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            For Each c As CultureInfo In {CultureInfo.InvariantCulture, New CultureInfo("de-DE")}
                Thread.CurrentThread.CurrentCulture = c
                Using form As frmDemodDisplay = LoadedViewer(), bmp As New Bitmap(1000, 900), g As Graphics = Graphics.FromImage(bmp)
                    TraceOf(form).TraceData = TraceData(551)
                    ' The first draw takes the point count from the trace, the second plots it.
                    DrawPage(form, "Draw5GChannelPower", g)
                    DrawPage(form, "Draw5GChannelPower", g)
                    ' Inside the plot frame (left 74, top 46, 360 high); the labels around it
                    ' follow the culture.
                    Dim width As Integer = CInt(GetType(frmDemodDisplay).GetField("rightMargin", Flags).GetValue(form)) - 74
                    Dim pixels As New List(Of Integer)
                    For y As Integer = 47 To 46 + 359
                        For x As Integer = 75 To 74 + width - 1
                            pixels.Add(bmp.GetPixel(x, y).ToArgb())
                        Next
                    Next
                    plots.Add(pixels.ToArray())
                End Using
            Next
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal(plots(0), plots(1))
    End Sub
End Class

''' <summary>
''' Demod Viewer: the viewer, with the shell's progress bar as the shell's Load hands it on,
''' connected to the analyzer stand-in (bin/DemodAnalyzer.exe) on a loopback address of its own.
''' </summary>
Public Class DemodConnection
    Implements IDisposable

    Friend Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    Private ReadOnly Address As String = "127.0." & New Random().Next(1, 250).ToString & ".3"
    Private ReadOnly Analyzer As Process
    Friend ReadOnly Viewer As New frmDemodDisplay

    Public Sub New()
        ' The viewer accepts only the maker that Vision's own simulated monitors answer with.
        Dim maker As String = CStr(GetType(clsSimulator).GetMethod("ProcessSCPICmd", Flags).Invoke(New clsSimulator, {New String() {"*idn?"}})).Split(","c)(0)
        Dim exe As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(DemodConnection).Assembly.Location), "..", "..", "..", "..", "..", "bin", "DemodAnalyzer.exe"))
        Analyzer = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" --address {1} --idn ""{2},MS2090A,000001,1.0""", exe, Address, maker)) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Analyzer.BeginOutputReadLine()
        Analyzer.BeginErrorReadLine()
        Try
            Dim sw As Stopwatch = Stopwatch.StartNew
            Do
                Try
                    Using c As New TcpClient(Address, 9001)
                    End Using
                    Exit Do
                Catch ex As SocketException When sw.ElapsedMilliseconds < 20000
                    Thread.Sleep(200)
                End Try
            Loop
            Dim shell As frmWrapper = Global.Vision.My.MyProject.Forms.frmWrapper
            shell.mainProgressBar = shell.pbarWrapperProgress
            GetType(frmDemodDisplay).GetMethod("frmDemodDisplay_Load", Flags).Invoke(Viewer, {Viewer, EventArgs.Empty})
            Viewer.txtIPAddress.Text = Address
            Viewer.chkConnect.Checked = True
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Viewer.chkConnect.Checked = False
        Viewer.Dispose()
        Analyzer.Kill()
    End Sub

    Friend Function Field(name As String) As Object
        Return GetType(frmDemodDisplay).GetField(name, Flags).GetValue(Viewer)
    End Function
End Class

Public Class ViewerDemodConnectTests
    Implements IClassFixture(Of DemodConnection)

    Private ReadOnly Connection As DemodConnection

    Public Sub New(connection As DemodConnection)
        Me.Connection = connection
    End Sub

    ' Once connected, the viewer holds the analyzer's identity and standard, and shows the
    ' sweep it read back.
    <Fact>
    Public Sub SummaryShowsTheAnalyzerAndItsSweep()
        Dim viewer As frmDemodDisplay = Connection.Viewer
        Dim instrument As clsIInstument = CType(Connection.Field("Instrument"), clsIInstument)
        Assert.Equal({"MS2090A", "000001", "1.0"}, {instrument.Model, instrument.SerialNumber, instrument.Firmware})
        Assert.True(viewer.radio5G.Checked)
        Assert.Equal(viewer.chkConnect.ImageList.Images.IndexOfKey("GreenLED"), viewer.chkConnect.ImageIndex)
        Assert.Equal({3550000000L, 100000000L}, {viewer.freqCenter.Value, viewer.freqSpan.Value})
        Assert.Equal("-10.00", viewer.txtRefLevel.Text)
    End Sub

    <Fact>
    Public Sub EveryOptionIsListed()
        ' The last option of SYSTem:OPTIons? comes with the reply's line end.
        Assert.Equal({"0199", "0883", "0888", "0891"}, CType(Connection.Field("Instrument"), clsIInstument).Options.Select(Function(o) o.Substring(0, 4)).ToArray())
    End Sub

    <Fact>
    Public Sub SweepTimeOfTheAnalyzerIsShown()
        Dim trace As clsTraceDisplay = CType(Connection.Field("TraceDisplay"), clsTraceDisplay)
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do Until trace.SweepTime <> Sam.sngMissingValue OrElse sw.ElapsedMilliseconds > 10000
            Thread.Sleep(100)
        Loop
        Assert.InRange(trace.SweepTime, 0.2F, 0.25F)
    End Sub
End Class

Public Class ViewerDemodDisconnectTests
    Implements IClassFixture(Of DemodConnection)

    Private ReadOnly Connection As DemodConnection

    Public Sub New(connection As DemodConnection)
        Me.Connection = connection
    End Sub

    <Fact>
    Public Sub DisconnectStopsTheWorkersInAboutASecond()
        Dim sw As Stopwatch = Stopwatch.StartNew
        Connection.Viewer.chkConnect.Checked = False
        Assert.InRange(sw.ElapsedMilliseconds, 0L, 3000L)
        Assert.True(CType(Connection.Field("thrdSweepTrace"), Thread).Join(2000))
    End Sub
End Class

Public Class ViewerDemodSettingsTests
    Implements IClassFixture(Of DemodConnection)

    Private ReadOnly Connection As DemodConnection

    Public Sub New(connection As DemodConnection)
        Me.Connection = connection
    End Sub

    ' A centre frequency typed in ("3600" then M) goes to the analyzer, and the sweep the viewer
    ' reads back from it has moved with it.
    <Fact>
    Public Sub TypedCentreFrequencyMovesTheAnalyzerSweep()
        Dim box As TextBox = CType(Connection.Viewer.freqCenter.Controls.Find("txtCenterFreq", True)(0), TextBox)
        box.Text = "3600"
        GetType(TextBox).GetMethod("OnKeyPress", DemodConnection.Flags).Invoke(box, {New KeyPressEventArgs("M"c)})
        Dim trace As clsTraceDisplay = CType(Connection.Field("TraceDisplay"), clsTraceDisplay)
        Assert.Equal({3550000000L, 3650000000L}, {trace.StartFreq, trace.StopFreq})
        Assert.Equal("3600000000", Sam.SendSCPI("FREQ:CENT?", Connection.Viewer.txtIPAddress.Text).Trim())
    End Sub
End Class
