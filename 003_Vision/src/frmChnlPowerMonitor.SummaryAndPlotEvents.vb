' Handles user actions on the channel power monitor form: opening the current log and log folder
' from the summary panel, editing a frequency mask stored as XML text, and mouse input on the grid
' of per-channel plots. Mouse positions are mapped to a channel index by getChannelIndex, which
' splits the client area below Panel1 into a near-square grid. Handlers then select plots for the
' expanded view, place or nudge markers, or show cursor coordinates, and RedrawSingleGraph
' repaints one cell plus its expanded picture box. Mask text round-trips through ParseMaskList and
' CreateMaskList, which share MaskSegments and SegmentCount with EditMask. The Tags of the three
' pctrExplodeImage boxes hold the indices of selected channels, with -1 marking a free slot, and
' are kept in step with each channel's PowerTag.Selected flag.
Imports System.Globalization
Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports Vision.Sam

Imports ComponentOwl.BetterListView
Imports System.Runtime.InteropServices


Partial Public Class frmChnlPowerMonitor
  Inherits System.Windows.Forms.Form


#Region "   Events"
#Region "       Summary Panel"

  ''' <summary>
  ''' Opens the log named by Save2Filename, or the one before it when that file does not exist yet.
  ''' For example, a missing "run(3).cpm" becomes "run(2).cpm". The external FileViewer.exe is used
  ''' only when it is the chosen viewer and sits in the startup folder. Otherwise the in-process
  ''' viewer opens, and only if its Initialize accepts the file.
  ''' </summary>
  Private Sub lblViewLog_Click(sender As System.Object, e As System.EventArgs) Handles lblViewLog.Click
    Dim filename As String = Save2Filename

    ' The IndexOf > 0 test leaves names with no "(" or a leading "(" unchanged, so they are opened
    ' or reported as they are.
    If Not File.Exists(filename) And filename.IndexOf("(") > 0 Then ' if log file does not exist then get previous file

      Dim OpenParenIndx, CloseParenIndx As Integer
      Dim number As Integer = 0
      OpenParenIndx = filename.LastIndexOf("(")
      CloseParenIndx = filename.IndexOf(")", OpenParenIndx)

      ' At least one character must sit between the last "(" and the next ")". With "()" or no
      ' closing bracket, the name is kept. A number of 0 yields "(-1).cpm", which normally does
      ' not exist, so the no-log message appears.
      If OpenParenIndx > -1 AndAlso CloseParenIndx > OpenParenIndx + 1 Then
        If Integer.TryParse(filename.Substring(OpenParenIndx + 1, CloseParenIndx - OpenParenIndx - 1), number) Then
          ' Everything after the closing bracket is replaced by ".cpm", so any other extension or
          ' suffix is dropped.
          filename = filename.Substring(0, OpenParenIndx + 1) & (number - 1).ToString & ").cpm"
        End If
      End If

    End If

    If File.Exists(filename) Then
      If FileViewer = CMPSam.FileViewers.VisionFileViewer AndAlso File.Exists(Application.StartupPath & "\FileViewer.exe") Then
        Process.Start(Application.StartupPath & "\FileViewer.exe", filename)
      Else
        Dim LogViewer As New frmCPMViewLog
        If LogViewer.Initialize(filename) Then
          LogViewer.Text = LogViewer.Text & " - " & filename
          LogViewer.Show()
          LogViewer.BringToFront()
        End If
      End If
    Else
      MsgBox("There is no log file to display.", MsgBoxStyle.Information)
    End If
  End Sub
  ''' <summary>
  ''' The MouseDown, Enter, Leave and Up handlers give the label a pressed, hover and flat 3D look.
  ''' BorderSides must be set for the style to show.
  ''' </summary>
  Private Sub lblViewLog_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblViewLog.MouseDown
    lblViewLog.BorderSides = ToolStripStatusLabelBorderSides.All
    lblViewLog.BorderStyle = Border3DStyle.SunkenOuter
  End Sub
  Private Sub lblViewLog_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblViewLog.MouseEnter
    lblViewLog.BorderStyle = Border3DStyle.RaisedOuter
  End Sub
  Private Sub lblViewLog_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblViewLog.MouseLeave
    lblViewLog.BorderStyle = Border3DStyle.Flat
  End Sub
  Private Sub lblViewLog_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblViewLog.MouseUp
    lblViewLog.BorderStyle = Border3DStyle.Flat
  End Sub
  Private Sub lblLogFolder_Click(sender As System.Object, e As System.EventArgs) Handles lblLogFolder.Click
    ' Opens the output folder with the desktop's default handler.
    OpenWithDesktop(OutputPath)
  End Sub

  Private Sub lblLogFolder_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblLogFolder.MouseDown
    lblLogFolder.BorderStyle = Border3DStyle.SunkenOuter
  End Sub
  Private Sub lblLogFolder_MouseEnter(sender As Object, e As System.EventArgs) Handles lblLogFolder.MouseEnter
    lblLogFolder.BorderStyle = Border3DStyle.RaisedOuter
  End Sub
  Private Sub lblLogFolder_MouseLeave(sender As Object, e As System.EventArgs) Handles lblLogFolder.MouseLeave
    lblLogFolder.BorderStyle = Border3DStyle.Flat
  End Sub
  Private Sub lblLogFolder_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblLogFolder.MouseUp
    lblLogFolder.BorderStyle = Border3DStyle.Flat
  End Sub
