' Loads channel power scanner (.cpm) files into a list view and handles mouse and marker
' interaction on the trace picture. The open button or menu item picks a file, and OpenCPMFile
' groups its rows into one CPMSweepDefinition per description, hostname and channel, stored in
' each list item's Tag. Selecting an item reads that Tag to draw traces, a breadcrumb map or
' power-versus-time bars. The click, move and marker-checkbox handlers share form fields
' (MarkerFreq, MarkerPwr, MarkerIndex, DeltaFreq, DeltaIndex, PvTMarker, PvTDeltaMarker,
' CurrentTrace). They redraw through pctrTrace_Resize or DrawCPMPowerBars.
Imports Hydra

Partial Public Class frmFileViewer
    Inherits System.Windows.Forms.Form

    Private Sub bttnOpenCPMFile_Click(sender As Object, e As EventArgs) Handles bttnOpenCPMFile.Click, OpenToolStripMenuItem.Click
        Dim dlg As New OpenFileDialog
        dlg.CheckFileExists = True
        dlg.CheckPathExists = True
        dlg.Filter = "Channel Power Scanner files|*.cpm"
        dlg.FilterIndex = 1

        ' Reopens the dialog at the folder of the file currently named in the text box; if that
        ' file no longer exists, it opens in the user's documents folder instead.
        If (IO.File.Exists(txtCPMFilename.Text)) Then
            dlg.InitialDirectory = IO.Path.GetDirectoryName(txtCPMFilename.Text)
            dlg.FileName = IO.Path.GetFileName(txtCPMFilename.Text)
        Else
            dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If

        dlg.Multiselect = False
        dlg.Title = "Open a Channel Power Scanner file"

        If (dlg.ShowDialog = Windows.Forms.DialogResult.OK) Then
            ' The mode combo is switched before the load, so the rest of the form treats the
            ' selection as a CPM file.
            comboFileLocation.SelectedIndex = Sam.FileModes.CPMFile
            txtCPMFilename.Text = dlg.FileName
            ' Putting the caret at the end and scrolling keeps the file name, not the start of a
            ' long path, visible in the box.
            txtCPMFilename.SelectionStart = txtCPMFilename.Text.Length
            txtCPMFilename.ScrollToCaret()
            OpenCPMFile(dlg.FileName)
        End If
    End Sub

    Friend Sub OpenCPMFile(ByVal Filename As String)
        ' The UI is disabled for the whole load; every exit path, including the error path,
        ' re-enables it.
        DisableEnableUI(False)
        ClearDisplay(False)

        Dim FileSummaryList As New List(Of String)
        Dim NewList As New List(Of CPMSweepDefinition)
        Dim Collection As New CPMSweepDefinition
        ' Tab is the default delimiter and is kept unless commas or semicolons clearly win on the
        ' first line.
        CPM_Delimiter = vbTab
        pbCPMFileLoad.Style = ProgressBarStyle.Marquee
        Application.DoEvents()

        Dim pt As PointF
        Dim ChannelPower As Single
        Dim tempdate As Date
        Dim Fields(-1), Summary(-1) As String
        Dim SR As System.IO.StreamReader
        Dim ReadFileByStream As Boolean = False
        Dim FI As New System.IO.FileInfo(Filename)

