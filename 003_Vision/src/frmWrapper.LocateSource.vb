' Picks the remote monitors and channels a source-location view needs, and also runs the wrapper
' window's menus, database opening, screenshots, drag-and-drop and sliding side panels.
' UpdateLocator checks the Trace Monitor state first. With one selected channel it takes three
' monitors from FindThreeMonitors. With several, it gathers selected channels that share a carrier
' frequency. FindClosestChannels then fills any free slots before the array goes to
' mdiVisionLocate. FileSelected is the one path that opens a database, used by the recent-files
' list and by drag-and-drop. Option Compare Text makes string "=" tests, such as the name match in
' NotInList, case-insensitive.
Option Compare Text

Imports System.IO
Imports ComponentOwl.BetterListView


Partial Public Class frmWrapper
  Inherits System.Windows.Forms.Form

#Region "Locate Source"

  ''' <summary>
  ''' Returns False after showing a message when the locate view cannot be set up. Returns True only
  ''' after mdiVisionLocate has been initialized, given its channels and centered.
  ''' </summary>
  Private Function UpdateLocator() As Boolean

    'Is this the correct database for Vision Locate
    If mdiTraceMonitor.blvBaseStations.Items.Count < 3 Then
      MsgBox("Locating an RF source requires at least 3 remote monitors." + vbNewLine + vbNewLine + "The current database cannot be used with Vision Locate.", MsgBoxStyle.Information, "MX280001A")
      Return (False)
    End If


    'Did user select a channel in Trace Monitor
    If mdiTraceMonitor.SelectedChannels.Count = 0 OrElse mdiTraceMonitor.blvBaseStations.Items.Count < 3 Then
      MsgBox("PoA Locate works on selected channels in Trace Monitor." & vbNewLine & _
              "There are currently no selected channels." & vbNewLine & vbNewLine & _
              "To select channels, return to the Trace Monitor screen. " & _
              "Multiple channels are selected by using the Ctrl key while clicking on a channel." & vbNewLine & vbNewLine & _
              "Selected channels will have a dark blue background.", MsgBoxStyle.Information, "MX280001A")
      Return (False)
    End If


    ' The number of slots is the smaller of MaxProbeCount and the base-station count. For example,
    ' a limit of 4 with 6 stations gives slots 0 to 3.
    Dim aChnlInfo(Math.Min(My.Settings.MaxProbeCount, mdiTraceMonitor.blvBaseStations.Items.Count) - 1) As Sam.ChannelInfo
    If mdiTraceMonitor.SelectedChannels.Count = 1 Then
      'Find three closest antennas

      Dim cnt As Integer = 0
      ' Uses the frequency on the signal ID label. In VB a Double compared with Nothing is
      ' compared with 0, so a zero result falls back to the midpoint of start and stop. For
      ' example, values of 850 and 870 give 860.
      Dim Freq As Double = Sam.FrequencyValue(mdiTraceMonitor.lblSigIDFrequency.Text, Nothing)
      If Freq = Nothing Then
        Freq = (Sam.FrequencyValue(mdiTraceMonitor.txtStartFreq.Text & " " & mdiTraceMonitor.lblStartFrequencyUnits.Text, Nothing) +
          Sam.FrequencyValue(mdiTraceMonitor.txtStopFreq.Text & " " & mdiTraceMonitor.lblStopFrequencyUnits.Text, Nothing)) / 2

      End If
      ' The first selected base-station row's monitor is the reference point that
      ' FindThreeMonitors ranks distances from.
      Dim mInfo0 As Sam.MonitorInfo = mdiTraceMonitor.blvBaseStations.SelectedItems(0).Tag
      'SamMonitorInfo has method to choose based on on options
      Dim aMonitors As Sam.MonitorInfo() = FindThreeMonitors(Freq, mInfo0)

      ' A single monitor or a pair returned by FindThreeMonitors ends the attempt here, as does no
      ' eligible monitor at all.
      If IsNothing(aMonitors) OrElse aMonitors.Count < 3 Then
        MsgBox("Cannot locate 3 option enabled monitors for Vision Locate.", MsgBoxStyle.Information, "MX280001A")
        Return False
      End If
      cnt = aMonitors.Length
      ' MonitorIndex is the list row of each picked monitor, and the active subitem column of that
      ' row holds its channel info. Slot 0 later supplies the frequency and channel number for
      ' FindClosestChannels.
      aChnlInfo(0) = mdiTraceMonitor.blvBaseStations.Items(aMonitors(0).MonitorIndex).SubItems(Sam.ActiveSubitem.Index).Tag
      aChnlInfo(1) = mdiTraceMonitor.blvBaseStations.Items(aMonitors(1).MonitorIndex).SubItems(Sam.ActiveSubitem.Index).Tag
      aChnlInfo(2) = mdiTraceMonitor.blvBaseStations.Items(aMonitors(2).MonitorIndex).SubItems(Sam.ActiveSubitem.Index).Tag
      ' FindThreeMonitors returns at most three monitors. Any further slots are filled with
      ' stations nearest the first monitor's position.
      If cnt < aChnlInfo.Length Then
        aChnlInfo = FindClosestChannels(aChnlInfo, aMonitors(0).Latitude, aMonitors(0).Longitude, aChnlInfo(0).CarrierFreq, aChnlInfo(0).ChannelNumber, cnt)
      End If
    Else
      'Get Selected Channels that work with Vision Locate
      Dim ChnlCnt As Integer = 0
      ' -1 means no channel has been accepted yet, so the first accepted channel sets the
      ' reference frequency.
      Dim Chnl0Freq As Long = -1
      Dim allSame As Boolean = True
      Dim lat, lng As Double
      Dim mInfo As Sam.MonitorInfo
      lat = 0.0
      lng = 0.0

      ' Stops once every slot is filled, so ChnlCnt can never index past the end of aChnlInfo.
      For i As Integer = 0 To mdiTraceMonitor.SelectedChannels.Count - 1
        If ChnlCnt >= aChnlInfo.Length Then Exit For
        'Find the first 3 selected channels that work with Vision Locate
        'OR if PoA Locate Max Channels/BS = 1, find the first 3 selected base stations with 1 channel
        'ChnlInfo array will be filled with PoA Locate appropriate channels and ChnlCnt will be 3
        mInfo = mdiTraceMonitor.SelectedChannels(i).Item.Tag
        ' A channel is accepted only if its monitor has the locate option, no filled slot already
        ' names the same monitor, and the channel row carries a Tag.
        If Sam.OptionLocateEnabled(mInfo) AndAlso
          NotInList(aChnlInfo, mInfo) AndAlso
          Not IsNothing(mdiTraceMonitor.SelectedChannels(i).Tag) Then

          aChnlInfo(ChnlCnt) = mdiTraceMonitor.SelectedChannels(i).Tag
          If Chnl0Freq = -1 Then
            Chnl0Freq = aChnlInfo(ChnlCnt).CarrierFreq
          Else
            ' allSame stays True only while every accepted channel matches the first. For example,
            ' frequencies 851000000, 851000000 and 852000000 turn it False.
            allSame = allSame And (Chnl0Freq = aChnlInfo(ChnlCnt).CarrierFreq)
          End If
          ' The sums become the centroid of the accepted monitors' positions after the division
          ' below.
          lat += mInfo.Latitude
          lng += mInfo.Longitude
          ChnlCnt += 1
        End If
      Next
      If allSame = False Then
        MsgBox("You have selected channels that have different carrier frequencies." & vbNewLine &
                "Please change you selection to channels that match and try again.", MsgBoxStyle.Information, "MX280001A")
        Return False
      End If
      'Compute the centroid of selected channel
      lat /= ChnlCnt
      lng /= ChnlCnt

      ' If ChnlCnt < 3 use aChnlInfo(0).ChannelNumber if MaxChnlsPer BS > 1
      Chnl0Freq = aChnlInfo(0).CarrierFreq

      ' With one channel per base station, channel number 0 is passed as the Sector, so
      ' FindClosestChannels reads column 0 of each row.
      If Sam.MaxChannelsPerBS = 1 Then aChnlInfo(0).ChannelNumber = 0
      If ChnlCnt < aChnlInfo.Length Then
        'Not 3 selected channels. Find available base stations closest to selected channel centroid
        aChnlInfo = FindClosestChannels(aChnlInfo, lat, lng, aChnlInfo(0).CarrierFreq, aChnlInfo(0).ChannelNumber, ChnlCnt)
      End If
    End If

    ' Lets pending window messages run before the locate view is rebuilt.
    Application.DoEvents()

    ' Proceeds with three or more channels, or with at least one when MaxChannelsPerBS is above 2.
    ' For example, one channel with MaxChannelsPerBS = 3 still proceeds.
    If aChnlInfo.Length > 2 OrElse (aChnlInfo.Length > 0 AndAlso Sam.MaxChannelsPerBS > 2) Then

      ' Initialize runs before the map file, channels, frequency and trace index are set on the
      ' view.
      mdiVisionLocate.Initialize(mdiTraceMonitor.blvBaseStations, mdiTraceMonitor)
      mdiVisionLocate.MapFileViewer.Filename = mdiTraceMonitor.MapFileViewer.Filename
      Application.DoEvents()

      mdiVisionLocate.SetFailOnly(mdiTraceMonitor.toolbttnFailedOnly.Checked)

      'Trace Index = Tack used by Vision Locate
      mdiVisionLocate.SetChannels(aChnlInfo, True)
      ' SourceFrequency is set only when the trace marker label parses. Its X value is converted
      ' to Long.
      If Sam.ParseTraceMarker(mdiTraceMonitor.lblTraceMarker.Text) Then
        mdiVisionLocate.SourceFrequency = CLng(Sam.TraceMarker.X)
      End If
      ' The view opens at the same trace as the Trace Monitor's preview scroll bar.
      mdiVisionLocate.TraceIndex = mdiTraceMonitor.HScrollBarPreview.Value
      mdiVisionLocate.CenterMap()
    Else
      MsgBox("Could not find three antennas in the selected area." & vbNewLine & vbNewLine & _
             "Note: You must have at least one stored trace in the database " & vbNewLine & _
             "for each channel in order to use this feature." & vbNewLine & vbNewLine & _
             "Also, some of the listed monitors may not have the" & vbNewLine & _
             "necessary options installed for this feature.", MsgBoxStyle.Information, "MX280001A")
      Return False
    End If


    Return True
  End Function

  ''' <summary>
  ''' Collects every option-enabled monitor with its list row and its peak power at Frequency, then
  ''' returns one, two or three of them depending on how many qualify. When more than three qualify,
  ''' the result is the two nearest to Monitor1 plus a third chosen to be close to both.
  ''' </summary>
  Private Function FindThreeMonitors(ByVal Frequency As Double, ByVal Monitor1 As Sam.MonitorInfo) As Sam.MonitorInfo()


    Dim ResultTime As String = ""

    'Get the cursor time when a 'live' monitor is not selected. This determines the LTE powers
    If mdiTraceMonitor.HScrollBarPreview.Value < mdiTraceMonitor.HScrollBarPreview.Maximum Then
      ResultTime = mdiTraceMonitor.CurrentTraceTime
    End If

    Dim mInfo As Sam.MonitorInfo
    Dim aMonitors As Sam.MonitorInfo()

    Dim ArrayIndex As Integer = 0
    For Each lvItem As BetterListViewItem In mdiTraceMonitor.blvBaseStations.Items
      mInfo = lvItem.Tag
      'Threshold set in Vision Monitor Options
      If Sam.OptionLocateEnabled(mInfo) Then

        ' The array grows by one per eligible monitor, so ArrayIndex ends equal to the number
        ' found.
        ReDim Preserve aMonitors(ArrayIndex)
        aMonitors.SetValue(mInfo, ArrayIndex)
        ' Records the list row so that UpdateLocator can read that row's subitems back.
        aMonitors(ArrayIndex).MonitorIndex = lvItem.Index

        ' The subitem index passed is at least 1, even when the active subitem is in column 0.
        aMonitors(ArrayIndex).PowerAtPoint = Sam.GetMaxPowerFromChannel(aMonitors(ArrayIndex).TraceTable,
                                                                             Math.Max(1, Sam.ActiveSubitem.Index), CLng(Frequency), ResultTime)
        ArrayIndex += 1

      End If
    Next


    'Get the three closest monitors


    'Different number of cases depending on the number of eligible monitors
    If ArrayIndex = 1 OrElse (ArrayIndex > 0 AndAlso IsNothing(Sam.ActiveSubitem)) Then
      Return ({aMonitors(0)})
    ElseIf ArrayIndex = 2 Then
      'With two monitors, make sure they are no more than 1/2 the cell radius away otherwise
      'bearing lines will never intersect
      If Sam.ActiveSubitem.Item.Index = 0 Then
        Return ({aMonitors(0), aMonitors(1)})
      Else
        Return ({aMonitors(1), aMonitors(0)})
      End If
    ElseIf ArrayIndex = 3 Then
      ' The row index of the active subitem picks which of the three eligible monitors is placed
      ' first. The other two follow in list order.
      If Sam.ActiveSubitem.Item.Index = 0 Then
        Return ({aMonitors(0), aMonitors(1), aMonitors(2)})
      ElseIf Sam.ActiveSubitem.Item.Index = 1 Then
        Return ({aMonitors(1), aMonitors(0), aMonitors(2)})
      Else
        Return ({aMonitors(2), aMonitors(0), aMonitors(1)})
      End If
    ElseIf ArrayIndex > 3 Then
      Dim dist, dist1, dist2, LastDistance As Double
      Dim Pick0, Pick1, Pick2 As Integer
      Pick0 = 0
      Pick1 = 0
      Pick2 = 0
      dist = 0.0
      dist1 = Double.MaxValue
      dist2 = Double.MaxValue
      LastDistance = Double.MaxValue
      ' Worked example with distances 5, 2, 8, 1. After the first three entries the picks are 1,
      ' 0, 2. The last entry, at distance 1, shifts everything down, ending with Pick0=3, Pick1=1,
      ' Pick2=0 at distances 1, 2, 5.
      For i As Integer = 0 To ArrayIndex - 1
        dist = Sam.DistanceBetween(Monitor1.Latitude, Monitor1.Longitude, aMonitors(i).Latitude, aMonitors(i).Longitude)
        ' Keeps the three smallest distances in order, dist1 <= dist2 <= LastDistance, with
        ' Pick0..Pick2 as their indexes in aMonitors.
        If dist < dist1 Then
          LastDistance = dist2
          Pick2 = Pick1
          dist2 = dist1
          Pick1 = Pick0
          dist1 = dist
          Pick0 = i
        ElseIf dist < dist2 Then
          LastDistance = dist2
          Pick2 = Pick1
          dist2 = dist
          Pick1 = i
        ElseIf dist < LastDistance Then
          LastDistance = dist
          Pick2 = i
        End If
      Next
      ' Second pass replaces the third pick. Among monitors other than Pick0 and Pick1, it keeps
      ' the one with the smallest root-sum-square of its distances to both. For example, distances
      ' 3 and 4 score 5, which beats 1 and 6 at about 6.08.
      LastDistance = Double.MaxValue
      For i As Integer = 0 To ArrayIndex - 1
        If i <> Pick0 AndAlso i <> Pick1 Then
          dist1 = Sam.DistanceBetween(aMonitors(Pick0).Latitude, aMonitors(Pick0).Longitude, aMonitors(i).Latitude, aMonitors(i).Longitude)
          dist2 = Sam.DistanceBetween(aMonitors(Pick1).Latitude, aMonitors(Pick1).Longitude, aMonitors(i).Latitude, aMonitors(i).Longitude)
          dist1 = Math.Sqrt(Math.Pow(dist1, 2) + Math.Pow(dist2, 2))
          If dist1 < LastDistance Then
            Pick2 = i
            LastDistance = dist1
          End If
        End If
      Next
    ' The result is ordered nearest first, with Pick0 at index 0.
    Return ({aMonitors(Pick0), aMonitors(Pick1), aMonitors(Pick2)})
    End If

    ' Reached only when no monitor qualified. The array was then never created, and
    ' UpdateLocator's IsNothing check handles it.
    Return aMonitors

  End Function

  ''' <summary>
  ''' Returns True when no element's MonitorName equals the monitor's Name. Because of Option
  ''' Compare Text, names differing only in case count as equal.
  ''' </summary>
  Private Function NotInList(ByVal ChnlList As Sam.ChannelInfo(), ByVal pInfo As Sam.MonitorInfo) As Boolean

    Dim MonitorFound As Boolean = False

    For Each chnl As Sam.ChannelInfo In ChnlList
      MonitorFound = MonitorFound Or chnl.MonitorName = pInfo.Name
    Next
    Return Not MonitorFound

  End Function

  ''' <summary>
  ''' Fills Channels from index count upward with channels from the eligible base station nearest
  ''' (lat, lng) that is not yet used. It stops when the array is full, when count reaches the
  ''' station count, or when no candidate remains. The result is then shortened to the filled
  ''' length.
  ''' </summary>
  Private Function FindClosestChannels(ByRef Channels As Sam.ChannelInfo(), ByVal lat As Double, ByVal lng As Double, ByVal Freq As Long, ByVal Sector As Integer, ByVal count As Integer) As Sam.ChannelInfo()

    Dim minDistance As Double = 999999.0
    Dim dist As Double
    Dim mInfo As Sam.MonitorInfo
    Dim bsID As Integer = -1
    Dim skippedIDs As New List(Of Integer)

    ' Unfilled slots get MonitorIndex -1, which matches no list row, so the duplicate check only
    ' sees filled slots.
    For i As Integer = count To Channels.Length - 1
      Channels(i).MonitorIndex = -1
    Next

    ' Each pass either fills one slot or marks one station as skipped, so the same station is not
    ' chosen twice.
    While count < Channels.Length AndAlso count < mdiTraceMonitor.blvBaseStations.Items.Count

      minDistance = Double.MaxValue
      dist = 0.0
      bsID = -1
      For Each lvItem As BetterListViewItem In mdiTraceMonitor.blvBaseStations.Items
        mInfo = lvItem.Tag

        If Sam.OptionLocateEnabled(mInfo) Then

          ' The distance is planar, in degrees of latitude and longitude, not ground distance. For
          ' example, (40.0, -75.0) to (40.3, -74.6) gives sqrt(0.09 + 0.16) = 0.5. A station
          ' exactly at the point (dist 0) is never chosen.
          dist = Math.Sqrt(Math.Pow(lat - mInfo.Latitude, 2) + Math.Pow(lng - mInfo.Longitude, 2))

          If dist < minDistance AndAlso dist > 0.0 Then

            'Check for duplicates
            Dim FoundMonitor As Boolean = skippedIDs.Contains(lvItem.Index)
            For i As Integer = 0 To Channels.Length - 1
              If Channels(i).MonitorIndex = lvItem.Index Then
                FoundMonitor = True
                Exit For
              End If
            Next

            If Not FoundMonitor Then
              minDistance = dist
              bsID = lvItem.Index
            End If
          End If

        End If
      Next

      ' No station is left that is eligible, unused and not skipped.
      If bsID <= -1 Then Exit While

      ' Prefers the Sector column and falls back to column 0. A station with neither Tag is
      ' skipped for good.
      If Not IsNothing(mdiTraceMonitor.blvBaseStations.Items(bsID).SubItems(Sector).Tag) Then
        Channels(count) = mdiTraceMonitor.blvBaseStations.Items(bsID).SubItems(Sector).Tag
        count += 1
      ElseIf Not IsNothing(mdiTraceMonitor.blvBaseStations.Items(bsID).SubItems(0).Tag) Then
        Channels(count) = mdiTraceMonitor.blvBaseStations.Items(bsID).SubItems(0).Tag
        count += 1
      Else
        skippedIDs.Add(bsID)
      End If

    End While


    ' ReDim Preserve keeps the first count entries. For example, 4 slots with 3 filled returns 3
    ' elements.
    If count < Channels.Length Then
      ReDim Preserve Channels(count - 1)
    End If

    Return Channels

  End Function

#End Region

  ''' <summary>
  ''' Opens the help file with the program Windows associates with its type.
  ''' </summary>
  Private Sub ViewHelpToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewHelpToolStripMenuItem.Click, bttnProgramHelp.Click
    If File.Exists(HelpFile) Then
      System.Diagnostics.Process.Start(HelpFile)
    Else
      MsgBox("Help file is not available.", MsgBoxStyle.Information)
    End If
  End Sub

  Private Sub menuRaptorHomepage_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles menuFieldMasterProHomepage.Click, menuSleepyHollowHomepage.Click, menuFieldMasterHomepage.Click, _
      menuGuillotineHomepage.Click, menuSiteMasterHomepage.Click
    ' The clicked menu item's Tag holds the target passed to Process.Start, so each item opens its
    ' own target.
    System.Diagnostics.Process.Start(CStr(sender.tag))
  End Sub