#End Region


    '   Mask Editing
    '=====================
    Private Sub ParseMaskList(ByVal xml As String)
        ' Blank input, or input with no Segment, sets SegmentCount to 0 and leaves MaskSegments
        ' as they were. CreateMaskList writes such text when there are no segments, so an empty
        ' mask read back has no segments.
        SegmentCount = 0
        If IsNothing(xml) OrElse xml.Length = 0 OrElse xml.IndexOf("Segment") = -1 Then
            Exit Sub
        End If

        SegmentCount = 0
        Dim xmlSettings As New XmlReaderSettings
        xmlSettings.ConformanceLevel = ConformanceLevel.Fragment

        ' Fragment conformance lets the reader accept the tab-indented Mask text as written by
        ' CreateMaskList. Inside each Segment, StartFreq, StopFreq and Level are read forward in
        ' that order.
        Using xmlR As XmlReader = XmlReader.Create(New StringReader(xml), xmlSettings)
            While xmlR.ReadToFollowing("Segment") = True
                If xmlR.ReadToFollowing("StartFreq") = True Then
                    ' Values of 1,000,000 or more are treated as hertz and divided by MHz, while
                    ' smaller values are kept as they are. A failed TryParse stores 0 in the
                    ' field.
                    Double.TryParse(xmlR.ReadElementContentAsString(), NumberStyles.Any, cinv, MaskSegments(SegmentCount).StartFreq)
                    If MaskSegments(SegmentCount).StartFreq >= 1000000.0 Then
                        MaskSegments(SegmentCount).StartFreq /= MHz
                    End If
                End If
                If xmlR.ReadToFollowing("StopFreq") = True Then
                    Double.TryParse(xmlR.ReadElementContentAsString(), NumberStyles.Any, cinv, MaskSegments(SegmentCount).StopFreq)
                    If MaskSegments(SegmentCount).StopFreq >= 1000000.0 Then
                        MaskSegments(SegmentCount).StopFreq /= MHz
                    End If
                End If
                If xmlR.ReadToFollowing("Level") = True Then
                    Single.TryParse(xmlR.ReadElementContentAsString(), NumberStyles.Any, cinv, MaskSegments(SegmentCount).Level)
                End If
                SegmentCount += 1
                ' Reading stops once every MaskSegments slot is filled, so SegmentCount never
                ' exceeds the array length and any extra Segments are ignored.
                If SegmentCount >= MaskSegments.Length Then Exit While
            End While
        End Using

    End Sub
    ''' <summary>
    ''' Writes the first SegmentCount segments with the invariant culture cinv, matching what
    ''' ParseMaskList reads back. Frequencies get six decimals and Level gets two. With no segments,
    ''' only an empty Mask element is written.
    ''' </summary>
    Private Function CreateMaskList() As String
        Dim xmlCMPMask As String = Tab2 & "<Mask>" & vbCrLf
        For ii As Integer = 0 To SegmentCount - 1
            xmlCMPMask &= Tab3 & "<Segment>" & vbCrLf
            xmlCMPMask &= Tab4 & "<StartFreq>" & MaskSegments(ii).StartFreq.ToString("f6", cinv) & "</StartFreq>" & vbCrLf
            xmlCMPMask &= Tab4 & "<StopFreq>" & MaskSegments(ii).StopFreq.ToString("f6", cinv) & "</StopFreq>" & vbCrLf
            xmlCMPMask &= Tab4 & "<Level>" & MaskSegments(ii).Level.ToString("f2", cinv) & "</Level>" & vbCrLf
            xmlCMPMask &= Tab3 & "</Segment>" & vbCrLf
        Next ii
        xmlCMPMask &= Tab2 & "</Mask>" & vbCrLf
        Return xmlCMPMask
    End Function
    ''' <summary>
    ''' Loads xmlMask into MaskSegments and shows one numbered row per array slot in the dialog.
    ''' Slots at or past SegmentCount appear blank. On OK, the mask is rebuilt from the rows and
    ''' re-serialised; on cancel, the text passed in is returned. The dialog shows and parses
    ''' numbers in the current culture, while the XML uses the invariant one.
    ''' </summary>
    Private Function EditMask(ByVal xmlMask As String) As String
        Dim DisplayMask As New frmCPMMaskEdit
        DisplayMask.lvSegments.Items.Clear()
        ParseMaskList(xmlMask)
        Dim lvItem As ListViewItem
        For ii As Integer = 0 To MaskSegments.Length - 1
            lvItem = DisplayMask.lvSegments.Items.Add((ii + 1).ToString("F0"))
            If ii < SegmentCount Then
                lvItem.SubItems.Add(MaskSegments(ii).StartFreq.ToString("F6", CultureInfo.CurrentCulture))
                lvItem.SubItems.Add(MaskSegments(ii).StopFreq.ToString("F6", CultureInfo.CurrentCulture))
                lvItem.SubItems.Add(MaskSegments(ii).Level.ToString("F2", CultureInfo.CurrentCulture))
            Else
                ' Blank cells give unused slots empty columns that can be typed into in the
                ' dialog.
                lvItem.SubItems.Add("")
                lvItem.SubItems.Add("")
                lvItem.SubItems.Add("")
                lvItem.SubItems.Add("")
            End If
        Next
        If DisplayMask.ShowDialog = Windows.Forms.DialogResult.OK Then
            SegmentCount = 0
            ' Only rows whose three cells all parse are kept, packed from index 0. A row that
            ' fails part-way may have written into the next slot, but that slot is overwritten by
            ' the next good row or lies beyond SegmentCount.
            For Each lvItem In DisplayMask.lvSegments.Items
                ' if everything parses, then add freqs to MaskSegments list.
                If Double.TryParse(lvItem.SubItems(1).Text, NumberStyles.Any, CultureInfo.CurrentCulture, MaskSegments(SegmentCount).StartFreq) AndAlso _
                    Double.TryParse(lvItem.SubItems(2).Text, NumberStyles.Any, CultureInfo.CurrentCulture, MaskSegments(SegmentCount).StopFreq) AndAlso _
                    Single.TryParse(lvItem.SubItems(3).Text, NumberStyles.Any, CultureInfo.CurrentCulture, MaskSegments(SegmentCount).Level) Then
                    SegmentCount += 1
                End If
            Next
            xmlMask = CreateMaskList()
        End If
        ' The dialog is disposed explicitly because it was shown modally with ShowDialog.
        DisplayMask.Dispose()
        Return xmlMask
    End Function


#Region "       Channel Plots"

  Private Sub updnInterval_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnInterval.ValueChanged
    ' Sends the new interval to every non-null port scanner strategy. If the list is not set,
    ' nothing happens.
    If Not IsNothing(PortScannerStrategies) Then
      For Each ps As IPortScannerStrategy In PortScannerStrategies
        If Not IsNothing(ps) Then
            ps.SetSweepInterval(updnInterval.Value)
        End If
      Next
    End If
  End Sub
  Private Sub frmChnlPowerMonitor_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick
    ' In sweep or RSSI view, a double-click makes the clicked channel the only selected one. All
    ' three slots are cleared, every PowerTag is deselected except the clicked one, and that
    ' channel goes into slot 1. Expanded plots are then switched on and the channel is redrawn.
    If radioShowSweep.Checked OrElse radioShowRSSI.Checked Then
      Dim ColIndx, RowIndx, width, height As Integer
      Dim chnlIndx As Integer = getChannelIndex(e.Location, RowIndx, ColIndx, height, width)
      If chnlIndx < 0 OrElse chnlIndx >= blvChannelList.Items.Count Then Exit Sub
      Dim pwrTag As CPM_Module.PowerTag
      pctrExplodeImage1.Tag = -1
      pctrExplodeImage2.Tag = -1
      pctrExplodeImage3.Tag = -1
      For Each lvi As BetterListViewItem In blvChannelList.Items
        If Not IsNothing(lvi.SubItems.Item(bcolChannelPower.DisplayIndex).Tag) Then
          pwrTag = CType(lvi.SubItems.Item(bcolChannelPower.DisplayIndex).Tag, CPM_Module.PowerTag)
          pwrTag.Selected = (lvi.Index = chnlIndx)
          lvi.SubItems.Item(bcolChannelPower.DisplayIndex).Tag = pwrTag
          If pwrTag.Selected Then pctrExplodeImage1.Tag = lvi.Index
        End If
      Next
      chkExpandPlots.Checked = True
      RedrawSingleGraph(chnlIndx, -1, -1)
    End If
  End Sub
  ''' <summary>
  ''' Clears the panel, sizes it to 85% of the form width and client height, and centres it. For
  ''' example, a width of 1000 gives 850, and Left is then (1000 - 850) \ 2 = 75. The resize handler
  ''' is called to lay out the contents before showing, and DoEvents lets the panel paint at once.
  ''' </summary>
  Private Sub ShowExplodedPanel()

    Using g As Graphics = pnlExplode.CreateGraphics
      g.Clear(Color.Black)
    End Using
    pnlExplode.Width = 0.85 * Width
    pnlExplode.Height = 0.85 * ClientSize.Height

    pnlExplode.Left = (Width - pnlExplode.Width) \ 2
    pnlExplode.Top = (ClientSize.Height - pnlExplode.Height) \ 2
    If radioShowRSSI.Checked Then
      pnlExploteHead.BackColor = Color.FromArgb(255, 35, 35, 35)
    Else
      pnlExploteHead.BackColor = Color.FromArgb(255, 0, 0, 0)
    End If
    pnlExplode_Resize(pnlExplode, New EventArgs)
    pnlExplode.Visible = True
    Application.DoEvents()
  End Sub
  Private Sub frmChnlPowerMonitor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        Dim ColIndx, RowIndx, width, height As Integer
        ' While an expanded image is shown, clicks on the plot grid are ignored.
        If pctrExplodeImage1.Visible Then ' if exploded image is displayed, than just do exploded image stuff
            Exit Sub
        End If

        If e.Button = Windows.Forms.MouseButtons.Right Then
            If radioShowSweep.Checked Then
                ' The clicked channel index is stored in the menu Tag for the menu's handlers. The
                ' menu opens only over a real channel, offset by the form position and the Panel1
                ' height.
                Me.MarkerContextMenu.Tag = getChannelIndex(e.Location, RowIndx, ColIndx, height, width)
                If CInt(Me.MarkerContextMenu.Tag) >= 0 AndAlso CInt(Me.MarkerContextMenu.Tag) < blvChannelList.Items.Count Then
                    Me.MarkerContextMenu.Show(e.X + Me.Left, e.Y + Me.Top + Me.Panel1.Height)
                End If
            End If

            Exit Sub
        End If

        Dim PlotIndx As Integer = getChannelIndex(e.Location, RowIndx, ColIndx, height, width)
    If PlotIndx >= 0 AndAlso PlotIndx < blvChannelList.Items.Count Then


      If My.Computer.Keyboard.CtrlKeyDown OrElse My.Computer.Keyboard.ShiftKeyDown Then
        Dim chnl As CMPSam.ChannelDefinition = CType(blvChannelList.Items(PlotIndx).Tag, CMPSam.ChannelDefinition)
        Dim markerTop As Integer = (RowIndx + 1) * height - (e.Y - Panel1.Height)
        Dim markerLeft As Integer = e.X - ColIndx * width
        ' The frequency is linear in x across the graph area. For example, with StartFreq 100,
        ' StopFreq 200, GraphLeft 40, GraphWidth 400 and markerLeft 240, the result is 100 + (200
        ' / 400) * 100 = 150, and that is then divided by MHz.
        Dim MarkerFrequency As Single = chnl.StartFreq + (CDbl((markerLeft - Me.GraphLeft)) / (Me.GraphWidth)) * (chnl.StopFreq - chnl.StartFreq)
        MarkerFrequency = MarkerFrequency / MHz
        SetMarkerPosition(MarkerFrequency, PlotIndx)
        Exit Sub
      End If


      Dim yTop As Integer = e.Y - Panel1.Height - RowIndx * height
            Dim xLeft As Integer = e.X - ColIndx * width
            ' is marker selected or unselected
            If xLeft > 40 AndAlso xLeft < 120 AndAlso yTop < 17 Then
                Dim pwrTag As CPM_Module.PowerTag = blvChannelList.Items(PlotIndx).SubItems(bcolChannelPower.DisplayIndex).Tag
                ' At most three channels can be selected, one for each expanded picture box.
                ' Clicking a fourth unselected channel changes nothing.
                If Not pwrTag.Selected AndAlso SelectedCount() < 3 Then
                    pwrTag.Selected = True
                ElseIf pwrTag.Selected Then
                    pwrTag.Selected = False
                End If
                blvChannelList.Items(PlotIndx).SubItems(bcolChannelPower.DisplayIndex).Tag = pwrTag

                If pwrTag.Selected Then
                    ' A newly selected channel takes the first slot still holding -1. Deselecting
                    ' frees whichever slot held it.
                    If CInt(pctrExplodeImage1.Tag) = -1 Then
                        pctrExplodeImage1.Tag = PlotIndx
                    ElseIf CInt(pctrExplodeImage2.Tag) = -1 Then
                        pctrExplodeImage2.Tag = PlotIndx
                    ElseIf CInt(pctrExplodeImage3.Tag) = -1 Then
                        pctrExplodeImage3.Tag = PlotIndx
                    End If
                Else
                    If CInt(pctrExplodeImage1.Tag) = PlotIndx Then pctrExplodeImage1.Tag = -1
                    If CInt(pctrExplodeImage2.Tag) = PlotIndx Then pctrExplodeImage2.Tag = -1
                    If CInt(pctrExplodeImage3.Tag) = PlotIndx Then pctrExplodeImage3.Tag = -1
                End If
                Invalidate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only in sweep view while the expanded panel is hidden. It shows the frequency and level
    ''' under the cursor and draws a crosshair while the left button is held. The static index
    ''' remembers the plot that last got a crosshair, so it can be redrawn clean once the mouse
    ''' moves to another plot.
    ''' </summary>
    Private Sub frmChnlPowerMonitor_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        ' Static variables used to set and track selected and marked channels in list
        Static PreviousMarkerChnlIndx As Integer = -1
        Dim ColIndx, RowIndx, width, height As Integer


        If Not (pnlExplode.Visible OrElse Not radioShowSweep.Checked) Then

            ' Moves focus off the interval box, so wheel input reaches the form instead of
            ' changing the sweep interval.
            If updnInterval.Focused Then bttnRunStop.Focus()

            Dim PlotIndx As Integer = getChannelIndex(e.Location, RowIndx, ColIndx, height, width)
            ' yTop is measured upward from the bottom of the cell. For example, with height 200,
            ' row 1, Panel1 height 30 and e.Y 300, it is 400 - 270 = 130.
            Dim yTop As Integer = (RowIndx + 1) * height - (e.Y - Panel1.Height)
            Dim xLeft As Integer = e.X - ColIndx * width

            Try
                If PlotIndx >= 0 AndAlso PlotIndx < blvChannelList.Items.Count Then
                    If PreviousMarkerChnlIndx > -1 And PreviousMarkerChnlIndx <> PlotIndx Then

                        Me.RedrawSingleGraph(PreviousMarkerChnlIndx, -1, -1)
                        PreviousMarkerChnlIndx = -1
                    End If

                    If IsNothing(blvChannelList.Items.Item(PlotIndx).Tag) Then
                        Exit Sub
                    End If
                    '  interpret values from channel definition and graph border
                    Dim yTopGraph As Integer = height - GraphHeight - GraphTop
                    ' The cursor counts as inside the graph when it lies between GraphTop and
                    ' GraphTop + GraphHeight above the cell bottom, and between GraphLeft and 4
                    ' pixels short of the right edge.
                    If (yTop > height - Me.GraphHeight - Me.GraphTop AndAlso yTop < height - Me.GraphTop) And
                        (xLeft > Me.GraphLeft AndAlso xLeft < width - 4) Then

                        Dim chnl As CMPSam.ChannelDefinition = CType(blvChannelList.Items(PlotIndx).Tag, CMPSam.ChannelDefinition)

                        Dim XFreq As Single = chnl.StartFreq + (CDbl((xLeft - Me.GraphLeft)) / (Me.GraphWidth)) * (chnl.StopFreq - chnl.StartFreq)
                        ' The graph bottom is RefLevel minus ten divisions. For example, with
                        ' RefLevel 0, dBPerDiv 10, GraphHeight 300 and the cursor 150 pixels above
                        ' the bottom, the level is -100 + 0.5 * 100 = -50 dBm.
                        Dim YAmpl As Single = chnl.RefLevel - 10 * chnl.dBPerDiv + (yTop - yTopGraph) / GraphHeight * (10 * chnl.dBPerDiv)
                        lblGraphCoordinates.Text = (XFreq / MHz).ToString("F2") & " MHz, " & YAmpl.ToString("F1") & " dBm "

                        If e.Button = MouseButtons.Left Then
                            ' While dragging, the crosshair coordinates are rebuilt from the cell
                            ' origin plus the graph offsets. The channel is then remembered for
                            ' later clean-up.
                            yTop = (e.Y - RowIndx * height) + Me.GraphTop
                            xLeft = (e.X - ColIndx * width) + Me.GraphLeft
                            RedrawSingleGraph(PlotIndx, xLeft, yTop)
                            PreviousMarkerChnlIndx = PlotIndx
                        Else
                            RedrawSingleGraph(PlotIndx, -1, -1)
                        End If
                    Else
                        RedrawSingleGraph(PlotIndx, -1, -1)
                        lblGraphCoordinates.Text = ""
                    End If
                End If
            Catch ex As Exception
                ' Errors are only written to the console, so a failed redraw does not interrupt
                ' mouse handling.
                Console.WriteLine("{0} - {1}", MethodBase.GetCurrentMethod(), ex.Message)
            End Try
        End If
    End Sub
    Private Sub frmChnlPowerMonitor_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' In sweep view without expanded images, Shift- or Ctrl-wheel moves the marker of the
        ' channel under the cursor by the wheel Delta. A plain wheel only shows usage
        ' instructions.
        If radioShowSweep.Checked AndAlso Not pctrExplodeImage1.Visible Then

            If My.Computer.Keyboard.ShiftKeyDown OrElse My.Computer.Keyboard.CtrlKeyDown Then
                Dim ColIndx, RowIndx, width, height As Integer
                Dim chnlIndx As Integer = getChannelIndex(e.Location, RowIndx, ColIndx, height, width)

                If chnlIndx >= 0 AndAlso chnlIndx < blvChannelList.Items.Count Then
                    AdjustMarkerPosition(chnlIndx, e.Delta)
                End If

            Else
                ShowMouseWheelInstructions()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves a marker frequency by Tick steps on a 501-cell grid across the channel span. The index
    ''' is clamped to 0..500, so a tick never lands exactly on StopFreq. Nothing changes if any of
    ''' the three cells fails to parse with ci.
    ''' </summary>
    Private Sub IncrementMarker(ByVal Tick As Integer, ByVal Channel As Integer, ByVal MarkerDisplayIndex As Integer)
        Dim freq As Double = 0
        Dim StartFreq As Double = 0
        Dim StopFreq As Double = 0

        If Double.TryParse(blvChannelList.Items(Channel).SubItems(bcolStartFreq.DisplayIndex).Text, NumberStyles.Any, ci, StartFreq) AndAlso _
        Double.TryParse(blvChannelList.Items(Channel).SubItems(bcolStopFreq.DisplayIndex).Text, NumberStyles.Any, ci, StopFreq) AndAlso _
        Double.TryParse(blvChannelList.Items(Channel).SubItems(MarkerDisplayIndex).Text, NumberStyles.Any, ci, freq) Then
            Const NumberOfCells As Integer = 501
      ' For example, with StartFreq 100, StopFreq 200, freq 150 and Tick 1, CInt(250.5) rounds to
      ' even 250, plus 1 gives 251. Then 251 / 501 * 100 + 100 = 150.0998.
      Dim TickIndex As Integer = Math.Max(Math.Min(CInt((freq - StartFreq) / (StopFreq - StartFreq) * NumberOfCells) + Tick, NumberOfCells - 1), 0)
      freq = (TickIndex / NumberOfCells) * (StopFreq - StartFreq) + StartFreq
      If freq < StartFreq Then freq = StartFreq
      If freq > StopFreq Then freq = StopFreq
      blvChannelList.Items(Channel).SubItems(MarkerDisplayIndex).Text = freq.ToString("F6")
    End If
  End Sub
  ''' <summary>
  ''' Steps a delta marker, whose offset column directly follows its marker column. The absolute
  ''' position Marker + DeltaOffset is moved on the same 501-cell grid and converted back to an
  ''' offset kept within the span. An unreadable offset counts as 0.
  ''' </summary>
  Private Sub IncrementDelta(ByVal Tick As Integer, ByVal Channel As Integer, ByVal DeltaMarkerDisplayIndex As Integer)
    Dim StartFreq As Double = 0
    Dim StopFreq As Double = 0
    Dim Marker As Double = 0
    Dim DeltaOffset As Double = 0

        If Double.TryParse(blvChannelList.Items(Channel).SubItems(bcolStartFreq.DisplayIndex).Text, NumberStyles.Any, ci, StartFreq) AndAlso _
        Double.TryParse(blvChannelList.Items(Channel).SubItems(bcolStopFreq.DisplayIndex).Text, NumberStyles.Any, ci, StopFreq) AndAlso _
        Double.TryParse(blvChannelList.Items(Channel).SubItems(DeltaMarkerDisplayIndex - 1).Text, NumberStyles.Any, ci, Marker) Then
            Double.TryParse(blvChannelList.Items(Channel).SubItems(DeltaMarkerDisplayIndex).Text, NumberStyles.Any, ci, DeltaOffset)
            Const NumberOfCells As Integer = 501
      ' For example, with span 100 to 200, Marker 150, DeltaOffset 10 and Tick -1: 0.6 * 501 =
      ' 300.6 rounds to 301, minus 1 gives 300. Then 300 / 501 * 100 + 100 - 150 = 9.88.
      Dim TickIndex As Integer = Math.Max(Math.Min(CInt((Marker + DeltaOffset - StartFreq) / (StopFreq - StartFreq) * NumberOfCells) + Tick, NumberOfCells - 1), 0)
      DeltaOffset = (TickIndex / NumberOfCells) * (StopFreq - StartFreq) + StartFreq - Marker
      If Marker + DeltaOffset < StartFreq Then DeltaOffset = StartFreq - Marker
      If Marker + DeltaOffset > StopFreq Then DeltaOffset = StopFreq - Marker
      blvChannelList.Items(Channel).SubItems(DeltaMarkerDisplayIndex).Text = DeltaOffset.ToString("F6")
    End If
  End Sub

