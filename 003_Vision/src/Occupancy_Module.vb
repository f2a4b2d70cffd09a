Option Compare Text
Imports System.IO.Pipes
Imports System.IO
Imports System.Globalization

Module Occupancy_Module

    ''' <summary>
    ''' Runs Pipe on its own thread, and only in API mode. It is set to STA before it starts, and
    ''' since it is never set to background it keeps the process alive after Main returns.
    ''' </summary>
    Private PipeThread As New Threading.Thread(AddressOf Pipe)

    ''' <summary>
    ''' Should be True if the skin is running in automated / API mode
    ''' </summary>
    Friend RunningFromAPI As Boolean = False
    ''' <summary>
    ''' Shared by Main and the pipe thread. The request handler reads and writes this form's
    ''' controls directly from the pipe thread.
    ''' </summary>
    Private frmMain As frmOccupancy

    ''' <summary>
    ''' Checked only after each request finishes or fails. WaitForConnection blocks, so setting this
    ''' takes effect only once another client has connected.
    ''' </summary>
    Friend StopListening As Boolean = False
    Sub Main()

        ' The Load handler is called directly so that preferences are loaded before any show, in
        ' both interactive and API mode.
        frmMain = New frmOccupancy
        ' Initialize and load preferences
        frmMain.frmOccupancy_Load(New Object, New System.EventArgs)

        ' Check for command line
        If IO.File.Exists(Command) Then
            ' An existing file path on the command line shows the dialog the same way as no
            ' argument does.
            frmMain.ShowDialog()
        ElseIf Command() = "/API" Then
            ' Start the API main form
            frmMain.WindowState = FormWindowState.Minimized
            frmMain.ShowInTaskbar = False
            frmMain.Activate()
            ' In API mode no dialog is shown, so Main returns at once. Settings then arrive only
            ' through the pipe.
            PipeThread.SetApartmentState(Threading.ApartmentState.STA)

            ' Start the pipe and let the form wait for messages
            PipeThread.Start()
        Else
            frmMain.ShowDialog()

        End If

    End Sub


    Private Sub Pipe()

        ' Opens a single server instance of this name. Each client holds it for one request.
        Dim server = New NamedPipeServerStream("VisionOccupancyPipe", PipeDirection.InOut)
        Console.WriteLine("NamedPipeServerStream object created.")
        ' Wait for a client to connect
        Dim reply As String = "No Reply"
        ' One request per connection. The client sends a line with the setting name, then a line
        ' with the value, and gets one reply line back before being disconnected.
        Do
            Console.Write("Waiting for a client connection...")
            Try
                ' After the outer handler recreates the server, it is unconnected, so this waits
                ' for a new client.
                If server.IsConnected = False Then
                    server.WaitForConnection()
                    Console.WriteLine("Client connected.")
                End If

                reply = "No Reply"

                Try
                    ' The reader and writer are not disposed, because disposing either would close
                    ' the pipe stream that is reused for the next client.
                    Dim ss As New StreamReader(server)
                    Dim sw As New StreamWriter(server)
                    ' Without AutoFlush the reply would sit in the writer's buffer and never reach
                    ' the client before Disconnect.
                    sw.AutoFlush = True

                    ' Raised only while a request is being applied to the form.
                    RunningFromAPI = True
                    Dim boolSetting As Boolean = False
                    Dim sngChannelWidth As Single = 0
                    Dim strSetting As String = ss.ReadLine
                    Dim value As String = ss.ReadLine

                    ' Option Compare Text makes these case labels match regardless of case.
                    Select Case strSetting

                        Case "StartFrequency" 'startfreq=2400
                            Dim d As Double
                            If Double.TryParse(value, NumberStyles.Any, ci, d) Then
                                ' The value is taken in the unit of MHz's divisor and shown
                                ' divided by MHz. The reply converts the textbox back, so the
                                ' client always gets what the form holds, even when parsing fails.
                                frmMain.txtStartFreq.Text = CSng(d / MHz).ToString("F4")
                            End If
                            If Double.TryParse(frmMain.txtStartFreq.Text, NumberStyles.Any, ci, d) Then
                                reply = (d * MHz).ToString("F0")
                            End If

                        Case "StopFrequency"
                            Dim d As Double
                            If Double.TryParse(value, NumberStyles.Any, ci, d) Then
                                frmMain.txtStopFreq.Text = CSng(d / MHz).ToString("F4")
                            End If
                            If Double.TryParse(frmMain.txtStopFreq.Text, NumberStyles.Any, ci, d) Then
                                reply = (d * MHz).ToString("F0")
                            End If

                        Case "ChannelWidth" ' channelwidth=120000
                            Dim n As Long
                            If Long.TryParse(value, n) Then
                                frmMain.txtChannelWidth.Text = CSng(n / kHz).ToString("F3")
                            End If
                            If Single.TryParse(frmMain.txtChannelWidth.Text, NumberStyles.Any, ci, sngChannelWidth) Then
                                reply = (sngChannelWidth * kHz).ToString("F0")
                            End If

                        Case "Threshold" ' Threshold=-92.0
                            Dim s As Single
                            If Single.TryParse(value, NumberStyles.Any, ci, s) Then
                                ' Values outside -120 to 20 are ignored, and the reply gives the
                                ' current threshold unchanged.
                                If s <= 20 AndAlso s >= -120 Then
                                    frmMain.txtUsageThreshold.Text = s.ToString("F2")
                                End If
                            End If
                            If Single.TryParse(frmMain.txtUsageThreshold.Text, NumberStyles.Any, ci, s) Then
                                reply = s.ToString("F2")
                            End If

                        Case "AntennaPort" ' AntennaPort=1
                            Dim d As Integer
                            If Integer.TryParse(value, d) Then
                                frmMain.ComboChannel.Text = d.ToString("F0")
                            End If
                            reply = frmMain.ComboChannel.Text

                        Case "ThresholdType"
                            Dim i As Integer
                            If Integer.TryParse(value, i) Then
                                If i = 1 Then frmMain.radioMin.Checked = True
                                If i = 2 Then frmMain.radioMean.Checked = True
                                If i = 4 Then frmMain.radioMax.Checked = True
                            End If
                            ' CInt(True) is -1, so Min alone gives 1, Mean gives 2, Max gives 4,
                            ' and none checked gives 0. This mirrors the codes accepted above.
                            i = -CInt(frmMain.radioMin.Checked) - 2 * CInt(frmMain.radioMean.Checked) - 4 * CInt(frmMain.radioMax.Checked)
                            reply = i.ToString("F0")

                        Case "ArchiveFolder"
                            ' Only an existing, non-empty directory replaces RootFolder. The reply
                            ' always reports the folder now in use.
                            If value.Length > 0 And Directory.Exists(value) Then
                                RootFolder = value
                                frmMain.OpenArchiveFolder()
                            End If
                            reply = RootFolder

                        Case "OwnerList"
                            ' For a missing file the reply stays "No Reply".
                            If File.Exists(value) Then
                                frmMain.LoadOwnerList(value)
                                reply = value
                            End If

                        Case "OccupancyReport"
                            If value.Length > 0 Then
                                frmMain.GenerateOccupancyReport()
                                ' Any name containing ".htm", in any case (which includes
                                ' ".html"), gets an HTML report. Everything else gets CSV.
                                If value.ToLower.Contains(".htm") Then
                                    frmMain.CreateHTMLReport(value)
                                Else
                                    frmMain.CreateCSVReport(value)
                                End If
                            End If
                            reply = value
                        Case "DetailsInReport"
                            If Boolean.TryParse(value, boolSetting) Then
                                frmMain.IncludeDetailGraphsInWebReportToolStripMenuItem.Checked = boolSetting
                            End If
                            ' The Boolean is converted implicitly to "True" or "False".
                            reply = frmMain.IncludeDetailGraphsInWebReportToolStripMenuItem.Checked
                        Case "ShowGroups"
                            If Boolean.TryParse(value, boolSetting) Then
                                frmMain.ShowGroupsToolStripMenuItem.Checked = boolSetting
                            End If
                            reply = frmMain.ShowGroupsToolStripMenuItem.Checked.ToString

                        Case Else
                            ' An unknown setting is only logged, and the client receives "No
                            ' Reply".
                            Console.WriteLine(strSetting)
                    End Select
                    RunningFromAPI = False
                    sw.WriteLine(reply)

                Catch e As System.IO.IOException
                    Console.WriteLine("Inner Error: {0}", e.Message)
                End Try
                ' An IOException is caught inside, so Disconnect still runs. The same server then
                ' waits for the next client.
                server.Disconnect()
            Catch e As Exception
                Console.WriteLine("Outer Error: {0}", e.Message)
                server.Close()
                ' Any other failure discards the pipe and creates a fresh one with the same name.
                ' The loop then resumes waiting.
                server = New NamedPipeServerStream("VisionOccupancyPipe", PipeDirection.InOut)
            End Try
        Loop While Not StopListening
        Try
            ' Failures while closing on shutdown are ignored.
            server.Close()
        Catch ex As Exception

        End Try

    End Sub
End Module
