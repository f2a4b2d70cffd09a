Option Compare Text
Imports System.Drawing
Imports System.IO
Imports Sam
Imports System.Globalization
''' <summary>
''' Vision Live Trace Viewer.
''' </summary>
''' <remarks></remarks>
Public Class frmLiveTraces

    'user settable options for the live trace viewer
    ''' <summary>
    ''' The URL (location) of the monitor for live trace monitoiring.
    ''' </summary>
    ''' <remarks>Assigned at initialization.</remarks>
    Friend URL As String
    ''' <summary>
    ''' The channel or input to the monitor being viewed.
    ''' </summary>
    ''' <remarks>Assigned at initialization.</remarks>
    Friend Channel As Integer
    ''' <summary>
    ''' The mask structure used for mask peak checking and trace display.
    ''' </summary>
    ''' <remarks>Assigned at initialization.</remarks>
    Friend Mask As MaskDefinition

    'private variables used to track sweep results and control
    Private DoLoop As Boolean = True
    ''' <summary>
    ''' Starts as an unstarted thread, so IsAlive is False for the Closing wait and the Continuous
    ''' toggle before any loop has run. StartSweeping replaces it for each run.
    ''' </summary>
    Private thrd As New Threading.Thread(AddressOf SweepLoop)
    Friend TraceInfo As LiveData
    Private TraceData() As String
    Private dBDown As Single = 3
    Private SweepCount As Integer = 0
    Private SweepTimer As New Stopwatch
    Private SweepTimeStart As DateTime

    'private variables used to manage trace display options
    Private boolMovingXmitterLine As Boolean = False
    Private boolShowXmitters As Boolean = False
    Private XMitterLineY As Integer = 0
    Private boolViolationsOnly As Boolean = False
    Friend CanShowViolations As Boolean = True
    Private boolShowMinHoldTrace As Boolean = False
    Private boolShowAverageTrace As Boolean = False
    Private boolShowMaxHoldTrace As Boolean = False
    Private MinHoldTraceData(-1) As Single
    Private MaxHoldTraceData(-1) As Single
    Private AverageTraceData(-1) As Single
    Private AverageCount As Integer = 0
    Private ReadOnly TraceMathLock As New Object
    Private WithEvents XMittDetails As New frmXmitterDetails


    'private variables use to control form location/size/position.
    Private MouseMovement As MouseMovements = modMonitor.MouseMovements.None
    Private FormLocation As Rectangle = Me.Bounds
    Private MouseDwnScreen As New Point(0, 0)

    ''' <summary>
    ''' Begin trace collection.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub StartSweeping()

        ' Only instruments whose identification contains this text are sent the input route for
        ' Channel.
        If SendSCPI("*IDN?" & vbCrLf, URL, 5000).Contains("MS2710") Then SendSCPI("ROUTe:INPut:CLOSe " & Channel.ToString("F0"), URL, 5000)

        Dim strGPS As String = SendSCPI("FETCh:GPS?" & vbCrLf, URL, 5000)
        If strGPS.Length > 0 Then
            Dim strData As String() = strGPS.Split(",")
            Dim lat As Double, lon As Double
            ' Fields 2 and 3 of the GPS reply are read as latitude and longitude. With fewer
            ' fields, or a failed parse, the transmitter form's position is left unchanged.
            If strData.Length > 3 AndAlso Double.TryParse(strData(2), NumberStyles.Any, Sam.cinv, lat) AndAlso Double.TryParse(strData(3), NumberStyles.Any, Sam.cinv, lon) Then
                XMittDetails.SetMonitorPosition(lat, lon)
            End If
        End If

        ' StartSweeping is reached only with the box checked, so this starts the loop thread.
        DoLoop = chkContinuous.Checked
        If DoLoop Then
            DoLoop = True
            thrd = New Threading.Thread(AddressOf SweepLoop)
            thrd.Start()
        End If
        lblBusy.Visible = False

    End Sub

    ''' <summary>
    ''' Continuously obtain traces.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SweepLoop()
        SweepTimer.Restart()
        SweepTimeStart = Now
        ' Waits until GetRSMAvailable returns True, or until DoLoop is cleared. While waiting, the
        ' BUSY label is shown.
        Do
            System.Windows.Forms.Application.DoEvents()
            If GetRSMAvailable(URL) Then
                UpdateBusy(False)
                Exit Do
            Else
                UpdateBusy(True)
            End If
        Loop While DoLoop

        ' Claims the monitor and sweeps only if the run was not cancelled during the wait. The
        ' busy status set here is cleared once the loop exits.
        If DoLoop Then
            SetRSMBusyStatus({URL})
            Do While DoLoop
                SweepTrace()
                System.Windows.Forms.Application.DoEvents()
            Loop
            ClearRSMBusyStatus(URL)
        End If
        SweepTimer.Stop()

    End Sub

    ''' <summary>
    ''' Obtain a single trace.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SweepTrace()
        Dim strTrace As String = SendSCPI("DEB:SET:UNIT?" & TraceInfo.strSweep, URL, 2000)
        ClearTraceLength(strTrace)
        TraceData = strTrace.Split(",")
        ' Responses with 11 or more comma-separated fields are treated as a trace. Shorter ones
        ' are checked only for the SCPI error text.
        If TraceData.Length > 10 Then
            If TraceData(0).StartsWith("#") Then
                Dim DigitLen As Integer = 1
                ' A leading "#" header is a digit giving the count of length digits that follow.
                ' Those digits are stripped. Example: "#3123-45.6" with DigitLen = 3 becomes
                ' Substring(5) = "-45.6".
                Integer.TryParse(TraceData(0).Substring(1, 1), DigitLen)
                If DigitLen + 2 <= TraceData(0).Length Then
                    TraceData(0) = TraceData(0).Substring(DigitLen + 2)
                Else
                    ' When the header cannot be stripped, the first value is replaced by the
                    ' second.
                    TraceData(0) = TraceData(1)
                End If
            End If

            SyncLock TraceMathLock
            If boolShowMinHoldTrace OrElse boolShowMaxHoldTrace OrElse boolShowAverageTrace Then
                Dim dataPt As Single = 0.0
                If boolShowMinHoldTrace Then
                    ' The hold and average arrays only grow. Starting at length 0, or length 1
                    ' after a reset, they are reallocated zero-filled on the next sweep that is
                    ' longer.
                    If IsNothing(MinHoldTraceData) OrElse MinHoldTraceData.Count < TraceData.Count Then
                        ReDim MinHoldTraceData(0 To TraceData.Count - 1)
                    End If
                End If

                If boolShowMaxHoldTrace Then
                    If IsNothing(MaxHoldTraceData) OrElse MaxHoldTraceData.Count < TraceData.Count Then
                        ReDim MaxHoldTraceData(0 To TraceData.Count - 1)
                    End If
                End If

                If boolShowAverageTrace Then
                    If IsNothing(AverageTraceData) OrElse AverageTraceData.Count < TraceData.Count Then
                        ReDim AverageTraceData(0 To TraceData.Count - 1)
                    End If
                End If

                For i As Integer = 0 To TraceData.Length - 1
                    If Single.TryParse(TraceData(i), NumberStyles.Any, ci, dataPt) Then

                        If boolShowMaxHoldTrace Then
                            ' The array is zero-filled, so a 0 entry counts as unset and is
                            ' replaced by the first reading.
                            If dataPt > MaxHoldTraceData(i) OrElse MaxHoldTraceData(i) = 0 Then
                                MaxHoldTraceData(i) = dataPt
                            End If
                        End If

                        ' Min hold starts at 0, so only readings below 0 replace an entry.
                        If boolShowMinHoldTrace AndAlso dataPt < MinHoldTraceData(i) Then
                            MinHoldTraceData(i) = dataPt
                        End If

                        If boolShowAverageTrace Then
                            ' Running mean over AverageCount earlier sweeps. Example: count 3,
                            ' mean -50, new -46 gives (3 × -50 - 46) / 4 = -49.
                            AverageTraceData(i) = (AverageCount * AverageTraceData(i) + dataPt) / (AverageCount + 1)
                        End If
                    End If
                Next

                ' Incremented once per sweep after the loop, so every point shares the same
                ' weight.
                If boolShowAverageTrace Then AverageCount += 1
            End If
            End SyncLock
            pnlTrace.Invoke(New MethodInvoker(Sub() pnlTrace.BackgroundImage = DrawTrace(TraceData, TraceInfo.StartFreq, TraceInfo.StopFreq, TraceInfo.RefLevel, pnlTrace.Width, pnlTrace.Height, 80, 4, Mask, , , , , , , , XMitterLineY, , , , MinHoldTraceData, MaxHoldTraceData, AverageTraceData)))
            ' Must run before ProcessTraceData and UpdateOccupancyList, which both divide by
            ' SweepCount. After this increment it is at least 1.
            SweepCount += 1
            ProcessTraceData(TraceData)
            UpdateOccupancyList()
            UpdateLabels()

        ElseIf TraceData(0) = Sam.SCPIError Then
            'check for and Draw Error message
            pnlTrace.Invoke(New MethodInvoker(Sub()
                                                  Dim btmp As Bitmap = If(IsNothing(pnlTrace.BackgroundImage), New Bitmap(Math.Max(pnlTrace.Width, 1), Math.Max(pnlTrace.Height, 1)), New Bitmap(pnlTrace.BackgroundImage))
                                                  Dim g As Graphics = Graphics.FromImage(btmp)
                                                  g.DrawString(Sam.SCPIError, Font, Brushes.Red, 20, 20)
                                                  g.Dispose()
                                                  pnlTrace.BackgroundImage = btmp
                                              End Sub))
        End If
    End Sub

    ''' <summary>
    ''' Search for peaks in the trace and compute peak amplitude and channel power.
    ''' </summary>
    ''' <param name="Trace">String array of trace data in dBm units.</param>
    ''' <remarks></remarks>
    Private Sub ProcessTraceData(ByVal Trace() As String)
        Dim dataList(0 To Trace.Length - 1) As Single

        For n As Integer = 0 To Trace.Length - 1
            ' A value that fails to parse becomes 0 in dataList, because TryParse writes 0 on
            ' failure. Callers pass more than 10 values, so dataList(0) below exists.
            Single.TryParse(Trace(n), NumberStyles.Any, ci, dataList(n))
        Next

        Dim RefLevel As Single = dataList(0)
        Dim Peak As Single = dataList(0)
        Dim ActualPeak As Single = dataList(0)
        Dim PeakIndex As Integer = 0
        Dim LeftIndex As Integer = 0
        Dim RightIndex As Integer = 0
        ' The search state is: RefLevel is the current floor, ActualPeak is the highest point
        ' since that floor, Peak is the lowest point after it, and LeftIndex/PeakIndex/RightIndex
        ' mark the edges. Only one branch of the If/ElseIf chain applies per point, and a new high
        ' takes precedence.
        Dim PointLevel As Single = -999
        For n As Integer = 1 To dataList.Length - 1
            'step through the trace data array looking for peaks

            PointLevel = dataList(n)

            If PointLevel > ActualPeak Then
                'this point is higher than the highest value found thus far
                ActualPeak = PointLevel
                Peak = PointLevel
                PeakIndex = n
            ElseIf PointLevel < RefLevel AndAlso ActualPeak <= (RefLevel + dBDown) Then
                'this point is lower than threshold.  Consider this a new reference level
                RefLevel = PointLevel
                Peak = PointLevel
                ' The highest point is counted from the new floor, so a peak lower than an earlier
                ' one is still found.
                ActualPeak = PointLevel
                LeftIndex = n
            ElseIf PointLevel < Peak AndAlso ActualPeak >= (RefLevel + dBDown) AndAlso PeakIndex > LeftIndex Then
                'this point is lower than the highest value found thus far
                Peak = PointLevel
                RightIndex = n
            End If

            ' A peak is reported only when the highest point has risen at least dBDown above the
            ' floor and the trace has since fallen at least dBDown below it, after the peak.
            ' Example with dBDown 3 and data -90, -80, -70, -80: the floor is -90, the peak is -70
            ' at index 2, and -80 at index 3 sets RightIndex 3. The check -70 > -80 + 3 holds, so
            ' a peak is declared.
            If (ActualPeak >= RefLevel + dBDown) AndAlso ActualPeak > (Peak + dBDown) AndAlso PeakIndex > LeftIndex AndAlso RightIndex > PeakIndex Then
                'a peak is indicated since:
                '   the peak reaches our threshold
                '   the peak is bigger than current value by at least the peak detect threshold
                '   right edge of peak is not before the peak
                '   a right edge has been found
                '   
                'First we need to backup to find where the left edge of the peak crosses the threshold
                LeftIndex = PeakIndex - 1
                ' Walks left from the peak until a point lies more than dBDown below it. In the
                ' example above the walk stops at index 1 (-80 < -73). If no point qualifies,
                ' LeftIndex ends at 0.
                Do While LeftIndex >= 1
                    If dataList(LeftIndex) < ActualPeak - dBDown Then Exit Do
                    LeftIndex -= 1
                Loop

                Dim violation As Boolean = False

                If boolViolationsOnly AndAlso Not IsNothing(Mask) Then
                    Dim st As Single = TraceInfo.StartFreq / MHz
                    Dim sp As Single = TraceInfo.StopFreq / MHz

                    Select Case Mask.MaskType
                        Case MaskTypes.Segmented
                            If Mask.SegCount > 0 Then
                                'check to see if current signal is violating the mask
                                Dim l As Integer
                                Dim h As Integer
                                For seg As Integer = 0 To Mask.SegCount - 1
                                    With Mask.Segments(seg)
                                        If Not Mask.Segments(seg).Status Then
                                            'if status is false then segment is checked and enabled
                                            l = CInt((.Freq1 - st) / (sp - st) * (dataList.Length - 1))
                                            h = CInt((.Freq2 - st) / (sp - st) * (dataList.Length - 1))
                                            If l < h AndAlso LeftIndex < RightIndex AndAlso LeftIndex < h AndAlso RightIndex > l Then
                                                'there is overlap with this segment
                                                For s As Integer = Math.Max(l, LeftIndex) To Math.Min(h, RightIndex)
                                                    ' Lower segments flag points below the amplitude.
                                                    ' Other segments flag points above it.
                                                    If (dataList(s) > .Amplitude) AndAlso Not .Lower Then
                                                        violation = True
                                                        Exit For
                                                    ElseIf (dataList(s) < .Amplitude) AndAlso .Lower Then
                                                        violation = True
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End With
                                Next
                            End If
                        Case MaskTypes.TraceMask
                            ' Requires a nonzero start, a non-empty mask and an increasing mask
                            ' range. This also keeps the division below nonzero.
                            If st > 0 AndAlso Mask.TraceMask.Length > 0 AndAlso Mask.StopFreq > Mask.StartFreq Then
                                Dim msk As String() = Mask.TraceMask.Split(",")
                                Dim mskLevel As Single
                                Dim mskIndex As Integer = 0
                                For pt As Integer = LeftIndex To RightIndex
                                    ' Converts point pt to MHz, then to a position across the mask
                                    ' array between Mask.StartFreq and Mask.StopFreq. The mask
                                    ' bounds must share the MHz units of st. Indexes outside the
                                    ' mask are skipped.
                                    mskIndex = CInt((((st + (sp - st) * pt / (dataList.Length - 1)) - Mask.StartFreq) * (msk.Length - 1) / (Mask.StopFreq - Mask.StartFreq)))
                                    If mskIndex >= 0 AndAlso mskIndex < msk.Length AndAlso Single.TryParse(FixDotCharacter(msk(mskIndex)), NumberStyles.Any, ci, mskLevel) Then
                                        If dataList(pt) > mskLevel Then
                                            violation = True
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                    End Select

                End If

                ' In violations-only mode, signals that pass the mask are neither measured nor
                ' listed.
                If Not boolViolationsOnly OrElse violation Then
                    'assume all of the trace is noise - start with 0 watts
                    Dim ptot As Double = 0
                    'integrate the power from the left to right edge of the peak
                    For p As Integer = LeftIndex To RightIndex
                        ' Converts each dBm point to milliwatts before summing, so the powers add
                        ' linearly. The result is converted back to dBm below.
                        ptot += (10 ^ (dataList(p) / 10))
                    Next
                    'scale val to span in Hz
                    ptot *= ((TraceInfo.StopFreq - TraceInfo.StartFreq) / (TraceInfo.RBW) * (1.128 / dataList.Length))
                    'convert back to dBm
                    ptot = 10 * Math.Log10(ptot)

                    ' The centre is the midpoint of the edges, scaled by the span over the point
                    ' count. Example: 100 to 200 MHz, 500 points, edges 100 and 150 give 100 MHz +
                    ' 100 MHz × 250 / 1000 = 125 MHz.
                    Dim Peakstr As String = FormatFrequency(TraceInfo.StartFreq + ((TraceInfo.StopFreq - TraceInfo.StartFreq) * (RightIndex + LeftIndex) / (2 * dataList.Length)))
                    ' With the same example, the width is 100 MHz × 50 / 500 = 10 MHz.
                    Peakstr &= vbTab & FormatFrequency((TraceInfo.StopFreq - TraceInfo.StartFreq) * (RightIndex - LeftIndex) / (dataList.Length))    'Bandwidth
                    ' A new signal has been seen once, so its occupancy is 1/SweepCount.
                    ' UpdateSignalList recomputes it when the signal matches an existing row.
                    Peakstr &= vbTab & caPercent(1 / SweepCount, 2)     'Occupancy
                    Peakstr &= vbTab & ptot.ToString("F2") & " dBm"     'Channel power
                    Peakstr &= vbTab & ActualPeak.ToString("F2") & " dBm"   'Peak power

                    UpdateSignalList(Peakstr)
                End If
                ' Restarts the search state at the current point, so the next peak is looked for
                ' only to the right of this one and never shares points with it.
                Peak = PointLevel
                RefLevel = PointLevel
                ActualPeak = PointLevel
                LeftIndex = n
                PeakIndex = n
                RightIndex = n
            End If
        Next

    End Sub

    ''' <summary>
    ''' Called whenever this form is loaded.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub frmLiveTraces_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Setting the index raises SelectedIndexChanged, which clears the results and sets dBDown
        ' from the first entry.
        combodBDown.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Called when the form is closed.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub frmLiveTraces_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        'ensure that the live trace loop is gracefully shut down when this form is closed
        DoLoop = False
        ' Messages are pumped while waiting, because the sweep thread's Invoke calls block until
        ' the UI thread runs them. A plain Join here would deadlock.
        Do
            System.Windows.Forms.Application.DoEvents()
        Loop While thrd.IsAlive
    End Sub

    ''' <summary>
    ''' Perform a single sweep or pass.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub bttnSweep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnSweep.Click
        ' A single sweep runs on the UI thread, and only when no continuous run is requested. The
        ' monitor is claimed around that one trace.
        If DoLoop = False AndAlso GetRSMAvailable(URL) Then
            SetRSMBusyStatus({URL})
            SweepTrace()
            ClearRSMBusyStatus(URL)
        End If
    End Sub

    ''' <summary>
    ''' Clear all the live trace results.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub bttnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnReset.Click
        lvSignalList.Items.Clear()
        SweepCount = 0
        lblSweepCount.Text = "Sweeps: " & SweepCount.ToString("N0")
        lblChannelCount.Text = "Channels: " & lvSignalList.Items.Count.ToString("N0")
    End Sub

    ''' <summary>
    ''' Toggle continuous live trace collection.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub chkContinuous_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkContinuous.CheckedChanged
        ' A new run starts only when the previous thread has finished. Clearing DoLoop in the Else
        ' branch lets the loop exit after its current sweep.
        If chkContinuous.Checked AndAlso Not thrd.IsAlive Then
            bttnSave.Enabled = False
            bttnSweep.Enabled = False
            chkContinuous.ImageKey = "Stop"
            StartSweeping()

        Else
            DoLoop = False
            chkContinuous.ImageKey = "Play"
            bttnSave.Enabled = True
            bttnSweep.Enabled = True
            lblBusy.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Called when the signal list is sorted.
    ''' </summary>
    ''' <param name="sender">Specifies the object to which the event handler is attached.</param>
    ''' <param name="e">specifies the column clicked.</param>
    ''' <remarks></remarks>
    Private Sub ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvSignalList.ColumnClick
        Dim currSort As System.Windows.Forms.SortOrder
        'reverse sort order
        If lvSignalList.Sorting = SortOrder.Descending Then
            lvSignalList.Sorting = SortOrder.Ascending
            currSort = System.Windows.Forms.SortOrder.Ascending
        Else
            lvSignalList.Sorting = SortOrder.Descending
            currSort = System.Windows.Forms.SortOrder.Descending
        End If
        lvSignalList.ListViewItemSorter = New ListViewItemComparer(e.Column, currSort)
        lvSignalList.Sort()
    End Sub

    ''' <summary>
    ''' Called when the signal criteria setting is changed.
    ''' </summary>
    ''' <param name="sender">Specifies the object to which the event handler is attached.</param>
    ''' <param name="e">Additional event arguments.</param>
    ''' <remarks></remarks>
    Private Sub combodBDown_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combodBDown.SelectedIndexChanged
        ' Results found under the old criteria are cleared before the new threshold takes effect.
        bttnReset.PerformClick()
        dBDown = rVal(combodBDown.Text)
    End Sub

    Private Sub UpdateSignalList(ByVal msg As String)
        ' ProcessTraceData calls this from the sweep thread. The list may only be changed on the
        ' UI thread, so the call is re-issued there.
        If lvSignalList.InvokeRequired Then
            lvSignalList.Invoke(New UpdateSignalListDelegate(AddressOf UpdateSignalList), msg)
            Return
        End If

        Dim itm As ListViewItem
        Dim st As String() = msg.Split(vbTab)
        ' Messages whose field count differs from the column count are dropped. Fields are indexed
        ' by column DisplayIndex, so the column order must match the order Peakstr is built in.
        If st.Length = lvSignalList.Columns.Count Then
            Dim freq As Double = FrequencyValue(st(colFrequency.DisplayIndex))
            Dim bw As Double = FrequencyValue(st(colBandwidth.DisplayIndex))
            Dim chnlPwr As Single = rVal(st(colChannelPower.DisplayIndex))
            Dim amp As Single = rVal(st(colAmplitude.DisplayIndex))
            Dim match As Boolean = False
            For Each itm In lvSignalList.Items
                Dim itmfreq As Double = FrequencyValue(itm.SubItems(colFrequency.DisplayIndex).Text)
                Dim itmbw As Double = FrequencyValue(itm.SubItems(colBandwidth.DisplayIndex).Text)
                ' A new signal merges into the first row whose centre ± half bandwidth strictly
                ' contains its centre frequency. Otherwise it becomes a new row.
                If (freq > itmfreq - itmbw / 2 AndAlso freq < itmfreq + itmbw / 2) Then
                    ' Tag holds how many sweeps this row has matched.
                    Dim currCount As Integer = CInt(itm.Tag)
                    Dim newCount As Integer = currCount + 1
                    ' Running averages weighted by the hit count. Example: Tag 2, stored 100 MHz,
                    ' new 101 MHz gives (2 × 100 + 101) / 3 = 100.333 MHz. Power and amplitude are
                    ' averaged on their dB values.
                    itm.SubItems(colFrequency.DisplayIndex).Text = FormatFrequency(((currCount * itmfreq) + freq) / newCount)
                    itm.SubItems(colBandwidth.DisplayIndex).Text = FormatFrequency(((currCount * itmbw) + bw) / newCount)
                    itm.SubItems(colOccupancy.DisplayIndex).Text = caPercent(newCount / SweepCount, 2)
                    itm.SubItems(colChannelPower.DisplayIndex).Text = (((currCount * rVal(itm.SubItems(colChannelPower.DisplayIndex).Text)) + chnlPwr) / (newCount)).ToString("F2") & " dBm"
                    itm.SubItems(colAmplitude.DisplayIndex).Text = (((currCount * rVal(itm.SubItems(colAmplitude.DisplayIndex).Text)) + amp) / (newCount)).ToString("F2") & " dBm"
                    itm.Tag = newCount
                    match = True
                    Exit For
                End If
            Next
            If match = False Then
                itm = lvSignalList.Items.Add(st(colFrequency.DisplayIndex))
                itm.Tag = 1
                If st.Length > colBandwidth.DisplayIndex Then
                    itm.SubItems.Add(st(colBandwidth.DisplayIndex))
                Else
                    itm.SubItems.Add("--")
                End If
                If st.Length > colOccupancy.DisplayIndex Then
                    itm.SubItems.Add(st(colOccupancy.DisplayIndex))
                Else
                    itm.SubItems.Add("--")
                End If
                If st.Length > colChannelPower.DisplayIndex Then
                    itm.SubItems.Add(st(colChannelPower.DisplayIndex))
                Else
                    itm.SubItems.Add("--")
                End If
                If st.Length > colAmplitude.DisplayIndex Then
                    itm.SubItems.Add(st(colAmplitude.DisplayIndex))
                Else
                    itm.SubItems.Add("--")
                End If
            End If
        End If


    End Sub

    Private Sub UpdateOccupancyList()
        If lvSignalList.InvokeRequired Then
            lvSignalList.Invoke(New UpdateOccupanciesDelegate(AddressOf UpdateOccupancyList))
        Else
            lvSignalList.SuspendLayout()
            For Each itm As ListViewItem In lvSignalList.Items
                ' Occupancy is hits over sweeps. Example: 5 hits in 20 sweeps gives 0.25.
                itm.SubItems(colOccupancy.DisplayIndex).Text = caPercent(CInt(itm.Tag) / SweepCount, 2)
            Next
            lvSignalList.ResumeLayout()
        End If
    End Sub


    Private Sub UpdateLabels()
        If StatusStrip1.InvokeRequired Then
            StatusStrip1.Invoke(New UpdateLabelsDelegate(AddressOf UpdateLabels))
        Else
            lblSweepCount.Text = "Sweeps: " & SweepCount.ToString("N0")
            lblChannelCount.Text = "Channels: " & lvSignalList.Items.Count.ToString("N0")
            ' Formats as days.hours:minutes:seconds, for example 01.02:03:04.
            lblSweepTime.Text = "Elapsed: " & SweepTimer.Elapsed.ToString("dd\.hh\:mm\:ss")
            StatusStrip1.Refresh()
        End If
    End Sub

    Private Sub UpdateBusy(ByVal Visible As Boolean)
        If lblBusy.InvokeRequired Then
            lblBusy.Invoke(New UpdateBusyDelegate(AddressOf UpdateBusy), Visible)
        Else
            ' BUSY shows only while a continuous run is requested, so a late call from an ended
            ' loop cannot leave it visible.
            lblBusy.Visible = Visible And DoLoop
        End If
    End Sub

    'the following 4 delegates are used to facilite access to the user interface from a spawned sweep thread
    Private Delegate Sub UpdateSignalListDelegate(ByVal msg As String)
    Private Delegate Sub UpdateOccupanciesDelegate()
    Private Delegate Sub UpdateLabelsDelegate()
    Private Delegate Sub UpdateBusyDelegate(ByVal visible As Boolean)

    ''' <summary>
    ''' Called when an item is selected in the signal list.
    ''' </summary>
    ''' <param name="sender">Object to which the event handler is attached.</param>
    ''' <param name="e">Addition event argument.</param>
    ''' <remarks></remarks>
    Private Sub lvSignalList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvSignalList.SelectedIndexChanged
        If lvSignalList.SelectedItems.Count = 1 Then
            If TraceData.Length > 10 Then
                Dim itm As ListViewItem = lvSignalList.SelectedItems(0)
                pnlTrace.BackgroundImage = DrawTrace(TraceData, TraceInfo.StartFreq, TraceInfo.StopFreq, TraceInfo.RefLevel, pnlTrace.Width, pnlTrace.Height, 80, 4, Mask, FrequencyValue(itm.SubItems(colFrequency.DisplayIndex).Text), , , , , , FrequencyValue(itm.SubItems(colBandwidth.DisplayIndex).Text), XMitterLineY, , , , MinHoldTraceData, MaxHoldTraceData, AverageTraceData)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stop moving the transmitter line when the mouse button is released.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnlTrace_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTrace.MouseUp
        boolMovingXmitterLine = False
    End Sub

    Private Sub pnlTrace_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTrace.MouseDown
        'handle mouse click on the trace. Show transmitter details if appropriate.
        Dim lst As New List(Of XmitterDef)
        ' A press within 3 pixels of the transmitter line starts dragging it. Mouse move updates
        ' it until the button is released.
        If boolShowXmitters AndAlso Math.Abs(e.Y - XMitterLineY) < 3 Then
            XMitterLineY = Math.Min(Math.Max(e.Y, Sam.GraphBounds.Top), Sam.GraphBounds.Bottom)
            boolMovingXmitterLine = True
            Return
        End If

        ' Only presses above the line look up transmitters at that X position.
        If boolShowXmitters AndAlso e.Y < XMitterLineY AndAlso Sam.CheckForXMitters(e.X, lst, True) Then
            ' The details form is recreated if the user has closed it.
            If IsNothing(XMittDetails) OrElse XMittDetails.IsDisposed Then
                XMittDetails = New frmXmitterDetails
                XMittDetails.StartPosition = FormStartPosition.CenterParent
            End If
            XMittDetails.SetList(lst)
            XMittDetails.TopMost = True
            XMittDetails.Show()
        End If
    End Sub


    ''' <summary>
    ''' Clear the trace marker value when the mouse exits the trace panel graphic.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnlTrace_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTrace.MouseLeave
        lblTraceMarker.Text = ""
    End Sub

    ''' <summary>
    ''' Show a marker as the mouse moves over the trace.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnlTrace_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTrace.MouseMove
        Dim lst As New List(Of XmitterDef)
        pnlTrace.Cursor = Cursors.Cross
        If boolShowXmitters AndAlso boolMovingXmitterLine Then
            XMitterLineY = e.Y
            RedrawTrace()
            Return
        ElseIf boolShowXmitters AndAlso e.Y < XMitterLineY AndAlso Sam.CheckForXMitters(e.X, lst, True) Then
            pnlTrace.Cursor = Cursors.Hand
            Return
        ElseIf Sam.GraphBounds.Contains(e.X, e.Y) And Not IsNothing(TraceData) Then
            'display cursor position information
            Dim f As Double = TraceInfo.StartFreq
            Dim g As Double = TraceInfo.StopFreq
            f += ((g - f) * (e.X - Sam.GraphBounds.Left) / Sam.GraphBounds.Width)
            ' Integer division maps the pixel to a trace index. Example: 501 points, width 400,
            ' offset 200 gives 250. Index 0 is never shown.
            Dim n As Integer = (TraceData.Count * (e.X - Sam.GraphBounds.Left)) \ Sam.GraphBounds.Width
            Dim amp As Single = 0
            If n > 0 AndAlso n < TraceData.Length AndAlso Single.TryParse(FixDotCharacter(TraceData(n)), NumberStyles.Any, Sam.ci, amp) Then
                lblTraceMarker.Text = FormatFrequency(f) & ", " & amp.ToString("F2") & " dBm"
            Else
                lblTraceMarker.Text = ""
            End If
        Else
            lblTraceMarker.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Called when the trace menu item is expanded.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TraceDisplayToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles TraceDisplayToolStripMenuItem.DropDownOpening
        ' Enabled only when a transmitter list with entries exists.
        ShowKnownTransmittersToolStripMenuItem.Enabled = Not IsNothing(XmitterList) AndAlso XmitterList.Count > 0
        ShowKnownTransmittersToolStripMenuItem.Checked = boolShowXmitters

        MaskViolationsOnlyToolStripMenuItem.Enabled = CanShowViolations
        MaskViolationsOnlyToolStripMenuItem.Checked = boolViolationsOnly
        DisplayMinHoldToolStripMenuItem.Checked = boolShowMinHoldTrace
        DisplayTraceAverageToolStripMenuItem.Checked = boolShowAverageTrace
        DisplayMaxHoldTraceToolStripMenuItem.Checked = boolShowMaxHoldTrace
    End Sub

    ''' <summary>
    ''' Toggle trace show show known transmitter mode when known transmitter menu item is clicked.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ShowKnownTransmittersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowKnownTransmittersToolStripMenuItem.Click
        boolShowXmitters = Not boolShowXmitters
        RedrawTrace()
    End Sub

    ''' <summary>
    ''' Toogle mask viloations only mode when mene item is clicked.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MaskViolationsOnlyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskViolationsOnlyToolStripMenuItem.Click
        boolViolationsOnly = Not boolViolationsOnly
    End Sub

    ''' <summary>
    ''' Redraw the trace.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RedrawTrace()
        'search selected trace signal line signal an highlight it in the trace (if present in the trace)
        Dim freq As Double = -1
        Dim bw As Single = -1
        If lvSignalList.SelectedItems.Count = 1 Then
            Dim itm As ListViewItem = lvSignalList.SelectedItems(0)
            freq = FrequencyValue(itm.SubItems(colFrequency.DisplayIndex).Text)
            bw = FrequencyValue(itm.SubItems(colBandwidth.DisplayIndex).Text)
        End If

        If boolShowXmitters Then
            'redraw the trace and show xmitters
            If XMitterLineY < 5 Then XMitterLineY = 20
            pnlTrace.BackgroundImage = DrawTrace(TraceData, TraceInfo.StartFreq, TraceInfo.StopFreq, TraceInfo.RefLevel, pnlTrace.Width, pnlTrace.Height, 80, 4, Mask, freq, , , , , , bw, XMitterLineY, , , , MinHoldTraceData, MaxHoldTraceData, AverageTraceData)
        Else
            pnlTrace.BackgroundImage = DrawTrace(TraceData, TraceInfo.StartFreq, TraceInfo.StopFreq, TraceInfo.RefLevel, pnlTrace.Width, pnlTrace.Height, 80, 4, Mask, freq, , , , , , bw, , , , , MinHoldTraceData, MaxHoldTraceData, AverageTraceData)
        End If
    End Sub


    ''' <summary>
    ''' Export trace and signal list data.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bttnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnSave.Click
        'write trace data file to disk in readable form
        Dim sdg As New SaveFileDialog
        With sdg
            .CheckPathExists = True
            .Filter = "HTML|*.htm;*.html|Tab Delimited|*.csv;*.txt"
            .FilterIndex = 1
            .AddExtension = True
        End With

        If sdg.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' FilterIndex is 1-based. 1 is HTML, and any other choice writes tab-delimited text,
            ' even for .csv.
            If sdg.FilterIndex = 1 Then
                'export in HTML format
                Dim strout As String = "<HTML><BODY>"

                'convert trace image to data string
                Dim ms As New IO.MemoryStream
                ' The trace image is embedded as a base64 PNG data URI, so the HTML file needs no
                ' separate image file.
                pnlTrace.BackgroundImage.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                strout &= "<img src=""data:image/png;base64," & Convert.ToBase64String(ms.ToArray()) & """/>" & vbCrLf

                'format signal list into HTML table
                strout &= "<p> </p>"
                strout &= "<table border=1 cellpadding=4><tr><th>Frequency</th><th>Bandwidth</th><th>Occupancy</th><th>Channel Power</th><th>Amplitude</th></tr>" & vbCrLf
                For Each itm As ListViewItem In lvSignalList.Items
                    strout &= "<tr>"
                    For n As Integer = 0 To itm.SubItems.Count - 1
                        strout &= "<td>" & itm.SubItems(n).Text & "</td>"
                    Next
                    strout &= "</tr>" & vbCrLf
                Next
                strout &= "</table></BODY></HTML>"

                File.WriteAllText(sdg.FileName, strout)

            Else
                'export in tab delimited form
                Dim strout As String = "Frequency" & vbTab & "Bandwidth" & vbTab & "Occupancy" & vbTab & "Channel Power" & vbTab & "Amplitude" & vbCrLf
                For Each itm As ListViewItem In lvSignalList.Items
                    For n As Integer = 0 To itm.SubItems.Count - 1
                        If n > 0 Then strout &= vbTab
                        strout &= itm.SubItems(n).Text
                    Next
                    strout &= vbCrLf
                Next

                File.WriteAllText(sdg.FileName, strout)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Redraw the trace when the traces viewf form is resized. 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnlTrace_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTrace.Resize
        'maintain proper size for the trace.
        RedrawTrace()
    End Sub

    'the following handlers toggle trace types to be displayed when menu checkbox is toggled
    Private Sub DisplayMinHoldToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayMinHoldToolStripMenuItem.Click
        SyncLock TraceMathLock
            boolShowMinHoldTrace = Not boolShowMinHoldTrace
            ' A one-element array is shorter than any trace, so the next sweep reallocates it and the
            ' hold restarts.
            ReDim MinHoldTraceData(0)
        End SyncLock
    End Sub

    Private Sub DisplayMaxHoldTraceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayMaxHoldTraceToolStripMenuItem.Click
        SyncLock TraceMathLock
            boolShowMaxHoldTrace = Not boolShowMaxHoldTrace
            ReDim MaxHoldTraceData(0)
        End SyncLock
    End Sub

    Private Sub DisplayTraceAverageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayTraceAverageToolStripMenuItem.Click
        SyncLock TraceMathLock
            boolShowAverageTrace = Not boolShowAverageTrace
            ReDim AverageTraceData(0)
            ' The mean restarts along with its data.
            AverageCount = 0
        End SyncLock
    End Sub

    Private Sub ResetTraceMathToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetTraceMathToolStripMenuItem.Click
        SyncLock TraceMathLock
            ReDim MinHoldTraceData(0)
            ReDim MaxHoldTraceData(0)
            ReDim AverageTraceData(0)
            AverageCount = 0
        End SyncLock
    End Sub

    'the following handlers manage the movement of the form and record mouse action 
    Private Sub pnlTitleBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        ' Positions are kept in screen coordinates because the form moves under the cursor, which
        ' would shift client coordinates.
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Windows.Forms.Cursor.Position.X
        MouseDwnScreen.Y = Windows.Forms.Cursor.Position.Y
        MouseMovement = MouseMovements.Moving
    End Sub

    Private Sub pnlTitleBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblTitleBar.MouseMove, pnlTitleBar.MouseMove
        Dim CursorDrag As New Point(Windows.Forms.Cursor.Position.X, Windows.Forms.Cursor.Position.Y)
        If MouseMovement = MouseMovements.Moving Then
            'Perform movement of the form
            If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - CursorDrag.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - CursorDrag.Y)
        End If
    End Sub

    Private Sub pnlTitleBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        Me.Cursor = Cursors.Default
        MouseMovement = MouseMovements.None
    End Sub

    'the following handlers manage form close and custom form border drawing.
    Private Sub bttnCloseApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click
        'close this form
        Me.Close()
    End Sub

    Private Sub Panel1_Paint_1(sender As Object, e As PaintEventArgs) Handles Panel1.Paint
        OutlinePanel(e.Graphics, Panel1, 2, 2, 2, 2)
    End Sub

End Class
