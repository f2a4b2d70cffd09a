' Redraws the spectrum preview from the traces picked on the time chart and handles selection in
' the base-station list, which decides the active channel and the multi-channel set. Clicks in the
' station list update ActiveSubitem and SelectedChannels, reload the channel details, and then
' trigger UpdateGraphs and a quick monitor timer tick. RedrawSelectedTraces reads the time chart's
' selected cells and SelectedChannelTraceData. It merges the matching traces by the current
' TCTraceMode, which the radio buttons set through SetraceMode, and draws the result into
' pctrPreview. EnableParamFields keeps the channel parameter controls in step with chkLockParams.
Imports VisionAPI
Imports VisionAPI.Sam
Imports VisionAPI.VisionImageTools
Imports VisionAPI.VisionConversions
Imports System.Globalization
Imports ComponentOwl.BetterListView
Imports System.Text.Json
Imports Ionic.Zip
Imports System.Runtime.InteropServices.ComVisibleAttribute
Imports System.Security.Permissions

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

#Region "Trace Mode List"
#End Region

    ''' <summary>
    ''' Builds the preview from every trace under a selected time-chart cell, or from the scrollbar
    ''' position when none is selected. It also redraws the white marker strip beside the
    ''' spectrogram, with one mark per trace used.
    ''' </summary>
    Private Sub RedrawSelectedTraces()
        If IsNothing(SelectedChannelTraceData) Then Exit Sub
        If IsNothing(SelectedChannelTraceData.MonitorName) Then Exit Sub

        ' Refreshes the time chart image before its cells' Selected flags are read below.
        pctrTimeChart.Image = RedrawTimeChart(TimeChartBlockSize, TimeChartRows, TimeChartBlocksPerRow, TimeChartColorScheme, #12:00:00 AM#, #12:00:00 AM#)
        ' Starts with one slot per time-chart cell; it grows below if several traces fall in one
        ' cell.
        Dim Traces(TimeChart.Length - 1) As String
        Dim TraceCount As Integer = 0
        Dim TraceIndex As Integer = -1
        Dim TraceTime As String = ""

        Dim objBitMap As New Bitmap(pctrSpectrogramMarker.Width, pctrSpectrogramMarker.Height)
        Dim objGraphics As Graphics
        objGraphics = Graphics.FromImage(objBitMap)

        For i As Integer = 0 To TimeChart.Length - 1

            If TimeChart(i).Selected Then
                ' Returns indices into Times and Traces for the traces matching this cell's
                ' timestamp and cell width in seconds.
                Dim iCurrentTraceIndex As Integer() = GetTracesAtTime(SelectedChannelTraceData.Times, TimeChart(i).TimeStamp, TimeCellWidthInSecs)
                For j As Integer = 0 To iCurrentTraceIndex.Length - 1
                    Dim iTraceIndex As Integer = iCurrentTraceIndex(j)

                    ' The first trace found supplies the start/stop frequency and reference level
                    ' for the whole drawing, even when several traces are merged.
                    If TraceIndex = -1 Then TraceIndex = iTraceIndex
                    TraceTime = SelectedChannelTraceData.Times(iTraceIndex)
                    ' Grows the array by one slot once more traces are found than there are
                    ' time-chart cells.
                    If TraceCount > Traces.Length - 1 Then ReDim Preserve Traces(TraceCount)
                    Traces(TraceCount) = SelectedChannelTraceData.Traces(iTraceIndex)
                    ' A Nothing trace is not counted, so its slot is overwritten by the next
                    ' trace.
                    If Not IsNothing(Traces(TraceCount)) Then
                        TraceCount += 1
                    End If

                    ' Each trace index becomes a row of the marker strip, so trace 37 gets a
                    ' 20-pixel white line at y = 37.
                    objGraphics.DrawLine(Pens.White, 0, iTraceIndex, 20, iTraceIndex)
                Next
            End If
        Next
        If TraceIndex = -1 Then TraceIndex = 0
        ' The new marker bitmap is swapped in before the old one is disposed, so the picture box
        ' never holds a disposed image.
        Dim oldMarker As Image = pctrSpectrogramMarker.BackgroundImage
        pctrSpectrogramMarker.BackgroundImage = objBitMap
        If oldMarker IsNot Nothing Then oldMarker.Dispose()
        ' Trims the array to the traces actually kept; with a count of 0 this gives an empty
        ' array, which the no-selection branch resizes again.
        ReDim Preserve Traces(TraceCount - 1)

        ' Mode buttons are offered only when more than one trace was collected. The count is taken
        ' before merging, so they stay visible after a merge.
        radioAverageTrace.Visible = TraceCount > 1
        radioMaxHoldTrace.Visible = TraceCount > 1
        radioMiniHoldTrace.Visible = TraceCount > 1
        radioNormalTrace.Visible = TraceCount > 1
        Dim reflevel As Single
        If TraceCount > 1 Then
            If TCTraceMode = Sam.TraceModes.MinHold Then
                ' The result length comes from the first trace's field count. Math.Min below drops
                ' extra fields from longer traces, and shorter traces leave later points as set by
                ' earlier ones.
                Dim Minimums(Traces(0).Split(",").Length - 1) As Single
                For k As Integer = 0 To TraceCount - 1
                    ClearTraceLength(Traces(k))
                    Dim t() As String = Traces(k).Split(",")
                    For i As Integer = 0 To Math.Min(t.Count - 1, Minimums.Count - 1)
                        Dim newval As Single
                        ' A field that fails to parse yields 0 through TryParse and takes part in
                        ' the comparison as 0.
                        Single.TryParse(FixDotCharacter(t(i)), NumberStyles.Any, ci, newval)
                        ' The first trace seeds each point, and later traces only lower it; values
                        ' -60, -65 and -62 leave -65.
                        If k = 0 Or newval < Minimums(i) Then
                            Minimums(i) = newval
                        End If
                    Next
                Next

                ' Rebuilds a single comma-separated trace with one decimal in invariant culture,
                ' such as -71.43 becoming "-71.4". Extra entries in Traces stay but are not drawn,
                ' because TraceCount becomes 1.
                Traces(0) = Minimums(0).ToString("0.0", cinv)
                For i As Integer = 1 To Minimums.Length - 1
                    Traces(0) &= "," & Minimums(i).ToString("0.0", cinv)
                Next

                TraceCount = 1

            ElseIf TCTraceMode = Sam.TraceModes.MaxHold Then
                Dim Maximums(Traces(0).Split(",").Length - 1) As Single
                For k As Integer = 0 To TraceCount - 1
                    ClearTraceLength(Traces(k))
                    Dim t() As String = Traces(k).Split(",")
                    For i As Integer = 0 To Math.Min(t.Count - 1, Maximums.Count - 1)
                        Dim newval As Single
                        Single.TryParse(FixDotCharacter(t(i)), NumberStyles.Any, ci, newval)
                        ' Mirror of the minimum hold: the first trace seeds each point, and later
                        ' traces only raise it.
                        If k = 0 Or newval > Maximums(i) Then
                            Maximums(i) = newval
                        End If
                    Next
                Next

                Traces(0) = Maximums(0).ToString("0.0", cinv)
                For i As Integer = 1 To Maximums.Length - 1
                    Traces(0) &= "," & Maximums(i).ToString("0.0", cinv)
                Next

                TraceCount = 1

            ElseIf TCTraceMode = Sam.TraceModes.Averaging Then
                Dim Averages(Traces(0).Split(",").Length - 1) As Single
                For k As Integer = 0 To TraceCount - 1
                    ClearTraceLength(Traces(k))
                    Dim t() As String = Traces(k).Split(",")
                    For i As Integer = 0 To Math.Min(t.Count - 1, Averages.Count - 1)
                        Dim newval As Single
                        Single.TryParse(FixDotCharacter(t(i)), NumberStyles.Any, ci, newval)
                        ' Sums each point; the division by the trace count happens while the
                        ' string is rebuilt.
                        Averages(i) += newval
                    Next
                Next

                ' Three traces at -70, -72 and -74 dBm give a sum of -216 and an average of -72.0.
                Traces(0) = (Averages(0) / TraceCount).ToString("0.0", cinv)
                For i As Integer = 1 To Averages.Length - 1
                    Traces(0) &= "," & (Averages(i) / TraceCount).ToString("0.0", cinv)
                Next
                TraceCount = 1
            End If

        ElseIf TraceCount = 0 Then
            ' With nothing selected on the time chart, the trace at the preview scrollbar position
            ' is shown alone.
            TraceCount = 1
            ReDim Preserve Traces(TraceCount - 1)
            TraceIndex = HScrollBarPreview.Value
            If TraceIndex > -1 Then
                TraceTime = SelectedChannelTraceData.Times(HScrollBarPreview.Value)
                Traces(0) = SelectedChannelTraceData.Traces(HScrollBarPreview.Value)
            End If
        End If

        Dim CurrentXmitterY As Integer = -1
        ' The transmitter line is passed only when transmitters are shown and the stored line Y is
        ' positive; otherwise -1 is passed.
        If boolShowXmitters And XMitterLineY > 0 Then
            CurrentXmitterY = XMitterLineY
        End If

        ' Leaves room for the Y-axis labels: 4 plus the default width of a vertical scrollbar.
        Dim YAxisChars As Integer = 4 + New VScrollBar().Width
        Dim SignalBandwidth As Single = 0.0
        Dim SignalFrequency As Long = -1
        ' Signal frequency and bandwidth come from the signal list only when exactly one row is
        ' selected.
        If lvSignalList.SelectedItems.Count = 1 Then
            ' Without exactly one selected signal, the frequency stays -1 and the bandwidth stays
            ' 0.
            SignalFrequency = FrequencyValue(lvSignalList.SelectedItems(0).SubItems(0).Text, Nothing)
            SignalBandwidth = FrequencyValue(lvSignalList.SelectedItems(0).SubItems(1).Text, Nothing)
        End If

        ' A single trace, whether one real trace or a merged one, is drawn with the zoomable
        ' renderer and its time label. Several traces reach the next branch only when the mode is
        ' not one of the three merging modes.
        If TraceCount = 1 And TraceIndex > -1 Then
            Dim tempDouble As Double = TraceMarker.X
            ' A marker left below the start frequency is moved to the span centre, so a 100–200
            ' MHz span puts it at 150 MHz.
            If tempDouble < SelectedChannelTraceData.StartFreq(TraceIndex) Then
                tempDouble = (SelectedChannelTraceData.StartFreq(TraceIndex) + SelectedChannelTraceData.StopFreq(TraceIndex)) / 2.0
            End If
            reflevel = SelectedChannelTraceData.RefLevel(TraceIndex)
            ' A user-set top of scale replaces the trace's stored reference level unless it equals
            ' the "none defined" value.
            If SelectedChannelTraceData.ViewTopdBm <> Sam.NoUserDefinedReferenceLevel Then
                reflevel = SelectedChannelTraceData.ViewTopdBm
            End If
            pctrPreview.Image = DrawZoomedTrace(Traces(0).Split(","), _
                                SelectedChannelTraceData.StartFreq(TraceIndex), SelectedChannelTraceData.StopFreq(TraceIndex), _
                                reflevel, pctrPreview.Width, pctrPreview.Height, _
                                80, YAxisChars, SelectedChannelTraceData.Mask, SignalFrequency, TraceTime, False, "", lblTraceMarker.Text, True, SignalBandwidth, CurrentXmitterY, SelectedChannelTraceData.ViewdBmPerDiv, ZoomTraceGraph, tempDouble)
        ElseIf TraceCount > 1 And TraceIndex > -1 Then
            reflevel = SelectedChannelTraceData.RefLevel(TraceIndex)
            If SelectedChannelTraceData.ViewTopdBm <> Sam.NoUserDefinedReferenceLevel Then
                reflevel = SelectedChannelTraceData.ViewTopdBm
            End If
            Dim objbitmap2 As Bitmap = DrawTrace(Traces(0).Split(","), _
                                SelectedChannelTraceData.StartFreq(TraceIndex), SelectedChannelTraceData.StopFreq(TraceIndex), _
                                reflevel, pctrPreview.Width, pctrPreview.Height, _
                                80, YAxisChars, SelectedChannelTraceData.Mask, SignalFrequency, "", False, "", lblTraceMarker.Text, True, SignalBandwidth, CurrentXmitterY, SelectedChannelTraceData.ViewdBmPerDiv, False, 0, Nothing, Nothing, Nothing, "")

            ' Overlays each further trace on the bitmap drawn from the first trace.
            For i As Integer = 1 To Traces.Count - 1
                ' Added traces use the same reference level as the first trace and an
                ' empty mask.
                AddATrace(objbitmap2, Traces(i).Split(","), _
                                SelectedChannelTraceData.StartFreq(TraceIndex), SelectedChannelTraceData.StopFreq(TraceIndex), _
                                pctrPreview.Width, 80, pctrPreview.Height, reflevel, New MaskDefinition, -1)
            Next

            pctrPreview.Image = objbitmap2
        Else
            ' No trace could be found, so the preview is cleared.
            pctrPreview.Image = Nothing
        End If
        ' The new bitmap stays in use as the marker strip background; only the Graphics is disposed.
        objGraphics.Dispose()
    End Sub


    ''' <summary>
    ''' Without an active channel, this asks for confirmation before opening the limit line editor,
    ''' because no reference trace can be shown. It then opens the editor on the mask named in the
    ''' combo box.
    ''' </summary>
    Private Sub bttnMaskEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnMaskEditor.Click
        If IsNothing(ActiveSubitem) Then
            Dim strMessage As String = "No channel selected. You will not be able to display a reference trace." & vbCrLf & _
                "You may want to select a channel before opening the Limit Line Editor." & vbCrLf & vbCrLf & _
                "Do you want to continue?"
            ' Cancel stops here; OK opens the editor anyway.
            If MsgBox(strMessage, MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, Me.Tag) = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If
        OpenMaskEditor(comboMaskList.Text)
    End Sub

    ''' <summary>
    ''' Shows the host, identity and option icons for a single selected station. Any other selection
    ''' clears the station-related labels and the signal list.
    ''' </summary>
    Private Sub blvBaseStations_ItemSelectionChanged(ByVal sender As Object, ByVal eventArgs As ComponentOwl.BetterListView.BetterListViewItemSelectionChangedEventArgs) Handles blvBaseStations.ItemSelectionChanged
        Dim selItem As BetterListViewItem
        If blvBaseStations.SelectedItems.Count = 1 AndAlso Not IsNothing(blvBaseStations.SelectedItems(0).Tag) Then
            selItem = blvBaseStations.SelectedItems(0)
            Dim oMonitor As MonitorInfo = selItem.Tag
            lblBSHostName.Text = oMonitor.URL
            ' The identity is fetched only when missing; a failed ping stores "Unknown". Both are
            ' non-empty, so later selections of this station skip the network.
            If oMonitor.IDN Is Nothing OrElse oMonitor.IDN.Length = 0 Then
                ' A ping result of 0 or more within 1000 ms counts as reachable, and only then is
                ' "*IDN?" sent over SCPI.
                If Ping(oMonitor.URL, 1000) >= 0 Then
                    oMonitor.IDN = SendSCPI("*IDN?", oMonitor.URL, 1000)
                Else
                    oMonitor.IDN = "Unknown"
                End If
                ' Stores the monitor object with its identity back in the item tag so the cached
                ' value stays with the list row.
                blvBaseStations.SelectedItems(0).Tag = oMonitor
            End If
            ' Lets the form repaint after the possibly slow ping and SCPI query.
            Application.DoEvents()

            If Sam.OptionLiveEnabled(oMonitor) Then
                lblAcquire.Image = Me.ImageListStatus.Images("db.ico")
            Else
                lblAcquire.Image = Nothing
            End If
            If Sam.OptionLocateEnabled(oMonitor) Then
                lblLocate.Image = Me.ImageListStatus.Images("binoculr.ico")
            Else
                lblLocate.Image = Nothing
            End If
            ' The Live button follows the same option check as the acquire icon.
            LiveToolStripButton.Enabled = Sam.OptionLiveEnabled(oMonitor)
        Else
            lblBSHostName.Text = "   "
            SetMonitorToolstripLabelText(lblStatus, "", BackColor, Color.Black)
            lvSignalList.Items.Clear()
            LiveToolStripButton.Enabled = False
            ToolStripLabelActiveChannel.Text = ""
        End If
        MapFileViewer.Refresh()
    End Sub

    ''' <summary>
    ''' Hit-tests the mouse against each row's inner bounds, using strict bounds, and shows a
    ''' tooltip when that station's options list none of "/400", "/0400" or "/9400".
    ''' </summary>
    Private Sub blvBaseStations_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles blvBaseStations.MouseMove
        For Each item As BetterListViewItem In blvBaseStations.Items
            If IsNothing(item.Bounds) Then Continue For
            If e.Location.X > item.Bounds.BoundsInner.X AndAlso _
               e.Location.X < item.Bounds.BoundsInner.X + item.Bounds.BoundsInner.Width AndAlso _
               e.Location.Y > item.Bounds.BoundsInner.Y AndAlso _
               e.Location.Y < item.Bounds.BoundsInner.Y + item.Bounds.BoundsInner.Height Then
                If Not IsNothing(item) Then
                    If Not IsNothing(item.Tag) Then
                        Dim oMonitor As MonitorInfo = item.Tag
                        If Not oMonitor.Options.Contains("/400") AndAlso Not oMonitor.Options.Contains("/0400") AndAlso Not oMonitor.Options.Contains("/9400") Then
                            ToolTip1.SetToolTip(blvBaseStations, item.Text & " (" & oMonitor.URL & "): Missing Option 400. Traces will not be collected.")
                            ' Leaving here keeps the warning tooltip; falling out of the loop
                            ' clears it.
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Next
        ToolTip1.SetToolTip(blvBaseStations, "")
    End Sub

    ''' <summary>
    ''' Escape clears the multi-channel selection, restores each cell's colour, and redraws the
    ''' graphs.
    ''' </summary>
    Private Sub blvBaseStations_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles blvBaseStations.KeyDown
        If e.KeyCode = Keys.Escape AndAlso SelectedChannels.Count > 0 Then
            For Each subitem As BetterListViewSubItem In SelectedChannels
                subitem.BackColor = blvBaseStations.BackColor
            Next
            SelectedChannels.Clear()
            UpdateGraphs()
        End If
    End Sub

    ''' <summary>
    ''' Left-click with Shift or Ctrl toggles a channel in the multi-selection. A plain left-click
    ''' makes a channel active, or deselects the active one when no channel cell was hit. Another
    ''' button on a first-column cell opens the station context menu.
    ''' </summary>
    Private Sub blvBaseStations_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles blvBaseStations.MouseUp
        Dim hti As BetterListViewHitTestInfo = blvBaseStations.HitTest()
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim Shift As Boolean
            Dim Ctrl As Boolean
            Dim Alt As Boolean
            ' Equality means only Shift alone or Ctrl alone counts; Shift+Ctrl together falls
            ' through to the plain-click path.
            Shift = (Control.ModifierKeys = Keys.Shift)
            Ctrl = (Control.ModifierKeys = Keys.Control)
            Alt = (Control.ModifierKeys = Keys.Alt)
            ' Dark blue or purple marks a channel cell as highlighted.
            Dim SelectedChannelBlue As Boolean = Not IsNothing(ActiveSubitem) AndAlso (ActiveSubitem.BackColor = Color.DarkBlue Or ActiveSubitem.BackColor = Color.Purple)
            Dim ClickedChannelBlue As Boolean = False
            If Not IsNothing(hti.SubItem) Then
                ClickedChannelBlue = (hti.SubItem.BackColor = Color.DarkBlue Or hti.SubItem.BackColor = Color.Purple)
            End If

            ' A channel click needs location flag 4096 and a sub-item past the first column, which
            ' holds the station itself.
            Dim ClickedChanell As Boolean = ((hti.Locations And 4096) = 4096 AndAlso hti.SubItem.Index > 0)
            Dim ChannelAfterStatus As Boolean = ((hti.Locations And 128) = 128 AndAlso hti.SubItem.Index = 0)
            If Shift Or Ctrl Then
                '========================== Selecting / Unselecting Traces to view ============================================
                If ClickedChanell Then
                    ' Toggles membership and highlight together, so the colour always matches the
                    ' SelectedChannels contents.
                    If SelectedChannels.Contains(hti.SubItem) Then
                        hti.SubItem.BackColor = blvBaseStations.BackColor
                        SelectedChannels.Remove(hti.SubItem)
                    Else
                        hti.SubItem.BackColor = Color.DarkBlue
                        SelectedChannels.Add(hti.SubItem)
                    End If
                End If
            Else
                ' With one channel per station, a click anywhere on the row selects that channel.
                If ClickedChanell OrElse (Sam.MaxChannelsPerBS = 1) Then
                    ' Unchecking the lock first makes the parameter fields read-only when
                    ' EnableParamFields runs.
                    Me.chkLockParams.Checked = False
                    EnableParamFields(False)
                    ' The active sub-item changes only when a different one is clicked; details are always reloaded.
                    If IsNothing(ActiveSubitem) OrElse IsNothing(hti.SubItem) OrElse Not hti.SubItem.Equals(ActiveSubitem) Then
                        If Not IsNothing(hti.SubItem) Then
                            ActiveSubitem = hti.SubItem
                            LoadChannelDetails()
                            ' Math.Max shows channel 1 when the first column was clicked in
                            ' single-channel mode.
                            ToolStripLabelActiveChannel.Text = DirectCast(ActiveSubitem.Item.Tag, MonitorInfo).Name & " - " & Math.Max(ActiveSubitem.Index, 1).ToString
                            If boolShowXmitters Then AddXMitters2Map()
                        Else
                            ActiveSubitem = Nothing
                        End If
                    Else
                        LoadChannelDetails()
                    End If
                    ' A plain click replaces any multi-selection with just the clicked channel and
                    ' clears the time-chart cells chosen for the old channel.
                    ClearTimeChartSelection()
                    If SelectedChannels.Count > 0 Then
                        For Each subitem As BetterListViewSubItem In SelectedChannels
                            subitem.BackColor = blvBaseStations.BackColor
                        Next
                        SelectedChannels.Clear()
                    End If
                    If Not IsNothing(hti.SubItem) Then
                        hti.SubItem.BackColor = Color.DarkBlue
                        SelectedChannels.Add(hti.SubItem)
                    End If

                ElseIf Not IsNothing(ActiveSubitem) Then
                    ' Restores the active cell's colour before the active channel is dropped.
                    If SelectedChannelBlue Then
                        ActiveSubitem.BackColor = Color.DarkBlue
                    Else
                        ActiveSubitem.BackColor = blvBaseStations.BackColor
                    End If
                    UpdateChannelDetails()
                    ClearTimeChartSelection()
                    If SelectedChannels.Count > 0 Then
                        For Each subitem As BetterListViewSubItem In SelectedChannels
                            subitem.BackColor = blvBaseStations.BackColor
                        Next
                        SelectedChannels.Clear()
                    End If
                    Me.ToolStripLabelActiveChannel.Text = ""
                    ActiveSubitem = Nothing
                    EnableParamFields(False)
                Else
                    EnableParamFields(False)
                End If
                SpectrogramMax = -999
                UpdateGraphs()

                TimerMonitor.Stop()
                ' Restarting the timer at 100 ms makes the monitor tick run soon after the click
                ' instead of waiting out the old interval.
                TimerMonitor.Interval = 100
                TimerMonitor.Start()
            End If

        ElseIf ((hti.Locations And 4096) = 4096) AndAlso hti.SubItem.Index = 0 Then
            ' The menu opens at the click point, converted from list coordinates to screen
            ' coordinates.
            BaseStationContextMenuStrip.Show(blvBaseStations.PointToScreen(New Point(e.X, e.Y)))
        End If
        ' Removes later duplicates, meaning the same sub-item index on the same station address.
        ' Scanning from the end keeps RemoveAt from shifting entries not yet visited: [A1, B2, A1]
        ' loses its last entry.
        For i As Integer = SelectedChannels.Count - 1 To 1 Step -1
            For j As Integer = i - 1 To 0 Step -1
                If SelectedChannels(j).Index = SelectedChannels(i).Index AndAlso SelectedChannels(j).Item.Address = SelectedChannels(i).Item.Address Then
                    SelectedChannels.RemoveAt(i)
                    Exit For
                End If
            Next
        Next
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Enabled controls whether fields can be used, while the lock checkbox alone decides whether
    ''' text fields are editable. The mask list, Apply and mask editor buttons need both.
    ''' </summary>
    Private Sub EnableParamFields(ByVal Enabled As Boolean)
        txtStartFreq.Enabled = Enabled
        txtStopFreq.Enabled = Enabled
        txtRBW.Enabled = Enabled
        txtVBW.Enabled = Enabled
        txtReferenceLevel.Enabled = Enabled
        txtRefLevelOffset.Enabled = Enabled
        txtAttenuationLevel.Enabled = Enabled
        cmboTraceMode.Enabled = Enabled
        ' The trace-count spinner is usable only in a trace mode whose name contains "Rolling".
        updnTraceCount.Enabled = If(cmboTraceMode.Text.Contains("Rolling"), Enabled, False)
        txtSector.Enabled = Enabled
        txtFrequency.Enabled = Enabled
        chkPreamp.Enabled = Enabled
        chkFFT.Enabled = Enabled
        chkActive.Enabled = Enabled
        txtTracePoints.Enabled = Enabled
        txtChannelDelay.Enabled = Enabled
        txtCableLoss.Enabled = Enabled
        txtStartFreq.ReadOnly = Not chkLockParams.Checked
        txtStopFreq.ReadOnly = Not chkLockParams.Checked
        txtRBW.ReadOnly = Not chkLockParams.Checked
        txtVBW.ReadOnly = Not chkLockParams.Checked
        txtReferenceLevel.ReadOnly = Not chkLockParams.Checked
        txtRefLevelOffset.ReadOnly = Not chkLockParams.Checked
        txtAttenuationLevel.ReadOnly = Not chkLockParams.Checked
        txtSector.ReadOnly = Not chkLockParams.Checked
        txtFrequency.ReadOnly = Not chkLockParams.Checked
        txtTracePoints.ReadOnly = Not chkLockParams.Checked
        txtCableLoss.ReadOnly = Not chkLockParams.Checked
        txtChannelDelay.ReadOnly = Not chkLockParams.Checked
        chkPreamp.AutoCheck = chkLockParams.Checked
        chkFFT.AutoCheck = chkLockParams.Checked
        comboMaskList.Enabled = Enabled And chkLockParams.Checked
        bttnApply.Enabled = Enabled And chkLockParams.Checked
        bttnMaskEditor.Enabled = Enabled And chkLockParams.Checked
        ' Disabling also blanks every parameter field and status label so no values from the
        ' previous channel remain.
        If Not Enabled Then
            txtStartFreq.Text = ""
            txtStopFreq.Text = ""
            txtRBW.Text = ""
            txtVBW.Text = ""
            txtReferenceLevel.Text = ""
            txtRefLevelOffset.Text = ""
            txtAttenuationLevel.Text = ""
            lblLastFail.Text = ""
            lblLastSweep.Text = ""
            txtFrequency.Text = ""
            lblPassRate.Text = ""
            txtSector.Text = ""
            txtTracePoints.Text = ""
            txtChannelDelay.Text = ""
            txtCableLoss.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the button being cleared and the one being set. The Checked
    ''' test means only the newly checked button changes the mode.
    ''' </summary>
    Private Sub radioNormalTrace_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioNormalTrace.CheckedChanged
        If radioNormalTrace.Checked Then
            SetraceMode(Sam.TraceModes.Normal)
        End If
    End Sub
    Private Sub radioMiniHoldTrace_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioMiniHoldTrace.CheckedChanged
        If radioMiniHoldTrace.Checked Then
            SetraceMode(Sam.TraceModes.MinHold)
        End If
    End Sub
    Private Sub radioMaxHoldTrace_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioMaxHoldTrace.CheckedChanged
        If radioMaxHoldTrace.Checked Then
            SetraceMode(Sam.TraceModes.MaxHold)
        End If
    End Sub
    Private Sub radioAverageTrace_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioAverageTrace.CheckedChanged
        If radioAverageTrace.Checked Then
            SetraceMode(Sam.TraceModes.Averaging)
        End If
    End Sub
    ''' <summary>
    ''' Stores the mode used by the merge step and redraws at once with it.
    ''' </summary>
    Private Sub SetraceMode(ByVal Mode As Integer)
        TCTraceMode = Mode
        RedrawSelectedTraces()
    End Sub

    Private Sub chkActive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkActive.CheckedChanged
        If chkActive.Checked Then
            chkActive.ForeColor = Color.Green
        Else
            chkActive.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Names the current mask and then replaces it with the mask loaded from the database under the
    ''' chosen name. Apply and mask editor stay enabled only while a mask is chosen and parameters
    ''' are unlocked.
    ''' </summary>
    Private Sub comboMaskList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboMaskList.SelectedIndexChanged
        If comboMaskList.SelectedIndex > -1 Then
            SelectedChannelTraceData.Mask.MaskName = comboMaskList.Text
            SelectedChannelTraceData.Mask = LoadMaskFromDB(comboMaskList.Text)
        End If
        bttnApply.Enabled = comboMaskList.SelectedIndex > -1 And chkLockParams.Checked
        bttnMaskEditor.Enabled = comboMaskList.SelectedIndex > -1 And chkLockParams.Checked
    End Sub

    Private Sub LoadLocater(ByVal MonitorNames As String(), ByVal Chnls As Integer(), ByVal Frequency As Long, ByVal Show As Boolean)
    End Sub

    ''' <summary>
    ''' Keeps the time chart's layout in step with its panel's size.
    ''' </summary>
    Private Sub pnlTimeChart_Resize(sender As System.Object, e As System.EventArgs) Handles pnlTimeChart.Resize
        AutoSizeTimeChart()
    End Sub
End Class
