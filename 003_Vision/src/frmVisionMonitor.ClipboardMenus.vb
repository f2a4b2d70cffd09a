' Menu handlers for the monitor form: they keep the time-frame menu in step with TimeFrame, toggle
' map estimates and high-contrast colours, and run a channel-settings clipboard plus several
' system-clipboard exports. MyClipboard is the shared state for the copy and paste handlers. Slot
' 0 holds a single copied channel, and slots 1 to MaxChannelsPerBS hold a whole monitor's channels
' by channel number. Each paste handler first calls GetPasteDetails and stops if it returns False.
' It then calls SaveChannelDetails for every target monitor name and channel, skipping slots whose
' StartFreq is -1 or less, and finally refreshes the display. The remaining handlers render the
' clipboard as a table image, or put an HTML/text table, images or trace data on the Windows
' clipboard.
Imports System.ComponentModel
Imports VisionAPI.ctlMapFileViewer

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the parent menu is clicked, so the check marks are recomputed just before the
    ''' submenu is seen. Each item is checked only when it equals the current TimeFrame, so at most
    ''' one is checked, and none is if TimeFrame holds a value outside these eleven.
    ''' </summary>
    Private Sub SetTimeFrameToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetTimeFrameToolStripMenuItem.Click
        With Me

            ' set the time frame menu items based on the current TimeFrame 
            .HourToolStripMenuItem.Checked = (TimeFrame = TimeChartTypes.Hour_1)
            .Hours3ToolStripMenuItem.Checked = (TimeFrame = TimeChartTypes.Hour_3)
            .Hours6ToolStripMenuItem.Checked = (TimeFrame = TimeChartTypes.Hour_6)
            .Hours12ToolStripMenuItem.Checked = (TimeFrame = TimeChartTypes.Hour_12)
            .DayToolStripMenuItem.Checked = (TimeFrame = TimeChartTypes.Day_1)
            .Days2ToolStripMenuItem.Checked = (TimeFrame = TimeChartTypes.Day_2)
            .Days7ToolStripMenuItem.Checked = (TimeFrame = TimeChartTypes.Day_7)
            .Days14ToolStripMenuItem.Checked = (TimeFrame = TimeChartTypes.Day_14)
            .Days30ToolStripMenuItem.Checked = (TimeFrame = TimeChartTypes.Day_30)
            .Days60ToolStripMenuItem.Checked = (TimeFrame = TimeChartTypes.Day_60)
            .Days90ToolStripMenuItem.Checked = (TimeFrame = TimeChartTypes.Day_90)
        End With
    End Sub

    ''' <summary>
    ''' Each of the following handlers passes its own TimeChartTypes value with True to
    ''' SetTimeChartSize; they differ only in the value passed.
    ''' </summary>
    Private Sub HourToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HourToolStripMenuItem.Click
        SetTimeChartSize(TimeChartTypes.Hour_1, True)
    End Sub

    Private Sub Hours3ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Hours3ToolStripMenuItem.Click
        SetTimeChartSize(TimeChartTypes.Hour_3, True)
    End Sub

    Private Sub Hours6ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Hours6ToolStripMenuItem.Click
        SetTimeChartSize(TimeChartTypes.Hour_6, True)
    End Sub

    Private Sub Hours12ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Hours12ToolStripMenuItem.Click
        SetTimeChartSize(TimeChartTypes.Hour_12, True)
    End Sub

    Private Sub DayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DayToolStripMenuItem.Click
        SetTimeChartSize(TimeChartTypes.Day_1, True)
    End Sub

    Private Sub Days2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Days2ToolStripMenuItem.Click
        SetTimeChartSize(TimeChartTypes.Day_2, True)
    End Sub

    Private Sub Days7ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Days7ToolStripMenuItem.Click
        SetTimeChartSize(TimeChartTypes.Day_7, True)

    End Sub

    Private Sub Days14ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Days14ToolStripMenuItem.Click
        SetTimeChartSize(TimeChartTypes.Day_14, True)
    End Sub

    Private Sub Days30ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Days30ToolStripMenuItem.Click
        SetTimeChartSize(TimeChartTypes.Day_30, True)

    End Sub
    Private Sub Days60ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Days60ToolStripMenuItem.Click
        SetTimeChartSize(TimeChartTypes.Day_60, True)

    End Sub
    Private Sub Days90ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Days90ToolStripMenuItem.Click
        SetTimeChartSize(TimeChartTypes.Day_90, True)
    End Sub


    ''' <summary>
    ''' The flag is flipped first, so the branch below sees the new state.
    ''' </summary>
    Private Sub ShowLocationEstimateOnMapToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ShowLocationEstimateOnMapToolStripMenuItem1.Click
        boolShowLocationOnMap = Not boolShowLocationOnMap

        ' Estimates are removed in both cases, so switching off leaves the map clear and switching
        ' on redraws from scratch.
        MapFileViewer.DeleteEstimates()
        If boolShowLocationOnMap Then
            ' When the map is the side display but its panel is collapsed, SetMapPosition(True) is
            ' called. When the map is in neither the main nor the side display,
            ' SetMapPosition(False) is called instead. When the map is already visible, neither is
            ' called.
            If SideDisplay = DisplayMode.Map AndAlso SplitContainer4.Panel2Collapsed Then
                SetMapPosition(True)

            ElseIf MainDisplay <> DisplayMode.Map AndAlso SideDisplay <> DisplayMode.Map Then
                SetMapPosition(False)

            End If

            LoadMonitorMap(True)

        End If
    End Sub

    Private Sub PreferredWebBrowserToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PreferredWebBrowserToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Both traces and the map are redrawn after the flag flips, so every view picks up the new
    ''' colour setting at once.
    ''' </summary>
    Private Sub UseHighContrastColorsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UseHighContrastColorsToolStripMenuItem.Click
        HighContrastColors = Not HighContrastColors
        RedrawSelectedTraces()
        LoadMonitorMap(True)
    End Sub

    ''' <summary>
    ''' The column index of the active sub-item is used as the channel number, and the row's Tag
    ''' must hold a MonitorInfo. The result goes into slot 0 only. With no active sub-item, nothing
    ''' happens and no message is shown.
    ''' </summary>
    Private Sub CopySelectedChannelDetailsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopySelectedChannelDetailsToolStripMenuItem.Click
        If Not IsNothing(ActiveSubitem) Then
            Dim MI As MonitorInfo = ActiveSubitem.Item.Tag
            MyClipboard(0) = GetChannelDetails(MI.Name, ActiveSubitem.Index)
        End If
    End Sub

    ''' <summary>
    ''' Only the first selected row is copied. Slot 0 is left as it was, so a single-channel copy
    ''' and a whole-monitor copy can sit side by side.
    ''' </summary>
    Private Sub CopySelectedMonitorDetailsAllChannelsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopySelectedMonitorDetailsAllChannelsToolStripMenuItem.Click
        ' copy all details of all channels of the selected monitor 
        If blvBaseStations.SelectedItems.Count > 0 Then
            Dim MI As MonitorInfo = blvBaseStations.SelectedItems(0).Tag
            ' Slot J receives channel J, so MyClipboard needs at least MaxChannelsPerBS + 1
            ' entries.
            For J As Integer = 1 To MaxChannelsPerBS
                MyClipboard(J) = GetChannelDetails(MI.Name, J)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes slot 0 to the active monitor at the active column's channel, then updates the
    ''' on-screen details with the same Details object.
    ''' </summary>
    Private Sub PasteChannelDetailsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteChannelDetailsToolStripMenuItem.Click
        ' pastes all details for the selected base station & channel 
        If Not IsNothing(ActiveSubitem) Then
            Dim Details As New PasteDetails
            If GetPasteDetails(Details) Then
                Dim MI As MonitorInfo = ActiveSubitem.Item.Tag
                ' A StartFreq of -1 or less counts as an empty slot, so pasting with nothing
                ' copied saves nothing.
                If MyClipboard(0).StartFreq > -1 Then
                    SaveChannelDetails(MI.Name, ActiveSubitem.Index, MyClipboard(0), Details)
                    SetChannelDetailsOnScreen(0, Details)
                End If
            End If
        Else
            MsgBox("There is no channel selected. Nothing to do.", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Me.Tag)
        End If
    End Sub


    ''' <summary>
    ''' Slot 0 goes to the same channel column on every row that shares the group of the first
    ''' selected row.
    ''' </summary>
    Private Sub PasteChannelDetailsToEntireColumnInGroupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteChannelDetailsToEntireColumnInGroupToolStripMenuItem.Click
        ' pastes all details for the selected channel to all monitors of the group 
        If Not IsNothing(ActiveSubitem) Then
            Dim Details As New PasteDetails
            If GetPasteDetails(Details) Then
                If MyClipboard(0).StartFreq > -1 Then
                    ' Rows with no group are skipped; a row counts as a match through Group.Equals
                    ' on the first selected row's group.
                    For Each itm In blvBaseStations.Items
                        ' check if in the same group 
                        If Not IsNothing(itm.Group) AndAlso itm.Group.Equals(blvBaseStations.SelectedItems(0).Group) Then
                            Dim MI As MonitorInfo = itm.Tag

                            SaveChannelDetails(MI.Name, ActiveSubitem.Index, MyClipboard(0), Details)

                        End If
                    Next
                End If
                ' LoadChannelDetails runs even when slot 0 was empty and nothing was saved.
                LoadChannelDetails()
            End If
        Else
            MsgBox("There is no channel selected. Nothing to do.", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Me.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Like the group paste, but every row in the list is a target, whatever its group.
    ''' </summary>
    Private Sub PasteChannelDetailsToEntireColumnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteChannelDetailsToEntireColumnToolStripMenuItem.Click
        ' pastes all details for the selected channel to all monitors 
        If Not IsNothing(ActiveSubitem) Then
            Dim Details As New PasteDetails
            If GetPasteDetails(Details) Then
                For J As Integer = 0 To blvBaseStations.Items.Count - 1
                    ' This test does not depend on J, so either every row is written or none is.
                    If MyClipboard(0).StartFreq > -1 Then
                        Dim MI As MonitorInfo = blvBaseStations.Items(J).Tag

                        SaveChannelDetails(MI.Name, ActiveSubitem.Index, MyClipboard(0), Details)

                    End If
                Next
                ' Only the on-screen details are updated here. Unlike the group paste, the channel
                ' list is not reloaded.
                SetChannelDetailsOnScreen(0, Details)
            End If
        Else
            MsgBox("There is no channel selected. Nothing to do.", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Me.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Slots 1 to MaxChannelsPerBS go to the same-numbered channels of the active monitor. Empty
    ''' slots are skipped, so those channels keep their current settings.
    ''' </summary>
    Private Sub PasteMonitorDetailsToSelectedMoniotorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteMonitorDetailsToSelectedMoniotorToolStripMenuItem.Click
        ' shortcut key: Ctrl + Alt + V
        ' pastes all details for all channels to the current monitor 

        If Not IsNothing(ActiveSubitem) Then
            Dim Details As New PasteDetails
            If GetPasteDetails(Details) Then
                Dim MI As MonitorInfo = ActiveSubitem.Item.Tag

                For J As Integer = 1 To MaxChannelsPerBS
                    If MyClipboard(J).StartFreq > -1 Then
                        SaveChannelDetails(MI.Name, J, MyClipboard(J), Details)
                    End If
                Next
                LoadChannelDetails()
            End If

        Else
            MsgBox("There is no channel selected. Nothing to do.", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Me.Tag)
        End If
    End Sub


    ''' <summary>
    ''' No active sub-item is needed here. If no row is selected, the Count test fails for every
    ''' row, nothing is saved, and LoadChannelDetails still runs.
    ''' </summary>
    Private Sub PasteMonitorDetailsToMonitorsInGroupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteMonitorDetailsToMonitorsInGroupToolStripMenuItem.Click
        ' pastes all details for all channels to all monitors in the group 

        ' shortcut key: Ctrl + Alt + U
        Dim Details As New PasteDetails
        If GetPasteDetails(Details) Then
            For Each itm In blvBaseStations.Items
                ' check if in the same group 
                If Not IsNothing(itm.Group) AndAlso blvBaseStations.SelectedItems.Count > 0 AndAlso itm.Group.Equals(blvBaseStations.SelectedItems(0).Group) Then
                    Dim MI As MonitorInfo = itm.Tag
                    For J As Integer = 1 To MaxChannelsPerBS
                        If MyClipboard(J).StartFreq > -1 Then
                            SaveChannelDetails(MI.Name, J, MyClipboard(J), Details)
                        End If
                    Next

                End If
            Next
            LoadChannelDetails()
        End If

    End Sub

    ''' <summary>
    ''' Every row receives every non-empty slot. With N rows, up to N × MaxChannelsPerBS calls are
    ''' made to SaveChannelDetails.
    ''' </summary>
    Private Sub PasteMonitorDetailsToAllMonitorsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteMonitorDetailsToAllMonitorsToolStripMenuItem.Click
        ' shortcut key: CTRL + ALT + A
        Dim Details As New PasteDetails
        If GetPasteDetails(Details) Then
            For J As Integer = 0 To blvBaseStations.Items.Count - 1
                Dim MI As MonitorInfo = blvBaseStations.Items(J).Tag
                For K As Integer = 1 To MaxChannelsPerBS
                    If MyClipboard(K).StartFreq > -1 Then
                        SaveChannelDetails(MI.Name, K, MyClipboard(K), Details)
                    End If
                Next
            Next
            LoadChannelDetails()
        End If
    End Sub

    ''' <summary>
    ''' Draws MyClipboard as a table on a bitmap and shows it in a modal tool window.
    ''' </summary>
    Private Sub ViewVisionClipboardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewVisionClipboardToolStripMenuItem.Click
        ' show the items in the clipboard 

        Dim frm As New System.Windows.Forms.Form
        Dim pctr As New PictureBox
        ' The bitmap is a fixed 1122 × 460. Row n is drawn at y = 16 × (n + 1), so from about the
        ' 28th drawn row onward the text falls below the bitmap.
        Dim bmp As New Bitmap(1122, 460)
        Dim P As New Pen(Color.Black, 2)
        Dim G As Graphics = Graphics.FromImage(bmp)
        G.Clear(frm.BackColor)
        Dim F As New Font("Arial", 10, FontStyle.Regular)
        Dim Brsh As New SolidBrush(Color.Black)
        Dim S As New StringFormat
        S.Alignment = StringAlignment.Far
        Dim strMode As String = ""
        Dim RowHeight As Integer = 16
        ' Each value is the right edge of a column. With StringAlignment.Far, text ends at that x.
        ' For example, "Start Freq." ends at 98, and the vertical line at x = 98 closes that
        ' column.
        Dim X() As Integer = {32, 98, 188, 268, 348, 428, 488, 548, 608, 688, 800, 860, 920, 980, 1060, 1120}
        ' draw header 
        G.DrawString("#", F, Brsh, X(0), 14, S)
        G.DrawString("Start Freq.", F, Brsh, X(1), 14, S)
        G.DrawString("Stop Freq.", F, Brsh, X(2), 14, S)
        G.DrawString("RBW", F, Brsh, X(3), 14, S)
        G.DrawString("VBW", F, Brsh, X(4), 14, S)
        G.DrawString("Ref. Level", F, Brsh, X(5), 14, S)
        G.DrawString("Offset", F, Brsh, X(6), 14, S)
        G.DrawString("Mode", F, Brsh, X(7), 14, S)
        G.DrawString("Sector", F, Brsh, X(8), 14, S)
        G.DrawString("Carrier Freq.", F, Brsh, X(9), 14, S)
        G.DrawString("Mask", F, Brsh, X(10), 14, S)
        G.DrawString("Preamp", F, Brsh, X(11), 14, S)
        G.DrawString("FFT", F, Brsh, X(12), 14, S)
        G.DrawString("Average", F, Brsh, X(13), 14, S)
        G.DrawString("Points", F, Brsh, X(14), 14, S)
        G.DrawString("Time", F, Brsh, X(15), 14, S)
        G.DrawLine(P, 8, 30, X(X.Length - 1), 30)
        P.Width = 1

        Dim RowCount As Integer = 0
        For J As Integer = 0 To MyClipboard.Count - 1
            ' This test is stricter than the paste test: a slot is shown only if StartFreq is
            ' positive and StopFreq is above it. For example, Start = 0 with Stop = 10 is hidden
            ' here, but it still passes the paste test (> -1) and would be saved.
            If MyClipboard(J).StartFreq > 0 And MyClipboard(J).StopFreq > MyClipboard(J).StartFreq Then
                RowCount += 1
                ' Slot 0 is labelled "-" because it holds a single channel rather than a numbered
                ' one.
                If J = 0 Then
                    G.DrawString("-", F, Brsh, X(0), RowHeight * (RowCount + 1), S)
                Else
                    G.DrawString(J.ToString, F, Brsh, X(0), RowHeight * (RowCount + 1), S)
                End If
                ' Frequencies are shown in MHz and bandwidths in kHz by dividing by the MHz and
                ' kHz constants, with three decimals.
                G.DrawString((MyClipboard(J).StartFreq / MHz).ToString("N3"), F, Brsh, X(1), RowHeight * (RowCount + 1), S)
                G.DrawString((MyClipboard(J).StopFreq / MHz).ToString("N3"), F, Brsh, X(2), RowHeight * (RowCount + 1), S)
                G.DrawString((MyClipboard(J).RBW / kHz).ToString("N3"), F, Brsh, X(3), RowHeight * (RowCount + 1), S)
                G.DrawString((MyClipboard(J).VBW / kHz).ToString("N3"), F, Brsh, X(4), RowHeight * (RowCount + 1), S)
                G.DrawString(MyClipboard(J).RefLevel.ToString("N1"), F, Brsh, X(5), RowHeight * (RowCount + 1), S)
                G.DrawString(MyClipboard(J).RefLevelOffset.ToString("N1"), F, Brsh, X(6), RowHeight * (RowCount + 1), S)
                Select Case MyClipboard(J).TraceMode
                    Case TraceModes.Averaging
                        strMode = "Averaging"
                    Case TraceModes.MinHold
                        strMode = "Min Hold"
                    Case TraceModes.MaxHold
                        strMode = "Max Hold"
                    Case Else
                        strMode = "Normal"
                End Select
                G.DrawString(strMode, F, Brsh, X(7), RowHeight * (RowCount + 1), S)
                G.DrawString(MyClipboard(J).Sector.ToString("F0") & "°", F, Brsh, X(8), RowHeight * (RowCount + 1), S)
                ' Only this column is formatted with ci; the others use the current culture's
                ' number format.
                G.DrawString((MyClipboard(J).CarrierFreq / MHz).ToString("N3", ci), F, Brsh, X(9), RowHeight * (RowCount + 1), S)
                G.DrawString(MyClipboard(J).MaskName, F, Brsh, X(10), RowHeight * (RowCount + 1), S)
                G.DrawString(MyClipboard(J).Preamp.ToString, F, Brsh, X(11), RowHeight * (RowCount + 1), S)
                G.DrawString(MyClipboard(J).FFT.ToString, F, Brsh, X(12), RowHeight * (RowCount + 1), S)
                G.DrawString(MyClipboard(J).Averaging.ToString, F, Brsh, X(13), RowHeight * (RowCount + 1), S)
                G.DrawString(MyClipboard(J).TracePoints.ToString, F, Brsh, X(14), RowHeight * (RowCount + 1), S)
                G.DrawString(MyClipboard(J).TimeOut.ToString, F, Brsh, X(15), RowHeight * (RowCount + 1), S)
                G.DrawLine(P, 8, RowHeight * (RowCount + 2), X(X.Length - 1), RowHeight * (RowCount + 2))
            End If
        Next
        ' The frame is drawn after the rows, because its height depends on RowCount. With 3 rows,
        ' lines run from y = 12 down to 16 × 5 = 80.
        G.DrawLine(P, 8, 12, X(X.Length - 1), 12) ' horiz header line 
        G.DrawLine(P, 8, 12, 8, RowHeight * (RowCount + 2))
        For J As Integer = 0 To X.Count - 1
            ' draw vertical lines 
            G.DrawLine(P, X(J), 12, X(J), RowHeight * (RowCount + 2))
        Next

        frm.BackgroundImageLayout = ImageLayout.None
        frm.BackgroundImage = bmp
        frm.FormBorderStyle = FormBorderStyle.FixedToolWindow
        frm.Text = "Vision Clipboard"
        frm.Width = bmp.Width + 16
        ' The client height is RowHeight × (RowCount + 3), plus the border and title-bar height
        ' taken from the current Height minus ClientSize.Height. For example, 3 rows give a client
        ' height of 96.
        frm.Height = (RowHeight * (RowCount + 3)) + (frm.Height - frm.ClientSize.Height)
        frm.ShowDialog()
        frm.Dispose()
        pctr.Dispose()
        bmp.Dispose()
        P.Dispose()
        G.Dispose()
        F.Dispose()
        Brsh.Dispose()
        S.Dispose()
    End Sub

    ''' <summary>
    ''' Builds two clipboard formats from the base-station list. The first is an HTML table in the
    ''' Windows "HTML Format" layout, with pass-rate colours. The second is tab-separated text with
    ''' one line per row, for plain-text paste.
    ''' </summary>
    Private Sub CopyBaseStationListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyBaseStationListToolStripMenuItem.Click
        ' creates a string the can be pasted into Excel 
        Dim ChanInfo As New ChannelInfo
        Dim strtFrag As String = "<!–StartFragment–>"
        Dim endFrag As String = "<!–EndFragment–>"
        ' The header offsets start as six-digit placeholders and are filled in only after the
        ' whole string is built.
        Dim fmt As String = "Version:0.9" & vbCrLf
        Dim Dat As String = ""
        Dim val As String
        ' Before replacement, these header lines take 13 + 18 + 16 + 22 + 20 = 89 characters, so
        ' "<HTML>" starts at index 89 and StartHTML becomes 000089.
        fmt = fmt & "StartHTML:111111" & vbCrLf
        fmt = fmt & "EndHTML:222222" & vbCrLf
        fmt = fmt & "StartFragment:333333" & vbCrLf
        fmt = fmt & "EndFragment:444444" & vbCrLf
        fmt = fmt & "<HTML>" & vbCrLf
        fmt = fmt & "<head>" & vbCrLf
        fmt = fmt & "<title>HTML clipboard</title>" & vbCrLf
        fmt = fmt & "</head>" & vbCrLf
        fmt = fmt & "<body>" & vbCrLf
        fmt = fmt & "<!–StartFragment–>" & vbCrLf

        ' Header row: one column for the station name, then one per channel number from 1 to
        ' MaxChannelsPerBS.
        fmt = fmt & "<table border=1><tr><th>Base Station</th>" & vbCrLf
        Dat = Dat & "Base Station"
        For J As Integer = 1 To MaxChannelsPerBS
            fmt = fmt & "<th>" & J.ToString & "</th>"
            Dat = Dat & vbTab & J.ToString
        Next
        fmt = fmt & "</tr>" & vbCrLf
        Dat = Dat & vbCrLf

        For Each itm In blvBaseStations.Items
            fmt = fmt & "<tr><td>" & itm.Text & "</td>" & vbCrLf
            Dat = Dat & itm.Text
            For K As Integer = 1 To MaxChannelsPerBS
                ' A channel whose sub-item is missing or has no Tag writes no cell and no tab. The
                ' rest of that row then moves one column left in both outputs.
                If itm.SubItems.Count > K AndAlso Not IsNothing(itm.SubItems.Item(K).Tag) Then
                    ChanInfo = itm.SubItems.Item(K).Tag
                    ' Rates above 0.975 are white, above 0.85 yellow, and all others red. For
                    ' example, 0.98 is white, 0.90 is yellow and 0.85 is red.
                    If ChanInfo.PassRate > 0.975 Then
                        fmt = fmt & "<td style='background-color:white'>" & caPercent(ChanInfo.PassRate, 2) & "</td>" & vbCrLf
                    ElseIf ChanInfo.PassRate > 0.85 Then
                        fmt = fmt & "<td style='background-color:yellow'>" & caPercent(ChanInfo.PassRate, 2) & "</td>" & vbCrLf
                    Else
                        fmt = fmt & "<td style='background-color:red'>" & caPercent(ChanInfo.PassRate, 2) & "</td>" & vbCrLf
                    End If
                    Dat = Dat & vbTab & caPercent(ChanInfo.PassRate, 2)
                End If

            Next
            fmt = fmt & "</tr>" & vbCrLf
            Dat = Dat & vbCrLf
        Next
        fmt = fmt & "</table>" & vbCrLf

        fmt = fmt & "<!–EndFragment–>" & vbCrLf
        fmt = fmt & "</body>" & vbCrLf
        fmt = fmt & "</html>"

        ' Each replacement is six digits for a six-digit placeholder, so the string length and the
        ' offsets found before it stay valid for the next step.
        val = fmt.IndexOf("<HTML>").ToString("000000")
        fmt = fmt.Replace("111111", val)

        ' EndHTML is the total length, measured after StartHTML has been filled in. This is safe
        ' because the replacement did not change the length.
        val = fmt.Length.ToString("000000")
        fmt = fmt.Replace("222222", val)

        ' StartFragment points just past the start marker, so the fragment begins with the table.
        val = (fmt.IndexOf(strtFrag) + strtFrag.Length).ToString("000000")
        fmt = fmt.Replace("333333", val)

        ' EndFragment points at the start of the end marker, so the marker itself is left out of
        ' the fragment.
        val = fmt.IndexOf(endFrag).ToString("000000")
        fmt = fmt.Replace("444444", val)

        ' Both formats go into one DataObject, so a paste target can take either the HTML or the
        ' text. Any clipboard error is swallowed, and the copy then simply does not happen.
        Try
            Dim dataObj As New DataObject
            dataObj.SetData(DataFormats.Html, fmt)
            dataObj.SetData(DataFormats.Text, Dat)
            Clipboard.SetDataObject(dataObj)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' SetImage throws if the image is Nothing or the clipboard is busy. The exception is caught,
    ''' so the menu item then does nothing. The spectrogram and time-chart handlers below work the
    ''' same way.
    ''' </summary>
    Private Sub CopyTraceImageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyTraceImageToolStripMenuItem.Click
        Try
            Clipboard.SetImage(pctrPreview.Image)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CopySpectrogramImageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopySpectrogramImageToolStripMenuItem.Click
        Try
            Clipboard.SetImage(pctrSpectrogram.Image)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CopyTimeChartImageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyTimeChartImageToolStripMenuItem.Click
        Try
            Clipboard.SetImage(pctrTimeChart.Image)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies the trace shown by the preview scrollbar as two tab-separated columns, frequency then
    ''' level, one line per point.
    ''' </summary>
    Private Sub CopyTraceDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyTraceDataToolStripMenuItem.Click
        If SelectedChannelTraceData.TraceCount > 0 Then
            ' The scrollbar value is clamped to the range 0 to Traces.Count - 1, so an
            ' out-of-range position copies the last or first trace.
            Dim TraceIndx As Integer = HScrollBarPreview.Value
            If TraceIndx >= SelectedChannelTraceData.Traces.Count Then TraceIndx = SelectedChannelTraceData.Traces.Count - 1
            If TraceIndx < 0 Then TraceIndx = 0
            Dim levels() As String = SelectedChannelTraceData.Traces(TraceIndx).Split(","c)
            Dim sF, eF As Double
            Dim strText As String = ""
            sF = SelectedChannelTraceData.StartFreq(TraceIndx)
            eF = SelectedChannelTraceData.StopFreq(TraceIndx)
            For J As Integer = 0 To levels.Length - 1
                ' Point J's frequency is a linear step between start and stop. For example, a
                ' start of 100 MHz, a stop of 101 MHz and 5 levels give steps of 250 kHz:
                ' 100000000, 100250000, and so on up to 101000000.
                strText = strText & (sF + J * (eF - sF) / (levels.Length - 1)).ToString("F0") & vbTab & levels(J) & vbCrLf

            Next

            ' Double quotes are removed from the level text before copying.
            strText = strText.Replace(Chr(34), "")

            ' SetText can fail while another process holds the clipboard. It is retried up to 10
            ' times with Pause(0.1) between attempts, and after the tenth failure the copy is
            ' dropped without a message.
            For J As Integer = 0 To 9
                Try
                    Clipboard.SetText(strText)
                Catch ex As Exception
                    Pause(0.1)
                    Continue For
                End Try
                Exit For
            Next
        End If


    End Sub


End Class
