' Estimates where an interfering transmitter is, from the power that three monitoring stations
' measure at its frequency. CalcLocation reads each station's power from a live feed, the live
' trace buffer or a stored trace chosen by that station's scroll bar, adds cable loss and converts
' station coordinates to map pixels. It then either locates the source (power circles, grid search
' or both) or, in the one-monitor angle mode, derives a bearing from the two strongest sectors.
' LocateByPowerCircles and LocateByGridSearch work in pixel space on the shared DataSet, Circles
' and Sigmas arrays. GetCircleIntersection turns pairs of circles into candidate crossings.
Imports System.Math

Partial Public Class frmLocator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole pipeline: guard checks, frequency check, power and position per station,
    ''' location by the chosen mode, then a map redraw. The result goes to Vision.GPSSrc,
    ''' lblInterfererCoords and the status label. The three station blocks are identical except for
    ''' index, live record and scroll bar.
    ''' </summary>
    Private Sub CalcLocation()
        Dim strTestCoords As String
        Dim ArrayOfCoords() As String
        Dim freq1start As Double
        Dim freq1stop As Double
        Dim freq2start As Double
        Dim freq2stop As Double
        Dim freq3start As Double
        Dim freq3stop As Double
        Dim dblCentralLat As Double
        Dim dblCentralLng As Double
        Dim dblMax As Double
        Dim dblMid As Double
        Dim dblMaxAngle As Single
        Dim dblMidAngle As Single
        Dim chData As ChannelData
        Dim sngSector1 As Single
        Dim sngSector2 As Single
        Dim sngSector3 As Single

        ' Stops before any work or redraw once the map viewer has been disposed.
        If MapIsGood() = False Then Exit Sub
        ' Every station needs a ChannelData tag and a selected trace. Otherwise the source
        ' position is set to -1/-1 and the map is redrawn without a result.
        If IsNothing(pnlUnit1.Tag) OrElse IsNothing(pnlUnit2.Tag) OrElse IsNothing(pnlUnit3.Tag) _
            OrElse HScrollBar1.Value < 0 OrElse HScrollBar2.Value < 0 OrElse HScrollBar3.Value < 0 Then
            Vision.GPSSrc.Latitude = -1
            Vision.GPSSrc.Longitude = -1
            AddAllMonitors()
            AddAllMarkers()
            Exit Sub
        End If

        locMinX = 0
        locMinY = 0

        ' Only the sector of each station is needed here, for the angle-of-arrival branch further
        ' down.
        chData = DirectCast(pnlUnit1.Tag, ChannelData)
        sngSector1 = chData.Sector

        chData = DirectCast(pnlUnit2.Tag, ChannelData)
        sngSector2 = chData.Sector

        chData = DirectCast(pnlUnit3.Tag, ChannelData)
        sngSector3 = chData.Sector

        ' The frequency span comes from the same source the power will be read from below: the
        ' live record when connected, or when the database view is off and live traces exist.
        ' Otherwise it is the stored trace picked by the scroll bar.
        If LiveConnection(0) OrElse (chkShowDatabase.Checked = False AndAlso LiveData1.TraceCount > 0) Then
            freq1start = LiveData1.StartFreq
            freq1stop = LiveData1.StopFreq
        Else
            chData = DirectCast(pnlUnit1.Tag, ChannelData)
            ' Pulls the scroll bar back to the last stored trace so the StartFreq/StopFreq index
            ' stays in range.
            If HScrollBar1.Value > chData.TraceCount - 1 Then HScrollBar1.Value = chData.TraceCount - 1
            freq1start = chData.StartFreq(HScrollBar1.Value)
            freq1stop = chData.StopFreq(HScrollBar1.Value)
        End If

        If LiveConnection(1) OrElse (chkShowDatabase.Checked = False AndAlso LiveData2.TraceCount > 0) Then
            freq2start = LiveData2.StartFreq
            freq2stop = LiveData2.StopFreq
        Else
            chData = DirectCast(pnlUnit2.Tag, ChannelData)
            If HScrollBar2.Value > chData.TraceCount - 1 Then HScrollBar2.Value = chData.TraceCount - 1
            freq2start = chData.StartFreq(HScrollBar2.Value)
            freq2stop = chData.StopFreq(HScrollBar2.Value)
        End If

        If LiveConnection(2) OrElse (chkShowDatabase.Checked = False AndAlso LiveData3.TraceCount > 0) Then
            freq3start = LiveData3.StartFreq
            freq3stop = LiveData3.StopFreq
        Else
            chData = DirectCast(pnlUnit3.Tag, ChannelData)
            If HScrollBar3.Value > chData.TraceCount - 1 Then HScrollBar3.Value = chData.TraceCount - 1
            freq3start = chData.StartFreq(HScrollBar3.Value)
            freq3stop = chData.StopFreq(HScrollBar3.Value)
        End If

        ' The transmitter frequency must lie inside the span of all three stations. If any one
        ' misses it, no location is computed and the source is marked -1/-1.
        If NumberBetween(FreqXmitter, freq1start, freq1stop) AndAlso _
            NumberBetween(FreqXmitter, freq2start, freq2stop) AndAlso _
            NumberBetween(FreqXmitter, freq3start, freq3stop) Then
            'Find Map Bounds
            GetMapBounds()

            'force all changes to their locations
            System.Windows.Forms.Application.DoEvents()

            Dim strTraceData As String = ""
            Dim dblStartFreq As Double = 0
            Dim dblStopFreq As Double = 0

            ' Power source per station, in priority order: a live connection gives MaxHoldPwr in
            ' amplitude-modulation mode or Power otherwise. With the database view off and live
            ' traces present, AM mode again takes MaxHoldPwr, and other modes extract the
            ' transmitter-frequency power from the selected live trace. Otherwise the selected
            ' stored trace is used.
            chData = DirectCast(pnlUnit1.Tag, ChannelData)
            If LiveConnection(0) Then
                If DetectionMode = LocaterMode.AmplitudeModulation Then
                    DataSet(0).Power = LiveData1.MaxHoldPwr
                Else
                    DataSet(0).Power = LiveData1.Power
                End If
            ElseIf chkShowDatabase.Checked = False AndAlso LiveData1.TraceCount > 0 Then
                If DetectionMode = LocaterMode.AmplitudeModulation Then
                    DataSet(0).Power = LiveData1.MaxHoldPwr
                Else
                    ' Shrinks the scroll range to the available traces and clamps the value. A
                    ' negative value means no trace exists, so the method exits without redrawing.
                    If HScrollBar1.Maximum > LiveData1.TraceCount - 1 Then HScrollBar1.Maximum = LiveData1.TraceCount - 1
                    If HScrollBar1.Value > HScrollBar1.Maximum Then HScrollBar1.Value = HScrollBar1.Maximum
                    If HScrollBar1.Value < 0 Then Exit Sub
                    DataSet(0).Power = ExtractPowerFromTraceData(LiveData1.Traces(HScrollBar1.Value), FreqXmitter, LiveData1.StartFreq, LiveData1.StopFreq)
                End If
            Else
                ' Same clamp for stored traces. Here the limit comes from Traces.Count rather than
                ' TraceCount.
                If HScrollBar1.Maximum > chData.Traces.Count - 1 Then HScrollBar1.Maximum = chData.Traces.Count - 1
                If HScrollBar1.Value > HScrollBar1.Maximum Then HScrollBar1.Value = HScrollBar1.Maximum
                If HScrollBar1.Value < 0 Then Exit Sub
                strTraceData = chData.Traces(HScrollBar1.Value)
                dblStartFreq = chData.StartFreq(HScrollBar1.Value)
                dblStopFreq = chData.StopFreq(HScrollBar1.Value)
                DataSet(0).Power = ExtractPowerFromTraceData(strTraceData, FreqXmitter, dblStartFreq, dblStopFreq)
            End If
            ' Cable loss is added to whichever reading was taken, so every later step works on
            ' corrected power.
            DataSet(0).Power += chData.CableLoss
            ' The corrected power is written back to the live record, unless it was read from there.
            If Not LiveConnection(0) Then LiveData1.Power = DataSet(0).Power
            ' Station pixel positions are refreshed after GetMapBounds and before both location
            ' methods, which work only in pixels.
            DataSet(0).PositionX = GetXFromLong(DataSet(0).Longitude, False)
            DataSet(0).PositionY = GetYFromLat(DataSet(0).Latitude, False)

            chData = DirectCast(pnlUnit2.Tag, ChannelData)
            If LiveConnection(1) Then
                If DetectionMode = LocaterMode.AmplitudeModulation Then
                    DataSet(1).Power = LiveData2.MaxHoldPwr
                Else
                    DataSet(1).Power = LiveData2.Power
                End If
            ElseIf chkShowDatabase.Checked = False AndAlso LiveData2.TraceCount > 0 Then
                If DetectionMode = LocaterMode.AmplitudeModulation Then
                    DataSet(1).Power = LiveData2.MaxHoldPwr
                Else
                    If HScrollBar2.Maximum > LiveData2.TraceCount - 1 Then HScrollBar2.Maximum = LiveData2.TraceCount - 1
                    If HScrollBar2.Value > HScrollBar2.Maximum Then HScrollBar2.Value = HScrollBar2.Maximum
                    If HScrollBar2.Value < 0 Then Exit Sub
                    DataSet(1).Power = ExtractPowerFromTraceData(LiveData2.Traces(HScrollBar2.Value), FreqXmitter, LiveData2.StartFreq, LiveData2.StopFreq)
                End If
            Else
                If HScrollBar2.Maximum > chData.Traces.Count - 1 Then HScrollBar2.Maximum = chData.Traces.Count - 1
                If HScrollBar2.Value > HScrollBar2.Maximum Then HScrollBar2.Value = HScrollBar2.Maximum
                If HScrollBar2.Value < 0 Then Exit Sub
                strTraceData = chData.Traces(HScrollBar2.Value)
                dblStartFreq = chData.StartFreq(HScrollBar2.Value)
                dblStopFreq = chData.StopFreq(HScrollBar2.Value)
                DataSet(1).Power = ExtractPowerFromTraceData(strTraceData, FreqXmitter, dblStartFreq, dblStopFreq)
            End If
            DataSet(1).Power += chData.CableLoss
            If Not LiveConnection(1) Then LiveData2.Power = DataSet(1).Power
            DataSet(1).PositionX = GetXFromLong(DataSet(1).Longitude, False)
            DataSet(1).PositionY = GetYFromLat(DataSet(1).Latitude, False)

            chData = DirectCast(pnlUnit3.Tag, ChannelData)
            If LiveConnection(2) Then
                If DetectionMode = LocaterMode.AmplitudeModulation Then
                    DataSet(2).Power = LiveData3.MaxHoldPwr
                Else
                    DataSet(2).Power = LiveData3.Power
                End If
            ElseIf chkShowDatabase.Checked = False AndAlso LiveData3.TraceCount > 0 Then
                If DetectionMode = LocaterMode.AmplitudeModulation Then
                    DataSet(2).Power = LiveData3.MaxHoldPwr
                Else
                    If HScrollBar3.Maximum > LiveData3.TraceCount - 1 Then HScrollBar3.Maximum = LiveData3.TraceCount - 1
                    If HScrollBar3.Value > HScrollBar3.Maximum Then HScrollBar3.Value = HScrollBar3.Maximum
                    If HScrollBar3.Value < 0 Then Exit Sub
                    DataSet(2).Power = ExtractPowerFromTraceData(LiveData3.Traces(HScrollBar3.Value), FreqXmitter, LiveData3.StartFreq, LiveData3.StopFreq)
                End If
            Else
                If HScrollBar3.Maximum > chData.Traces.Count - 1 Then HScrollBar3.Maximum = chData.Traces.Count - 1
                If HScrollBar3.Value > HScrollBar3.Maximum Then HScrollBar3.Value = HScrollBar3.Maximum
                If HScrollBar3.Value < 0 Then Exit Sub
                strTraceData = chData.Traces(HScrollBar3.Value)
                dblStartFreq = chData.StartFreq(HScrollBar3.Value)
                dblStopFreq = chData.StopFreq(HScrollBar3.Value)
                DataSet(2).Power = ExtractPowerFromTraceData(strTraceData, FreqXmitter, dblStartFreq, dblStopFreq)
            End If
            DataSet(2).Power += chData.CableLoss
            If Not LiveConnection(2) Then LiveData3.Power = DataSet(2).Power
            DataSet(2).PositionX = GetXFromLong(DataSet(2).Longitude, False)
            DataSet(2).PositionY = GetYFromLat(DataSet(2).Latitude, False)

            ' MetersPerPixel must be current before LocateByPowerCircles, which uses it to turn
            ' circle radii into metres.
            GetMetersPerPixel()

            If DetectionMode = LocaterMode.ThreeMonitorPoA OrElse DetectionMode = LocaterMode.AmplitudeModulation Then
                'find interferer location
                If chkUseCircles = True Then
                    'this section is for circle location method.
                    Dim dblParams() As Double
                    ' Returns latitude then longitude, the average of the chosen circle crossings,
                    ' or 0,0 when no pair of circles crosses.
                    dblParams = LocateByPowerCircles()
                    dblCentralLat = dblParams(0)
                    dblCentralLng = dblParams(1)
                    Vision.GPSSrc.Latitude = dblParams(0)
                    Vision.GPSSrc.Longitude = dblParams(1)
                Else
                    ' With the circle method off, all three circles are flagged invalid so stale
                    ' circles from an earlier run are not kept as valid.
                    Circles(0).Valid = False
                    Circles(1).Valid = False
                    Circles(2).Valid = False
                End If

                If chkUseGrid = True Then
                    'this section is for grid location method.
                    strTestCoords = LocateByGridSearch(True)
                    ' Runs after the circle method, so when both are enabled the grid result
                    ' replaces the circle result. An empty result from the search splits into one
                    ' element and falls to the 0,0 branch.
                    ArrayOfCoords = strTestCoords.Split(";"c)
                    If ArrayOfCoords.Length = 2 Then
                        dblCentralLat = rVal(ArrayOfCoords(0))
                        dblCentralLng = rVal(ArrayOfCoords(1))
                        Vision.GPSSrc.Latitude = dblCentralLat
                        Vision.GPSSrc.Longitude = dblCentralLng
                    Else
                        dblCentralLat = 0
                        dblCentralLng = 0
                        Vision.GPSSrc.Latitude = 0
                        Vision.GPSSrc.Longitude = 0
                    End If
                End If

                ' Clears any warning left in the status label by the angle mode or the frequency
                ' check.
                ToolStripStatusLabel1.BackColor = Me.BackColor
                ToolStripStatusLabel1.Text = ""
                ' The user setting picks degrees-minutes-seconds or five-decimal degrees,
                ' formatted with the culture held in ci.
                If My.Settings.DegMinSec = True Then
                    lblInterfererCoords.Text = DegreesMinutesSecondsFromDecimal(dblCentralLat, 0, False) & "; " & DegreesMinutesSecondsFromDecimal(dblCentralLng, 1, False)
                Else
                    lblInterfererCoords.Text = dblCentralLat.ToString("F5", ci) & "°; " & dblCentralLng.ToString("F5", ci) & "°"
                End If

            ElseIf DetectionMode = LocaterMode.OneMonitorAoA Then
                ' A tie for strongest goes to the lower-numbered station.
                If DataSet(0).Power >= DataSet(1).Power AndAlso DataSet(0).Power >= DataSet(2).Power Then
                    dblMax = DataSet(0).Power
                    dblMaxAngle = sngSector1
                    ' A tie for second place goes to the higher-numbered station, because the
                    ' comparison is strict.
                    If DataSet(1).Power > DataSet(2).Power Then
                        dblMid = DataSet(1).Power
                        dblMidAngle = sngSector2
                    Else
                        dblMid = DataSet(2).Power
                        dblMidAngle = sngSector3
                    End If
                ElseIf DataSet(1).Power > DataSet(0).Power AndAlso DataSet(1).Power >= DataSet(2).Power Then
                    dblMax = DataSet(1).Power
                    dblMaxAngle = sngSector2
                    If DataSet(0).Power > DataSet(2).Power Then
                        dblMid = DataSet(0).Power
                        dblMidAngle = sngSector1
                    Else
                        dblMid = DataSet(2).Power
                        dblMidAngle = sngSector3
                    End If
                ElseIf DataSet(2).Power > DataSet(0).Power AndAlso DataSet(2).Power > DataSet(1).Power Then
                    dblMax = DataSet(2).Power
                    dblMaxAngle = sngSector3
                    If DataSet(0).Power > DataSet(1).Power Then
                        dblMid = DataSet(0).Power
                        dblMidAngle = sngSector1
                    Else
                        dblMid = DataSet(1).Power
                        dblMidAngle = sngSector2
                    End If
                End If

                ' The offset is the second-strongest station's share of the two linear powers,
                ' spread over 120°. For example, -60 dBm max and -70 dBm mid give 120 × 0.1 / 1.1
                ' ≈ 10.9°. Equal powers give 60°. A tie for strongest goes to the lower-numbered
                ' station.
                OffsetAngle0 = 120 * CSng(10 ^ (dblMid / 10) / (10 ^ (dblMax / 10) + 10 ^ (dblMid / 10)))
                ' Adds or subtracts the offset so the bearing moves from the strongest sector
                ' toward the second one along the shorter arc. For example, max 350° and mid 10°
                ' differ by 340°, so the branch adds: 350 + 10.9 = 360.9, which wraps to 0.9°.
                If dblMaxAngle > dblMidAngle Then
                    If dblMaxAngle - dblMidAngle < 180 Then
                        OffsetAngle = dblMaxAngle - OffsetAngle0
                    Else
                        OffsetAngle = dblMaxAngle + OffsetAngle0
                    End If
                Else
                    If dblMidAngle - dblMaxAngle < 180 Then
                        OffsetAngle = dblMaxAngle + OffsetAngle0
                    Else
                        OffsetAngle = dblMaxAngle - OffsetAngle0
                    End If
                End If
                ' Folds the bearing back into 0–360. A value of exactly 360 is left as it is.
                If OffsetAngle < 0 Then OffsetAngle += 360
                If OffsetAngle > 360 Then OffsetAngle -= 360
                ' In this mode the reported position is station 0 itself; the direction is carried
                ' in OffsetAngle.
                Vision.GPSSrc.Latitude = DataSet(0).Latitude
                Vision.GPSSrc.Longitude = DataSet(0).Longitude

                ToolStripStatusLabel1.BackColor = Color.Yellow
                ToolStripStatusLabel1.Text = "Interferer must be visible on two sectors before the result is valid."
            End If
        Else
            ' Marks the out-of-range case in bold red on yellow and sets the source to -1/-1, the
            ' same marker used when a station has no data.
            ToolStripStatusLabel1.Font = New Font(ToolStripStatusLabel1.Font, FontStyle.Bold)
            ToolStripStatusLabel1.ForeColor = Color.Red
            ToolStripStatusLabel1.BackColor = Color.Yellow
            ToolStripStatusLabel1.Text = "Frequency range does not contain the interferer frequency."
            Vision.GPSSrc.Latitude = -1
            Vision.GPSSrc.Longitude = -1
        End If
        ' Redraws are skipped while boolAddingAllTracks is set. Exits earlier in the method also
        ' skip them.
        If boolAddingAllTracks = False Then
            If chkHeatMap.Checked = True Then
                AddHeatMap()
            Else
                AddAllMarkers()
            End If
            AddAllMonitors()
        End If
    End Sub

    ''' <summary>
    ''' Returns False once MapFileViewer is disposed, which is how CalcLocation detects a closing
    ''' form.
    ''' </summary>
    Private Function MapIsGood() As Boolean

        MapIsGood = True
        'Exit if form is closing
        If MapFileViewer.IsDisposed OrElse IsNothing(MapFileViewer) Then
            MapIsGood = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Copies the viewer's map rectangle into the upper-left (MapUX, MapUY) and lower-right (MapLX,
    ''' MapLY) fields, with the far corner found by adding width and height.
    ''' </summary>
    Private Sub GetMapBounds()
        Dim r As VisionAPI.RectangleD = MapFileViewer.MapBounds
        'coordinates of upper left boundary
        MapUX = r.Left
        MapUY = r.Top
        'coordinates of lower right boundary
        MapLX = r.Left + r.Width
        MapLY = r.Top + r.Height
    End Sub

    ''' <summary>
    ''' Caches the viewer's scale in MetersPerPixel for the circle radii.
    ''' </summary>
    Friend Sub GetMetersPerPixel()
        MetersPerPixel = MapFileViewer.MetersPerPixel
    End Sub

    ''' <summary>
    ''' Scans a grid of candidate pixels around the three stations. For each cell it computes the
    ''' RMS mismatch between power-derived factors and squared-distance ratios, and keeps the cell
    ''' with the smallest mismatch. Returns "" when the best cell stays at 0,0. Otherwise it returns
    ''' the strLatLongFromPixel text, or "x; y" in pixels when ConvertFromPixles is False. It fills
    ''' Sigmas, MaxSigma and MinSigma as a side effect.
    ''' </summary>
    Private Function LocateByGridSearch(Optional ByVal ConvertFromPixles As Boolean = True) As String
        Dim strResult As String
        Dim intX As Integer
        Dim intY As Integer = 0
        Dim intMargin As Integer
        Dim intBestX As Integer
        Dim intBestY As Integer
        Dim dblDistSqMax As Double
        Dim dblDistSqMid As Double
        Dim dblDistSqMin As Double
        Dim sngTestX As Single
        Dim sngTestY As Single
        Dim dblPwrMax As Double
        Dim dblPwrMid As Double
        Dim dblPwrMin As Double
        Dim sngXMax As Single
        Dim sngXMid As Single
        Dim sngXMin As Single
        Dim sngYMax As Single
        Dim sngYMid As Single
        Dim sngYMin As Single
        Dim sngAspect As Single

        ' Starts with the bounding box of the three station pixels.
        locMinX = DataSet(0).PositionX
        locMaxX = DataSet(0).PositionX
        locMinY = DataSet(0).PositionY
        locMaxY = DataSet(0).PositionY
        If locMinX > DataSet(1).PositionX Then locMinX = DataSet(1).PositionX
        If locMinX > DataSet(2).PositionX Then locMinX = DataSet(2).PositionX
        If locMaxX < DataSet(1).PositionX Then locMaxX = DataSet(1).PositionX
        If locMaxX < DataSet(2).PositionX Then locMaxX = DataSet(2).PositionX
        If locMinY > DataSet(1).PositionY Then locMinY = DataSet(1).PositionY
        If locMinY > DataSet(2).PositionY Then locMinY = DataSet(2).PositionY
        If locMaxY < DataSet(1).PositionY Then locMaxY = DataSet(1).PositionY
        If locMaxY < DataSet(2).PositionY Then locMaxY = DataSet(2).PositionY

        ' The margin is the span divided by (Maximum + Minimum − Value) of the size trackbar,
        ' using integer division, with a floor of 3 pixels. For example, a 200-pixel span with a
        ' 1–10 trackbar gives a 20-pixel margin at value 1 and a 200-pixel margin at value 10.
        intMargin = Abs(locMinX - locMaxX) \ (trackbarRectangleSize.Maximum + trackbarRectangleSize.Minimum - trackbarRectangleSize.Value)
        If intMargin < 3 Then intMargin = 3
        locMinX -= intMargin
        locMaxX += intMargin
        intMargin = Abs(locMinY - locMaxY) \ (trackbarRectangleSize.Maximum + trackbarRectangleSize.Minimum - trackbarRectangleSize.Value)
        If intMargin < 3 Then intMargin = 3
        locMinY -= intMargin
        locMaxY += intMargin

        ' Cells steps per axis. The loops run 0 To Cells inclusive, so they test Cells + 1
        ' positions per axis and span the full padded box.
        locXStep = (locMaxX - locMinX) / Cells
        locYStep = (locMaxY - locMinY) / Cells
        ' MinSigma starts at Double.MaxValue so the first evaluated cell always becomes the best.
        MaxSigma = 0
        MinSigma = Double.MaxValue

        sngTestX = 0
        sngTestY = 0
        dblPwrMax = 0
        dblPwrMid = 0
        dblPwrMin = 0
        sngXMax = 0
        sngXMid = 0
        sngXMin = 0
        sngYMax = 0
        sngYMid = 0
        sngYMin = 0

        ' Sorts the stations into max, mid and min by power with strict comparisons. When no
        ' station is strictly strongest, station 2 becomes max; for example, three equal powers
        ' give max 2, mid 1, min 0.
        If DataSet(0).Power > DataSet(1).Power AndAlso DataSet(0).Power > DataSet(2).Power Then
            If DataSet(1).Power > DataSet(2).Power Then
                dblPwrMax = DataSet(0).Power
                dblPwrMid = DataSet(1).Power
                dblPwrMin = DataSet(2).Power
                sngXMax = DataSet(0).PositionX
                sngXMid = DataSet(1).PositionX
                sngXMin = DataSet(2).PositionX
                sngYMax = DataSet(0).PositionY
                sngYMid = DataSet(1).PositionY
                sngYMin = DataSet(2).PositionY
            Else
                dblPwrMax = DataSet(0).Power
                dblPwrMid = DataSet(2).Power
                dblPwrMin = DataSet(1).Power
                sngXMax = DataSet(0).PositionX
                sngXMid = DataSet(2).PositionX
                sngXMin = DataSet(1).PositionX
                sngYMax = DataSet(0).PositionY
                sngYMid = DataSet(2).PositionY
                sngYMin = DataSet(1).PositionY
            End If
        ElseIf DataSet(1).Power > DataSet(0).Power AndAlso DataSet(1).Power > DataSet(2).Power Then
            If DataSet(0).Power > DataSet(2).Power Then
                dblPwrMax = DataSet(1).Power
                dblPwrMid = DataSet(0).Power
                dblPwrMin = DataSet(2).Power
                sngXMax = DataSet(1).PositionX
                sngXMid = DataSet(0).PositionX
                sngXMin = DataSet(2).PositionX
                sngYMax = DataSet(1).PositionY
                sngYMid = DataSet(0).PositionY
                sngYMin = DataSet(2).PositionY
            Else
                dblPwrMax = DataSet(1).Power
                dblPwrMid = DataSet(2).Power
                dblPwrMin = DataSet(0).Power
                sngXMax = DataSet(1).PositionX
                sngXMid = DataSet(2).PositionX
                sngXMin = DataSet(0).PositionX
                sngYMax = DataSet(1).PositionY
                sngYMid = DataSet(2).PositionY
                sngYMin = DataSet(0).PositionY
            End If
        ElseIf DataSet(0).Power > DataSet(1).Power Then
            dblPwrMax = DataSet(2).Power
            dblPwrMid = DataSet(0).Power
            dblPwrMin = DataSet(1).Power
            sngXMax = DataSet(2).PositionX
            sngXMid = DataSet(0).PositionX
            sngXMin = DataSet(1).PositionX
            sngYMax = DataSet(2).PositionY
            sngYMid = DataSet(0).PositionY
            sngYMin = DataSet(1).PositionY
        Else
            dblPwrMax = DataSet(2).Power
            dblPwrMid = DataSet(1).Power
            dblPwrMin = DataSet(0).Power
            sngXMax = DataSet(2).PositionX
            sngXMid = DataSet(1).PositionX
            sngXMin = DataSet(0).PositionX
            sngYMax = DataSet(2).PositionY
            sngYMid = DataSet(1).PositionY
            sngYMin = DataSet(0).PositionY
        End If

        ' LocateByPowerCircles also reads Alpha and assigns the same value itself.
        ' CalcLocation runs the circle method before the grid search.
        Alpha = 32

        ' The aspect uses the mean latitude of the three monitors, the same for every cell.
        Dim sngLat As Single = CSng((DataSet(0).Latitude + DataSet(1).Latitude + DataSet(2).Latitude) / 3)
        sngAspect = DegreesPerMeterLat(sngLat) / DegreesPerMeterLng(sngLat)

        ' Cells are visited X-major, and a later cell replaces the best only when strictly
        ' smaller. On a tie, the cell with the lower X, then the lower Y, is kept.
        For intX = 0 To Cells
            sngTestX = CSng(locMinX + intX * locXStep)
            For intY = 0 To Cells
                sngTestY = CSng(locMinY + intY * locYStep)
                ' When boolLimitSearchArea is set, only cells that InOverlapRegion accepts are
                ' scored.
                If Not boolLimitSearchArea OrElse InOverlapRegion(sngTestX, sngTestY) Then
                    Sigmas(intX, intY) = 0
                    ' Squared pixel distances from the cell to each station. Y differences are
                    ' scaled by the aspect factor before squaring.
                    dblDistSqMax = (sngXMax - (locMinX + intX * locXStep)) ^ 2 + (sngAspect * (sngYMax - (locMinY + intY * locYStep))) ^ 2
                    dblDistSqMid = (sngXMid - (locMinX + intX * locXStep)) ^ 2 + (sngAspect * (sngYMid - (locMinY + intY * locYStep))) ^ 2
                    dblDistSqMin = (sngXMin - (locMinX + intX * locXStep)) ^ 2 + (sngAspect * (sngYMin - (locMinY + intY * locYStep))) ^ 2
                    ' Each term compares a factor scaled by F01, F02 or F12 with the matching
                    ' squared-distance ratio. For example, max −60 and mid −76 with Alpha 32 give
                    ' 10^0.5 ≈ 3.16, times F01.
                    Sigmas(intX, intY) += (F01 * 10 ^ ((dblPwrMax - dblPwrMid) / Alpha) - dblDistSqMid / dblDistSqMax) ^ 2
                    Sigmas(intX, intY) += (F02 * 10 ^ ((dblPwrMax - dblPwrMin) / Alpha) - dblDistSqMin / dblDistSqMax) ^ 2
                    Sigmas(intX, intY) += (F12 * 10 ^ ((dblPwrMid - dblPwrMin) / Alpha) - dblDistSqMin / dblDistSqMid) ^ 2
                    ' The sum of three squared errors becomes a root-mean-square value. This is
                    ' the cell's score, and MaxSigma/MinSigma track its range across the grid.
                    Sigmas(intX, intY) = Sqrt(Sigmas(intX, intY) / 3)
                    If Sigmas(intX, intY) > MaxSigma Then MaxSigma = Sigmas(intX, intY)
                    ' The best cell's pixel coordinates are rounded with CInt at the moment it
                    ' becomes the minimum.
                    If Sigmas(intX, intY) < MinSigma Then
                        MinSigma = Sigmas(intX, intY)
                        intBestX = CInt(locMinX + intX * locXStep)
                        intBestY = CInt(locMinY + intY * locYStep)
                    End If
                End If
            Next
        Next

        ' A best position of exactly 0,0 is treated as no result.
        If intBestX = 0 AndAlso intBestY = 0 Then
            strResult = ""
        ElseIf ConvertFromPixles Then
            strResult = strLatLongFromPixel(intBestX, intBestY)
        Else
            strResult = intBestX.ToString() & "; " & intBestY.ToString()
        End If
        Return strResult
    End Function

    ''' <summary>
    ''' For each station pair, builds the circle of points whose distance ratio matches the pair's
    ''' power difference. It stores the circles in Circles(0..2) and then intersects the circles
    ''' pairwise. Returns a two-element array of latitude, longitude. Needs current station pixels,
    ''' powers and MetersPerPixel.
    ''' </summary>
    Private Function LocateByPowerCircles() As Double()
        Dim dblRatio As Double
        Dim dblDistance As Double
        Dim dblNearPart As Double
        Dim dblFarPart As Double
        Dim intY1 As Integer
        Dim intY2 As Integer
        Dim intX1 As Integer
        Dim intX2 As Integer
        Dim dblPwr1 As Double
        Dim dblPwr2 As Double
        Dim dblCenterX As Double
        Dim dblCenterY As Double
        ' Pair n uses these station indices, so Circles(n) belongs to pair (0,1), (0,2) or (1,2).
        Dim intPairs(,) As Integer = {{0, 1}, {0, 2}, {1, 2}}
        Dim dblAngle As Double
        Dim dblRadius As Double
        Dim dblAvgX As Double
        Dim dblAvgY As Double
        Dim dblSumLat As Double
        Dim dblSumLng As Double
        Dim dblDist0 As Double
        Dim dblDist1 As Double
        Dim ptsCross() As MyPoints
        Dim intCount As Integer = 0

        Alpha = 32

        ' Worked example for one pair: powers −60 and −76, Alpha 32, stations 100 px apart. The
        ' ratio is 10^−0.5 ≈ 0.316, the far part ≈ 76.0 and the near part ≈ 24.0. The radius is
        ' 31.6 / 0.9 ≈ 35.1 px, and the centre sits 35.1 − 24.0 ≈ 11.1 px behind station 1, away
        ' from station 2.
        For n As Integer = 0 To 2
            intX1 = DataSet(intPairs(n, 0)).PositionX
            intY1 = DataSet(intPairs(n, 0)).PositionY
            intX2 = DataSet(intPairs(n, 1)).PositionX
            intY2 = DataSet(intPairs(n, 1)).PositionY
            dblPwr1 = DataSet(intPairs(n, 0)).Power
            dblPwr2 = DataSet(intPairs(n, 1)).Power
            ' Each station's offset is added to its own power, before the swap.
            ' The swap then decides which station counts as stronger.
            If n = 0 Then
                dblPwr1 += Offset1
                dblPwr2 += Offset2
            ElseIf n = 1 Then
                dblPwr1 += Offset1
                dblPwr2 += Offset3
            ElseIf n = 2 Then
                dblPwr1 += Offset2
                dblPwr2 += Offset3
            End If
            ' After the swap station 1 is the stronger one, so the ratio below is at most 1 and
            ' the circle surrounds station 1.
            If dblPwr2 > dblPwr1 Then
                iSwap(intX1, intX2)
                iSwap(intY1, intY2)
                dSwap(dblPwr1, dblPwr2)
            End If
            ' Ratio of the distance to the stronger station over the distance to the weaker one:
            ' 10 raised to minus the power difference over Alpha.
            dblRatio = 10 ^ (-(dblPwr1 - dblPwr2) / Alpha)
            dblDistance = Sqrt((intX1 - intX2) ^ 2 + (intY1 - intY2) ^ 2)
            dblFarPart = dblDistance / (1 + dblRatio)
            dblNearPart = dblRatio * dblFarPart
            ' Direction from the stronger station toward the weaker one. The centre is moved
            ' opposite to it by radius minus near part, which equals ratio² × distance / (1 −
            ' ratio²).
            dblAngle = Atan2(intY2 - intY1, intX2 - intX1)
            dblRadius = dblRatio * dblDistance / (1 - dblRatio * dblRatio)
            dblCenterX = intX1 - (dblRadius - dblNearPart) * Cos(dblAngle)
            dblCenterY = intY1 - (dblRadius - dblNearPart) * Sin(dblAngle)
            Circles(n).PxlR = dblRadius
            Circles(n).PxlX = dblCenterX
            Circles(n).PxlY = dblCenterY
            ' Pixel values (PxlX, PxlY, PxlR) feed the intersection step. Radius in metres and the
            ' centre in latitude/longitude are kept alongside them.
            Circles(n).Radius = dblRadius * MetersPerPixel
            Circles(n).PositionY = LatFromPixel(dblCenterY)
            Circles(n).PositionX = LngFromPixel(dblCenterX)
            Circles(n).Valid = True
        Next

        ' Centroid of the three stations in pixels, used to pick one crossing out of each pair.
        dblAvgX = (DataSet(0).PositionX + DataSet(1).PositionX + DataSet(2).PositionX) / 3
        dblAvgY = (DataSet(0).PositionY + DataSet(1).PositionY + DataSet(2).PositionY) / 3
        dblSumLat = 0
        dblSumLng = 0

        ' Of each pair of crossings, keep the one nearer the centroid of the three stations, then
        ' average the chosen points that exist.
        ptsCross = GetCircleIntersection(Circles(0).PxlX, Circles(0).PxlY, Circles(0).PxlR, Circles(1).PxlX, Circles(1).PxlY, Circles(1).PxlR)
        ' A pair counts as crossing only when its first point's latitude or longitude is non-zero.
        If ptsCross(0).Latitude <> 0 OrElse ptsCross(0).Longitude <> 0 Then intCount += 1
        dblDist0 = Sqrt((dblAvgX - ptsCross(0).PositionX) ^ 2 + (dblAvgY - ptsCross(0).PositionY) ^ 2)
        dblDist1 = Sqrt((dblAvgX - ptsCross(1).PositionX) ^ 2 + (dblAvgY - ptsCross(1).PositionY) ^ 2)
        If dblDist0 < dblDist1 Then
            dblSumLat += ptsCross(0).Latitude
            dblSumLng += ptsCross(0).Longitude
        Else
            dblSumLat += ptsCross(1).Latitude
            dblSumLng += ptsCross(1).Longitude
        End If

        ptsCross = GetCircleIntersection(Circles(0).PxlX, Circles(0).PxlY, Circles(0).PxlR, Circles(2).PxlX, Circles(2).PxlY, Circles(2).PxlR)
        If ptsCross(0).Latitude <> 0 OrElse ptsCross(0).Longitude <> 0 Then intCount += 1
        dblDist0 = Sqrt((dblAvgX - ptsCross(0).PositionX) ^ 2 + (dblAvgY - ptsCross(0).PositionY) ^ 2)
        dblDist1 = Sqrt((dblAvgX - ptsCross(1).PositionX) ^ 2 + (dblAvgY - ptsCross(1).PositionY) ^ 2)
        If dblDist0 < dblDist1 Then
            dblSumLat += ptsCross(0).Latitude
            dblSumLng += ptsCross(0).Longitude
        Else
            dblSumLat += ptsCross(1).Latitude
            dblSumLng += ptsCross(1).Longitude
        End If

        ptsCross = GetCircleIntersection(Circles(1).PxlX, Circles(1).PxlY, Circles(1).PxlR, Circles(2).PxlX, Circles(2).PxlY, Circles(2).PxlR)
        If ptsCross(0).Latitude <> 0 OrElse ptsCross(0).Longitude <> 0 Then intCount += 1
        dblDist0 = Sqrt((dblAvgX - ptsCross(0).PositionX) ^ 2 + (dblAvgY - ptsCross(0).PositionY) ^ 2)
        dblDist1 = Sqrt((dblAvgX - ptsCross(1).PositionX) ^ 2 + (dblAvgY - ptsCross(1).PositionY) ^ 2)
        If dblDist0 < dblDist1 Then
            dblSumLat += ptsCross(0).Latitude
            dblSumLng += ptsCross(0).Longitude
        Else
            dblSumLat += ptsCross(1).Latitude
            dblSumLng += ptsCross(1).Longitude
        End If

        ' Average of the chosen crossings that exist.
        If intCount = 0 Then Return New Double() {0, 0}
        dblSumLat /= intCount
        dblSumLng /= intCount
        Return New Double() {dblSumLat, dblSumLng}
    End Function

    ''' <summary>
    ''' Returns two crossing points of two circles given in screen pixels, each with pixel position
    ''' and latitude/longitude. When the circles do not cross at two points, the entries are not
    ''' filled and keep their defaults.
    ''' </summary>
    Private Function GetCircleIntersection(ByVal x1 As Double, ByVal y1 As Double, ByVal r1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal r2 As Double) As MyPoints()
        ' Screen Y grows downward, so Y is negated for the algebra and negated back when results
        ' are stored.
        y1 = -y1
        y2 = -y2
        Dim ptsResult(1) As MyPoints
        ' Subtracting the two circle equations gives the line A·x + B·y + C = 0 through both
        ' crossings. Solving it for y and substituting into circle 1 gives the quadratic QuadA·x²
        ' + QuadB·x + QuadC = 0.
        Dim dblA As Double = 2 * (x2 - x1)
        Dim dblB As Double = 2 * (y2 - y1)
        Dim dblC As Double = x1 * x1 - x2 * x2 + (y1 * y1 - y2 * y2) + (r2 * r2 - r1 * r1)
        Dim dblQuadA As Double = 1 + dblA * dblA / (dblB * dblB)
        Dim dblQuadB As Double = -2 * (x1 - y1 * dblA / dblB - dblC * dblA / (dblB * dblB))
        Dim dblQuadC As Double = x1 * x1 + y1 * y1 + 2 * (y1 * dblC) / dblB + dblC * dblC / (dblB * dblB) - r1 * r1
        ' A strictly positive discriminant is required, so circles that only touch return no
        ' points. For example, circles of radius 5 at screen (0,0) and (0,−8) give A 0, B 16, C
        ' −64 and a discriminant of 36. The crossings are x = ±3 with screen y = −4.
        If dblQuadB * dblQuadB > 4 * dblQuadA * dblQuadC Then
            Dim dblX As Double = (-dblQuadB + Sqrt(dblQuadB * dblQuadB - 4 * dblQuadA * dblQuadC)) / (2 * dblQuadA)
            Dim dblY As Double = (-dblC - dblX * dblA) / dblB
            ' Pixel positions are rounded with CInt, while latitude and longitude use the
            ' unrounded coordinates.
            ptsResult(0).PositionX = CInt(dblX)
            ptsResult(0).PositionY = CInt(-dblY)
            ptsResult(0).Longitude = LngFromPixel(dblX)
            ptsResult(0).Latitude = LatFromPixel(-dblY)
            ' The second root takes the minus sign of the square root, so the two entries are the
            ' two distinct crossings.
            dblX = (-dblQuadB - Sqrt(dblQuadB * dblQuadB - 4 * dblQuadA * dblQuadC)) / (2 * dblQuadA)
            dblY = (-dblC - dblX * dblA) / dblB
            ptsResult(1).PositionX = CInt(dblX)
            ptsResult(1).PositionY = CInt(-dblY)
            ptsResult(1).Longitude = LngFromPixel(dblX)
            ptsResult(1).Latitude = LatFromPixel(-dblY)
        End If
        Return ptsResult
    End Function

End Class
