' Draws the locator's map overlays and handles layout and mouse input for the three trace panels.
' AddAllMonitors places monitor markers, sector edge lines and the search-area outline;
' AddAllMarkers places the source estimate and the visited track; AddHeatMap fills the search grid
' with cells shaded from Sigmas, optionally filtered by InOverlapRegion. They share the pixel
' search box (locMinX, locMinY, locXStep, locYStep, Cells), whose step sizes AddHeatMap derives
' from locMaxX and locMaxY. Positions move between pixels and latitude/longitude through
' GetXFromLong, GetYFromLat, LatFromPixel and LngFromPixel on MapFileViewer. Screen angles are in
' degrees, with 0 pointing up and values growing clockwise (90 is right, 180 is down), as
' GetLineEnd treats them.
Option Compare Text

Imports System.Math
Imports ComponentOwl.BetterListView

Partial Public Class frmLocator
    Inherits System.Windows.Forms.Form

    ' Setup limits of search area

    Private Sub AddAllMonitors()
        ' Add the monitor locations on the map to show where the channels are

        Dim dblLatLng() As Object
        Dim Location, Title As String
        ' Without a channel array there is nothing to place, so the map keeps whatever it already
        ' shows.
        If IsNothing(Channels) Then Exit Sub

        ' Every MonitorIndex is checked against the list before anything is deleted, so a stale
        ' index leaves the previous markers and lines on the map untouched instead of
        ' half-redrawing it.
        For i As Integer = 0 To Channels.Length - 1
            If Channels(i).MonitorIndex >= BetterList.Items.Count Then Exit Sub
        Next

        dblLatLng = {"", "", "", "", ""}

        ' Both monitor markers and all lines (sector edges and the search box) are cleared first
        ' so repeated calls don't stack duplicate overlays.
        MapFileViewer.DeleteMonitors()
        MapFileViewer.DeleteLines()
        With MapFileViewer
            If DetectionMode = LocaterMode.ThreeMonitorPoA OrElse DetectionMode = LocaterMode.AmplitudeModulation Then
                For i As Integer = 0 To Channels.Length - 1
                    ' The monitor's position and name come from the Tag of the BetterList row that
                    ' the channel's MonitorIndex points to.
                    Dim m As MonitorInfo = DirectCast(BetterList.Items(Channels(i).MonitorIndex).Tag, MonitorInfo)
                    If Channels(i).Active = False Then
                        dblLatLng(2) = m.Name
                        dblLatLng(3) = ""
                        .AddMonitor(New VisionAPI.PointD(m.Longitude, m.Latitude), m.Name, "", Color.BurlyWood)
                    Else
                        ' Active channels are labelled by their one-based locator slot, e.g.
                        ' LocatorIndex 0 on monitor "North" gives the marker text "1" and the
                        ' title "1: North".
                        Location = (Channels(i).LocatorIndex + 1).ToString
                        Title = Location & ": " & m.Name
                        .AddMonitor(New VisionAPI.PointD(m.Longitude, m.Latitude), Title, Location, Color.LightBlue)
                    End If

                    ' Sector edge lines are drawn only for active channels when a base station can
                    ' carry several channels and SectoredChannels is set; each edge is Direction
                    ' minus or plus 60 degrees.
                    If Channels(i).Active AndAlso MaxChannelsPerBS > 1 Then

                        If DetectionMode = LocaterMode.ThreeMonitorPoA OrElse DetectionMode = LocaterMode.AmplitudeModulation Then
                            If SectoredChannels Then
                                Dim TerminatedLineLength As Single = 0.15
                                Dim Degrees_Sector As Single = 60.0F
                                Dim LatDist As Single
                                Dim LngDist As Single
                                LatDist = CSng(Sin((Channels(i).Direction - Degrees_Sector) * PI / 180.0F))
                                LngDist = CSng(Cos((Channels(i).Direction - Degrees_Sector) * PI / 180.0F))
                                LngDist *= DegreesPerMeterLat(m.Latitude) / DegreesPerMeterLng(m.Latitude)
                                dblLatLng(0) = m.Latitude
                                dblLatLng(1) = m.Longitude
                                dblLatLng(2) = m.Latitude + TerminatedLineLength * LngDist
                                dblLatLng(3) = m.Longitude + TerminatedLineLength * LatDist
                                ' Convert the line to the viewing portion of the screen (with respect to the map's center) & ensure it is visible on screen
                                Dim pt As New PointF(GetXFromLong(m.Longitude, False), GetYFromLat(m.Latitude, False))
                                ' The end point actually drawn comes from pixel space: GetLineEnd
                                ' extends the ray from the monitor's pixel to the edge of the
                                ' search box, and the result is converted back to
                                ' latitude/longitude. For example, Direction 90 gives edges at 30
                                ' and 150 degrees.
                                pt = GetLineEnd(pt, Channels(i).Direction - Degrees_Sector)
                                dblLatLng(2) = LatFromPixel(pt.Y) ' Latitude
                                dblLatLng(3) = LngFromPixel(pt.X) ' Longitude
                                dblLatLng(4) = 1
                                ' VisionAPI.PointD is built as (longitude, latitude) throughout,
                                ' matching LatFromPixel reading .Y and LngFromPixel reading .X.
                                MapFileViewer.AddLine(New VisionAPI.PointD(m.Longitude, m.Latitude), New VisionAPI.PointD(dblLatLng(3), dblLatLng(2)), Color.Red, 2)
                                LatDist = CSng(Sin((Channels(i).Direction + Degrees_Sector) * PI / 180.0F))
                                LngDist = CSng(Cos((Channels(i).Direction + Degrees_Sector) * PI / 180.0F))
                                LngDist *= DegreesPerMeterLat(m.Latitude) / DegreesPerMeterLng(m.Latitude)
                                dblLatLng(0) = m.Latitude
                                dblLatLng(1) = m.Longitude
                                dblLatLng(2) = m.Latitude + TerminatedLineLength * LngDist
                                dblLatLng(3) = m.Longitude + TerminatedLineLength * LatDist
                                dblLatLng(4) = 1
                                ' Convert the line to the viewing portion of the screen (with respect to the map's center) & ensure it is visible on screen
                                pt = New PointF(GetXFromLong(m.Longitude, False), GetYFromLat(m.Latitude, False))
                                pt = GetLineEnd(pt, Channels(i).Direction + Degrees_Sector)
                                dblLatLng(2) = LatFromPixel(pt.Y) ' Latitude
                                dblLatLng(3) = LngFromPixel(pt.X) ' Longitude
                                MapFileViewer.AddLine(New VisionAPI.PointD(m.Longitude, m.Latitude), New VisionAPI.PointD(dblLatLng(3), dblLatLng(2)), Color.Red, 2)
                            End If
                        End If
                    End If
                Next
                ' The search-area outline is drawn only when GPSSrc holds a position, with -1 in
                ' either coordinate treated as no position here.
                If GPSSrc.Latitude <> -1 AndAlso GPSSrc.Longitude <> -1 Then
                    ' Add box around search area
                    'Top
                    dblLatLng(0) = LatFromPixel(locMinY) ' Minimum Latitude
                    ' The outline spans pixels locMinX to locMinX + Cells*locXStep and locMinY to
                    ' locMinY + Cells*locYStep, the same extent as the heat-map grid. Its four
                    ' sides are converted corner by corner to latitude/longitude.
                    dblLatLng(1) = LngFromPixel(locMinX)
                    dblLatLng(2) = LatFromPixel(locMinY) ' Latitude
                    dblLatLng(3) = LngFromPixel(locMinX + Cells * locXStep) ' Longitude
                    dblLatLng(4) = 0
                    MapFileViewer.AddLine(New VisionAPI.PointD(CDbl(dblLatLng(1)), CDbl(dblLatLng(0))), New VisionAPI.PointD(CDbl(dblLatLng(3)), CDbl(dblLatLng(2))), Color.Red, 2)
                    'Right
                    dblLatLng(0) = LatFromPixel(locMinY + Cells * locYStep)
                    dblLatLng(1) = LngFromPixel(locMinX + Cells * locXStep)
                    dblLatLng(2) = LatFromPixel(locMinY) ' Latitude
                    dblLatLng(3) = LngFromPixel(locMinX + Cells * locXStep) ' Longitude
                    dblLatLng(4) = 0
                    MapFileViewer.AddLine(New VisionAPI.PointD(CDbl(dblLatLng(1)), CDbl(dblLatLng(0))), New VisionAPI.PointD(CDbl(dblLatLng(3)), CDbl(dblLatLng(2))), Color.Red, 2)
                    'Bottom
                    dblLatLng(0) = LatFromPixel(locMinY + Cells * locYStep)
                    dblLatLng(1) = LngFromPixel(locMinX + Cells * locXStep)
                    dblLatLng(2) = LatFromPixel(locMinY + Cells * locYStep) ' Latitude
                    dblLatLng(3) = LngFromPixel(locMinX) ' Longitude
                    dblLatLng(4) = 0
                    MapFileViewer.AddLine(New VisionAPI.PointD(CDbl(dblLatLng(1)), CDbl(dblLatLng(0))), New VisionAPI.PointD(CDbl(dblLatLng(3)), CDbl(dblLatLng(2))), Color.Red, 2)
                    'Left
                    dblLatLng(0) = LatFromPixel(locMinY)
                    dblLatLng(1) = LngFromPixel(locMinX)
                    dblLatLng(2) = LatFromPixel(locMinY + Cells * locYStep) ' Latitude
                    dblLatLng(3) = LngFromPixel(locMinX) ' Longitude
                    dblLatLng(4) = 0
                    MapFileViewer.AddLine(New VisionAPI.PointD(CDbl(dblLatLng(1)), CDbl(dblLatLng(0))), New VisionAPI.PointD(CDbl(dblLatLng(3)), CDbl(dblLatLng(2))), Color.Red, 2)
                End If
            ElseIf DetectionMode = LocaterMode.OneMonitorAoA Then
                ' The channel currently shown in panel 1 is the only one drawn highlighted with
                ' sector strokes; every other monitor gets a BurlyWood marker with the fixed label
                ' "4".
                Dim cd As ChannelData = DirectCast(pnlUnit1.Tag, ChannelData)
                ' The three strokes below have a fixed length in degrees, not pixels, and, unlike
                ' the multi-monitor branch, are not clipped to the search box.
                Dim CloseLine As Double = 0.0025 * 1.4 'length of terminator lines (in degrees of latitude) that close the sector.
                Dim m As MonitorInfo
                For i As Integer = 0 To Channels.Length - 1
                    m = DirectCast(BetterList.Items(Channels(i).MonitorIndex).Tag, MonitorInfo)
                    dblLatLng(0) = m.Latitude
                    dblLatLng(1) = m.Longitude
                    If IsNothing(cd) OrElse Channels(i).MonitorName <> cd.MonitorName Then
                        dblLatLng(2) = m.Name
                        dblLatLng(3) = "4"
                        MapFileViewer.AddMonitor(New VisionAPI.PointD(m.Longitude, m.Latitude), dblLatLng(2), dblLatLng(3), Color.BurlyWood)
                    Else
                        dblLatLng(2) = (Channels(i).LocatorIndex + 1).ToString & ": " & m.Name
                        dblLatLng(3) = (Channels(i).LocatorIndex + 1).ToString
                        MapFileViewer.AddMonitor(New VisionAPI.PointD(m.Longitude, m.Latitude), dblLatLng(2), dblLatLng(3), Color.PowderBlue)
                        Dim SectorLatLng() As Object = {m.Latitude, m.Longitude, Nothing, Nothing, Nothing, Nothing, Nothing} ' array must exist and also be cleared
                        Dim partial_angle As Single = (60.0F - OffsetAngle0) / 2 + 3
                        Dim LatDist As Single
                        Dim LngDist As Single
                        LatDist = CSng(Sin((OffsetAngle - partial_angle) * PI / 180.0F))
                        LngDist = CSng(Cos((OffsetAngle - partial_angle) * PI / 180.0F))
                        LngDist *= DegreesPerMeterLat(m.Latitude) / DegreesPerMeterLng(m.Latitude)
                        SectorLatLng(2) = m.Latitude + 0.085 * LngDist
                        SectorLatLng(3) = m.Longitude + 0.085 * LatDist / Cos(GPSSrc.Latitude * PI / 180)
                        LatDist = CSng(Sin((OffsetAngle + partial_angle) * PI / 180.0F))
                        LngDist = CSng(Cos((OffsetAngle + partial_angle) * PI / 180.0F))
                        LngDist *= DegreesPerMeterLat(m.Latitude) / DegreesPerMeterLng(m.Latitude)
                        SectorLatLng(4) = m.Latitude + 0.085 * LngDist
                        SectorLatLng(5) = m.Longitude + 0.085 * LatDist / Cos(GPSSrc.Latitude * PI / 180)
                        SectorLatLng(6) = 0
                        ' Three strokes start at the monitor: Direction-60 and Direction+60 mark
                        ' the sector edges, and Direction+180 points opposite the heading. For
                        ' example, Direction 0 gives strokes at 300, 60 and 180 degrees.
                        Dim angle As Double = (Channels(i).Direction - 60) * PI / 180 'côté droit de la sectorisation 
                        LatDist = CSng(Sin(angle))
                        LngDist = CSng(Cos(angle))
                        LngDist *= DegreesPerMeterLat(m.Latitude) / DegreesPerMeterLng(m.Latitude)
                        dblLatLng(0) = m.Latitude
                        dblLatLng(1) = m.Longitude
                        dblLatLng(4) = 1
                        ' The sine term moves longitude and the cosine term moves latitude, so 0
                        ' degrees points north. The cosine is scaled by
                        ' DegreesPerMeterLat/DegreesPerMeterLng at the monitor's latitude.
                        dblLatLng(2) = m.Latitude + CloseLine * LngDist
                        dblLatLng(3) = m.Longitude + CloseLine * LatDist
                        MapFileViewer.AddLine(New VisionAPI.PointD(dblLatLng(1), dblLatLng(0)), New VisionAPI.PointD(dblLatLng(3), dblLatLng(2)), Color.Red, 2)
                        angle = (Channels(i).Direction + 60) * PI / 180 'clise du côté gauche de la sectorisation
                        LatDist = CSng(Sin(angle))
                        LngDist = CSng(Cos(angle))
                        LngDist *= DegreesPerMeterLat(m.Latitude) / DegreesPerMeterLng(m.Latitude)
                        dblLatLng(0) = m.Latitude
                        dblLatLng(1) = m.Longitude
                        dblLatLng(4) = 1
                        dblLatLng(2) = m.Latitude + CloseLine * LngDist
                        dblLatLng(3) = m.Longitude + CloseLine * LatDist
                        MapFileViewer.AddLine(New VisionAPI.PointD(dblLatLng(1), dblLatLng(0)), New VisionAPI.PointD(dblLatLng(3), dblLatLng(2)), Color.Red, 2)
                        angle = (Channels(i).Direction + 180) * PI / 180
                        LatDist = CSng(Sin(angle))
                        LngDist = CSng(Cos(angle))
                        LngDist *= DegreesPerMeterLat(m.Latitude) / DegreesPerMeterLng(m.Latitude)
                        dblLatLng(0) = m.Latitude
                        dblLatLng(1) = m.Longitude
                        dblLatLng(4) = 1
                        dblLatLng(2) = m.Latitude + CloseLine * LngDist
                        dblLatLng(3) = m.Longitude + CloseLine * LatDist
                        MapFileViewer.AddLine(New VisionAPI.PointD(dblLatLng(1), dblLatLng(0)), New VisionAPI.PointD(dblLatLng(3), dblLatLng(2)), Color.Red, 2)
                    End If
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' Redraws the source estimate and the visited path for the multi-monitor modes. Because
    ''' DeleteMonitors runs here too, monitor markers vanish until AddAllMonitors is called again.
    ''' </summary>
    Private Sub AddAllMarkers()

        Dim dblLatLng() As Object = {"", "", "", "", ""}
        MapFileViewer.DeleteMonitors()
        If DetectionMode = LocaterMode.ThreeMonitorPoA OrElse DetectionMode = LocaterMode.AmplitudeModulation Then
            If DetectionMode = LocaterMode.ThreeMonitorPoA OrElse DetectionMode = LocaterMode.AmplitudeModulation Then
                MapFileViewer.DeleteEstimates()
            End If
            ' A zero latitude or longitude is treated as no fix, so no estimate is placed and the
            ' status bar reports the failure instead.
            If IsNothing(GPSSrc) = False AndAlso GPSSrc.Latitude <> 0 AndAlso GPSSrc.Longitude <> 0 Then
                MapFileViewer.AddEstimate(New VisionAPI.PointD(GPSSrc.Longitude, GPSSrc.Latitude), VisionAPI.ctlMapFileViewer.ESTMARKER.NO_MARKER, Color.Red)
            Else

                ToolStripStatusLabel1.Text = "Could not locate a source in the selected region."
            End If

            ' Add path visited
            If boolTracking AndAlso Tracking.Count > 0 Then
                If DetectionMode = LocaterMode.ThreeMonitorPoA OrElse DetectionMode = LocaterMode.AmplitudeModulation Then
                    ' Track 0 is cleared before every stored Tracking point is re-added, so the
                    ' path is rebuilt in full each call rather than appended to.
                    MapFileViewer.DeleteTracks(0)
                    With MapFileViewer
                        For i As Integer = 0 To Tracking.Count - 1
                            ' Each visited point is added to track 0 in red with width 4 and
                            ' carries its own TimeStamp.
                            .AddTracks(New VisionAPI.PointD(Tracking(i).Longitude, Tracking(i).Latitude), 0, Color.Red, 4, Tracking(i).TimeStamp)
                        Next
                    End With
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tests whether pixel (Xi, Yi) lies inside the 120-degree sector (Direction ± 60) of every
    ''' active sectored channel. It returns False at the first channel whose sector excludes the
    ''' point, and True if no channel excludes it, including when no channel is active or
    ''' MaxChannelsPerBS is 1.
    ''' </summary>
    Private Function InOverlapRegion(ByVal Xi As Single, ByVal Yi As Single) As Boolean
        ' Determine if we were looking or not at the degrees in the overlap zone
        Dim OmniX0, OmniY0 As Integer
        InOverlapRegion = True
        For i As Integer = 0 To Channels.Length - 1
            ' The result is reset per channel so that a skipped (inactive) channel counts as not
            ' excluding the point.
            InOverlapRegion = True
            If Channels(i).Active AndAlso MaxChannelsPerBS > 1 Then
                Dim m As MonitorInfo = DirectCast(BetterList.Items(Channels(i).MonitorIndex).Tag, MonitorInfo)
                Dim OffsetAngle As Single
                ' This local 60-degree value hides the class member of the same name used in
                ' AddAllMonitors; the sector half-width here is always 60.
                OffsetAngle = 60.0F
                OmniX0 = GetXFromLong(m.Longitude, False)
                OmniY0 = GetYFromLat(m.Latitude, False)
                Dim Theta1, Theta2 As Double
                ' Convert to Radians:
                Theta1 = (Channels(i).Direction - OffsetAngle) * PI / 180.0F
                Theta2 = (Channels(i).Direction + OffsetAngle) * PI / 180.0F

                ' One wrap moves each edge angle into the range 0 to 2π before choosing which side
                ' of its line is inside.
                If Theta1 < 0 Then Theta1 += 2 * PI
                If Theta2 < 0 Then Theta2 += 2 * PI
                If Theta1 > 2 * PI Then Theta1 -= 2 * PI
                If Theta2 > 2 * PI Then Theta2 -= 2 * PI

                ' The edge through the monitor pixel satisfies Y = OmniY0 - (X - OmniX0)/tan(θ),
                ' because screen Y grows downward. The inside of the first edge is its clockwise
                ' side, and vertical-slope headings are handled separately to avoid dividing by
                ' tan. For example, with Direction 90 the edges are 30° and 150°; a point 100 px
                ' right of the monitor has line Y values of -173 and +173, and since 0 lies
                ' between them it is inside.
                If Theta1 = PI / 2 Then
                    InOverlapRegion = Yi > OmniY0
                ElseIf Theta1 = 3 * PI / 2 Then
                    InOverlapRegion = Yi < OmniY0
                ElseIf Theta1 < PI Then
                    InOverlapRegion = Yi > OmniY0 - (Xi - OmniX0) / Tan(Theta1)
                ElseIf Theta1 > PI Then
                    InOverlapRegion = Yi < OmniY0 - (Xi - OmniX0) / Tan(Theta1)
                Else
                    InOverlapRegion = False
                End If
                If InOverlapRegion Then
                    ' The second edge keeps its counter-clockwise side, so passing both tests
                    ' places the point between the two edges.
                    If Theta2 = PI / 2 Then
                        InOverlapRegion = Yi < OmniY0
                    ElseIf Theta2 = 3 * PI / 2 Then
                        InOverlapRegion = Yi > OmniY0
                    ElseIf Theta2 < PI Then
                        InOverlapRegion = Yi < OmniY0 - (Xi - OmniX0) / Tan(Theta2)
                    ElseIf Theta2 > PI Then
                        InOverlapRegion = Yi > OmniY0 - (Xi - OmniX0) / Tan(Theta2)
                    Else
                        InOverlapRegion = False
                    End If
                End If
                If InOverlapRegion = False Then Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Fills each grid cell of the search box with a translucent green whose brightness grows as
    ''' the cell's Sigmas value approaches MinSigma. It also sets locXStep and locYStep, which the
    ''' outline in AddAllMonitors and the clipping in GetLineEnd rely on.
    ''' </summary>
    Private Sub AddHeatMap()
        'Draws all locations with their confidence value as a green intensity, using the min/max from values

        Dim X0, Y0 As Double, Lat0, Lat1, Lng0, Lng1 As Double
        Dim C As Integer
        Me.Cursor = Cursors.WaitCursor

        ' A search box starting at pixel (0, 0) is treated as having no GPS-derived area.
        If locMinX = 0 AndAlso locMinY = 0 Then
            ' No gps so the heat map is invalid
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Console.WriteLine("Draw heat: " & locMinY.ToString & ", " & locMinX.ToString)
        Dim dblLatLng() As Object = {Nothing, Nothing, Nothing, Nothing, Nothing}
        ' The track bar value becomes the alpha of every colour, so it controls how much of the
        ' map shows through.
        C = (trackbatHeatMapIntensity).Value
        Dim Colors() As Color = {Color.FromArgb(C, 100, 100, 100), Color.FromArgb(C, 100, 110, 100), Color.FromArgb(C, 100, 120, 100), Color.FromArgb(C, 100, 130, 100),
                    Color.FromArgb(C, 100, 140, 100), Color.FromArgb(C, 100, 150, 100), Color.FromArgb(C, 100, 160, 100), Color.FromArgb(C, 100, 170, 100),
                    Color.FromArgb(C, 80, 180, 80), Color.FromArgb(C, 60, 190, 60), Color.FromArgb(C, 40, 200, 40), Color.FromArgb(C, 20, 210, 20),
                    Color.FromArgb(C, 10, 220, 10), Color.FromArgb(C, 0, 230, 0), Color.FromArgb(C, 0, 250, 0)}

        ' Setup limits of search area
        locXStep = (locMaxX - locMinX) / Cells
        ' Grid steps are in pixels; e.g. locMinX 100, locMaxX 400 and Cells 30 give a locXStep of
        ' 10.
        locYStep = (locMaxY - locMinY) / Cells
        MapFileViewer.DeleteRectangles()
        ' Estimates are cleared along with rectangles, so the source marker must be re-added by
        ' AddAllMarkers afterwards.
        MapFileViewer.DeleteEstimates()
        For X As Integer = 0 To Cells - 1
            For Y As Integer = 0 To Cells - 1
                ' X0 and Y0 are the cell's top-left pixel; the rectangle spans one step right and
                ' down from it.
                X0 = locMinX + X * locXStep
                Y0 = locMinY + Y * locYStep
                If boolLimitSearchArea Then
                    ' With boolLimitSearchArea set, cells whose top-left corner falls outside any
                    ' active sector are left undrawn.
                    If InOverlapRegion(X0, Y0) = False Then Continue For
                End If
                ' Only cells with a positive Sigmas value are drawn, which also keeps the division
                ' below away from zero, and only once MinSigma holds a real minimum.
                If Sigmas(X, Y) > 0 AndAlso MinSigma < Double.MaxValue Then
                    Lat0 = LatFromPixel(Y0)
                    Lat1 = LatFromPixel(Y0 + locYStep)
                    Lng0 = LngFromPixel(X0)
                    Lng1 = LngFromPixel(X0 + locXStep)
                    ' The colour index is 14*MinSigma/Sigma, capped at 14. For example, MinSigma 2
                    ' with Sigma 4 gives index 7, a mid green, and a cell equal to MinSigma gets
                    ' index 14, the brightest.
                    Dim ColorIndex As Integer = Min(CInt((Colors.Count - 1) * MinSigma / Sigmas(X, Y)), Colors.Count - 1)
                    Console.WriteLine("({0}, {1}): {2}; {3}, {4}, {5}", X, Y, MinSigma, Sigmas(X, Y), ColorIndex, Colors(ColorIndex))
                    Dim ds As New VisionAPI.RectangleD(Lng0, Lat0, Lng1, Lat1)
                    MapFileViewer.AddRectangle(ds, Colors(ColorIndex), 0, True, True)
                End If
            Next
        Next
        MapFileViewer.Refresh()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Extends a ray from pixel pt at screen angle Theta to where it leaves the search box and
    ''' returns that pixel. With no search box it returns pt unchanged, giving a zero-length line.
    ''' </summary>
    Private Function GetLineEnd(ByVal pt As PointF, ByVal Theta As Single) As PointF
        ' Determine where the line ends based on the pixel and the degree
        Dim X As Single
        Dim Y As Single
        ' Default, up
        Dim min As PointF
        Dim max As PointF
        X = pt.X
        Y = pt.Y
        If locMinX = 0 AndAlso locMinY = 0 Then
            Return New PointF(X, Y)
        End If
        min = New PointF(locMinX, locMinY)
        max = New PointF(locMinX + Cells * locXStep, locMinY + Cells * locYStep)
        ' A single wrap brings Theta into 0 to 360; m is the slope used for both the side-edge and
        ' the top/bottom-edge intercepts.
        If Theta > 360 Then Theta -= 360
        If Theta < 0 Then Theta += 360
        Dim m As Double
        m = Tan(Theta * PI / 180)
        If Theta = 0 Then
            ' Heading up
            Y = min.Y
        ElseIf Theta = 90 Then
            ' Heading right
            X = max.X
        ElseIf Theta = 180 Then
            ' Heading down
            Y = max.Y
        ElseIf Theta = 270 Then
            ' Heading left
            X = min.X
        ElseIf Theta < 180 Then
            ' Heading up-right
            X = max.X
            ' The side edge (right here, left in the other branch) is tried first; if its Y falls
            ' outside the box, the ray leaves through the top or bottom instead. For example, from
            ' (100, 100) in a 0–200 box at 30 degrees, Y at the right edge is -73, so it clips to
            ' the top at X = 100 + 100*tan 30 ≈ 158.
            Y = CSng(pt.Y - (max.X - pt.X) / m)
            If Y < min.Y OrElse Y > max.Y Then
                If Theta < 90 Then
                    Y = min.Y
                    X = CSng(pt.X - (min.Y - pt.Y) * m)
                Else
                    Y = max.Y
                    X = CSng(pt.X - (max.Y - pt.Y) * m)
                End If
            End If
        Else
            ' Heading up-left
            X = min.X
            Y = CSng(pt.Y - (min.X - pt.X) / m)
            If Y < min.Y OrElse Y > max.Y Then
                If Theta > 270 Then
                    Y = min.Y
                    X = CSng(pt.X - (min.Y - pt.Y) * m)
                Else
                    Y = max.Y
                    X = CSng(pt.X - (max.Y - pt.Y) * m)
                End If
            End If
        End If
        Return New PointF(X, Y)
    End Function

    ''' <summary>
    ''' Exchanges two integers through a temporary; dSwap does the same for doubles.
    ''' </summary>
    Private Sub iSwap(ByRef a As Integer, ByRef b As Integer)
        ' Integer swap

        Dim t As Integer
        t = a
        a = b
        b = t
    End Sub
    Private Sub dSwap(ByRef a As Double, ByRef b As Double)
        ' Double swap

        Dim t As Double
        t = a
        a = b
        b = t
    End Sub

    ''' <summary>
    ''' Stacks the three unit panels vertically below the toolbar band, each a third of the
    ''' remaining height, and pins each monitor combo box to its panel's top-right corner.
    ''' </summary>
    Private Sub ResizePanels()
        timerResize.Stop()
        Dim E As Integer = pnlToolBarHeight + 2
        Dim W As Integer = pnlTraceGraphs.ClientSize.Width - pnlTraceGraphs.Padding.Left - pnlTraceGraphs.Padding.Right
        Dim H As Integer = Min(CInt(0.75 * W), (pnlTraceGraphs.ClientSize.Height - E) \ 3)

        ' Each panel gets an equal third by integer division, with one pixel left as a gap. For
        ' example, client height 602 and toolbar 30 give E 32, H 190, tops 32, 222 and 412, and
        ' heights of 189.
        H = (pnlTraceGraphs.ClientSize.Height - E) \ 3

        pnlUnit1.Left = pnlTraceGraphs.Padding.Left
        pnlUnit2.Left = pnlTraceGraphs.Padding.Left
        pnlUnit3.Left = pnlTraceGraphs.Padding.Left

        pnlUnit1.Top = E
        pnlUnit2.Top = E + H
        pnlUnit3.Top = E + 2 * H

        pnlUnit1.Height = H - 1
        pnlUnit2.Height = H - 1
        pnlUnit3.Height = H - 1
        pnlUnit1.Width = W
        pnlUnit2.Width = W
        pnlUnit3.Width = W
        comboMonitor1.Top = 0
        comboMonitor2.Top = 0
        comboMonitor3.Top = 0

        comboMonitor1.Left = pnlUnit1.ClientSize.Width - comboMonitor1.Width
        comboMonitor2.Left = pnlUnit2.ClientSize.Width - comboMonitor2.Width
        comboMonitor3.Left = pnlUnit3.ClientSize.Width - comboMonitor3.Width
        ' Panels are redrawn from live data unless the database view is checked.
        RedrawAllPanels(Not chkShowDatabase.Checked)

        ' The load-progress panel sits 40 pixels to the left of the trace-graph panel.
        pnlLoadProgress.Left = pnlTraceGraphs.Left - pnlLoadProgress.Width - 40

    End Sub
    ''' <summary>
    ''' Longitude is taken in radians by default and converted to degrees; callers here pass False
    ''' because MonitorInfo holds degrees. The result is 0 while the map's horizontal extent is
    ''' degenerate (MapLX equals MapUX).
    ''' </summary>
    Private Function GetXFromLong(ByVal Longitude As Double, Optional Radians As Boolean = True) As Integer
        If MapLX = MapUX Then Return 0
        If Radians Then Longitude = 180.0R * Longitude / PI
        Return (MapFileViewer.Coords2Pnt(New VisionAPI.PointD(Longitude, 0)).X)
    End Function
    ''' <summary>
    ''' Only the Y of the converted point is used, so the dummy longitude of 0 does not affect the
    ''' result; the same degenerate-map check applies.
    ''' </summary>
    Private Function GetYFromLat(ByVal Latitude As Double, Optional Radians As Boolean = True) As Integer
        If MapLX = MapUX Then Return 0
        If Radians Then Latitude = 180.0R * Latitude / PI
        Return (MapFileViewer.Coords2Pnt(New VisionAPI.PointD(0, Latitude)).Y)
    End Function
    Private Function strLatLongFromPixel(ByVal X As Integer, ByVal Y As Integer) As String
        Dim latlng As VisionAPI.PointD
        latlng = MapFileViewer.Pnt2Coords(New VisionAPI.PointD(X, Y))
        ' The text is written as "latitude; longitude", each with six decimals, formatted with the
        ' culture held in Sam.ci.
        Return latlng.Y.ToString("F6", Sam.ci) & "; " & latlng.X.ToString("F6", Sam.ci)
    End Function
    Private Function LatFromPixel(ByVal Y As Double) As Double
        ' This converts back from pixels; only the Y coordinate is read, so the X of 0 is
        ' irrelevant. LngFromPixel mirrors it for X.
        Return MapFileViewer.Pnt2Coords(New VisionAPI.PointD(0, Y)).Y
    End Function
    Private Function LngFromPixel(ByVal X As Double) As Double
        Return MapFileViewer.Pnt2Coords(New VisionAPI.PointD(X, 0)).X
    End Function
    Private Sub pnlUnit1_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlUnit1.MouseDown
        ' A panel with no channel attached is just blanked in black and ignores the click.
        If IsNothing(pnlUnit1.Tag) Then
            Using g As Graphics = pnlUnit1.CreateGraphics
                g.Clear(Color.Black)
            End Using
            Exit Sub
        End If
        ' In live mode with no trace at the scroll position, the view falls back to database mode
        ' before the click is handled.
        If chkShowDatabase.Checked = False AndAlso IsNothing(LiveData1.Traces(HScrollBar1.Value)) Then
            chkShowDatabase.Checked = True
        End If
        Dim cd As ChannelData = DirectCast(pnlUnit1.Tag, ChannelData)
        If IsNothing(cd) = False Then
            ' Clicks in the bottom strip (40 px plus the scrollbar height, e.g. below Y 243 on a
            ' 300 px panel with a 17 px bar) only select this panel as SelectedPnl and show its
            ' monitor name and URL.
            If e.Y > pnlUnit1.Height - 40 - HScrollBar1.Height Then
                ' Care only if we click on the lower area (for the time trace plot)
                SelectedPnl = pnlUnit1
                RedrawAllPanels(Not chkShowDatabase.Checked)
                ToolStripStatusLabel2.Text = "1: " & cd.MonitorName & " (" & cd.URL & ")"
                Exit Sub
            End If
            ' In live mode, or while live connection 0 is open, the click's X sets the live
            ' frequency within LiveData1's start/stop span.
            If chkShowDatabase.Checked = False OrElse LiveConnection(0) Then
                SetLiveFreq(LiveData1.StartFreq, LiveData1.StopFreq, e.X)
                Exit Sub
            End If
            ' The scrollbar maximum is kept at or below TraceCount - 1, so the value passed to
            ' SetSourceFreq stays a valid trace index.
            If HScrollBar1.Maximum >= cd.TraceCount Then
                HScrollBar1.Maximum = cd.TraceCount - 1
            End If
            If HScrollBar1.Value >= 0 Then
                SetSourceFreq(cd, HScrollBar1.Value, e.X)
            End If
        End If
    End Sub
    Private Sub pnlUnit1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlUnit3.MouseEnter, pnlUnit2.MouseEnter, pnlUnit1.MouseEnter
        ' Hovering a unit panel gives it focus so keyboard input goes to it; leaving any of them
        ' hands focus back to the map.
        DirectCast(sender, Panel).Select()
    End Sub
    Private Sub pnl_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles pnlUnit3.MouseLeave, pnlUnit2.MouseLeave, pnlUnit1.MouseLeave
        MapFileViewer.Select()
    End Sub
End Class
