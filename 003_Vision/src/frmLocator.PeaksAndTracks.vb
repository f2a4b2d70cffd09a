' Handles the locator form's actions around peaks and tracks. It exports the current position
' estimate as KML text, and it finds the three monitors with the most power at the transmitter
' frequency and loads their traces into the three unit panels. It sends sweep settings to monitors
' as SCPI commands, builds a track by stepping through the first unit's time scrollbar, and then
' cleans that track. Each unit panel's Tag holds its ChannelData, and most steps need all three
' Tags to be set before they sync times, call CalcLocation or scrub the Tracking list. Option
' Compare Text makes the string equality tests below, such as monitor names and SCPI replies,
' ignore case.
Option Compare Text
#Region "Imports"

Option Strict Off
Imports System.IO
Imports System.Math
Imports VisionAPI
Imports System.Text

#End Region

Partial Public Class frmLocator
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    ''' <summary>
    ''' Builds the KML as one string and adds at most one Placemark. Text is added only in the PoA,
    ''' AoA and amplitude modes, and only when neither GPS coordinate is exactly zero; otherwise
    ''' just the header and closing tag are returned. Every number uses the F6 format with the same
    ''' format provider, so the decimal separator does not depend on the user's culture.
    ''' </summary>
    Private Function Export2KML() As String
        Dim TheText As String
        Dim Coords As String, RingAngle As Double

        TheText = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbNewLine
        TheText &= "<kml xmlns=""http://earth.google.com/kml/2.0"">" & vbNewLine

        If DetectionMode = LocaterMode.ThreeMonitorPoA OrElse DetectionMode = LocaterMode.AmplitudeModulation Then
            If GPSSrc.Latitude <> 0 AndAlso GPSSrc.Longitude <> 0 Then
                ' The ring starts due north of the GPS fix, 0.001 degrees away. Each of the 18
                ' steps below adds 20 degrees, so k = 18 reaches 360 degrees and closes the ring
                ' back on its first point. Sine feeds longitude and cosine feeds latitude, so
                ' angles run clockwise from north.
                Coords = GPSSrc.Longitude.ToString("F6", cinv) & "," & (GPSSrc.Latitude + 0.001).ToString("F6", cinv) & ",0"
                For k As Integer = 1 To 18
                    RingAngle = k * PI / 9.0
                    Coords &= " " & (GPSSrc.Longitude + 0.001 * Sin(RingAngle)).ToString("F6", cinv) & "," & (GPSSrc.Latitude + 0.001 * Cos(RingAngle)).ToString("F6", cinv) & ",0"
                Next

                TheText &= "  <Placemark>" & vbNewLine
                TheText &= "    <name>Vision POA Location Estimate</name>" & vbNewLine
                TheText &= "    <description>Vision POA Location Estimate</description>" & vbNewLine
                TheText &= "    <visibility>1</visibility>" & vbNewLine
                TheText &= "    <Style>" & vbNewLine
                TheText &= "    <geomColor>ffffffff</geomColor>" & vbNewLine
                TheText &= "    <LineStyle><width>4</width></LineStyle>" & vbNewLine
                TheText &= "    </Style>" & vbNewLine
                TheText &= "    <LineString>" & vbNewLine
                TheText &= "      <coordinates>" & Coords & "</coordinates>" & vbNewLine
                TheText &= "    </LineString>" & vbNewLine
                TheText &= "  </Placemark>" & vbNewLine
            End If
        End If

        If DetectionMode = LocaterMode.ThreeMonitorAoA Then
            ' HalfWidth is the half-width of the wedge in degrees. With OffsetAngle0 = 20 it is (60 -
            ' 20) / 2 + 3 = 23, so the wedge spans OffsetAngle - 23 to OffsetAngle + 23, converted
            ' to radians below.
            Dim HalfWidth As Single = (60 - OffsetAngle0) / 2 + 3
            Dim UpperEdge As Double = PI * (OffsetAngle + HalfWidth) / 180
            Dim LowerEdge As Double = PI * (OffsetAngle - HalfWidth) / 180
            If GPSSrc.Latitude <> 0 AndAlso GPSSrc.Longitude <> 0 Then
                ' The wedge runs from the GPS fix out 0.1 degrees along the upper edge, then to
                ' the lower edge, and back to the fix. The last point repeats the first so the
                ' LinearRing is closed.
                Coords = GPSSrc.Longitude.ToString("F6", cinv) & "," & GPSSrc.Latitude.ToString("F6", cinv) & ",0"
                Coords &= " " & (GPSSrc.Longitude + 0.1 * Sin(UpperEdge)).ToString("F6", cinv) & "," & (GPSSrc.Latitude + 0.1 * Cos(UpperEdge)).ToString("F6", cinv) & ",0"
                Coords &= " " & (GPSSrc.Longitude + 0.1 * Sin(LowerEdge)).ToString("F6", cinv) & "," & (GPSSrc.Latitude + 0.1 * Cos(LowerEdge)).ToString("F6", cinv) & ",0"
                Coords &= " " & GPSSrc.Longitude.ToString("F6", cinv) & "," & GPSSrc.Latitude.ToString("F6", cinv) & ",0"

                TheText &= "  <Placemark>" & vbNewLine
                TheText &= "    <name>Vision AOA Location Estimate</name>" & vbNewLine
                TheText &= "    <description>Vision AOA Location Estimate</description>" & vbNewLine
                TheText &= "    <visibility>1</visibility>" & vbNewLine
                TheText &= "    <Style>" & vbNewLine
                TheText &= "      <geomColor>ffffffff</geomColor>" & vbNewLine
                TheText &= "      <LineStyle><width>2</width></LineStyle>" & vbNewLine
                TheText &= "      <PolyStyle><color>5fff0000</color><colorMode>normal</colorMode><fill>1</fill><outline>1</outline></PolyStyle>" & vbNewLine
                TheText &= "    </Style>" & vbNewLine
                TheText &= "    <Polygon><outerBoundaryIs>" & vbNewLine
                TheText &= "    <LinearRing>" & vbNewLine
                TheText &= "      <coordinates>" & Coords & "</coordinates>" & vbNewLine
                TheText &= "    </LinearRing>" & vbNewLine
                TheText &= "    </outerBoundaryIs></Polygon>" & vbNewLine
                TheText &= "  </Placemark>" & vbNewLine
            End If
        End If

        TheText &= "</kml>"

        Export2KML = TheText
    End Function

    ''' <summary>
    ''' The overlap option changes the search area used by CalcLocation, so the location is
    ''' recomputed right after the flag is stored.
    ''' </summary>
    Private Sub chkOverlapOnly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOverlapOnly.CheckedChanged
        Set2PoA()
        statusRestrict.Enabled = chkOverlapOnly.Checked

        SetCheckBoxState(chkOverlapOnly, {"Zoom", "Expand"}, statusRestrict)
        boolLimitSearchArea = chkOverlapOnly.Checked
        CalcLocation()
    End Sub

    Private Sub bttnFindMaximumPowerSectors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnFindMaximumPowerSectors.Click
        FindPeakPowers()
    End Sub

    ''' <summary>
    ''' Does nothing when there is only one channel per monitor or no transmitter frequency is set.
    ''' Progress is shown over Channels.Count + 3 steps: one per monitor, then one for each of the
    ''' three panels.
    ''' </summary>
    Private Sub FindPeakPowers()
        Dim Count As Integer
        Dim myPeak As Single
        Dim TheTime As String
        Dim TheTimeDt As Date
        Dim StrongestPeaks(2) As John
        Dim ThisPeak As John

        If MaxChannelsPerBS = 1 OrElse FreqXmitter <= 0 Then Exit Sub
        If DetectionMode = LocaterMode.ThreeMonitorPoA OrElse DetectionMode = LocaterMode.AmplitudeModulation Then
            Me.Cursor = Cursors.WaitCursor
            ToolStripStatusLabel2.BackColor = Color.Green
            ToolStripStatusLabel2.ForeColor = Color.Yellow
            Count = 0
            ToolStripStatusLabel2.Text = "Processing:  0%"

            'Figure out what the time should be.  Either we have to take the last clicked time or if NOTHING has been clicked, then we take the time of the first trace.
            TheTime = Now.ToString("G")
            ' The trace time comes from the selected panel's scrollbar position, or from unit 1
            ' when no panel with data is selected.
            If IsNothing(SelectedPnl) = False AndAlso IsNothing(SelectedPnl.Tag) = False Then
                Dim ChannelData As ChannelData = SelectedPnl.Tag
                If SelectedPnl.Equals(pnlUnit1) Then
                    TheTime = ChannelData.Times(HScrollBar1.Value)
                ElseIf SelectedPnl.Equals(pnlUnit2) Then
                    TheTime = ChannelData.Times(HScrollBar2.Value)
                ElseIf SelectedPnl.Equals(pnlUnit3) Then
                    TheTime = ChannelData.Times(HScrollBar3.Value)
                End If
            Else 'Otherwise get the time from the first location
                TheTime = CType(pnlUnit1.Tag, ChannelData).Times(HScrollBar1.Value)
            End If

            ' Reformats the time into a fixed year-first form before it is passed to the channel
            ' queries. If parsing fails, TryParse leaves the date at its default value.
            Date.TryParse(TheTime, TheTimeDt)
            TheTime = TheTimeDt.ToString("yyyy-MM-dd HH:mm:ss", cinv)

            StrongestPeaks(0).MaxPower = -999
            StrongestPeaks(0).Name = ""
            StrongestPeaks(1).MaxPower = -999
            StrongestPeaks(1).Name = ""
            StrongestPeaks(2).MaxPower = -999
            StrongestPeaks(2).Name = ""

            For Each ChannelInfo As ChannelInfo In Channels
                ThisPeak.MaxPower = -999
                ThisPeak.Name = ""
                ' Only channels whose range strictly contains the transmitter frequency count. A
                ' monitor with no such channel keeps its -999 sentinel, and the strict tests below
                ' mean it never enters the top three.
                For xx As Integer = 1 To MaxChannelsPerBS
                    Dim ChannelDetails As ChannelDetails = GetChannelDetails(ChannelInfo.MonitorName, xx)
                    If ChannelDetails.StartFreq < FreqXmitter AndAlso ChannelDetails.StopFreq > FreqXmitter Then
                        myPeak = GetMaximumChannelAtFrequency(ChannelDetails, ChannelInfo.MonitorName, xx, TheTime, FreqXmitter, booFailedOnly)

                        If myPeak > ThisPeak.MaxPower Then
                            ThisPeak.MaxPower = myPeak
                            ThisPeak.Name = ChannelInfo.MonitorName
                            ThisPeak.Channel = xx
                        End If
                    End If
                Next

                ' Keeps StrongestPeaks(0 to 2) sorted by MaxPower, strongest first, by shifting lower
                ' entries down. For monitor peaks 5, 9, 7 the result is 9, 7, 5. The test is
                ' strict, so on a tie the monitor met first keeps its slot.
                If ThisPeak.MaxPower > StrongestPeaks(0).MaxPower Then
                    StrongestPeaks(2).MaxPower = StrongestPeaks(1).MaxPower
                    StrongestPeaks(2).Name = StrongestPeaks(1).Name
                    StrongestPeaks(2).Channel = StrongestPeaks(1).Channel

                    StrongestPeaks(1).MaxPower = StrongestPeaks(0).MaxPower
                    StrongestPeaks(1).Name = StrongestPeaks(0).Name
                    StrongestPeaks(1).Channel = StrongestPeaks(0).Channel

                    StrongestPeaks(0).MaxPower = ThisPeak.MaxPower
                    StrongestPeaks(0).Name = ThisPeak.Name
                    StrongestPeaks(0).Channel = ThisPeak.Channel
                ElseIf ThisPeak.MaxPower > StrongestPeaks(1).MaxPower Then
                    StrongestPeaks(2).MaxPower = StrongestPeaks(1).MaxPower
                    StrongestPeaks(2).Name = StrongestPeaks(1).Name
                    StrongestPeaks(2).Channel = StrongestPeaks(1).Channel

                    StrongestPeaks(1).MaxPower = ThisPeak.MaxPower
                    StrongestPeaks(1).Name = ThisPeak.Name
                    StrongestPeaks(1).Channel = ThisPeak.Channel
                ElseIf ThisPeak.MaxPower > StrongestPeaks(2).MaxPower Then
                    StrongestPeaks(2).MaxPower = ThisPeak.MaxPower
                    StrongestPeaks(2).Name = ThisPeak.Name
                    StrongestPeaks(2).Channel = ThisPeak.Channel
                End If

                Count = Count + 1
                ToolStripStatusLabel2.Text = "Processing:  " & caPercent(Count / (Channels.Count + 3), 0)
                Application.DoEvents()
            Next

            ' Every monitor is switched off first, so only the three winners end up active, each
            ' with its panel index and channel.
            For k As Integer = 0 To Channels.Count - 1
                Channels(k).Active = False
            Next

            For k As Integer = 0 To 2
                Dim Pnl As Panel = {pnlUnit1, pnlUnit2, pnlUnit3}(k)

                For j As Integer = 0 To Channels.Count - 1
                    If Channels(j).MonitorName = StrongestPeaks(k).Name Then
                        Channels(j).Active = True
                        Channels(j).LocatorIndex = k
                        Channels(j).ChannelNumber = StrongestPeaks(k).Channel

                        ' Clears the panel's old data before the new traces from the database are
                        ' added to it.
                        If IsNothing(Pnl) = False Then Pnl.Tag = Nothing

                        Dim Traces As ChannelData = GetTracesFromDB(StrongestPeaks(k).Name, StrongestPeaks(k).Channel, booFailedOnly, "", Nothing)
                        Channels(j).Direction = Traces.Sector
                        AddTraceToPanel(Traces, k, False)

                        Exit For
                    End If
                Next

                Count = Count + 1
                ToolStripStatusLabel2.Text = "Processing:  " & caPercent(Count / (Channels.Count + 3), 0)
            Next

            'Make sure the tracking for each unit is at (or as close as possible to) the current tracking time that is being shown on the screen.
            If (IsNothing(pnlUnit1.Tag) = False AndAlso IsNothing(pnlUnit2.Tag) = False AndAlso IsNothing(pnlUnit3.Tag) = False) Then
                Dim m As Date = Now
                Date.TryParse(TheTime, m)

                SyncIndex(pnlUnit1, m, HScrollBar1, locRefLevel1)
                SyncIndex(pnlUnit2, m, HScrollBar2, locRefLevel2)
                SyncIndex(pnlUnit3, m, HScrollBar3, locRefLevel3)
                CalcLocation()
            End If

            ToolStripStatusLabel2.BackColor = BackColor
            ToolStripStatusLabel2.ForeColor = Color.Black
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Animates the toolbar in 80-pixel steps, with a Refresh at each step so every width is drawn.
    ''' The final assignment is needed because the steps rarely land on the end width. For a graph
    ''' panel 500 wide, collapsing gives 500, 420 … 20 and then 0.
    ''' </summary>
    Private Sub chkOptions_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOptions.CheckedChanged
        If chkOptions.Checked Then
            For k As Integer = pnlTraceGraphs.Width To 0 Step -80
                pnlToolBar.Width = k
                pnlToolBar.Refresh()
            Next
            pnlToolBar.Width = 0
            pnlToolBar.Refresh()
        Else
            For k As Integer = 10 To pnlTraceGraphs.Width Step 80
                pnlToolBar.Width = k
                pnlToolBar.Refresh()
            Next
            pnlToolBar.Width = pnlTraceGraphs.Width
            pnlToolBar.Refresh()
        End If
    End Sub

    Private Sub txtStartStopFreq_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStartFreq.KeyPress, txtStopFreq.KeyPress
        TextBoxKeyPress(sender, e, Me, False)
    End Sub

    Private Sub txtStartStopFreq_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartFreq.LostFocus, txtStopFreq.LostFocus
        ' Moves the caret to the start so the beginning of the frequency text is what shows.
        CType(sender, System.Windows.Forms.TextBox).SelectionStart = 0
    End Sub

    Private Sub txtRefLevel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRefLevelOffset.KeyPress, txtReferenceLevel.KeyPress
        TextBoxKeyPress(sender, e, Me, True)
    End Sub

    Private Sub bttnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnReset.Click
        SetSweepParams()
    End Sub

    ''' <summary>
    ''' The toolbar is disabled while sending because SendSCPI2Monitor calls Application.DoEvents,
    ''' which could otherwise let its buttons be clicked again mid-send.
    ''' </summary>
    Private Sub bttnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnApply.Click
        Dim URL As String = GetActiveUnitURL()
        If URL.Length > 0 Then
            pnlToolBar.Enabled = False
            ResetSCPIPort(URL)
            If SendSCPI2Monitor(URL, 0) = False Then
                MsgBox("Failed to set parameters on the specified RSM.", MsgBoxStyle.Critical)
            End If
            pnlToolBar.Enabled = True
        End If
    End Sub

    Private Sub bttnApplyAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnApplyAll.Click
        Dim URL As String = "", AllOK As Boolean = True
        pnlToolBar.Enabled = False

        Console.WriteLine("hI")
        For k As Integer = 0 To 2
            URL = GetUnitURL(k)
            If URL.Length > 0 Then
                ResetSCPIPort(URL)
                ' The non-short-circuit And still sends to every unit after a failure. Units
                ' without a URL are skipped and do not affect AllOK.
                AllOK = AllOK And SendSCPI2Monitor(URL, k)
            End If
        Next
        If AllOK = False Then
            MsgBox("Failed to set parameters on one of the RSMs.", MsgBoxStyle.Critical)
        End If

        pnlToolBar.Enabled = True
    End Sub

    ''' <summary>
    ''' Start and stop are read in MHz and scaled by MHz. Empty controls get defaults before the
    ''' commands are built. Each command is sent, and on an error it is retried once; a second error
    ''' stops the rest. Index is used only so that the invalid-frequency message appears once, for
    ''' unit 0, when all units are sent.
    ''' </summary>
    Private Function SendSCPI2Monitor(ByVal URL As String, ByVal Index As Integer) As Boolean
        Dim ReturnValue As String = "", StartHz As Double, StopHz As Double
        If Double.TryParse(txtStartFreq.Text, StartHz) AndAlso Double.TryParse(txtStopFreq.Text, StopHz) Then
            StartHz *= MHz
            StopHz *= MHz
            If cmboRBW.SelectedIndex < 0 Then cmboRBW.SelectedIndex = 6
            If cmboVBW.SelectedIndex < 0 Then cmboVBW.SelectedIndex = 5
            If cmboTraceMode.SelectedIndex < 0 Then cmboTraceMode.SelectedIndex = 0
            If cmboPreamp.SelectedIndex < 0 Then cmboPreamp.SelectedIndex = 0
            If txtReferenceLevel.Text.Length = 0 Then txtReferenceLevel.Text = "-50"
            If txtRefLevelOffset.Text.Length = 0 Then txtRefLevelOffset.Text = "0"

            ' The trace-mode index selects the averaging keyword: 0 sends NORM and 3 sends AVER.
            ' The preamp sends its list index as the state number.
            For Each Temp As String In {"sens:freq:star " & StartHz.ToString("F6", cinv) & vbNewLine,
                                  "sens:freq:stop " & StopHz.ToString("F6", cinv) & vbNewLine,
                                  "sens:band:res " & cmboRBW.Text & vbNewLine,
                                  "sens:band:vid " & cmboVBW.Text & vbNewLine,
                                  "disp:wind:trac:y:scal:rlev " & rVal(txtReferenceLevel.Text).ToString("F1", cinv) & vbNewLine,
                                  "disp:wind:trac:y:scal:rlev:offs " & rVal(txtRefLevelOffset.Text).ToString("F1", cinv) & vbNewLine,
                                  "sens:pow:rf:gain:stat " & cmboPreamp.SelectedIndex.ToString() & vbNewLine,
                                  "sens:aver:type " & {"NORM", "RMIN", "RMAX", "AVER", "MIN", "MAX"}(cmboTraceMode.SelectedIndex)}
                ReturnValue = SendSCPI(Temp, URL, 5000)
                Application.DoEvents()
                If ReturnValue = SCPIError Then
                    ReturnValue = SendSCPI(Temp, URL, 5000)
                    Application.DoEvents()
                End If
                If ReturnValue = SCPIError Then Exit For
            Next
        ElseIf Index = 0 Then
            MsgBox("Start and Stop frequencies are not valid.", MsgBoxStyle.Critical)
        End If

        Return ReturnValue <> SCPIError
    End Function

    ''' <summary>
    ''' Rebuilds the whole track. For each scrollbar position of unit 1, units 2 and 3 are synced to
    ''' that time, the location is computed, and one track point is added. boolAddingAllTracks stays
    ''' set for the length of the loop and is cleared on every exit.
    ''' </summary>
    Private Sub bttnCreateTracks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnCreateTracks.Click
        If DetectionMode = LocaterMode.ThreeMonitorPoA OrElse DetectionMode = LocaterMode.AmplitudeModulation Then
            Dim m As Date
            boolAddingAllTracks = True
            Tracking.Clear()
            If boolTracking = False Then
                boolTracking = True
                chkTracking.ImageIndex = ImageList1.Images.IndexOfKey("TrackOn")
            End If

            Dim ChannelData As ChannelData = pnlUnit1.Tag

            chkSynchronize.Checked = True
            For k As Integer = 0 To HScrollBar1.Maximum
                ' The For limit is read only once, but the body may lower Maximum when the trace
                ' data is shorter. This check skips the positions that are no longer valid.
                If k <= HScrollBar1.Maximum Then
                    HScrollBar1.Value = k
                    If chkShowDatabase.Checked Then
                        If IsNothing(pnlUnit1.Tag) Then boolAddingAllTracks = False : Exit Sub 'This will happen if we try and do an invalid file/IP.
                        If HScrollBar1.Value > ChannelData.Traces.Length - 1 Then HScrollBar1.Maximum = ChannelData.Traces.Length - 1
                        Date.TryParse(ChannelData.Times(HScrollBar1.Value), m)
                    ElseIf LiveData1.TraceCount > 0 Then
                        If IsNothing(LiveData1.TraceCount < 1) Then Exit Sub 'This will happen if we try and do an invalid file/IP.
                        If HScrollBar1.Value > LiveData1.TraceCount - 1 Then HScrollBar1.Maximum = LiveData1.TraceCount - 1
                        m = LiveData1.Times(HScrollBar1.Value)
                    End If

                    If IsNothing(m) = False Then
                        SyncIndex(pnlUnit2, m, HScrollBar2, locRefLevel2)
                        SyncIndex(pnlUnit3, m, HScrollBar3, locRefLevel3)
                    End If

                    CalcLocation()
                    AddTrack2List(HScrollBar1.Value)
                End If
            Next
            boolAddingAllTracks = False

            ' Markers are drawn once, after every point has been added.
            AddAllMarkers()
        End If
    End Sub

    ''' <summary>
    ''' Empties the track list and the map's tracks, then redraws the markers.
    ''' </summary>
    Private Sub bttnClearTracks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnClearTracks.Click
        Tracking.Clear()
        MapFileViewer.DeleteTracks(-1)
        AddAllMarkers()
    End Sub

    Private Sub chkPeakTrack_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPeakTrack.CheckedChanged
        Set2PoA()
        statusPeakTrack.Enabled = chkPeakTrack.Checked

        SetCheckBoxState(chkPeakTrack, {"PeakTrack_On", "PeakTrack_Off"}, statusPeakTrack)
    End Sub

    Private Sub bttnReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnReport.Click
        Dim ReportFileNameToUse As String
        ' Uses a timestamped name and appends a counter while a file exists. If Location - …htm is
        ' taken, the next tries are (1).htm, (2).htm and so on.
        Dim BaseFilename As String = ReportFolder & "\Location - " & Now.ToString("MM-dd-yyyy hh.mm.ss tt")
        ReportFileNameToUse = BaseFilename & ".htm"
        Dim Count As Integer = 0
        While File.Exists(ReportFileNameToUse)
            Count += 1
            ReportFileNameToUse = BaseFilename & "(" & Count.ToString & ").htm"
        End While

        If DetectionMode = LocaterMode.ThreeMonitorPoA OrElse DetectionMode = LocaterMode.AmplitudeModulation Then
            GeneratePOAReport(ReportFileNameToUse)
        Else
            GeneratePOAReport(ReportFileNameToUse)
        End If
    End Sub

