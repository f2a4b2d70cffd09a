' Takes one comma-separated spectrum sweep for one channel row of the list view and derives
' channel power, peak level and occupied bandwidth from it. It then tests the sweep against a
' single power limit or against mask segments, updates the marker, pass-count and pass-rate
' columns, and appends to the power-versus-time history. When the save trigger matches, it writes
' a delimited record to the save file, then updates the sweep counters and redraws the graph.
' DisplayResults may be called from any thread, because it first re-enters itself on the UI thread
' through Invoke. Row settings come from the row's subitems. State carried between sweeps lives in
' the PowerTag on the channel-power subitem, the ChannelDefinition in the row Tag, and form fields
' such as SweepCounts, boolChannelFailed and the segments filled by ParseMaskList.
Imports CMPMitarix
Imports System.Globalization
Imports System.IO.Ports
Imports System.IO

Partial Public Class frmChnlPowerMonitor
    Inherits System.Windows.Forms.Form

#Region " Methods "

    '***************************************************************************************
    Public Sub DisplayResults(ByVal strTrace As String, ByVal ChannelDef As ChannelDefinition, ByVal GPS As String, ByVal MinHoldTraceData() As Single, ByVal MaxHoldTraceData() As Single)
        '***************************************************************************************
        If InvokeRequired Then
            ' Controls may only be touched on the UI thread, so the same five arguments are packed
            ' into a SetTraceCallback delegate pointing back at this method.
            Dim d As New SetTraceCallback(AddressOf DisplayResults)
            ' Invoke blocks the calling thread until the UI-thread run of DisplayResults has
            ' finished, so sweeps are handled one at a time.
            Invoke(d, New Object() {strTrace, ChannelDef, GPS, MinHoldTraceData, MaxHoldTraceData})
        Else
            ' A sweep whose ListIndex is at or past the end of the list is dropped without
            ' touching any control.
            If ChannelDef.ListIndex < blvChannelList.Items.Count Then
                Dim strTraces() As String = strTrace.Split(",")
                ' Traces with fewer than ten fields are ignored, and then nothing in the row, the
                ' history or the save file changes.
                If strTraces.Length >= 10 Then
                    ' Paired with EndUpdate and ResumeLayout at the end, so the many subitem edits
                    ' below repaint the list once.
                    blvChannelList.SuspendLayout()
                    blvChannelList.BeginUpdate()
                    Dim dblStartFreq As Double
                    Dim dblStopFreq As Double
                    Dim sngRefLevel As Single
                    Dim intdBPerDiv As Integer

                    ' Span, reference level and dB per division come from the row text and are
                    ' parsed with ci. Instrument trace values below use cinv. A failed parse
                    ' leaves the variable at zero.
                    Double.TryParse(blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolStartFreq.DisplayIndex).Text, NumberStyles.Any, ci, dblStartFreq)
                    Double.TryParse(blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolStopFreq.DisplayIndex).Text, NumberStyles.Any, ci, dblStopFreq)
                    Single.TryParse(blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolRefLevel.DisplayIndex).Text, NumberStyles.Any, ci, sngRefLevel)
                    Single.TryParse(blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcoldBperDiv.DisplayIndex).Text, NumberStyles.Any, ci, intdBPerDiv)

                    ' Dividing by MHz puts the RBW on the same scale as the start and stop
                    ' columns, which are multiplied by MHz when stored further down.
                    Dim sngResBW As Single = CSng(GetFrequency(blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolRBW.DisplayIndex).Text) / MHz)

                    Dim sngData(strTraces.Length - 1) As Single
                    Dim sngTemp As Single
                    Dim dblAllPower As Double = 0
                    Dim dblPeakPower As Double = Double.MinValue

                    ' The final comma field is never parsed, so the last slot of sngData stays 0
                    ' and later bin loops stop at Length-2. A field that fails to parse counts as
                    ' -200 dBm, which adds almost nothing to the linear sum.
                    For i1 As Integer = 0 To strTraces.Length - 2
                        If Not Single.TryParse(strTraces(i1), NumberStyles.Any, cinv, sngTemp) Then sngTemp = -200
                        sngData(i1) = sngTemp
                        dblAllPower += 10 ^ (sngTemp / 10)
                        If sngTemp > dblPeakPower Then dblPeakPower = sngTemp
                    Next
                    ' Turns the raw sum of linear bin powers into channel power by scaling it by
                    ' the number of RBWs across the span over the number of points. Example: 500
                    ' fields, 499 bins at -50 dBm, span 10, RBW 0.1. Raw sum 4.99e-3, times 100
                    ' times 1.128/500 gives about 1.126e-3, which becomes about -29.49 dBm after
                    ' Log10.
                    dblAllPower *= (dblStopFreq - dblStartFreq) / sngResBW * (1.128 / sngData.Length) 'knowledge and justification for 1.128 constant is in OBW_Occupied_BW.doc(x)
                    'Get occupied bandwidth:
                    Dim sngLowBin As Single
                    Dim sngHighBin As Single
                    Dim dblPercentOBW As Double = 0.0
                    Dim i As Integer
                    ' Walks up from the low edge until the running linear sum reaches 1% of
                    ' dblAllPower as scaled above. If it never does, i ends at Length-1 when the
                    ' loop completes.
                    For i = 0 To sngData.Length - 2
                        dblPercentOBW += 10 ^ (sngData(i) / 10)
                        If dblPercentOBW >= 0.01 * dblAllPower Then Exit For
                    Next
                    ' i keeps its value after the For loop, so the exit bin becomes the lower edge
                    ' of the occupied bandwidth.
                    sngLowBin = i
                    dblPercentOBW = 0.0
                    ' Mirror walk from the top real bin down to bin 1. If the threshold is never
                    ' reached, i ends at 0.
                    For i = sngData.Length - 2 To 1 Step -1
                        dblPercentOBW += 10 ^ (sngData(i) / 10)
                        If dblPercentOBW >= 0.01 * dblAllPower Then Exit For
                    Next
                    sngHighBin = i
                    ' Bin spread as a fraction of the point count, times span, times MHz. Example:
                    ' low 100, high 400, 500 points, span 10 gives 300/500*10 = 6, times MHz.
                    Dim OBW As Double = MHz * (sngHighBin - sngLowBin) / sngData.Length * (dblStopFreq - dblStartFreq)
                    ' From here on, dblAllPower is in dBm. Both the limit tests and the log record
                    ' use this dBm value.
                    dblAllPower = 10 * Math.Log10(dblAllPower)
                    '************************************************
                    Dim intPassCount As Integer = 0
                    Dim sngPassCount As Single = 0
                    ' The stored rate is a percentage of the old count. Multiplying by count/100
                    ' recovers how many earlier sweeps passed. Example: count 20 at "75.0%" gives
                    ' 15 passes. The count then becomes 21 for this sweep.
                    Integer.TryParse(blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolPassCount.DisplayIndex).Text, intPassCount)
                    Single.TryParse(blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolPassRate.DisplayIndex).Text.Replace("%", ""), NumberStyles.Any, ci, sngPassCount)
                    sngPassCount = CSng(sngPassCount * (intPassCount / 100.0))
                    intPassCount += 1
                    blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolPassCount.DisplayIndex).Text = intPassCount.ToString("F0")

                    Dim boolFailed As Boolean = False

                    ' NoMask means no limit is set; Segmented means the mask list is tested
                    ' instead of a single power limit.
                    If ChannelDef.UpperLimit <> CMPSam.NoMask Then
                        ' Segmented mode checks each trace point against the mask. The loop
                        ' depends on SegmentCount and MaskSegments as they are left after
                        ' ParseMaskList for this channel's UpperMask.
                        If ChannelDef.UpperLimit = CMPSam.Segmented Then
                            ParseMaskList(ChannelDef.UpperMask)
                            Dim idx1 As Integer = 0
                            Dim idx2 As Integer = 0
                            For i2 As Integer = 0 To SegmentCount - 1
                                ' Maps segment frequencies to bin indices by their fraction of the
                                ' span. The implicit conversion to Integer rounds. Example: start
                                ' 100, stop 110, 500 points, segment 102 to 104 gives bins 100 to
                                ' 200.
                                idx1 = (MaskSegments(i2).StartFreq - dblStartFreq) / (dblStopFreq - dblStartFreq) * sngData.Length
                                idx2 = (MaskSegments(i2).StopFreq - dblStartFreq) / (dblStopFreq - dblStartFreq) * sngData.Length
                                ' Both ends are clamped into the trace, so a segment lying wholly
                                ' outside the sweep gives an empty range and tests no
                                ' points.
                                For y As Integer = Math.Max(0, idx1) To Math.Min(sngData.Length - 2, idx2)
                                    ' A single bin above the segment level fails the channel, and
                                    ' both loops stop at the first failure.
                                    If sngData(y) > MaskSegments(i2).Level Then boolFailed = True
                                    If boolFailed Then Exit For
                                Next
                                If boolFailed Then Exit For
                            Next
                        Else
                            ' Non-segmented limits compare the total channel power in dBm, not
                            ' single bins.
                            If dblAllPower > ChannelDef.UpperLimit Then boolFailed = True
                        End If
                    End If

                    ' The lower limit is only evaluated when the upper test passed, so at most one
                    ' failure reason is looked for.
                    If Not boolFailed Then
                        If ChannelDef.LowerLimit <> CMPSam.NoMask Then
                            If ChannelDef.LowerLimit = CMPSam.Segmented Then
                                ' ParseMaskList is called again with LowerMask, so the segments
                                ' used here replace those from the upper test.
                                ParseMaskList(ChannelDef.LowerMask)
                                Dim idx1 As Integer = 0
                                Dim idx2 As Integer = 0
                                For i2 As Integer = 0 To SegmentCount - 1
                                    idx1 = (MaskSegments(i2).StartFreq - dblStartFreq) / (dblStopFreq - dblStartFreq) * sngData.Length
                                    idx2 = (MaskSegments(i2).StopFreq - dblStartFreq) / (dblStopFreq - dblStartFreq) * sngData.Length
                                    For y As Integer = Math.Max(0, idx1) To Math.Min(sngData.Length - 2, idx2)
                                        If sngData(y) < MaskSegments(i2).Level Then boolFailed = True
                                        If boolFailed Then Exit For
                                    Next
                                    If boolFailed Then Exit For
                                Next
                            Else
                                ' Fails when total channel power is below the numeric lower limit.
                                If dblAllPower < ChannelDef.LowerLimit Then boolFailed = True
                            End If
                        End If
                    End If
                    ' TryParse writes the marker frequency straight into ChannelDef.Marker1, which
                    ' is later stored in the row Tag. An empty or unparseable marker column clears
                    ' both power columns.
                    If Single.TryParse(blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolMarker1Freq.DisplayIndex).Text, NumberStyles.Any, ci, ChannelDef.Marker1) Then
                        Dim idx As Integer = (ChannelDef.Marker1 - dblStartFreq) / (dblStopFreq - dblStartFreq) * sngData.Length
                        ' Same span-fraction mapping as the mask. A marker outside the sweep shows
                        ' "Out of range" in both marker columns instead of reading beyond sngData.
                        If idx >= 0 AndAlso idx < sngData.Length Then
                            blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolMarker1Power.DisplayIndex).Text = sngData(idx).ToString("F2", ci) & " dBm"
                            If Single.TryParse(blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolDeltaMarker1Freq.DisplayIndex).Text, NumberStyles.Any, ci, ChannelDef.DeltaMarker1) Then
                                ' The delta marker is an offset from Marker1. Its column shows the
                                ' level difference in dB between the two bins. If the delta
                                ' frequency does not parse, that column is left as it was.
                                Dim idxDelta As Integer = (ChannelDef.Marker1 + ChannelDef.DeltaMarker1 - dblStartFreq) / (dblStopFreq - dblStartFreq) * sngData.Length
                                If idxDelta >= 0 AndAlso idxDelta < sngData.Length Then
                                    blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolDeltaMarker1Power.DisplayIndex).Text = (sngData(idxDelta) - sngData(idx)).ToString("F2") & " dB"
                                Else
                                    blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolDeltaMarker1Power.DisplayIndex).Text = "Out of range"
                                End If
                            End If
                        Else
                            blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolMarker1Power.DisplayIndex).Text = "Out of range"
                            blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolDeltaMarker1Power.DisplayIndex).Text = "Out of range"
                        End If
                    Else
                        blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolMarker1Power.DisplayIndex).Text = ""
                        blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolDeltaMarker1Power.DisplayIndex).Text = ""
                    End If

                    ' Marker 2 follows exactly the same rules as marker 1, using its own columns
                    ' and ChannelDef fields.
                    If Single.TryParse(blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolMarker2Freq.DisplayIndex).Text, NumberStyles.Any, ci, ChannelDef.Marker2) Then
                        Dim idx As Integer = (ChannelDef.Marker2 - dblStartFreq) / (dblStopFreq - dblStartFreq) * sngData.Length
                        If idx >= 0 AndAlso idx < sngData.Length Then
                            blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolMarker2Power.DisplayIndex).Text = sngData(idx).ToString("F2", ci) & " dBm"
                            If Single.TryParse(blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolDeltaMarker2Freq.DisplayIndex).Text, NumberStyles.Any, ci, ChannelDef.DeltaMarker2) Then
                                Dim idxDelta As Integer = (ChannelDef.Marker2 + ChannelDef.DeltaMarker2 - dblStartFreq) / (dblStopFreq - dblStartFreq) * sngData.Length
                                If idxDelta >= 0 AndAlso idxDelta < sngData.Length Then
                                    blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolDeltaMarker2Power.DisplayIndex).Text = (sngData(idxDelta) - sngData(idx)).ToString("F2") & " dB"
                                Else
                                    blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolDeltaMarker2Power.DisplayIndex).Text = "Out of range"
                                End If
                            End If
                        Else
                            blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolMarker2Power.DisplayIndex).Text = "Out of range"
                            blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolDeltaMarker2Power.DisplayIndex).Text = "Out of range"
                        End If
                    Else
                        blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolMarker2Power.DisplayIndex).Text = ""
                        blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolDeltaMarker2Power.DisplayIndex).Text = ""
                    End If
                    ' boolChannelFailed only ever gains failures here, so one failing sweep on any
                    ' channel keeps it True until other code clears it.
                    boolChannelFailed = boolChannelFailed Or boolFailed
                    If Not boolFailed Then sngPassCount += 1
                    ' Example continued: a pass makes 16 passes out of 21, and that ratio goes to
                    ' caPercent for display.
                    blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolPassRate.DisplayIndex).Text = caPercent(sngPassCount / intPassCount, 1)

                    ' The PowerTag holds this channel's power-versus-time history. It is stored
                    ' back into the same Tag once every update below is made.
                    Dim pt As PowerTag = blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolChannelPower.DisplayIndex).Tag
                    pt.LastValue = CSng(dblAllPower)
                    pt.Failed = boolFailed
                    ' Once the buffer is full, every entry shifts left by one, dropping the
                    ' oldest. hscrollPvT.Tag then takes the timestamp of the new oldest sample,
                    ' and the new sample lands in the last slot.
                    If pt.Head >= MaxRSSiCount Then
                        Array.Copy(pt.Value, 1, pt.Value, 0, MaxRSSiCount - 1)
                        hscrollPvT.Tag = pt.Value(0).TimeStamp
                    End If

                    ' Average mode records total channel power. Any other mode records the peak
                    ' bin level. Both also extend the running MaxPower and MinPower.
                    If iRSSIValue = RSSIValue.Average Then
                        If Not IsNothing(pt.Value) Then
                            pt.Value(Math.Min(MaxRSSiCount - 1, pt.Head)).Power = CSng(dblAllPower)
                            pt.Value(Math.Min(MaxRSSiCount - 1, pt.Head)).TimeStamp = Now.Ticks
                        End If
                        ' Head stops at MaxRSSiCount. After that, the index clamp keeps writing to
                        ' the last slot while the shift above makes room.
                        If pt.Head < MaxRSSiCount Then pt.Head += 1
                        If dblAllPower > pt.MaxPower Then pt.MaxPower = CSng(dblAllPower)
                        If dblAllPower < pt.MinPower Then pt.MinPower = CSng(dblAllPower)
                    Else
                        If Not IsNothing(pt.Value) Then
                            pt.Value(Math.Min(MaxRSSiCount - 1, pt.Head)).Power = CSng(dblPeakPower)
                            pt.Value(Math.Min(MaxRSSiCount - 1, pt.Head)).TimeStamp = Now.Ticks
                        End If
                        If pt.Head < MaxRSSiCount Then pt.Head += 1
                        If dblPeakPower > pt.MaxPower Then pt.MaxPower = CSng(dblPeakPower)
                        If dblPeakPower < pt.MinPower Then pt.MinPower = CSng(dblPeakPower)
                    End If
                    If AutoSaveRSSI Then
                        pt.AutoSaveCount += 1 ' increments every sweep
                        ' The first channel to reach MaxRSSiCount sweeps triggers one save of all
                        ' channels and resets every channel's counter. Channels with no PowerTag
                        ' are skipped.
                        If pt.AutoSaveCount >= MaxRSSiCount Then
                            'Save all channel data, reset counts for every channel
                            For idx As Integer = 0 To blvChannelList.Items.Count - 1
                                If Not IsNothing(blvChannelList.Items(idx).SubItems(bcolChannelPower.DisplayIndex).Tag) Then
                                    Dim ptx As PowerTag = blvChannelList.Items(idx).SubItems(bcolChannelPower.DisplayIndex).Tag
                                    ptx.AutoSaveCount = 0
                                    blvChannelList.Items(idx).SubItems(bcolChannelPower.DisplayIndex).Tag = ptx
                                End If
                            Next
                            saveRSSI2file()
                            ' pt is written back to this row's Tag below, so resetting it here
                            ' keeps that stored count at zero whether the loop above changed the
                            ' same tag or a copy.
                            pt.AutoSaveCount = 0 'Note that this is already done in the above For loop, but done here also as organizationally this seems proper.
                        End If
                    End If
                    blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolChannelPower.DisplayIndex).Tag = pt
                    bttnScrollMax.Tag = Now.Ticks ' this tells the user (X button) that there is new data
                    ' AllResults logs every sweep. FailsOnly logs only failing sweeps. Any other
                    ' trigger writes nothing.
                    If Trigger = SaveTrigger.AllResults OrElse (boolFailed AndAlso Trigger = SaveTrigger.FailsOnly) Then
                        ' The file is chosen and started with its header on the first record to be
                        ' saved, and again when the chosen file does not exist yet (a new folder or
                        ' New File picks a name without creating it).
                        If Save2Filename.Length = 0 OrElse Not File.Exists(Save2Filename) Then SetSaveFilename(True)
                        Dim strPassFail() As String = {"Pass", "Fail"}
                        ' Record order: description, hostname, antenna, time, power, Pass/Fail,
                        ' GPS, OBW, start, stop, then the optional ref level and trace. Delimiters
                        ' inside the description become spaces so the column count holds.
                        Dim strDelimitedLine As String = blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolDescription.DisplayIndex).Text.Replace(Delimiter, " ") & Delimiter
                        strDelimitedLine &= blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolHostname.DisplayIndex).Text & Delimiter
                        strDelimitedLine &= blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolAntenna.DisplayIndex).Text & Delimiter
                        strDelimitedLine &= Now.ToString("yyyy'-'MM'-'dd HH':'mm':'ss.ff") & Delimiter
                        strDelimitedLine &= dblAllPower.ToString("F2", cinv) & Delimiter
                        ' CInt(True) is -1 in Visual Basic, so negating it selects "Fail" at index
                        ' 1 and False selects "Pass" at index 0.
                        strDelimitedLine &= strPassFail(-CInt(boolFailed))
                        GPS = GPS.Replace(",", Delimiter)
                        ' GPS without a delimiter, including an empty string, gets one appended,
                        ' so it always fills at least two columns.
                        If GPS.IndexOf(Delimiter) = -1 Then GPS &= Delimiter
                        strDelimitedLine &= Delimiter & GPS
                        strDelimitedLine &= Delimiter & OBW.ToString("F2", cinv)
                        strDelimitedLine &= Delimiter & dblStartFreq.ToString("F6", cinv) & Delimiter & dblStopFreq.ToString("F6", cinv)
                        If BoolSaveTraces Then
                            Dim strs() As String = strTrace.Split(",")
                            ' With more than ten fields and a last field lacking a decimal point,
                            ' that last field is replaced by the second-to-last value. Example:
                            ' "...,-70.95,0" ends "...,-70.95,-70.95". The altered strTrace is
                            ' also the one stored and drawn below.
                            If strs.Length > 10 AndAlso strs(strs.Length - 1).Contains(".") = False Then
                                strTrace = strTrace.Substring(0, strTrace.LastIndexOf(",") + 1) & strs(strs.Length - 2)
                            End If
                            strDelimitedLine &= Delimiter & sngRefLevel.ToString("F2", cinv) & Delimiter & strTrace.Replace(",", Delimiter)
                        End If
                        ' Stray CR or LF characters from the instrument string are removed, so
                        ' each sweep appends exactly one line.
                        strDelimitedLine = strDelimitedLine.Replace(vbCr, "").Replace(vbLf, "") & vbCrLf
                        File.AppendAllText(Save2Filename, strDelimitedLine)
                    End If
                    '************************************************
                    ' SweepCounts is indexed by list position, one entry per channel.
                    SweepCounts(ChannelDef.ListIndex) += 1
                    ' Min and max sweep counts across all channels show how far the slowest and
                    ' fastest channels have progressed.
                    Dim MaxCount As Integer = SweepCounts(0)
                    Dim MinCount As Integer = SweepCounts(0)
                    For i = 1 To SweepCounts.Length - 1
                        If SweepCounts(i) > MaxCount Then MaxCount = SweepCounts(i)
                        If SweepCounts(i) < MinCount Then MinCount = SweepCounts(i)
                    Next
                    lblMinCount.Text = MinCount.ToString("F0", ci)
                    lblMaxCount.Text = MaxCount.ToString("F0", ci)
                    ' MinCount rises only when the slowest channel finishes another sweep, so
                    ' lblSweepSecs shows the time for a full pass over every channel. Example:
                    ' counts {5,5,4} become {5,5,5}, and MinCount moves from 4 to 5.
                    If MinCount > MinSweepCounts Then
                        MinSweepCounts = MinCount
                        lblSweepSecs.Text = ((TotalElapsed.ElapsedMilliseconds - LastSweepSecs) / 1000.0).ToString("F2", ci) & " s."
                        LastSweepSecs = TotalElapsed.ElapsedMilliseconds
                    End If
                    lblRunTime.Text = TotalElapsed.Elapsed.ToString("dd\.hh\:mm\:ss")
                    '************************************************
                    ChannelDef.StartFreq = dblStartFreq * MHz
                    ChannelDef.StopFreq = dblStopFreq * MHz
                    ChannelDef.strTrace = strTrace
                    ChannelDef.MinHoldTraceData = MinHoldTraceData
                    ChannelDef.MaxHoldTraceData = MaxHoldTraceData
                    ChannelDef.RefLevel = sngRefLevel
                    ChannelDef.dBPerDiv = intdBPerDiv
                    ChannelDef.ChnlPower = CSng(dblAllPower)
                    ChannelDef.OBW = CSng(OBW)
                    blvChannelList.Items(ChannelDef.ListIndex).Tag = ChannelDef
                    ' In sweep or RSSI view, the list is hidden and the graph is painted directly
                    ' on the form. boolDrawPvT picks the power-versus-time plot over the spectrum
                    ' trace.
                    If radioShowSweep.Checked OrElse radioShowRSSI.Checked Then
                        blvChannelList.Visible = False
                        Dim strDescription As String = blvChannelList.Items(ChannelDef.ListIndex).SubItems(bcolDescription.DisplayIndex).Text
                        Using g As Graphics = CreateGraphics()
                            If boolDrawPvT Then
                                DrawPvT(g, ChannelDef.ListIndex, sngRefLevel, intdBPerDiv, strDescription, ChannelDef.UpperLimit.ToString, ChannelDef.LowerLimit.ToString, ImageDestination.Normal)
                            Else
                                DrawTrace(g, strTrace, dblStartFreq * MHz, dblStopFreq * MHz, sngRefLevel, CSng(dblAllPower), CSng(OBW), ChannelDef.ListIndex, strDescription, ChannelDef.UpperMask, ChannelDef.LowerMask, boolFailed, intdBPerDiv,
                                          -1, -1, False, False, MinHoldTraceData, MaxHoldTraceData)
                            End If
                        End Using
                        If boolShowExploded AndAlso pt.Selected Then
                            Dim pctrExplode As PictureBox = pctrExplodeImage1
                            ' The exploded view only draws when one of the three picture boxes has
                            ' a Tag equal to this ListIndex. Otherwise the checks fall through to
                            ' the third box, and its Tag mismatch skips drawing.
                            If ChannelDef.ListIndex <> CInt(pctrExplode.Tag) Then pctrExplode = pctrExplodeImage2
                            If ChannelDef.ListIndex <> CInt(pctrExplode.Tag) Then pctrExplode = pctrExplodeImage3
                            If ChannelDef.ListIndex = CInt(pctrExplode.Tag) Then
                                Using g As Graphics = pctrExplode.CreateGraphics()
                                    If boolDrawPvT Then
                                        DrawPvT(g, ChannelDef.ListIndex, sngRefLevel, intdBPerDiv, strDescription, ChannelDef.UpperLimit.ToString, ChannelDef.LowerLimit.ToString, ImageDestination.Expanded)
                                    Else
                                        DrawTrace(g, strTrace, dblStartFreq * MHz, dblStopFreq * MHz, sngRefLevel, CSng(dblAllPower), CSng(OBW), ChannelDef.ListIndex, strDescription, ChannelDef.UpperMask, ChannelDef.LowerMask, boolFailed,
                                                  intdBPerDiv, -1, -1, True, False, MinHoldTraceData, MaxHoldTraceData)
                                    End If
                                End Using
                                ' The graph size from this draw is kept as the exploded-view size.
                                ExplodedHeight = GraphHeight
                                ExplodedWidth = GraphWidth
                            End If
                        End If
                    ElseIf blvChannelList.Visible = False Then
                        ' Leaving a graph view shows the list again on the next sweep.
                        blvChannelList.Visible = True
                    Else
                        ' In list view, pending window messages are processed so the UI stays
                        ' responsive between sweeps.
                        Application.DoEvents()
                    End If
                    blvChannelList.EndUpdate()
                    blvChannelList.ResumeLayout()
                End If
            End If
        End If
    End Sub

#End Region

End Class
