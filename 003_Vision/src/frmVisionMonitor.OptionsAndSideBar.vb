' Handles the monitor form's menu and control events for monitor options, heights, web ports and
' channel delays, for switching the side bar, and for redrawing the trace preview. It also builds
' report HTML, delimited export lines and a sweep configuration file. Each row of blvBaseStations
' carries a MonitorInfo in its Tag, and each channel subitem carries its own tag. Handlers read
' the row's info, change it through helpers such as UpdateMonitorOptions or SetTowerHeight, and
' then store it back in the tag. Option Compare Text makes the = and <> string operators in this
' file ignore case.
Option Compare Text

Imports System.Drawing.Imaging
Imports System.Data.SQLite
Imports ComponentOwl.BetterListView

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

#Region "Time Chart Variables"
#End Region

#Region "Main Form Events"

    Private Sub txtTracePoints_LostFocus(sender As Object, e As EventArgs) Handles txtTracePoints.LostFocus
        ' TryParse sets Tps to 0 when it fails, so the default is assigned again in the Else
        ' branch. Valid input is clamped to 10..4001: "5" becomes 10, "9000" becomes 4001, "abc"
        ' becomes 501.
        Dim Tps As Integer = 501
        If Integer.TryParse(txtTracePoints.Text, Tps) Then
            If Tps < 10 Then Tps = 10
            If Tps > 4001 Then Tps = 4001
        Else
            Tps = 501
        End If
        ' The normalized value is written back, so the box always shows a whole number inside the
        ' allowed range after it loses focus.
        txtTracePoints.Text = Tps.ToString("F0")
    End Sub

    Private Sub chkLockParams_CheckedChanged(sender As Object, e As EventArgs) Handles chkLockParams.CheckedChanged
        ' The parameter fields are only enabled while a channel subitem is active, whatever the
        ' lock state.
        EnableParamFields(Not IsNothing(ActiveSubitem))
        If chkLockParams.Checked Then
            PictureBox1.Image = ImageListStatus.Images("unlock.png")
            ' Builds the checkbox's rectangle in screen coordinates so it can be compared with
            ' Cursor.Position, which is also in screen coordinates.
            Dim ctrRect As Rectangle = New Rectangle(chkLockParams.PointToScreen(New Point(0, 0)), chkLockParams.Size)
            ' The collapse button is clicked only when the mouse is over the checkbox and the
            ' sweep panel is shorter than 100 pixels. A state change made from code, with the
            ' cursor elsewhere, leaves the panel as it is.
            If (ctrRect.Contains(Cursor.Position) AndAlso pnlSweepParams.Height < 100) Then
                bttnColapseSweepParams.PerformClick()
            End If
        Else

            PictureBox1.Image = ImageListStatus.Images("lock.png")
            ' Start frequency must be less than end frequency
            If (FrequencyValue(txtStartFreq.Text & " " & lblStartFrequencyUnits.Text, Nothing) >= FrequencyValue(txtStopFreq.Text & " " & lblStopFrequencyUnits.Text, Nothing)) Then
                ' An inverted range is only flagged in yellow; the code still goes on to save the
                ' channel details.
                txtStartFreq.BackColor = Color.Yellow
                txtStopFreq.BackColor = Color.Yellow
            Else
                txtStartFreq.BackColor = Me.BackColor
                txtStopFreq.BackColor = Me.BackColor
            End If
            ' Saving the details, reporting the status and checking the RBW/span ratio run on each
            ' switch to the unchecked state.
            UpdateChannelDetails()
            SetMonitorToolstripLabelText(Sam.VisionMainForm.lblStatus, "Tables updated.", Sam.VisionMainForm.BackColor, Color.Black)
            Call CheckRBWSpanRatio()
        End If
    End Sub

    Private Sub UpdateSelectedMonitorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateSelectedMonitorToolStripMenuItem.Click
        ' UpdateMonitorOptions also sets the cursor back to default before it returns, so the wait
        ' cursor is cleared before the message box appears.
        Me.Cursor = Cursors.WaitCursor
        If (Me.blvBaseStations.SelectedItems.Count = 1) Then
            Dim options As String = ""
            Dim Msg As String = ""
            ' The row's tag is passed ByRef, so the IDN and options filled in by
            ' UpdateMonitorOptions land in pInfo and are then stored back in the tag.
            Dim pInfo As MonitorInfo = Me.blvBaseStations.SelectedItems(0).Tag
            If (UpdateMonitorOptions(pInfo, options)) Then
                Me.blvBaseStations.SelectedItems(0).Tag = pInfo
                Dim optionlist As String = ""
                ' Normalizes two prefix forms into one before the substring tests. For example,
                ' "/0400" becomes "/400" and "/9401" becomes "/401".
                options = options.Replace("/04", "/4").Replace("/94", "/4")
                ' Each test is a plain substring check on the normalized reply. Every matching
                ' code adds one line to the list shown to the user.
                If options.Contains("/400") Then optionlist = optionlist & "  400:  Vision Monitor & Acquire" & vbCrLf
                If (options.Contains("/401")) Then optionlist = optionlist & "  401:  Vision Locator" & vbCrLf
                If (options.Contains("/402")) Then optionlist = optionlist & "  402:  Vision TDOA" & vbCrLf
                If (options.Contains("/403")) Then optionlist = optionlist & "  403:  Vision Signal ID" & vbCrLf
                If (options.Contains("/407")) Then optionlist = optionlist & "  407:  Vision High Speed Port Scanner" & vbCrLf
                If (options.Contains("/479")) Then optionlist = optionlist & "  479:  AM/FM Streaming Audio" & vbCrLf
                If (options.Contains("/482")) Then optionlist = optionlist & "  482:  Drone Detection & Tracking" & vbCrLf
                If (options.Contains("/485")) Then optionlist = optionlist & "  485:  Spectrum Occupancy" & vbCrLf
                If (options.Contains("/486")) Then optionlist = optionlist & "  486:  Coverage Mapping" & vbCrLf

                ' An empty list means the monitor answered, but none of the listed option codes
                ' were found in its reply.
                If (optionlist.Length = 0) Then
                    Msg = "Update complete." & vbCrLf & vbCrLf & "Required options are NOT installed." & vbCrLf
                Else
                    Msg = "Update successful." & vbCrLf & vbCrLf & "Installed options: " & vbCrLf & optionlist
                End If
                MsgBox(Msg, MsgBoxStyle.Information, "Update Options")
            Else
                Msg = "Options update was not successful."
                MsgBox(Msg, MsgBoxStyle.Critical, "Update Options Failed")
            End If

        Else
            MsgBox("Nothing selected.  Nothing to do.", MsgBoxStyle.Information, "Update Options")
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Tries every row in turn, counts the rows that succeed and collects the names of those that
    ''' fail. One unreachable monitor does not stop the rest.
    ''' </summary>
    Private Sub UpdateAllMonitorsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateAllMonitorsToolStripMenuItem.Click

        Dim options As String = ""
        Dim BadMonitors As String = ""
        Dim SuccessCount As Integer = 0
        Dim pInfo As MonitorInfo
        Dim Msg As String
        For i As Integer = 0 To blvBaseStations.Items.Count - 1
            pInfo = Me.blvBaseStations.Items(i).Tag
            ' Reuses the same options string on each pass; only the per-row tag is updated on
            ' success.
            If (UpdateMonitorOptions(pInfo, options)) Then
                Me.blvBaseStations.Items(i).Tag = pInfo
                SuccessCount += 1
            Else
                BadMonitors &= "   " & pInfo.Name & vbCrLf
            End If
        Next
        Msg = ""

        ' With no rows, the counts are both 0, and the message reads "Updated all 0 monitors
        ' successfully."
        If (SuccessCount = blvBaseStations.Items.Count) Then
            Msg = "Updated all " & SuccessCount.ToString & " monitors successfully."
        Else
            Msg = "Updated " & SuccessCount.ToString & " of " & blvBaseStations.Items.Count.ToString & " monitors." & vbCrLf & vbCrLf
            Msg &= "Could not update the following monitors: " & vbCrLf & BadMonitors
        End If
        MsgBox(Msg, MsgBoxStyle.Information, "Update Options")

    End Sub

    ''' <summary>
    ''' Returns False if the monitor database check fails, if the options query returns SCPIError,
    ''' or if the reply is empty. In the empty-reply case nothing is changed. Otherwise it fills in
    ''' the IDN and options on pInfo and Options and returns True.
    ''' </summary>
    Private Function UpdateMonitorOptions(ByRef pInfo As MonitorInfo, ByRef Options As String) As Boolean
        Dim Results As Boolean = False
        If (Check4MonitorDB() = False) Then Return Results
        Me.Cursor = Cursors.WaitCursor
        ' Both SCPI queries are sent to the monitor URL with a timeout argument of 5000, and each
        ' query ends with a CRLF.
        Dim opts As String = SendSCPI("system:options?" & vbCrLf, pInfo.URL, 5000)
        If (opts = SCPIError) Then
            Results = False
        ElseIf (opts.Length > 0) Then
            pInfo.IDN = SendSCPI("*idn?" & vbCrLf, pInfo.URL, 5000)
            ' The options are stored encrypted in the database, but pInfo.Options and the ByRef
            ' Options receive the plain reply.
            Dim EncryptedOpts As String = Encrypt(opts)
            Dim DBConn As New SQLiteConnection
            Dim DBCmd As New SQLiteCommand

            DBConn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            ' The database write is attempted only when OpenDB succeeds. Its outcome does not
            ' change the return value, which depends only on the monitor's reply.
            If (OpenDB(DBConn)) Then
                DBCmd.Connection = DBConn
                ' Parameterized UPDATE keyed by BaseStationName; a name that matches no row
                ' changes nothing.
                DBCmd.CommandText = "UPDATE BaseStations SET Options=@Options WHERE BaseStationName=@Name"
                DBCmd.Parameters.AddWithValue("@Options", EncryptedOpts)
                DBCmd.Parameters.AddWithValue("@Name", pInfo.Name)
                UpdateTable(DBCmd)
                DBConn.Close()
            End If
            Options = opts
            Results = True
            pInfo.Options = opts
        End If
        Me.Cursor = Cursors.Default
        Return Results
    End Function

    Private Sub EnterBaseStationHeightToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnterBaseStationHeightToolStripMenuItem.Click
        If (Me.blvBaseStations.SelectedItems.Count = 1) AndAlso (Not IsNothing(Me.blvBaseStations.SelectedItems(0).Tag)) Then
            Dim BS As MonitorInfo
            BS = Me.blvBaseStations.SelectedItems(0).Tag
            Dim StrHeight As String
            ' InputBox returns an empty string on Cancel, and the branches below then do nothing.
            StrHeight = InputBox("Enter the monitor height in meters.", "Monitor Height", BS.Height.ToString)
            Dim FloatHeight As Single = BS.Height
            ' Parses through FixDotCharacter with culture ci and NumberStyles.Any, so fractional
            ' heights are accepted. FloatHeight starts as the current height.
            If (StrHeight.Length > 0 AndAlso Single.TryParse(FixDotCharacter(StrHeight), Globalization.NumberStyles.Any, ci, FloatHeight)) Then
                BS.Height = FloatHeight
                ' The new height goes to SetTowerHeight first, and is then kept in the row's tag.
                SetTowerHeight(BS)
                Me.blvBaseStations.SelectedItems(0).Tag = BS
            ElseIf (StrHeight.Length > 0) Then
                MsgBox("Invalid entry.  Enter the monitor height as an integer value in meters.", MsgBoxStyle.Exclamation, "Invalid Entry")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Retrieves a collection listing the channel and monitor information for the selected channels
    ''' in the sidebar.
    ''' </summary>
    Friend Function GetSelectedChannels() As ChannelData()
        Dim RetChannels As ChannelData()
        ' With no selected channels this makes an empty array (upper bound -1), and the loop does
        ' not run.
        ReDim RetChannels(SelectedChannels.Count - 1)
        For i As Integer = 0 To SelectedChannels.Count - 1
            ' Assume that each item in the list contains the monitor in the tag
            Dim BS As MonitorInfo = CType(SelectedChannels(i).Item.Tag, MonitorInfo)

            RetChannels(i) = New ChannelData()
            RetChannels(i).MonitorName = BS.Name
            RetChannels(i).URL = BS.URL
            ' The subitem index is used as the channel number, but never below 1: index 0 maps to
            ' channel 1, and index 3 stays 3.
            RetChannels(i).Channel = Math.Max(SelectedChannels(i).Index, 1)
        Next
        Return RetChannels
    End Function

    ''' <summary>
    ''' Writes one ProbeConfig block for every subitem with a tag, across all monitor rows. It then
    ''' saves the text under the active database path and returns the path it used.
    ''' </summary>
    Private Function CreateCPCFromDB() As String
        Dim Channels As Integer = 0
        Dim BS As MonitorInfo
        Dim CD As ChannelInfo
        Dim RetData As String = "<SweepMonitorConfig>" & vbCrLf
        RetData &= vbTab & "<Interval>1</Interval>" & vbCrLf
        RetData &= vbTab & "<Trigger>AllResults</Trigger>" & vbCrLf
        RetData &= vbTab & "<Delimiter>Tab</Delimiter>" & vbCrLf
        RetData &= vbTab & "<SaveTrace>False</SaveTrace>" & vbCrLf
        RetData &= vbTab & "<SaveGPS>False</SaveGPS>" & vbCrLf


        For Each LVitem As BetterListViewItem In blvBaseStations.Items
            BS = LVitem.Tag
            For Each LVSubItem As BetterListViewSubItem In LVitem.SubItems
                If (Not IsNothing(LVSubItem.Tag)) Then
                    ' Channels numbers the blocks from 1 in the order they are found across all
                    ' monitors, not per monitor.
                    Channels += 1
                    ' The subitem's ChannelInfo tag supplies only the antenna. The frequencies,
                    ' bandwidths, level, preamp and points come from GetChannelDetails, looked up
                    ' by monitor name and subitem index.
                    CD = LVSubItem.Tag
                    Dim ChanDets As ChannelDetails = GetChannelDetails(BS.Name, LVSubItem.Index)
                    RetData &= vbTab & "<ProbeConfig>" & vbCrLf
                    RetData &= vbTab & vbTab & "<Index>" & Channels.ToString & "</Index>" & vbCrLf
                    ' SecurityElement.Escape replaces characters such as & and < with XML
                    ' entities, so descriptions and host names cannot break the markup.
                    RetData &= vbTab & vbTab & "<Description>" & System.Security.SecurityElement.Escape(BS.Description) & "</Description>" & vbCrLf
                    RetData &= vbTab & vbTab & "<Hostname>" & System.Security.SecurityElement.Escape(BS.URL) & "</Hostname>" & vbCrLf
                    RetData &= vbTab & vbTab & "<Antenna>" & CD.Antenna.ToString & "</Antenna>" & vbCrLf
                    ' Frequencies are held in Hz and written in MHz using the invariant culture,
                    ' as is the reference level. For example, 98100000 becomes "98.100000" on any
                    ' locale. RBW and VBW keep FormatFrequency's units with a decimal point.
                    RetData &= vbTab & vbTab & "<StartFreq>" & (ChanDets.StartFreq / MHz).ToString("F6", cinv) & "</StartFreq>" & vbCrLf
                    RetData &= vbTab & vbTab & "<StopFreq>" & (ChanDets.StopFreq / MHz).ToString("F6", cinv) & "</StopFreq>" & vbCrLf
                    RetData &= vbTab & vbTab & "<RBW>" & FormatFrequency(ChanDets.RBW).Replace(SystemDot, ".") & "</RBW>" & vbCrLf
                    RetData &= vbTab & vbTab & "<VBW>" & FormatFrequency(ChanDets.VBW).Replace(SystemDot, ".") & "</VBW>" & vbCrLf
                    RetData &= vbTab & vbTab & "<RefLevel>" & ChanDets.RefLevel.ToString("F1", cinv) & "</RefLevel>" & vbCrLf
                    RetData &= vbTab & vbTab & "<dBPerDiv>10</dBPerDiv>" & vbCrLf
                    ' CInt(True) is -1 in Visual Basic, so preamp on gives index 0 ("On") and
                    ' preamp off gives index 1 ("Off").
                    RetData &= vbTab & vbTab & "<Preamp>" & {"On", "Off"}(1 + CInt(ChanDets.Preamp)) & "</Preamp>" & vbCrLf
                    RetData &= vbTab & vbTab & "<Points>" & ChanDets.TracePoints.ToString & "</Points>" & vbCrLf
                    RetData &= vbTab & vbTab & "<UpperLimit>None</UpperLimit>" & vbCrLf
                    RetData &= vbTab & vbTab & "<LowerLimit>None</LowerLimit>" & vbCrLf
                    RetData &= vbTab & vbTab & "<Marker1></Marker1>" & vbCrLf
                    RetData &= vbTab & vbTab & "<DeltaMarker1></DeltaMarker1>" & vbCrLf
                    RetData &= vbTab & vbTab & "<MarkerPower1></MarkerPower1>" & vbCrLf
                    RetData &= vbTab & vbTab & "<DeltaPower1></DeltaPower1>" & vbCrLf
                    RetData &= vbTab & vbTab & "<Marker2></Marker2>" & vbCrLf
                    RetData &= vbTab & vbTab & "<DeltaMarker2></DeltaMarker2>" & vbCrLf
                    RetData &= vbTab & vbTab & "<MarkerPower2></MarkerPower2>" & vbCrLf
                    RetData &= vbTab & vbTab & "<DeltaPower2></DeltaPower2>" & vbCrLf
                    RetData &= vbTab & vbTab & "<Count>0</Count>" & vbCrLf
                    RetData &= vbTab & vbTab & "<PassRate>0%</PassRate>" & vbCrLf
                    RetData &= vbTab & vbTab & "<ChannelPower>--</ChannelPower>" & vbCrLf
                    RetData &= vbTab & "</ProbeConfig>" & vbCrLf
                End If
            Next

        Next
        ' Channels is reused here as the suffix counter for the file name.
        Channels = 0
        RetData &= "</SweepMonitorConfig>" & vbCrLf
        Dim CpcPath As String = My.Settings.ActiveDBPath & "\" & "PortScanner.cpc"
        ' Picks the first name not already taken: PortScanner.cpc, then "PortScanner (1).cpc",
        ' "PortScanner (2).cpc" and so on, so an existing file is never overwritten.
        Do While (IO.File.Exists(CpcPath))
            Channels += 1
            CpcPath = My.Settings.ActiveDBPath & "\" & "PortScanner (" & Channels.ToString & ").cpc"
        Loop
        IO.File.WriteAllText(CpcPath, RetData)
        Return CpcPath
    End Function

    ''' <summary>
    ''' Builds one HTML table row for a channel: failure counts, a thumbnail of the latest trace and
    ''' a time chart. Both images are embedded as base64 PNG data URIs, so the HTML needs no
    ''' separate image files.
    ''' </summary>
    Private Function FormatReportWithImages(pInfo As MonitorInfo, TraceData As ChannelData) As String
        Dim Ret As String = ""
        Dim FailH As Integer = 0
        Dim FailD As Integer = 0
        Dim FailW As Integer = 0
        Dim FailM As Integer = 0
        ' Counts only failed traces by age in minutes, using DateTime.Parse in the current
        ' culture. The periods overlap: a failure 30 minutes old counts in all four, and one 2000
        ' minutes old counts only for the week and month (10080 and 43200 minutes).
        For i As Integer = 0 To TraceData.TraceCount - 1
            If (TraceData.Status(i) = False) Then
                Dim Mins As Long = DateDiff(DateInterval.Minute, DateTime.Parse(TraceData.Times(i)), Now())
                If (Mins < 60) Then
                    FailH += 1
                End If
                If (Mins < 1440) Then
                    FailD += 1
                End If
                If (Mins < 10080) Then
                    FailW += 1
                End If
                If (Mins < 43200) Then
                    FailM += 1
                End If
            End If
        Next
        Ret = "<tr><td>" & pInfo.Name & "<br>"
        ' With Option Compare Text this comparison ignores case, so a description that differs
        ' from the name only by case is not shown.
        If pInfo.Name <> pInfo.Description Then Ret &= pInfo.Description & "<br>"
        Ret &= "<table>" &
            "<tr><th>Frequency:</th><td>" & FormatFrequency(TraceData.CarrierFreq) & "</td></tr>" &
            "<tr><th>Channel:</th><td>" & TraceData.Channel & "</td></tr>"
        Ret &= "<tr><th>Past Hour:</th><td>" & FailH.ToString & "</td></tr>" &
            "<tr><th>Past day:</th><td>" & FailD.ToString & "</td></tr>"
        Ret &= "<tr><th>Past Week:</th><td>" & FailW.ToString & "</td></tr>" &
            "<tr><th>Past Month:</th><td>" & FailM.ToString & "</td></tr>" &
            "</table></td>"
        Dim TData() As String
        Dim sFreq As Double
        Dim eFreq As Double
        Dim ReferenceLevel As Single
        Dim ViewdBmPerDiv As Integer
        Dim TextTime As String
        ' Uses the most recent trace (index TraceCount - 1), so this function needs at least one
        ' trace.
        TData = TraceData.Traces(TraceData.TraceCount - 1).Split(",")
        sFreq = TraceData.StartFreq(TraceData.TraceCount - 1)
        eFreq = TraceData.StopFreq(TraceData.TraceCount - 1)
        ReferenceLevel = TraceData.RefLevel(TraceData.TraceCount - 1)
        ViewdBmPerDiv = TraceData.ViewdBmPerDiv
        ' A user-defined top level replaces the stored reference level unless it equals
        ' Sam.NoUserDefinedReferenceLevel.
        If TraceData.ViewTopdBm <> Sam.NoUserDefinedReferenceLevel Then ReferenceLevel = TraceData.ViewTopdBm
        TextTime = TraceData.Times(TraceData.TraceCount - 1)
        ' Draws the trace into a 280 by 160 bitmap; its PNG bytes are base64-encoded into the img
        ' tag below.
        Dim bmp As Bitmap = DrawTrace(TData, sFreq, eFreq, ReferenceLevel, 280, 160, 4, 4, TraceData.Mask, -1, TextTime, False, "", "", True, , , ViewdBmPerDiv)
        Dim ms As New IO.MemoryStream
        bmp.Save(ms, ImageFormat.Png)
        Ret &= "<td><img src=" & Chr(34) & "data:image/png;base64," & Convert.ToBase64String(ms.ToArray()) & Chr(34) & ">" & "</td>"
        ms.Close()
        bmp.Dispose()
        Dim yLab As Integer = 0

        ' The time chart uses the form's current time frame, row count, blocks per row and color
        ' scheme, so reports follow the on-screen chart settings.
        bmp = CreateTimeChart(TraceData, TimeFrame, 5, TimeChartRows, TimeChartBlocksPerRow, TimeChartColorScheme, 0, yLab)

        ms = New IO.MemoryStream
        bmp.Save(ms, ImageFormat.Png)
        Ret &= "<td><img src=" & Chr(34) & "data:image/png;base64," & Convert.ToBase64String(ms.ToArray()) & Chr(34) & ">" & "</td>"
        ms.Close()
        ms.Dispose()
        bmp.Dispose()
        Ret &= "</tr>"
        Return Ret
    End Function
    Private Function FormatReportLine(BS As MonitorInfo, Channel As Integer, Freq As Long, FailRate As Single, FailTime As DateTime) As String
        Dim Ret As String = "<tr><td><a href=" & Chr(34) & "http://" & BS.URL & Chr(34) & ">" & BS.Name & "</a></td><td>" & BS.Description & "</td><td>" & Channel.ToString & "</td>" &
           "<td>" & FormatFrequency(Freq) & "</td>"
        Ret &= "<td>" & caPercent(FailRate, 2) & "</td><td>" & FailTime.ToString("G") & "</td></tr>"
        Return Ret
    End Function
    ''' <summary>
    ''' The seven header columns are in the same order as the fields written by FormatExportLine,
    ''' and both use ReportExportDelimiter.
    ''' </summary>
    Private Function ExportHeader() As String
        Dim Ret As String
        Ret = "Monitor name" & ReportExportDelimiter & "URL" & ReportExportDelimiter & "Description" & ReportExportDelimiter & "Channel"
        Ret &= ReportExportDelimiter & "Carrier Frequency" & ReportExportDelimiter & "Fail Rate" & ReportExportDelimiter & "Last Fail Time"
        Return Ret
    End Function

    Private Function FormatExportLine(BS As MonitorInfo, Channel As Integer, Freq As Long,
                                      FailRate As Single, FailTime As DateTime) As String
        Dim Ret As String = BS.Name & ReportExportDelimiter & BS.URL & ReportExportDelimiter & BS.Description & ReportExportDelimiter & Channel.ToString
        Ret &= ReportExportDelimiter & FormatFrequency(Freq) & ReportExportDelimiter & caPercent(FailRate, 2) & ReportExportDelimiter & FailTime.ToString("G")
        Return Ret
    End Function

