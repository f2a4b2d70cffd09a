Imports System.Data.SQLite
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports ComponentOwl.BetterListView
Imports Vision
Imports Xunit

''' <summary>
''' Channel Occupancy (frmOccupancy) through its own code: an archive folder of monitor databases
''' made here (the tables as the DB Creator writes them), opened, reported, exported, and the
''' VisionOccupancyPipe. The form is started as Occupancy_Module.Main starts it, with its Load
''' handler called directly.
''' </summary>
Public Class OccupancyTests
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "occ-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' One day folder with NorthSite's databases: four traces on port 1, 11 points over 700-701
    ''' MHz. With 500 kHz bins, 700.0 stays at -100 dBm, 700.5 reaches -70 dBm in one trace only,
    ''' 701.0 is at -60 dBm in every trace.
    ''' </summary>
    Public Sub New()
        Dim folder As String = Path.Combine(Root, "2026-12-01")
        Directory.CreateDirectory(folder)
        Using cn As New SQLiteConnection("Data Source=" & Path.Combine(folder, "BaseStationMonitor.db") & ";Version=3;")
            cn.Open()
            Exec(cn, "CREATE TABLE BaseStations (ID INTEGER PRIMARY KEY AUTOINCREMENT, BaseStationName TEXT, Description TEXT, Longitude REAL, Latitude REAL, TracesDataBase TEXT, URL TEXT)")
            Exec(cn, "INSERT INTO BaseStations (BaseStationName, Description, Longitude, Latitude, TracesDataBase, URL) VALUES ('NorthSite', 'North roof', -90.25, 38.65, 'NorthSite.db', '127.0.0.1:9005')")
        End Using
        Using cn As New SQLiteConnection("Data Source=" & Path.Combine(folder, "NorthSite.db") & ";Version=3;")
            cn.Open()
            Exec(cn, "CREATE TABLE Traces (ID INTEGER PRIMARY KEY AUTOINCREMENT, PortNumber INTEGER, BaseStationName TEXT, TraceTime TEXT, StartFrequency REAL, StopFrequency REAL, TraceData TEXT)")
            For t As Integer = 0 To 3
                Dim points As New List(Of String)
                For p As Integer = 0 To 10
                    Dim dBm As String = "-100.0"
                    If p >= 3 AndAlso p <= 7 Then dBm = If(t = 0, "-70.0", "-110.0")
                    If p >= 8 Then dBm = "-60.0"
                    points.Add(dBm)
                Next
                Exec(cn, "INSERT INTO Traces (PortNumber, BaseStationName, TraceTime, StartFrequency, StopFrequency, TraceData) VALUES (1, 'NorthSite', '2026-12-01 0" & t & ":00:00', 700000000, 701000000, '" & String.Join(",", points) & "')")
            Next
        End Using
    End Sub

    Private Shared Sub Exec(cn As SQLiteConnection, sql As String)
        Using cmd As New SQLiteCommand(sql, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Function OpenReport() As frmOccupancy
        Dim form As New frmOccupancy()
        form.frmOccupancy_Load(New Object, EventArgs.Empty)
        Sam.RootFolder = Root
        form.OpenArchiveFolder()
        form.txtStartFreq.Text = (700).ToString("F1", Sam.ci)
        form.txtStopFreq.Text = (701).ToString("F1", Sam.ci)
        form.txtChannelWidth.Text = "500"
        form.txtUsageThreshold.Text = "-80"
        form.radioMean.Checked = True
        Return form
    End Function

    ' The archive's folder is found, its traces binned by channel and each bin grouped as
    ' pass, marginal or fail against the threshold by its mean and maximum.
    <Fact>
    Public Sub ReportBinsTheTracesAndGroupsEachChannel()
        Dim form = OpenReport()
        Assert.Equal("2026-12-01", form.ListView1.Items(0).Text)
        Assert.Equal("NorthSite.db", form.ComboFilename.Text)
        form.GenerateOccupancyReport()
        Dim rows = form.blvReport.Items.Cast(Of BetterListViewItem)().ToArray()
        Assert.Equal(3, rows.Length)
        ' Count (traces), min, mean, max per bin.
        Assert.Equal({"4", "-110", "-100", "-70"}, rows(1).SubItems.Cast(Of BetterListViewSubItem)().Skip(2).Take(4).Select(Function(s) s.Text).ToArray())
        Assert.Same(form.blvReport.Groups(0), rows(0).Group)
        Assert.Same(form.blvReport.Groups(1), rows(1).Group)
        Assert.Same(form.blvReport.Groups(2), rows(2).Group)
        form.Dispose()
    End Sub

    ' A day folder whose traces database holds no table (a file left empty) is passed over: the
    ' report lists the other days' channels and the settings can be used again.
    <Fact>
    Public Sub ReportPassesOverADayWhoseDatabaseHoldsNoTraces()
        Dim empty As String = Path.Combine(Root, "2026-11-30")
        Directory.CreateDirectory(empty)
        File.WriteAllBytes(Path.Combine(empty, "BaseStationMonitor.db"), {})
        File.WriteAllBytes(Path.Combine(empty, "NorthSite.db"), {})
        Dim form = OpenReport()
        Assert.Equal(2, form.ListView1.CheckedItems.Count)
        form.GenerateOccupancyReport()
        Assert.Equal(3, form.blvReport.Items.Count)
        Assert.True(form.pnlSettings.Enabled)
        form.Dispose()
    End Sub

    ' The CSV export lists every channel with the owner imported for its frequency.
    <Fact>
    Public Sub CsvExportCarriesTheImportedOwners()
        Dim form = OpenReport()
        form.GenerateOccupancyReport()
        Dim owners As String = Path.Combine(Root, "owners.csv")
        File.WriteAllText(owners, "701,Utility radio" & vbCrLf)
        form.LoadOwnerList(owners)
        Dim csv As String = Path.Combine(Root, "report.csv")
        form.CreateCSVReport(csv)
        Dim lines() As String = File.ReadAllLines(csv)
        Assert.Contains(lines, Function(l) l.StartsWith("Monitor Description: North roof"))
        Dim sep As String = If(Sam.ExportDelimiter = Sam.SystemSeparater, vbTab, Sam.ExportDelimiter)
        Dim row As String = lines.First(Function(l) l.StartsWith("3" & sep))
        Assert.EndsWith(sep & "Utility radio", row)
        form.Dispose()
    End Sub

    ' The owner list saved from the report (Save Owner/Assignee List) loads back with its
    ' owners.
    <Fact>
    Public Sub SavedOwnerListLoadsBackWithItsOwners()
        Dim form = OpenReport()
        form.GenerateOccupancyReport()
        Dim owners As String = Path.Combine(Root, "owners.csv")
        File.WriteAllText(owners, "701,Utility radio" & vbCrLf)
        form.LoadOwnerList(owners)
        Dim saved As String = Path.Combine(Root, "saved.csv")
        Using answer As New Windows.Forms.Timer With {.Interval = 150}
            AddHandler answer.Tick, Sub()
                                        Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso f.GetType().FullName.Contains("CommonDialog"))
                                        If dialog Is Nothing Then Return
                                        DialogAnswers.AllControls(dialog).OfType(Of ComboBox)().Last(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("*")).Text = saved
                                        DialogAnswers.AllControls(dialog).OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                    End Sub
            answer.Start()
            form.SaveFrequencyOwnersToolStripMenuItem.PerformClick()
        End Using
        form.Dispose()
        Dim again = OpenReport()
        again.GenerateOccupancyReport()
        Assert.Equal(saved, again.LoadOwnerList(saved))
        Assert.Equal("Utility radio", again.blvReport.Items(2).SubItems(again.blvReport.Columns.Count - 1).Text)
        again.Dispose()
    End Sub

    ' A selected channel shows its power histogram (2 dB bins from -130 dBm, the cursor reading
    ' the level under it) or its time-of-day histogram (15 min slots, red above the threshold).
    <Fact>
    Public Sub SelectedChannelShowsItsPowerAndTimeOfDayHistograms()
        Dim form = OpenReport()
        form.GenerateOccupancyReport()
        form.Show()
        form.blvReport.Items(2).Selected = True                          ' 701 MHz, -60 dBm in every trace
        Dim power As New Bitmap(form.pctrDistribution.Image)
        Assert.Equal(Color.DeepSkyBlue.ToArgb(), power.GetPixel(35 * 4 + 3, 10).ToArgb())   ' the tallest bar
        CallOn(form, "pctrDistribution_MouseMove", form.pctrDistribution, New MouseEventArgs(MouseButtons.None, 0, 35 * 4 + 2, 50, 0))
        Assert.Equal((-60).ToString("N2") & " dBm", form.lblCursorLocation.Text)
        form.radioTimeOfDayGraph.Checked = True
        Dim times As New Bitmap(form.pctrDistribution.Image)
        Assert.Equal(Color.Red.ToArgb(), times.GetPixel(4 * 3 + 2, 10).ToArgb())          ' 01:00, every reading a fail
        Assert.Equal(Color.FromArgb(34, 34, 34).ToArgb(), times.GetPixel(5 * 3 + 2, 10).ToArgb())   ' 01:15, no readings
        form.Dispose()
    End Sub

    ' Inside Vision (Measurements > Occupancy): in I/Q mode Capture, Play AM, Play FM and Save
    ' lie on the plot (under Mono they stayed where they were before the window was scaled and
    ' sized inside the shell, behind the folder list).
    <Fact>
    Public Sub IqButtonsLieOnThePlotInsideTheShell()
        Dim shell As New frmWrapper With {.Bounds = New Rectangle(0, 0, 1280, 1020)}
        shell.mainProgressBar = shell.pbarWrapperProgress
        Dim form As frmOccupancy = GetOn(shell, "mdiChannelOccupancy")
        form.Tag = "Channel Occupancy"
        Try
            ShellTests.ShowWithoutLoad(shell)
            CallOn(shell, "bttnChannelOccupancy_Click", shell.bttnChannelOccupancy, EventArgs.Empty)
            form.radioIQ.Checked = True
            For Each b In {form.bttnCapture, form.bttnPlayAM, form.bttnPlayFM, form.bttnSave}
                Assert.True(b.Visible)
                Assert.True(form.pctrDistribution.Bounds.Contains(b.Bounds), b.Name & " at " & b.Bounds.ToString())
            Next
        Finally
            ShellTests.CloseShell(shell)
        End Try
    End Sub

    ' A client on this machine sets the threshold through the VisionOccupancyPipe.
    <Fact>
    Public Sub OccupancyPipeAnswersACommand()
        Dim form = OpenReport()
        Dim modul As Type = GetType(Occupancy_Module)
        modul.GetField("frmMain", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, form)
        ' The pipe has no Close command: with the flag already set, the loop ends after one exchange.
        Occupancy_Module.StopListening = True
        Dim server As New Thread(Sub() modul.GetMethod("Pipe", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)) With {.IsBackground = True}
        server.Start()
        Assert.Equal("-92.50", ScannerTests.PipeExchange("VisionOccupancyPipe", "Threshold", (-92.5).ToString(Sam.ci)))
        Assert.Equal("-92.50", form.txtUsageThreshold.Text)
        Assert.True(server.Join(5000))
        form.Dispose()
    End Sub
End Class
