' Reads a spectrum monitor's sweep settings over SCPI and turns them into the single channel of
' each entry in MonitorList, either copying one selected monitor's settings to every monitor or
' reading each monitor's own. Each query goes through SendSCPI, which returns an empty string on
' any failure; an empty reply stops the remaining queries, so no channel is written. Progress and
' failures go to lstOutput through LogIt. Both handlers disable Panel1 and show a wait cursor
' while they run, then refresh the grid with DisplayChannels. Option Compare Text makes the =
' tests on replies case-insensitive, but Contains and IndexOf stay case-sensitive.
Option Compare Text

Imports System.Data.SQLite
Imports System.Globalization
Imports ComponentOwl.BetterListView

Partial Public Class frmCreateDB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CaptureFromSingleRSMToolStripMenuItem_Click gets the details of the channel to capture from 1 Remote Spectrum Monitor 
    ''' that should be applied to all RSMs in VisionWin and adds the channels to the grid
    ''' </summary>
    Private Sub CaptureFromSingleRSMToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CaptureFromSingleRSMToolStripMenuItem.Click
        ' Only a missing list is caught here; an empty list passes and the loop below simply runs
        ' zero times.
        If IsNothing(MonitorList) Then
            MsgBox("You must first add Remote Spectrum Monitors to the monitor list.", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' Panel1 stays disabled while the queries run, because SendSCPI calls Application.DoEvents
        ' and other UI events can run between queries; it is re-enabled at the end of the method.
        Panel1.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        ' Column 0 of the selected row gives the display name and column 4 gives the address that
        ' is queried. The menu item is enabled only when exactly one row is selected, so index 0
        ' exists.
        Dim HostName = blvBaseStations.SelectedItems(0).SubItems(0).Text.Trim
        ' The Information style shows only an OK button, so this prompt informs rather than offers
        ' a choice.
        If MsgBox("Capture parameters from the selected monitor (" & HostName & ")?", MsgBoxStyle.Information) = MsgBoxResult.Ok Then
            Dim startfreq As Double = 0
            Dim stopfreq As Double = 0
            Dim rbw As Double = 0
            Dim vbw As Double = 0
            Dim preamp As Boolean = False
            Dim fft As Boolean = False
            Dim trace As String = ""
            ' TryParse writes 0 when a non-empty reply fails to parse, so a reply that does not
            ' parse gives 0, not this starting value.
            Dim reflevel As Single = -40
            Dim reflevelo As Single = 0
            Dim trpnts As Integer = 501
            Dim atten As Double
            Dim host = blvBaseStations.SelectedItems(0).SubItems(4).Text.Trim
            ' Replacing "/" with "," lets either separator split the same way; field 1 is taken as
            ' the model, so "Vendor,MS2090A,12345,1.0" gives "MS2090A". A failed query returns "",
            ' which has no comma and leads to the abort message.
            Dim Model = SendSCPI("*IDN?", host).Replace("/", ",")
            If Model.IndexOf(",") > 0 Then
                Model = Model.Split(",")(1)
                LogIt(String.Format("Getting sweep parameters from {0}:  {1})", Model, HostName))
                ' Each query is sent only when the previous reply was non-empty. Once a reply is
                ' empty, every later block is skipped and the final check reports the failure.
                Dim LocalCmd As String = ":SENSe:FREQuency:STARt?"
                Dim reply = SendSCPI(LocalCmd, host)
                If reply.Length > 0 Then
                    startfreq = Sam.FrequencyValue(reply, Sam.cinv)
                    LocalCmd = ":SENSe:FREQuency:STOP?"
                    reply = SendSCPI(LocalCmd, host)
                End If
                If reply.Length > 0 Then
                    stopfreq = Sam.FrequencyValue(reply, Sam.cinv)
                    LocalCmd = ":SENSe:BANDwidth:RESolution?"
                    reply = SendSCPI(LocalCmd, host)
                End If
                If reply.Length > 0 Then
                    rbw = Sam.FrequencyValue(reply, Sam.cinv)
                    LocalCmd = ":SENSe:BANDwidth:VIDeo?"
                    reply = SendSCPI(LocalCmd, host)
                End If
                If reply.Length > 0 Then
                    vbw = Sam.FrequencyValue(reply, Sam.cinv)
                    LocalCmd = ":SENSe:POWer:RF:GAIN:STATe?"
                    reply = SendSCPI(LocalCmd, host)
                End If
                If reply.Length > 0 Then
                    ' The reply is compared as returned, so only an exact "1" turns the preamp on.
                    preamp = (reply = "1")

                    ' For these models the sweep-mode query is skipped. The placeholder "NOFFT"
                    ' keeps the chain going and makes fft False below.
                    If Model.Contains("MS2070A") OrElse Model.Contains("MS2080A") OrElse Model.Contains("MS2090A") OrElse Model.Contains("MS2720") Then
                        'for  MS2070A MS2080A MS2090A MS2720 there is no FFT mode 
                        reply = "NOFFT"
                    Else
                        LocalCmd = ":SWEep:MODE?"
                        reply = SendSCPI(LocalCmd, host)
                    End If
                End If
                If reply.Length > 0 Then
                    fft = (reply = "FFT")
                    LocalCmd = ":SENSe:AVERage:TYPE?"
                    reply = SendSCPI(LocalCmd, host)
                End If
                If reply.Length > 0 Then
                    ' The average type is trimmed and lowercased before FixTraceModeFromSCPI maps
                    ' it to the stored trace mode.
                    trace = reply.Trim.ToLower
                    trace = FixTraceModeFromSCPI(trace)
                    LocalCmd = ":DISPlay:WINDow:TRACe:Y:SCALe:RLEVel?"
                    reply = SendSCPI(LocalCmd, host)
                End If
                If reply.Length > 0 Then
                    Single.TryParse(reply, NumberStyles.Any, Sam.cinv, reflevel)
                    LocalCmd = ":DISPlay:WINDow:TRACe:Y:SCALe:RLEVel:OFFSet?"
                    reply = SendSCPI(LocalCmd, host)
                End If
                If reply.Length > 0 Then
                    Single.TryParse(reply, NumberStyles.Any, Sam.cinv, reflevelo)
                    LocalCmd = ":SENSe:POWer:RF:ATTenuation?"
                    reply = SendSCPI(LocalCmd, host)
                End If
                If reply.Length > 0 Then
                    Double.TryParse(reply, NumberStyles.Any, Sam.cinv, atten)
                    LocalCmd = ":DISPlay:POINtcount?"
                    reply = SendSCPI(LocalCmd, host)
                End If
                If reply.Length > 0 Then
                    ' This parse uses the current culture, unlike the earlier parses with
                    ' Sam.cinv; a failed parse sets trpnts to 0.
                    Integer.TryParse(reply, trpnts)
                    ' Nothing is written to any monitor unless the user answers Yes to this
                    ' summary.
                    If MsgBox("Add channel to each monitor with:" & vbCrLf &
                          "   Start Frequency:  " & FormatFrequency(startfreq, "") & vbCrLf &
                          "   Stop Frequency:  " & FormatFrequency(stopfreq, "") & vbCrLf &
                          "   RBW:  " & FormatFrequency(rbw, "") & vbCrLf &
                          "   VBW:  " & FormatFrequency(vbw, "") & vbCrLf &
                          "   Reference Level:  " & reflevel.ToString("f2") & vbCrLf &
                          "   Ref. Level Offset:  " & reflevelo & vbCrLf &
                          "   Atten. Level:  " & atten.ToString("f2") & vbCrLf &
                          "   Preamp:  " & preamp & vbCrLf &
                          "   Trace Mode:  " & trace & vbCrLf &
                          "   FFT Sweep Mode:  " & fft & vbCrLf, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        For im = 0 To MonitorList.Count - 1
                            ' ReDim without Preserve discards every existing channel of the
                            ' monitor and leaves one new element at index 0.
                            ReDim MonitorList(im).Channels(0)
                            MonitorList(im).Channels(0).AntennaPort = 1
                            ' The frequencies are divided by the MHz and kHz constants before
                            ' being stored.
                            MonitorList(im).Channels(0).StartFreq = startfreq / MHz
                            MonitorList(im).Channels(0).StopFreq = stopfreq / MHz
                            MonitorList(im).Channels(0).RBW = rbw / kHz
                            MonitorList(im).Channels(0).VBW = vbw / kHz
                            MonitorList(im).Channels(0).RefLevel = reflevel
                            MonitorList(im).Channels(0).RefLevelOffset = reflevelo
                            MonitorList(im).Channels(0).AttenuationLevel = atten
                            MonitorList(im).Channels(0).ScanStatus = True
                            MonitorList(im).Channels(0).MaskName = ""
                            MonitorList(im).Channels(0).TraceMode = trace
                            ' Averaging, Sector, TimeOut, ScanStatus, MaskName and AntennaPort are
                            ' fixed values and are not read from the instrument.
                            MonitorList(im).Channels(0).Averaging = 20
                            MonitorList(im).Channels(0).Sector = 0
                            ' The carrier is the midpoint scaled by 1/1,000,000: 700,000,000 and
                            ' 800,000,000 give 1,500,000,000 / 2,000,000 = 750.
                            MonitorList(im).Channels(0).CarrierFreq = (startfreq + stopfreq) / 2000000
                            MonitorList(im).Channels(0).Preamp = preamp
                            MonitorList(im).Channels(0).FFT = fft
                            MonitorList(im).Channels(0).TimeOut = 10
                            MonitorList(im).Channels(0).TracePoints = trpnts
                        Next
                        ' With one row selected, that row's channels are shown again. Otherwise
                        ' row 0 is selected and shown, which requires the grid to have at least
                        ' one row.
                        If blvBaseStations.SelectedItems.Count = 1 Then
                            DisplayChannels(blvBaseStations.SelectedItems(0).Index)
                        Else
                            blvBaseStations.Items(0).Selected = True
                            DisplayChannels(0)
                        End If
                    End If
                Else
                    ' This message covers a failure after identification. The message below covers
                    ' an *IDN? query that gave no usable reply.
                    MsgBox("Specified host did not respond as expected." & vbCrLf & "Process Aborted!", MsgBoxStyle.Information)
                End If
            Else
                MsgBox("Specified host did not respond as expected." & vbCrLf & "Process Aborted!", MsgBoxStyle.Information)
            End If
        End If
        Panel1.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' CaptureFromEachRSMToolStripMenuItem_Click gets the details of the channel to set in VisionWin
    ''' from each individual Remote Spectrum Monitor and adds the channels to the grid
    ''' </summary>
    Private Sub CaptureFromEachRSMToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CaptureFromEachRSMToolStripMenuItem.Click
        If IsNothing(MonitorList) Then
            MsgBox("You must first add Remote Spectrum Monitors to the monitor list.", MsgBoxStyle.Information)
            Exit Sub
        End If
        Panel1.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        ' The prompt has only an OK button. The loop then queries every monitor in MonitorList by
        ' its own URL instead of using the grid selection.
        If MsgBox("Capture sweep parameters from each remote monitor?", MsgBoxStyle.Information) = MsgBoxResult.Ok Then
            For m = 0 To MonitorList.Count - 1
                Dim startfreq As Double = 0
                Dim stopfreq As Double = 0
                Dim rbw As Double = 0
                Dim vbw As Double = 0
                Dim preamp As Boolean = False
                Dim fft As Boolean = False
                Dim trace As String = ""
                Dim reflevel As Single = -40
                Dim reflevelo As Single = 0
                Dim trpnts As Integer = 501
                Dim atten As Double
                Dim host = MonitorList(m).URL
                Dim Model = SendSCPI("*IDN?", host).Replace("/", ",")
                ' The identification reply is stored with "/" already replaced, and before it is
                ' split. A failed query therefore stores "".
                MonitorList(m).Model = Model
                If Model.IndexOf(",") > 0 Then
                    Model = Model.Split(",")(1)
                    ' The last two fields show progress, so the third of five monitors logs "(3 or
                    ' 5)".
                    LogIt(String.Format("Getting sweep parameters from {0}:  {1}  ({2:F0} or {3:F0})",
                                        Model, MonitorList(m).Name, m + 1, MonitorList.Count))
                    Dim LocalCmd As String = ":SENSe:FREQuency:STARt?"
                    Dim reply = SendSCPI(LocalCmd, host)
                    If reply.Length > 0 Then
                        startfreq = Sam.FrequencyValue(reply, Sam.cinv)
                        LocalCmd = ":SENSe:FREQuency:STOP?"
                        reply = SendSCPI(LocalCmd, host)
                    End If
                    If reply.Length > 0 Then
                        stopfreq = Sam.FrequencyValue(reply, Sam.cinv)
                        LocalCmd = ":SENSe:BANDwidth:RESolution?"
                        reply = SendSCPI(LocalCmd, host)
                    End If
                    If reply.Length > 0 Then
                        rbw = Sam.FrequencyValue(reply, Sam.cinv)
                        LocalCmd = ":SENSe:BANDwidth:VIDeo?"
                        reply = SendSCPI(LocalCmd, host)
                    End If
                    If reply.Length > 0 Then
                        vbw = Sam.FrequencyValue(reply, Sam.cinv)
                        LocalCmd = ":SENSe:POWer:RF:GAIN:STATe?"
                        reply = SendSCPI(LocalCmd, host)
                    End If
                    If reply.Length > 0 Then
                        preamp = (reply = "1")

                        If Model.Contains("MS2070A") OrElse Model.Contains("MS2080A") OrElse Model.Contains("MS2090A") OrElse Model.Contains("MS2720") Then
                            'for  MS2070A MS2080A MS2090A MS2720 there is no FFT mode 
                            reply = "NOFFT"
                        Else
                            LocalCmd = ":SWEep:MODE?"
                            reply = SendSCPI(LocalCmd, host)
                        End If
                    End If
                    If reply.Length > 0 Then
                        fft = (reply = "FFT")
                        LocalCmd = ":SENSe:AVERage:TYPE?"
                        reply = SendSCPI(LocalCmd, host)
                    End If
                    If reply.Length > 0 Then
                        trace = reply.Trim.ToLower
                        trace = FixTraceModeFromSCPI(trace)
                        LocalCmd = ":DISPlay:WINDow:TRACe:Y:SCALe:RLEVel?"
                        reply = SendSCPI(LocalCmd, host)
                    End If
                    If reply.Length > 0 Then
                        Single.TryParse(reply, NumberStyles.Any, Sam.cinv, reflevel)
                        LocalCmd = ":DISPlay:WINDow:TRACe:Y:SCALe:RLEVel:OFFSet?"
                        reply = SendSCPI(LocalCmd, host)
                    End If
                    If reply.Length > 0 Then
                        Single.TryParse(reply, NumberStyles.Any, Sam.cinv, reflevelo)
                        LocalCmd = ":SENSe:POWer:RF:ATTenuation?"
                        reply = SendSCPI(LocalCmd, host)
                    End If
                    If reply.Length > 0 Then
                        Double.TryParse(reply, NumberStyles.Any, Sam.cinv, atten)
                        LocalCmd = ":DISPlay:POINtcount?"
                        reply = SendSCPI(LocalCmd, host)
                    End If
                    If reply.Length > 0 Then
                        Integer.TryParse(reply, trpnts)
                        ' Only a monitor whose whole query chain succeeds has its channels
                        ' replaced; a monitor that fails keeps its previous channels.
                        ReDim MonitorList(m).Channels(0)
                        MonitorList(m).Channels(0).AntennaPort = 1
                        MonitorList(m).Channels(0).StartFreq = startfreq / MHz
                        MonitorList(m).Channels(0).StopFreq = stopfreq / MHz
                        MonitorList(m).Channels(0).RBW = rbw / kHz
                        MonitorList(m).Channels(0).VBW = vbw / kHz
                        MonitorList(m).Channels(0).RefLevel = reflevel
                        MonitorList(m).Channels(0).RefLevelOffset = reflevelo
                        MonitorList(m).Channels(0).AttenuationLevel = atten
                        MonitorList(m).Channels(0).ScanStatus = True
                        MonitorList(m).Channels(0).MaskName = ""
                        MonitorList(m).Channels(0).TraceMode = trace
                        MonitorList(m).Channels(0).Averaging = 20
                        MonitorList(m).Channels(0).Sector = 0
                        ' The midpoint scaling matches the single-monitor capture: 700,000,000 and
                        ' 800,000,000 give 750.
                        MonitorList(m).Channels(0).CarrierFreq = (startfreq + stopfreq) / 2000000
                        MonitorList(m).Channels(0).Preamp = preamp
                        MonitorList(m).Channels(0).FFT = fft
                        MonitorList(m).Channels(0).TimeOut = 10
                        MonitorList(m).Channels(0).TracePoints = trpnts
                    Else
                        LogIt("A channel was not created - Monitor failed to respond (" & host & ").")
                    End If
                Else
                    LogIt("A channel was not created - Monitor failed to respond (" & host & ").")
                End If
            Next
            ' This line is logged after the loop even when some monitors failed; each failure is
            ' already logged on its own line.
            LogIt("Channels created.")
            If blvBaseStations.SelectedItems.Count = 1 Then
                DisplayChannels(blvBaseStations.SelectedItems(0).Index)
            Else
                ' Selecting row 0 requires the grid to hold at least one row.
                blvBaseStations.Items(0).Selected = True
                DisplayChannels(0)
            End If
        End If
        Panel1.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub AddChannelsToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles AddChannelsToolStripMenuItem.DropDownOpening
        ' Enabling the item only for a single selection protects the SelectedItems(0) lookups in
        ' the single-monitor capture.
        CaptureFromSingleRSMToolStripMenuItem.Enabled = (blvBaseStations.SelectedItems.Count = 1)
    End Sub
    Private Sub pnlMasks_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Paint, pnlMasks.Paint
        ' One handler draws the outline for both the split container and the masks panel; the
        ' sender is cast to Control, so both sources must be controls.
        OutlinePanel(e.Graphics, CType(sender, Control), 2, 2, 2, 2)
    End Sub
    ''' <summary>
    ''' SendSCPI sends a scpi command to a Remote Spectrum Monitor possibly already using a
    ''' connection that is already open
    ''' </summary>
    ''' <param name="Cmd">SCPI Command to send and dequeue the response from</param>
    Private Function SendSCPI(Cmd As String, URL As String) As String
        Dim output As String
        ' A line feed is appended only when missing, so commands passed with or without a
        ' terminator are sent the same way.
        If Not Cmd.EndsWith(vbLf) Then Cmd = Cmd & vbLf
        ' Every occurrence of Sam.SystemDot in the command text is replaced with a period before
        ' sending.
        Cmd = Cmd.Replace(Sam.SystemDot, ".")
        ' Pumping messages here keeps the form responsive between the many blocking queries that a
        ' capture sends.
        Application.DoEvents()
        Try
            ' Any exception, whether from getting the connection or waiting for the response, is
            ' logged to the console and turns into "", which every caller treats as no response.
            output = ConnectionManager.GetConnection(URL).DequeueResponse(Cmd, 5000)
        Catch ex As Exception
            Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
            output = ""
        End Try
        Return output
    End Function
    Private Sub LogIt(str As String, Optional isError As Integer = 0)
        ' Split the input string by carriage return and loop through each line
        For Each line As String In str.Replace(vbLf, "").Split(vbCr)
            Dim lvl As ListViewItem = lstOutput.Items.Add(line)
            ' Warnings get a dark olive background and errors a dark red one; any other value of
            ' isError leaves the default color.
            If isError = MessageType.Warning Then
                lvl.BackColor = Color.FromArgb(255, 60, 60, 0)
            End If
            If isError = MessageType.Error Then
                lvl.BackColor = Color.FromArgb(255, 60, 0, 0)
            End If
        Next
        ' Scroll to the end of the listview
        lstOutput.Items(lstOutput.Items.Count - 1).EnsureVisible()
    End Sub
    Private Function OpenDB(cnSQLite As SQLiteConnection) As Boolean
        Dim success As Boolean = False
        ' The open is tried up to five times, with no delay other than processing pending window
        ' messages between attempts; the method returns False only after all five attempts fail.
        For i As Integer = 1 To 5
            Try
                cnSQLite.Open()
                success = True
            Catch ex As Exception
                Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
                Application.DoEvents()
                Continue For
            End Try

            ' Reached only after Open succeeds, because a failure jumps to the next attempt.
            Exit For
        Next
        Return success
    End Function
End Class