#Region "Track Averaging"

    Private Sub radioTrackingAveLow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioTrackingAveLow.CheckedChanged, radioTrackingAveMedium.CheckedChanged, radioTrackingAveHigh.CheckedChanged, radioTrackingAveNone.CheckedChanged
        ' CInt(True) is -1 in VB, so Low gives 1, Medium 2 and High 3, and None gives 0. The
        ' handler also runs for the button being unchecked, so it reads every radio rather than
        ' just the sender.
        TrackingAverageMode = 0 - CInt(radioTrackingAveLow.Checked) - 2 * CInt(radioTrackingAveMedium.Checked) - 3 * CInt(radioTrackingAveHigh.Checked)

        Dim WeightMode As VisionAPI.ctlMapFileViewer.TrackSmoothing = VisionAPI.ctlMapFileViewer.TrackSmoothing.None
        If TrackingAverageMode = 1 Then WeightMode = VisionAPI.ctlMapFileViewer.TrackSmoothing.Low
        If TrackingAverageMode = 2 Then WeightMode = VisionAPI.ctlMapFileViewer.TrackSmoothing.Medium
        If TrackingAverageMode = 3 Then WeightMode = VisionAPI.ctlMapFileViewer.TrackSmoothing.High

        If IsNothing(MapFileViewer) = False Then
            MapFileViewer.TrackAveraging = WeightMode
            MapFileViewer.DrawTrackingPoints = True
        End If

        ' The track is cleaned and smoothed again with the new mode, then redrawn.
        ScrubTracks()
        AddAllMarkers()
        SetCheckBoxState(sender, {"", ""}, Nothing)
    End Sub

