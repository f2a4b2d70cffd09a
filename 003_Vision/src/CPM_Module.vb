Option Compare Text

Imports System.IO.Pipes
Imports System.Threading

Module CPM_Module
    ''' <summary>
    ''' The pipe thread object is created once, when the module loads, and Main starts it only in
    ''' /API mode. A Thread cannot be restarted, so the listener runs at most once per process.
    ''' </summary>
    Private PipeThread As New System.Threading.Thread(AddressOf Pipe)
    ''' <summary>
    ''' Main and the pipe thread share this one form instance. Every pipe command reads or changes
    ''' this form's members directly.
    ''' </summary>
    Private frmMain As frmChnlPowerMonitor
    ''' <summary>
    ''' The "Close" command sets this flag. The loop checks it only at the end of each pass, so the
    ''' listener stops after it has answered the current request.
    ''' </summary>
    Friend CPMStopListening As Boolean = False

    ''' <summary>
    ''' Main starts this Stopwatch before the form loads. Inside Pipe, a local StreamWriter is also
    ''' named sw and hides this field within that method.
    ''' </summary>
    Friend sw As New Stopwatch
    Friend MaxRSSiCount As Integer = 3600
    Friend RSSISaveCounter As Integer = 0

    ''' <summary>
    ''' Holds one power sample together with a Long timestamp.
    ''' </summary>
    Friend Structure PowerPnt
        Dim Power As Single
        Dim TimeStamp As Long
    End Structure
    ''' <summary>
    ''' Holds per-channel power state and is stored in a list subitem's Tag. Because it is a
    ''' Structure, reading it back with CType unboxes a copy, so changes to that copy do not reach
    ''' the Tag.
    ''' </summary>
    Friend Structure PowerTag
        Dim LastValue As Single
        Dim Failed As Boolean
        Dim Value() As PowerPnt
        Dim Head As Integer
        Dim Tail As Integer
        Dim MaxPower As Single
        Dim MinPower As Single
        Dim Selected As Boolean
        Dim AutoSaveCount As Integer
    End Structure

    ''' <summary>
    ''' Builds the form, starts the stopwatch and runs the form's Load handler by hand. It then
    ''' picks a mode from the command line. An existing file path loads that configuration and shows
    ''' the form modally. Exactly "/API" starts the pipe listener with the window minimized.
    ''' Anything else shows the form modally.
    ''' </summary>
    Sub Main()

        frmMain = New frmChnlPowerMonitor
        ' On its own there is no shell to hand Exit to: Exit closes the window, which ends Main.
        AddHandler frmMain.ExitVision, Sub() frmMain.Close()
        sw.Start()

        ' The Load handler is called before any config file is loaded or any pipe command runs, so
        ' the form's own setup always happens first.
        Call frmMain.frmChnlPowerMonitor_Load(New Object, New EventArgs)

        ' Command() returns the raw argument text. Trimming spaces and then double quotes turns
        ' "C:\My Data\a.cpc" (with its quotes) into a plain path that File.Exists can test.
        Dim cmdFile As String = Command().Trim().Trim(""""c)
        If System.IO.File.Exists(cmdFile) Then
            frmMain.LoadConfigFile(cmdFile)

            frmMain.ShowDialog()
        ElseIf Command() = "/API" Then
            frmMain.ShowInTaskbar = False
            frmMain.WindowState = FormWindowState.Minimized
            frmMain.Activate()
            ' The thread runs button handlers that may open dialogs, which need a single-threaded
            ' apartment. A new Thread is a foreground thread by default, so the process stays
            ' alive after Main returns in this branch.
            PipeThread.SetApartmentState(ApartmentState.STA)
            PipeThread.Start()
        Else
            frmMain.ShowDialog()
        End If

    End Sub
    ''' <summary>
    ''' Serves one request per client connection. It waits for a client, reads two lines (the
    ''' command name, then a value), runs the command against the form, writes a one-line reply and
    ''' disconnects. It repeats until CPMStopListening is set.
    ''' </summary>
    Private Sub Pipe()

        Dim pipeServer As NamedPipeServerStream

        Try
            ' The pipe name is the contract with clients. If the server cannot be created, the
            ' message goes to the console and the thread ends without listening.
            pipeServer = New NamedPipeServerStream("VisionScannerPipe", PipeDirection.InOut)
        Catch E As Exception

            Console.Write("Pipe could not be created ..." + vbCrLf + E.Message)

            Exit Sub
        End Try

        Console.WriteLine("NamedPipeServerStream object created.")

        Dim strReply As String = "No Reply"

        Do
            Console.Write("Waiting for a client connection...")

            Try

                ' The server waits only when no client is attached, for example on the first pass
                ' or after a Disconnect.
                If pipeServer.IsConnected = False Then
                    pipeServer.WaitForConnection()
                    Console.WriteLine("Client connected.")
                End If

                ' The reply is reset on each request, so commands that set no reply, such as
                ' Close, AddChannel or an unknown name, answer "No Reply".
                strReply = "No Reply"

                Try
                    ' A new reader and writer wrap the pipe for each request. They are not
                    ' disposed, because disposing either one would also close the pipe stream.
                    Dim sr As New System.IO.StreamReader(pipeServer)
                    Dim sw As New System.IO.StreamWriter(pipeServer)

                    ' AutoFlush pushes the reply line to the client as soon as WriteLine runs,
                    ' which is before Disconnect is called.
                    sw.AutoFlush = True

                    Dim boolSetting As Boolean = False
                    Dim intSetting As Integer = 0

                    ' Clients always send two lines. The value line is read even for commands that
                    ' ignore it, so a client must send a value line (it can be empty) after every
                    ' command.
                    Dim strSetting As String = sr.ReadLine
                    Dim strValue As String = sr.ReadLine

                    ' Option Compare Text makes these command names match without regard to case.
                    ' Unrecognized names are echoed to the console.
                    Select Case strSetting
                        Case "StartScanning"
                            frmMain.StartScanning()
                            ' The reply is the form's running flag as read after the call, either
                            ' "True" or "False".
                            strReply = frmMain.boolRunning.ToString
                        Case "StopScanning"
                            frmMain.PauseScanning()
                            strReply = frmMain.boolRunning.ToString
                        Case "Close"
                            ' The flag is set before the form closes, so this pass still writes
                            ' its reply and then the loop ends.
                            CPMStopListening = True
                            frmMain.Close()
                        ' If the file exists, it is loaded. Otherwise the interactive Load button
                        ' handler runs. The reply is "True" only when the form's current filename
                        ' equals the requested one, compared without regard to case.
                        Case "LoadCPC"
                            Dim strFilename As String = strValue
                            If System.IO.File.Exists(strFilename) Then
                                frmMain.LoadConfigFile(strFilename)
                            Else
                                frmMain.bttnLoad_Click(New Object, New EventArgs)
                            End If
                            strReply = (strFilename = frmMain.strFilename).ToString
                        ' An empty value falls back to the Save button handler. The reply compares
                        ' the form's filename with the value sent, in the same way as LoadCPC.
                        Case "SaveCPC"
                            Dim strFilename As String = strValue
                            If strFilename.Length > 0 Then
                                frmMain.SaveConfigFile(strFilename)
                            Else
                                frmMain.bttnSave_Click(New Object, New EventArgs)
                            End If
                            strReply = (strFilename = frmMain.strFilename).ToString

                        ' The value is clamped to the up-down control's range before it is
                        ' assigned, because NumericUpDown.Value rejects values outside that range.
                        ' Text that is not a number leaves the interval unchanged, and the reply
                        ' is always the current value.
                        Case "SweepInterval"
                            If Integer.TryParse(strValue, intSetting) Then
                                If intSetting < frmMain.updnInterval.Minimum Then
                                    intSetting = frmMain.updnInterval.Minimum
                                End If
                                If intSetting > frmMain.updnInterval.Maximum Then
                                    intSetting = frmMain.updnInterval.Maximum
                                End If
                                frmMain.updnInterval.Value = intSetting
                            End If
                            strReply = frmMain.updnInterval.Value.ToString
                        Case "RunCounters"
                            ' The reply has four tab-separated fields in this order: min count,
                            ' max count, sweep seconds and run time, each taken from its label
                            ' text.
                            strReply = frmMain.lblMinCount.Text & vbTab & frmMain.lblMaxCount.Text & vbTab & frmMain.lblSweepSecs.Text & vbTab & frmMain.lblRunTime.Text
                        Case "RunSummary"
                            ' Builds an HTML table with one row per channel. The Channel column
                            ' shows the item's zero-based Index.
                            strReply = "<table border=1 cellpadding=4><tr><th>Channel</th><th>Description</th><th>Hostname</th><th>Antenna</th><th>Count</th><th>Pass Rate</th><th>Channel Power</th></tr>"
                            With frmMain
                                For Each blvItem As ComponentOwl.BetterListView.BetterListViewItem In .blvChannelList.Items
                                    strReply &= "<tr>"
                                    strReply &= "<td>" & blvItem.Index.ToString & "</td>"
                                    strReply &= "<td>" & blvItem.SubItems(.bcolDescription.Index).Text & "</td>"
                                    strReply &= "<td>" & blvItem.SubItems(.bcolHostname.Index).Text & "</td>"
                                    strReply &= "<td>" & blvItem.SubItems(.bcolAntenna.Index).Text & "</td>"
                                    strReply &= "<td>" & blvItem.SubItems(.bcolPassCount.Index).Text & "</td>"
                                    strReply &= "<td>" & blvItem.SubItems(.bcolPassRate.Index).Text & "</td>"
                                    ' The cell is blank when the Tag is Nothing. Otherwise
                                    ' LastValue is formatted to two decimals, so -42.567 becomes
                                    ' "-42.57".
                                    strReply &= "<td>" & If(IsNothing(blvItem.SubItems(.bcolChannelPower.Index).Tag), "", CType(blvItem.SubItems(.bcolChannelPower.Index).Tag, PowerTag).LastValue.ToString("F2")) & "</td>"
                                    strReply &= "</tr>"
                                Next
                            End With
                            strReply &= "</table>"
                        Case "ChannelCount"
                            strReply = frmMain.blvChannelList.Items.Count.ToString
                        Case "AddDialog"
                            ' Runs the interactive Add button handler and replies with the
                            ' resulting channel count.
                            Call frmMain.bttnAdd_Click(New Object, New EventArgs)

                            strReply = frmMain.blvChannelList.Items.Count.ToString
                        Case "AddChannel"
                            ' Fields are separated by semicolons. At least 14 fields (indices 0 to
                            ' 13) are needed, or no channel is added. Marker 2 fields are read
                            ' only when there are 16 or more fields, so exactly 15 fields set both
                            ' marker 2 columns to "None".
                            Dim strParams() As String = strValue.Split(";"c)

                            If strParams.Length > 13 Then

                                ' The item's text is a one-based number (count + 1), while
                                ' DeleteChannel and RunSummary use zero-based indices.
                                Dim newRow As ComponentOwl.BetterListView.BetterListViewItem = frmMain.blvChannelList.Items.Add((frmMain.blvChannelList.Items.Count + 1).ToString)

                                ' One empty subitem is added per column, so every column index
                                ' written below exists on the new row.
                                For I As Integer = 0 To frmMain.blvChannelList.Columns.Count - 1

                                    newRow.SubItems.Add("")

                                Next

                                ' An empty field leaves its column blank. The marker columns
                                ' instead get "None" when their field is empty.
                                If strParams(0).Length > 0 Then newRow.SubItems(frmMain.bcolDescription.Index).Text = strParams(0)

                                If strParams(1).Length > 0 Then newRow.SubItems(frmMain.bcolHostname.Index).Text = strParams(1)

                                If strParams(2).Length > 0 Then newRow.SubItems(frmMain.bcolStartFreq.Index).Text = strParams(2)

                                If strParams(3).Length > 0 Then newRow.SubItems(frmMain.bcolStopFreq.Index).Text = strParams(3)

                                If strParams(4).Length > 0 Then newRow.SubItems(frmMain.bcolRBW.Index).Text = strParams(4)

                                If strParams(5).Length > 0 Then newRow.SubItems(frmMain.bcolVBW.Index).Text = strParams(5)

                                If strParams(6).Length > 0 Then newRow.SubItems(frmMain.bcolRefLevel.Index).Text = strParams(6)

                                If strParams(7).Length > 0 Then newRow.SubItems(frmMain.bcolUpperLimit.Index).Text = strParams(7)

                                If strParams(8).Length > 0 Then newRow.SubItems(frmMain.bcolLowerLimit.Index).Text = strParams(8)

                                If strParams(9).Length > 0 Then newRow.SubItems(frmMain.bcolPreamp.Index).Text = strParams(9)

                                If strParams(10).Length > 0 Then newRow.SubItems(frmMain.bcolDisplayPoints.Index).Text = strParams(10)

                                If strParams(11).Length > 0 Then newRow.SubItems(frmMain.bcolAntenna.Index).Text = strParams(11)

                                If strParams(12).Length > 0 Then newRow.SubItems(frmMain.bcolMarker1Freq.Index).Text = strParams(12) Else newRow.SubItems(frmMain.bcolMarker1Freq.Index).Text = "None"

                                If strParams(13).Length > 0 Then newRow.SubItems(frmMain.bcolDeltaMarker1Freq.Index).Text = strParams(13) Else newRow.SubItems(frmMain.bcolDeltaMarker1Freq.Index).Text = "None"

                                If strParams.Length > 15 Then
                                    If strParams(14).Length > 0 Then newRow.SubItems(frmMain.bcolMarker2Freq.Index).Text = strParams(14) Else newRow.SubItems(frmMain.bcolMarker2Freq.Index).Text = "None"
                                    If strParams(15).Length > 0 Then newRow.SubItems(frmMain.bcolDeltaMarker2Freq.Index).Text = strParams(15) Else newRow.SubItems(frmMain.bcolDeltaMarker2Freq.Index).Text = "None"
                                Else
                                    newRow.SubItems(frmMain.bcolMarker2Freq.Index).Text = "None"
                                    newRow.SubItems(frmMain.bcolDeltaMarker2Freq.Index).Text = "None"
                                End If

                            End If
                        Case "DeleteChannel"
                            ' The value is a zero-based index. Text that is not a number, or an
                            ' index out of range, changes nothing. With 3 items, "3" is ignored
                            ' and "2" removes the last item. The reply is the new count.
                            Dim intDeleteChannel As Integer = -1

                            If Integer.TryParse(strValue, intDeleteChannel) Then
                                If intDeleteChannel > -1 AndAlso intDeleteChannel < frmMain.blvChannelList.Items.Count Then frmMain.blvChannelList.Items.RemoveAt(intDeleteChannel)
                            End If
                            strReply = frmMain.blvChannelList.Items.Count.ToString
                        Case "ClearChannels"
                            frmMain.blvChannelList.Items.Clear()
                            strReply = True.ToString
                        ' Each row's subitem texts are joined by tabs, and rows are ended by "|".
                        ' For rows A,B and C,D the text "A\tB\t|C\tD\t|" becomes "A\tB|C\tD|" and
                        ' then "A\tB|C\tD". An empty list replies with an empty line.
                        Case "ChannelList"
                            strReply = ""
                            For Each blvItem As ComponentOwl.BetterListView.BetterListViewItem In frmMain.blvChannelList.Items
                                For Each blv As ComponentOwl.BetterListView.BetterListViewSubItem In blvItem.SubItems
                                    strReply &= blv.Text & vbTab
                                Next
                                strReply &= "|"
                            Next

                            strReply = strReply.Replace(vbTab & "|", "|")

                            If strReply.Length > 0 Then strReply = strReply.Substring(0, strReply.Length - 1)

                        Case "SaveTrigger"
                            ' The value is matched against the enum member names without regard to
                            ' case. An unknown name leaves the trigger unchanged, and the reply
                            ' names the current trigger.
                            If strValue = CMPSam.SaveTrigger.AllResults.ToString Then
                                frmMain.Trigger = CMPSam.SaveTrigger.AllResults
                            ElseIf strValue = CMPSam.SaveTrigger.FailsOnly.ToString Then
                                frmMain.Trigger = CMPSam.SaveTrigger.FailsOnly
                            ElseIf strValue = CMPSam.SaveTrigger.None.ToString Then
                                frmMain.Trigger = CMPSam.SaveTrigger.None
                            End If

                            strReply = frmMain.Trigger.ToString

                        Case "FileDelimiter"
                            If strValue = CMPSam.Delimiters.Comma.ToString Then
                                frmMain.Delimiter = ","c
                            ElseIf strValue = CMPSam.Delimiters.Semicolon.ToString Then
                                frmMain.Delimiter = ";"c
                            ElseIf strValue = CMPSam.Delimiters.Tab.ToString Then
                                frmMain.Delimiter = ControlChars.Tab
                            End If

                            ' The reply is derived from the delimiter character. If the delimiter
                            ' is none of the three known characters, the reply stays "No Reply".
                            If frmMain.Delimiter = ","c Then
                                strReply = CMPSam.Delimiters.Comma.ToString
                            ElseIf frmMain.Delimiter = ";"c Then
                                strReply = CMPSam.Delimiters.Semicolon.ToString
                            ElseIf frmMain.Delimiter = ControlChars.Tab Then
                                strReply = CMPSam.Delimiters.Tab.ToString
                            End If

                        Case "FileViewer"
                            ' String.Contains is case-sensitive here, so only values containing
                            ' "Internal" select the internal viewer. Any other non-empty value
                            ' selects the other viewer, and an empty value changes nothing.
                            If strValue.Contains("Internal") Then
                                frmMain.FileViewer = CMPSam.FileViewers.InternalViewer
                            ElseIf strValue.Length > 0 Then
                                frmMain.FileViewer = CMPSam.FileViewers.VisionFileViewer
                            End If
                            strReply = frmMain.FileViewer.ToString

                        Case "SaveGPS"
                            ' A non-empty value sets true only when it equals "True", ignoring
                            ' case. Any other non-empty text sets false.
                            If strValue.Length > 0 Then
                                frmMain.boolSaveGPS = (strValue = "True")
                            End If
                            strReply = frmMain.boolSaveGPS.ToString

                        Case "SaveTraces"
                            If strValue.Length > 0 Then
                                frmMain.BoolSaveTraces = (strValue = "True")
                            End If
                            strReply = frmMain.BoolSaveTraces.ToString

                        Case "OutputFolder"
                            Dim strOutputPath As String = strValue
                            ' Only an existing directory is accepted, and a backslash is appended
                            ' to it. The reply is the stored path either way.
                            If System.IO.Directory.Exists(strOutputPath) Then
                                frmMain.OutputPath = strOutputPath & "\"
                            End If
                            strReply = frmMain.OutputPath
                        Case "MaxFileSize"
                            Dim intValue As Integer = -1
                            If Integer.TryParse(strValue, intValue) Then
                                ' CLng runs before the multiply, so the product is computed as
                                ' Long rather than Integer. A value of 5000 megabytes becomes
                                ' 5,000,000,000 bytes, and the reply divides back to "5000".
                                frmMain.MaxFileSizeBytes = CLng(intValue) * 1000000
                            End If
                            strReply = (frmMain.MaxFileSizeBytes / 1000000).ToString
                        Case "DiskSpaceMin"
                            Dim intValue As Long = -1
                            If Long.TryParse(strValue, intValue) Then
                                ' The value is in gigabytes, so 2 becomes 2,000,000,000 bytes. The
                                ' reply converts it back to gigabytes.
                                frmMain.DiskSpaceMinimumBytes = intValue * 1000000000
                            End If
                            strReply = (frmMain.DiskSpaceMinimumBytes / 1000000000).ToString
                        Case "ScanOnStartup"
                            If Boolean.TryParse(strValue, boolSetting) Then
                                frmMain.SetAutoRunShortcut(boolSetting)
                            End If
                            ' The reply reads the actual startup state from CMPSam.IsInStartup,
                            ' not the value that was sent.
                            strReply = CStr(CMPSam.IsInStartup)
                        Case "ScanDelay"
                            Dim intSeconds As Integer = -1

                            If Integer.TryParse(strValue, intSeconds) Then
                                ' The delay is clamped to the range 1 to 3600 seconds, so 0
                                ' becomes 1 and 7200 becomes 3600.
                                If intSeconds < 1 Then intSeconds = 1
                                If intSeconds > 3600 Then intSeconds = 3600
                                frmMain.AutoRunWaitPeriod = intSeconds
                            End If

                            strReply = frmMain.AutoRunWaitPeriod.ToString
                        Case "ReloadCPC"
                            If Boolean.TryParse(strValue, boolSetting) Then
                                frmMain.boolReloadCPC = boolSetting
                            End If

                            strReply = frmMain.boolReloadCPC.ToString

                        Case "ShowTraces"
                            If strValue.Length > 0 Then
                                ' The trace display follows the same rule as SaveGPS: non-empty
                                ' text selects the sweep radio button only when it equals "True".
                                frmMain.radioShowSweep.Checked = (strValue = "True")
                            End If
                            strReply = frmMain.radioShowSweep.Checked.ToString
                        Case Else

                            Console.WriteLine(strSetting)

                    End Select

                    ' Exactly one reply line is written per request, after the command has
                    ' finished.
                    sw.WriteLine(strReply)

                Catch E As System.IO.IOException

                    ' Read and write I/O errors are logged here. Execution then continues to
                    ' Disconnect, so the server is ready for the next client.
                    Console.WriteLine("Inner Error: {0}", E.Message)

                End Try

                ' The server disconnects after every request, so a client must reconnect for each
                ' command.
                pipeServer.Disconnect()

            Catch Err As Exception

                ' Any other failure, including one thrown by a command handler or by Disconnect,
                ' closes the server and creates a new one. The next pass then waits for a fresh
                ' client.
                Console.WriteLine("Outer Error: {0}", Err.Message)

                pipeServer.Close()

                pipeServer = New NamedPipeServerStream("VisionScannerPipe", PipeDirection.InOut)

            End Try

        Loop Until CPMStopListening

        ' Closes the server when the loop ends, ignoring any error from the close.
        Try
            pipeServer.Close()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' DoubleBuffered is a protected member of Control, so reflection with the NonPublic and
    ''' Instance flags is used to find it and set it on any control.
    ''' </summary>
    Public Sub DoubleBufferControl(ByVal control As Control, ByVal enable As Boolean)
        Dim prop = control.GetType().GetProperty("DoubleBuffered", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        prop.SetValue(control, enable, Nothing)
    End Sub

End Module