#End Region

#End Region

#Region "   Indicators - Pass/Fail/Running/Range/..."
    ''' <summary>
    ''' Maps a form point to a channel index and returns the cell's row, column, height and width
    ''' through the ByRef arguments. The result can be negative, or past the last channel in a
    ''' partly filled bottom row, so callers check the range.
    ''' </summary>
    Private Function getChannelIndex(ByVal pt As Point, ByRef Row As Integer, ByRef Column As Integer, ByRef gHeight As Integer, ByRef gWidth As Integer) As Integer
        If blvChannelList.Items.Count = 0 Then Return -1
        ' The Floor(Sqrt + 0.999999999) step acts as a ceiling. For example, 7 channels give 3
        ' columns and then 3 rows. When the count is below Cols.Length, the Cols table sets the
        ' column count instead.
        Dim PlotCols As Integer = CInt(Math.Floor(Math.Sqrt(blvChannelList.Items.Count) + 0.999999999))

        If blvChannelList.Items.Count < Cols.Length Then
            PlotCols = Cols(blvChannelList.Items.Count - 1)
        End If
        Dim PlotRows As Integer = CInt(Math.Ceiling(blvChannelList.Items.Count / PlotCols))

        ' The grid fills the client area below Panel1 and above the status strip, less the PvT
        ' scrollbar when it is visible.
        Dim gridHeight As Integer = Me.ClientSize.Height - Panel1.Height - StatusStrip1.Height
        If hscrollPvT.Visible Then gridHeight = gridHeight - hscrollPvT.Height

        gHeight = gridHeight \ PlotRows
        gWidth = Me.ClientSize.Width \ PlotCols
        Row = Math.Floor((pt.Y - Panel1.Height) \ gHeight)

    Column = CInt(Math.Floor(CDbl(pt.X) / ClientSize.Width * PlotCols))
    Return (Row * PlotCols) + Column
  End Function
#End Region

#Region "   Draw Graph(s)"

  ' Multi-channel plot routines for basic and fast port scanning (tuning)
  Private Sub RedrawSingleGraph(ByVal ChnlIndex As Integer, ByVal CrossX As Integer, ByVal CrossY As Integer)

        ' Draws one channel cell straight onto the form, as a PvT plot or a trace depending on
        ' boolDrawPvT. Callers pass -1, -1 when no crosshair is wanted. The index must be a valid
        ' item index, and channels without a definition Tag are skipped.
        Dim lvItem As ComponentOwl.BetterListView.BetterListViewItem = blvChannelList.Items.Item(ChnlIndex)
        If IsNothing(lvItem.Tag) Then Exit Sub

        Dim chnl As CMPSam.ChannelDefinition = CType(lvItem.Tag, CMPSam.ChannelDefinition)
        Dim Description As String = lvItem.SubItems(bcolDescription.DisplayIndex).Text
        Dim statPwr As CPM_Module.PowerTag = lvItem.SubItems(bcolChannelPower.DisplayIndex).Tag


        Using g As Graphics = Me.CreateGraphics
            If boolDrawPvT Then
                DrawPvT(g, ChnlIndex, chnl.RefLevel, chnl.dBPerDiv, Description, chnl.UpperLimit.ToString, chnl.LowerLimit.ToString, ImageDestination.Normal)
            Else
                DrawTrace(g, chnl.strTrace, chnl.StartFreq, chnl.StopFreq, chnl.RefLevel, chnl.ChnlPower, chnl.OBW, ChnlIndex, Description, chnl.UpperMask, chnl.LowerMask, statPwr.Failed, chnl.dBPerDiv, CrossX, CrossY, False, False, chnl.MinHoldTraceData, chnl.MaxHoldTraceData)
            End If
        End Using
        ' When expanded view is on and the channel is selected, the slots are searched 1 to 3 for
        ' the box holding this index. If none matches, the final check skips the expanded drawing.
        If boolShowExploded AndAlso statPwr.Selected Then
            ' determine which marker (if any) is associated with this channel plot
            Dim pImage As PictureBox = pctrExplodeImage1
            If ChnlIndex <> CInt(pImage.Tag) Then pImage = pctrExplodeImage2
            If ChnlIndex <> CInt(pImage.Tag) Then pImage = pctrExplodeImage3
      If ChnlIndex = CInt(pImage.Tag) Then ' only draw if marked
        Using g As Graphics = pImage.CreateGraphics
          If boolDrawPvT Then
            DrawPvT(g, ChnlIndex, chnl.RefLevel, chnl.dBPerDiv, Description, chnl.UpperLimit.ToString, chnl.LowerLimit.ToString, ImageDestination.Expanded)
          Else
            DrawTrace(g, chnl.strTrace, chnl.StartFreq, chnl.StopFreq, chnl.RefLevel, chnl.ChnlPower, chnl.OBW, ChnlIndex, Description, chnl.UpperMask, chnl.LowerMask, statPwr.Failed, chnl.dBPerDiv, CrossX, CrossY, True, False, chnl.MinHoldTraceData, chnl.MaxHoldTraceData)
          End If
        End Using
        ' After the expanded drawing, the graph size is recorded as the expanded plot dimensions.
        ExplodedHeight = GraphHeight
        ExplodedWidth = GraphWidth
      End If
    End If
  End Sub


#End Region

End Class