#End Region

#Region "Support Functions"

    ''' <summary>
    ''' Uses exact type checks, so a subclass of CheckBox or RadioButton is left unchanged. The
    ''' image index is 1 + CInt(Checked): checked gives 0, which is the first key, and unchecked
    ''' gives 1, the second key.
    ''' </summary>
    Private Sub SetCheckBoxState(ByVal Control As Object, ByVal ImageKeys() As String, ByVal status As ToolStripStatusLabel)
        If Control.GetType Is GetType(CheckBox) Then
            Dim chk As CheckBox = CType(Control, CheckBox)
            If chk.Checked Then
                chk.ForeColor = Color.Navy
                chk.BackColor = clrCheckedBackground
            Else
                chk.ForeColor = Color.Black
                chk.BackColor = clrUnCheckedBackground
            End If
            chk.ImageIndex = ImageList1.Images.IndexOfKey(ImageKeys(1 + CInt(chk.Checked)))
            If IsNothing(status) = False Then status.Enabled = chk.Checked
        ElseIf Control.GetType Is GetType(RadioButton) Then
            Dim rb As RadioButton = CType(Control, RadioButton)
            If rb.Checked Then
                rb.ForeColor = Color.Navy
                rb.BackColor = clrCheckedBackground
            Else
                rb.ForeColor = Color.Black
                rb.BackColor = clrUnCheckedBackground
            End If
            rb.ImageIndex = ImageList1.Images.IndexOfKey(ImageKeys(1 + CInt(rb.Checked)))
            If IsNothing(status) = False Then status.Enabled = rb.Checked
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty string when no panel is selected. Callers treat a zero-length URL as
    ''' meaning there is nothing to send.
    ''' </summary>
    Private Function GetActiveUnitURL() As String
        Dim URL As String = ""
        If IsNothing(SelectedPnl) = False Then
            URL = CType(SelectedPnl.Tag, ChannelData).URL
        End If

        Return URL
    End Function

    ''' <summary>
    ''' Unit numbers 0, 1 and 2 map to the unit 1, 2 and 3 panels.
    ''' </summary>
    Private Function GetUnitURL(ByVal UnitNumber As Single) As String
        Dim ChannelData As New ChannelData
        Dim URL As String = ""

        Select Case UnitNumber
            Case 0
                ChannelData = pnlUnit1.Tag
            Case 1
                ChannelData = pnlUnit2.Tag
            Case 2
                ChannelData = pnlUnit3.Tag
        End Select

        If IsNothing(ChannelData.URL) = False Then
            URL = ChannelData.URL
        End If
        ChannelData = Nothing

        Return URL
    End Function

    ''' <summary>
    ''' Runs only when all three panels hold data. Its distance limit is the perimeter of the
    ''' triangle formed by the three monitors, measured around their centroid (X is longitude, Y is
    ''' latitude). SmoothTracks runs last, so it sees the UsePoint flags set here.
    ''' </summary>
    Friend Sub ScrubTracks()
        If IsNothing(pnlUnit1.Tag) = False AndAlso IsNothing(pnlUnit2.Tag) = False AndAlso IsNothing(pnlUnit3.Tag) = False Then
            Dim dist1 As Single = 0
            Dim dist2 As Single = 0
            Dim ChannelData1 As ChannelData = CType(pnlUnit1.Tag, ChannelData)
            Dim ChannelData2 As ChannelData = CType(pnlUnit2.Tag, ChannelData)
            Dim ChannelData3 As ChannelData = CType(pnlUnit3.Tag, ChannelData)
            Dim TriangleSize As Single = DistanceBetween(CSng(ChannelData1.Latitude), CSng(ChannelData1.Longitude), CSng(ChannelData2.Latitude), CSng(ChannelData2.Longitude))
            TriangleSize += DistanceBetween(CSng(ChannelData2.Latitude), CSng(ChannelData2.Longitude), CSng(ChannelData3.Latitude), CSng(ChannelData3.Longitude))
            TriangleSize += DistanceBetween(CSng(ChannelData1.Latitude), CSng(ChannelData1.Longitude), CSng(ChannelData3.Latitude), CSng(ChannelData3.Longitude))
            Dim CenterLatLon As New PointF(CSng((ChannelData1.Longitude + ChannelData2.Longitude + ChannelData3.Longitude) / 3), CSng((ChannelData1.Latitude + ChannelData2.Latitude + ChannelData3.Latitude) / 3))

            ' Goes backwards so that RemoveAt does not shift points that have not been checked
            ' yet. Points at exactly 0,0 and points more than ten perimeters from the centroid are
            ' dropped. All other points have UsePoint reset to True.
            For k As Integer = Tracking.Count - 1 To 0 Step -1
                If Tracking(k).Latitude = 0 AndAlso Tracking(k).Longitude = 0 Then
                    Tracking.RemoveAt(k)
                ElseIf DistanceBetween(CenterLatLon.Y, CenterLatLon.X, CSng(Tracking(k).Latitude), CSng(Tracking(k).Longitude)) > 10 * TriangleSize Then
                    Tracking.RemoveAt(k)
                Else
                    Tracking(k).UsePoint = True
                End If
            Next

            Dim Slope As Single = 2.0
            ' A spike test. Point k is flagged when it lies more than twice the gap between its
            ' neighbours away from both of them. With neighbours 100 apart, a point 250 from each
            ' is flagged and one 150 from each is kept. Flagged points still act as neighbours,
            ' and lists with fewer than three points are skipped.
            For k As Integer = 1 To Tracking.Count - 2
                Dim d12 As Single = DistanceBetween(CSng(Tracking(k - 1).Latitude), CSng(Tracking(k - 1).Longitude), CSng(Tracking(k).Latitude), CSng(Tracking(k).Longitude))
                dist1 = DistanceBetween(CSng(Tracking(k - 1).Latitude), CSng(Tracking(k - 1).Longitude), CSng(Tracking(k + 1).Latitude), CSng(Tracking(k + 1).Longitude))
                dist2 = DistanceBetween(CSng(Tracking(k).Latitude), CSng(Tracking(k).Longitude), CSng(Tracking(k + 1).Latitude), CSng(Tracking(k + 1).Longitude))
                If d12 > Slope * dist1 AndAlso dist2 > Slope * dist1 Then
                    Tracking(k).UsePoint = False
                End If
            Next

            SmoothTracks()
        End If
    End Sub

    ''' <summary>
    ''' Draws white text on a black box with alpha 100 of 255, sized to the measured text, so the
    ''' label stays readable over any background.
    ''' </summary>
    Private Sub TransparentWrite(ByVal Text As String, ByVal X As Integer, ByVal Y As Integer, ByVal ctlGraphics As Graphics)
        Dim f As New Font("Franklin Gothic", 9)
        Dim w As Integer
        Dim h As Integer
        Dim b As SolidBrush

        w = CInt(ctlGraphics.MeasureString(Text, f).Width)
        h = CInt(ctlGraphics.MeasureString(Text, f).Height)

        b = New SolidBrush(Color.FromArgb(100, 0, 0, 0))
        ctlGraphics.FillRectangle(b, X, Y, w, h)
        b.Dispose()

        b = New SolidBrush(Color.FromArgb(255, 255, 255))
        ctlGraphics.DrawString(Text, f, b, X, Y)

        f.Dispose()
        b.Dispose()
    End Sub

    ''' <summary>
    ''' Squares are summed as Long because an Integer times an Integer can overflow. The sum is
    ''' divided by the combined length of both arrays. For I = {3} and Q = {4} that gives sqrt(25 /
    ''' 2) ≈ 3.54, which CInt rounds to 4.
    ''' </summary>
    Private Function CalcRMS(ByRef Eyes() As Integer, ByRef Qs() As Integer) As Integer
        Dim iSquares As Long = 0
        Dim qSquares As Long = 0
        For n As Integer = 0 To Eyes.Length - 1
            iSquares += CLng(Eyes(n)) * CLng(Eyes(n))
            qSquares += CLng(Qs(n)) * CLng(Qs(n))
        Next
        Return CInt(Sqrt((iSquares + qSquares) / (Eyes.Length + Qs.Length)))
    End Function

#End Region

#End Region

End Class
