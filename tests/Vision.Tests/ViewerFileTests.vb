Imports System.Drawing
Imports System.Globalization
Imports System.Reflection
Imports System.Text
Imports System.Xml.Linq
Imports Microsoft.Win32
Imports Vision
Imports Xunit

''' <summary>
''' File Viewer (frmFileViewer) jobs on files it reads and writes: a Port Scanner .cpm log and
''' its coverage exported to KML, an instrument .rsm trace, a folder of them combined into
''' Combined.cpm; and the lock on remote file delete. The program joins paths with "\":
''' run under MONO_IOMAP=all, as the program is.
''' </summary>
Public Class ViewerFileTests
    Implements IDisposable

    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "viewer-" & Guid.NewGuid().ToString("N"))
    Private Shared ReadOnly inv As CultureInfo = CultureInfo.InvariantCulture

    Public Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>A record line as the Port Scanner writes it (frmChnlPowerMonitor.DisplayResults.vb).</summary>
    Friend Shared Function Record(d As String, desc As String, host As String, antenna As Integer, sweep As Integer, power As Single, startMHz As Double, stopMHz As Double, points As Single()) As String
        Dim cells As New List(Of String) From {desc, host, antenna.ToString(inv), New Date(2024, 5, 1, 10, 0, sweep).ToString("yyyy'-'MM'-'dd HH':'mm':'ss.ff", inv),
            power.ToString("F2", inv), "Pass", (38.9 + sweep * 0.001).ToString("F5", inv), (-77.03).ToString("F5", inv), "4.50",
            startMHz.ToString("F6", inv), stopMHz.ToString("F6", inv), "-20.00"}
        cells.AddRange(points.Select(Function(p) p.ToString("F2", inv)))
        Return String.Join(d, cells)
    End Function

    Friend Shared Function Header(d As String) As String
        Return String.Join(d, {"Description", "Hostname", "Antenna #", "TimeStamp", "Chnl Pwr", "Pass/Fail", "Latitude", "Longitude", "OBW", "Start Freq", "Stop Freq", "Ref Level", "Trace Data"})
    End Function

    Private Shared Function Sweeps(fv As frmFileViewer) As List(Of CPMSweepDefinition)
        Return fv.lvCPMFilelist.Items.Cast(Of ListViewItem)().Select(Function(i) CType(i.Tag, CPMSweepDefinition)).ToList()
    End Function

    <Fact>
    Public Sub PortScannerCpmFileIsReadIntoChannelsAndSweeps()
        Dim tab As String = vbTab
        Dim lines As New List(Of String) From {Header(tab), ""}
        For s As Integer = 0 To 2
            lines.Add(Record(tab, "LTE B13", "127.0.0.1:9001", 1, s, -50.5F - s, 746, 756, {-100, -60.25F, -99}))
            lines.Add(Record(tab, "PCS", "127.0.0.1:9001", 2, s, -70, 1930, 1945, {-101, -80, -102}))
        Next
        Dim file As String = Path.Combine(Folder, "Scan.cpm")
        IO.File.WriteAllText(file, String.Join(vbCrLf, lines) & vbCrLf)

        Using fv As New frmFileViewer
            fv.OpenCPMFile(file)
            Dim list = Sweeps(fv)
            Assert.Equal(2, list.Count)
            Dim b13 = list.Single(Function(c) c.Description = "LTE B13")
            Assert.Equal("127.0.0.1:9001", b13.Hostname)
            Assert.Equal(1, b13.Channel)
            Assert.Equal(3, b13.SweepCount)
            Assert.Equal(746000000.0F, b13.StartFreq)
            Assert.Equal(756000000.0F, b13.StopFreq)
            Assert.Equal({-50.5F, -51.5F, -52.5F}, b13.ChnlPwr.ToArray())
            Assert.Equal(38.902F, b13.GPS(2).Y, 3)
            Assert.Equal(New Date(2024, 5, 1, 10, 0, 1), b13.TimeStamp(1))
            ' The trace keeps the raw text of the points, delimiters included.
            Assert.Equal("-100.00" & tab & "-60.25" & tab & "-99.00", b13.Traces(0))
            ' The list shows the centre frequency of each channel.
            Assert.Contains(fv.lvCPMFilelist.Items.Cast(Of ListViewItem)(), Function(i) i.Text = "PCS" AndAlso i.SubItems(2).Text = "3")
        End Using
    End Sub

    ' The delimiter is the one that splits the header line into the most fields; lines without a
    ' numeric last field (headers, notes) are not records.
    <Fact>
    Public Sub CpmDelimiterComesFromTheHeaderAndNonRecordLinesAreSkipped()
        Dim lines As New List(Of String) From {Header(";"), "", "note; written by hand; not a record; x; x; x; x; x; x; end",
            Record(";", "Wide", "host1", 3, 0, -40, 100, 200, {-90, -91, -92})}
        Dim file As String = Path.Combine(Folder, "Semicolon.cpm")
        IO.File.WriteAllText(file, String.Join(vbCrLf, lines))

        Using fv As New frmFileViewer
            fv.OpenCPMFile(file)
            Dim one = Assert.Single(Sweeps(fv))
            Assert.Equal("Wide", one.Description)
            Assert.Equal(3, one.Channel)
            Assert.Equal(1, one.SweepCount)
            Assert.Equal("-90.00;-91.00;-92.00", one.Traces(0))
        End Using
    End Sub

    ' A trace whose first point lies at the reference level keeps only its own points.
    <Fact>
    Public Sub CpmTraceStartingAtTheReferenceLevelKeepsItsPoints()
        Dim file As String = Path.Combine(Folder, "Clipped.cpm")
        IO.File.WriteAllLines(file, {Header(vbTab), "", Record(vbTab, "LTE B13", "rsm1", 1, 0, -30, 746, 756, {-20, -60, -99})})

        Using fv As New frmFileViewer
            fv.OpenCPMFile(file)
            Assert.Equal("-20.00" & vbTab & "-60.00" & vbTab & "-99.00", Assert.Single(Sweeps(fv)).Traces(0))
        End Using
    End Sub

    ''' <summary>An instrument trace file; Extra goes in front of the XML, as some instruments send it.</summary>
    Friend Shared Function Rsm(Optional extra As String = "", Optional second As Integer = 7, Optional peak As Single = -40, Optional hour As Integer = 9) As String
        Dim sb As New StringBuilder(extra)
        sb.AppendLine("<?xml version=""1.0"" encoding=""utf-8""?>")
        sb.AppendLine("<Measurement><Instrument><Model value=""RSM-SIM""/><ExternalSerialNumber value=""1418017""/></Instrument>")
        sb.AppendLine("<Description value=""Roof north""/>")
        sb.AppendFormat("<TimeStamp year=""2024"" month=""5"" day=""2"" hour=""{1}"" minute=""30"" second=""{0}""/>", second, hour).AppendLine()
        sb.AppendLine("<GPS><Latitude value=""38.90125""/><Longitude value=""-77.03250""/></GPS><Settings>")
        For Each kv In {"SwitchAntennaMux=2", "StartFrequency=746000000", "StopFrequency=756000000", "CenterFrequency=751000000", "Span=10000000",
                        "RBW=30000", "VBW=10000", "SenseAverageType=NORMal", "SweepMode=FAST", "DisplayPointCount=5", "DisplayReferenceLevel=-20"}
            sb.AppendFormat("<Setting id=""{0}"" value=""{1}""/>", kv.Split("="c)(0), kv.Split("="c)(1)).AppendLine()
        Next
        sb.AppendLine("</Settings><Traces><Trace name=""Trace1""><TraceData>")
        For Each p As Single In {-100.0F, -70.0F, peak, -70.0F, -100.0F}
            sb.AppendFormat(inv, "<Point value=""{0:F2}""/>", p).AppendLine()
        Next
        sb.AppendLine("</TraceData></Trace></Traces></Measurement>")
        Return sb.ToString()
    End Function

    <Fact>
    Public Sub RsmFileGivesItsTraceAndSettings()
        Dim t As Sam.TraceDescription = Sam.ParseRSMTrace(Rsm("#41234"))
        Assert.Equal("RSM-SIM", t.Model)
        Assert.Equal("Roof north", t.Description)
        Assert.Equal(2, t.Antenna)
        Assert.Equal(746000000L, t.StartFreq)
        Assert.Equal(756000000L, t.StopFreq)
        Assert.Equal(10000000L, t.Span)
        Assert.Equal(30000L, t.RBW)
        Assert.Equal(10000L, t.VBW)
        Assert.Equal("NORMal", t.TraceMode)
        Assert.Equal(-20.0F, t.RefLevel)
        Assert.Equal(38.90125F, t.GPS.Y, 4)
        Assert.Equal(-77.0325F, t.GPS.X, 4)
        Assert.Equal(New Date(2024, 5, 2, 9, 30, 7), t.TimeStamp)
        Assert.Equal({-100.0F, -70.0F, -40.0F, -70.0F, -100.0F}, t.DataArray)
        ' Channel power: mean linear power of the points times span / RBW.
        Dim mean As Double = (2 * 10 ^ -10 + 2 * 10 ^ -7 + 10 ^ -4) / 5
        Assert.Equal(10 * Math.Log10(mean * 10000000 / 30000), t.ChannelPower, 2)
    End Sub

    <Fact>
    Public Sub FolderOfRsmFilesIsCombinedIntoOneCpm()
        IO.File.WriteAllText(Path.Combine(Folder, "a.rsm"), Rsm("#41234", 1, -40))
        IO.File.WriteAllText(Path.Combine(Folder, "b.rsm"), Rsm("", 2, -50))
        IO.File.WriteAllText(Path.Combine(Folder, "c.rsm"), Rsm("", 3, -60, hour:=15))

        WithViewer(
            Sub(fv, answers)
                answers.AddMessage("OK")
                GetType(frmFileViewer).GetMethod("RSM2CPM", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(fv, {Folder})
                ' The run ends with its report of the files and bands.
                Assert.Contains(answers.Messages, Function(m) m.Contains("File processed:  3 of 3") AndAlso m.Contains("(746.000 MHz - 756.000 MHz): 3"))

                ' The bytes in front of the XML are stripped from the source file itself.
                Assert.StartsWith("<?xml", IO.File.ReadAllText(Path.Combine(Folder, "a.rsm")))
                Dim combined As String = Path.Combine(Folder, "Combined.cpm")
                Dim lines As String() = IO.File.ReadAllLines(combined)
                Assert.Equal(2 + 3, lines.Length)
                Assert.StartsWith("Description" & vbTab & "Hostname", lines(0))
                Dim rows = lines.Skip(2).Select(Function(l) l.Split(CChar(vbTab))).ToList()
                Assert.All(rows, Sub(r)
                                     Assert.Equal("RSM_File_0", r(0))
                                     Assert.Equal("RSM-SIM-1418017", r(1))
                                     Assert.Equal("2", r(2))
                                     Assert.Equal(5, r.Length - 12)
                                 End Sub)
                Assert.Equal({-60.0, -50.0, -40.0}, rows.Select(Function(r) Double.Parse(r(14), CultureInfo.CurrentCulture)).OrderBy(Function(v) v).ToArray())
                ' An afternoon measurement keeps its hour (shifted by the whole hours of the local offset).
                Dim afternoon As Date = New Date(2024, 5, 2, 15, 30, 3).AddHours(TimeZone.CurrentTimeZone.GetUtcOffset(Date.Now).Hours)
                Assert.Contains(rows, Function(r) r(3) = afternoon.ToString("yyyy-MM-dd HH:mm:ss", inv))

                ' The combined file opens as one channel with a sweep per file.
                fv.OpenCPMFile(combined)
                Dim one = Assert.Single(Sweeps(fv))
                Assert.Equal(3, one.SweepCount)
                Assert.Equal(746000000.0F, one.StartFreq)
            End Sub)
    End Sub

    ''' <summary>
    ''' Shows a File Viewer and runs Job on it, with Answers taking the modal windows it opens. A
    ''' window that no answer takes is closed after 5 to 10 s, so the job goes on to fail its checks.
    ''' </summary>
    Friend Shared Sub WithViewer(job As Action(Of frmFileViewer, DialogAnswers))
        Using fv As New frmFileViewer With {.Size = New Size(1100, 750)}, unanswered As New Timer With {.Interval = 5000}
            fv.Show()
            Dim answers As New DialogAnswers
            answers.Start(fv)
            AddHandler unanswered.Tick, Sub()
                                            For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(d) d.Modal AndAlso d.Tag IsNot "answered").ToList()
                                                If f.Tag Is "waiting" Then f.Close() Else f.Tag = "waiting"
                                            Next
                                        End Sub
            unanswered.Start()
            Try
                job(fv, answers)
                Assert.Equal(0, answers.Pending)
            Finally
                CType(GetOn(answers, "Tick"), Timer).Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CoverageOfTheSelectedChannelIsExportedToKml()
        Dim lines As New List(Of String) From {Header(vbTab), ""}
        For s As Integer = 0 To 2
            lines.Add(Record(vbTab, "LTE B13", "rsm1", 1, s, -50 - 20 * s, 746, 756, {-100, -60, -99}))
        Next
        Dim file As String = Path.Combine(Folder, "Drive.cpm")
        IO.File.WriteAllLines(file, lines)
        Dim marks = ExportCoverage(file, Path.Combine(Folder, "drive.kml"))
        Assert.Equal(3, marks.Count)
        ' Strongest green, weakest gray, the middle one half way up the nine styles.
        Assert.Equal({"#GreenColor", "#LightOrangeColor", "#GrayColor"}, marks.Select(Function(m) m.Element(Kml + "styleUrl").Value))
        Dim lonLat = marks(1).Descendants(Kml + "coordinates").Single().Value.Split(","c).Select(Function(v) Double.Parse(v, inv)).ToArray()
        Assert.Equal(-77.03, lonLat(0), 4)
        Assert.Equal(38.901, lonLat(1), 4)
        Assert.Contains("Channel Power: -70.00dBm", marks(1).Element(Kml + "description").Value)
        Assert.Contains("data:image/png;base64,", marks(1).Element(Kml + "description").Value)
    End Sub

    ' A channel whose power is the same in every sweep is exported whole, each point in the
    ' strongest colour.
    <Fact>
    Public Sub CoverageOfAChannelOfEvenPowerIsExportedToKml()
        Dim file As String = Path.Combine(Folder, "Even.cpm")
        IO.File.WriteAllLines(file, {Header(vbTab), "", Record(vbTab, "LTE B13", "rsm1", 1, 0, -60, 746, 756, {-100, -60, -99}),
            Record(vbTab, "LTE B13", "rsm1", 1, 1, -60, 746, 756, {-100, -61, -99})})
        Dim marks = ExportCoverage(file, Path.Combine(Folder, "even.kml"))
        Assert.Equal({"#GreenColor", "#GreenColor"}, marks.Select(Function(m) m.Element(Kml + "styleUrl").Value))
    End Sub

    ' Export stays on in the coverage map when the sweep is unselected: it then writes nothing.
    <Fact>
    Public Sub CoverageExportWithNoSweepSelectedWritesNothing()
        Dim file As String = Path.Combine(Folder, "None.cpm")
        IO.File.WriteAllLines(file, {Header(vbTab), "", Record(vbTab, "LTE B13", "rsm1", 1, 0, -60, 746, 756, {-100, -60, -99})})
        Dim kmlFile As String = Path.Combine(Folder, "none.kml")
        WithViewer(Sub(fv, answers)
                       fv.comboFileLocation.SelectedIndex = Sam.FileModes.CPMFile
                       fv.OpenCPMFile(file)
                       fv.lvCPMFilelist.Items(0).Selected = True
                       fv.ToolStripButtonCoverageMap.PerformClick()
                       fv.lvCPMFilelist.Items(0).Selected = False
                       Dim export = CType(GetOn(fv, "ToolStripButtonExportKML"), ToolStripButton)
                       Assert.True(export.Enabled)
                       answers.AddFile(kmlFile)
                       export.PerformClick()
                   End Sub)
        Assert.False(IO.File.Exists(kmlFile))
    End Sub

    Private Shared ReadOnly Kml As XNamespace = "http://www.opengis.net/kml/2.2"

    ' Opens the .cpm file, shows the coverage map of its first channel, exports it to the KML file
    ' and gives the file's placemarks.
    Private Function ExportCoverage(file As String, kmlFile As String) As List(Of XElement)
        WithViewer(Sub(fv, answers)
                       fv.comboFileLocation.SelectedIndex = Sam.FileModes.CPMFile
                       fv.OpenCPMFile(file)
                       fv.lvCPMFilelist.Items(0).Selected = True
                       fv.ToolStripButtonCoverageMap.PerformClick()
                       answers.AddFile(kmlFile)
                       CType(GetOn(fv, "ToolStripButtonExportKML"), ToolStripButton).PerformClick()
                   End Sub)
        Return XDocument.Load(kmlFile).Descendants(Kml + "Placemark").ToList()
    End Function

    Friend Shared Sub ForgetDeleteLock()
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Vision\FileViewer")
            key.DeleteValue("LockRemoteDelete", False)
            key.DeleteValue("LockDeletePassword", False)
        End Using
    End Sub

    ' Locking asks for an optional password, and only that password unlocks remote delete.
    <Fact>
    Public Sub RemoteDeleteLockTakesOnlyItsPassword()
        ForgetDeleteLock()
        Try
            WithViewer(Sub(fv, answers)
                           Assert.True(fv.bttnDeleteRMS.Enabled)
                           answers.AddInput("Kestrel7")
                           fv.LockRemoteFileDeleteToolStripMenuItem.PerformClick()
                           Assert.False(fv.bttnDeleteRMS.Enabled)
                           answers.AddInput("guess")
                           fv.LockRemoteFileDeleteToolStripMenuItem.PerformClick()
                           Assert.False(fv.bttnDeleteRMS.Enabled)
                           answers.AddInput("Kestrel7")
                           fv.LockRemoteFileDeleteToolStripMenuItem.PerformClick()
                           Assert.True(fv.bttnDeleteRMS.Enabled)
                       End Sub)
        Finally
            ForgetDeleteLock()
        End Try
    End Sub
End Class
