' Draws the selected coverage-mapping sweeps as a grid of trace tiles, a spectrogram and
' power-colored map dots, places monitor markers, and exports one sweep's GPS-tagged power
' readings as a KML file. Each item in lvCPMFilelist carries a CPMSweepDefinition in its Tag, and
' every method here reads that object's GPS, ChnlPwr, TimeStamp and Traces lists with the same
' sweep index, so those lists are expected to stay in step. The scroll bar position is the sweep
' index handed to DrawCPMTrace, and the two radio buttons switch between one parsed trace per tile
' and all traces overlaid. The KML export writes its header first, then appends one placemark per
' valid point, then appends the closing tags, so the file is built across several separate writes.
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports System.Xml.Serialization
Imports BetterListView
Imports VisionAPI
Imports Microsoft.VisualBasic.FileIO
Imports System.Text
Partial Public Class frmFileViewer
    Inherits System.Windows.Forms.Form

#Region "Coverage Mapping"

    ''' <summary>
    ''' Splits the picture box into a near-square grid with one tile per selected sweep and draws
    ''' trace Index of each sweep into its tile. The power, time and city labels are overwritten for
    ''' every sweep in turn, so after the loop they show the last selected sweep's values.
    ''' </summary>
    Private Sub DrawCPMTrace(ByVal Index As Integer)
        If lvCPMFilelist.SelectedItems.Count < 1 Then Return
        Dim CPM As CPMSweepDefinition
        lblTraceViewMarker.Visible = True
        lblTraceDeltaMarker.Visible = lblTraceViewMarker.Checked And radioNormalTrace.Checked

        Dim CPMBitmap As New Bitmap(pctrTrace.Width, pctrTrace.Height)
        Dim CPMGraphics As Graphics = Graphics.FromImage(CPMBitmap)
        ' Columns are the square root rounded up; adding 0.999999999 makes Floor act as a ceiling.
        ' With 5 sweeps, sqrt gives 2.236, so 3 columns, and Ceiling(5/3) gives 2 rows; with 4
        ' sweeps the grid is 2 by 2.
        Dim NumHoriz As Integer = CInt(Math.Floor(Math.Sqrt(lvCPMFilelist.SelectedItems.Count) + 0.999999999))
        Dim NumVert As Integer = CInt(Math.Ceiling(lvCPMFilelist.SelectedItems.Count / NumHoriz))
        ' Integer division drops the remainder, so a 500-pixel-wide box with 3 columns gives
        ' 166-pixel tiles and leaves 2 pixels unused on the right.
        Dim xw As Integer = pctrTrace.Width \ NumHoriz
        Dim yw As Integer = pctrTrace.Height \ NumVert
        If yw < 0 Then Return
        Dim THGraphics As Graphics = Graphics.FromImage(New Bitmap(xw, yw))
        For I As Integer = 0 To lvCPMFilelist.SelectedItems.Count - 1
            CPM = CType(lvCPMFilelist.SelectedItems.Item(I).Tag, CPMSweepDefinition)
            ' An item with no traces stops drawing at that item, and the picture box background is
            ' not replaced.
            If IsNothing(CPM.Traces) OrElse CPM.Traces.Count < 1 Then Return
            ' A sweep with fewer traces than Index keeps a blank tile, so sweeps of unequal length
            ' can be shown side by side.
            If Index >= CPM.Traces.Count Then Continue For
            ' CurrentTrace is reset to its default before each sweep so no data array, marker or
            ' frequency from the previous tile carries over.
            CurrentTrace = Nothing
            CurrentTrace.Antenna = CPM.Channel
            ' The center is the midpoint of the span: a start of 100000000 and a stop of 200000000
            ' give 150000000.
            CurrentTrace.CenterFreq = CLng((CPM.StartFreq + CPM.StopFreq) / 2)
            CurrentTrace.StartFreq = CLng(CPM.StartFreq)
            CurrentTrace.StopFreq = CLng(CPM.StopFreq)
            CurrentTrace.RefLevel = CPM.RefLevel
            CurrentTrace.Marker = NoMarker
            CurrentTrace.DeltaMarker = NoMarker

            lblTraceChnlPwr.Text = CPM.ChnlPwr(Index).ToString("F2", ci) & " dBm"
            ' The date goes on the first line and a 12-hour clock time on the second.
            lblDateTime.Text = CPM.TimeStamp(Index).ToString("d") & vbNewLine & CPM.TimeStamp(Index).ToString("hh:mm:ss tt")

            ' Y is read as latitude and X as longitude everywhere in this file, so Y is passed
            ' first.
            lblCityName.Text = CityList.GetCity(CPM.GPS(Index).Y, CPM.GPS(Index).X)

            lblTraceOBW.Visible = False
            lblTraceOBWCaption.Visible = False

            THGraphics.Clear(Color.Black)
            If RadioTraceSingle.Checked OrElse PlayTraces_Playing Then
                ' The stored trace is one delimited string; each field is parsed into the data
                ' array, and a field that fails to parse leaves 0 in its slot because TryParse
                ' writes 0 on failure.
                Dim STrace() As String = CPM.Traces.Item(Index).Split(CPM_Delimiter)


                ReDim CurrentTrace.DataArray(STrace.Length - 1)
                For J = 0 To STrace.Length - 1
                    Single.TryParse(STrace(J), style, cinv, CurrentTrace.DataArray(J))
                Next

                CPMGraphics.DrawImage(DrawTrace(CurrentTrace, xw, yw, Color.Yellow, chkDisplayMaxHold.Checked, chkDisplayMinHold.Checked, chkDisplayMean.Checked), (I Mod NumHoriz) * xw, (I \ NumHoriz) * yw)
            ElseIf radioTraceAll.Checked Then
                ' While playback runs, the current scroll position is passed to
                ' DrawMultipleTraces; otherwise -1 is passed.
                If PlayTraces_Playing Then
                    CPMGraphics.DrawImage(DrawMultipleTraces(CPM, xw, yw, HScrollBar1.Value), (I Mod NumHoriz) * xw, (I \ NumHoriz) * yw)
                Else
                    CPMGraphics.DrawImage(DrawMultipleTraces(CPM, xw, yw, -1), (I Mod NumHoriz) * xw, (I \ NumHoriz) * yw)
                End If
                ' In all-traces mode the picture box is refreshed after each tile, so the grid
                ' fills in visibly while it is drawn.
                pctrTrace.BackgroundImage = CPMBitmap
                pctrTrace.Refresh()
            End If
        Next
        ' The bitmap is assigned once more after the loop so single-trace mode, which never
        ' refreshes inside the loop, also shows its result.
        pctrTrace.BackgroundImage = CPMBitmap
        CPMGraphics.Dispose()
    End Sub


    ''' <summary>
    ''' Redraws only when the position actually changes, using the new position as the trace index.
    ''' </summary>
    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        If e.NewValue = e.OldValue Then Return
        Call DrawCPMTrace(e.NewValue)
    End Sub

    ''' <summary>
    ''' Draws only when exactly one sweep is selected. The box height is set to the trace count, and
    ''' its left edge and width are copied from GraphRec so the spectrogram lines up horizontally
    ''' with the trace graph.
    ''' </summary>
    Private Sub DrawSpectrogram()
        If Not lvCPMFilelist.SelectedItems.Count = 1 Then Return
        Dim CPM As CPMSweepDefinition = CType(lvCPMFilelist.SelectedItems.Item(0).Tag, CPMSweepDefinition)
        If IsNothing(CPM.Traces) OrElse CPM.Traces.Count < 1 Then Return

        pctrSpectrogram.BackgroundImageLayout = ImageLayout.Stretch
        pctrSpectrogram.BackgroundImage = CreateChannelSpectrogram(CPM, CPM_Delimiter)
        pctrSpectrogram.Height = CPM.Traces.Count
        pctrSpectrogram.Visible = True

        pctrSpectrogram.Left = GraphRec.Left
        pctrSpectrogram.Width = GraphRec.Width

    End Sub

    ''' <summary>
    ''' Clears the map's monitors and adds one marker per distinct hostname, placed at the first GPS
    ''' fix of that host's earliest list item and labelled with that item's 1-based list position. A
    ''' host appearing in several items is marked only once.
    ''' </summary>
    Private Sub AddMonitorMarkers()
        Dim CPM As CPMSweepDefinition
        Dim Hostname As New List(Of String)

        MyMaps.DeleteMonitors()

        For Each LVI As ListViewItem In lvCPMFilelist.Items
            CPM = CType(LVI.Tag, CPMSweepDefinition)
            If Not Hostname.Contains(CPM.Hostname) Then
                Hostname.Add(CPM.Hostname)
                Dim Monitor_Location As PointD
                ' Each item reached here needs at least one GPS fix, since Item(0) is read
                ' unconditionally.
                Monitor_Location.Y = CPM.GPS.Item(0).Y
                Monitor_Location.X = CPM.GPS.Item(0).X

                MyMaps.AddMonitor(Monitor_Location, CPM.Hostname, (LVI.Index + 1).ToString, Color.LightBlue)
                Console.WriteLine(Monitor_Location.Y & ", " & Monitor_Location.X & " - " & CPM.Hostname & ", " & LVI.Index.ToString)
            End If
        Next
    End Sub


    Private Sub Fit2Range()
    End Sub

    Private Sub pnlCrumbControl_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlCrumbControl.MouseClick
        ' This is a pain in the ass, but flipping this control around makes the map viewing easier (leaving
        '   the control where it is, the entire bottom of the screen would have to black out with the map
        '   viewer (compromising most of the screen real estate). This is an ugly hack, but it works. 
        '   Unfortunatly the normal 'move one pixel at a time didn't trigger these events, thus the BigMOVE
        '   sub.

        pnlCrumbControl.Visible = False
        ' The panel toggles between corners: in the right half of the map view it moves to the
        ' bottom-left, otherwise to the top-right, 10 pixels inside the edges either way.
        If pnlCrumbControl.Left > pnlBreadCrumbMapView.Width / 2 Then
            pnlCrumbControl.Top = pnlBreadCrumbMapView.Height - pnlCrumbControl.Height - 10
            pnlCrumbControl.Left = 10
        Else
            pnlCrumbControl.Top = 10
            pnlCrumbControl.Left = pnlBreadCrumbMapView.Width - pnlCrumbControl.Width - 10
        End If
        pnlCrumbControl.Visible = True
    End Sub

    ''' <summary>
    ''' Shows the wait cursor and disables both panels and the tool strip while work runs; callers
    ''' pair a False call before the work with a True call after it.
    ''' </summary>
    Private Sub DisableEnableUI(ByVal Enable As Boolean)
        If Enable Then
            Cursor = Cursors.Default
        Else
            Cursor = Cursors.WaitCursor
        End If


        Panel1.Enabled = Enable
        Panel2.Enabled = Enable
        ToolStrip1.Enabled = Enable
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler. The scroll bar stays enabled only in single-trace
    ''' mode, the marker checkbox is cleared when all-traces mode fires, and the redraw runs between
    ''' the two UI toggles so the form is locked for its whole duration.
    ''' </summary>
    Private Sub RadioTraceSingle_CheckedChanged(sender As Object, e As EventArgs) Handles radioTraceAll.CheckedChanged, RadioTraceSingle.CheckedChanged
        DisableEnableUI(False)
        HScrollBar1.Enabled = sender.Equals(RadioTraceSingle)
        DrawCPMTrace(HScrollBar1.Value)
        DisableEnableUI(True)
        lblTraceViewMarker.Checked = lblTraceViewMarker.Checked And sender.Equals(RadioTraceSingle)
    End Sub

    ''' <summary>
    ''' Plots every sweep of the first selected item as a 5-pixel dot on the map, colored by
    ''' ColorMap from that sweep's channel power, then redraws the heat-map legend on the crumb
    ''' panel.
    ''' </summary>
    Private Sub SetDrawWindow()
        SetOverlayPosition()


        If lvCPMFilelist.SelectedItems.Count < 1 Then Exit Sub
        Dim CPM As CPMSweepDefinition
        Dim dotsize As Integer = 5

        CPM = CType(lvCPMFilelist.SelectedItems.Item(0).Tag, CPMSweepDefinition)

        Dim latitude As Double
        Dim longitude As Double

        If CPM_CoverageMappingList.Contains("|" & CPM.Hostname & "|") OrElse True Then

            For I As Integer = 0 To CPM.SweepCount - 1

                latitude = CPM.GPS(I).Y
                longitude = CPM.GPS(I).X

                If Math.Abs(latitude) <= 90 AndAlso
                    Math.Abs(longitude) <= 180 AndAlso
                    Math.Abs(latitude) < newform.Height AndAlso
                    Math.Abs(longitude) < newform.Width Then

                    '---add center-weighted power colored circle to the map and panadapter
                    MyMaps.AddEllipse(New PointD(longitude, latitude), dotsize, dotsize, ColorMap(CPM.ChnlPwr(I)), True)


                End If
            Next
        ElseIf CoverageMappingMsgFlag Then
            MsgBox("The selected channel does not support coverage mapping." & vbNewLine + vbNewLine +
            "The data stored for the selected channel was acquired using a remote monitor that did not have the Coverage Mapping option (486) installed.",
            MsgBoxStyle.Critical)


            ' Clearing the flag means this message box appears at most once while the flag stays
            ' False.
            CoverageMappingMsgFlag = False
        End If

        HeatMapLegend(pnlCrumbControl)
        ' DoEvents lets pending paint messages run so the dots and legend show before the method
        ' returns.
        Application.DoEvents()

        System.GC.Collect()

    End Sub

    Private Sub SetOverlayPosition()
    End Sub

    ''' <summary>
    ''' Lets the user pick a KML file and exports the selected sweep's coverage points to it.
    '''
    ''' This function is called when the export KML button is clicked.
    ''' Each placemark's description holds the point number, channel power, time and,
    ''' where present, the trace stored in base64 as a PNG image.
    ''' </summary>
    Private Sub ToolStripButtonExportKML_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonExportKML.Click
        ' The dialog starts in My Documents, appends .kml when the name has no extension and asks
        ' before overwriting; cancelling exports nothing.
        Dim MySaveFileDialog As New SaveFileDialog
        MySaveFileDialog.AddExtension = True
        MySaveFileDialog.CheckPathExists = True
        MySaveFileDialog.DefaultExt = ".kml"
        MySaveFileDialog.Filter = "KML files|*.kml|All file types|*.*"
        MySaveFileDialog.FilterIndex = 1
        MySaveFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        MySaveFileDialog.OverwritePrompt = True
        If MySaveFileDialog.ShowDialog = DialogResult.OK Then Call Export2KML(MySaveFileDialog.FileName)
    End Sub

    ''' <summary>
    ''' Exports the first selected item only. The header and styles overwrite any existing file,
    ''' each placemark is appended, and the closing tags are appended last, so these three writes
    ''' must keep this order.
    ''' </summary>
    Private Sub Export2KML(ByVal SaveFilename As String)
        Dim RSM As CPMSweepDefinition
        Dim ColorValue As Integer
        Dim longitude As Double
        Dim latitude As Double
        Dim KMLText As String
        Dim MaxRefLevel As Single
        Dim MinRefLevel As Single
        Dim Colors As String()

        If lvCPMFilelist.SelectedItems.Count < 1 Then Exit Sub
        RSM = CType(lvCPMFilelist.SelectedItems.Item(0).Tag, CPMSweepDefinition)
        If IsNothing(RSM) OrElse RSM.SweepCount < 1 Then Exit Sub

        TraceCount = RSM.SweepCount 'then this is the trace count (or scan count)

        'first pass - what is the max refrence level for this scan
        'Reset Max/Min/MaxMin values
        MaxRefLevel = -200
        ' The first pass finds the power range used to scale the colors; seeding at -200 and 200
        ' means any real reading replaces both bounds.
        MinRefLevel = 200
        For I = 0 To RSM.SweepCount - 1
            If RSM.ChnlPwr(I) > MaxRefLevel Then MaxRefLevel = RSM.ChnlPwr(I)
            If RSM.ChnlPwr(I) < MinRefLevel Then MinRefLevel = RSM.ChnlPwr(I)
        Next

        ' Index 0 is the weakest color and 8 the strongest; each entry is a style id defined
        ' below, prefixed with # so it can be used directly as a styleUrl.
        Colors = New String() {"#GrayColor", "#RedColor", "#LightRedColor", "#OrangeColor", "#LightOrangeColor", "#YellowColor", "#LightYellowColor", "#LightGreenColor", "#GreenColor"}


        ' Now go is Google Earth KML heaven
        KMLText = "<?xml version= " & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & "?>" & vbCrLf
        KMLText += "<kml xmlns=" & Chr(34) & "http://www.opengis.net/kml/2.2" & Chr(34) & ">" & vbCrLf
        KMLText += "<Document>" & vbCrLf
        KMLText += " <Name> Rendalor Exported Map</Name>" & vbCrLf
        'Define Styles first so I have them
        'Bright Green
        KMLText += " <Style id=" & Chr(34) & "GreenColor" & Chr(34) & ">" & vbCrLf
        ' KML colors are written as alpha, blue, green, red, not the usual red-green-blue order.
        KMLText += vbTab & "<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff00ff00</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KMLText += " </Style>" & vbCrLf
        'Red
        KMLText += " <Style id=" & Chr(34) & "RedColor" & Chr(34) & ">" & vbCrLf
        KMLText += vbTab & "<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff0000ff</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KMLText += " </Style>" & vbCrLf
        'Yellow
        KMLText += " <Style id=" & Chr(34) & "YellowColor" & Chr(34) & ">" & vbCrLf
        KMLText += vbTab & "<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff00ffff</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KMLText += " </Style>" & vbCrLf
        'Orange
        KMLText += " <Style id=" & Chr(34) & "OrangeColor" & Chr(34) & ">" & vbCrLf
        KMLText += vbTab & "<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff007fff</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KMLText += " </Style>" & vbCrLf

        'Light Green
        KMLText += " <Style id=" & Chr(34) & "LightGreenColor" & Chr(34) & ">" & vbCrLf
        KMLText += vbTab & "<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff2fffab</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KMLText += " </Style>" & vbCrLf
        'Light Red
        KMLText += " <Style id=" & Chr(34) & "LightRedColor" & Chr(34) & ">" & vbCrLf
        KMLText += vbTab & "<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff6a6aff</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KMLText += " </Style>" & vbCrLf
        'Light Yellow
        KMLText += " <Style id=" & Chr(34) & "LightYellowColor" & Chr(34) & ">" & vbCrLf
        KMLText += vbTab & "<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff8ff6ff</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KMLText += " </Style>" & vbCrLf
        'Light Orange
        KMLText += " <Style id=" & Chr(34) & "LightOrangeColor" & Chr(34) & ">" & vbCrLf
        KMLText += vbTab & "<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff00d2ff</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KMLText += " </Style>" & vbCrLf
        'Below Value
        KMLText += " <Style id=" & Chr(34) & "GrayColor" & Chr(34) & ">" & vbCrLf
        KMLText += vbTab & "<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/shaded_dot.png</href></Icon><color>ff747474</color><colorMode>normal</colorMode><scale>1</scale></IconStyle>" & vbCrLf
        KMLText += " </Style>" & vbCrLf

        ' Version info
        KMLText += " <Version>" & vbCrLf
        KMLText += vbTab & "#Ver 2.0" & vbCrLf
        KMLText += vbTab & "#Type Coverage" & vbCrLf
        KMLText += " </Version>" & vbCrLf

        ' WriteAllText creates or overwrites the file, so each export starts fresh; everything
        ' after this is appended.
        File.WriteAllText(SaveFilename, KMLText)


        'Now Write the map

        For I = 0 To RSM.SweepCount - 1

            latitude = RSM.GPS(I).Y
            longitude = RSM.GPS(I).X

            ' Points outside valid latitude and longitude are left out, and because the point
            ' number is I + 1 the exported numbers can skip values.
            If Math.Abs(latitude) <= 90 AndAlso
                Math.Abs(longitude) <= 180 Then
                KMLText = " <Placemark>" & vbCrLf
                ' Power is scaled onto the nine styles, 0 to 8; CInt rounds to the nearest index.
                ' With min -90, max -50 and a point at -70, 8*20/40 = 4 gives "#LightOrangeColor".
                ' The weakest point gets gray and the strongest gets green. Where every sweep has
                ' the same power (a single sweep, say) there is no range to scale on, and each
                ' point is as strong as the strongest.
                ColorValue = If(MaxRefLevel > MinRefLevel, CInt(8 * (RSM.ChnlPwr(I) - MinRefLevel) / (MaxRefLevel - MinRefLevel)), 8)
                KMLText += "    <styleUrl>" & Colors(ColorValue) & "</styleUrl>" & vbCrLf

                ' Create a description
                KMLText += vbTab & "<description>" & vbCrLf
                ' CDATA lets the HTML tags inside the description pass through without escaping.
                KMLText += "    <![CDATA[" & vbCrLf
                KMLText += "      Point #: " & (I + 1).ToString & "<br>" & vbCrLf
                KMLText += "      Channel Power: " & RSM.ChnlPwr(I).ToString("F2", cinv) & "dBm <br>" & vbCrLf
                KMLText += "      Time: " & RSM.TimeStamp(I).ToString("G") & "<br>" & vbCrLf

                ' The trace is rendered at 200 by 160 pixels, saved as PNG into memory and
                ' embedded as a base64 data URI, so the KML needs no separate image files.
                If Not IsNothing(RSM.Traces) AndAlso Not IsNothing(RSM.Traces(I)) Then
                    Dim imageStream As New MemoryStream()
                    DrawRawTrace(RSM.Traces(I), 200, 160).Save(imageStream, System.Drawing.Imaging.ImageFormat.Png)
                    KMLText += "      <img src=" & Chr(34) & "data:image/png;base64," _
                             & Convert.ToBase64String(imageStream.ToArray()) & Chr(34) & "/>" & vbCrLf
                End If
                ' Add the sweep
                KMLText += "    ]]>" & vbCrLf
                KMLText += "    </description>" & vbCrLf
                KMLText += "    <Point>" & vbCrLf
                ' KML coordinates are longitude first, then latitude, separated by a comma, so the
                ' number format must not use a comma as its decimal separator.
                KMLText += " <coordinates >" & longitude.ToString("F8", cinv) & "," & latitude.ToString("F8", cinv) & "</coordinates>" & vbCrLf
                KMLText += " </Point>" & vbCrLf
                KMLText += " </Placemark>" & vbCrLf

                ' Each placemark is appended as soon as it is built, so KMLText holds one point at
                ' a time rather than the whole document.
                File.AppendAllText(SaveFilename, KMLText)
            End If
        Next

        ' This is the end
        KMLText = "</Document>" & vbCrLf
        KMLText += "</kml>" & vbCrLf
        File.AppendAllText(SaveFilename, KMLText)
    End Sub

    ''' <summary>
    ''' Every resize of newform re-applies double-buffered user painting to this form.
    ''' </summary>
    Private Sub newform_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles newform.Resize
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer, True)
    End Sub


    ''' <summary>
    ''' Converts a latitude and longitude to pixel offsets in place by linear interpolation across
    ''' MapRect between the stored map bounds, truncating with Int. With MapUX -100, MapLX -90 and a
    ''' width of 1000, longitude -95 gives 1000 * 5 / 10 = 500. Equal bounds give 0 instead of
    ''' dividing by zero.
    ''' </summary>
    Friend Sub ConvertLatLngDecimal2Pixels(ByRef Lat As Double, ByRef Lng As Double)
        If MapLX = MapUX Then
            Lng = 0
        Else
            Lng = Int(MapRect.Width * (Lng - MapUX) / (MapLX - MapUX))
        End If

        If MapLY = MapUY Then
            Lat = 0
        Else
            Lat = Int(MapRect.Height * (Lat - MapUY) / (MapLY - MapUY))
        End If


    End Sub

    Private Sub Main_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        SetOverlayPosition()
    End Sub

    Private Sub pnlMarkerTable_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlMarkerTable.Resize
        ' Keeps the date label horizontally centred in the marker panel whenever the panel
        ' resizes.
        lblDateTime.Left = CInt(((pnlMarkerTable.Width - lblDateTime.Width) / 2))
    End Sub

    Private Sub bttnCreateCPM_Click(sender As Object, e As EventArgs) Handles bttnCreateCPM.Click
        ' Nothing happens when the folder path does not exist; otherwise RSM2CPM is run on that
        ' folder.
        If Not Directory.Exists(txtLocalFolder.Text) Then Return
        RSM2CPM(txtLocalFolder.Text)
    End Sub

#End Region


End Class
