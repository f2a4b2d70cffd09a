' Keeps the 24 simulated monitor stations in step with the form. Each station is addressed by a
' port from 9001 to 9024 and by the array index port minus 9001. GPS text boxes, interferer
' controls and signal options are parsed and pushed into the Sims array and shared fields, and the
' map markers are redrawn after each coordinate change. The shared handlers find their station
' from the sender's Tag or name instead of having code for each control. Each station has two
' states: a busy flag (boolInstrumentActive, shown on the lbl90xx labels) and an open flag
' (PortStatus, shown on the bttn90xx buttons), and opening or closing a port clears the busy flag.
' SetActiveStatus and SetPortStatus may be called from other threads and first move themselves
' onto the UI thread.
Imports System.Globalization
Imports System.IO
Imports BetterListViewExpress
Imports VisionAPI

Partial Public Class frmSimulator
    Inherits Form

    ''' <summary>
    ''' Reorders the box's "latitude; longitude" entries by a greedy nearest-neighbour pass,
    ''' starting from the first entry, which never moves, and then writes every entry back as fixed
    ''' six-decimal text. An empty box gives an empty array and none of the loops run.
    ''' </summary>
    Private Sub SortList(ByVal lstBox As ListBox)
        ' Sorts the list of GPS coordinates so each coordinate is followed by its nearest remaining neighbour
        ' Convert list into an array of GPS coordinates
        Dim gpsList(0 To lstBox.Items.Count - 1) As PointF

        For index = 0 To lstBox.Items.Count - 1
            ' The first part goes into Y and the second into X. A part that fails to parse leaves
            ' that coordinate at 0, so such an entry sorts and is written back as 0.000000.
            Dim gpsPoints As String() = lstBox.Items.Item(index).split(";"c)
            Dim gpsPoint1 As String = gpsPoints(0).Trim
            Dim gpsPoint2 As String = gpsPoints(1).Trim
            Double.TryParse(gpsPoint1, Globalization.NumberStyles.Any, ci, gpsList(index).Y)
            Double.TryParse(gpsPoint2, Globalization.NumberStyles.Any, ci, gpsList(index).X)
        Next

        ' Sort list based on distance from the previous point
        Dim tempGps As PointF
        Dim gpsDist As Double = 0
        ' Slots 0 to index1 are already settled, and the inner loop pulls the closest remaining
        ' point into slot index1 + 1. For example, A(0,0), B(5,0), C(1,0): at index1 = 0 the
        ' reference distance is A to B = 5, and C is at 1 < 5, so C swaps into slot 1. At index1 =
        ' 1 only B is left, giving A, C, B.
        For index1 = 0 To lstBox.Items.Count - 2
            For index2 = index1 + 1 To lstBox.Items.Count - 1
                ' The reference distance is recomputed on every inner pass because a swap may just
                ' have put a nearer point into slot index1 + 1. Later candidates must then beat
                ' that new, shorter distance, not the first one.
                gpsDist = Math.Sqrt((Math.Pow((gpsList(index1).X - gpsList(index1 + 1).X), 2) + Math.Pow((gpsList(index1).Y - gpsList(index1 + 1).Y), 2)))
                If Math.Sqrt((Math.Pow((gpsList(index1).X - gpsList(index2).X), 2) + Math.Pow((gpsList(index1).Y - gpsList(index2).Y), 2))) < gpsDist Then
                    ' We found a closer point is the set.  Swap then with the previous point
                    tempGps = gpsList(index2)
                    gpsList(index2) = gpsList(index1 + 1)
                    gpsList(index1 + 1) = tempGps
                End If
            Next
        Next

        ' Updates the listbox with the sorted list
        For i = 0 To lstBox.Items.Count - 1
            ' Latitude is written first and longitude second, so the text keeps the same "lat;
            ' lon" order that the parsing loop reads.
            lstBox.Items.Item(i) = gpsList(i).Y.ToString("F6", ci) & "; " & gpsList(i).X.ToString("F6", ci)
        Next
    End Sub

    ''' <summary>
    ''' Passes one "latitude; longitude" string to the simulator at Index. Both ConfigureAllMonitors
    ''' and the GPS text box handlers use this as their single path for moving coordinates into
    ''' Sims.
    ''' </summary>
    Private Sub SetSimGPS(Index As Integer, GPS As String)
        ' Validate Simulator setup
        Dim gpsList As String() = GPS.Split(";"c)
        ' A simulator that has not been created yet, or text without exactly one ';', leaves that
        ' station's position as it was, with no error.
        If IsNothing(Sims(Index)) OrElse gpsList.Length <> 2 Then Exit Sub

        ' Extract Latitude and Longitude
        Dim Latitude As Single
        Dim Longitude As Single
        ' A half that fails to parse becomes 0, so "abc; 10" still sets latitude 0 and longitude
        ' 10.
        Single.TryParse(gpsList(0), NumberStyles.Any, ci, Latitude)
        Single.TryParse(gpsList(1), NumberStyles.Any, ci, Longitude)

        ' Set GPS for Simulator
        Sims(Index).SetGPS(Latitude, Longitude)
    End Sub

    Private Sub ConfigureAllMonitors()
        ' Text box 90nn feeds index nn minus 1, so this is the same port-to-index rule that the
        ' status handlers use.
        SetSimGPS(0, txt9001GPS.Text)
        SetSimGPS(1, txt9002GPS.Text)
        SetSimGPS(2, txt9003GPS.Text)
        SetSimGPS(3, txt9004GPS.Text)
        SetSimGPS(4, txt9005GPS.Text)
        SetSimGPS(5, txt9006GPS.Text)
        SetSimGPS(6, txt9007GPS.Text)
        SetSimGPS(7, txt9008GPS.Text)
        SetSimGPS(8, txt9009GPS.Text)
        SetSimGPS(9, txt9010GPS.Text)
        SetSimGPS(10, txt9011GPS.Text)
        SetSimGPS(11, txt9012GPS.Text)
        SetSimGPS(12, txt9013GPS.Text)
        SetSimGPS(13, txt9014GPS.Text)
        SetSimGPS(14, txt9015GPS.Text)
        SetSimGPS(15, txt9016GPS.Text)
        SetSimGPS(16, txt9017GPS.Text)
        SetSimGPS(17, txt9018GPS.Text)
        SetSimGPS(18, txt9019GPS.Text)
        SetSimGPS(19, txt9020GPS.Text)
        SetSimGPS(20, txt9021GPS.Text)
        SetSimGPS(21, txt9022GPS.Text)
        SetSimGPS(22, txt9023GPS.Text)
        SetSimGPS(23, txt9024GPS.Text)

        ' Coordinates that fail to parse store 0 in the shared interferer fields, rather than
        ' keeping the earlier value.
        Single.TryParse(txtInterfererLatitude1.Text, NumberStyles.Any, ci, Interferer1Lat)
        Single.TryParse(txtInterfererLongitude1.Text, NumberStyles.Any, ci, Interferer1Lng)
        Single.TryParse(txtInterfererLatitude2.Text, NumberStyles.Any, ci, Interferer2Lat)
        Single.TryParse(txtInterfererLongitude2.Text, NumberStyles.Any, ci, Interferer2Lng)
        Interferer1Alt = updnAltitude1.Value
        Interferer2Alt = updnAltitude2.Value

        ' An unchecked interferer is switched off by giving it power 0, while its frequency, width
        ' and position are still copied below.
        If chkUseInterferer1.Checked Then
            Interferer1Pwr = updnInterfererRefLevel1.Value
        Else
            Interferer1Pwr = 0
        End If

        If chkUseInterferer2.Checked Then
            Interferer2Pwr = updnInterfererRefLevel2.Value
        Else
            Interferer2Pwr = 0
        End If

        ' The up-down values are entered in MHz and kHz and are scaled here by the MHz and kHz
        ' factors into the units the shared fields hold.
        Interferer1Freq = updnInterfererFrequency1.Value * MHz
        Interferer1Width = updnInterfererBandwidth1.Value * kHz
        Interferer2Freq = updnInterfererFrequency2.Value * MHz
        Interferer2Width = updnInterfererBandwidth2.Value * kHz

        OmniMonitors = chkOmni.Checked
        boolFreqHopper = chkFrequencyHopper.Checked
        AMSignals = chkAmplitudeModulation.Checked
        OptionString = txtOptions.Text.Trim
        Signal1Noise = updnNoise1.Value
        Signal2Noise = updnNoise2.Value
        ' SelectedIndex is -1 when nothing is chosen, and Math.Max turns that into shape 0.
        Signal1Shape = Math.Max(comboNoise1Shape.SelectedIndex, 0)
        Signal2Shape = Math.Max(comboNoise2Shape.SelectedIndex, 0)
    End Sub

    ''' <summary>
    ''' Runs on every edit of any of the 24 station GPS boxes. Each box's Tag holds its station
    ''' index.
    ''' </summary>
    Private Sub txt9001GPS_TextChanged(sender As Object, e As EventArgs) Handles txt9001GPS.TextChanged, txt9002GPS.TextChanged, txt9003GPS.TextChanged, txt9004GPS.TextChanged, txt9005GPS.TextChanged, txt9006GPS.TextChanged, txt9007GPS.TextChanged, txt9008GPS.TextChanged, txt9009GPS.TextChanged, txt9010GPS.TextChanged, txt9011GPS.TextChanged, txt9012GPS.TextChanged, txt9013GPS.TextChanged, txt9014GPS.TextChanged, txt9015GPS.TextChanged, txt9016GPS.TextChanged, txt9017GPS.TextChanged, txt9018GPS.TextChanged, txt9019GPS.TextChanged, txt9020GPS.TextChanged, txt9021GPS.TextChanged, txt9022GPS.TextChanged, txt9023GPS.TextChanged, txt9024GPS.TextChanged
        Dim GpsTextBox = DirectCast(sender, TextBox)
        ' Setting Text here changes the box's contents while it is being edited, so each pair of
        ' spaces the user types is shrunk to one.
        GpsTextBox.Text = GpsTextBox.Text.Replace("  ", " ")
        Dim GpsList As String() = GpsTextBox.Text.Split(";"c)
        Dim MonitorIndex As Integer = 0
        ' The Tag is read first, so a text that is not yet a two-part coordinate resets this box's monitor alone.
        If Integer.TryParse(GpsTextBox.Tag, MonitorIndex) AndAlso GpsList.Length = 2 Then
            SetSimGPS(MonitorIndex, GpsTextBox.Text)
        Else
            ' "0; 0" passes SetSimGPS's two-part check and parses to latitude 0 and longitude 0,
            ' so an unfinished entry moves the station to 0, 0 instead of leaving its old
            ' position.
            SetSimGPS(MonitorIndex, "0; 0")
        End If
        ' Markers are rebuilt on each keystroke, so the map always shows the latest coordinates,
        ' including the 0, 0 reset.
        AddAllMarkers()
    End Sub

    ''' <summary>
    ''' Lets the mouse wheel nudge a station's position. The box must already hold two parseable
    ''' numbers separated by ';', or the wheel does nothing.
    ''' </summary>
    Private Sub txt9001GPS_MouseWheel(sender As Object, e As MouseEventArgs) Handles txt9001GPS.MouseWheel, txt9002GPS.MouseWheel, txt9003GPS.MouseWheel, txt9004GPS.MouseWheel, txt9005GPS.MouseWheel, txt9006GPS.MouseWheel, txt9007GPS.MouseWheel, txt9008GPS.MouseWheel, txt9009GPS.MouseWheel, txt9010GPS.MouseWheel, txt9011GPS.MouseWheel, txt9012GPS.MouseWheel, txt9013GPS.MouseWheel, txt9014GPS.MouseWheel, txt9015GPS.MouseWheel, txt9016GPS.MouseWheel, txt9017GPS.MouseWheel, txt9018GPS.MouseWheel, txt9019GPS.MouseWheel, txt9020GPS.MouseWheel, txt9021GPS.MouseWheel, txt9022GPS.MouseWheel, txt9023GPS.MouseWheel, txt9024GPS.MouseWheel
        Dim GpsTextBox = DirectCast(sender, TextBox)
        Dim GpsList As String() = GpsTextBox.Text.Split(";"c)
        If GpsList.Length = 2 Then
            ' Extract current coordinates
            Dim Latitude As Single = 0
            Dim Longitude As Single = 0
            If Single.TryParse(GpsList(0), NumberStyles.Any, ci, Latitude) AndAlso
                Single.TryParse(GpsList(1), NumberStyles.Any, ci, Longitude) Then
                ' Calculate step size
                Dim step1 = 0.001F
                If My.Computer.Keyboard.AltKeyDown Then
                    ' Increase stepsize by 5x when the Alt key is pressed down.
                    step1 *= 5
                End If

                ' Adjust Latitude if the CTRL key is pressed;  otherwise, adjust the Longitude
                If My.Computer.Keyboard.CtrlKeyDown Then
                    ' Only the sign of Delta is used, so one event moves exactly one step,
                    ' whatever size the wheel reports.
                    Latitude += Math.Sign(e.Delta) * step1
                Else
                    Longitude += Math.Sign(e.Delta) * step1
                End If
                ' For example, "51.500000; -0.100000" with one notch up and no keys held becomes
                ' "51.500000; -0.099000". Writing Text also raises this box's TextChanged handler
                ' above.
                GpsTextBox.Text = Latitude.ToString("F6", ci) & "; " & Longitude.ToString("F6", ci)

                ' Update the GPS coordinates
                Dim IDX As Integer = 0
                ' A Tag that is not a number leaves the simulator unchanged here, although the box
                ' still shows the new text.
                If Integer.TryParse(GpsTextBox.Tag, IDX) Then SetSimGPS(IDX, GpsTextBox.Text)

                ' Refresh the map marker
                AddAllMarkers()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds WindowList from scratch. EnumWindows calls Enumerator once per top-level window
    ''' before it returns.
    ''' </summary>
    Public Sub GetActiveWindows()
        WindowList.Clear()
        EnumWindows(AddressOf Enumerator, 0)
    End Sub

    Private Function Enumerator(ByVal hwnd As IntPtr, ByVal lParam As Integer) As Boolean
        If IsWindowVisible(hwnd) Then
            ' A 1280-character buffer is filled by GetWindowText, which returns how many
            ' characters it copied. Substring then cuts off the padding, so an untitled visible
            ' window adds an empty string.
            Dim title As String = Space(1280)
            Dim length As Integer = GetWindowText(hwnd, title, 1280)
            WindowList.Add(title.Substring(0, length))
        End If

        ' Returning True tells the enumeration to carry on, so every visible window is listed.
        Return True
    End Function


    ''' <summary>
    ''' Recomputes both interferer powers, using the same rule as ConfigureAllMonitors: the
    ''' reference level when checked, otherwise 0.
    ''' </summary>
    Private Sub chkUseInterferer_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseInterferer1.CheckedChanged
        If chkUseInterferer1.Checked Then
            Interferer1Pwr = updnInterfererRefLevel1.Value
        Else
            Interferer1Pwr = 0
        End If

        If chkUseInterferer2.Checked Then
            Interferer2Pwr = updnInterfererRefLevel2.Value
        Else
            Interferer2Pwr = 0
        End If
    End Sub

    ''' <summary>
    ''' Stopping the timer first makes each start of it load the icons only once.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        Timer2.Stop()
        LoadandDisplayIcons()
    End Sub

    ''' <summary>
    ''' Text boxes react only on LostFocus, so typing a number does not reconfigure after every
    ''' character, while up-downs and check boxes apply at once. Every change re-applies all 24 GPS
    ''' texts as well as the interferer and signal options.
    ''' </summary>
    Private Sub SimulatorSettings_Changed(sender As Object, e As EventArgs) Handles updnInterfererBandwidth1.ValueChanged, updnInterfererRefLevel1.ValueChanged, updnInterfererFrequency1.ValueChanged, txtInterfererLongitude1.LostFocus, txtInterfererLatitude1.LostFocus, chkOmni.CheckedChanged, chkAmplitudeModulation.CheckedChanged, txtOptions.LostFocus, chkUseInterferer1.CheckedChanged, chkUseInterferer2.CheckedChanged, txtInterfererLongitude2.LostFocus, txtInterfererLatitude2.LostFocus, updnInterfererBandwidth2.ValueChanged, updnInterfererFrequency2.ValueChanged, updnInterfererRefLevel2.ValueChanged
        ConfigureAllMonitors()
    End Sub

    ''' <summary>
    ''' Sets one station's busy flag, its label colour and its source text. A port outside 9001 to
    ''' 9024 matches no case and changes nothing.
    ''' </summary>
    Friend Sub SetActiveStatus(Port As Integer, Status As Boolean)
        ' Calls from other threads are marshalled to the UI thread without waiting: the calling
        ' client thread still has to answer Vision, whose UI thread may be waiting for that answer.
        If Panel1.InvokeRequired Then
            Dim d As New SetSimActiveStatus(AddressOf SetActiveStatus)
            BeginInvoke(d, New Object() {Port, Status})
        Else
            ' CInt(True) is -1 in Visual Basic, so True selects index 0, Chartreuse, and False
            ' selects index 1, the normal control colour.
            Dim statusColor As Color = (New Color() {Color.Chartreuse, SystemColors.Control})(1 + CInt(Status))
            Select Case Port
                Case 9001
                    lbl9001.BackColor = statusColor : lbl9001.Refresh()
                    ' The simulator entry is written without a null check, so the station at this
                    ' port must already exist.
                    Sims(0).boolInstrumentActive = Status
                    Sims(0).strInstrumentActive = "Simulator"
                Case 9002
                    lbl9002.BackColor = statusColor : lbl9002.Refresh()
                    Sims(1).boolInstrumentActive = Status
                    Sims(1).strInstrumentActive = "Simulator"
                Case 9003
                    lbl9003.BackColor = statusColor : lbl9003.Refresh()
                    Sims(2).boolInstrumentActive = Status
                    Sims(2).strInstrumentActive = "Simulator"
                Case 9004
                    lbl9004.BackColor = statusColor : lbl9004.Refresh()
                    Sims(3).boolInstrumentActive = Status
                    Sims(3).strInstrumentActive = "Simulator"
                Case 9005
                    lbl9005.BackColor = statusColor : lbl9005.Refresh()
                    Sims(4).boolInstrumentActive = Status
                    Sims(4).strInstrumentActive = "Simulator"
                Case 9006
                    lbl9006.BackColor = statusColor : lbl9006.Refresh()
                    Sims(5).boolInstrumentActive = Status
                    Sims(5).strInstrumentActive = "Simulator"
                Case 9007
                    lbl9007.BackColor = statusColor : lbl9007.Refresh()
                    Sims(6).boolInstrumentActive = Status
                    Sims(6).strInstrumentActive = "Simulator"
                Case 9008
                    lbl9008.BackColor = statusColor : lbl9008.Refresh()
                    Sims(7).boolInstrumentActive = Status
                    Sims(7).strInstrumentActive = "Simulator"
                Case 9009
                    lbl9009.BackColor = statusColor : lbl9009.Refresh()
                    Sims(8).boolInstrumentActive = Status
                    Sims(8).strInstrumentActive = "Simulator"
                Case 9010
                    lbl9010.BackColor = statusColor : lbl9010.Refresh()
                    Sims(9).boolInstrumentActive = Status
                    Sims(9).strInstrumentActive = "Simulator"
                Case 9011
                    lbl9011.BackColor = statusColor : lbl9011.Refresh()
                    Sims(10).boolInstrumentActive = Status
                    Sims(10).strInstrumentActive = "Simulator"
                Case 9012
                    lbl9012.BackColor = statusColor : lbl9012.Refresh()
                    Sims(11).boolInstrumentActive = Status
                    Sims(11).strInstrumentActive = "Simulator"
                Case 9013
                    lbl9013.BackColor = statusColor : lbl9013.Refresh()
                    Sims(12).boolInstrumentActive = Status
                    Sims(12).strInstrumentActive = "Simulator"
                Case 9014
                    lbl9014.BackColor = statusColor : lbl9014.Refresh()
                    Sims(13).boolInstrumentActive = Status
                    Sims(13).strInstrumentActive = "Simulator"
                Case 9015
                    lbl9015.BackColor = statusColor : lbl9015.Refresh()
                    Sims(14).boolInstrumentActive = Status
                    Sims(14).strInstrumentActive = "Simulator"
                Case 9016
                    lbl9016.BackColor = statusColor : lbl9016.Refresh()
                    Sims(15).boolInstrumentActive = Status
                    Sims(15).strInstrumentActive = "Simulator"
                Case 9017
                    lbl9017.BackColor = statusColor : lbl9017.Refresh()
                    Sims(16).boolInstrumentActive = Status
                    Sims(16).strInstrumentActive = "Simulator"
                Case 9018
                    lbl9018.BackColor = statusColor : lbl9018.Refresh()
                    Sims(17).boolInstrumentActive = Status
                    Sims(17).strInstrumentActive = "Simulator"
                Case 9019
                    lbl9019.BackColor = statusColor : lbl9019.Refresh()
                    Sims(18).boolInstrumentActive = Status
                    Sims(18).strInstrumentActive = "Simulator"
                Case 9020
                    lbl9020.BackColor = statusColor : lbl9020.Refresh()
                    Sims(19).boolInstrumentActive = Status
                    Sims(19).strInstrumentActive = "Simulator"
                Case 9021
                    lbl9021.BackColor = statusColor : lbl9021.Refresh()
                    Sims(20).boolInstrumentActive = Status
                    Sims(20).strInstrumentActive = "Simulator"
                Case 9022
                    lbl9022.BackColor = statusColor : lbl9022.Refresh()
                    Sims(21).boolInstrumentActive = Status
                    Sims(21).strInstrumentActive = "Simulator"
                Case 9023
                    lbl9023.BackColor = statusColor : lbl9023.Refresh()
                    Sims(22).boolInstrumentActive = Status
                    Sims(22).strInstrumentActive = "Simulator"
                Case 9024
                    lbl9024.BackColor = statusColor : lbl9024.Refresh()
                    Sims(23).boolInstrumentActive = Status
                    Sims(23).strInstrumentActive = "Simulator"
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Port must be 9001 to 9024. A station whose simulator is not created yet is left as it is.
    ''' </summary>
    Friend Sub ToggleActiveStatus(ByVal Port As Integer)
        ' The index is the port minus 9001, so 9005 reads Sims(4). The new value is the opposite
        ' of the flag as it is now, and it goes through SetActiveStatus so that the label colour
        ' is updated too.
        If IsNothing(Sims(Port - 9001)) Then Exit Sub
        SetActiveStatus(Port, Not Sims(Port - 9001).boolInstrumentActive)
    End Sub

    ''' <summary>
    ''' Marks a station's port as open or closed, colours its button, and always clears the
    ''' station's busy flag.
    ''' </summary>
    Friend Sub SetPortStatus(Port As Integer, Status As Boolean)
        If Panel1.InvokeRequired Then
            Dim d As New SetSimActiveStatus(AddressOf SetPortStatus)
            ' Unlike SetActiveStatus, this waits for the UI thread. TogglePortStatus reads
            ' PortStatus right after calling, so the write must be finished before the call
            ' returns.
            Invoke(d, New Object() {Port, Status})
        Else
            ' -CInt(True) is 1, which selects LightGreen. False gives 0, which selects the normal
            ' control colour.
            Dim statusColor As Color = (New Color() {SystemColors.Control, Color.LightGreen})(-CInt(Status))
            Select Case Port
                Case 9001
                    bttn9001A.BackColor = statusColor : bttn9001A.Refresh()
                    PortStatus(0) = Status
                    Sims(0).boolInstrumentActive = False
                Case 9002
                    bttn9002B.BackColor = statusColor : bttn9002B.Refresh()
                    PortStatus(1) = Status
                    Sims(1).boolInstrumentActive = False
                Case 9003
                    bttn9003C.BackColor = statusColor : bttn9003C.Refresh()
                    PortStatus(2) = Status
                    Sims(2).boolInstrumentActive = False
                Case 9004
                    bttn9004D.BackColor = statusColor : bttn9004D.Refresh()
                    PortStatus(3) = Status
                    Sims(3).boolInstrumentActive = False
                Case 9005
                    bttn9005E.BackColor = statusColor : bttn9005E.Refresh()
                    PortStatus(4) = Status
                    Sims(4).boolInstrumentActive = False
                Case 9006
                    bttn9006F.BackColor = statusColor : bttn9006F.Refresh()
                    PortStatus(5) = Status
                    Sims(5).boolInstrumentActive = False
                Case 9007
                    bttn9007G.BackColor = statusColor : bttn9007G.Refresh()
                    PortStatus(6) = Status
                    Sims(6).boolInstrumentActive = False
                Case 9008
                    bttn9008H.BackColor = statusColor : bttn9008H.Refresh()
                    PortStatus(7) = Status
                    Sims(7).boolInstrumentActive = False
                Case 9009
                    bttn9009I.BackColor = statusColor : bttn9009I.Refresh()
                    PortStatus(8) = Status
                    Sims(8).boolInstrumentActive = False
                Case 9010
                    bttn9010J.BackColor = statusColor : bttn9010J.Refresh()
                    PortStatus(9) = Status
                    Sims(9).boolInstrumentActive = False
                Case 9011
                    bttn9011K.BackColor = statusColor : bttn9011K.Refresh()
                    PortStatus(10) = Status
                    Sims(10).boolInstrumentActive = False
                Case 9012
                    bttn9012L.BackColor = statusColor : bttn9012L.Refresh()
                    PortStatus(11) = Status
                    Sims(11).boolInstrumentActive = False
                Case 9013
                    bttn9013M.BackColor = statusColor : bttn9013M.Refresh()
                    PortStatus(12) = Status
                    Sims(12).boolInstrumentActive = False
                Case 9014
                    bttn9014N.BackColor = statusColor : bttn9014N.Refresh()
                    PortStatus(13) = Status
                    Sims(13).boolInstrumentActive = False
                Case 9015
                    bttn9015O.BackColor = statusColor : bttn9015O.Refresh()
                    PortStatus(14) = Status
                    Sims(14).boolInstrumentActive = False
                Case 9016
                    bttn9016P.BackColor = statusColor : bttn9016P.Refresh()
                    PortStatus(15) = Status
                    Sims(15).boolInstrumentActive = False
                Case 9017
                    bttn9017Q.BackColor = statusColor : bttn9017Q.Refresh()
                    PortStatus(16) = Status
                    Sims(16).boolInstrumentActive = False
                Case 9018
                    bttn9018R.BackColor = statusColor : bttn9018R.Refresh()
                    PortStatus(17) = Status
                    Sims(17).boolInstrumentActive = False
                Case 9019
                    bttn9019S.BackColor = statusColor : bttn9019S.Refresh()
                    PortStatus(18) = Status
                    Sims(18).boolInstrumentActive = False
                Case 9020
                    bttn9020T.BackColor = statusColor : bttn9020T.Refresh()
                    PortStatus(19) = Status
                    Sims(19).boolInstrumentActive = False
                Case 9021
                    bttn9021U.BackColor = statusColor : bttn9021U.Refresh()
                    PortStatus(20) = Status
                    Sims(20).boolInstrumentActive = False
                Case 9022
                    bttn9022V.BackColor = statusColor : bttn9022V.Refresh()
                    PortStatus(21) = Status
                    Sims(21).boolInstrumentActive = False
                Case 9023
                    bttn9023W.BackColor = statusColor : bttn9023W.Refresh()
                    PortStatus(22) = Status
                    Sims(22).boolInstrumentActive = False
                Case 9024
                    bttn9024X.BackColor = statusColor : bttn9024X.Refresh()
                    PortStatus(23) = Status
                    Sims(23).boolInstrumentActive = False
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Flips a port's open state and then starts or closes its simulator to match.
    ''' </summary>
    Friend Sub TogglePortStatus(Port As Integer)
        Dim simIndex As Integer = Port - 9001
        ' PortStatus is updated first, so the test below sees the new state. For example, a closed
        ' 9003 becomes open and index 2 is started.
        SetPortStatus(Port, Not PortStatus(simIndex))
        If PortStatus(simIndex) Then
            StartASim(simIndex)
        Else
            ' Closing calls the existing simulator at that index, so a station whose port was open
            ' must still have its entry in Sims.
            Sims(simIndex).Close()
        End If
    End Sub

    ''' <summary>
    ''' Pressing a station label toggles its busy flag. The button pressed is not checked, so left
    ''' and right clicks do the same thing.
    ''' </summary>
    Private Sub lbl9001_MouseDown(sender As Object, e As MouseEventArgs) Handles lbl9001.MouseDown, lbl9002.MouseDown, lbl9003.MouseDown, lbl9004.MouseDown, lbl9005.MouseDown, lbl9006.MouseDown, lbl9007.MouseDown, lbl9008.MouseDown, lbl9009.MouseDown, lbl9010.MouseDown, lbl9011.MouseDown, lbl9012.MouseDown, lbl9013.MouseDown, lbl9014.MouseDown, lbl9015.MouseDown, lbl9016.MouseDown, lbl9017.MouseDown, lbl9018.MouseDown, lbl9019.MouseDown, lbl9020.MouseDown, lbl9021.MouseDown, lbl9022.MouseDown, lbl9023.MouseDown, lbl9024.MouseDown
        Dim Lbl = DirectCast(sender, Label)
        ' The sunken border stays until the MouseUp handler below sets it back to FixedSingle.
        Lbl.BorderStyle = BorderStyle.Fixed3D
        Dim Port = 1
        ' Label names have the form "lbl" plus the port, so "lbl9005" gives Substring(3, 4) =
        ' "9005". A name that does not parse toggles nothing.
        If Integer.TryParse(Lbl.Name.Substring(3, 4), Port) Then
            ToggleActiveStatus(Port)
        End If
    End Sub

    Private Sub lbl9001_MouseUp(sender As Object, e As MouseEventArgs) Handles lbl9001.MouseUp, lbl9002.MouseUp, lbl9003.MouseUp, lbl9004.MouseUp, lbl9005.MouseUp, lbl9006.MouseUp, lbl9007.MouseUp, lbl9008.MouseUp, lbl9009.MouseUp, lbl9010.MouseUp, lbl9011.MouseUp, lbl9012.MouseUp, lbl9013.MouseUp, lbl9014.MouseUp, lbl9015.MouseUp, lbl9016.MouseUp, lbl9017.MouseUp, lbl9018.MouseUp, lbl9019.MouseUp, lbl9020.MouseUp, lbl9021.MouseUp, lbl9022.MouseUp, lbl9023.MouseUp, lbl9024.MouseUp
        Dim Lbl = DirectCast(sender, Label)
        Lbl.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Bttn90xxl_Click(sender As Object, e As EventArgs) Handles bttn9001A.Click, bttn9002B.Click, bttn9003C.Click, bttn9004D.Click, bttn9005E.Click, bttn9006F.Click, bttn9007G.Click, bttn9008H.Click, bttn9009I.Click, bttn9010J.Click, bttn9011K.Click, bttn9012L.Click, bttn9013M.Click, bttn9014N.Click, bttn9015O.Click, bttn9016P.Click, bttn9017Q.Click, bttn9018R.Click, bttn9019S.Click, bttn9020T.Click, bttn9021U.Click, bttn9022V.Click, bttn9023W.Click, bttn9024X.Click
        ' Extract the Monitor button from the sender
        Dim bttn = DirectCast(sender, Button)
        ' Extract the port number and toggle the status
        Dim Port As Integer = 1
        ' Button names have the form "bttn" plus the port plus a letter, so "bttn9005E" gives
        ' Substring(4, 4) = "9005".
        If Integer.TryParse(bttn.Name.Substring(4, 4), Port) Then
            TogglePortStatus(Port)
        End If
    End Sub

    ''' <summary>
    ''' Draws every station marker, then makes sure each of the two lists has a selection.
    ''' </summary>
    Private Sub LoadandDisplayIcons()

        ' Place the markers on the Map
        AddAllMarkers()

        ' Select the First Monitor in the list of monitors
        If ListBox1.Items.Count > 0 Then
            ' An existing selection is kept. Only a list with no selection moves to its first
            ' item, and an empty list is left alone.
            If ListBox1.SelectedIndex = -1 Then
                ListBox1.SelectedIndex = 0
            End If
        End If

        ' Select the First Frequency Range in the list of ranges.
        If ListBox2.Items.Count > 0 Then
            If ListBox2.SelectedIndex = -1 Then
                ListBox2.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets the hovering label's tooltip text fresh on each entry, so the tip shows the simulator's
    ''' current settings.
    ''' </summary>
    Private Sub lbl9001_MouseEnter(sender As Object, e As EventArgs) Handles lbl9001.MouseEnter, lbl9002.MouseEnter, lbl9003.MouseEnter, lbl9004.MouseEnter, lbl9005.MouseEnter, lbl9006.MouseEnter, lbl9007.MouseEnter, lbl9008.MouseEnter, lbl9009.MouseEnter, lbl9010.MouseEnter, lbl9011.MouseEnter, lbl9012.MouseEnter, lbl9013.MouseEnter, lbl9014.MouseEnter, lbl9015.MouseEnter, lbl9016.MouseEnter, lbl9017.MouseEnter, lbl9018.MouseEnter, lbl9019.MouseEnter, lbl9020.MouseEnter, lbl9021.MouseEnter, lbl9022.MouseEnter, lbl9023.MouseEnter, lbl9024.MouseEnter
        Dim port As Integer = 0
        Dim lblName As String = sender.name
        If lblName.Length > 2 Then
            ' The last two digits of the name give the station, and subtracting 1 gives the index:
            ' "lbl9005" gives 5, then 4.
            Integer.TryParse(lblName.Substring(lblName.Length - 2), port)
            port -= 1
        End If
        ToolTip1.SetToolTip(CType(sender, Control), GetPortTip(port))
    End Sub

    ''' <summary>
    ''' Builds the tooltip for one station. The first line is always present, and the settings lines
    ''' follow it.
    ''' </summary>
    Private Function GetPortTip(LblIndex As Integer) As String
        Dim TipString As String = "Left-click to toggle Busy State.  Right-click to Activate/Deactive the monitor." & vbCrLf
        Try
            TipString &= "  Start Frequency: " & FormatFrequency(Sims(LblIndex).StartFreq) & vbCrLf
            TipString &= "  Stop Frequency: " & FormatFrequency(Sims(LblIndex).StopFreq) & vbCrLf
            ' The centre is the mean of start and stop, and the span is their difference. Start
            ' 100 MHz and stop 200 MHz give a centre of 150 MHz and a span of 100 MHz. CLng rounds
            ' the mean to a whole number, with halves going to the even value.
            TipString &= "  Center Frequency: " & FormatFrequency(CLng((Sims(LblIndex).StartFreq + Sims(LblIndex).StopFreq) / 2)) & vbCrLf
            TipString &= "  Frequency Span: " & FormatFrequency(Sims(LblIndex).StopFreq - Sims(LblIndex).StartFreq) & vbCrLf
            TipString &= "  Trace Mode: " & Sims(LblIndex).TModes(Sims(LblIndex).TraceMode) & vbCrLf
            TipString &= "  IQ Capture Bandwidth: " & Sims(LblIndex).IQBW & vbCrLf
            TipString &= "  IQ Capture Bit-depth: " & Sims(LblIndex).IQBits & vbCrLf
            TipString &= "  IQ Capture Length: " & Sims(LblIndex).IQLength
        Catch ex As Exception
            Console.WriteLine("Error in function 'GetPortTip';  " + ex.Message)
        End Try
        Return TipString
    End Function


    ' Display the Map file.
    Private Sub ShowMapFile()
        ' The viewer fills its parent and is shown before it is given the file.
        MapFileViewer.Dock = DockStyle.Fill
        MapFileViewer.Visible = True
        MapFileViewer.Filename = MapFilename

        ' Markers are placed after the map file is set, so they are drawn on the loaded map.
        LoadandDisplayIcons()
    End Sub

    ' Update the power level display of the Simulators
    Private Sub lnklblPower_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnklblPower.LinkClicked
        ' Reads each created simulator's power and shows it to two decimals in dBm. A station with
        ' no simulator keeps whatever its label showed before.
        If Not IsNothing(Sims(0)) Then lbl9001Pwr.Text = Sims(0).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(1)) Then lbl9002Pwr.Text = Sims(1).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(2)) Then lbl9003Pwr.Text = Sims(2).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(3)) Then lbl9004Pwr.Text = Sims(3).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(4)) Then lbl9005Pwr.Text = Sims(4).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(5)) Then lbl9006Pwr.Text = Sims(5).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(6)) Then lbl9007Pwr.Text = Sims(6).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(7)) Then lbl9008Pwr.Text = Sims(7).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(8)) Then lbl9009Pwr.Text = Sims(8).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(9)) Then lbl9010Pwr.Text = Sims(9).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(10)) Then lbl9011Pwr.Text = Sims(10).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(11)) Then lbl9012Pwr.Text = Sims(11).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(12)) Then lbl9013Pwr.Text = Sims(12).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(13)) Then lbl9014Pwr.Text = Sims(13).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(14)) Then lbl9015Pwr.Text = Sims(14).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(15)) Then lbl9016Pwr.Text = Sims(15).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(16)) Then lbl9017Pwr.Text = Sims(16).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(17)) Then lbl9018Pwr.Text = Sims(17).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(18)) Then lbl9019Pwr.Text = Sims(18).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(19)) Then lbl9020Pwr.Text = Sims(19).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(20)) Then lbl9021Pwr.Text = Sims(20).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(21)) Then lbl9022Pwr.Text = Sims(21).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(22)) Then lbl9023Pwr.Text = Sims(22).Power().ToString("F2", ci) & " dBm"
        If Not IsNothing(Sims(23)) Then lbl9024Pwr.Text = Sims(23).Power().ToString("F2", ci) & " dBm"
    End Sub


End Class