#End Region

#Region "Side Bar Events"

    Private Sub Button4_MouseDown(sender As Object, e As MouseEventArgs) Handles Button4.MouseDown
        Dim bttn As Control = sender
        ' e.Location is relative to the button, so it is converted to screen coordinates to open
        ' the menu where the mouse was pressed.
        SideBarContextMenuStrip.Show(bttn.PointToScreen(e.Location))
    End Sub

    Private Sub TraceHistoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TraceHistoryToolStripMenuItem.Click
        SetSideBar(DisplayMode.Trace)
    End Sub

    Private Sub MonitorMapToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MonitorMapToolStripMenuItem.Click
        SetSideBar(DisplayMode.Map)
        ' The side bar is switched to map mode before LoadMonitorMap runs.
        LoadMonitorMap(False)
    End Sub

    Private Sub SignalIDToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SignalIDToolStripMenuItem.Click
        SetSideBar(DisplayMode.SignalID)
    End Sub

    Private Sub CollapseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CollapseToolStripMenuItem.Click
        ' Collapsing hides the side panel and sets SideDisplay to None.
        SplitContainer4.Panel2Collapsed = True
        SideDisplay = DisplayMode.None
        ' Each line assigns the result of a comparison: the trace-only toolbar items stay visible
        ' only while the main display is showing traces.
        toolbttnFailedOnly.Visible = MainDisplay = DisplayMode.Trace
        CursorDisplayDropDownButton.Visible = MainDisplay = DisplayMode.Trace
        toollabelCursor.Visible = MainDisplay = DisplayMode.Trace
    End Sub

    Private Sub SetMonitorWebPortToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetMonitorWebPortToolStripMenuItem1.Click
        If (Me.blvBaseStations.SelectedItems.Count = 1) AndAlso (Not IsNothing(Me.blvBaseStations.SelectedItems(0).Tag)) Then
            Dim BS As MonitorInfo
            BS = Me.blvBaseStations.SelectedItems(0).Tag
            Dim WebPort As Integer = 80
            Dim StrPort As String
            ' The prompt is pre-filled with the stored port, which replaces the initial 80. Cancel
            ' or an empty entry leaves the setting unchanged.
            WebPort = GetBSWebPort(BS.Name)
            StrPort = InputBox("Enter the HTTP port number for this remote monitor.", "HTTP port #", WebPort.ToString)
            If (StrPort.Length > 0 AndAlso Integer.TryParse(StrPort, WebPort)) Then
                SetBSWebPort(BS.Name, WebPort)
            ElseIf (StrPort.Length > 0) Then
                MsgBox("Invalid entry.  Enter the HTTP Port number as an integer value.", MsgBoxStyle.Exclamation, "Invalid Entry")
            End If
        End If
    End Sub

    Private Sub VScrollBar1_Scroll(sender As Object, e As ScrollEventArgs) Handles VScrollBar1.Scroll
        ' Redraws only when a channel's trace data is loaded.
        If (Not IsNothing(SelectedChannelTraceData)) Then
            DrawPreviewTimeChart(SelectedChannelTraceData)
        End If
    End Sub

    ''' <summary>
    ''' Packs each group of four characters into one 32-bit big-endian word and adds the words up.
    ''' Missing trailing characters count as 0. For example, "ABCD" gives 65*16777216 + 66*65536 +
    ''' 67*256 + 68 = 1094861636, and "AB" gives 1094844416.
    ''' </summary>
    Private Function CalcChecksum(Tracedata As String) As String
        Dim i As Integer = 0
        Dim chkbin As Integer = 0
        Dim chksum As Long = 0
        Dim b1, b2, b3, b4 As Byte
        For i = 0 To Tracedata.Length - 1 Step 4
            b1 = Asc(Tracedata(i))
            If (i + 1) < Tracedata.Length Then
                b2 = Asc(Tracedata(i + 1))
                If (i + 2) < Tracedata.Length Then
                    b3 = Asc(Tracedata(i + 2))
                    If (i + 3) < Tracedata.Length Then
                        b4 = Asc(Tracedata(i + 3))
                    Else
                        b4 = 0
                    End If
                Else
                    b3 = 0
                    b4 = 0
                End If
            Else
                b2 = 0
                b3 = 0
                b4 = 0
            End If
            chkbin = (((b1 * 256 + b2) * 256 + b3) * 256 + b4)
            chksum += chkbin
            ' Subtracts 2^32 once the running sum goes past 4294967296, so the sum stays within
            ' ten digits.
            If chksum > 4294967296 Then
                chksum -= 4294967296
            End If
        Next

        ' Zero-pads to ten digits, so a sum of 68 returns "0000000068".
        Return chksum.ToString("0000000000")
    End Function

    Private Sub EditChannelDelayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditChannelDelayToolStripMenuItem.Click
        If (Me.blvBaseStations.SelectedItems.Count = 1) AndAlso (Not IsNothing(Me.blvBaseStations.SelectedItems(0).Tag)) Then
            Dim BS As MonitorInfo
            BS = Me.blvBaseStations.SelectedItems(0).Tag
            Dim ChannelIndex As Integer = 1
            ' The channel index is the column count minus one when there is more than one column,
            ' otherwise 1. For example, 5 columns give channel 4.
            If (Me.blvBaseStations.Columns.Count > 1) Then ChannelIndex = Me.blvBaseStations.Columns.Count - 1
            ' The delay dialog is initialized with the monitor name and channel before it is shown
            ' modally.
            frmChannelDelay.Initialize(BS.Name, ChannelIndex)
            frmChannelDelay.ShowDialog()
        End If
    End Sub
    Private Sub toolbttnFailedOnly_Click(sender As Object, e As EventArgs) Handles toolbttnFailedOnly.Click
        ' The handler flips the Checked state itself and swaps the matching check image before the
        ' graphs are redrawn with the new filter.
        toolbttnFailedOnly.Checked = Not toolbttnFailedOnly.Checked
        If toolbttnFailedOnly.Checked Then
            toolbttnFailedOnly.Image = ImageListStatus.Images("Checked.png")
        Else
            toolbttnFailedOnly.Image = ImageListStatus.Images("Unchecked.png")
        End If
        UpdateGraphs()
    End Sub

#End Region

#Region "Trace History Graph Events"
    Private Sub pctrPreview_MouseUp(sender As Object, e As MouseEventArgs) Handles pctrPreview.MouseUp
        ' Releasing the mouse ends any drag of the transmitter line. The preview trace is then
        ' redrawn at the scrollbar position, but only when trace data exists.
        boolMovingXmitterLine = False
        If (SelectedChannelTraceData.TraceCount > 0) Then
            DrawPreviewTrace(SelectedChannelTraceData, HScrollBarPreview.Value)
        End If
    End Sub


#End Region

End Class