#Region "load file"
        Dim ReadLine As String = ""
        Try
            ' Files over 500000 bytes are read line by line from a stream; smaller ones are read
            ' whole into Summary, and the loop below walks whichever source was chosen.
            If FI.Length > 500000 Then
                SR = New System.IO.StreamReader(Filename, System.Text.Encoding.Default)
                ReadFileByStream = True
                ReadLine = SR.ReadLine
                ' Each count is the number of pieces the first line splits into. For "a,b,c" this
                ' gives comma 3, semicolon 1, tab 1, so comma is chosen. A tie between delimiters
                ' leaves the tab in place.
                Dim CommaCount As Integer = ReadLine.Split(","c).Count()
                Dim SemicolonCount As Integer = ReadLine.Split(";"c).Count()
                Dim TabCount As Integer = ReadLine.Split(ControlChars.Tab).Count()
                If CommaCount > SemicolonCount AndAlso CommaCount > TabCount Then CPM_Delimiter = ","c
                If SemicolonCount > CommaCount AndAlso SemicolonCount > TabCount Then CPM_Delimiter = ";"c
                ReadLine = SR.ReadLine
                ' The second line is handed to Decrypt to fill CPM_CoverageMappingList; a line of
                ' one character or less is skipped.
                If ReadLine.Length > 1 Then CPM_CoverageMappingList = Decrypt(ReadLine)
            Else
                ' An empty file has no Summary(0), so the next line throws and the catch below
                ' reports it as a load error.
                Summary = System.IO.File.ReadAllLines(Filename)
                Dim CommaCount As Integer = Summary(0).Split(","c).Count()
                Dim SemicolonCount As Integer = Summary(0).Split(";"c).Count()
                Dim TabCount As Integer = Summary(0).Split(ControlChars.Tab).Count()
                If CommaCount > SemicolonCount AndAlso CommaCount > TabCount Then CPM_Delimiter = ","c
                If SemicolonCount > CommaCount AndAlso SemicolonCount > TabCount Then CPM_Delimiter = ";"c
                If Summary.Length > 1 Then CPM_CoverageMappingList = Decrypt(Summary(1))
            End If

        Catch ex As Exception
            ' On failure the progress bar is reset, the reader closed and the UI re-enabled before
            ' returning, leaving the list view untouched.
            pbCPMFileLoad.Value = 0
            pbCPMFileLoad.Style = ProgressBarStyle.Continuous
            Application.DoEvents()
            MsgBox("Error loading the measurement file. This file may be corrupt." & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            If Not IsNothing(SR) Then SR.Close()
            Summary = Nothing
            GC.Collect()
            DisableEnableUI(True)
            Exit Sub
        End Try
        pbCPMFileLoad.Style = ProgressBarStyle.Continuous

        Dim ByteCount As Integer = 0
        Dim LineCount As Integer = 0
        ' In stream mode the loop continues after the two lines already read. In array mode it
        ' starts again at the first line, so those lines go through the same row filter as the
        ' data.
        While True
            ReadLine = ""
            If ReadFileByStream AndAlso Not IsNothing(SR) Then
                If SR.Peek() = -1 Then Exit While
                ReadLine = SR.ReadLine
            Else
                If LineCount >= Summary.Length Then Exit While
                ReadLine = Summary(LineCount)
                LineCount += 1
            End If


            Fields = ReadLine.Split(CPM_Delimiter)
            ' Only rows with more than 8 fields and a numeric last field are taken as
            ' measurements; headers and other lines fall through to the progress update.
            If Fields.Length > 8 AndAlso IsNumeric(Fields(Fields.Length - 1)) Then
                ' Rows sharing description, hostname and channel form one sweep entry.
                ' FileSummaryList holds these keys in the same order as NewList, so an index into
                ' one is the index into the other.
                Dim description As String = (Fields(CPM_Description) & "_" & Fields(CPM_Hostname) & "_" & Fields(CPM_Channel))

                Dim collectionid As Integer = FileSummaryList.IndexOf(description)
                'Initialize a new scan entry
                If collectionid = -1 Then
                    FileSummaryList.Add(description)
                    Collection = New CPMSweepDefinition
                    Collection.Description = Fields(CPM_Description)
                    Collection.Hostname = Fields(CPM_Hostname)
                    Integer.TryParse(Fields(CPM_Channel), style, cinv, Collection.Channel)
                    If Fields.Length > CPM_StartFreq Then Single.TryParse(Fields(CPM_StartFreq), style, cinv, Collection.StartFreq)
                    If Fields.Length > CPM_StopFreq Then Single.TryParse(Fields(CPM_StopFreq), style, cinv, Collection.StopFreq)
                    ' Start and stop frequencies are scaled by MHz here; a field that is missing
                    ' or fails to parse leaves the value at zero.
                    Collection.StartFreq *= MHz
                    Collection.StopFreq *= MHz
                    Collection.SweepCount = 1

                    Collection.ChnlPwr = New List(Of Single)
                    Single.TryParse(Fields(CPM_ChannelPower), style, cinv, ChannelPower)
                    Collection.ChnlPwr.Add(ChannelPower)

                    Collection.GPS = New List(Of PointF)
                    ' The latitude goes to Y and the longitude to X. City lookup and the map rely
                    ' on this order.
                    Single.TryParse(Fields(CPM_Latitude), style, cinv, pt.Y)
                    Single.TryParse(Fields(CPM_Longitude), style, cinv, pt.X)
                    Collection.GPS.Add(pt)

                    Collection.TimeStamp = New List(Of Date)
                    ' A timestamp that cannot be parsed is replaced by the load time, so TimeStamp
                    ' always stays the same length as ChnlPwr and GPS.
                    If Date.TryParse(Fields(CPM_TimeStamp), tempdate) Then
                        Collection.TimeStamp.Add(tempdate)
                    Else
                        Collection.TimeStamp.Add(Now)
                    End If

                    If Fields.Length > CPM_Trace Then
                        Single.TryParse(Fields(CPM_RefLevel), style, cinv, Collection.RefLevel)

                        ' The trace keeps the raw text from the CPM_Trace field to the end of the
                        ' line, delimiters included, so it can be split up later.
                        Dim measurements As String = ReadLine.Substring(String.Join(CPM_Delimiter, Fields, 0, CPM_Trace).Length + 1)
                        Collection.Traces = New List(Of String)
                        Collection.Traces.Add(measurements)
                        Collection.TraceCount += 1
                    End If

                    NewList.Add(Collection)

                Else
                    'Add to an existing scan entry
                    Collection = NewList(collectionid)
                    ' Every matching row adds one sweep, and ChnlPwr, GPS and TimeStamp each get
                    ' one entry, so SweepCount matches their counts; Traces only grows when the
                    ' row has trace fields.
                    Collection.SweepCount += 1

                    If Single.TryParse(Fields(CPM_ChannelPower), style, cinv, ChannelPower) Then
                        Collection.ChnlPwr.Add(ChannelPower)
                    Else
                        ' A channel power that will not parse is stored as -200 so the sweep keeps
                        ' its slot in the list.
                        Collection.ChnlPwr.Add(-200.0)
                    End If

                    Single.TryParse(Fields(CPM_Latitude), style, cinv, pt.Y)
                    Single.TryParse(Fields(CPM_Longitude), style, cinv, pt.X)
                    Collection.GPS.Add(pt)

                    If Date.TryParse(Fields(CPM_TimeStamp), tempdate) Then
                        Collection.TimeStamp.Add(tempdate)
                    Else
                        Collection.TimeStamp.Add(Now)
                    End If

                    If Fields.Length > CPM_Trace Then
                        Dim measurements As String = ReadLine.Substring(String.Join(CPM_Delimiter, Fields, 0, CPM_Trace).Length + 1)
                        Collection.Traces.Add(measurements)
                        Collection.TraceCount += 1
                    End If

                    ' The entry is written back into NewList at the same index after being
                    ' changed.
                    NewList(collectionid) = Collection
                End If 'Collection ID = -1
            End If 'length/isnumeric check

            If ReadFileByStream Then
                ' Each line counts as its characters plus two for the line break, an estimate of
                ' bytes consumed. For a 1,000,000-byte file, 250,000 counted gives 25. The bar
                ' only moves when this passes its current value by more than 1.
                ByteCount += (ReadLine.Length + 2)
                If ((100 * (ByteCount / FI.Length)) > pbCPMFileLoad.Value + 1) Then pbCPMFileLoad.Value = Math.Min(100 * (ByteCount / FI.Length), 100)
            Else
                ByteCount += 1
                ' In array mode ByteCount counts lines, and the bar is updated every 100 lines.
                ' With 400 lines, the 100th line sets it to 25.
                If (ByteCount Mod 100 = 0) Then pbCPMFileLoad.Value = 100 * (ByteCount / (Summary.Length))
            End If
        End While
        If Not IsNothing(SR) Then SR.Close()
        pbCPMFileLoad.Value = 100
        Application.DoEvents()
#End Region

        'populate the listview
        lvCPMFilelist.SuspendLayout()
        lvCPMFilelist.Items.Clear()
        ' Each list item shows description, channel, sweep count and centre frequency, and carries
        ' its CPMSweepDefinition in Tag for the selection and mouse handlers.
        For i = 0 To FileSummaryList.Count - 1
            With lvCPMFilelist.Items.Add(NewList(i).Description)
                .SubItems.Add(NewList(i).Channel.ToString)
                .SubItems.Add(NewList(i).SweepCount.ToString)
                ' The centre is the mean of the stop and start frequencies: 100 MHz and 110 MHz
                ' give 105 MHz.
                .SubItems.Add(FormatFrequency(CLng((NewList(i).StopFreq + NewList(i).StartFreq) / 2.0!)))
                .Tag = NewList(i)
            End With
        Next
        ' The initial order is ascending on the first column; column clicks install a comparer for
        ' the clicked column.
        lvCPMFilelist.ListViewItemSorter = New ListViewItemComparerFileViewer(0)
        lvCPMFilelist.Sorting = SortOrder.Ascending
        lvCPMFilelist.Sort()
        lvCPMFilelist.ResumeLayout()
        pbCPMFileLoad.Value = 0
        DisableEnableUI(True)
    End Sub

    Private Sub UpdateProgressTextBox(ByVal pg As TextBox, ByVal Value As Integer, ByVal clr As Color)
        ' Value is clamped to 0–100. At 0 the box is plain white, at 100 it is filled with clr,
        ' and in between a bar is painted over it.
        Value = Math.Max(Math.Min(Value, 100), 0)
        ' Refresh repaints the box first, so a shorter bar does not leave the earlier, longer fill
        ' behind.
        pg.Refresh()
        If Value = 0 Then
            pg.BackColor = Color.White
        ElseIf Value = 100 Then
            pg.BackColor = clr
        ElseIf Value > 0 Then
            Dim g As Graphics
            g = pg.CreateGraphics
            Dim fill As New SolidBrush(clr)
            ' The fill width is proportional to Value: at 40 on a 200-pixel box, 80 pixels are
            ' filled, then the text is drawn again on top.
            g.FillRectangle(fill, 0, 0, CInt(pg.Width * Value / 100), pg.Height)
            g.DrawString(pg.Text, pg.Font, Brushes.Black, -1, 1)
            g.Dispose()
            fill.Dispose()
        End If
    End Sub

    Private Sub pctrTrace_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pctrTrace.MouseClick
        If ViewMode = ViewModes.PowerVsTime Then
            If lvCPMFilelist.SelectedItems.Count < 1 Then Exit Sub
            Dim CPM As CPMSweepDefinition = lvCPMFilelist.SelectedItems(0).Tag
            If Not IsNothing(CPM) AndAlso CPM.SweepCount >= 1 Then
                ' Maps the click's x position across the graph to a sweep index. With 50 sweeps, a
                ' 500-pixel graph and a click 100 pixels in, this gives 10.
                Dim marker As Integer = CInt(CPM.SweepCount * (e.X - GraphRec.Left) / GraphRec.Width)
                If radioNormalTrace.Checked Then
                    ' The first click in normal-trace mode fixes the main marker, which must be
                    ' above index 0; a later click fixes the delta marker if that is still free.
                    ' Once both are set, clicks only redraw.
                    If Not lblTraceViewMarker.Checked AndAlso marker > 0 AndAlso marker < CPM.SweepCount Then
                        PvTMarker = marker
                        lblTraceViewMarker.Checked = True
                        lblTraceViewMarker.Text = CPM.TimeStamp(marker).ToString("G")
                        lblTraceViewMarker.Visible = True
                    Else
                        If Not lblTraceDeltaMarker.Checked AndAlso marker >= 0 AndAlso marker < CPM.SweepCount Then
                            PvTDeltaMarker = marker
                            lblTraceDeltaMarker.Checked = True
                            lblTraceDeltaMarker.Text = CPM.TimeStamp(marker).ToString("G")
                            lblTraceDeltaMarker.Visible = True
                        End If
                    End If
                End If
                DrawCPMPowerBars(-1)
            End If
        Else
            If Not IsNothing(CurrentTrace.DataArray) AndAlso GraphRec.Contains(e.X, e.Y) Then
                ' The x position is mapped onto the frequency span: TraceRec.Left is the start
                ' frequency and TraceRec.Width the span, so the middle of the graph gives the
                ' centre frequency.
                Dim CursorFreq As Single = TraceRec.Left + (TraceRec.Width * (e.X - GraphRec.Left)) / GraphRec.Width
                Dim Index As Integer = CInt(((CurrentTrace.DataArray.Length() - 1) * (e.X - GraphRec.Left)) / GraphRec.Width)
                Dim Pwr As Single = CurrentTrace.DataArray(Index)
                ' Shift-click with the main marker set places the delta marker, storing its
                ' frequency and power as offsets from the main marker.
                If lblTraceViewMarker.Checked AndAlso My.Computer.Keyboard.ShiftKeyDown Then
                    DeltaIndex = Index
                    DeltaFreq = CursorFreq - CurrentTrace.Marker
                    Dim DeltaPwr As Single = Pwr - MarkerPwr
                    lblTraceDeltaMarker.Checked = True
                    CurrentTrace.DeltaMarker = CType(DeltaFreq, Long)
                    lblTraceDeltaMarker.Text = lblTraceDeltaMarker.Tag.ToString & DeltaPwr.ToString("F2", ci) & " dBm @ " & FormatFrequency(CLng(DeltaFreq))
                    pctrTrace_Resize(sender, New System.EventArgs)
                Else
                    MarkerPwr = Pwr
                    CurrentTrace.Marker = CType(CursorFreq, Long)
                    lblTraceViewMarker.Text = lblTraceViewMarker.Tag.ToString & Pwr.ToString("F2", ci) & " dBm @ " & FormatFrequency(CLng(CursorFreq))
                    If lblTraceViewMarker.Checked Then
                        ' With the main marker already set, the delta keeps the same index offset
                        ' from the new position. Old MarkerIndex 100, DeltaIndex 150 and a new
                        ' Index 300 give an offset of 50 and a new DeltaIndex of 350.
                        DeltaIndex -= MarkerIndex
                        DeltaFreq = TraceRec.Width * (DeltaIndex / (CurrentTrace.DataArray.Length - 1))
                        DeltaIndex += Index
                        ' If the moved delta falls outside the trace, only its frequency offset is
                        ' shown, and the offset is then reset to zero.
                        If (DeltaIndex >= 0 And DeltaIndex < CurrentTrace.DataArray.Length) Then
                            Dim DeltaPwr As Single = CurrentTrace.DataArray(CInt(DeltaIndex)) - MarkerPwr
                            lblTraceDeltaMarker.Text = lblTraceDeltaMarker.Tag.ToString & DeltaPwr.ToString("F2", ci) & " dBm @ " & FormatFrequency(CLng(DeltaFreq))
                        Else
                            lblTraceDeltaMarker.Text = lblTraceDeltaMarker.Tag.ToString & FormatFrequency(CLng(DeltaFreq))
                            DeltaFreq = 0.0!
                        End If
                        CurrentTrace.DeltaMarker = CType(DeltaFreq, Long)
                    End If
                    MarkerIndex = Index
                    lblTraceViewMarker.Checked = True
                    pctrTrace_Resize(sender, New System.EventArgs)
                End If
            ElseIf FileMode = FileModes.CPMFile AndAlso lvCPMFilelist.SelectedItems.Count = 1 AndAlso GraphRec.Contains(e.X, e.Y) Then
            End If
        End If
    End Sub

    Private Sub pctrTrace_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pctrTrace.MouseMove
        If ViewMode = ViewModes.PowerVsTime Then
            If GraphRec.Width > 0 AndAlso lvCPMFilelist.SelectedItems.Count > 0 Then
                Dim CPM As CPMSweepDefinition = lvCPMFilelist.SelectedItems(0).Tag
                If Not IsNothing(CPM) AndAlso CPM.SweepCount >= 1 Then
                    ' Same sweep-index mapping as the click handler. Until the main marker is
                    ' fixed its label follows the cursor; after that the delta label does.
                    Dim marker As Integer = CInt(CPM.SweepCount * (e.X - GraphRec.Left) / GraphRec.Width)
                    If marker > -1 And marker < CPM.SweepCount Then
                        If Not lblTraceViewMarker.Checked Then
                            lblTraceViewMarker.Text = CPM.TimeStamp(marker)
                        ElseIf Not lblTraceDeltaMarker.Checked Then
                            lblTraceDeltaMarker.Text = CPM.TimeStamp(marker)
                        End If
                    End If
                End If
            End If

        Else
            If Not IsNothing(CurrentTrace.DataArray) AndAlso GraphRec.Contains(e.X, e.Y) Then
                Dim CursorFreq As Single = TraceRec.Left + (TraceRec.Width * (e.X - GraphRec.Left)) / GraphRec.Width
                ' This MarkerIndex is a local variable, so hovering does not change the
                ' MarkerIndex field that clicks use to carry the delta offset.
                Dim MarkerIndex As Integer = CInt(((CurrentTrace.DataArray.Length() - 1) * (e.X - GraphRec.Left)) / GraphRec.Width)
                Dim Pwr As Single = CurrentTrace.DataArray(MarkerIndex)

                If Not lblTraceDeltaMarker.Checked AndAlso Not lblTraceViewMarker.Checked Then
                    MarkerFreq = CursorFreq
                    MarkerPwr = Pwr
                    lblTraceViewMarker.Text = lblTraceViewMarker.Tag.ToString & Pwr.ToString("F2", ci) & " dBm @ " & FormatFrequency(CLng(CursorFreq))
                ElseIf Not lblTraceDeltaMarker.Checked Then
                    DeltaFreq = CursorFreq - MarkerFreq
                    Dim DeltaPwr As Single = Pwr - MarkerPwr
                    lblTraceDeltaMarker.Text = lblTraceDeltaMarker.Tag.ToString & DeltaPwr.ToString("F2", ci) & " dB @ " & FormatFrequency(CLng(DeltaFreq))
                End If
            Else
                ' With no trace data loaded, only the cursor frequency is shown, except when a
                ' single CPM entry is selected, which is handled in the next branch.
                If GraphRec.Contains(e.X, e.Y) AndAlso Not (FileMode = FileModes.CPMFile AndAlso lvCPMFilelist.SelectedItems.Count = 1) Then
                    Dim CursorFreq As Single = TraceRec.Left + (TraceRec.Width * (e.X - GraphRec.Left)) / GraphRec.Width
                    If Not lblTraceDeltaMarker.Checked AndAlso Not lblTraceViewMarker.Checked Then
                        MarkerFreq = CursorFreq
                        lblTraceViewMarker.Text = lblTraceViewMarker.Tag.ToString & FormatFrequency(CLng(CursorFreq))
                    ElseIf Not lblTraceDeltaMarker.Checked Then
                        DeltaFreq = CursorFreq - MarkerFreq
                        lblTraceDeltaMarker.Text = lblTraceDeltaMarker.Tag.ToString & FormatFrequency(CLng(DeltaFreq))
                    End If
                ElseIf FileMode = FileModes.CPMFile AndAlso lvCPMFilelist.SelectedItems.Count = 1 AndAlso GraphRec.Contains(e.X, e.Y) Then
                    Dim BetterTraceSummary As CPMSweepDefinition = CType(lvCPMFilelist.SelectedItems(0).Tag, CPMSweepDefinition)
                    ' The index is scaled by SweepCount - 1, so the left and right edges of the
                    ' graph map to the first and last sweep.
                    Dim markerindex As Integer = CInt(((BetterTraceSummary.SweepCount - 1) * (e.X - GraphRec.Left)) / GraphRec.Width)
                    If markerindex >= 0 And markerindex < BetterTraceSummary.SweepCount Then
                        Dim pwr As Single = BetterTraceSummary.ChnlPwr.Item(markerindex)
                        lblTraceViewMarker.Text = lblTraceViewMarker.Tag.ToString & pwr.ToString("F2", ci) & " dBm @ " & BetterTraceSummary.GPS.Item(markerindex).ToString & ", " & BetterTraceSummary.TimeStamp(markerindex).ToString("G")
                    Else
                        lblTraceViewMarker.Text = lblTraceViewMarker.Tag.ToString
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub pctrTrace_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles pctrTrace.Resize
        If Not IsNothing(CurrentTrace) Then
            ' Only redraws in the trace views and only when there are more than 9 points. Max
            ' hold, min hold and mean are passed as on only when their checkbox is both visible
            ' and checked.
            If (Not IsNothing(CurrentTrace.DataArray) AndAlso CurrentTrace.DataArray.Length > 9) And (ViewMode = ViewModes.Trace OrElse ViewMode = ViewModes.TraceAndSpectrogram) Then
                pctrTrace.BackgroundImage = DrawTrace(CurrentTrace, pctrTrace.ClientSize.Width, pctrTrace.ClientSize.Height, Color.Yellow, chkDisplayMaxHold.Visible AndAlso chkDisplayMaxHold.Checked, chkDisplayMinHold.Visible AndAlso chkDisplayMinHold.Checked, chkDisplayMean.Visible AndAlso chkDisplayMean.Checked)
            End If
        End If
    End Sub

    Private Sub lblTraceViewMarker_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lblTraceViewMarker.CheckedChanged
        ' Unchecking the main marker also unchecks the delta, which runs the delta handler and
        ' clears its state before the redraw below.
        If Not lblTraceViewMarker.Checked Then lblTraceDeltaMarker.Checked = False
        lblTraceDeltaMarker.Visible = lblTraceViewMarker.Checked
        If lblTraceViewMarker.Checked Then CurrentTrace.Marker = CType(MarkerFreq, Long) Else CurrentTrace.Marker = NoMarker
        pctrTrace_Resize(sender, New System.EventArgs)
        If Not lblTraceViewMarker.Checked Then PvTMarker = -1
        If ViewMode = ViewModes.PowerVsTime Then DrawCPMPowerBars(-1)
    End Sub

    Private Sub lblTraceDeltaMarker_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lblTraceDeltaMarker.CheckedChanged
        ' In a single-line If, every colon-separated statement after Else belongs to the Else.
        ' Unchecking therefore resets DeltaFreq, the trace's delta marker and PvTDeltaMarker
        ' together.
        If lblTraceDeltaMarker.Checked Then CurrentTrace.DeltaMarker = CType(DeltaFreq, Long) Else DeltaFreq = NoMarker : CurrentTrace.DeltaMarker = NoMarker : PvTDeltaMarker = -1
        pctrTrace_Resize(sender, New System.EventArgs)
        If ViewMode = ViewModes.PowerVsTime Then DrawCPMPowerBars(-1)
    End Sub
    Private Sub lvCPMFilelist_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles lvCPMFilelist.ColumnClick
        ' A new comparer is set for the clicked column each time; nothing here switches between
        ' ascending and descending order.
        lvCPMFilelist.ListViewItemSorter = New ListViewItemComparerFileViewer(e.Column)
        lvCPMFilelist.Sort()
    End Sub

    Private Sub lvCPMFilelist_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvCPMFilelist.SelectedIndexChanged
        ' The flag is set on every selection change, including when the selection is cleared.
        CoverageMappingMsgFlag = True
        If lvCPMFilelist.SelectedItems.Count < 1 Then
            ClearDisplay(False)
            pnlMultiTraceControls.Visible = False
            timerLiveCapture.Stop()
            Exit Sub
        End If

        Dim TraceSummary As CPMSweepDefinition = lvCPMFilelist.SelectedItems(0).Tag
        ' The city comes from the last GPS point, passing Y as latitude and X as longitude.
        lblCityName.Text = CityList.GetCity(TraceSummary.GPS(TraceSummary.GPS.Count - 1).Y, TraceSummary.GPS(TraceSummary.GPS.Count - 1).X)

        ' Entries without traces show the no-trace message and, if there are sweeps, either the
        ' breadcrumb map or the power bars, depending on the current view.
        If IsNothing(TraceSummary.Traces) OrElse TraceSummary.Traces.Count < 1 Then
            ClearDisplay(True)
            If TraceSummary.SweepCount > 0 AndAlso ViewMode = ViewModes.BreadcrumbMap Then
                lblTraceDeltaMarker.Checked = False
                lblTraceViewMarker.Checked = False
                SetDrawWindow()
            ElseIf TraceSummary.SweepCount > 0 AndAlso ViewMode = ViewModes.PowerVsTime Then
                lblTraceDeltaMarker.Checked = False
                lblTraceViewMarker.Checked = False
                DrawCPMPowerBars(-1)
            End If
            Exit Sub
        End If

        DisableEnableUI(False)
        HScrollBar1.Minimum = 0
        ' The scroll bar spans trace indices 0 to Count - 1.
        HScrollBar1.Maximum = TraceSummary.Traces.Count - 1
        lblTraceDeltaMarker.Checked = False
        lblTraceViewMarker.Checked = False

        lblTraceChnlPwr.Visible = True
        lblTraceChnlPwrCaption.Visible = True
        lblTraceOBW.Visible = True
        lblTraceOBWCaption.Visible = True
        lblTraceViewMarker.Visible = True
        ' The main marker was unchecked just above, so this leaves the delta label hidden.
        lblTraceDeltaMarker.Visible = lblTraceViewMarker.Checked And radioNormalTrace.Checked

        If lvCPMFilelist.SelectedItems.Count = 1 Then
            pnlMarkerTable.Visible = True
            SetViewMode()
        Else
            ViewMode = ViewModes.Trace
            pnlMarkerTable.Visible = False
            SetViewMode()
            DrawCPMTrace(0)
        End If

        ' The traces' powers are loaded into Pwrs before DrawTraces, which reads them.
        Pwrs = LoadPowers(TraceSummary.Traces)
        DrawTraces(True)

        ' The multi-trace controls are shown only when the entry has more than one trace and a CPM
        ' file is loaded; when they stay hidden, the live capture timer is stopped.
        pnlMultiTraceControls.Visible = TraceSummary.Traces.Count > 1 And FileMode = FileModes.CPMFile
        ' At the right edge, where its Top|Right anchor keeps it: Mono does not move a hidden
        ' anchored panel when the window is scaled or resized, and it stayed beyond the right edge.
        pnlMultiTraceControls.Left = ClientSize.Width - pnlMultiTraceControls.Width - 2
        If Not pnlMultiTraceControls.Visible Then timerLiveCapture.Stop()
        DisableEnableUI(True)
    End Sub

    Private Sub ClearDisplay(ByVal NoTraces As Boolean)
        ' With NoTraces set outside power-versus-time view, the picture gets a black bitmap
        ' explaining that there is no trace data; otherwise the picture is simply cleared.
        If NoTraces AndAlso ViewMode <> ViewModes.PowerVsTime Then
            Dim bmpText As New Bitmap(pctrTrace.ClientSize.Width, pctrTrace.ClientSize.Height)
            Dim g As Graphics = Graphics.FromImage(bmpText)
            g.Clear(Color.Black)
            Dim fnt As New Font("Arial", 11)
            g.DrawString("The selected file does not contain sweep trace data.", fnt, Brushes.White, 10, 10)
            g.DrawString("The file has Channel Power and OccBW measurement values only.", fnt, Brushes.White, 10, 26)
            g.DrawString("File content is controlled under Port Scanner User Settings.", fnt, Brushes.White, 10, 42)
            ' The old image is disposed only after the new one is assigned, so the picture box
            ' never holds a disposed image.
            Dim oldImage As Image = pctrTrace.BackgroundImage
            pctrTrace.BackgroundImage = bmpText
            If Not IsNothing(oldImage) Then oldImage.Dispose()
            g.Dispose()
            fnt.Dispose()
        Else
            pctrTrace.BackgroundImage = Nothing
        End If
        ' Besides the trace picture, this clears the other drawing form, the spectrogram, the
        ' measurement and marker labels and the city name.
        Using ng As Graphics = newform.CreateGraphics
            ng.Clear(Color.White)
        End Using
        pctrSpectrogram.BackgroundImage = Nothing
        lblTraceChnlPwr.Visible = False
        lblTraceChnlPwrCaption.Visible = False
        lblTraceOBW.Visible = False
        lblTraceOBWCaption.Visible = False
        lblTraceViewMarker.Visible = False
        lblTraceDeltaMarker.Visible = False
        lblCityName.Text = ""

    End Sub
End Class
