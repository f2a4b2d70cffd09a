' Handles the simulator form's editing of two track-point lists, its library of signal trace
' patterns, and saving and opening its configuration. Track points are list items of the form
' "lat; lon", formatted with six decimals under ci. iSelectedList picks which list an edit applies
' to. Every track edit rewrites the list and then calls AddAllMarkers. Trace patterns live in
' TraceList, and comboSignalPattern holds their names in the same order, so a combo index is also
' a TraceList index. Trace edits go through BaseTrace and SweepGraph1, and then
' LoadTraceArrayFromCode.
Imports VisionAPI

Partial Public Class frmSimulator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends the clicked map position to ListBox1 when iSelectedList is 0 and to ListBox2 for any
    ''' other value. Latitude (Y) comes first and longitude (X) second, joined by "; ", which is the
    ''' layout the track tools below split on ';'.
    ''' </summary>
    Private Sub MapFileViewer_MapDoubleClick(Location As PointD) Handles MapFileViewer.MapDoubleClick
        If iSelectedList = 0 Then
            ListBox1.Items.Add(Location.Y.ToString("F6", ci) & "; " & Location.X.ToString("F6", ci))
            ListBox1.SelectedIndex = ListBox1.Items.Count - 1
        Else
            ListBox2.Items.Add(Location.Y.ToString("F6", ci) & "; " & Location.X.ToString("F6", ci))
            ListBox2.SelectedIndex = ListBox2.Items.Count - 1
        End If
        ' Every handler in this file that changes a track list calls this afterwards.
        AddAllMarkers()
    End Sub

    ''' <summary>
    ''' Index counts across both lists end to end. With 5 items in ListBox1, Index 3 selects
    ''' ListBox1 item 3 and Index 7 selects ListBox2 item 2. An out-of-range selection throws, and
    ''' the empty Catch swallows it.
    ''' </summary>
    Private Sub MapFileViewer_XmitterClick(Index As Integer) Handles MapFileViewer.XmitterClick
        Try
            If Index < ListBox1.Items.Count Then
                ListBox1.SelectedIndex = Index
            Else
                ListBox2.SelectedIndex = Index - ListBox1.Items.Count
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Both spin boxes share this handler. It reads both values on each change and clamps negatives
    ''' to 0 before rebuilding the trace array.
    ''' </summary>
    Private Sub updnNoise_ValueChanged(sender As System.Object, e As System.EventArgs) Handles updnNoise1.ValueChanged, updnNoise2.ValueChanged
        Signal1Noise = Math.Max(updnNoise1.Value, 0)
        Signal2Noise = Math.Max(updnNoise2.Value, 0)
        LoadTraceArrayFromCode()
    End Sub

    Private Sub comboNoiseShape_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles comboNoise1Shape.SelectedIndexChanged, comboNoise2Shape.SelectedIndexChanged
        ' A SelectedIndex of -1 (no selection) is clamped to shape 0.
        Signal1Shape = Math.Max(comboNoise1Shape.SelectedIndex, 0)
        Signal2Shape = Math.Max(comboNoise2Shape.SelectedIndex, 0)
        LoadTraceArrayFromCode()
    End Sub

    Private Sub chkSource1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSource1.CheckedChanged, chkSource2.CheckedChanged
        LoadandDisplayIcons()
    End Sub

    Private Sub lblSignalEdit_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblSignalEdit.LinkClicked
        ' Snapshots the current BaseTrace into HoldTrace only when the hidden panel is about to be
        ' shown.
        If Panel6.Visible = False Then
            HoldTrace = BaseTrace
        End If
        Panel6.Visible = Not Panel6.Visible
    End Sub

    Private Sub bttnTraceRestore_Click(sender As System.Object, e As System.EventArgs) Handles bttnTraceRestore.Click
        ' Discards unsaved graph edits by reloading the stored string of the selected pattern.
        ' This needs a valid selection, because -1 would throw.
        BaseTrace = TraceList(comboSignalPattern.SelectedIndex).strTrace
        SweepGraph1.strTraceData = BaseTrace
        LoadTraceArrayFromCode()
    End Sub

    Private Sub bttnTraceReset_Click(sender As System.Object, e As System.EventArgs) Handles bttnTraceReset.Click
        ' Loads ResetTrace into the graph without touching the stored entry in TraceList.
        BaseTrace = ResetTrace
        SweepGraph1.strTraceData = BaseTrace
        LoadTraceArrayFromCode()
    End Sub

    Private Sub bttnTraceSave_Click(sender As System.Object, e As System.EventArgs) Handles bttnTraceSave.Click
        ' Serialises the graph points as comma-separated values with two decimals. The invariant
        ' culture keeps the decimal point from colliding with the comma separator. An empty
        ' TraceData array would fail at f(0).
        Dim f() As Single = SweepGraph1.TraceData
        BaseTrace = f(0).ToString("F2", cinv)
        For i As Integer = 1 To f.Length - 1
            BaseTrace &= "," & f(i).ToString("F2", cinv)
        Next
        ' The entry is copied to a local, changed, and written back. If BaseTraces is a structure,
        ' changing the list element directly would not alter the stored copy.
        Dim t As BaseTraces = TraceList(comboSignalPattern.SelectedIndex)
        t.strTrace = BaseTrace
        TraceList(comboSignalPattern.SelectedIndex) = t
        LoadTraceArrayFromCode()
    End Sub

    ''' <summary>
    ''' Builds the same comma-separated string as the save handler, but stores it as a new named
    ''' pattern instead of overwriting the selected one.
    ''' </summary>
    Private Sub bttnAddTrace_Click(sender As System.Object, e As System.EventArgs) Handles bttnAddTrace.Click
        Dim f() As Single = SweepGraph1.TraceData
        Dim strTrace As String = f(0).ToString("F2", cinv)
        For i As Integer = 1 To f.Length - 1
            strTrace &= "," & f(i).ToString("F2", cinv)
        Next
        TraceList.Add(New BaseTraces(NewSignalName(), strTrace))
        ' Rebuilding the combo and selecting the new last entry raises SelectedIndexChanged, which
        ' loads the new pattern into the graph.
        FillComboList(TraceList.Count - 1)
    End Sub

    Private Sub bttnRemoveTrace_Click(sender As System.Object, e As System.EventArgs) Handles bttnRemoveTrace.Click
        ' Pattern 0 can never be removed, and a selection of -1 removes nothing. In every case the
        ' combo is rebuilt with the first entry selected.
        If comboSignalPattern.SelectedIndex > 0 Then
            TraceList.RemoveAt(comboSignalPattern.SelectedIndex)
        End If
        FillComboList(0)
    End Sub

    ''' <summary>
    ''' Rebuilds the combo from TraceList so that item indexes match list indexes.
    ''' </summary>
    Private Sub FillComboList(Index As Integer)
        comboSignalPattern.SuspendLayout()
        comboSignalPattern.Items.Clear()
        For Each tr As BaseTraces In TraceList
            comboSignalPattern.Items.Add(tr.TraceName)
        Next
        ' Clamps the requested index into range. Index 5 with 3 items selects 2, and an empty list
        ' gives -1. Items.Clear has already dropped the selection, so setting an index here raises
        ' SelectedIndexChanged.
        comboSignalPattern.SelectedIndex = Math.Max(Math.Min(Index, comboSignalPattern.Items.Count - 1), -1)
        comboSignalPattern.ResumeLayout()
    End Sub

    Private Sub bttnTraceClose_Click(sender As System.Object, e As System.EventArgs) Handles bttnTraceClose.Click
        Panel6.Visible = False
    End Sub

    Private Sub comboSignalPattern_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles comboSignalPattern.SelectedIndexChanged
        ' Skips loading when nothing is selected, for example while the combo is being cleared.
        If comboSignalPattern.SelectedIndex > -1 Then
            SweepGraph1.strTraceData = TraceList(comboSignalPattern.SelectedIndex).strTrace
            BaseTrace = TraceList(comboSignalPattern.SelectedIndex).strTrace
            LoadTraceArrayFromCode()
        End If
        ' The Remove button is enabled only above index 0, matching the guard in the remove
        ' handler.
        bttnRemoveTrace.Enabled = comboSignalPattern.SelectedIndex > 0
    End Sub

    ''' <summary>
    ''' Finds the highest integer in the second space-separated word of each name from item 1 on,
    ''' then returns one more than that. For "Custom 2" and "Custom 5" the result is "Custom 6".
    ''' Item 0 and names without a numeric second word are ignored, so if none match the result is
    ''' "Custom 1".
    ''' </summary>
    Private Function NewSignalName() As String
        Dim intNameNum As Integer = 0
        Dim intHighestNumber As Integer = 0
        For i As Integer = 1 To comboSignalPattern.Items.Count - 1
            Dim sSplit() As String = comboSignalPattern.Items(i).split(" "c)
            If sSplit.Length > 1 Then
                If Integer.TryParse(sSplit(1), intNameNum) Then
                    If intNameNum > intHighestNumber Then
                        intHighestNumber = intNameNum
                    End If
                End If
            End If
        Next
        Return "Custom " & (intHighestNumber + 1).ToString("F0")
    End Function

    Private Sub DoubleTrackPointsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DoubleTrackPointsToolStripMenuItem.Click
        Dim box As ListBox
        If iSelectedList = 0 Then
            box = Me.ListBox1
        ElseIf iSelectedList = 1 Then
            box = Me.ListBox2
        Else
            Exit Sub
        End If

        If box.Items.Count = 0 Then Exit Sub
        ' Sizes the array for n original points at the even slots plus n-1 midpoints at the odd
        ' slots. For example, 3 points become 5 entries, and 1 point stays 1.
        Dim Temp() As PointF = New PointF(2 * box.Items.Count - 2) {}
        Dim sTemp() As String
        For i As Integer = 0 To box.Items.Count - 1
            sTemp = box.Items(i).split(";"c)
            ' An item that does not split into exactly two parts leaves its even slot at (0, 0).
            If sTemp.Length = 2 Then
                Single.TryParse(sTemp(0), Globalization.NumberStyles.Any, ci, Temp(2 * i).Y)
                Single.TryParse(sTemp(1), Globalization.NumberStyles.Any, ci, Temp(2 * i).X)
            End If
        Next

        ' Fills each odd slot with the average of its two neighbours. For example, (10, 20) and
        ' (12, 24) give (11, 22). The last odd index is 2n-3, so i+1 never passes the end.
        For i As Integer = 1 To Temp.Count - 1 Step 2
            Temp(i).Y = (Temp(i - 1).Y + Temp(i + 1).Y) / 2
            Temp(i).X = (Temp(i - 1).X + Temp(i + 1).X) / 2
        Next

        ' Each original point moves to twice its old index, so the selection stays on the same
        ' point. No selection (-1) gives -2, which is then clamped to 0.
        Dim idx As Integer = 2 * box.SelectedIndex
        box.SuspendLayout()
        box.Items.Clear()
        For i As Integer = 0 To Temp.Count - 1
            box.Items.Add(Temp(i).Y.ToString("F6", ci) & "; " & Temp(i).X.ToString("F6", ci))
        Next
        box.SelectedIndex = Math.Max(idx, 0)
        box.ResumeLayout()
        AddAllMarkers()
    End Sub

    Private Sub HalfTrackPointsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles HalfTrackPointsToolStripMenuItem.Click
        Dim box As ListBox
        If iSelectedList = 0 Then
            box = Me.ListBox1
        ElseIf iSelectedList = 1 Then
            box = Me.ListBox2
        Else
            Exit Sub
        End If
        If box.Items.Count = 0 Then Exit Sub
        box.SuspendLayout()
        ' Walks backwards from the second-to-last item, removing every other item. With 5 items it
        ' removes 3 and then 1, and with 4 items it removes 2 and then 0, so the last point is
        ' always kept. Removing the higher indexes first keeps the lower ones valid. With one item
        ' the loop does not run.
        For i As Integer = box.Items.Count - 2 To 0 Step -2
            box.Items.RemoveAt(i)
        Next
        ' Halving produces a Double, which is rounded back to an Integer on assignment.
        box.SelectedIndex /= 2
        box.ResumeLayout()
        AddAllMarkers()
    End Sub

    ' Smooth track
    Private Sub SmoothTrackPointsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SmoothTrackPointsToolStripMenuItem.Click
        Dim box As ListBox
        If iSelectedList = 0 Then
            box = Me.ListBox1
        ElseIf iSelectedList = 1 Then
            box = Me.ListBox2
        Else
            Exit Sub
        End If

        ' Replaces each point with the mean of up to five points centred on it (offsets -2 to +2).
        ' The window is clipped at the ends, so the first point averages only itself and the next
        ' two. Items that do not split into two parts are left out of both the sum and the count.
        Dim Temp() As PointF = New PointF(box.Items.Count - 1) {}
        Dim tPoint As PointF
        Dim sTemp() As String
        Dim iCount As Integer = 0
        For i As Integer = 0 To box.Items.Count - 1
            iCount = 0
            Temp(i).Y = 0
            Temp(i).X = 0
            For j As Integer = -2 To 2
                If (i + j >= 0) And (i + j < box.Items.Count) Then
                    sTemp = box.Items(i + j).split(";"c)
                    If sTemp.Length = 2 Then
                        Single.TryParse(sTemp(0), Globalization.NumberStyles.Any, ci, tPoint.Y)
                        Single.TryParse(sTemp(1), Globalization.NumberStyles.Any, ci, tPoint.X)
                        Temp(i).Y += tPoint.Y
                        Temp(i).X += tPoint.X
                        iCount += 1
                    End If
                End If
            Next
            Temp(i).Y /= iCount
            Temp(i).X /= iCount
        Next

        box.SuspendLayout()
        box.Items.Clear()
        For i As Integer = 0 To Temp.Count - 1
            ' The averages are written back in the same "lat; lon" six-decimal format, replacing
            ' all items. Unlike the double and halve tools, this one does not restore a selection.
            box.Items.Add(CDbl(Temp(i).Y).ToString("F6", ci) & "; " & CDbl(Temp(i).X).ToString("F6", ci))
        Next
        box.ResumeLayout()
        AddAllMarkers()
    End Sub

    Private Sub ReorderSortTrackPointsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ReorderSortTrackPointsToolStripMenuItem.Click
        ' Any iSelectedList value other than 0 sorts ListBox2, whereas the other track tools exit
        ' for values other than 0 and 1.
        If iSelectedList = 0 Then
            SortList(ListBox1)
        Else
            SortList(ListBox2)
        End If
    End Sub

    Private Sub ReverseTrackPointsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ReverseTrackPointsToolStripMenuItem.Click
        Dim box As ListBox
        If iSelectedList = 0 Then
            box = Me.ListBox1
        ElseIf iSelectedList = 1 Then
            box = Me.ListBox2
        Else
            Exit Sub
        End If
        If box.Items.Count = 0 Then Exit Sub
        box.SuspendLayout()
        Dim tmp As String = ""
        Dim SelIndex As Integer = box.SelectedIndex
        ' Swaps each item with its mirror up to the midpoint. With 4 items it swaps (0,3) and
        ' (1,2). With 5 items the middle item swaps with itself.
        For i As Integer = 0 To (box.Items.Count - 1) \ 2
            tmp = CStr(box.Items(i))
            box.Items(i) = box.Items(box.Items.Count - 1 - i)
            box.Items(box.Items.Count - 1 - i) = tmp
        Next

        If SelIndex < 0 Then SelIndex = 0
        ' Mirrors the selection so that it stays on the same item. With 5 items, selection 1
        ' becomes 3, and no selection is treated as 0 and so moves to the last item.
        box.SelectedIndex = box.Items.Count - SelIndex - 1
        box.ResumeLayout()
        AddAllMarkers()
    End Sub

    Private Sub ExportTracksToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportTracksToolStripMenuItem.Click
        Dim box As ListBox
        If iSelectedList = 0 Then
            box = Me.ListBox1
        ElseIf iSelectedList = 1 Then
            box = Me.ListBox2
        Else
            Exit Sub
        End If
        If box.Items.Count = 0 Then Exit Sub

        Dim Temp() As PointF = New PointF(box.Items.Count - 1) {}
        For i As Integer = 0 To box.Items.Count - 1
            Dim sTemp As String() = box.Items(i).split(";"c)
            ' Trim removes the space left by the "; " separator. Y receives latitude and X
            ' receives longitude, matching how the items are written.
            Double.TryParse(sTemp(0).Trim(), Globalization.NumberStyles.Any, ci, Temp(i).Y)
            Double.TryParse(sTemp(1).Trim(), Globalization.NumberStyles.Any, ci, Temp(i).X)
        Next

        ' Export to KML
        Dim sfdTrace As New SaveFileDialog
        sfdTrace.AddExtension = True
        sfdTrace.CheckPathExists = True
        sfdTrace.DefaultExt = ".kml"
        sfdTrace.Filter = "KML files (*.kml)|*.kml"
        sfdTrace.FileName = "Simulator.kml"
        sfdTrace.FilterIndex = 1
        ' Opens in a KML subfolder of Documents when one exists, and otherwise in Documents
        ' itself.
        If IO.Directory.Exists(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\KML") Then
            sfdTrace.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\KML"
        Else
            sfdTrace.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If
        sfdTrace.OverwritePrompt = True
        If sfdTrace.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Export2KML(sfdTrace.FileName, Temp)
        End If
    End Sub

    Private Sub bttnCaptureTrace_Click(sender As System.Object, e As System.EventArgs) Handles bttnCaptureTrace.Click
        Dim sIP As String = InputBox("Enter hostname or IP address of an on-line RSM.", "Live Trace Capture")
        ' An empty entry, which is also what Cancel returns, skips the capture.
        If sIP.Length > 0 Then
            Dim sResponse As String = SendSCPI("TRACe? 1", sIP, 5000)
            ' A reply starting with '#' is treated as an IEEE 488.2 definite-length block: one
            ' digit n, then n length digits, then the data. Substring(n+2) skips that header, so
            ' "#3" followed by three digits drops 5 characters. Otherwise the reply is kept whole.
            If sResponse.StartsWith("#") Then
                Dim intCount As Integer = 0
                If Integer.TryParse(sResponse.Substring(1, 1), intCount) Then
                    If intCount + 2 < sResponse.Length Then
                        sResponse = sResponse.Substring(intCount + 2)
                    End If
                End If
            End If
            Dim NewName As String = NewSignalName()
            TraceList.Add(New BaseTraces(NewName, sResponse))
            ' Appending to both the list and the combo keeps their indexes aligned without a
            ' rebuild. Selecting the new entry loads it through SelectedIndexChanged.
            comboSignalPattern.Items.Add(NewName)
            comboSignalPattern.SelectedIndex = comboSignalPattern.Items.Count - 1
        End If
    End Sub

    Private Sub updnNetworkDelay_ValueChanged(sender As System.Object, e As System.EventArgs) Handles updnNetworkDelay.ValueChanged
        ' The spin-box value is stored multiplied by 1000.
        intNetworkDelay = 1000 * updnNetworkDelay.Value
    End Sub

    Private Sub updnDutyCycle1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles updnDutyCycle1.ValueChanged
        DutyCycle1 = updnDutyCycle1.Value
    End Sub

    Private Sub updnDutyCycle2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles updnDutyCycle2.ValueChanged
        DutyCycle2 = updnDutyCycle2.Value
    End Sub

    Private Sub chkFrequencyHopper_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkFrequencyHopper.CheckedChanged
        boolFreqHopper = chkFrequencyHopper.Checked
    End Sub

    Private Sub SweepGraph1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SweepGraph1.MouseUp
        ' With auto-save on, each mouse release on the graph writes the edited trace back to the
        ' selected pattern.
        If chkAutoSaveSignal.Checked Then
            bttnTraceSave.PerformClick()
        End If
    End Sub

    Private Sub SweepGraph1_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SweepGraph1.MouseWheel
        ' Wheel edits on the graph are auto-saved in the same way.
        If chkAutoSaveSignal.Checked Then
            bttnTraceSave.PerformClick()
        End If
    End Sub

    Private Sub bttnOkWarning_Click(sender As System.Object, e As System.EventArgs) Handles bttnOkWarning.Click
        pnlStartWarning.Visible = False
    End Sub

    Private Sub bttnOkWarningAlways_Click(sender As System.Object, e As System.EventArgs) Handles bttnOkWarningAlways.Click
        pnlStartWarning.Visible = False
        ' Hides the notice and also sets boolDontShowNotice.
        boolDontShowNotice = True
    End Sub

#Region " Menu Strip "
    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Leaves shutdown to whatever handles ExitVision.
        RaiseEvent ExitVision(sender, e)
    End Sub

    Private Sub OpenConfiguratilonFileToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenConfiguratilonFileToolStripMenuItem.Click
        Dim fdOpenDialog As OpenFileDialog
        fdOpenDialog = New OpenFileDialog()
        fdOpenDialog.AddExtension = True
        fdOpenDialog.DefaultExt = ".sim"
        fdOpenDialog.Filter = "Simulator files (*.sim)|*.sim|Tracking files (*.trx)|*.trx|All files (*.*)|*.*"
        fdOpenDialog.FilterIndex = 1
        fdOpenDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        fdOpenDialog.FileName = Filename
        If fdOpenDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The choice between track import and configuration load depends on the filter the
            ' user picked, not on the file's extension. Index 2 (*.trx) imports tracks, while
            ' *.sim and All files both load a configuration.
            Select Case fdOpenDialog.FilterIndex
                Case 2
                    ImportTracks(fdOpenDialog.FileName)
                Case Else
                    LoadFile(fdOpenDialog.FileName)
            End Select
        End If
    End Sub

    Private Sub SaveConfigurationFileToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveConfigurationFileToolStripMenuItem.Click
        Dim fdSaveDialog As New SaveFileDialog
        fdSaveDialog.DefaultExt = ".sim"
        fdSaveDialog.Filter = "Simulator files (*.sim)|*.sim|All files (*.*)|*.*"
        fdSaveDialog.FilterIndex = 1
        ' Reopens the dialog at the last file when it still exists, and otherwise starts in
        ' Documents.
        If IO.File.Exists(Filename) Then
            fdSaveDialog.InitialDirectory = IO.Path.GetDirectoryName(Filename)
            fdSaveDialog.FileName = IO.Path.GetFileName(Filename)
        Else
            fdSaveDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If
        If fdSaveDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' The remembered Filename is updated before the text is written.
            Filename = fdSaveDialog.FileName

            Dim strSave As String = "#Monitor #,Checked,Latitude,Longitude" & vbCrLf
            ' Each monitor line is its number, a fixed checked flag of 1, then the GPS text. The
            ' system decimal separator is replaced by '.' first, and only then ';' by ','. With
            ' ',' as SystemDot, "51,5; 4,2" becomes "51.5, 4.2", which gives two comma fields.
            strSave &= "<Monitor>1,1," & txt9001GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>2,1," & txt9002GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>3,1," & txt9003GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>4,1," & txt9004GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>5,1," & txt9005GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>6,1," & txt9006GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>7,1," & txt9007GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>8,1," & txt9008GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>9,1," & txt9009GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>10,1," & txt9010GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>11,1," & txt9011GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>12,1," & txt9012GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>13,1," & txt9013GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>14,1," & txt9014GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>15,1," & txt9015GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>16,1," & txt9016GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>17,1," & txt9017GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>18,1," & txt9018GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>19,1," & txt9019GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>20,1," & txt9020GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>21,1," & txt9021GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>22,1," & txt9022GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>23,1," & txt9023GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf
            strSave &= "<Monitor>24,1," & txt9024GPS.Text.Replace(SystemDot, ".").Replace(";", ",") & "</Monitor>" & vbCrLf

            strSave &= "<Latitude1>" & txtInterfererLatitude1.Text.Replace(SystemDot, ".") & "</Latitude1>" & vbCrLf
            strSave &= "<Longitude1>" & txtInterfererLongitude1.Text.Replace(SystemDot, ".") & "</Longitude1>" & vbCrLf
            strSave &= "<Latitude2>" & txtInterfererLatitude2.Text.Replace(SystemDot, ".") & "</Latitude2>" & vbCrLf
            strSave &= "<Longitude2>" & txtInterfererLongitude2.Text.Replace(SystemDot, ".") & "</Longitude2>" & vbCrLf

            strSave &= "<Omni>" & chkOmni.Checked.ToString & "</Omni>" & vbCrLf
            ' Power values are written with one decimal, and frequency and bandwidth are scaled by
            ' MHz and kHz and written as whole numbers. All of these use the invariant culture.
            strSave &= "<Power1>" & updnInterfererRefLevel1.Value.ToString("F1", cinv) & "</Power1>" & vbCrLf
            strSave &= "<Freq1>" & (MHz * updnInterfererFrequency1.Value).ToString("F0", cinv) & "</Freq1>" & vbCrLf
            strSave &= "<BW1>" & (kHz * updnInterfererBandwidth1.Value).ToString("F0", cinv) & "</BW1>" & vbCrLf
            strSave &= "<Power2>" & (updnInterfererRefLevel2.Value).ToString("F1", cinv) & "</Power2>" & vbCrLf
            strSave &= "<Freq2>" & (MHz * updnInterfererFrequency2.Value).ToString("F0", cinv) & "</Freq2>" & vbCrLf
            strSave &= "<BW2>" & (kHz * updnInterfererBandwidth2.Value).ToString("F0", cinv) & "</BW2>" & vbCrLf
            strSave &= "<Source1Active>" & chkSource1.Checked.ToString & "</Source1Active>" & vbCrLf
            strSave &= "<Source2Active>" & chkSource2.Checked.ToString & "</Source2Active>" & vbCrLf
            strSave &= "<Source1Mobile>" & chkSource1Mobile.Checked.ToString & "</Source1Mobile>" & vbCrLf
            strSave &= "<Source2Mobile>" & chkSource2Mobile.Checked.ToString & "</Source2Mobile>" & vbCrLf
            strSave &= "<Timer>" & StepInterval.ToString & "</Timer>" & vbCrLf
            strSave &= "<AmplitudeModulation>" & chkAmplitudeModulation.Checked.ToString & "</AmplitudeModulation>" & vbCrLf
            strSave &= "<NoiseLevel1>" & Signal1Noise.ToString & "</NoiseLevel1>" & vbCrLf
            strSave &= "<NoiseShape1>" & Signal1Shape.ToString & "</NoiseShape1>" & vbCrLf
            strSave &= "<DutyCycle1>" & updnDutyCycle1.Value.ToString & "</DutyCycle1>" & vbCrLf
            strSave &= "<NoiseLevel2>" & Signal2Noise.ToString & "</NoiseLevel2>" & vbCrLf
            strSave &= "<NoiseShape2>" & Signal2Shape.ToString & "</NoiseShape2>" & vbCrLf
            strSave &= "<DutyCycle2>" & updnDutyCycle2.Value.ToString & "</DutyCycle2>" & vbCrLf
            strSave &= "<FreqHopper>" & chkFrequencyHopper.Checked.ToString & "</FreqHopper>" & vbCrLf
            strSave &= "<IQNetworkDelay>" & updnNetworkDelay.Value.ToString & "</IQNetworkDelay>" & vbCrLf
            strSave &= "<Options>" & txtOptions.Text.Trim() & "</Options>" & vbCrLf
            strSave &= "<FileMap>" & MapFilename & "</FileMap>" & vbCrLf
            ' Track points are written exactly as they appear in the lists, as "lat; lon" under
            ' ci.
            For Each val As Object In ListBox1.Items
                strSave &= "<TestPoint>" & CStr(val) & "</TestPoint>" & vbCrLf
            Next
            For Each val As Object In ListBox2.Items
                strSave &= "<AlternatePoint>" & CStr(val) & "</AlternatePoint>" & vbCrLf
            Next
            For Each tr As BaseTraces In TraceList
                ' The pattern name and its comma-separated data are joined by ';'. A name
                ' containing ';' would make that split ambiguous.
                strSave &= "<Trace>" & tr.TraceName & ";" & tr.strTrace & "</Trace>" & vbCrLf
            Next
            ' The whole text is built in memory and then written in one call, replacing any
            ' existing file.
            System.IO.File.WriteAllText(fdSaveDialog.FileName, strSave)
        End If
    End Sub
#End Region

End Class
