Imports System.Drawing
Imports System.Net.Sockets
Imports System.Threading
Imports Vision
Imports Xunit

''' <summary>
''' File Viewer (frmFileViewer) jobs on a remote monitor: its files listed, previewed and deleted,
''' all downloaded and combined into a .cpm, and its live trace. The monitor is
''' Vision's own simulator on 127.0.0.1:9001, the port that a host name without one reaches; its
''' storage is the simulator's USER folder, which an FTP server on 127.0.0.1:21 (Debian's
''' python3-pyftpdlib, standing in for the monitor's own) serves as "Internal" to user "ftp" with the
''' monitor's serial number as password. Port 21 needs root, as CI and the sandbox run.
''' </summary>
Public Class ViewerRemoteTests
    Implements IClassFixture(Of ViewerRemoteTests.Monitor)

    Private Const Host As String = "127.0.0.1"
    Private ReadOnly Folder As String

    ''' <summary>The monitor, started once for these tests; the viewer's delete is unlocked.</summary>
    Public NotInheritable Class Monitor
        Implements IDisposable

        Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "monitor-" & Guid.NewGuid().ToString("N"))
        Private ReadOnly StartUpPath As String = Sam.StartUpPath
        Private ReadOnly Sim As New clsSimulator
        Private ReadOnly Ftp As Process

        Public Sub New()
            ViewerFileTests.ForgetDeleteLock()
            Directory.CreateDirectory(Path.Combine(Root, "USER"))
            Sam.StartUpPath = Root
            Process.Start("ln", "-s USER """ & Path.Combine(Root, "Internal") & """").WaitForExit()
            ' A simulator of a test before may still be closing on the port.
            Dim sw As Stopwatch = Stopwatch.StartNew
            Do Until ViewerLocatorTests.Free(9001) OrElse sw.ElapsedMilliseconds > 5000
                Thread.Sleep(50)
            Loop
            Assert.True(ViewerLocatorTests.Free(9001), "127.0.0.1:9001 is held")
            Sim.Initialize(9001)
            CType(GetOn(Sim, "clsSim"), Thread).IsBackground = True
            PortStatus(0) = True
            Listening(9001)
            Dim serial As String = Sam.SendSCPI("*IDN?", Host).Split(","c)(2)
            Assert.True(ViewerLocatorTests.Free(21), "127.0.0.1:21 is held")
            Ftp = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p 21 -w -u ftp -P " & serial & " -d """ & Root & """") With {
                .UseShellExecute = False, .RedirectStandardError = True})
            Ftp.BeginErrorReadLine()
            Listening(21)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If Not Ftp.HasExited Then Ftp.Kill()
            Ftp.WaitForExit()
            ViewerLocatorTests.CloseSimulator(Sim)
            PortStatus(0) = False
            Sam.StartUpPath = StartUpPath
            Directory.Delete(Root, True)
        End Sub

        ''' <summary>Waits up to 10 s for the port to accept a connection.</summary>
        Private Shared Sub Listening(port As Integer)
            Dim until As Date = Now.AddSeconds(10)
            Do
                Try
                    Using c As New TcpClient(Host, port)
                    End Using
                    Return
                Catch ex As SocketException When Now < until
                    Thread.Sleep(100)
                End Try
            Loop
        End Sub
    End Class

    ''' <summary>Each test has the monitor's folder 2024 to itself.</summary>
    Public Sub New(monitor As Monitor)
        Folder = Path.Combine(monitor.Root, "USER", "2024")
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Directory.CreateDirectory(Folder)
    End Sub

    ''' <summary>Remote mode on the monitor, its folder tree listed and the folder 2024 chosen.</summary>
    Private Shared Sub OpenFolder(fv As frmFileViewer)
        fv.comboFileLocation.SelectedIndex = Sam.FileModes.RemoteRSM
        fv.txtRemoteHostName.Text = Host
        fv.bttnRefreshRemoteFileList.PerformClick()
        Dim node As TreeNode = Assert.Single(fv.treeRemoteFolders.Nodes(0).Nodes.Cast(Of TreeNode)())
        Assert.Equal("2024", node.Text)
        fv.treeRemoteFolders.SelectedNode = node
    End Sub

    ''' <summary>Closes the next folder dialog with OK, keeping the folder it offers.</summary>
    Private Shared Sub AnswerFolderOk(answers As DialogAnswers)
        answers.Add(Function(f)
                        If Not f.GetType().FullName.Contains("CommonDialog") Then Return False
                        DialogAnswers.AllControls(f).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                        Return True
                    End Function)
    End Sub

    Private Shared Function Listed(fv As frmFileViewer) As String()
        Return fv.lvRSMFileList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(n) n).ToArray()
    End Function

    ' The folder's traces are listed (not its setups), one is previewed from the monitor, and a
    ' checked one is deleted on it.
    <Fact>
    Public Sub MonitorFilesAreListedPreviewedAndDeleted()
        File.WriteAllText(Path.Combine(Folder, "north.rsm"), ViewerFileTests.Rsm())
        File.WriteAllText(Path.Combine(Folder, "south.rsm"), ViewerFileTests.Rsm(second:=9))
        File.WriteAllText(Path.Combine(Folder, "setup1.stp"), "setup")
        ViewerFileTests.WithViewer(
            Sub(fv, answers)
                OpenFolder(fv)
                Assert.Equal({"north.rsm", "south.rsm"}, Listed(fv))

                fv.lvRSMFileList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "north.rsm").Selected = True
                Assert.Contains("Model" & vbTab & "RSM-SIM", fv.lstRSMFileDescription.Items.Cast(Of String)())
                Assert.Contains("Start frequency" & vbTab & Sam.FormatFrequency(746000000), fv.lstRSMFileDescription.Items.Cast(Of String)())

                fv.lvRSMFileList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "south.rsm").Checked = True
                answers.AddMessage("OK")
                fv.bttnDeleteRMS.PerformClick()
                Assert.False(File.Exists(Path.Combine(Folder, "south.rsm")))
                Assert.Equal({"north.rsm"}, Listed(fv))
            End Sub)
    End Sub

    ' A previewed trace shows the channel power worked out for it, also where the file's own
    ' figures lack it (a trace of one point).
    <Fact>
    Public Sub MonitorTracePreviewShowsItsChannelPower()
        File.WriteAllText(Path.Combine(Folder, "one.rsm"), ViewerFileTests.Rsm().Replace("DisplayPointCount"" value=""5", "DisplayPointCount"" value=""1") _
            .Replace("<Point value=""-100.00""/>", "").Replace("<Point value=""-70.00""/>", ""))
        ViewerFileTests.WithViewer(
            Sub(fv, answers)
                OpenFolder(fv)
                fv.lvRSMFileList.Items(0).Selected = True
                ' The one point of -40 dBm over span / RBW = 10 MHz / 30 kHz.
                Assert.Equal((-40 + 10 * Math.Log10(10000000 / 30000)).ToString("F2", Sam.ci) & " dBm", fv.lblTraceChnlPwr.Text)
            End Sub)
    End Sub

    ' Every file of the folder is downloaded into a new time-stamped folder, kept on the monitor
    ' when asked, combined into Combined.cpm, and that opens.
    <Fact>
    Public Sub MonitorFilesAreDownloadedAndCombinedIntoACpm()
        For s As Integer = 1 To 3
            File.WriteAllText(Path.Combine(Folder, "trace" & s & ".rsm"), ViewerFileTests.Rsm(second:=s, peak:=-30 - 10 * s))
        Next
        ViewerFileTests.WithViewer(
            Sub(fv, answers)
                OpenFolder(fv)
                AnswerFolderOk(answers)
                answers.AddMessage("No")
                fv.bttnDownloadAndConvert.PerformClick()
                Dim local As String = fv.txtLocalFolder.Text
                Try
                    Assert.Contains("Rendalor Log Files", local)
                    For s As Integer = 1 To 3
                        Dim file As String = Path.Combine(local, "trace" & s & ".rsm")
                        Assert.StartsWith("<?xml", IO.File.ReadAllText(file))
                        ' The file's time is the trace's own.
                        Assert.Equal(New Date(2024, 5, 2, 9, 30, s), IO.File.GetLastWriteTime(file))
                        Assert.True(IO.File.Exists(Path.Combine(Folder, "trace" & s & ".rsm")))
                    Next
                    Assert.Equal(CInt(Sam.FileModes.CPMFile), fv.comboFileLocation.SelectedIndex)
                    Dim channel = CType(Assert.Single(fv.lvCPMFilelist.Items.Cast(Of ListViewItem)()).Tag, CPMSweepDefinition)
                    Assert.Equal(3, channel.SweepCount)
                Finally
                    Directory.Delete(local, True)
                End Try
            End Sub)
    End Sub

    ' Download pressed before the monitor's folders are listed, so with no folder chosen, and the
    ' folder dialog closed with OK, downloads nothing and shows no error.
    <Fact>
    Public Sub DownloadWithNoMonitorFolderChosenDoesNothing()
        ViewerFileTests.WithViewer(
            Sub(fv, answers)
                fv.comboFileLocation.SelectedIndex = Sam.FileModes.RemoteRSM
                Assert.Null(fv.treeRemoteFolders.SelectedNode)
                AnswerFolderOk(answers)
                fv.bttnDownloadRMS.PerformClick()
                Assert.Empty(answers.Messages)
            End Sub)
    End Sub

    ' Live mode on a channel of a .cpm file sets the monitor to the channel's span, with the
    ' bandwidths that span gets, then draws what the monitor sweeps once a second.
    <Fact>
    Public Sub LiveTraceSetsUpTheMonitorAndDrawsItsSweeps()
        Dim cpm As String = Path.Combine(Folder, "drive.cpm")
        File.WriteAllLines(cpm, {ViewerFileTests.Header(vbTab), "",
            ViewerFileTests.Record(vbTab, "LTE B13", Host, 1, 0, -50, 746, 756, {-100, -60, -99}),
            ViewerFileTests.Record(vbTab, "LTE B13", Host, 1, 1, -52, 746, 756, {-100, -62, -99})})
        ViewerFileTests.WithViewer(
            Sub(fv, answers)
                fv.txtRemoteHostName.Text = Host
                fv.comboFileLocation.SelectedIndex = Sam.FileModes.CPMFile
                fv.OpenCPMFile(cpm)
                fv.lvCPMFilelist.Items(0).Selected = True
                ' The Live button shows, within the window.
                Assert.True(fv.radioLiveTrace.Visible)
                Assert.True(fv.ClientRectangle.Contains(fv.RectangleToClient(fv.pnlMultiTraceControls.RectangleToScreen(fv.radioLiveTrace.Bounds))))
                fv.radioLiveTrace.Checked = True
                Assert.Equal(Host, fv.txtLiveURL.Text)
                fv.pctrTrace.BackgroundImage = Nothing
                fv.bttnLiveOk.PerformClick()
                Dim until As Date = Now.AddSeconds(10)
                Do While fv.pctrTrace.BackgroundImage Is Nothing AndAlso Now < until
                    Application.DoEvents()
                    Thread.Sleep(20)
                Loop
                Assert.Equal("746000000", Sam.SendSCPI(":SENSe:FREQuency:STARt?", Host).Trim())
                Assert.Equal("756000000", Sam.SendSCPI(":SENSe:FREQuency:STOP?", Host).Trim())
                Assert.Equal("100000", Sam.SendSCPI(":SENSe:BANDwidth:RESolution?", Host).Trim())
                ' The sweep is drawn in yellow from one end of the graph to the other.
                Dim image As Bitmap = CType(fv.pctrTrace.BackgroundImage, Bitmap)
                Dim columns = Enumerable.Range(0, image.Width).Where(Function(x) Enumerable.Range(0, image.Height).Any(Function(y) image.GetPixel(x, y).ToArgb() = Color.Yellow.ToArgb())).ToList()
                Assert.InRange(columns.Min(), 0, image.Width \ 10)
                Assert.InRange(columns.Max(), image.Width * 9 \ 10, image.Width)
            End Sub)
    End Sub
End Class
