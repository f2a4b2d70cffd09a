Imports System.Drawing
Imports System.Globalization
Imports System.IO.Pipes
Imports Vision
Imports Xunit

''' <summary>
''' The Trace Monitor's jobs, each through the form's own handlers and Module Sam, on the shared
''' monitor of MonitorUi.
''' </summary>
<Collection("Trace Monitor")>
Public Class TraceMonitorJobTests
    Private ReadOnly Ui As MonitorUi = MonitorUi.Current

    Private Shared Function Mhz(text As String) As Double
        Return Double.Parse(text, Sam.ci)
    End Function

    ' The database's stations fill the list, in their groups, with one pass/fail bar per port.
    <Fact>
    Public Sub OpenDatabase_ListsStationsWithPortBarsAndRowColours()
        Ui.Run(Sub() CallOn(Ui.Monitor, "LoadBaseStationDetails"))
        Ui.Run(Sub()
                   Dim list = Ui.Monitor.blvBaseStations
                   Assert.Equal(2, list.Items.Count)
                   Assert.Equal(3, list.Columns.Count)
                   Assert.Equal("North", list.Items(0).Group.Name)
                   Dim alpha1 As Sam.ChannelInfo = list.Items(0).SubItems(1).Tag
                   Assert.Equal(0.67F, alpha1.PassRate, 2)
                   Assert.Equal("Wide", alpha1.MaskName)
                   Assert.NotNull(list.Items(0).SubItems(1).Image)
                   ' Beta has one recorded error: its name cell turns khaki.
                   Assert.Equal(Color.Khaki, list.Items(1).SubItems(0).BackColor)
               End Sub)
        ' The monitors' options were read from the simulator and stored (encrypted).
        Assert.False(IsDBNull(Ui.Scalar("BaseStationMonitor.db", "SELECT Options FROM BaseStations WHERE BaseStationName='Alpha'")))
    End Sub

    ' A monitor that does not answer a query (the simulator's options, while its Options box is
    ' empty) gives an empty reply and no connection-failure message.
    <Fact>
    Public Sub OptionsQuery_ToASilentMonitorGivesAnEmptyReplyWithoutAMessage()
        Dim silent As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        silent.Start()
        Try
            Dim before = Ui.Answers.Messages.Count
            Dim url = "127.0.0.1:" & CType(silent.LocalEndpoint, Net.IPEndPoint).Port
            Assert.Equal("", Ui.Run(Function() Sam.SendSCPI("system:options?", url, 300)))
            Assert.Equal(before, Ui.Answers.Messages.Count)
        Finally
            silent.Stop()
        End Try
    End Sub

    ' Loads a copy of the test database, changed by the given SQL, into the Trace Monitor, reads
    ' the form with read (given the copy's folder), and loads the test database again.
    Private Function LoadChangedCopy(Of T)(name As String, read As Func(Of String, T), ParamArray sql() As String) As T
        Dim folder = Path.Combine(Ui.Root, name)
        Directory.CreateDirectory(folder)
        IO.File.Copy(Path.Combine(Ui.Db, "BaseStationMonitor.db"), Path.Combine(folder, "BaseStationMonitor.db"), True)
        MonitorUi.Exec(Path.Combine(folder, "BaseStationMonitor.db"), sql)
        Dim result = Ui.Run(Function()
                                Try
                                    Vision.My.MySettings.Default.ActiveDBPath = folder
                                    Ui.Monitor.LoadAllTraces(True)
                                    Return read(folder)
                                Finally
                                    Vision.My.MySettings.Default.ActiveDBPath = Ui.Db
                                    Ui.Monitor.LoadAllTraces(True)
                                End Try
                            End Function)
        Ui.Settle()
        Return result
    End Function

    ' A station row without a URL is left out of the list, also after a complete row.
    <Fact>
    Public Sub OpenDatabase_LeavesOutAStationWithoutUrl()
        Dim names = LoadChangedCopy("nourl", Function(folder) Ui.Monitor.blvBaseStations.Items.Select(Function(i) i.Text).ToArray(),
                                    "INSERT INTO BaseStations (BaseStationName, Latitude, Longitude, TracesDataBase, URL, LastFail, Status) VALUES ('Delta', 51, 0, 'Delta.db', NULL, '2000-01-01', 1)")
        Assert.Equal({"Alpha", "Beta"}, names)
    End Sub

    ' A database without a Groups table (an older one) ends the load, but the monitor timer runs
    ' again after it.
    <Fact>
    Public Sub OpenDatabase_WithoutGroupsRestartsTheTimer()
        Assert.True(LoadChangedCopy("nogroups", Function(folder) Ui.Monitor.TimerMonitor.Enabled, "DROP TABLE Groups"))
    End Sub

    ' A refresh whose ports read fails says so in the status bar; the next good refresh clears it.
    <Fact>
    Public Sub RefreshOfTheBars_ShowsAFailedPortsRead()
        Dim file = Path.Combine(Ui.Db, "BaseStationMonitor.db")
        Dim status = Function() Ui.Run(Function() Ui.Monitor.lblStatus.Text)
        MonitorUi.Exec(file, "ALTER TABLE Ports RENAME TO PortsAway")
        Try
            Ui.Settle()
        Finally
            MonitorUi.Exec(file, "ALTER TABLE PortsAway RENAME TO Ports")
        End Try
        Assert.Equal("Cannot read from Database: " & Ui.Db, status())
        Ui.Settle()
        Assert.Equal("", status())
    End Sub

    ' A port whose fail rate is null gets no bar, in the many-channel and the one-channel layout;
    ' the station's next port is still drawn and the refresh reports no failed read.
    <Fact>
    Public Sub RefreshOfTheBars_DrawsNoBarForANullFailRate()
        Dim shown = LoadChangedCopy("nullrate", Function(copy)
                                                    Dim read As New List(Of String)
                                                    CallOn(Ui.Monitor, "LoadBaseStationDetails")
                                                    read.Add(Ui.Monitor.lblStatus.Text)
                                                    read.Add(CType(Ui.Monitor.blvBaseStations.Items(0).SubItems(2).Tag, Sam.ChannelInfo).PassRate.ToString(CultureInfo.InvariantCulture))
                                                    MonitorUi.Exec(Path.Combine(copy, "BaseStationMonitor.db"), "DELETE FROM Ports WHERE PortNumber=2", "UPDATE Settings SET MaxChannels=1")
                                                    Ui.Monitor.LoadAllTraces(True)
                                                    CallOn(Ui.Monitor, "LoadBaseStationDetails")
                                                    read.Add(Ui.Monitor.lblStatus.Text)
                                                    Return read
                                                End Function, "UPDATE Ports SET FailRate=NULL WHERE BaseStationName='Alpha' AND PortNumber=1", "UPDATE Settings SET MaxChannels=18")
        Dim folder = Path.Combine(Ui.Root, "nullrate")
        Assert.Equal({"Database location: " & folder, "1", "Database location: " & folder}, shown)
    End Sub

    ' A click on a channel loads its sweep parameters and draws trace, spectrogram and time chart.
    <Fact>
    Public Sub ChannelClick_LoadsParametersAndDrawsTheThreeViews()
        Ui.ClickChannel(0, 1)
        Ui.Run(Sub()
                   Dim m = Ui.Monitor
                   Assert.Equal(100.0, Mhz(m.txtStartFreq.Text))
                   Assert.Equal("MHz", m.lblStopFrequencyUnits.Text)
                   Assert.Equal("Wide", m.comboMaskList.Text)
                   Dim data As Sam.ChannelData = GetOn(m, "SelectedChannelTraceData")
                   Assert.Equal(MonitorUi.AlphaTraces, data.TraceCount)
                   ' The spectrogram has one pixel row per trace; the newest trace is shown.
                   Assert.Equal(MonitorUi.AlphaTraces, m.pctrSpectrogram.Height)
                   Assert.Equal(MonitorUi.AlphaTraces - 1, m.HScrollBarPreview.Value)
                   Assert.NotNull(m.pctrPreview.Image)
                   Assert.NotNull(m.pctrTimeChart.Image)
                   Assert.Equal("Alpha - 1", m.ToolStripLabelActiveChannel.Text)
               End Sub)
    End Sub

    ' Unlocking, editing and locking again writes the sweep parameters to Ports.
    <Fact>
    Public Sub EditedParameters_AreSavedWhenLockedAgain()
        Ui.ClickChannel(1, 2)
        Ui.Run(Sub()
                   Dim m = Ui.Monitor
                   m.chkLockParams.Checked = True
                   m.txtRBW.Text = "30"
                   m.txtVBW.Text = "3"
                   m.txtCableLoss.Text = (1.5).ToString(Sam.ci)
                   m.txtStopFreq.Text = (420).ToString("F4", Sam.ci)
                   m.chkLockParams.Checked = False
               End Sub)
        Dim row = Ui.Rows("BaseStationMonitor.db", "SELECT RBW, VBW, PowerOffset, StopFrequency FROM Ports WHERE BaseStationName='Beta' AND PortNumber=2")(0)
        Assert.Equal(30000.0, CDbl(row(0)))
        Assert.Equal(3000.0, CDbl(row(1)))
        Assert.Equal(1.5, CDbl(row(2)))
        Assert.Equal(420000000.0, CDbl(row(3)))

        ' A VBW under a tenth of the RBW is raised with a message; the monitor timer ticks while
        ' the message is up, and the fields read after it still hold what was typed.
        Ui.Answers.AddMessage("OK")
        Ui.Run(Sub()
                   Dim m = Ui.Monitor
                   m.chkLockParams.Checked = True
                   m.txtVBW.Text = "1"
                   m.txtTracePoints.Text = "801"
                   m.TimerMonitor.Interval = 50
                   m.TimerMonitor.Start()
                   m.chkLockParams.Checked = False
                   m.TimerMonitor.Stop()
               End Sub)
        row = Ui.Rows("BaseStationMonitor.db", "SELECT VBW, TracePoints FROM Ports WHERE BaseStationName='Beta' AND PortNumber=2")(0)
        Assert.Equal(3000.0, CDbl(row(0)))
        Assert.Equal(801, CInt(row(1)))
    End Sub

    ' Typing in the find box selects the first station whose name holds the text.
    <Fact>
    Public Sub FindBox_SelectsTheMatchingStation()
        Ui.Run(Sub()
                   Ui.Monitor.ToolStripTextBox1.Text = "bet"
                   Assert.Equal("Beta", Ui.Monitor.blvBaseStations.SelectedItems(0).Text)
                   Ui.Monitor.ToolStripTextBox1.Text = ""
               End Sub)
    End Sub

    ' The VisionMonitorPipe server answers for the trace under the preview scroll bar.
    <Fact>
    Public Sub Pipe_AnswersTraceQueriesAndTheDatabasePath()
        Ui.ClickChannel(0, 1)
        Assert.Equal(Sam.FormatFrequency(100000000), AskPipe("TraceStartFreq"))
        Assert.Equal(Sam.FormatFrequency(110000000), AskPipe("TraceStopFreq"))
        Assert.Equal(Sam.FormatFrequency(30000), AskPipe("TraceRBW"))
        Assert.Equal(MonitorUi.Points, AskPipe("TraceData").Split(","c).Length)
        Assert.Equal("No Reply", AskPipe("Violation"))
        ' A database path reloads the list from that folder and is answered with the active path.
        Assert.Equal(Ui.Db, AskPipe("DatabasePath", Ui.Db))
        Ui.Settle()
        Assert.Equal(2, Ui.Run(Function() Ui.Monitor.blvBaseStations.Items.Count))
    End Sub

    Private Shared Function AskPipe(command As String, Optional parameter As String = "") As String
        Using client As New NamedPipeClientStream(".", "VisionMonitorPipe", PipeDirection.InOut)
            client.Connect(5000)
            Dim w As New StreamWriter(client) With {.AutoFlush = True}
            w.WriteLine(command)
            w.WriteLine(parameter)
            Return New StreamReader(client).ReadToEnd()
        End Using
    End Function

    ' The Trace Viewer window takes a channel's traces and describes itself for the window list.
    <Fact>
    Public Sub TraceViewer_ShowsTheChannelsTracesAndItsConfiguration()
        Ui.Run(Sub()
                   Dim data = Sam.GetTracesFromDB("Alpha", 1, False, "Wide", Nothing)
                   Dim mi As Sam.MonitorInfo = Ui.Monitor.blvBaseStations.Items(0).Tag
                   Dim viewer As New frmSpectrogram With {.MdiParent = Ui.Host}
                   viewer.SetMonitorInfo(mi)
                   viewer.SetTraceData(data)
                   viewer.Show()
                   Application.DoEvents()
                   Assert.Equal(MonitorUi.AlphaTraces - 1, viewer.HScrollBar1.Maximum)
                   Assert.Equal("  <Monitor Name=""Alpha"" Channel=""1"" Mask=""Wide"" URL=""" & Ui.Urls(0) & """ />" & vbCrLf, viewer.GetConfiguration())
                   ' Its window menu's "Clear Limit Line" drops the mask.
                   viewer.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Clear Limit Line").PerformClick()
                   Assert.Contains("Mask="""" ", viewer.GetConfiguration())
                   viewer.Close()
               End Sub)
    End Sub

    ' The Trace Viewer reads back the display mode it shows in the codes SetDisplayMode takes.
    <Fact>
    Public Sub TraceViewer_ReportsTheDisplayModeItWasSetTo()
        Dim modes = Ui.Run(Function()
                               Dim viewer As New frmSpectrogram With {.MdiParent = Ui.Host}
                               viewer.SetMonitorInfo(Ui.Monitor.blvBaseStations.Items(0).Tag)
                               viewer.SetTraceData(Sam.GetTracesFromDB("Alpha", 1, False, "Wide", Nothing))
                               viewer.Show()
                               Dim read As New List(Of Integer)
                               For Each mode In {0, 1}
                                   viewer.SetDisplayMode(mode)
                                   read.Add(viewer.GetDisplayMode())
                               Next
                               viewer.Close()
                               Return read
                           End Function)
        Assert.Equal({0, 1}, modes)
    End Sub
    ' A channel whose port has no mask name (NULL) opens with the mask list's first entry.
    <Fact>
    Public Sub ChannelDetails_OfAPortWithANullMaskNameShowTheFirstMask()
        MonitorUi.Exec(Path.Combine(Ui.Db, "BaseStationMonitor.db"), "UPDATE Ports SET MaskName=NULL WHERE BaseStationName='Alpha' AND PortNumber=1")
        Try
            Ui.ClickChannel(0, 1)
            Assert.Equal(0, Ui.Run(Function() Ui.Monitor.comboMaskList.SelectedIndex))
        Finally
            MonitorUi.Exec(Path.Combine(Ui.Db, "BaseStationMonitor.db"), "UPDATE Ports SET MaskName='Wide' WHERE BaseStationName='Alpha' AND PortNumber=1")
        End Try
    End Sub

    ' A channel's details copied from the Edit menu are pasted into another channel.
    <Fact>
    Public Sub CopiedChannelDetails_ArePastedIntoAnotherChannel()
        MonitorUi.Exec(Path.Combine(Ui.Db, "BaseStationMonitor.db"), "UPDATE Ports SET PowerOffset=2.5 WHERE BaseStationName='Alpha' AND PortNumber=1", "UPDATE Ports SET RBW=10000 WHERE BaseStationName='Beta' AND PortNumber=2")
        Ui.ClickChannel(0, 1)
        Ui.Run(Sub() Ui.Monitor.CopySelectedChannelDetailsToolStripMenuItem.PerformClick())
        MonitorUi.Exec(Path.Combine(Ui.Db, "BaseStationMonitor.db"), "UPDATE Ports SET PowerOffset=0 WHERE BaseStationName='Alpha' AND PortNumber=1")
        Assert.Equal(110000000L, Sam.MyClipboard(0).StopFreq)
        Assert.Equal(2.5F, Sam.MyClipboard(0).CableLoss)
        ' The paste dialog is asked to paste the sweep parameters, the mask and the cable loss only.
        Ui.Answers.AddDialog(Of frmPasteDetails)(Sub(d)
                                                     For Each c In {d.chkPasteSweepParams, d.chkPasteMask, d.chkPasteTraceMode, d.chkPasteSectorDirection, d.chkPasteChannelDelay, d.chkPasteTimeOut, d.chkPasteCableLoss}
                                                         c.Checked = c Is d.chkPasteSweepParams OrElse c Is d.chkPasteMask OrElse c Is d.chkPasteCableLoss
                                                     Next
                                                 End Sub, Function(d) d.bttnPasteOK)
        Ui.ClickChannel(1, 2)
        Ui.Run(Sub() Ui.Monitor.PasteChannelDetailsToolStripMenuItem.PerformClick())
        Dim row = Ui.Rows("BaseStationMonitor.db", "SELECT StartFrequency, StopFrequency, MaskName, Direction, PowerOffset FROM Ports WHERE BaseStationName='Beta' AND PortNumber=2")(0)
        Assert.Equal(100000000.0, CDbl(row(0)))
        Assert.Equal(110000000.0, CDbl(row(1)))
        Assert.Equal("Wide", CStr(row(2)))
        ' The sector was not asked for and keeps its own value.
        Assert.Equal(180, CInt(row(3)))
        Assert.Equal(2.5, CDbl(row(4)))
        ' The fields show what was pasted, so locking the parameters again writes the same values.
        Assert.Equal(100.0, Ui.Run(Function() Mhz(Ui.Monitor.txtStartFreq.Text)))
        Assert.Equal(30.0, Ui.Run(Function() Mhz(Ui.Monitor.txtRBW.Text)))
        Assert.Equal(2.5, Ui.Run(Function() Mhz(Ui.Monitor.txtCableLoss.Text)))
    End Sub

    ' With no station selected, the Edit menu's whole-monitor copy copies nothing, and its paste
    ' to the monitors in the group (Ctrl+Alt+U) has no group to paste to.
    <Fact>
    Public Sub MonitorDetails_WithNoStationSelectedAreLeftAsTheyAre()
        Dim slot = Sam.MyClipboard(1)
        Ui.Run(Sub()
                   Ui.Monitor.blvBaseStations.SelectedItems.Clear()
                   Ui.Monitor.CopySelectedMonitorDetailsAllChannelsToolStripMenuItem.PerformClick()
               End Sub)
        Assert.Equal(slot, Sam.MyClipboard(1))

        Dim alpha = "SELECT StartFrequency, RBW, MaskName, TimeOut FROM Ports WHERE BaseStationName='Alpha' ORDER BY PortNumber"
        Dim before = Ui.Rows("BaseStationMonitor.db", alpha)
        Ui.Answers.AddDialog(Of frmPasteDetails)(Sub(d) d.chkPasteSweepParams.Checked = True, Function(d) d.bttnPasteOK)
        Ui.Run(Sub()
                   Dim list = Ui.Monitor.blvBaseStations
                   list.Items(1).Selected = True
                   Ui.Monitor.CopySelectedMonitorDetailsAllChannelsToolStripMenuItem.PerformClick()
                   list.SelectedItems.Clear()
                   Ui.Monitor.PasteMonitorDetailsToMonitorsInGroupToolStripMenuItem.PerformClick()
               End Sub)
        Assert.Equal(0, Ui.Answers.Pending)
        Assert.Equal(before, Ui.Rows("BaseStationMonitor.db", alpha))
    End Sub

    ' Apply tests the stored traces of the channel against the chosen mask and recounts.
    <Fact>
    Public Sub ApplyingAMask_RecomputesTraceAndPortStatus()
        Ui.ClickChannel(1, 1)
        ApplyTightMaskToTheChannel()
        ' Every Beta trace has its -40 dBm carrier above the -90 dBm mask.
        Assert.Equal(0L, CLng(Ui.Scalar("Beta.db", "SELECT SUM(Status) FROM Traces WHERE PortNumber=1")))
        Dim port = Ui.Rows("BaseStationMonitor.db", "SELECT Status, FailRate, MaskName FROM Ports WHERE BaseStationName='Beta' AND PortNumber=1")(0)
        Assert.Equal(0, CInt(port(0)))
        Assert.Equal(1.0, CDbl(port(1)))
        Assert.Equal("Tight", CStr(port(2)))
        Assert.Equal(0, CInt(Ui.Scalar("BaseStationMonitor.db", "SELECT Status FROM BaseStations WHERE BaseStationName='Beta'")))
        Ui.Run(Sub() Ui.Monitor.chkLockParams.Checked = False)
    End Sub

    ' A mask applied to a channel that has no traces yet leaves its port passed.
    <Fact>
    Public Sub ApplyingAMask_ToAChannelWithoutTracesLeavesItPassed()
        Ui.ClickChannel(0, 2)
        Try
            ApplyTightMaskToTheChannel()
            Dim port = Ui.Rows("BaseStationMonitor.db", "SELECT Status, MaskName FROM Ports WHERE BaseStationName='Alpha' AND PortNumber=2")(0)
            Assert.Equal("Tight", CStr(port(1)))
            Assert.Equal(1, CInt(port(0)))
        Finally
            Ui.Run(Sub() Ui.Monitor.chkLockParams.Checked = False)
            MonitorUi.Exec(Path.Combine(Ui.Db, "BaseStationMonitor.db"), "UPDATE Ports SET Status=1, MaskName='' WHERE BaseStationName='Alpha' AND PortNumber=2", "UPDATE BaseStations SET Status=1 WHERE BaseStationName='Alpha'")
        End Try
    End Sub

    ''' <summary>Applies the mask "Tight" to the clicked channel alone, with its parameters locked.</summary>
    Private Sub ApplyTightMaskToTheChannel()
        Ui.Answers.AddDialog(Of frmApplyTo)(Sub(d) d.RadioButton1.Checked = True, Function(d) d.bttnOk)
        Ui.Run(Sub()
                   Dim m = Ui.Monitor
                   m.chkLockParams.Checked = True
                   m.comboMaskList.SelectedIndex = m.comboMaskList.FindStringExact("Tight")
                   m.bttnApply.PerformClick()
               End Sub)
    End Sub

    ''' <summary>Opens the mask editor on Alpha 1's traces (showing Mask, if given), does Act, closes it.</summary>
    Private Sub WithMaskEditor(mask As String, act As Action(Of frmMaskEditor))
        Ui.Run(Sub()
                   Dim ed As New frmMaskEditor
                   ed.SetReferenceTraces(Sam.GetTracesFromDB("Alpha", 1, False, "Wide", Nothing))
                   If mask IsNot Nothing Then ed.MaskName = mask
                   ed.Show()
                   act(ed)
                   ed.Close()
               End Sub)
    End Sub

    ' The mask editor makes a mask from the reference traces, writes all masks to a .msk file
    ' and reads such a file back.
    <Fact>
    Public Sub MaskEditor_MakesAMaskAndExportsAndImportsMskFiles()
        Dim file = Path.Combine(Ui.Root, "masks.msk")
        Ui.Answers.AddDialog(Of frmNewMask)(Sub(d)
                                                d.txtMaskName.Text = "Envelope"
                                                d.radioSegmented.Checked = True
                                            End Sub, Function(d) d.bttnOk)
        Ui.Answers.AddFile(file)
        WithMaskEditor("Wide", Sub(ed)
                                   ed.bttnNewMask.PerformClick()
                                   ed.bttnExport.PerformClick()
                               End Sub)
        Dim made = Ui.Rows("BaseStationMonitor.db", "SELECT SegmentCount, MaskType FROM LimitLines WHERE LimitLineName='Envelope'")
        Assert.Single(made)
        Assert.Equal(0, CInt(made(0)(1)))
        Dim lines = IO.File.ReadAllLines(file)
        Assert.Equal("Vision mask definition file. Version 2", lines(0))
        Dim wide = lines.Single(Function(l) l.StartsWith("Wide" & vbTab))
        Assert.Equal("Wide" & vbTab & "0" & vbTab & "1" & vbTab & "100000000" & vbTab & "110000000" & vbTab & "-3000" & vbTab & "0", wide)

        ' The same line under a new name, read back through Import, is the same mask.
        IO.File.WriteAllLines(file, {lines(0), wide.Replace("Wide" & vbTab, "Copy" & vbTab)})
        Ui.Answers.AddFile(file)
        WithMaskEditor(Nothing, Sub(ed) ed.bttnImport.PerformClick())
        Dim copy = Ui.Run(Function() Sam.LoadMaskFromDB("Copy"))
        Assert.Equal(1, copy.SegCount)
        Assert.Equal(100.0F, copy.Segments(0).Freq1)
        Assert.Equal(110.0F, copy.Segments(0).Freq2)
        Assert.Equal(-30.0F, copy.Segments(0).Amplitude)
        Assert.False(copy.Segments(0).Lower)

        ' A new mask imported from a ;-separated text file holds the file's segments only, not a
        ' segment of the mask shown before.
        Dim txt = Path.Combine(Ui.Root, "segments.txt")
        IO.File.WriteAllLines(txt, {"100;104;-45.5", "104;110;-60;1"})
        Ui.Answers.AddDialog(Of frmNewMask)(Sub(d)
                                                d.txtMaskName.Text = "FromText"
                                                d.radioImportMask.Checked = True
                                            End Sub, Function(d) d.bttnOk)
        Ui.Answers.AddFile(txt)
        WithMaskEditor("Wide", Sub(ed) ed.bttnNewMask.PerformClick())
        Dim fromText = Ui.Run(Function() Sam.LoadMaskFromDB("FromText"))
        Assert.Equal(2, fromText.SegCount)
        Assert.Equal(100.0F, fromText.Segments(0).Freq1)
        Assert.Equal(-45.5F, fromText.Segments(0).Amplitude)
        Assert.True(fromText.Segments(1).Lower)

        ' A mask row with a null type is listed with the segmented masks.
        Ui.Rows("BaseStationMonitor.db", "INSERT INTO LimitLines (LimitLineName) VALUES ('Blank')")
        Try
            WithMaskEditor(Nothing, Sub(ed) Assert.Equal("lvgSegmented", ed.lvMasks.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Blank").Group.Name))
        Finally
            Ui.Rows("BaseStationMonitor.db", "DELETE FROM LimitLines WHERE LimitLineName='Blank'")
        End Try
    End Sub

    ' A mask save that cannot reach the database says so, shows no saved banner and keeps the mask
    ' changed, so closing the editor offers to save it again.
    <Fact>
    Public Sub MaskEditor_AFailedSaveIsReportedAndTheMaskStaysChanged()
        Dim before = Ui.Answers.Messages.Count
        Ui.Answers.AddMessage("OK")
        Ui.Answers.AddMessage("No")
        Dim banner As String = Nothing
        WithMaskEditor("Wide", Sub(ed)
                                   Try
                                       Vision.My.MySettings.Default.ActiveDBPath = Path.Combine(Ui.Root, "gone")
                                       ed.bttnSaveMask.PerformClick()
                                   Finally
                                       Vision.My.MySettings.Default.ActiveDBPath = Ui.Db
                                   End Try
                                   banner = ed.lblSaveMessage.Text
                               End Sub)
        Dim shown = Ui.Answers.Messages.Skip(before).ToList()
        Assert.NotEqual("Mask saved to database", banner)
        Assert.Equal(2, shown.Count)
        Assert.Contains("Mask not saved", shown(0))
        Assert.Contains("has changed", shown(1))
    End Sub

    ' Base stations are added (with a trace file), renamed (file too) and deleted; groups and
    ' channel delays are kept in the database.
    <Fact>
    Public Sub Stations_AreAddedRenamedAndDeletedWithTheirTraceFiles()
        Ui.Answers.AddDialog(Of frmNewBS)(Sub(d)
                                              d.txtBSName.Text = "Gamma"
                                              d.txtBSURL.Text = Ui.Urls(0)
                                              d.txtBSLatitude.Text = "51"
                                              d.txtBSLongitude.Text = "0"
                                          End Sub, Function(d) d.OK_Button)
        Ui.Run(Sub()
                   Ui.Monitor.blvBaseStations.Items(0).Selected = True
                   Ui.Monitor.AddNewBaseStationToolStripMenuItem.PerformClick()
               End Sub)
        Ui.Settle()
        Assert.Equal(2L, CLng(Ui.Scalar("BaseStationMonitor.db", "SELECT COUNT(*) FROM Ports WHERE BaseStationName='Gamma'")))
        Assert.Equal(0L, CLng(Ui.Scalar("Gamma.db", "SELECT COUNT(*) FROM Traces")))

        Ui.Answers.AddInput("Gamma 2")
        Ui.Run(Sub()
                   Dim list = Ui.Monitor.blvBaseStations
                   list.SelectedItems.Clear()
                   list.Items.First(Function(i) i.Text = "Gamma").Selected = True
                   Ui.Monitor.RenameBaseStationToolStripMenuItem.PerformClick()
               End Sub)
        Assert.True(IO.File.Exists(Path.Combine(Ui.Db, "Gamma2.db")))
        Assert.False(IO.File.Exists(Path.Combine(Ui.Db, "Gamma.db")))
        Assert.Equal("Gamma2.db", CStr(Ui.Scalar("BaseStationMonitor.db", "SELECT TracesDatabase FROM BaseStations WHERE BaseStationName='Gamma 2'")))

        Ui.Answers.AddMessage("OK")
        Ui.Run(Sub() Ui.Monitor.DeleteBaseStationToolStripMenuItem.PerformClick())
        Assert.Equal(0L, CLng(Ui.Scalar("BaseStationMonitor.db", "SELECT COUNT(*) FROM BaseStations WHERE BaseStationName LIKE 'Gamma%'")))
        Assert.False(IO.File.Exists(Path.Combine(Ui.Db, "Gamma2.db")))

        Ui.Answers.AddInput("South")
        Ui.Run(Sub() Ui.Monitor.AddANewGroupToolStripMenuItem.PerformClick())
        Assert.Equal(1L, CLng(Ui.Scalar("BaseStationMonitor.db", "SELECT COUNT(*) FROM Groups WHERE GroupName='South'")))

        Ui.Answers.AddDialog(Of frmChannelDelay)(Sub(d) d.txt2.Text = "25", Function(d) d.bttnSave)
        Ui.Run(Sub()
                   Dim list = Ui.Monitor.blvBaseStations
                   list.SelectedItems.Clear()
                   list.Items(0).Selected = True
                   Ui.Monitor.EditChannelDelayToolStripMenuItem.PerformClick()
               End Sub)
        Assert.Equal(25, CInt(Ui.Scalar("BaseStationMonitor.db", "SELECT ChannelDelay FROM Ports WHERE BaseStationName='Alpha' AND PortNumber=2")))
        Ui.Settle()
    End Sub

    ' A new station is added when no station is selected.
    <Fact>
    Public Sub NewStation_NeedsNoSelection()
        Ui.Answers.AddDialog(Of frmNewBS)(Sub(d)
                                              d.txtBSName.Text = "Kappa"
                                              d.txtBSURL.Text = Ui.Urls(0)
                                          End Sub, Function(d) d.OK_Button)
        Ui.Run(Sub()
                   Ui.Monitor.blvBaseStations.SelectedItems.Clear()
                   Ui.Monitor.AddNewBaseStationToolStripMenuItem.PerformClick()
               End Sub)
        Ui.Settle()
        Assert.Equal(2L, CLng(Ui.Scalar("BaseStationMonitor.db", "SELECT COUNT(*) FROM Ports WHERE BaseStationName='Kappa'")))
        Ui.Answers.AddMessage("OK")
        Ui.Run(Sub()
                   Dim list = Ui.Monitor.blvBaseStations
                   list.SelectedItems.Clear()
                   list.Items.First(Function(i) i.Text = "Kappa").Selected = True
                   Ui.Monitor.DeleteBaseStationToolStripMenuItem.PerformClick()
               End Sub)
        Ui.Settle()
        Assert.Equal(2, Ui.Run(Function() Ui.Monitor.blvBaseStations.Items.Count))
    End Sub

    ' Options, GPS position and busy flag of a monitor, from the simulator.
    <Fact>
    Public Sub MonitorOptionsAndGps_AreReadFromTheMonitor()
        Ui.Answers.AddMessage("OK")
        Ui.Answers.AddMessage("OK")
        Ui.Run(Sub()
                   Dim list = Ui.Monitor.blvBaseStations
                   list.SelectedItems.Clear()
                   list.Items(0).Selected = True
                   Ui.Monitor.UpdateSelectedMonitorToolStripMenuItem.PerformClick()
                   Ui.Monitor.UpdateGPSLocationCurrentMonitorToolStripMenuItem.PerformClick()
               End Sub)
        Assert.Contains(Ui.Answers.Messages, Function(t) t.Contains("400:  Vision Monitor & Acquire") AndAlso t.Contains("401:  Vision Locator"))
        Assert.Contains("Update successful.", Ui.Answers.Messages)
        ' The simulator stands at its default position (38.64 N, 90.22 W).
        Dim pos = Ui.Rows("BaseStationMonitor.db", "SELECT Latitude, Longitude FROM BaseStations WHERE BaseStationName='Alpha'")(0)
        Assert.InRange(CDbl(pos(0)), 38.2, 39.1)
        Assert.InRange(CDbl(pos(1)), -90.7, -89.8)
        Assert.True(Ui.Run(Function() Sam.ClearRSMBusyStatus(Ui.Urls(0))))
    End Sub

    ' The failure report export lists the failing ports in the report folder.
    <Fact>
    Public Sub FailureReportExport_ListsFailingPortsInTheReportFolder()
        Dim reports = Path.Combine(Ui.Root, "reports")
        For Each f In Directory.GetFiles(reports)
            IO.File.Delete(f)
        Next
        MonitorUi.Exec(Path.Combine(Ui.Db, "BaseStationMonitor.db"), "UPDATE Ports SET LastFail='" & DateTime.Now.AddMinutes(-5).ToString("yyyy-MM-dd HH:mm:ss") & "', Status=0 WHERE BaseStationName='Alpha' AND PortNumber=1")
        Ui.Run(Sub()
                   Sam.ReportInclude = 31
                   Sam.ReportExportDelimiter = ";"c
                   Ui.Monitor.ExportFailureReportToolStripMenuItem1.PerformClick()
               End Sub)
        Dim text = IO.File.ReadAllText(Directory.GetFiles(reports, "Vision Status *.txt").Single())
        Dim hour = text.Substring(text.IndexOf("Past Hour Failures"))
        Assert.Contains("Alpha;" & Ui.Urls(0) & ";Alpha roof;1;" & Sam.FormatFrequency(105000000) & ";", hour.Substring(0, hour.IndexOf("Past Day Failures")))
    End Sub

    ' Live opens the live trace window on the channel; a single sweep reads one trace.
    <Fact>
    Public Sub LiveTrace_SweepsTheChannelOnTheMonitor()
        Ui.ClickChannel(0, 1)
        Dim sweeps = Ui.Run(Function()
                                CallOn(Ui.Monitor, "LiveToolStripButton_Click", Ui.Monitor.LiveToolStripButton, EventArgs.Empty)
                                Dim live = Application.OpenForms.OfType(Of frmLiveTraces)().Single()
                                live.bttnSweep.PerformClick()
                                Dim text = live.lblSweepCount.Text
                                Dim top = live.lvSignalList.Items.Cast(Of ListViewItem)().Max(Function(i) Sam.FrequencyValue(i.Text, Nothing))
                                live.Close()
                                Return New Object() {text, top}
                            End Function)
        Assert.Equal("Sweeps: 1", sweeps(0))
        ' Signals are found over the whole span, also those lower than an earlier peak.
        Assert.True(CDbl(sweeps(1)) > 106000000.0, CStr(sweeps(1)))
    End Sub

    ' Known transmitters from a list file; a marker on the trace measures the signal
    ' and names the known transmitters near it.
    <Fact>
    Public Sub KnownTransmittersAndSignalId_ForTheMarkedSignal()
        Dim list = Path.Combine(Ui.Root, "known.lst")
        IO.File.WriteAllLines(list, {"Radio 105" & vbTab & "City FM" & vbTab & "105 MHz" & vbTab & "200000" & vbTab & "10 kW" & vbTab & "51° 30' 00"" N;0° 07' 30"" W" & vbTab & "main",
                                     "Far away" & vbTab & "Other" & vbTab & "900 MHz" & vbTab & "200000" & vbTab & "1 kW" & vbTab & "50° 00' 00"" N;1° 00' 00"" E" & vbTab & ""})
        Ui.Answers.AddFile(list)
        Ui.Run(Sub() Ui.Monitor.LoadFromFileToolStripMenuItem.PerformClick())
        Assert.Equal(2, Sam.XmitterList.Count)
        Assert.Equal(51.5, Sam.XmitterList(0).Latitude, 3)
        Assert.Equal(-0.125, Sam.XmitterList(0).Longitude, 3)

        Ui.ClickChannel(0, 1)
        Dim shown = Ui.Run(Function()
                               Dim m = Ui.Monitor
                               ' Only the transmitter inside the channel's 100-110 MHz is active.
                               Dim active = Sam.ActiveXmList.Count
                               Dim g = Sam.GraphBounds
                               Dim x = g.Left + g.Width \ 2, y = g.Top + g.Height \ 2
                               CallOn(m, "pctrPreview_MouseMove", m.pctrPreview, New MouseEventArgs(MouseButtons.None, 0, x, y, 0))
                               CallOn(m, "pctrPreview_MouseDown", m.pctrPreview, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
                               Return {active.ToString(), m.lblSigIDFrequency.Text, m.lblSigIDChannelPower.Text, String.Join("|", m.lbSigIDMatchKnownXmitter.Items.Cast(Of String)())}
                           End Function)
        Assert.Equal("1", shown(0))
        Assert.Equal(105.0, Sam.FrequencyValue(shown(1), Nothing) / 1000000.0, 0)
        Assert.EndsWith(" dBm", shown(2))
        Assert.Equal("Radio 105  -  City FM", shown(3))
        ' The channel list over all traces: the 105 MHz carrier is in every trace, the 102.5 MHz
        ' spur in every third one.
        Dim occupancy = Ui.Run(Function()
                                   Dim m = Ui.Monitor
                                   ' The list pumps events while it is built: pending ones run first.
                                   Application.DoEvents()
                                   m.chkShow4AllTraces.Checked = True
                                   Dim rows = m.lvSignalList.Items.Cast(Of ListViewItem)().ToList()
                                   Dim near = Function(f As Double) rows.OrderBy(Function(i) Math.Abs(Sam.FrequencyValue(i.Text, Nothing) - f)).First().SubItems(m.colOccupancy.DisplayIndex).Text
                                   Dim result = {near(105000000.0), near(102500000.0)}
                                   m.chkShow4AllTraces.Checked = False
                                   Return result
                               End Function)
        Assert.Equal(Sam.caPercent(1.0, 2), occupancy(0))
        Assert.Equal(Sam.caPercent(1 / 3.0, 2), occupancy(1))
        ' AM depth from stored traces: sidebands 20 dB under the carrier are 20 % modulation.
        Dim amTrace = Enumerable.Range(0, 1001).Select(Function(i) If(i = 500, "-30", If(Math.Abs(i - 500) = 12, "-50", "-100")))
        Assert.Equal(0.2, Sam.AMModulation({String.Join(",", amTrace)}, 445000000, 444975000, 445025000), 3)
        Ui.Run(Sub() Ui.Monitor.ClearListToolStripMenuItem.PerformClick())
    End Sub

    ' From Side Bar > Signal ID: with the pointer resting on Known Frequency, one click opens
    ' its list file. The press reaches the window that was under the pointer a moment before (under
    ' Mono the label's window was re-created again and again while the pointer rested on it).
    <Fact>
    Public Sub SignalIdLabel_TakesOneClickWhileThePointerRestsOnIt()
        Dim list = Path.Combine(Ui.Root, "rest.lst")
        IO.File.WriteAllLines(list, {"Radio 105" & vbTab & "City FM" & vbTab & "105 MHz" & vbTab & "200000" & vbTab & "10 kW" & vbTab & "51° 30' 00"" N;0° 07' 30"" W" & vbTab & "main"})
        Dim side = Ui.Run(Function() GetOn(Ui.Monitor, "SideDisplay"))
        Ui.Run(Sub()
                   Ui.Monitor.SignalIDToolStripMenuItem.PerformClick()
                   Dim l = Ui.Monitor.lblSigIDKnownFreq
                   Cursor.Position = l.PointToScreen(New Point(l.Width \ 2, l.Height \ 2))
               End Sub)
        Threading.Thread.Sleep(500)
        Dim window As IntPtr = Ui.Run(Function() Ui.Monitor.lblSigIDKnownFreq.Handle)
        Threading.Thread.Sleep(100)
        Ui.Answers.AddFile(list)
        Ui.Run(Sub()
                   Dim forms = GetType(Control).Assembly
                   Dim post = forms.GetType("System.Windows.Forms.XplatUI").GetMethods(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).First(Function(m) m.Name = "PostMessage" AndAlso m.GetParameters().Length = 4)
                   For Each msg In {&H201, &H202}    ' WM_LBUTTONDOWN, WM_LBUTTONUP
                       post.Invoke(Nothing, {window, [Enum].ToObject(forms.GetType("System.Windows.Forms.Msg"), msg), New IntPtr(1), New IntPtr(&H50005)})
                   Next
               End Sub)
        Dim until = Now.AddSeconds(5)
        Do While Ui.Answers.Pending > 0 AndAlso Now < until
            Threading.Thread.Sleep(100)
        Loop
        Ui.Run(Sub() CallOn(Ui.Monitor, "SetSideBar", side))
        Assert.Equal(0, Ui.Answers.Pending)
        Assert.Equal("Radio 105", Ui.Run(Function() Sam.XmitterList(0).Name))
    End Sub

    ' The map shows one marker per station; the fail-time filter keeps the stations that failed.
    <Fact>
    Public Sub MapMarkersAndFailTimeFilter()
        ' The markers take the colour of an on-line station's row; the shown map is read for it.
        Dim markers = Ui.Run(Function()
                                 CallOn(Ui.Monitor, "LoadMonitorMap", True)
                                 Dim map = Ui.Monitor.MapFileViewer
                                 Using shot As New Bitmap(map.Width, map.Height)
                                     map.DrawToBitmap(shot, New Rectangle(Point.Empty, map.Size))
                                     Dim columns = Enumerable.Range(0, shot.Width).Where(Function(x) Enumerable.Range(0, shot.Height).Any(Function(y) shot.GetPixel(x, y).ToArgb() = Color.Aquamarine.ToArgb())).ToList()
                                     Return columns.Where(Function(x, i) i = 0 OrElse x - columns(i - 1) > 20).Count()
                                 End Using
                             End Function)
        Assert.Equal(2, markers)
        ' The map filter keeps the stations inside the area the map shows: both markers.
        Dim onMap = Ui.Run(Function()
                               Ui.Monitor.FilterByMapToolStripMenuItem.PerformClick()
                               CallOn(Ui.Monitor, "TimerFilterBSList_Tick", Nothing, EventArgs.Empty)
                               Dim kept = Ui.Monitor.blvBaseStations.Items.Count
                               Ui.Monitor.NoFilterShowAllToolStripMenuItem.PerformClick()
                               CallOn(Ui.Monitor, "TimerFilterBSList_Tick", Nothing, EventArgs.Empty)
                               Return kept
                           End Function)
        Assert.Equal(2, onMap)
        MonitorUi.Exec(Path.Combine(Ui.Db, "BaseStationMonitor.db"), "UPDATE BaseStations SET LastFail='" & DateTime.Now.AddMinutes(-10).ToString("yyyy-MM-dd HH:mm:ss") & "' WHERE BaseStationName='Alpha'",
                       "UPDATE BaseStations SET LastFail='2000-01-01' WHERE BaseStationName='Beta'")
        Dim names = Ui.Run(Function()
                               Ui.Monitor.FilterByFailuresHourToolStripMenuItem.PerformClick()
                               CallOn(Ui.Monitor, "TimerFilterBSList_Tick", Nothing, EventArgs.Empty)
                               Dim kept = Ui.Monitor.blvBaseStations.Items.Select(Function(i) i.Text).ToArray()
                               Ui.Monitor.NoFilterShowAllToolStripMenuItem.PerformClick()
                               CallOn(Ui.Monitor, "TimerFilterBSList_Tick", Nothing, EventArgs.Empty)
                               Return kept
                           End Function)
        Ui.Settle()
        Assert.Equal({"Alpha"}, names)
        Assert.Equal(2, Ui.Run(Function() Ui.Monitor.blvBaseStations.Items.Count))
    End Sub

    ' A refresh that finds no database does not hold the list filter off once the database is back.
    <Fact>
    Public Sub FailTimeFilter_AfterARefreshWithoutDatabase()
        MonitorUi.Exec(Path.Combine(Ui.Db, "BaseStationMonitor.db"), "UPDATE BaseStations SET LastFail='" & DateTime.Now.AddMinutes(-10).ToString("yyyy-MM-dd HH:mm:ss") & "' WHERE BaseStationName='Alpha'",
                       "UPDATE BaseStations SET LastFail='2000-01-01' WHERE BaseStationName='Beta'")
        ' The program's message that the database file is missing.
        Ui.Answers.AddMessage("OK")
        Dim names = Ui.Run(Function()
                               Try
                                   Vision.My.MySettings.Default.ActiveDBPath = Path.Combine(Ui.Root, "gone")
                                   CallOn(Ui.Monitor, "LoadBaseStationDetails")
                               Finally
                                   Vision.My.MySettings.Default.ActiveDBPath = Ui.Db
                               End Try
                               Ui.Monitor.FilterByFailuresHourToolStripMenuItem.PerformClick()
                               CallOn(Ui.Monitor, "TimerFilterBSList_Tick", Nothing, EventArgs.Empty)
                               Dim kept = Ui.Monitor.blvBaseStations.Items.Select(Function(i) i.Text).ToArray()
                               Ui.Monitor.NoFilterShowAllToolStripMenuItem.PerformClick()
                               CallOn(Ui.Monitor, "TimerFilterBSList_Tick", Nothing, EventArgs.Empty)
                               Return kept
                           End Function)
        Ui.Settle()
        Assert.Equal(0, Ui.Answers.Pending)
        Assert.Equal({"Alpha"}, names)
    End Sub

    ' The sweep config exported on a decimal-comma machine is read by the Port Scanner of a
    ' decimal-point one with the channels' RBW, VBW and reference level (-20 dBm), as its
    ' frequencies are, and the sweep it sends to the monitor keeps its comma-separated fields.
    <Fact>
    Public Sub ExportedSweepConfig_KeepsItsNumbersAcrossLocales()
        Dim ci = Sam.ci, dot = Sam.SystemDot
        Dim file = Ui.Run(Function()
                              Dim culture = Threading.Thread.CurrentThread.CurrentCulture
                              Try
                                  ' As Sam takes them at start on such a machine.
                                  Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
                                  Sam.ci = Threading.Thread.CurrentThread.CurrentCulture
                                  Sam.SystemDot = ","
                                  Return CStr(CallOn(Ui.Monitor, "CreateCPCFromDB"))
                              Finally
                                  Threading.Thread.CurrentThread.CurrentCulture = culture
                              End Try
                          End Function)
        Try
            Sam.ci = New CultureInfo("en-US")
            Sam.SystemDot = "."
            Dim sweep = Ui.Run(Function()
                                   Using scanner As New frmChnlPowerMonitor()
                                       scanner.LoadConfigFile(file)
                                       Return scanner.GetSweepString(scanner.blvChannelList.Items(0))
                                   End Using
                               End Function)
            Assert.Equal("1, 100.000000 MHz, 110.000000 MHz, 30.0 kHz, 10.0 kHz, -20.00, 0, 0, NORMal" & vbLf, sweep)
        Finally
            Sam.ci = ci
            Sam.SystemDot = dot
            IO.File.Delete(file)
        End Try
    End Sub

    ' The shown trace is copied as frequency/level lines and exported as a .spa file whose
    ' checksum covers its text.
    <Fact>
    Public Sub TraceCopyAndSpaExport()
        Ui.ClickChannel(0, 1)
        Dim spa = Path.Combine(Ui.Root, "trace.spa")
        Ui.Answers.AddFile(spa)
        Dim copied = Ui.Run(Function()
                                Ui.Monitor.CopyTraceDataToolStripMenuItem.PerformClick()
                                Ui.Monitor.ExportTraceDataToolStripMenuItem.PerformClick()
                                Return Clipboard.GetText()
                            End Function)
        Dim lines = copied.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(MonitorUi.Points, lines.Length)
        Assert.Equal("100000000" & vbTab & "-100.00", lines(0))
        Dim text = IO.File.ReadAllText(spa)
        Assert.Contains("START_FREQ=100.000000", text)
        Assert.Contains("UI_DATA_POINTS=" & MonitorUi.Points, text)
        ' The points span start to stop, as in the copied data: the last one lies at 110 MHz.
        Assert.Matches("P_" & (MonitorUi.Points - 1) & "=-?[0-9.]+ , 110\.000000 MHz", text)
        Dim sum = text.Split({vbCrLf}, StringSplitOptions.None)(1)
        Assert.StartsWith("CHECKSUM=", sum)
        Dim unsummed = text.Replace(sum, "CHECKSUM=0000000000")
        Assert.Equal(sum.Substring(9), CStr(CallOn(Ui.Monitor, "CalcChecksum", unsummed)))
    End Sub
End Class
