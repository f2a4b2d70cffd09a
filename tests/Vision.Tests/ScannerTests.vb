Imports System.IO
Imports System.IO.Pipes
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Threading
Imports ComponentOwl.BetterListView
Imports Vision
Imports Xunit

''' <summary>
''' The Port Scanner (frmChnlPowerMonitor) through its own code: a .cpc loaded into the channel
''' list, StartScanning sweeping a monitor that answers like the simulator, the results in the
''' table and in the .cpm log, and the VisionScannerPipe. The form is not shown, so the sweep
''' threads fill the list directly, as DisplayResults does when no window handle exists yet.
''' </summary>
Public Class ScannerTests
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "scan-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    ''' <summary>One ProbeConfig element; a limit is a number, None, or Segment lines.</summary>
    Private Shared Function Probe(index As Integer, description As String, host As String, startMHz As String, stopMHz As String, rbw As String, upper As String, lower As String) As String
        Return "	<ProbeConfig>" & vbCrLf &
            "		<Index>" & index & "</Index>" & vbCrLf &
            "		<Description>" & description & "</Description>" & vbCrLf &
            "		<Hostname>" & host & "</Hostname>" & vbCrLf &
            "		<Antenna>1</Antenna>" & vbCrLf &
            "		<StartFreq>" & startMHz & "</StartFreq>" & vbCrLf &
            "		<StopFreq>" & stopMHz & "</StopFreq>" & vbCrLf &
            "		<RBW>" & rbw & "</RBW>" & vbCrLf &
            "		<VBW>" & rbw & "</VBW>" & vbCrLf &
            "		<RefLevel>-20</RefLevel>" & vbCrLf &
            "		<dBPerDiv>10</dBPerDiv>" & vbCrLf &
            "		<Preamp>Off</Preamp>" & vbCrLf &
            "		<Points>101</Points>" & vbCrLf &
            "		<TraceMode>Normal</TraceMode>" & vbCrLf &
            "		<TraceCount>20</TraceCount>" & vbCrLf &
            "		<UpperLimit>" & upper & "</UpperLimit>" & vbCrLf &
            "		<LowerLimit>" & lower & "</LowerLimit>" & vbCrLf &
            "		<Marker1>100.5</Marker1>" & vbCrLf &
            "		<DeltaMarker1></DeltaMarker1>" & vbCrLf &
            "		<Marker2></Marker2>" & vbCrLf &
            "		<DeltaMarker2></DeltaMarker2>" & vbCrLf &
            "	</ProbeConfig>" & vbCrLf
    End Function

    Private Shared Function Segment(startMHz As String, stopMHz As String, level As String) As String
        Return vbCrLf & "			<Segment>" & vbCrLf & "				<StartFreq>" & startMHz & "</StartFreq>" & vbCrLf &
            "				<StopFreq>" & stopMHz & "</StopFreq>" & vbCrLf & "				<Level>" & level & "</Level>" & vbCrLf & "			</Segment>" & vbCrLf & "		"
    End Function

    Private Function Cpc(name As String, ParamArray probes() As String) As String
        Dim file As String = Path.Combine(Folder, name)
        IO.File.WriteAllText(file, "<SweepMonitorConfig>" & vbCrLf & "	<Interval>1</Interval>" & vbCrLf & "	<Trigger>None</Trigger>" & vbCrLf &
            "	<Delimiter>Tab</Delimiter>" & vbCrLf & "	<SaveTrace>False</SaveTrace>" & vbCrLf & "	<SaveGPS>True</SaveGPS>" & vbCrLf &
            String.Concat(probes) & "</SweepMonitorConfig>" & vbCrLf)
        Return file
    End Function

    Private Function Scanner(cpcFile As String) As frmChnlPowerMonitor
        Dim form As New frmChnlPowerMonitor()
        form.OutputPath = Folder & Path.DirectorySeparatorChar
        form.LoadConfigFile(cpcFile)
        Return form
    End Function

    ''' <summary>Scans until every channel has been swept at least Sweeps times, then pauses.</summary>
    Private Shared Sub ScanUntil(form As frmChnlPowerMonitor, sweeps As Integer)
        form.StartScanning()
        Assert.True(form.boolRunning)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Try
            Do Until form.blvChannelList.Items.Cast(Of BetterListViewItem)().All(Function(i) Val(i.SubItems(form.bcolPassCount.DisplayIndex).Text) >= sweeps)
                Assert.True(sw.Elapsed.TotalSeconds < 30, "no sweep result within 30 s")
                Application.DoEvents()
                Thread.Sleep(50)
            Loop
        Finally
            form.PauseScanning()
        End Try
    End Sub

    Private Shared Function Channel(form As frmChnlPowerMonitor, row As Integer) As CMPSam.ChannelDefinition
        Return CType(form.blvChannelList.Items(row).Tag, CMPSam.ChannelDefinition)
    End Function

    ' Run sweeps the monitor through the MS2710 strategy and fills the row with the result.
    <Fact>
    Public Sub StartScanning_FillsTheTableWithTheChannelPower()
        Using monitor As New ScannerMonitor("/400/401/407", ScannerMonitor.Flat(101, -50))
            Dim form = Scanner(Cpc("one.cpc", Probe(1, "Uplink", monitor.Host, "100.000000", "101.000000", "10 kHz", "None", "None")))
            ScanUntil(form, 2)
            Dim row As BetterListViewItem = form.blvChannelList.Items(0)
            Assert.Equal("100.0%", row.SubItems(form.bcolPassRate.DisplayIndex).Text)
            Assert.Equal("-50.00 dBm", row.SubItems(form.bcolMarker1Power.DisplayIndex).Text)
            Assert.Equal(-29.52, Channel(form, 0).ChnlPower, 2)
            Dim pt As CPM_Module.PowerTag = row.SubItems(form.bcolChannelPower.DisplayIndex).Tag
            Assert.True(pt.Head >= 1)
            Assert.Equal(-29.52, pt.Value(0).Power, 2)
            ' The sweep string built from the row, and the MS2710 set-up before the first sweep.
            Assert.True(monitor.Received(":DEB:SET:UNIT?1, 100.000000 MHz, 101.000000 MHz, 10 kHz, 10 kHz, -20.00, 0, 0, NORMal"))
            Assert.True(monitor.Received(":SWEep:MODE FFT"))
            form.Dispose()
        End Using
    End Sub

    ' Start and stop typed in Hz are rewritten in MHz with their fraction, so every sweep asks
    ' for the same span.
    <Fact>
    Public Sub FrequenciesTypedInHertzKeepTheirSpanOnTheNextSweep()
        Dim form = Scanner(Cpc("hz.cpc", Probe(1, "Uplink", "127.0.0.1:9005", "100.000000", "101.000000", "10 kHz", "None", "None")))
        Dim row As BetterListViewItem = form.blvChannelList.Items(0)
        row.SubItems(form.bcolStartFreq.DisplayIndex).Text = "100500000"
        row.SubItems(form.bcolStopFreq.DisplayIndex).Text = "101250000"
        Dim first As String = form.GetSweepString(row)
        Assert.StartsWith("1, 100.500000 MHz, 101.250000 MHz, ", first)
        Assert.Equal(first, form.GetSweepString(row))
        form.Dispose()
    End Sub

    ' The instrument option check stays in force: a host without option 407 is not swept.
    <Fact>
    Public Sub StartScanning_LeavesAHostWithoutOption407Unswept()
        Using monitor As New ScannerMonitor("/400/401", ScannerMonitor.Flat(101, -50))
            Dim form = Scanner(Cpc("noopt.cpc", Probe(1, "Uplink", monitor.Host, "100.000000", "101.000000", "10 kHz", "None", "None")))
            form.StartScanning()
            Thread.Sleep(1500)
            Assert.False(form.boolRunning)
            Assert.Contains("option 407 missing", form.lblFilename.Text)
            Assert.False(monitor.Received("DEB:SET:UNIT?"))
            ' The warning's clear timer is not part of the form's components; it is stopped here so
            ' no tick reaches the disposed form during a later test.
            CType(GetType(frmChnlPowerMonitor).GetProperty("timerLicenseWarningClear", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), Windows.Forms.Timer).Stop()
            form.Dispose()
        End Using
    End Sub

    ' Channel power sums the linear points times span/RBW and 1.128/points; the occupied
    ' bandwidth lies between the points where 1% of that power is reached from either edge.
    <Fact>
    Public Sub ChannelPowerAndOccupiedBandwidthComeFromTheTrace()
        ' Points 40..60 of 101 at -30 dBm over 100-101 MHz, the rest at -100 dBm.
        Using monitor As New ScannerMonitor("/407", ScannerMonitor.Flat(101, -100, 40, 60, -30))
            Dim form = Scanner(Cpc("obw.cpc", Probe(1, "Carrier", monitor.Host, "100.000000", "101.000000", "10 kHz", "None", "None")))
            ScanUntil(form, 2)
            Assert.Equal(-16.3, Channel(form, 0).ChnlPower, 1)
            Assert.Equal(198019.8, Channel(form, 0).OBW, 0)
            form.Dispose()
        End Using
    End Sub

    ' Upper and lower limits test the channel power; a segmented mask tests every trace point in
    ' its segments.
    <Fact>
    Public Sub LimitsAndSegmentedMasksDecidePassOrFail()
        ' Flat -50 dBm gives a channel power of -29.52 dBm.
        Using monitor As New ScannerMonitor("/407", ScannerMonitor.Flat(101, -50))
            Dim form = Scanner(Cpc("limits.cpc",
                Probe(1, "Upper -60", monitor.Host, "100.000000", "101.000000", "10 kHz", "-60", "None"),
                Probe(2, "Upper -20", monitor.Host, "100.000000", "101.000000", "10 kHz", "-20", "None"),
                Probe(3, "Lower -20", monitor.Host, "100.000000", "101.000000", "10 kHz", "None", "-20"),
                Probe(4, "Mask -40", monitor.Host, "100.000000", "101.000000", "10 kHz", Segment("100", "101", "-40"), "None"),
                Probe(5, "Mask -55 upper half", monitor.Host, "100.000000", "101.000000", "10 kHz", Segment("100", "100.5", "-40") & Segment("100.5", "101", "-55"), "None")))
            ScanUntil(form, 2)
            Dim rates = form.blvChannelList.Items.Cast(Of BetterListViewItem)().Select(Function(i) i.SubItems(form.bcolPassRate.DisplayIndex).Text).ToArray()
            Assert.Equal({"0.0%", "100.0%", "0.0%", "100.0%", "0.0%"}, rates)
            Assert.Equal("Segmented", form.blvChannelList.Items(4).SubItems(form.bcolUpperLimit.DisplayIndex).Text)
            form.Dispose()
        End Using
    End Sub

    ' A mask segment lying wholly outside the swept span tests no trace point.
    <Fact>
    Public Sub AMaskSegmentOutsideTheSpanTestsNoPoint()
        Using monitor As New ScannerMonitor("/407", ScannerMonitor.Flat(101, -50))
            Dim form = Scanner(Cpc("outside.cpc",
                Probe(1, "Mask -40, -60 above the span", monitor.Host, "100.000000", "101.000000", "10 kHz", Segment("100", "101", "-40") & Segment("102", "103", "-60"), "None")))
            ScanUntil(form, 2)
            Assert.Equal("100.0%", form.blvChannelList.Items(0).SubItems(form.bcolPassRate.DisplayIndex).Text)
            form.Dispose()
        End Using
    End Sub

    ' A channel list saved to a .cpc and loaded back has the same cells and mask segments.
    <Fact>
    Public Sub ConfigurationSavedAndLoadedBackIsTheSame()
        Dim form = Scanner(Cpc("in.cpc",
            Probe(1, "Uplink A", "127.0.0.1:9005", "1920.000000", "1925.000000", "30 kHz", "-60", "None"),
            Probe(2, "Uplink B", "127.0.0.1:9006", "700.000000", "710.000000", "100 kHz", Segment("700", "705", "-90") & Segment("705", "710", "-70"), "-130")))
        Dim saved As String = Path.Combine(Folder, "out.cpc")
        form.SaveConfigFile(saved)
        Dim again = Scanner(saved)
        Assert.Equal(2, again.blvChannelList.Items.Count)
        For r As Integer = 0 To 1
            Dim a As BetterListViewItem = form.blvChannelList.Items(r)
            Dim b As BetterListViewItem = again.blvChannelList.Items(r)
            Assert.Equal(a.SubItems.Count, b.SubItems.Count)
            For c As Integer = 0 To a.SubItems.Count - 1
                Assert.Equal(a.SubItems(c).Text, b.SubItems(c).Text)
            Next
        Next
        Dim segments As Func(Of Object, String) = Function(tag) String.Join("|", Regex.Matches(CStr(tag), "<(StartFreq|StopFreq|Level)>([^<]*)<").Cast(Of Match)().Select(Function(m) m.Groups(2).Value))
        Dim upper As Integer = form.bcolUpperLimit.DisplayIndex
        Assert.Equal("700|705|-90|705|710|-70", segments(form.blvChannelList.Items(1).SubItems(upper).Tag))
        Assert.Equal(segments(form.blvChannelList.Items(1).SubItems(upper).Tag), segments(again.blvChannelList.Items(1).SubItems(upper).Tag))
        form.Dispose()
        again.Dispose()
    End Sub

    ' Text holding XML's special characters is written escaped, so the saved .cpc stays XML.
    <Fact>
    Public Sub ADescriptionWithAnAmpersandIsSavedAsXml()
        Dim form = Scanner(Cpc("amp.cpc", Probe(1, "R&amp;D &lt;north&gt;", "127.0.0.1:9005", "100.000000", "101.000000", "10 kHz", "None", "None")))
        Assert.Equal("R&D <north>", form.blvChannelList.Items(0).SubItems(form.bcolDescription.DisplayIndex).Text)
        Dim saved As String = Path.Combine(Folder, "amp-out.cpc")
        form.SaveConfigFile(saved)
        Assert.Equal("R&D <north>", System.Xml.Linq.XDocument.Load(saved).Root.Element("ProbeConfig").Element("Description").Value)
        form.Dispose()
    End Sub

    ' A list saved with no channels loads back empty, with its settings.
    <Fact>
    Public Sub AConfigurationWithNoChannelsLoadsBack()
        Dim form As New frmChnlPowerMonitor()
        form.updnInterval.Value = 7
        Dim saved As String = Path.Combine(Folder, "empty.cpc")
        form.SaveConfigFile(saved)
        form.updnInterval.Value = 1
        form.LoadConfigFile(saved)
        Assert.Equal(0, form.blvChannelList.Items.Count)
        Assert.Equal(7D, form.updnInterval.Value)
        form.Dispose()
    End Sub

    ' Every result is logged to the day's .cpm with the chosen delimiter.
    <Fact>
    Public Sub ResultsAreLoggedWithTheChosenDelimiter()
        Using monitor As New ScannerMonitor("/407", ScannerMonitor.Flat(101, -50))
            Dim form = Scanner(Cpc("log.cpc", Probe(1, "Uplink", monitor.Host, "100.000000", "101.000000", "10 kHz", "-60", "None")))
            form.Delimiter = ";"c
            form.Trigger = CMPSam.SaveTrigger.AllResults
            ScanUntil(form, 2)
            Dim lines() As String = File.ReadAllLines(form.Save2Filename)
            Assert.StartsWith("Description;Hostname;Antenna #;TimeStamp;Chnl Pwr;Pass/Fail;Latitude;Longitude;OBW;Start Freq;Stop Freq", lines(0))
            Dim fields() As String = lines.First(Function(l) l.StartsWith("Uplink;")).Split(";"c)
            Assert.Equal({"Uplink", monitor.Host, "1"}, fields.Take(3).ToArray())
            Assert.Equal({"-29.52", "Fail", "38.5", "-90.25"}, fields.Skip(4).Take(4).ToArray())
            Assert.Equal({"100.000000", "101.000000"}, fields.Skip(9).Take(2).ToArray())
            form.Dispose()
        End Using
    End Sub

    ' With auto-save on, every channel's power-vs-time chart is saved as an image once its
    ' buffer of MaxRSSiCount sweeps is full (3600; 3 here), named by time and description.
    <Fact>
    Public Sub PowerChartsAreSavedAsImagesAfterAFullBuffer()
        Using monitor As New ScannerMonitor("/407", ScannerMonitor.Flat(101, -50))
            CPM_Module.MaxRSSiCount = 3
            Try
                Dim form = Scanner(Cpc("images.cpc", Probe(1, "Uplink", monitor.Host, "100.000000", "101.000000", "10 kHz", "None", "None")))
                form.updnInterval.Value = 0
                form.AutoSaveRSSI = True
                form.AutoSaveFormat = Drawing.Imaging.ImageFormat.Jpeg
                ScanUntil(form, 4)                              ' the third sweep saved before the fourth
                Using saved As Drawing.Image = Drawing.Image.FromFile(Directory.GetFiles(Folder, "*(Uplink).jpg").First())
                    Assert.Equal(Drawing.Imaging.ImageFormat.Jpeg.Guid, saved.RawFormat.Guid)
                    Assert.Equal(New Drawing.Size(1600, 800), saved.Size)
                End Using
                form.Dispose()
            Finally
                CPM_Module.MaxRSSiCount = 3600
            End Try
        End Using
    End Sub

    ' The delimiter and save trigger chosen in the Settings dialog take effect with OK,
    ' and the log file it starts begins with its header.
    <Fact>
    Public Sub SettingsChosenInTheDialogShapeTheLog()
        Using monitor As New ScannerMonitor("/407", ScannerMonitor.Flat(101, -50))
            ' The settings dialog reads the column widths that the form's Load keeps.
            Dim form As New frmChnlPowerMonitor()
            form.frmChnlPowerMonitor_Load(form, EventArgs.Empty)
            form.OutputPath = Folder & Path.DirectorySeparatorChar
            form.LoadConfigFile(Cpc("settings.cpc", Probe(1, "Uplink", monitor.Host, "100.000000", "101.000000", "10 kHz", "None", "None")))
            Using ok As New Windows.Forms.Timer With {.Interval = 150}
                AddHandler ok.Tick, Sub()
                                        Dim settings = Application.OpenForms.OfType(Of frmCPMSettings)().FirstOrDefault()
                                        If settings Is Nothing Then Return
                                        settings.radioDelimiterSemicolon.Checked = True
                                        settings.radioSaveEvery.Checked = True
                                        settings.bttnOk.PerformClick()
                                    End Sub
                ok.Start()
                CallOn(form, "bttnSettings_Click", form, EventArgs.Empty)
            End Using
            ScanUntil(form, 2)
            Dim lines() As String = File.ReadAllLines(form.Save2Filename)
            Assert.StartsWith("Description;Hostname", lines(0))
            Assert.StartsWith("Uplink;", lines(2))                        ' after the header's blank line
            form.Dispose()
        End Using
    End Sub

    ' Print with no printer installed, as here, ends in the program's own message.
    <Fact>
    Public Sub PrintWithoutAPrinterEndsInTheProgramsMessage()
        Dim form = Scanner(Cpc("print.cpc", Probe(1, "Uplink", "127.0.0.1:9005", "100.000000", "101.000000", "10 kHz", "None", "None")))
        Dim messages As New List(Of String)
        Dim answered As New HashSet(Of Form)
        Using answer As New Windows.Forms.Timer With {.Interval = 150}
            ' Yes to the table being too wide (Mono gives the page no printable area), OK to the
            ' print dialog and to the message.
            AddHandler answer.Tick, Sub()
                                        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso answered.Add(x)).ToList()
                                            Dim text = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                            If text IsNot Nothing Then messages.Add(CStr(text.GetValue(f)))
                                            DialogAnswers.AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Yes" OrElse b.Text = "OK").PerformClick()
                                        Next
                                    End Sub
            answer.Start()
            CallOn(form, "bttnPrint_Click", form, EventArgs.Empty)
        End Using
        Assert.Equal("No printers are installed.", messages.Last())
        form.Dispose()
    End Sub

    ' File > Exit (Ctrl+X) ends the Port Scanner started on its own, as VisionScanner.exe starts it.
    <Fact>
    Public Sub ExitEndsTheScannerStartedOnItsOwn()
        Dim field As FieldInfo = GetType(CPM_Module).GetField("frmMain", BindingFlags.NonPublic Or BindingFlags.Static)
        field.SetValue(Nothing, Nothing)
        Dim main As New Thread(AddressOf CPM_Module.Main) With {.IsBackground = True}
        main.SetApartmentState(ApartmentState.STA)
        main.Start()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Dim form As frmChnlPowerMonitor = Nothing
        Do Until form IsNot Nothing AndAlso form.IsHandleCreated AndAlso form.Visible
            Assert.True(sw.Elapsed.TotalSeconds < 30, "the scanner window did not open within 30 s")
            Thread.Sleep(100)
            form = CType(field.GetValue(Nothing), frmChnlPowerMonitor)
        Loop
        form.Invoke(Sub() form.ExitToolStripMenuItem.PerformClick())
        Assert.True(main.Join(10000))
    End Sub

    ''' <summary>Serves the VisionScannerPipe for Form, as CPM_Module does for VisionScanner.exe /API.</summary>
    Private Shared Function ServePipe(form As frmChnlPowerMonitor) As Thread
        Dim modul As Type = GetType(CPM_Module)
        modul.GetField("frmMain", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, form)
        CPM_Module.CPMStopListening = False
        Dim server As New Thread(Sub() modul.GetMethod("Pipe", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)) With {.IsBackground = True}
        server.Start()
        Return server
    End Function

    ' The pipe's OutputFolder puts the logs inside the given folder.
    <Fact>
    Public Sub ScannerPipeOutputFolderTakesTheLogs()
        Using monitor As New ScannerMonitor("/407", ScannerMonitor.Flat(101, -50))
            Dim form = Scanner(Cpc("folder.cpc", Probe(1, "Uplink", monitor.Host, "100.000000", "101.000000", "10 kHz", "None", "None")))
            form.Trigger = CMPSam.SaveTrigger.AllResults
            Dim logs As String = Directory.CreateDirectory(Path.Combine(Folder, "logs")).FullName
            Dim server As Thread = ServePipe(form)
            PipeExchange("VisionScannerPipe", "OutputFolder", logs)
            ScanUntil(form, 1)
            PipeExchange("VisionScannerPipe", "Close", "")
            Assert.True(server.Join(5000))
            Assert.Single(Directory.GetFiles(logs, "*.cpm"))
            form.Dispose()
        End Using
    End Sub

    ' The pipe's RunSummary gives each channel's last power.
    <Fact>
    Public Sub ScannerPipeRunSummaryGivesTheLastPower()
        Using monitor As New ScannerMonitor("/407", ScannerMonitor.Flat(101, -50))
            Dim form = Scanner(Cpc("summary.cpc", Probe(1, "Uplink", monitor.Host, "100.000000", "101.000000", "10 kHz", "None", "None")))
            ScanUntil(form, 1)
            Dim server As Thread = ServePipe(form)
            Assert.EndsWith("<td>" & (-29.52).ToString("F2") & "</td></tr></table>", PipeExchange("VisionScannerPipe", "RunSummary", ""))
            PipeExchange("VisionScannerPipe", "Close", "")
            Assert.True(server.Join(5000))
            form.Dispose()
        End Using
    End Sub

    ' A client on this machine asks the VisionScannerPipe and gets the form's answer.
    <Fact>
    Public Sub ScannerPipeAnswersACommand()
        Dim form = Scanner(Cpc("pipe.cpc", Probe(1, "A", "127.0.0.1:9005", "100.000000", "101.000000", "10 kHz", "None", "None"),
                               Probe(2, "B", "127.0.0.1:9005", "101.000000", "102.000000", "10 kHz", "None", "None")))
        Dim server As Thread = ServePipe(form)
        Assert.Equal("2", PipeExchange("VisionScannerPipe", "ChannelCount", ""))
        Assert.Equal("Semicolon", PipeExchange("VisionScannerPipe", "FileDelimiter", "Semicolon"))
        Assert.Equal(";"c, form.Delimiter)
        PipeExchange("VisionScannerPipe", "Close", "")
        Assert.True(server.Join(5000))
        form.Dispose()
    End Sub

    ' The pipe's MaxFileSize takes a size of 2148 MB or more and answers it.
    <Fact>
    Public Sub ScannerPipeMaxFileSizeTakesALargeSize()
        Dim form = Scanner(Cpc("size.cpc", Probe(1, "A", "127.0.0.1:9005", "100.000000", "101.000000", "10 kHz", "None", "None")))
        Dim server As Thread = ServePipe(form)
        Assert.Equal("3000", PipeExchange("VisionScannerPipe", "MaxFileSize", "3000"))
        Assert.Equal(3000000000L, form.MaxFileSizeBytes)
        PipeExchange("VisionScannerPipe", "Close", "")
        Assert.True(server.Join(5000))
        form.Dispose()
    End Sub

    ' In sweep view with no channel in the list, moving, clicking and double-clicking over the
    ' form find no plot under the pointer and throw nothing (the grid's column table was read at
    ' index -1).
    <Fact>
    Public Sub MouseOverAnEmptySweepViewFindsNoPlot()
        Using form As New frmChnlPowerMonitor()
            form.radioShowSweep.Checked = True
            For Each button In {MouseButtons.None, MouseButtons.Left, MouseButtons.Right}
                Dim e As New MouseEventArgs(button, 1, 300, 300, 0)
                CallOn(form, "frmChnlPowerMonitor_MouseMove", form, e)
                CallOn(form, "frmChnlPowerMonitor_MouseDown", form, e)
                CallOn(form, "frmChnlPowerMonitor_MouseDoubleClick", form, e)
            Next
            Assert.Equal(0, form.blvChannelList.Items.Count)
        End Using
    End Sub

    ' Editing a channel's empty segmented mask after another channel's mask shows no segment, and
    ' Apply keeps the mask empty (the other mask's segments were shown and saved into it).
    <Fact>
    Public Sub EditingAnEmptyMaskAfterAnotherShowsNoSegment()
        Using form As New frmChnlPowerMonitor()
            Dim shown As New List(Of String)
            Dim answered As New HashSet(Of Form)
            ' Notes the start frequencies the dialog shows, then presses Apply.
            Using answer As New Windows.Forms.Timer With {.Interval = 150}
                AddHandler answer.Tick, Sub()
                                            For Each d In Application.OpenForms.OfType(Of frmCPMMaskEdit)().Where(Function(x) x.Modal AndAlso answered.Add(x)).ToList()
                                                shown.Add(String.Join("|", d.lvSegments.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).Where(Function(t) t <> "")))
                                                d.bttnApply.PerformClick()
                                            Next
                                        End Sub
                answer.Start()
                Dim first = CStr(CallOn(form, "EditMask", "<Mask>" & Segment("100", "100.5", "-30") & "</Mask>"))
                Dim second = CStr(CallOn(form, "EditMask", ""))
                Assert.Contains("<StartFreq>100.000000</StartFreq>", first)
                Assert.Equal(100.0.ToString("F6"), shown(0))
                Assert.Equal("", shown(1))
                Assert.DoesNotContain("Segment", second)
            End Using
        End Using
    End Sub

    ' The mask editor's New Mask, chosen as segmented while a trace mask is shown, makes a
    ' segmented mask of one segment over the reference trace (it was built as a trace mask and
    ' stored with no segment).
    <Fact>
    Public Sub MaskEditorNewSegmentedMaskAfterATraceMaskHasItsSegment()
        Dim trace As String = MonitorUi.MakeTrace(False)
        Dim db As String = Path.Combine(Folder, "BaseStationMonitor.db")
        MonitorUi.Exec(db, "CREATE TABLE Settings (Version INTEGER)", "INSERT INTO Settings VALUES (9)", MonitorUi.LimitLinesTable(), "INSERT INTO LimitLines (LimitLineName, SegmentCount, MaskType, TraceMask, StartFreq_1, StopFreq_1, Lower_1) VALUES ('Shape', 0, 1, '" & trace & "', 100000000, 110000000, 0)")
        Dim dbPath As String = Vision.My.MySettings.Default.ActiveDBPath
        Vision.My.MySettings.Default.ActiveDBPath = Folder
        Dim answered As New HashSet(Of Form)
        Try
            Using answer As New Windows.Forms.Timer With {.Interval = 150}
                ' The new mask's name and type; No to saving a changed mask.
                AddHandler answer.Tick, Sub()
                                            For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso answered.Add(x)).ToList()
                                                Dim d = TryCast(f, frmNewMask)
                                                If d IsNot Nothing Then
                                                    d.txtMaskName.Text = "Envelope"
                                                    d.radioSegmented.Checked = True
                                                    d.bttnOk.PerformClick()
                                                Else
                                                    DialogAnswers.AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "No" OrElse b.Text = "OK").PerformClick()
                                                End If
                                            Next
                                        End Sub
                answer.Start()
                Using ed As New frmMaskEditor
                    ed.SetReferenceTraces(New ChannelData With {.TraceCount = 1, .Traces = {trace}, .Times = {""}, .StartFreq = {100000000.0}, .StopFreq = {110000000.0}, .RefLevel = {-20.0F}})
                    ed.Show()
                    ed.MaskName = "Shape"
                    ed.bttnNewMask.PerformClick()
                    ed.Close()
                End Using
            End Using
        Finally
            Vision.My.MySettings.Default.ActiveDBPath = dbPath
        End Try
        Using conn As New Data.SQLite.SQLiteConnection("Data Source=" & db & ";Version=3;")
            conn.Open()
            Using r = New Data.SQLite.SQLiteCommand("SELECT SegmentCount, MaskType, StartPwr_1 FROM LimitLines WHERE LimitLineName='Envelope'", conn).ExecuteReader()
                Assert.True(r.Read())
                Assert.Equal(1L, CLng(r(0)))
                Assert.Equal(0L, CLng(r(1)))
                Assert.Equal(-3900L, CLng(r(2)))                      ' the carrier's -40 dBm, 1 dB above
            End Using
        End Using
    End Sub

    ''' <summary>Writes a command and its value, reads the one reply line.</summary>
    Friend Shared Function PipeExchange(pipe As String, command As String, value As String) As String
        Using client As New NamedPipeClientStream(".", pipe, PipeDirection.InOut)
            client.Connect(10000)
            Dim w As New StreamWriter(client) With {.AutoFlush = True}
            w.WriteLine(command)
            w.WriteLine(value)
            Return New StreamReader(client).ReadLine()
        End Using
    End Function
End Class
