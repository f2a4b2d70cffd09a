Imports System.Data.SQLite
Imports System.Reflection
Imports System.Xml.Serialization
Imports ComponentOwl.BetterListView
Imports Vision
Imports Xunit

' The Database Creator (frmCreateDB) on a definition of two monitors, three channels and a mask.
' Its loaders and writers are the private members its buttons call after their file dialogs.
Public Class DbCreatorTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own folder under the temp
    ''' path, and Dispose removes it.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "v4db" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Forms As New List(Of frmCreateDB)

    Public Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Forms
            f.Dispose()
        Next
        ' Pooled SQLite connections can keep the database files open. Clearing the pools first
        ' lets the recursive delete remove them.
        SQLiteConnection.ClearAllPools()
        Directory.Delete(Folder, True)
    End Sub

    Private Shared Function Channel(port As Integer, startMHz As Double, stopMHz As Double, mode As String, mask As String) As frmCreateDB.ChannelDetails
        ' Frequencies are given in MHz. The carrier is the midpoint, for example (740 + 760) / 2 =
        ' 750.
        Return New frmCreateDB.ChannelDetails With {.AntennaPort = port, .StartFreq = startMHz, .StopFreq = stopMHz, .RBW = 100, .VBW = 30,
            .RefLevel = -20, .RefLevelOffset = 1.5, .AttenuationLevel = 10, .ScanStatus = True, .CarrierFreq = (startMHz + stopMHz) / 2,
            .Preamp = True, .FFT = False, .TimeOut = 10, .Sector = 120, .TraceMode = mode, .Averaging = 20, .TracePoints = 551, .MaskName = mask}
    End Function

    Private Shared Function Definition() As frmCreateDB.ProbeInfo()
        ' North has two channels on ports 1 and 2, one using the LTE700 mask. South has one
        ' channel on port 3. Both monitors share one URL.
        Dim north As New frmCreateDB.ProbeInfo With {.Name = "North Site", .Description = "roof", .Latitude = 38.5, .Longitude = -90.25, .Height = 30,
            .URL = "127.0.0.1:9024", .Contact = "ops", .GroupName = "East", .WebPort = 80, .Model = "MS2710xA Simulator",
            .Channels = {Channel(1, 740, 760, "Normal", "LTE700"), Channel(2, 850, 870, "Max Hold", "")}}
        Dim south As New frmCreateDB.ProbeInfo With {.Name = "South Site", .Description = "mast", .Latitude = 38.4, .Longitude = -90.3, .Height = 20,
            .URL = "127.0.0.1:9024", .Contact = "ops", .GroupName = "West", .WebPort = 80, .Model = "MS2710xA Simulator",
            .Channels = {Channel(3, 1930, 1990, "Rolling Max Hold", "")}}
        Return {north, south}
    End Function

    Private Function NewCreator() As frmCreateDB
        ' The form is shown so its designer controls and handlers are live. It is kept in Forms so
        ' Dispose closes it.
        Dim f As New frmCreateDB
        Forms.Add(f)
        f.Show()
        Return f
    End Function

    Private Shared Function Run(frm As frmCreateDB, name As String, ParamArray args() As Object) As Object
        ' Invoke wraps any exception thrown by the private method in a TargetInvocationException.
        Return GetType(frmCreateDB).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, args)
    End Function

    ' A designer control declared Private WithEvents (a property over the field).
    Private Shared Function Member(frm As frmCreateDB, name As String) As Object
        Return GetType(frmCreateDB).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)
    End Function

    Private Shared Function Field(frm As frmCreateDB, name As String) As FieldInfo
        ' The FieldInfo is returned and not the value, so callers can both read it (GetValue) and
        ' set it (SetValue, as for DBPath).
        Return GetType(frmCreateDB).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic)
    End Function

    ' A .def file as bttnSave writes it: the serialized monitor array.
    Private Function WriteDefinition(monitors As frmCreateDB.ProbeInfo()) As String
        ' The file name is fixed, so each call in a test overwrites the last definition.
        Dim file As String = Path.Combine(Folder, "sites.def")
        Using fs = IO.File.Create(file)
            Call New XmlSerializer(GetType(frmCreateDB.ProbeInfo())).Serialize(fs, monitors)
        End Using
        Return file
    End Function

    ' What bttnLoad does with a chosen .def, then bttnImportMasks with a chosen .msk.
    Private Function LoadDefinition(defFile As String) As frmCreateDB
        Dim frm = NewCreator()
        Run(frm, "LoadFromXML", defFile)
        Run(frm, "DisplayMonitors")
        Dim msk As String = Path.Combine(Folder, "masks.msk")
        ' The mask line holds a name, two fields and data. The data 740,750,-50 and 750,760,-60
        ' are the two segments, which match the segment count of 2 and the second segment's 750
        ' MHz and -60 dBm read back from LimitLines in later tests.
        IO.File.WriteAllLines(msk, {"Vision Masks Version 2", "LTE700" & vbTab & "0" & vbTab & "2" & vbTab & "740,750,-50,750,760,-60"})
        Run(frm, "ImportMasks", msk)
        Return frm
    End Function

    Private Function CreateDatabase(out As String) As String
        Return CreateDatabase(LoadDefinition(WriteDefinition(Definition())), out)
    End Function

    Private Function CreateDatabase(frm As frmCreateDB, out As String) As String
        ' Ping and Locate leave each monitor's model in its row; without it Create asks the monitor.
        For Each item In Member(frm, "blvBaseStations").Items
            item.SubItems(0).Tag = "MS2710xA Simulator"
        Next
        ' DBPath is set directly in place of the folder choice the button would ask for.
        Field(frm, "DBPath").SetValue(frm, out)
        Dim opened As String = Nothing
        ' Create reports the new main database through LoadDatabase. The path is captured as the
        ' result, which stays Nothing if the event is never raised.
        AddHandler frm.LoadDatabase, Sub(p, show) opened = p
        frm.bttnCreate.PerformClick()
        Return opened
    End Function

    Private Shared Function Scalar(db As String, sql As String) As Object
        ' A new connection for each query. Pooled handles are released in Dispose.
        Using con As New SQLiteConnection("Data Source=" & db & ";Version=3;")
            con.Open()
            Using cmd As New SQLiteCommand(sql, con)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    <Fact>
    Public Sub DefinitionCreatesTheMainDatabaseAndATraceDatabasePerMonitor()
        Dim out As String = Path.Combine(Folder, "db")
        Dim main As String = Path.Combine(out, "BaseStationMonitor.db")
        ' The returned path is joined with a backslash, so the test expects Windows paths.
        Assert.Equal(out & "\BaseStationMonitor.db", CreateDatabase(out))
        Assert.True(File.Exists(main))

        Assert.Equal(2L, Scalar(main, "SELECT COUNT(*) FROM BaseStations"))
        Assert.Equal(3L, Scalar(main, "SELECT COUNT(*) FROM Ports"))
        Assert.Equal(2L, Scalar(main, "SELECT MaxChannels FROM Settings"))
        Assert.Equal(2L, Scalar(main, "SELECT SegmentCount FROM LimitLines WHERE LimitLineName='LTE700'"))
        ' The two monitors have distinct groups, East and West, which gives two Groups rows.
        Assert.Equal(2L, Scalar(main, "SELECT COUNT(*) FROM Groups"))
        ' Hz in the database, MHz in the definition; the carrier is the Frequency column.
        Assert.Equal(850000000.0, Scalar(main, "SELECT StartFrequency FROM Ports WHERE BaseStationName='North Site' AND PortNumber=2"))
        Assert.Equal(CLng(Sam.TraceModes.MaxHold), Scalar(main, "SELECT TraceMode FROM Ports WHERE BaseStationName='North Site' AND PortNumber=2"))

        For Each site In {"North Site", "South Site"}
            Dim traceDb As String = CStr(Scalar(main, "SELECT TracesDataBase FROM BaseStations WHERE BaseStationName='" & site & "'"))
            ' Each trace database is named after its station with the spaces removed, for example
            ' "North Site" becomes NorthSite.db, and it starts empty.
            Assert.Equal(site.Replace(" ", "") & ".db", traceDb)
            Assert.Equal(0L, Scalar(Path.Combine(out, traceDb), "SELECT COUNT(*) FROM Traces"))
        Next

        ' Columns the Trace Monitor, Acquire and the utilities read from these tables.
        For Each q In {"SELECT TracesDatabase, Longitude, Latitude, URL, Port, Options, GroupName, OffLine FROM BaseStations",
                       "SELECT Frequency, Direction, PowerOffset, ViewTop, ViewStep, ChannelDelay, MaskName, TraceCount, LastSweep, FailRate, Antenna, AttenuationLevel FROM Ports",
                       "SELECT TimeFrame, MaxChannels, Ping, Version, DoAutoCorrect FROM Settings",
                       "SELECT TimeStamp, TrackMonitor, SigID FROM Tracking"}
            ' The results are ignored. A query fails, and so the test fails, if any named column
            ' is missing.
            Scalar(main, q)
        Next
        ' The same column check for a trace database.
        Scalar(Path.Combine(out, "NorthSite.db"), "SELECT ID, PortNumber, TraceTime, StartFrequency, StopFrequency, ReferenceLevel, RBW, VBW, Status, TraceData, FailFrequency, FailOverPower, AttenuationLevel FROM Traces")
    End Sub

    ' A text definition (its first line names Settings) whose channel line names a trace-sample
    ' file beside the program: each trace database gets 30 days of traces, one every 14-16 minutes.
    <Fact>
    Public Sub TextDefinitionWithASampleFileFillsThirtyDaysOfDemoTraces()
        ' The channel line names the sample file by its bare name, so it is written next to the
        ' assembly under test and deleted in Finally even if an assert fails.
        Dim sample As String = Path.Combine(Path.GetDirectoryName(GetType(frmCreateDB).Assembly.Location), "v4demo.trc")
        File.WriteAllLines(sample, {"-100.5,-90.25,-100.5", "-101.5,-91.25,-101.5"})
        Try
            Dim def As String = Path.Combine(Folder, "demo.def")
            ' The channel runs from 742 to 761 MHz with RBW 100, and its last field names the
            ' sample file.
            File.WriteAllLines(def, {"# Settings in the text format", "<BaseStations>", "Hill,Tower,38.62,-90.27,127.0.0.1:9024,North,ops,35,80", "</BaseStations>",
                                     "<Channels>", "1,742,761,100,30,-30,0,True,,Normal,0,751,False,v4demo.trc", "</Channels>"})
            Dim frm = NewCreator()
            Run(frm, "OpenDBDefinition", def)
            For Each item In Member(frm, "blvBaseStations").Items
                item.SubItems(0).Tag = "MS2710xA Simulator"
            Next
            Dim out As String = Path.Combine(Folder, "db")
            Field(frm, "DBPath").SetValue(frm, out)
            frm.bttnCreate.PerformClick()

            Dim traces As String = Path.Combine(out, "Hill.db")
            ' 30 days is 43200 minutes. At one trace every 16 minutes that is 2700 traces, and at
            ' one every 14 minutes it is 3085, plus one for the trace at the end.
            Assert.InRange(CLng(Scalar(traces, "SELECT COUNT(*) FROM Traces")), 30L * 24 * 60 \ 16, 30L * 24 * 60 \ 14 + 1)
            ' The oldest trace lies between 29.9 and 30 days before now in local time.
            Assert.InRange(CDbl(Scalar(traces, "SELECT julianday('now', 'localtime') - julianday(MIN(TraceTime)) FROM Traces")), 29.9, 30.0)
            ' Every row must pass, start at 742 MHz in Hz, hold RBW 100 converted to 100000, and
            ' carry trace data from the sample, since both sample lines begin with -10.
            Assert.Equal(0L, Scalar(traces, "SELECT COUNT(*) FROM Traces WHERE Status<>1 OR StartFrequency<>742000000 OR RBW<>100000 OR TraceData NOT LIKE '-10%'"))
            Assert.Equal(742000000.0, Scalar(Path.Combine(out, "BaseStationMonitor.db"), "SELECT StartFrequency FROM Ports WHERE BaseStationName='Hill'"))
        Finally
            File.Delete(sample)
        End Try
    End Sub

    <Fact>
    Public Sub SavedDefinitionLoadsBackEqual()
        Dim first = LoadDefinition(WriteDefinition(Definition()))
        Dim saved As String = Path.Combine(Folder, "saved.def")
        ' SaveToXml writes the form's current list. Loading it into a fresh form must give back
        ' the original definition, model included.
        Run(first, "SaveToXml", saved)
        Dim second = NewCreator()
        Run(second, "LoadFromXML", saved)
        AssertSameMonitors(Definition(), CType(Field(second, "MonitorList").GetValue(second), frmCreateDB.ProbeInfo()), True)
    End Sub

    ' "Load from database" reads the Ports columns back into the definition it was made from.
    <Fact>
    Public Sub CreatedDatabaseLoadsBackAsItsDefinition()
        Dim out As String = Path.Combine(Folder, "db")
        CreateDatabase(out)
        Dim frm = NewCreator()
        Run(frm, "OpenMDB4Definition", Path.Combine(out, "BaseStationMonitor.db"))
        ' Model is not compared in this round trip. The one imported mask is listed again.
        AssertSameMonitors(Definition(), CType(Field(frm, "MonitorList").GetValue(frm), frmCreateDB.ProbeInfo()), False)
        Assert.Equal(1, Member(frm, "blvmasks").Items.Count)
    End Sub

    ' A database the Creator made, loaded back ("Load from database") and created again: its
    ' segmented mask (stored in the segment columns, with no TraceMask) is written as it was.
    <Fact>
    Public Sub CreatedDatabaseLoadedBackCreatesAgainWithItsMask()
        Dim out As String = Path.Combine(Folder, "db")
        CreateDatabase(out)
        Dim frm = NewCreator()
        Run(frm, "OpenMDB4Definition", Path.Combine(out, "BaseStationMonitor.db"))
        Dim again As String = Path.Combine(Folder, "again")
        CreateDatabase(frm, again)
        ' SQLite concatenation gives one text value: the segment count, the second segment's start
        ' in MHz and its stop level, as stored from the loaded definition.
        Assert.Equal("2,750.0,-60.0", Scalar(Path.Combine(again, "BaseStationMonitor.db"),
                                             "SELECT SegmentCount || ',' || StartFreq_2 || ',' || StopPwr_2 FROM LimitLines WHERE LimitLineName='LTE700'"))
    End Sub

    ' Import (Load from List) of a list with a header row where one station lacks its last field:
    ' each station keeps its own fields.
    <Fact>
    Public Sub ImportedStationsKeepTheirOwnFieldsWhenARowLacksOne()
        Dim list As String = Path.Combine(Folder, "sites.lst")
        ' Hill's row has six fields and lacks Contact. Vale's row has all seven.
        File.WriteAllLines(list, {"Name,Description,Latitude,Longitude,Host,Group,Contact",
                                  "Hill,Tower,38.6,-90.2,10.0.0.1,North",
                                  "Vale,Mast,38.5,-90.3,10.0.0.2,South,ops"})
        Dim frm = NewCreator()
        Assert.Equal(DialogResult.OK, Import(frm, list))
        Dim monitors = CType(Field(frm, "MonitorList").GetValue(frm), frmCreateDB.ProbeInfo())
        Assert.Equal({"Hill", "Vale"}, monitors.Select(Function(m) m.Name).ToArray())
        Assert.Equal({"North", "South"}, monitors.Select(Function(m) m.GroupName).ToArray())
        ' Hill gets an empty contact and not Vale's "ops", so fields are not shifted or carried
        ' between rows.
        Assert.Equal({"", "ops"}, monitors.Select(Function(m) m.Contact).ToArray())
    End Sub

    ' Import replacing the station list while a station's channels are shown: picking a new
    ' station shows it with no channels, and the new stations have none.
    <Fact>
    Public Sub StationsImportedToReplaceTheListHaveNoChannels()
        Dim frm = LoadDefinition(WriteDefinition(Definition()))
        Dim stations = CType(Member(frm, "blvBaseStations"), BetterListView)
        ' Selecting the first station shows its channels before the list is replaced.
        stations.Items(0).Selected = True
        Dim list As String = Path.Combine(Folder, "sites.lst")
        File.WriteAllLines(list, {"Name,Description,Latitude,Longitude,Host,Group,Contact", "Hill,Tower,38.6,-90.2,10.0.0.1,North,ops"})
        ' The import's question about replacing the list is answered Yes.
        DbUtilitiesTests.Answer("Yes", Sub() Import(frm, list))
        ' Reselecting row 0, now Hill, must show an empty channel list.
        stations.Items(0).Selected = True
        Assert.Empty(CType(Member(frm, "blvChannels"), BetterListView).Items)
        Dim monitors = CType(Field(frm, "MonitorList").GetValue(frm), frmCreateDB.ProbeInfo())
        Assert.Equal("Hill", monitors.Single().Name)
        Assert.Null(monitors.Single().Channels)
    End Sub

    ' "Load from database" after a definition was loaded: a station with a null contact and no
    ' ports is loaded so, not with the contact and channels of the station first in the list before.
    <Fact>
    Public Sub LoadFromDatabaseKeepsNothingOfTheListBefore()
        Dim out As String = Path.Combine(Folder, "db")
        CreateDatabase(out)
        Dim main As String = Path.Combine(out, "BaseStationMonitor.db")
        ' North keeps its row but loses its contact and all its ports.
        MonitorUi.Exec(main, "UPDATE BaseStations SET Contact=NULL WHERE BaseStationName='North Site'", "DELETE FROM Ports WHERE BaseStationName='North Site'")
        Dim frm = LoadDefinition(WriteDefinition(Definition()))
        Run(frm, "OpenMDB4Definition", main)
        ' North is the first station in the loaded list.
        Dim north = CType(Field(frm, "MonitorList").GetValue(frm), frmCreateDB.ProbeInfo())(0)
        Assert.Equal("North Site", north.Name)
        Assert.Null(north.Contact)
        ' Both stay null even though the list loaded before had a contact and channels for its
        ' first station.
        Assert.Null(north.Channels)
    End Sub

    ' A segmented mask that has no segments yet is stored with the other masks.
    <Fact>
    Public Sub SegmentedMaskWithNoSegmentsIsStoredWithTheOthers()
        Dim frm = LoadDefinition(WriteDefinition(Definition()))
        Dim msk As String = Path.Combine(Folder, "blank.msk")
        ' The "0" count field gives a segmented mask with no segments. It must still get a
        ' LimitLines row, next to LTE700's two segments.
        File.WriteAllLines(msk, {"Vision Masks Version 2", "Blank" & vbTab & "0" & vbTab & "0" & vbTab & "740,750,-50"})
        Run(frm, "ImportMasks", msk)
        Dim out As String = Path.Combine(Folder, "db")
        CreateDatabase(frm, out)
        Dim main As String = Path.Combine(out, "BaseStationMonitor.db")
        Assert.Equal(0L, Scalar(main, "SELECT SegmentCount FROM LimitLines WHERE LimitLineName='Blank'"))
        Assert.Equal(2L, Scalar(main, "SELECT SegmentCount FROM LimitLines WHERE LimitLineName='LTE700'"))
    End Sub

    ' A trace mask (start and stop in Hz, then one level per point) lists one point per level,
    ' from its start frequency to its stop frequency.
    <Fact>
    Public Sub TraceMaskListsEveryPointFromStartToStop()
        Dim frm = NewCreator()
        Dim msk As String = Path.Combine(Folder, "trace.msk")
        ' Start 100 MHz and stop 200 MHz in Hz, with three levels, give points (200 - 100) / (3 -
        ' 1) = 50 MHz apart: 100, 150 and 200.
        File.WriteAllLines(msk, {"Wide" & vbTab & "1" & vbTab & "100000000,200000000,-50,-40,-30"})
        Run(frm, "ImportMasks", msk)
        CType(Member(frm, "blvmasks"), BetterListView).Items(0).Selected = True
        Dim points = CType(Member(frm, "blvMaskData"), BetterListView).Items.Cast(Of BetterListViewItem)()
        ' The list formats frequencies with F6 in the current culture, so the expected strings are
        ' built the same way.
        Assert.Equal({(100).ToString("F6"), (150).ToString("F6"), (200).ToString("F6")}, points.Select(Function(p) p.Text).ToArray())
        Assert.Equal({"-50", "-40", "-30"}, points.Select(Function(p) p.SubItems(1).Text).ToArray())
    End Sub

    ' Capture from each monitor, on a machine whose decimal mark is a comma, reads the reference
    ' level, its offset and the attenuation as the monitor sends them, with a point (the point
    ' was read as a thousands separator, so -20.50 dBm became -2050). The monitor here answers
    ' each query as an instrument does, and "0" to anything else.
    <Fact>
    Public Sub CaptureFromEachMonitorReadsDecimalPointsUnderACommaCulture()
        ' Replies are keyed by the trimmed query in upper case. Any query not listed gets "0".
        Dim replies As New Dictionary(Of String, String) From {{"*IDN?", "Anritsu,MS2710xA,1,1.0"},
            {":SENSE:FREQUENCY:START?", "100000000"}, {":SENSE:FREQUENCY:STOP?", "110000000"}, {":SWEEP:MODE?", "FFT"}, {":SENSE:AVERAGE:TYPE?", "NONE"},
            {":DISPLAY:WINDOW:TRACE:Y:SCALE:RLEVEL?", "-20.50"}, {":DISPLAY:WINDOW:TRACE:Y:SCALE:RLEVEL:OFFSET?", "1.25"},
            {":SENSE:POWER:RF:ATTENUATION?", "12.50"}, {":DISPLAY:POINTCOUNT?", "551"}}
        ' Port 0 lets the system pick a free port, which is read back from LocalEndpoint for the
        ' monitors' URLs.
        Dim monitor As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        monitor.Start()
        ' Each client is served one line at a time, with every reply ended by a line feed. A
        ' closed stream or read error ends the loop and closes the client.
        Dim answer = Sub(client As Net.Sockets.TcpClient)
                         Dim reader As New StreamReader(client.GetStream())
                         Try
                             Do
                                 Dim line As String = reader.ReadLine(), reply As String = Nothing
                                 If line Is Nothing Then Exit Do
                                 If Not replies.TryGetValue(line.Trim.ToUpperInvariant, reply) Then reply = "0"
                                 Dim bytes = Text.Encoding.ASCII.GetBytes(reply & vbLf)
                                 client.GetStream().Write(bytes, 0, bytes.Length)
                             Loop
                         Catch
                         End Try
                         client.Close()
                     End Sub
        Dim accept As New Threading.Thread(Sub()
                                               Try
                                                   ' AcceptTcpClient throws once monitor.Stop runs,
                                                   ' which ends this loop. Background threads do not
                                                   ' keep the test process alive.
                                                   Do
                                                       Dim client = monitor.AcceptTcpClient()
                                                       Call New Threading.Thread(Sub() answer(client)) With {.IsBackground = True}.Start()
                                                   Loop
                                               Catch
                                               End Try
                                           End Sub) With {.IsBackground = True}
        accept.Start()
        Dim sites = Definition()
        For i As Integer = 0 To sites.Length - 1
            sites(i).URL = "127.0.0.1:" & CType(monitor.LocalEndpoint, Net.IPEndPoint).Port
        Next
        Dim frm = LoadDefinition(WriteDefinition(sites))
        ' The culture and Sam's decimal settings are saved here and restored in Finally, so later
        ' tests run under the original values.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture, ci = Sam.ci, dot = Sam.SystemDot
        Try
            ' As Sam takes them at start on such a machine.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Sam.ci = Threading.Thread.CurrentThread.CurrentCulture
            Sam.SystemDot = ","
            ' The capture's closing message is answered OK.
            DbUtilitiesTests.Answer("OK", Sub() Run(frm, "CaptureFromEachRSMToolStripMenuItem_Click", frm, EventArgs.Empty))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Sam.ci = ci
            Sam.SystemDot = dot
            monitor.Stop()
        End Try
        For Each m In CType(Field(frm, "MonitorList").GetValue(frm), frmCreateDB.ProbeInfo())
            Dim c = m.Channels.Single()
            ' Under de-DE, reading "-20.50" with the machine's culture would give -2050. The
            ' values must come out as -20.5, 1.25 and 12.5.
            Assert.Equal({-20.5F, 1.25F, 12.5F}, {c.RefLevel, c.RefLevelOffset, c.AttenuationLevel})
        Next
    End Sub

    ' Import (Load from List), its dialog answered as a user would: header row skipped, columns in
    ' file order.
    Private Shared Function Import(frm As frmCreateDB, list As String) As Object
        Using answer As New Windows.Forms.Timer With {.Interval = 150}
            ' The timer ticks on the UI thread while ImportBaseStations shows its dialog modally.
            ' The dialog's message loop keeps the ticks coming until the modal frmImportBS
            ' appears.
            AddHandler answer.Tick, Sub()
                                        Dim d = Application.OpenForms.OfType(Of frmImportBS)().FirstOrDefault(Function(f) f.Modal)
                                        If d Is Nothing Then Return
                                        ' The timer stops before the dialog is filled, so a later
                                        ' tick cannot click Import again.
                                        answer.Stop()
                                        GetOn(d, "chksSkipLineOne").Checked = True
                                        Dim columns = {d.cmboCol1, d.cmboCol2, d.cmboCol3, d.cmboCol4, d.cmboCol5, d.cmboCol6, d.cmboCol7}
                                        For i = 0 To 6
                                            ' Combo i gets index i, which maps the columns in file
                                            ' order.
                                            columns(i).SelectedIndex = i
                                        Next
                                        CType(GetOn(d, "bttnImport"), Button).PerformClick()
                                    End Sub
            answer.Start()
            ' The timer starts before the modal call, since the call does not return until the
            ' dialog closes.
            Return Run(frm, "ImportBaseStations", list, ",")
        End Using
    End Function

    Private Shared Sub AssertSameMonitors(want As frmCreateDB.ProbeInfo(), got As frmCreateDB.ProbeInfo(), withModel As Boolean)
        Assert.Equal(want.Length, got.Length)
        For i = 0 To want.Length - 1
            Assert.Equal(want(i).Name, got(i).Name)
            Assert.Equal(want(i).URL, got(i).URL)
            ' Coordinates are compared to five decimal places, not for exact equality.
            Assert.Equal(want(i).Latitude, got(i).Latitude, 5)
            Assert.Equal(want(i).Longitude, got(i).Longitude, 5)
            Assert.Equal(want(i).GroupName, got(i).GroupName)
            Assert.Equal(want(i).Height, got(i).Height)
            ' The Model check is left out when the caller passes False, as the load from the
            ' database does.
            If withModel Then Assert.Equal(want(i).Model, got(i).Model)
            Assert.Equal(want(i).Channels.Length, got(i).Channels.Length)
            For c = 0 To want(i).Channels.Length - 1
                Dim a = want(i).Channels(c), b = got(i).Channels(c)
                Assert.Equal(a.AntennaPort, b.AntennaPort)
                Assert.Equal(a.StartFreq, b.StartFreq)
                Assert.Equal(a.StopFreq, b.StopFreq)
                Assert.Equal(a.RBW, b.RBW)
                Assert.Equal(a.VBW, b.VBW)
                Assert.Equal(a.RefLevel, b.RefLevel)
                Assert.Equal(a.RefLevelOffset, b.RefLevelOffset)
                Assert.Equal(a.AttenuationLevel, b.AttenuationLevel)
                Assert.Equal(a.TraceMode, b.TraceMode)
                Assert.Equal(a.MaskName, b.MaskName)
                Assert.Equal(a.Sector, b.Sector)
                Assert.Equal(a.CarrierFreq, b.CarrierFreq)
                Assert.Equal(a.Preamp, b.Preamp)
                Assert.Equal(a.Averaging, b.Averaging)
                Assert.Equal(a.TracePoints, b.TracePoints)
            Next
        Next
    End Sub
End Class
