' Loads, edits and saves the settings of the selected monitor channel, and drives that channel's
' preview plots and map markers. LoadChannelDetails reads one Ports row into text boxes. Each
' frequency is shown as scaled text, and its unit label's Tag holds the multiplier that
' UpdateChannelDetails and CheckFrequencyRange use to get back to Hz. UpdateChannelDetails writes
' an UPDATE to the same row. UpdateGraphs fills SelectedChannelTraceData, which the scroll handler
' and MovePreviewScrollBar read later, so that data must be loaded before the preview scroll bar
' is used.
Imports ComponentOwl.BetterListView
Imports VB = Microsoft.VisualBasic
Imports System.Data.SQLite
Imports System.Globalization

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks one of three display branches from whether a subitem is active and the map is visible.
    ''' Afterwards it reloads and redraws the trace plots whenever the preview panel is open.
    ''' </summary>
    Private Sub UpdateGraphs()

        ' With an active subitem, several selected channels can get map markers, up to the number
        ' of slots in Bouncing.
        If Not IsNothing(Sam.ActiveSubitem) AndAlso MapFileViewer.Visible Then
            ' Turn off the bouncing marker on the map for the previously selected channels (if still on):
            For i As Integer = 0 To Bouncing.Length - 1
                ' A value of -1 marks an empty slot. Every slot is reset to -1 afterwards, so the
                ' selection pass below fills the array from slot 0.
                If Bouncing(i) > -1 Then
                    MapFileViewer.SetActiveXmitter(Bouncing(i))
                End If
                Bouncing(i) = -1
            Next

            Dim newlySelectedCount As Integer = 0
            ' Show the bouncing marker on the map for the currently selected channels
            For i As Integer = 0 To blvBaseStations.SelectedItems.Count - 1
                ' The channel number is the item's position in the whole list, not in the
                ' selection. For example, selecting rows 3 and 7 gives channels 3 and 7.
                Dim channel As Integer = blvBaseStations.Items.IndexOf(blvBaseStations.SelectedItems(i))
                Dim DupFound As Boolean = False

                ' The scan keeps a channel from being sent to SetActiveXmitter twice in one pass.
                For j As Integer = 0 To Bouncing.Length - 1
                    If Bouncing(j) = channel Then
                        DupFound = True
                    End If
                Next
                If Not DupFound Then
                    MapFileViewer.SetActiveXmitter(channel)
                    Bouncing(newlySelectedCount) = channel
                    newlySelectedCount += 1
                End If

                ' Stops once every slot is used. For example, with four slots and six selected
                ' rows, only the first four channels get markers.
                If newlySelectedCount >= Bouncing.Length Then
                    Exit For
                End If
            Next

        ElseIf MapFileViewer.Visible Then

            ' Turn off the bouncing marker on the map for the previously selected channels (if still on):
            For i As Integer = 0 To Bouncing.Length - 1
                If Bouncing(i) > -1 Then
                    MapFileViewer.SetActiveXmitter(Bouncing(i))
                End If
                Bouncing(i) = -1
            Next
            ' Without an active subitem, a marker is shown only for a single selection, and it is
            ' kept in slot 0.
            If blvBaseStations.SelectedItems.Count = 1 Then
                ' Show the bouncing marker on the map for the currently selected channel
                Dim channel As Integer = blvBaseStations.Items.IndexOf(blvBaseStations.SelectedItems(0))
                MapFileViewer.SetActiveXmitter(channel)
                Bouncing(0) = channel
            End If
        Else
            ' When the map is hidden, Bouncing is left untouched here, and only the open preview
            ' panels are blanked.
            If Not SplitContainer1.Panel2Collapsed Then
                'delete the spectrogram and time chart plots in segment display

                Using g As Graphics = pnlPreview.CreateGraphics
                    ' Painting through CreateGraphics does not persist, so the picture boxes are
                    ' also hidden below to keep old plots from reappearing.
                    g.Clear(Color.Black)
                End Using
                Using g As Graphics = pnlSpectrogram.CreateGraphics
                    g.Clear(Color.Black)
                End Using
                Using g As Graphics = pnlTimeChart.CreateGraphics
                    g.Clear(Color.Black)
                End Using
                pctrPreview.Visible = False
                pctrSpectrogram.Visible = False
                pctrTimeChart.Visible = False
                HScrollBarPreview.Visible = False
            End If
        End If 'If Not IsNothing(Sam.ActiveSubitem) AndAlso MapFileViewer.Visible Then

        Dim CurrChan As ChannelInfo = Nothing
        Dim CurrMon As MonitorInfo = Nothing

        ' Trace loading needs an active subitem with a Tag, an expanded preview panel and at least
        ' one selected base station. It runs after whichever map branch was taken above.
        If Not IsNothing(Sam.ActiveSubitem) AndAlso Not IsNothing(Sam.ActiveSubitem.Tag) AndAlso Not SplitContainer1.Panel2Collapsed AndAlso blvBaseStations.SelectedItems.Count > 0 Then
            ToolStripProgressBar1.Value = 0
            CurrMon = blvBaseStations.SelectedItems(0).Tag
            Dim bsName As String = CurrMon.Name
            ' CInt(True) is -1 in VB, so with MaxChannelsPerBS = 1 the index is shifted up by one
            ' (Index 0 gives port 1). Otherwise, the port equals Index (Index 2 gives port 2).
            Dim portNum As Integer = Sam.ActiveSubitem.Index - CInt(Sam.MaxChannelsPerBS = 1)
            CurrChan = Sam.ActiveSubitem.Tag

            ' The failed-only toggle and the current mask name filter the traces. The result is
            ' kept in a form field for the scroll handlers.
            SelectedChannelTraceData = Sam.GetTracesFromDB(bsName, portNum, toolbttnFailedOnly.Checked, comboMaskList.Text, frmWrapper.mainProgressBar)

            HScrollBarPreview.Minimum = 0
            ' The scroll range spans one position per trace, and the preview starts at the last
            ' trace index.
            HScrollBarPreview.Maximum = SelectedChannelTraceData.TraceCount - 1
            HScrollBarPreview.Value = HScrollBarPreview.Maximum

            ' The spectrogram is drawn first, then the trace at the scroll value, then the time
            ' chart. DoEvents between them lets the form repaint each plot before the next one is
            ' drawn.
            DrawPreviewSpectrogram(SelectedChannelTraceData)
            Application.DoEvents()
            DrawPreviewTrace(SelectedChannelTraceData, HScrollBarPreview.Value)
            Application.DoEvents()
            DrawPreviewTimeChart(SelectedChannelTraceData)

            Application.DoEvents()

            ' Any error while resetting the progress bar is ignored here.
            Try
                ToolStripProgressBar1.Value = 0
            Catch ex As Exception

            End Try
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Fills the channel editor from the Ports row that matches the selected base station and port.
    ''' Most columns are read by position, so the column order of the table matters.
    ''' </summary>
    Private Sub LoadChannelDetails()
        Dim dbconnection As New SQLiteConnection, dbcommand As New SQLiteCommand
        Dim reader As SQLiteDataReader, SQLcmd As String
        Dim queryName As String = ""
        Dim queryNum As Integer = 0
        Dim Freq As Long = 0
        Dim tempDate As DateTime

        If Sam.Check4MonitorDB() AndAlso Not IsNothing(Sam.ActiveSubitem) AndAlso blvBaseStations.SelectedItems.Count <> 0 AndAlso Not IsNothing(blvBaseStations.SelectedItems(0).Tag) Then

            ' The path and database name are inserted into the ConnectionString format.
            dbconnection.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If Sam.OpenDB(dbconnection) Then

                queryName = CType(blvBaseStations.SelectedItems(0).Tag, MonitorInfo).Name
                ' Uses the same port formula as UpdateGraphs and UpdateChannelDetails, so loading
                ' and saving address the same row.
                queryNum = Sam.ActiveSubitem.Index - CInt(Sam.MaxChannelsPerBS = 1)
                SQLcmd = "SELECT * FROM Ports WHERE BaseStationName=@BaseStationName AND PortNumber=@PortNumber"

                dbcommand = New SQLiteCommand(SQLcmd, dbconnection)
                dbcommand.Parameters.AddWithValue("@BaseStationName", queryName)
                dbcommand.Parameters.AddWithValue("@PortNumber", queryNum)
                reader = dbcommand.ExecuteReader
                If reader.HasRows Then
                    ' Only the first matching row is read.
                    reader.Read()

                    ' Column 3 holds the start frequency in Hz. Values below MHz are shown in kHz
                    ' with 3 decimals, values below GHz in MHz with 4 decimals, and larger values
                    ' in GHz with 6 decimals. If MHz is 1e6 and GHz is 1e9, 2400000000 shows as
                    ' 2.400000 with the label GHz.
                    Freq = CType(reader.GetValue(3), Long)
                    If Freq < MHz Then
                        txtStartFreq.Text = CSng(Freq / kHz).ToString("F3", ci)
                        lblStartFrequencyUnits.Text = "kHz"
                        lblStartFrequencyUnits.Tag = kHz
                    ElseIf Freq < GHz Then
                        txtStartFreq.Text = CSng(Freq / MHz).ToString("F4", ci)
                        lblStartFrequencyUnits.Text = "MHz"
                        lblStartFrequencyUnits.Tag = MHz
                    Else
                        txtStartFreq.Text = CSng(Freq / GHz).ToString("F6", ci)
                        lblStartFrequencyUnits.Text = "GHz"
                        lblStartFrequencyUnits.Tag = GHz
                    End If
                    ' Column 4, the stop frequency, follows the same unit rules as the start
                    ' frequency.
                    Freq = CType(reader.GetValue(4), Long)
                    If Freq < MHz Then
                        txtStopFreq.Text = CSng(Freq / kHz).ToString("F3", ci)
                        lblStopFrequencyUnits.Text = "kHz"
                        lblStopFrequencyUnits.Tag = kHz
                    ElseIf Freq < GHz Then
                        txtStopFreq.Text = CSng(Freq / MHz).ToString("F4", ci)
                        lblStopFrequencyUnits.Text = "MHz"
                        lblStopFrequencyUnits.Tag = MHz
                    Else
                        txtStopFreq.Text = CSng(Freq / GHz).ToString("F6", ci)
                        lblStopFrequencyUnits.Text = "GHz"
                        lblStopFrequencyUnits.Tag = GHz
                    End If

                    ' RBW in column 5 is always shown in kHz units. Values below kHz keep 3
                    ' decimals, and larger ones are rounded to whole kHz by CLng.
                    ' UpdateChannelDetails multiplies this text by kHz again.
                    If CType(reader.GetValue(5), Single) < kHz Then
                        txtRBW.Text = (CType(reader.GetValue(5), Single) / kHz).ToString("F3", ci)
                    Else
                        txtRBW.Text = CLng(CType(reader.GetValue(5), Single) / kHz).ToString("F0", ci)
                    End If
                    If CType(reader.GetValue(6), Single) < kHz Then
                        txtVBW.Text = (CType(reader.GetValue(6), Single) / kHz).ToString("F3", ci)
                    Else
                        txtVBW.Text = CLng(CType(reader.GetValue(6), Single) / kHz).ToString("F0", ci)
                    End If
                    ' The "N1" format gives one decimal and may add group separators for ci.
                    txtReferenceLevel.Text = (CType(reader.GetValue(7), Single)).ToString("N1", ci)
                    txtRefLevelOffset.Text = (CType(reader.GetValue(8), Single)).ToString("N1", ci)
                    ' Attenuation is looked up by column name, unlike its neighbours, which are
                    ' read by position.
                    txtAttenuationLevel.Text = (CType(reader.GetValue(reader.GetOrdinal("AttenuationLevel")), Single)).ToString("F0", ci)

                    ' A last-sweep date that fails to parse, or that is not later than 1 January
                    ' 2010, shows "---". Otherwise, the stored string is shown as is.
                    If Date.TryParse(reader.GetString(10), tempDate) Then
                        If DateTime.Compare(tempDate, DateSerial(2010, 1, 1)) > 0 Then
                            lblLastSweep.Text = reader.GetString(10)
                        Else
                            lblLastSweep.Text = "---"
                        End If
                    Else
                        lblLastSweep.Text = "---"
                    End If

                    If Date.TryParse(reader.GetString(11), tempDate) Then
                        If DateTime.Compare(tempDate, DateSerial(2010, 1, 1)) > 0 Then
                            lblLastFail.Text = reader.GetString(11)
                        Else
                            lblLastFail.Text = "---"
                        End If
                    Else
                        lblLastFail.Text = "---"
                    End If

                    ' Column 13 is used as the fraction that failed, and column 9 as the count.
                    ' For example, 0.25 and 40 give "(30 of 40)" followed by caPercent of 0.75.
                    If reader.IsDBNull(13) Then
                        lblPassRate.Text = "[No traces found]"
                    Else
                        lblPassRate.Text = "(" & CInt((1 - CType(reader.GetValue(13), Single)) * CInt(reader.GetValue(9))).ToString & " of " & CStr(reader.GetValue(9)) & ")  " & caPercent(1 - CType(reader.GetValue(13), Single), 0)
                    End If

                    ' A degree sign is appended for display. The save path passes this text
                    ' through Sam.RemoveText before writing Direction.
                    txtSector.Text = reader.GetValue(17).ToString & "°"

                    ' A null column 18 leaves the field empty with MHz as the default unit, which
                    ' CheckFrequencyRange then flags yellow.
                    If reader.IsDBNull(18) Then
                        txtFrequency.Text = ""
                        lblFrequencyUnits.Text = "MHz"
                        lblFrequencyUnits.Tag = MHz
                    Else
                        Freq = CType(reader.GetValue(18), Long)
                        If Freq < MHz Then
                            txtFrequency.Text = CSng(Freq / kHz).ToString("F3", ci)
                            lblFrequencyUnits.Text = "kHz"
                            lblFrequencyUnits.Tag = kHz
                        ElseIf Freq < GHz Then
                            txtFrequency.Text = CSng(Freq / MHz).ToString("F4", ci)
                            lblFrequencyUnits.Text = "MHz"
                            lblFrequencyUnits.Tag = MHz
                        Else
                            txtFrequency.Text = CSng(Freq / GHz).ToString("F6", ci)
                            lblFrequencyUnits.Text = "GHz"
                            lblFrequencyUnits.Tag = GHz
                        End If
                    End If
                    ' Must run after all three frequency texts and unit Tags are set, because it
                    ' reads all of them.
                    CheckFrequencyRange()

                    chkActive.Checked = reader.GetValue(14)

                    Dim maskName As String = If(reader.IsDBNull(15), "", reader.GetString(15))
                    ' When the stored mask name is null or not in the list, the first entry is used.
                    comboMaskList.SelectedIndex = comboMaskList.FindStringExact(maskName)
                    If comboMaskList.SelectedIndex = -1 Then comboMaskList.SelectedIndex = 0

                    Dim tracemode As Integer = 0
                    If Not reader.IsDBNull(16) Then
                        ' The stored index is capped at the last list entry so that SelectedIndex
                        ' is not set past the end of the list.
                        tracemode = Math.Min(CInt(reader.GetValue(16)), cmboTraceMode.Items.Count - 1)
                    End If
                    cmboTraceMode.SelectedIndex = tracemode

                    ' The FieldCount checks let tables with fewer columns still load. Missing or
                    ' null values fall back to these defaults: preamp off, 20 averages, 501
                    ' points, FFT on, delay 0 and cable loss 0.
                    If reader.FieldCount > 19 AndAlso Not reader.IsDBNull(19) Then
                        chkPreamp.Checked = CInt(reader.GetValue(19)) <> 0
                    Else
                        chkPreamp.Checked = False
                    End If

                    If reader.FieldCount > 20 AndAlso Not reader.IsDBNull(20) Then
                        ' The value is clamped because setting a NumericUpDown Value outside
                        ' Minimum..Maximum throws an ArgumentOutOfRangeException.
                        updnTraceCount.Value = Math.Max(Math.Min(CType(reader.GetValue(20), Integer), updnTraceCount.Maximum), updnTraceCount.Minimum)
                    Else
                        updnTraceCount.Value = 20
                    End If

                    If reader.FieldCount > 21 AndAlso Not reader.IsDBNull(21) Then
                        txtTracePoints.Text = CInt(reader.GetValue(21)).ToString
                    Else
                        txtTracePoints.Text = "501"
                    End If

                    If reader.FieldCount > 22 AndAlso Not reader.IsDBNull(22) Then
                        chkFFT.Checked = CInt(reader.GetValue(22)) <> 0
                    Else
                        chkFFT.Checked = True
                    End If

                    If reader.FieldCount > 24 AndAlso Not reader.IsDBNull(24) Then
                        txtChannelDelay.Text = CInt(reader.GetValue(24)).ToString
                    Else
                        txtChannelDelay.Text = "0"
                    End If

                    If reader.FieldCount > 25 AndAlso Not reader.IsDBNull(25) Then
                        txtCableLoss.Text = CSng(reader.GetValue(25)).ToString("F1", ci)
                    Else
                        txtCableLoss.Text = "0"
                    End If

                    ' The raw Hz values are read again instead of parsing the rounded text.
                    ' Transmitters count only when strictly inside the range, so a centre
                    ' frequency equal to either endpoint is excluded.
                    Dim FreqStart As Long = reader.GetValue(3)
                    Dim FreqStop As Long = reader.GetValue(4)
                    ActiveXmList.Clear()
                    For Each entry As Sam.XmitterDef In Sam.XmitterList
                        If entry.CenterFrequency > FreqStart And entry.CenterFrequency < FreqStop Then
                            ActiveXmList.Add(entry)
                        End If
                    Next

                    ' Start and stop are compared as parsed frequencies including units. Equal
                    ' values are flagged yellow as well.
                    If Sam.FrequencyValue(txtStartFreq.Text & " " & lblStartFrequencyUnits.Text, Nothing) >= Sam.FrequencyValue(txtStopFreq.Text & " " & lblStopFrequencyUnits.Text, Nothing) Then
                        txtStartFreq.BackColor = Color.Yellow
                        txtStopFreq.BackColor = Color.Yellow
                    Else
                        txtStartFreq.BackColor = Me.BackColor
                        txtStopFreq.BackColor = Me.BackColor
                    End If
                Else
                    'object not found
                    ActiveXmList.Clear()
                End If
                reader.Close()
                dbconnection.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the editor fields back to the Ports row. Numbers are formatted with cinv directly
    ''' into the SET clause, while the mask, direction, station and port are passed as parameters.
    ''' </summary>
    Private Sub UpdateChannelDetails()

        If Sam.Check4MonitorDB() AndAlso Not IsNothing(Sam.ActiveSubitem) AndAlso Not IsNothing(Sam.ActiveSubitem.Tag) AndAlso blvBaseStations.SelectedItems.Count > 0 Then
            Dim SelectedBaseStation As MonitorInfo = blvBaseStations.SelectedItems(0).Tag
            ' The station name comes from the channel's own Tag, not from the selected list item.
            Dim queryName As String = CType(Sam.ActiveSubitem.Tag, ChannelInfo).MonitorName
            Dim queryNum As Integer = Sam.ActiveSubitem.Index - CInt(Sam.MaxChannelsPerBS = 1)
            Dim value As String

            Dim lclFreq As Double
            ' A failed parse leaves 0, which is then stored. If MHz is 1e6, "915.0000" with a MHz
            ' Tag becomes 915000000.
            Double.TryParse(txtStartFreq.Text, NumberStyles.Any, ci, lclFreq)
            lclFreq = lclFreq * CLng(lblStartFrequencyUnits.Tag)
            value = "StartFrequency=" & CLng(lclFreq).ToString("F0", cinv)

            Dim RangeLimit As Double = lclFreq
            Double.TryParse(txtStopFreq.Text, NumberStyles.Any, ci, lclFreq)
            lclFreq = lclFreq * CLng(lblStopFrequencyUnits.Tag)
            RangeLimit = lclFreq - RangeLimit
            value = value & ", StopFrequency=" & CLng(lclFreq).ToString("F0", cinv)

            Dim lclRBW As Double
            Double.TryParse(txtRBW.Text, NumberStyles.Any, ci, lclRBW)
            ' RBW text is in kHz, so it is multiplied by kHz to store Hz.
            value = value & ", RBW=" & CLng(kHz * lclRBW).ToString("F0", cinv)
            Dim lclVBW As Double
            Double.TryParse(txtVBW.Text, NumberStyles.Any, ci, lclVBW)
            ' If RBW is more than ten times VBW, VBW is raised to RBW/10. For example, RBW 100 and
            ' VBW 5 give a ratio of 20, so VBW becomes 10.
            If lclRBW / lclVBW > 10 Then
                lclVBW = lclRBW / 10
                ' The monitor timer would reload the fields below from the table while the message
                ' is up, so it waits until they are read.
                Dim Ticking As Boolean = TimerMonitor.Enabled
                TimerMonitor.Stop()
                MsgBox("The RBW/VBW ratio cannot be larger than 10." & vbNewLine & vbNewLine & "VBW will be set to: " & FormatFrequency(lclVBW * kHz), MsgBoxStyle.Information, "Parameter Error")
                TimerMonitor.Enabled = Ticking
                ' The corrected VBW replaces the text after the message is closed.
                txtVBW.Text = lclVBW.ToString
            End If
            value = value & ", VBW=" & CLng(kHz * lclVBW).ToString("F0", cinv)

            Double.TryParse(txtReferenceLevel.Text, NumberStyles.Any, ci, lclFreq)
            value = value & ", ReferenceLevel=" & lclFreq.ToString("F3", cinv)

            Double.TryParse(txtRefLevelOffset.Text, NumberStyles.Any, ci, lclFreq)
            value = value & ", RefLevelOffset=" & lclFreq.ToString("F3", cinv)

            Double.TryParse(txtAttenuationLevel.Text, NumberStyles.Any, ci, lclFreq)
            value = value & ", AttenuationLevel=" & CLng(lclFreq).ToString("F0", cinv)

            ' Active is stored as 1 or 0.
            If chkActive.Checked Then value = value & ", Active=1" Else value = value & ", Active=0"
            value = value & ", MaskName=@MaskName"
            Dim maskName As String = comboMaskList.Text

            ' Max with 0 makes an empty selection store mode 0.
            value = value & ", TraceMode=" & Math.Max(cmboTraceMode.SelectedIndex, 0)

            value = value & ", Direction=@Direction"
            Dim direction As String = Sam.RemoveText(txtSector.Text)

            Double.TryParse(txtFrequency.Text, NumberStyles.Any, ci, lclFreq)
            lclFreq = lclFreq * CLng(lblFrequencyUnits.Tag)
            value = value & ", Frequency=" & CLng(lclFreq).ToString("F0", cinv)
            ' Since CInt(True) is -1, negating it stores a checked box as 1 and an unchecked box
            ' as 0.
            value = value & ", Preamp=" & (-CInt(chkPreamp.Checked)).ToString

            value = value & ", FFT=" & (-CInt(chkFFT.Checked)).ToString

            value = value & ", Averaging=" & updnTraceCount.Value.ToString

            Dim lclInt As Integer
            ' Int32.TryParse sets lclInt to 0 on failure, so an unparsable entry stores 0. Reusing
            ' lclInt for ChannelDelay carries nothing over.
            Int32.TryParse(txtTracePoints.Text, lclInt)
            value = value & ", TracePoints=" & lclInt.ToString("F0", cinv)

            Int32.TryParse(txtChannelDelay.Text, lclInt)
            value = value & ", ChannelDelay=" & lclInt.ToString("F0", cinv)

            Dim lclSng As Single
            Single.TryParse(txtCableLoss.Text, NumberStyles.Any, ci, lclSng)
            value = value & ", PowerOffset=" & (lclSng).ToString("F1", cinv)

            ' The view settings are written only when trace data has been loaded.
            If Not IsNothing(SelectedChannelTraceData) Then
                value = value & ", ViewTop=" & SelectedChannelTraceData.ViewTopdBm.ToString("F2", cinv)
                value = value & ", ViewStep=" & SelectedChannelTraceData.ViewdBmPerDiv.ToString("F0", cinv)
            End If


            Dim dbconnection As New SQLiteConnection, dbCommand As New SQLiteCommand
            dbconnection.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If Sam.OpenDB(dbconnection) Then

                ' The row is chosen by the same station name and port number parameters that
                ' LoadChannelDetails uses.
                dbCommand = New SQLiteCommand("UPDATE Ports SET " & value & " WHERE BaseStationName=@BaseStationName AND PortNumber=@PortNumber", dbconnection)
                dbCommand.Parameters.AddWithValue("@MaskName", maskName)
                dbCommand.Parameters.AddWithValue("@Direction", direction)
                dbCommand.Parameters.AddWithValue("@BaseStationName", queryName)
                dbCommand.Parameters.AddWithValue("@PortNumber", queryNum)
                UpdateTable(dbCommand)

                dbconnection.Close()
            End If
            dbCommand.Dispose()
            dbconnection.Dispose()

        End If
    End Sub

    ''' <summary>
    ''' Marks txtFrequency yellow unless all three texts parse and the frequency lies within
    ''' start..stop inclusive once converted to Hz with each label's Tag.
    ''' </summary>
    Private Sub CheckFrequencyRange()
        Dim passChecked As Boolean = False
        Dim fstart As Double = 0
        Dim fstop As Double = 0
        Dim f As Double = 0

        If Double.TryParse(txtStartFreq.Text, NumberStyles.Any, ci, fstart) Then
            fstart = fstart * CLng(lblStartFrequencyUnits.Tag)
            If Double.TryParse(txtStopFreq.Text, NumberStyles.Any, ci, fstop) Then
                fstop = fstop * CLng(lblStopFrequencyUnits.Tag)
                If Double.TryParse(txtFrequency.Text, NumberStyles.Any, ci, f) Then
                    f = f * CLng(lblFrequencyUnits.Tag)
                    passChecked = (f >= fstart AndAlso f <= fstop)
                End If
            End If
        End If

        ' The passing colour is borrowed from lblPassRate so the box matches the surrounding
        ' panel.
        txtFrequency.BackColor = If(passChecked, lblPassRate.BackColor, Color.Yellow)

    End Sub

    ''' <summary>
    ''' A new setting has been selected for the channel trace scroll bar
    ''' </summary>
    Private Sub HScrollBarPreview_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBarPreview.Scroll

        ' Redraws the trace and the time chart selection first, then moves the spectrogram view
        ' and its marker.
        MovePreviewScrollBar(e.NewValue)

        ' The spectrogram is one pixel row per trace (its height is set to TraceCount), so the
        ' scroll value is also the row. The view centres on it, clamped to 0..Maximum. For
        ' example, value 300 with a panel height of 200 scrolls to 200.
        pnlSpectrogram.VerticalScroll.Value = Math.Min(Math.Max(e.NewValue - (pnlSpectrogram.Height \ 2), 0), pnlSpectrogram.VerticalScroll.Maximum)
        ' A new marker image is drawn each time: a white line at the trace row, a gray left edge
        ' and a white right edge.
        Dim bitmap As Bitmap = New Bitmap(pctrSpectrogramMarker.Width, pctrSpectrogramMarker.Height)
        Dim graph As Graphics = Graphics.FromImage(bitmap)
        Using whitePen As New Pen(Color.White), grayPen As New Pen(Color.Gray), edgePen As New Pen(Color.White, 1)
            graph.DrawLine(whitePen, 0, e.NewValue, pctrSpectrogramMarker.Width, e.NewValue)
            graph.DrawLine(grayPen, 0, 0, 0, bitmap.Height)
            graph.DrawLine(edgePen, bitmap.Width - 1, 0, bitmap.Width - 1, bitmap.Height)
        End Using
        ' The new image is assigned before the old one is disposed, so the control never holds a
        ' disposed image.
        Dim oldImage As Image = pctrSpectrogramMarker.BackgroundImage
        pctrSpectrogramMarker.BackgroundImage = bitmap
        If oldImage IsNot Nothing Then oldImage.Dispose()
        graph.Dispose()

    End Sub

    ''' <summary>
    ''' Does nothing when no traces are loaded. Otherwise, it maps the trace's time to a time chart
    ''' cell and redraws that chart.
    ''' </summary>
    Private Sub MovePreviewScrollBar(ByVal NewValue As Integer)
        If SelectedChannelTraceData.TraceCount > 0 Then

            DrawPreviewTrace(SelectedChannelTraceData, NewValue)

            ' Clearing first leaves at most one cell selected.
            ClearTimeChartSelection()
            Dim selectTime As DateTime = DateTime.Parse(SelectedChannelTraceData.Times(NewValue))
            ' The cell index is the whole seconds since TimeChartStartTime, integer-divided by the
            ' cell width. For example, 3600 s with 600 s cells gives cell 6.
            Dim indx As Integer = CInt(DateDiff(DateInterval.Second, TimeChartStartTime, selectTime) \ TimeCellWidthInSecs)

            If indx < TimeChart.Count AndAlso indx >= 0 Then
                TimeChart(indx).Selected = True
                ' Cells whose timestamp is not after 1 January 2010 show "..." instead of a time.
                If DateTime.Compare(TimeChart(indx).TimeStamp, DateSerial(2010, 1, 1)) > 0 Then
                    lblTraceTime.Text = TimeChart(indx).TimeStamp.ToString("F")
                Else
                    lblTraceTime.Text = "..."
                End If
            Else
                lblTraceTime.Text = "..."
            End If

            ' Redrawn after the selection changes so the chart shows the selected cell.
            pctrTimeChart.Image = Sam.RedrawTimeChart(TimeChartBlockSize, TimeChartRows, TimeChartBlocksPerRow, TimeChartColorScheme, Date.MinValue, Date.MinValue)

            UpdateTraceMarker()

        End If

    End Sub

    ''' <summary>
    ''' Resets the Selected flag on every time chart cell.
    ''' </summary>
    Private Sub ClearTimeChartSelection()
        For i As Integer = 0 To TimeChart.Length - 1
            TimeChart(i).Selected = False
        Next
    End Sub

    ''' <summary>
    ''' Renders the spectrogram of the given traces and sizes it to one row per trace. With no
    ''' traces, it only hides the spectrogram.
    ''' </summary>
    Private Sub DrawPreviewSpectrogram(ByVal TraceData As Sam.ChannelData)
        If Not IsNothing(TraceData) AndAlso TraceData.TraceCount > 0 Then
            pctrSpectrogram.Image = Sam.CreateChannelSpectrogram(TraceData)
            ' The height comes from the form field, which UpdateGraphs passes in as TraceData.
            pctrSpectrogram.Height = SelectedChannelTraceData.TraceCount
            pctrSpectrogram.Visible = True
            ' Docking is turned off because a docked control ignores the Height set above.
            pctrSpectrogram.Dock = DockStyle.None

            ResizePreview()
            ' The legend is regenerated at the legend box's current size after ResizePreview runs.
            pctrSpectrogramLegend.Image = HeatMapLegend(pctrSpectrogramLegend.Width, pctrSpectrogramLegend.Height)

            SetSpectrogramMenuChecks()
        Else
            pctrSpectrogram.Visible = False
        End If

    End Sub

End Class