#Region "Help"

  Private Sub CheckOnlineForApplicationUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckOnlineForApplicationUpdatesToolStripMenuItem.Click
    ' The update dialog is shown only when an Internet connection is detected.
    If Sam.CheckForInternetConnection() Then
      Dim mUpgrade As New frmUpgrade
      mUpgrade.ShowDialog()
    Else
      MsgBox("Cannot check for updates. There is no Internet connection.", MsgBoxStyle.Information)
    End If
  End Sub

  Private Sub AboutVectorSignalAnalysisToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutVectorSignalAnalysisToolStripMenuItem.Click
    ' SetUIOptions runs after the About dialog closes, so changes made there take effect at once.
    frmAbout.ShowDialog()
    SetUIOptions()
  End Sub

#End Region


  Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' Clears the file labels first, so they stay blank when the file does not exist. Otherwise the
  ''' current database is closed before the new one's folder, map and traces are loaded.
  ''' </summary>
  Friend Sub FileSelected(ByVal Filename As String, ByVal ShowTraceMonitor As Boolean)

    lblWrapperFilename.Text = ""
    lblWrapperFileDate.Text = ""
    lblWrapperFileSize.Text = ""

    If IO.File.Exists(Filename) Then

      Me.Cursor = Cursors.WaitCursor
      Me.Cursor = Cursors.Default

      mdiTraceMonitor.CloseDatabase()

      Dim fInfo As New FileInfo(Filename)

      lblWrapperFilename.Text = Filename
      lblWrapperFileDate.Text = fInfo.LastWriteTime.ToString("G")
      lblWrapperFileSize.Text = Sam.FormatMemory(fInfo.Length)

      ' ActiveDBPath stores the folder, not the file, and the acquire path is set from it.
      RecentDBList.Add(Filename)
      My.Settings.ActiveDBPath = Path.GetDirectoryName(Filename)
      mdiTraceMonitor.SetDBInAcquire(My.Settings.ActiveDBPath)

      'System set the active map file and LMR Site from the new active database
      Dim mapFilename As String = Sam.GetMapFileName

      If IO.File.Exists(mapFilename) Then
        SetMapFileInWindows(mapFilename)
      Else
        ' The missing-map message is suppressed while the splash screen is open, or when the
        ' database names no map.
        If Not Application.OpenForms.OfType(Of SplashScreen1).Any AndAlso mapFilename.Length > 0 Then
          Dim msg As String = "The map file stored in the database cannot be found." & vbNewLine & vbNewLine
          If IO.File.Exists(My.Settings.MapFile) Then
            msg += "The current map file will continue to be used. " &
                 "You may load a different map through the Map menu on the main application menu bar." & vbNewLine & vbNewLine
            msg += "Current map file:  " & My.Settings.MapFile
          Else
            msg += "You may load a map through the Map menu on the main application menu bar." & vbNewLine & vbNewLine
          End If
          MsgBox(msg, MsgBoxStyle.Information, "Missing File")
        End If
      End If

      ' Traces are loaded only after the database path and map have been set.
      mdiTraceMonitor.LoadAllTraces(True)

      If ShowTraceMonitor Then
        ' PerformClick switches views through the button's own click handler.
        bttnTraceMonitor.PerformClick()
      End If

    End If

  End Sub

  Private Sub MenuStrip1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MenuStrip1.Paint
    ' Draws a white line and then a light-gray line along the bottom of the menu strip, giving an
    ' etched edge.
    e.Graphics.DrawLine(Pens.White, 0, MenuStrip1.Height - 2, MenuStrip1.Width - 2, MenuStrip1.Height - 2)
    e.Graphics.DrawLine(Pens.LightGray, 0, MenuStrip1.Height - 1, MenuStrip1.Width - 2, MenuStrip1.Height - 1)
  End Sub

  ''' <summary>
  ''' Files opened from the recent list always show the Trace Monitor.
  ''' </summary>
  Private Sub RecentDBList_OpenFile(ByVal Filename As String) Handles RecentDBList.OpenFile
    FileSelected(Filename, True)
  End Sub

  Private Sub NoMRU()
    boolAdd2MRU = 0
  End Sub

  Private Sub frmWrapper_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

  End Sub

  ''' <summary>
  ''' While the warning is visible, the menu and Panel1 are disabled. Hiding it enables them again.
  ''' </summary>
  Friend Sub ShowWarning(ByVal msg As String, ByVal Show As Boolean)
    lblWarningMessage.Text = msg
    lblWarningMessage.Visible = Show
    Me.MenuStrip1.Enabled = Not Show
    Me.Panel1.Enabled = Not Show
  End Sub

  Private Sub bttnWindowScreenShot_Click(sender As System.Object, e As System.EventArgs) Handles bttnWindowScreenShot.Click
    ' The capture happens only when ActiveView is above 0.
    If ActiveView > 0 Then
      My.Computer.Audio.Play(My.Resources.camera_shutter_click, AudioPlayMode.Background)

      ' The captured area runs from pnlWrapperFileInfo's top-left corner to the bottom-right of
      ' the form's client area.
      Dim rectPosition As New Rectangle(0, 0, Me.ClientSize.Width - pnlWrapperFileInfo.Left, Me.ClientSize.Height - pnlWrapperFileInfo.Top)
      Dim bmp As New Bitmap(rectPosition.Width, rectPosition.Height)
      Using graphic As Graphics = Graphics.FromImage(bmp)
        graphic.CopyFromScreen(pnlWrapperFileInfo.PointToScreen(New Point(0, 0)), New Point(0, 0), New Size(rectPosition.Width, rectPosition.Height))
      End Using
      ' ScreenShotDestination 0 sends the image to the clipboard, 1 saves it to a file, and 2 does
      ' both.
      If My.Settings.ScreenShotDestination = 0 OrElse My.Settings.ScreenShotDestination = 2 Then
        Clipboard.SetImage(bmp)
      End If
      If My.Settings.ScreenShotDestination = 1 OrElse My.Settings.ScreenShotDestination = 2 Then
        ' Colons are not allowed in Windows file names, so the time uses dots; two shots in the
        ' same second share a name and the later one overwrites the earlier.
        ' The default folder (My Pictures) need not exist on a new account outside Windows.
        Directory.CreateDirectory(My.Settings.ScreenShotFolder)
        bmp.Save(Path.Combine(My.Settings.ScreenShotFolder, String.Format("{0:MM-dd-yyyy hh.mm.ss tt}.png", Now)))
      End If
      ' The bitmap is disposed only after both the clipboard and the file have used it.
      bmp.Dispose()

    End If
  End Sub

  Private Sub frmWrapper_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Panel1.DragEnter, pnlWrapperFileInfo.DragEnter

    ' Shows the copy cursor only when the drag carries at least one file path.
    If (e.Data.GetDataPresent(DataFormats.FileDrop) AndAlso DirectCast(e.Data.GetData(DataFormats.FileDrop), String()).Count() > 0) Then
      e.Effect = DragDropEffects.Copy
    End If

  End Sub

  Private Sub frmWrapper_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Panel1.DragDrop, pnlWrapperFileInfo.DragDrop

    Try
      ' Only the first dropped file is used, and its lower-cased extension picks the target view.
      ' Other extensions are ignored. Errors only go to the console.
      If e.Data.GetDataPresent(DataFormats.FileDrop, False) Then
        Dim filesArr As String() = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())
        If filesArr.Count() > 0 Then
          If filesArr(0).ToLower.EndsWith(".db") Then
            If IO.File.Exists(filesArr(0)) Then
              FileSelected(filesArr(0), True)
            End If
          ElseIf filesArr(0).ToLower.EndsWith(".cpc") Then
            mdiPortScanner.LoadConfigFile(filesArr(0))
            bttnPortScanner.PerformClick()
          ElseIf filesArr(0).ToLower.EndsWith(".cpm") Then
            mdiFileViewer.OpenCPMFile(filesArr(0))
            bttnFileViewer.PerformClick()
          ElseIf filesArr(0).ToLower.EndsWith(".sim") Then
            mdiSimulator.LoadFile(filesArr(0))
            bttnMonitorSimulator.PerformClick()
          End If
        End If
      End If
    Catch ex As Exception
      Console.WriteLine("Error in DragDrop function: " & ex.Message)
    End Try

  End Sub

  Private Sub bttnFavorites_Click(sender As System.Object, e As System.EventArgs) Handles bttnFavorites.Click
    ResizeAppPanels(pnlExpandFavorites)
  End Sub

  Private Sub bttnApplications_Click(sender As System.Object, e As System.EventArgs) Handles bttnApplications.Click
    ResizeAppPanels(pnlExpandApplications)
  End Sub

  Private Sub bttnMeasurements_Click(sender As System.Object, e As System.EventArgs) Handles bttnMeasurements.Click
    ResizeAppPanels(pnlExpandMeasurements)
  End Sub

  Private Sub bttnUtilities_Click(sender As System.Object, e As System.EventArgs) Handles bttnUtilities.Click
    ResizeAppPanels(pnlExpandUtiliies)
  End Sub


  ''' <summary>
  ''' Toggles a side panel. A panel shorter than twice minHeight, or any panel when ForceOpenPanel
  ''' is set, expands to fit its visible controls. A taller panel collapses to minHeight. Either way
  ''' the change runs in 20 steps with a short Sam.Pause between them.
  ''' </summary>
  Private Sub ResizeAppPanels(ByVal pnl As Panel, Optional ForceOpenPanel As Boolean = False)

    Dim minHeight As Integer = bttnFavorites.Height + pnl.Padding.Top + pnl.Padding.Bottom
    If pnl.Height < 2 * minHeight OrElse ForceOpenPanel Then
      Dim maxHeight As Integer = minHeight
      For Each c As Control In pnl.Controls
        If c.Visible Then
          If (c.Top + c.Height) > maxHeight Then
            maxHeight = c.Top + c.Height
          End If
        End If
      Next

      ' Example: minHeight 36 (button 30 plus padding 3+3) and a lowest visible control bottom of
      ' 200 give 200 - 34 = 166. The final height is 36 + 166 = 202.
      maxHeight -= minHeight - 2
      For i As Integer = 1 To 20
        ' "/" returns a Double, so each step's height is rounded when it is assigned to the
        ' Integer Height.
        pnl.Height = minHeight + (i * maxHeight / 20)
        Sam.Pause(0.005)
      Next
    Else
      Dim ExpandedHeight = pnl.Height
      If ExpandedHeight > minHeight Then
        For i As Integer = 1 To 20
          ' Shrinks linearly from the current height to minHeight. For example, 202 becomes 36 +
          ' 166*19/20, about 194, on the first step.
          pnl.Height = minHeight + ((ExpandedHeight - minHeight) * (20 - i) / 20)
          Sam.Pause(0.005)
        Next
      End If
    End If

  End Sub

End Class
