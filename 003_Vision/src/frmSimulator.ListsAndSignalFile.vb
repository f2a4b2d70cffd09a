' Manages two interferer tracks held as "lat;lng" list items, steps them on a timer, loads a
' tagged scenario file into the form, and draws monitors and transmitters on the map. LoadFile
' fills the monitor text boxes, both track lists and the signal settings. A timer tick or a change
' of list selection calls SendLocation, which parses the selected point into the shared Interferer
' fields and moves mobile tracks forward, pausing at the end. A change of selection also blanks
' the power readings and rebuilds the map through AddAllMarkers, which calls AddMonitor and
' AddXmitters. Option Compare Text makes string "=" and Select Case comparisons in this file
' case-insensitive.
Option Compare Text

Imports System.Globalization
Imports System.IO
Imports System.Math
Imports VisionAPI

Partial Public Class frmSimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Marks the second list as the active one (iSelectedList = 1) and shows this by colour: white
    ''' for the active list, light grey for the other.
    ''' </summary>
    Private Sub ListBox2_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListBox2.MouseDown
        iSelectedList = 1
        ListBox2.BackColor = Color.White
        ListBox1.BackColor = Color.LightGray
    End Sub

    ''' <summary>
    ''' Handles both lists and also runs when code sets SelectedIndex, as SendLocation and the key
    ''' handler do, so each timer step passes through here. A selected item is copied to the text
    ''' boxes only if it splits into exactly two parts on ';'; otherwise the boxes keep their old
    ''' text.
    ''' </summary>
    Private Sub ListBox_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged, ListBox2.SelectedIndexChanged
        Dim SubStrs() As String
        If ListBox1.SelectedItems.Count = 1 Then
            If ListBox1.SelectedItems.Count <> 1 Then ListBox1.SelectedItem = ListBox1.Items(0)
            SubStrs = ListBox1.SelectedItems(0).split(CChar(";"))

            If SubStrs.Length = 2 Then
                txtInterfererLatitude1.Text = SubStrs(0).Trim
                txtInterfererLongitude1.Text = SubStrs(1).Trim
            End If
        End If

        If ListBox2.SelectedItems.Count = 1 Then
            If ListBox2.SelectedItems.Count <> 1 Then ListBox2.SelectedItem = ListBox2.Items(0)
            SubStrs = ListBox2.SelectedItems(0).split(CChar(";"))

            If SubStrs.Length = 2 Then
                txtInterfererLatitude2.Text = SubStrs(0).Trim
                txtInterfererLongitude2.Text = SubStrs(1).Trim
            End If
        End If

        ' Re-reads the selected points without advancing. When SendLocation(True) changes
        ' SelectedIndex, this event fires inside that call, and this nested call picks up the new
        ' point.
        SendLocation(False)

        ' The interferer has moved, so all 24 monitor power readings are blanked until new values
        ' arrive.
        lbl9001Pwr.Text = "--- dBm"
        lbl9002Pwr.Text = "--- dBm"
        lbl9003Pwr.Text = "--- dBm"
        lbl9004Pwr.Text = "--- dBm"
        lbl9005Pwr.Text = "--- dBm"
        lbl9006Pwr.Text = "--- dBm"
        lbl9007Pwr.Text = "--- dBm"
        lbl9008Pwr.Text = "--- dBm"
        lbl9009Pwr.Text = "--- dBm"
        lbl9010Pwr.Text = "--- dBm"
        lbl9011Pwr.Text = "--- dBm"
        lbl9012Pwr.Text = "--- dBm"
        lbl9013Pwr.Text = "--- dBm"
        lbl9014Pwr.Text = "--- dBm"
        lbl9015Pwr.Text = "--- dBm"
        lbl9016Pwr.Text = "--- dBm"
        lbl9017Pwr.Text = "--- dBm"
        lbl9018Pwr.Text = "--- dBm"
        lbl9019Pwr.Text = "--- dBm"
        lbl9020Pwr.Text = "--- dBm"
        lbl9021Pwr.Text = "--- dBm"
        lbl9022Pwr.Text = "--- dBm"
        lbl9023Pwr.Text = "--- dBm"
        lbl9024Pwr.Text = "--- dBm"

        ' The map is rebuilt after the positions are updated, so the highlighted transmitter
        ' matches the new selection.
        AddAllMarkers()
    End Sub

    ''' <summary>
    ''' Accepts only plain-text drags, shown as a copy. Other data gets the no-drop cursor, and the
    ''' DragDrop handlers below never receive it.
    ''' </summary>
    Private Sub ListBox1_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListBox1.DragEnter, ListBox2.DragEnter
        If e.Data.GetDataPresent(GetType(System.String)) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub ListBox1_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListBox1.DragDrop
        If e.Data.GetDataPresent(GetType(String)) Then
            ' Dropped text is appended as it is, without validation. Later parsing uses only items
            ' that split into exactly two parts on ';' and skips all others.
            ListBox1.Items.Add(CType(e.Data.GetData(GetType(String)), String))
        End If
    End Sub

    Private Sub ListBox2_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListBox2.DragDrop
        If e.Data.GetDataPresent(GetType(String)) Then
            ListBox2.Items.Add(CType(e.Data.GetData(GetType(String)), String))
        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As System.EventArgs) Handles Timer1.Tick
        ' Moves each mobile track forward by one point per tick.
        SendLocation(True)
        ' The new interval applies from the next tick, e.g. StepInterval 5 gives 5000 ms.
        ' Timer.Interval must be at least 1, so a StepInterval below 1 is treated as 1.
        Timer1.Interval = 1000 * Max(StepInterval, 1)
    End Sub

    ''' <summary>
    ''' Publishes the selected point of each enabled source into the Interferer fields. SetNext True
    ''' also steps mobile sources along their lists, while False only refreshes. A source that is
    ''' unchecked or has an empty list is not touched and keeps its previous values.
    ''' </summary>
    Private Sub SendLocation(ByVal SetNext As Boolean)

        If chkSource1.Checked AndAlso ListBox1.Items.Count > 0 Then
            ' With no selection, or several, the first point becomes the current one, so a
            ' non-empty list always yields a position.
            If ListBox1.SelectedItems.Count <> 1 Then ListBox1.SelectedItem = ListBox1.Items(0)
            Dim SubStrs() As String = ListBox1.SelectedItems(0).split(CChar(";"))
            If SubStrs.Length = 2 Then
                ' Parsing uses the Sam.ci culture. A failed parse leaves 0 in the field.
                Single.TryParse(SubStrs(0).Trim, NumberStyles.Any, Sam.ci, Interferer1Lat)
                Single.TryParse(SubStrs(1).Trim, NumberStyles.Any, Sam.ci, Interferer1Lng)
                Interferer1Alt = CSng(updnAltitude1.Value)
            End If

            ' A source that is not mobile stays on its selected point, and only its coordinates
            ' and altitude are refreshed.
            If chkSource1Mobile.Checked Then
                ' Example: 4 points, updnTrackPauseAtEnd = 10. Ticks move the index 0→1→2→3, and
                ' reaching 3 stamps Track1PauseTime. Later ticks at index 3 keep the power at 0
                ' until 10 seconds have passed, then the index wraps to 0 and the power is
                ' restored.
                If SetNext AndAlso (ListBox1.SelectedIndex = ListBox1.Items.Count - 1) Then
                    ' Pause when reaching the end of the path
                    If DateDiff(DateInterval.Second, Track1PauseTime, Now) >= Me.updnTrackPauseAtEnd.Value Then
                        ListBox1.SelectedIndex = 0
                        If chkUseInterferer1.Checked Then
                            Interferer1Pwr = Me.updnInterfererRefLevel1.Value
                        Else
                            Interferer1Pwr = 0
                        End If
                    Else
                        ' While paused at the end point, the power is forced to 0, so the source
                        ' is silent there.
                        Interferer1Pwr = 0
                    End If
                ElseIf SetNext Then
                    ListBox1.SelectedIndex += 1

                    ' The pause starts when the last point is reached, not when the wrap is first
                    ' tried.
                    If ListBox1.SelectedIndex = ListBox1.Items.Count - 1 Then Track1PauseTime = Now

                ElseIf ListBox1.SelectedIndex < ListBox1.Items.Count - 1 AndAlso chkUseInterferer1.Checked Then
                    ' A refresh without a step restores the reference power once the track has
                    ' left the end point.
                    Interferer1Pwr = Me.updnInterfererRefLevel1.Value
                End If
            End If

        End If


        ' Source 2 follows the same track and pause rules, using ListBox2, Track2PauseTime and the
        ' second set of controls.
        If chkSource2.Checked AndAlso ListBox2.Items.Count > 0 Then
            If ListBox2.SelectedItems.Count <> 1 Then ListBox2.SelectedItem = ListBox2.Items(0)
            Dim SubStrs() As String = ListBox2.SelectedItems(0).split(CChar(";"))
            If SubStrs.Length = 2 Then
                Single.TryParse(SubStrs(0).Trim, NumberStyles.Any, Sam.ci, Interferer2Lat)
                Single.TryParse(SubStrs(1).Trim, NumberStyles.Any, Sam.ci, Interferer2Lng)
                Interferer2Alt = CSng(updnAltitude2.Value)
            End If
            If chkSource2Mobile.Checked Then
                If SetNext AndAlso (ListBox2.SelectedIndex = ListBox2.Items.Count - 1) Then
                    ' Pause when reaching the end of the path
                    If DateDiff(DateInterval.Second, Track2PauseTime, Now) >= Me.updnTrackPauseAtEnd.Value Then
                        ListBox2.SelectedIndex = 0
                        If chkUseInterferer2.Checked Then
                            Interferer2Pwr = Me.updnInterfererRefLevel2.Value
                        Else
                            Interferer2Pwr = 0
                        End If
                    Else
                        Interferer2Pwr = 0
                    End If
                ElseIf SetNext Then
                    ListBox2.SelectedIndex += 1

                    If ListBox2.SelectedIndex = ListBox2.Items.Count - 1 Then Track2PauseTime = Now

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the current scenario with one read from a line-based tagged file. Each tag is
    ''' handled on its own line and in any order. Unknown tags are ignored.
    ''' </summary>
    Friend Sub LoadFile(InputFilename As String)
        Dim SubStrs() As String
        Dim TagValue As String
        Dim Lines() As String
        ' A missing file returns before anything is cleared, so the current scenario stays loaded.
        If Not File.Exists(InputFilename) Then Exit Sub
        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        TraceList.Clear()
        Filename = InputFilename

        TagValue = ""
        Lines = File.ReadAllLines(Filename)
        Dim InnerTextValue As String = ""
        For Each Line In Lines
            ' Only lines with a closing tag after column 0 are parsed, and the tag must start in
            ' column 0 to match a branch below. Example: "<Latitude1>51.5</Latitude1>" gives
            ' TagValue "51.5", the text between the first '>' and the next '<'.
            If Line.IndexOf("</") > 0 Then
                TagValue = Line.Substring(Line.IndexOf(">") + 1)
                TagValue = TagValue.Substring(0, TagValue.IndexOf("<")).Trim
                SubStrs = TagValue.Split(CChar(","))

                ' Fields are comma-separated: field 0 is the monitor number and fields 2 and 3 are
                ' latitude and longitude. Example: "3,x,51.5,-0.12" sets txt9003GPS to "51.5;
                ' -0.12", with each '.' replaced by SystemDot. Fewer than four fields clears that
                ' monitor.
                If Line.StartsWith("<Monitor>", StringComparison.CurrentCultureIgnoreCase) OrElse Line.StartsWith("<Probe>", StringComparison.CurrentCultureIgnoreCase) Then
                    If SubStrs.Length > 3 Then
                        InnerTextValue = SubStrs(2).Replace(".", SystemDot).Trim & "; " & SubStrs(3).Replace(".", SystemDot).Trim
                    Else
                        InnerTextValue = ""
                    End If

                    ' Numbers outside 1 to 24 match no case and are ignored.
                    Select Case SubStrs(0).Trim
                        Case "1" : txt9001GPS.Text = InnerTextValue
                        Case "2" : txt9002GPS.Text = InnerTextValue
                        Case "3" : txt9003GPS.Text = InnerTextValue
                        Case "4" : txt9004GPS.Text = InnerTextValue
                        Case "5" : txt9005GPS.Text = InnerTextValue
                        Case "6" : txt9006GPS.Text = InnerTextValue
                        Case "7" : txt9007GPS.Text = InnerTextValue
                        Case "8" : txt9008GPS.Text = InnerTextValue
                        Case "9" : txt9009GPS.Text = InnerTextValue
                        Case "10" : txt9010GPS.Text = InnerTextValue
                        Case "11" : txt9011GPS.Text = InnerTextValue
                        Case "12" : txt9012GPS.Text = InnerTextValue
                        Case "13" : txt9013GPS.Text = InnerTextValue
                        Case "14" : txt9014GPS.Text = InnerTextValue
                        Case "15" : txt9015GPS.Text = InnerTextValue
                        Case "16" : txt9016GPS.Text = InnerTextValue
                        Case "17" : txt9017GPS.Text = InnerTextValue
                        Case "18" : txt9018GPS.Text = InnerTextValue
                        Case "19" : txt9019GPS.Text = InnerTextValue
                        Case "20" : txt9020GPS.Text = InnerTextValue
                        Case "21" : txt9021GPS.Text = InnerTextValue
                        Case "22" : txt9022GPS.Text = InnerTextValue
                        Case "23" : txt9023GPS.Text = InnerTextValue
                        Case "24" : txt9024GPS.Text = InnerTextValue
                    End Select
                ElseIf Line.StartsWith("<Latitude1>", StringComparison.CurrentCultureIgnoreCase) Then
                    txtInterfererLatitude1.Text = TagValue.Replace(".", SystemDot)

                ElseIf Line.StartsWith("<Longitude1>", StringComparison.CurrentCultureIgnoreCase) Then
                    txtInterfererLongitude1.Text = TagValue.Replace(".", SystemDot)

                ElseIf Line.StartsWith("<Latitude2>", StringComparison.CurrentCultureIgnoreCase) Then
                    txtInterfererLatitude2.Text = TagValue.Replace(".", SystemDot)

                ElseIf Line.StartsWith("<Longitude2>", StringComparison.CurrentCultureIgnoreCase) Then
                    txtInterfererLongitude2.Text = TagValue.Replace(".", SystemDot)

                ElseIf Line.StartsWith("<Omni>", StringComparison.CurrentCultureIgnoreCase) Then
                    ' The Checked property is passed ByRef, so VB writes the result back. Text
                    ' that does not parse therefore unchecks the box instead of leaving it as it
                    ' was.
                    Boolean.TryParse(TagValue, chkOmni.Checked)

                ElseIf Line.StartsWith("<Power1>", StringComparison.CurrentCultureIgnoreCase) Then
                    UpDownSetValue(updnInterfererRefLevel1, TagValue)

                ElseIf Line.StartsWith("<Power2>", StringComparison.CurrentCultureIgnoreCase) Then
                    UpDownSetValue(updnInterfererRefLevel2, TagValue)

                ElseIf Line.StartsWith("<Freq1>", StringComparison.CurrentCultureIgnoreCase) Then
                    Dim lVal As Long
                    ' The file holds a whole number that is divided by MHz before display. Decimal
                    ' or non-numeric text leaves the control unchanged.
                    If Long.TryParse(TagValue, lVal) Then UpDownSetValue(updnInterfererFrequency1, CDec(lVal / MHz))

                ElseIf Line.StartsWith("<Freq2>", StringComparison.CurrentCultureIgnoreCase) Then
                    Dim lVal As Long
                    If Long.TryParse(TagValue, lVal) Then UpDownSetValue(updnInterfererFrequency2, CDec(lVal / MHz))

                ElseIf Line.StartsWith("<BW1>", StringComparison.CurrentCultureIgnoreCase) Then
                    Dim lVal As Long
                    ' Bandwidth is stored the same way but divided by kHz.
                    If Long.TryParse(TagValue, lVal) Then UpDownSetValue(updnInterfererBandwidth1, CDec(lVal / kHz))

                ElseIf Line.StartsWith("<BW2>", StringComparison.CurrentCultureIgnoreCase) Then
                    Dim lVal As Long
                    If Long.TryParse(TagValue, lVal) Then UpDownSetValue(updnInterfererBandwidth2, CDec(lVal / kHz))

                ElseIf Line.StartsWith("<Source1Active>", StringComparison.CurrentCultureIgnoreCase) Then
                    Boolean.TryParse(TagValue, chkSource1.Checked)

                ElseIf Line.StartsWith("<Source2Active>", StringComparison.CurrentCultureIgnoreCase) Then
                    Boolean.TryParse(TagValue, chkSource2.Checked)

                ElseIf Line.StartsWith("<Source1Mobile>", StringComparison.CurrentCultureIgnoreCase) Then
                    Boolean.TryParse(TagValue, chkSource1Mobile.Checked)

                ElseIf Line.StartsWith("<Source2Mobile>", StringComparison.CurrentCultureIgnoreCase) Then
                    Boolean.TryParse(TagValue, chkSource2Mobile.Checked)

                ElseIf Line.StartsWith("<Timer>", StringComparison.CurrentCultureIgnoreCase) Then
                    ' A value that does not parse sets StepInterval to 0, which Timer1_Tick treats
                    ' as a 1-second step.
                    Integer.TryParse(TagValue, StepInterval)

                ElseIf Line.StartsWith("<TestPoint>", StringComparison.CurrentCultureIgnoreCase) Then
                    ' ',' is turned into ';' before '.' is replaced by SystemDot. If SystemDot
                    ' were a comma, the reverse order would make the decimal commas into extra
                    ' separators.
                    If TagValue.Length > 0 Then ListBox1.Items.Add(TagValue.Replace(",", ";").Replace(".", SystemDot))

                ElseIf Line.StartsWith("<AlternatePoint>", StringComparison.CurrentCultureIgnoreCase) Then
                    If TagValue.Length > 0 Then ListBox2.Items.Add(TagValue.Replace(",", ";").Replace(".", SystemDot))

                ElseIf Line.StartsWith("<SweepStart>", StringComparison.CurrentCultureIgnoreCase) Then

                ElseIf Line.StartsWith("<SweepStop>", StringComparison.CurrentCultureIgnoreCase) Then

                ElseIf Line.StartsWith("<AmplitudeModulation>", StringComparison.CurrentCultureIgnoreCase) Then
                    Boolean.TryParse(TagValue, chkAmplitudeModulation.Checked)

                ElseIf Line.StartsWith("<NoiseLevel1>", StringComparison.CurrentCultureIgnoreCase) Then
                    UpDownSetValue(updnNoise1, TagValue)

                ElseIf Line.StartsWith("<NoiseShape1>", StringComparison.CurrentCultureIgnoreCase) Then
                    Integer.TryParse(TagValue, Signal1Shape)
                    ' The shape index is clamped into the combo's range. With 3 items, 7 gives
                    ' index 2 and -1 gives 0.
                    comboNoise1Shape.SelectedIndex = Min(Max(Signal1Shape, 0), comboNoise1Shape.Items.Count - 1)

                ElseIf Line.StartsWith("<DutyCycle1>", StringComparison.CurrentCultureIgnoreCase) Then
                    UpDownSetValue(updnDutyCycle1, TagValue)

                ElseIf Line.StartsWith("<NoiseLevel2>", StringComparison.CurrentCultureIgnoreCase) Then
                    UpDownSetValue(updnNoise2, TagValue)

                ElseIf Line.StartsWith("<NoiseShape2>", StringComparison.CurrentCultureIgnoreCase) Then
                    Integer.TryParse(TagValue, Signal2Shape)
                    comboNoise2Shape.SelectedIndex = Min(Max(Signal2Shape, 0), comboNoise2Shape.Items.Count - 1)

                ElseIf Line.StartsWith("<DutyCycle2>", StringComparison.CurrentCultureIgnoreCase) Then
                    UpDownSetValue(updnDutyCycle2, TagValue)

                ElseIf Line.StartsWith("<FreqHopper>", StringComparison.CurrentCultureIgnoreCase) Then
                    ' The field is kept in step with the checkbox that shows it.
                    Boolean.TryParse(TagValue, boolFreqHopper)

                    chkFrequencyHopper.Checked = boolFreqHopper

                ElseIf Line.StartsWith("<IQNetworkDelay>", StringComparison.CurrentCultureIgnoreCase) Then
                    UpDownSetValue(updnNetworkDelay, TagValue)

                ElseIf Line.StartsWith("<Options>", StringComparison.CurrentCultureIgnoreCase) Then
                    txtOptions.Text = TagValue.Trim

                ElseIf Line.StartsWith("<FileMap>", StringComparison.CurrentCultureIgnoreCase) Then
                    MapFilename = TagValue.Trim

                ElseIf Line.StartsWith("<Trace>", StringComparison.CurrentCultureIgnoreCase) Then
                    SubStrs = TagValue.Trim.Split(CChar(";"))
                    ' A trace entry is "name;data", and any other number of ';' parts drops the
                    ' entry.
                    If SubStrs.Length = 2 Then TraceList.Add(New BaseTraces(SubStrs(0), SubStrs(1)))
                End If
            End If
        Next
        comboSignalPattern.Items.Clear()
        For Each tr In TraceList
            comboSignalPattern.Items.Add(tr.TraceName)
        Next
        ' When the file has no traces, a "Default" entry built from BaseTrace is added to both the
        ' combo and TraceList, so index 0 is always valid.
        If comboSignalPattern.Items.Count = 0 Then
            comboSignalPattern.Items.Add("Default")
            TraceList.Add(New BaseTraces("Default", BaseTrace))
        End If
        comboSignalPattern.SelectedIndex = 0

        ' These lines override any Source1Active and Source2Active tags read above. Source 1 is on
        ' only when it has points, and source 2 always starts off.
        chkSource1.Checked = (ListBox1.Items.Count > 0)
        chkSource2.Checked = False

        ConfigureAllMonitors()
        LoadandDisplayIcons()

        ' Timer2 is started with a 2-second interval once everything has been loaded.
        Timer2.Interval = 2000
        Timer2.Start()
    End Sub

    ''' <summary>
    ''' Replaces only the first track with a tab-separated point file. Other settings and ListBox2
    ''' keep their values.
    ''' </summary>
    Private Sub ImportTracks(ImportFilename As String)
        If Not File.Exists(ImportFilename) Then Exit Sub
        ListBox1.Items.Clear()
        Filename = ImportFilename

        Dim Lines() As String = File.ReadAllLines(Filename)
        For Each Line In Lines
            ' "lat<TAB>lng" becomes "lat;lng". Lines with more tabs give more than two parts and
            ' are later ignored.
            If Line.Length > 0 Then ListBox1.Items.Add(Line.Replace(vbTab, ";"))
        Next
    End Sub

    ''' <summary>
    ''' Clears the map and redraws every monitor that has coordinates, then the points of each
    ''' enabled source.
    ''' </summary>
    Private Sub AddAllMarkers()

        MapFileViewer.DeleteAllObjects()

        ' Text of 3 characters or fewer is taken as no position, and that monitor is not drawn.
        If txt9001GPS.Text.Length > 3 Then AddMonitor(1, txt9001GPS.Text, Color.Red)
        If txt9002GPS.Text.Length > 3 Then AddMonitor(2, txt9002GPS.Text, Color.Red)
        If txt9003GPS.Text.Length > 3 Then AddMonitor(3, txt9003GPS.Text, Color.Red)
        If txt9004GPS.Text.Length > 3 Then AddMonitor(4, txt9004GPS.Text, Color.Red)
        If txt9005GPS.Text.Length > 3 Then AddMonitor(5, txt9005GPS.Text, Color.Red)
        If txt9006GPS.Text.Length > 3 Then AddMonitor(6, txt9006GPS.Text, Color.Red)
        If txt9007GPS.Text.Length > 3 Then AddMonitor(7, txt9007GPS.Text, Color.Red)
        If txt9008GPS.Text.Length > 3 Then AddMonitor(8, txt9008GPS.Text, Color.Red)
        If txt9009GPS.Text.Length > 3 Then AddMonitor(9, txt9009GPS.Text, Color.Red)
        If txt9010GPS.Text.Length > 3 Then AddMonitor(10, txt9010GPS.Text, Color.Red)
        If txt9011GPS.Text.Length > 3 Then AddMonitor(11, txt9011GPS.Text, Color.Red)
        If txt9012GPS.Text.Length > 3 Then AddMonitor(12, txt9012GPS.Text, Color.Red)
        If txt9013GPS.Text.Length > 3 Then AddMonitor(13, txt9013GPS.Text, Color.Red)
        If txt9014GPS.Text.Length > 3 Then AddMonitor(14, txt9014GPS.Text, Color.Red)
        If txt9015GPS.Text.Length > 3 Then AddMonitor(15, txt9015GPS.Text, Color.Red)
        If txt9016GPS.Text.Length > 3 Then AddMonitor(16, txt9016GPS.Text, Color.Red)
        If txt9017GPS.Text.Length > 3 Then AddMonitor(17, txt9017GPS.Text, Color.Red)
        If txt9018GPS.Text.Length > 3 Then AddMonitor(18, txt9018GPS.Text, Color.Red)
        If txt9019GPS.Text.Length > 3 Then AddMonitor(19, txt9019GPS.Text, Color.Red)
        If txt9020GPS.Text.Length > 3 Then AddMonitor(20, txt9020GPS.Text, Color.Red)
        If txt9021GPS.Text.Length > 3 Then AddMonitor(21, txt9021GPS.Text, Color.Red)
        If txt9022GPS.Text.Length > 3 Then AddMonitor(22, txt9022GPS.Text, Color.Red)
        If txt9023GPS.Text.Length > 3 Then AddMonitor(23, txt9023GPS.Text, Color.Red)
        If txt9024GPS.Text.Length > 3 Then AddMonitor(24, txt9024GPS.Text, Color.Red)

        ' The colour index chooses yellow for source 1 and green for source 2 in AddXmitters.
        If chkSource1.Checked Then AddXmitters(ListBox1, 0)
        If chkSource2.Checked Then AddXmitters(ListBox2, 1)

    End Sub

    ''' <summary>
    ''' Adds one map marker per valid "lat;lng" item and highlights the selected point.
    ''' </summary>
    Private Sub AddXmitters(ByVal lb As ListBox, iClr As Integer)
        Dim SubStrs() As String
        Dim Values(4) As Object

        For i As Integer = 0 To lb.Items.Count - 1
            SubStrs = CStr(lb.Items(i)).Split(CChar(";"))
            If SubStrs.Count = 2 Then
                Values(0) = SubStrs(0).Trim
                Values(1) = SubStrs(1).Trim
                If lb.SelectedIndex = i Then
                    Values(2) = "1"
                Else
                    Values(2) = "0"
                End If
                Values(3) = i.ToString
                Values(4) = iClr.ToString

                Dim Coords As PointD

                ' Latitude goes to Y and longitude to X. NumberStyles.Any accepts the surrounding
                ' spaces, and a failed parse leaves 0.
                Double.TryParse(SubStrs(0), NumberStyles.Any, Sam.ci, Coords.Y)
                Double.TryParse(SubStrs(1), NumberStyles.Any, Sam.ci, Coords.X)

                ' Only the item at SelectedIndex is drawn highlighted, so the marker for a mobile
                ' source moves with each step.
                MapFileViewer.AddXmitter(Coords, lb.SelectedIndex = i, "", {Color.Yellow, Color.Green}(iClr))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Places one monitor marker from "lat; lng" text, and skips text that does not split into
    ''' exactly two parts.
    ''' </summary>
    Private Sub AddMonitor(Index As Integer, Coords As String, clr As Color)
        ' Spaces are removed first so the "; " separator written by LoadFile splits cleanly.
        Dim SubStrs() As String = Coords.Replace(" ", "").Split(CChar(";"))

        If SubStrs.Length = 2 Then
            Dim Coord As PointD

            Double.TryParse(SubStrs(0), NumberStyles.Any, Sam.ci, Coord.Y)
            Double.TryParse(SubStrs(1), NumberStyles.Any, Sam.ci, Coord.X)

            ' The short label is a letter from the index: Chr(64 + 1) = "A" and Chr(64 + 24) =
            ' "X".
            MapFileViewer.AddMonitor(Coord, "Monitor " & Index.ToString, Chr(64 + Index), clr)
        End If
    End Sub

    ' Manually control Ctrl|Up/Down on list box
    Private Sub ListBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListBox1.KeyDown, ListBox2.KeyDown
        ' Shared by both lists. Delete removes the selected point, and Ctrl+Down and Ctrl+Up move
        ' it one place, which reorders the track.
        Dim lb As ListBox = sender
        If (e.KeyCode = Keys.Delete) AndAlso (lb.SelectedIndex > -1) Then
            ' With no selection, SelectedIndex is -1 and every branch is skipped.
            lb.Items.RemoveAt(lb.SelectedIndex)
            lb.Refresh()
        ElseIf (e.KeyCode = Keys.Down) AndAlso e.Control AndAlso (lb.SelectedIndex > -1) Then
            Dim sel As String = lb.SelectedItem
            Dim idx As Integer = lb.SelectedIndex
            ' The last item cannot move down, and nothing changes.
            If idx < lb.Items.Count - 1 Then
                lb.Items.RemoveAt(lb.SelectedIndex)
                lb.Items.Insert(idx + 1, sel)
                ' The selection is left at idx, the slot the moved item left. e.Handled stays
                ' False, so the list box still handles the arrow key after this handler.
                lb.SelectedIndex = idx
                lb.Refresh()
            End If
        ElseIf (e.KeyCode = Keys.Up) AndAlso e.Control AndAlso (lb.SelectedIndex > -1) Then
            Dim sel As String = lb.SelectedItem
            Dim idx As Integer = lb.SelectedIndex
            ' The first item cannot move up, and nothing changes.
            If idx > 0 Then
                lb.Items.RemoveAt(lb.SelectedIndex)
                lb.Items.Insert(idx - 1, sel)
                lb.SelectedIndex = idx
                lb.Refresh()
            End If
        End If
    End Sub

End Class
