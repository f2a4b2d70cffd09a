' Builds and maintains the channel grid of the power monitor form: it adds or inserts rows from
' the values entered on frmAdd, supplies an editor control per column, handles segmented limit
' masks, and paints the headers and rows, including a power bar. Each row holds its 1-based number
' as item text, then subitems in a fixed order. Handlers find a column by comparing a subitem
' index with the DisplayIndex of a bcol column, so the order subitems are added in must match the
' columns' display order. For F2 mask editing, RequestEmbeddedControl hooks EditExitKey to the
' limit editor, which records ExitKey, and AfterLabelEditEmbeddedControl reads ExitKey to decide
' whether to open EditMask.
Option Compare Text

Imports System.ComponentModel
Imports System.Globalization
Imports System.Drawing.Drawing2D

Partial Public Class frmChnlPowerMonitor
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Add Channels"

    ''' <summary>
    ''' Appends updnChannel.Value rows built from the frmAdd fields. If that value is 0 the loop
    ''' runs no times, so the increment, which would then come from a division by zero, is never
    ''' used.
    ''' </summary>
    Private Sub AddChannelsFromList()

        Dim dStartFrequency As Double = 0
        Dim dStopFrequency As Double = 0
        Dim strPreamp() As String = {"On", "Off"}
        ' A start or stop text that fails to parse leaves the frequency at 0 rather than raising
        ' an error.
        Double.TryParse(frmAdd.txtStartFreq.Text, NumberStyles.Any, Sam.ci, dStartFrequency)
        Double.TryParse(frmAdd.txtStopFreq.Text, NumberStyles.Any, Sam.ci, dStopFrequency)

        ' This is the width of each channel's slice when splitting. For example, start 100, stop
        ' 200 and 4 channels gives 25, so rows cover 100–125, 125–150, 150–175 and 175–200.
        Dim dFreqIncrement As Double = (dStopFrequency - dStartFrequency) / Convert.ToDouble(frmAdd.updnChannel.Value)

        ' Batches the additions into one repaint and layout. It is paired with
        ' ResumeLayout/EndUpdate after the loop, in reverse order.
        blvChannelList.BeginUpdate()
        blvChannelList.SuspendLayout()

        For i As Integer = 1 To Convert.ToInt32(frmAdd.updnChannel.Value)
            ' The item text is the row number, one more than the row count before this add.
            Dim itmAdd As ComponentOwl.BetterListView.BetterListViewItem = blvChannelList.Items.Add((blvChannelList.Items.Count + 1).ToString)
            ' After the Add above, Count already includes this row, so the default name matches
            ' the row number.
            itmAdd.SubItems.Add("Channel " & blvChannelList.Items.Count.ToString)
            itmAdd.SubItems.Add(frmAdd.comboHostname.Text)
            ' In VB a checked Boolean converts to -1, so when CheckBox1 is checked this subtracts
            ' -(i-1) and the antenna steps up per row. For example, antenna 3 gives rows 3, 4, 5.
            ' Unchecked, every row gets the same antenna.
            itmAdd.SubItems.Add((frmAdd.updnAntenna.Value - CInt(frmAdd.CheckBox1.Checked * (i - 1))).ToString("F0"))

            ' Split mode gives each row its own contiguous slice of the range. Otherwise every row
            ' gets the full start–stop span.
            If frmAdd.chkSplitFrequencies.Checked Then
                itmAdd.SubItems.Add((dStartFrequency + (i - 1) * dFreqIncrement).ToString("F6", Sam.ci))
                itmAdd.SubItems.Add((dStartFrequency + (i * dFreqIncrement)).ToString("F6", Sam.ci))
            Else
                itmAdd.SubItems.Add(dStartFrequency.ToString("F6", Sam.ci))
                itmAdd.SubItems.Add(dStopFrequency.ToString("F6", Sam.ci))
            End If

            itmAdd.SubItems.Add(frmAdd.comboRBW.Text.Trim)
            itmAdd.SubItems.Add(frmAdd.comboVBW.Text.Trim)
            itmAdd.SubItems.Add(frmAdd.txtReferenceLevel.Text)
            ' These are fixed defaults. Their position in this sequence decides which column they
            ' land in.
            itmAdd.SubItems.Add("10")
            ' A checked box converts to -1, so the index is 0 ("On"). Unchecked gives 1 ("Off").
            itmAdd.SubItems.Add(strPreamp(1 + CInt(frmAdd.chkPreamp.Checked)))  'On or Off
            itmAdd.SubItems.Add(frmAdd.txtPoints.Text)
            itmAdd.SubItems.Add("Normal")
            itmAdd.SubItems.Add("20")
            itmAdd.SubItems.Add(frmAdd.txtUpperLimit.Text)
            itmAdd.SubItems.Add(frmAdd.txtLowerLimit.Text)

            'Extra Fields
            itmAdd.SubItems.Add("")
            ' Placeholders fill the trailing columns so later lookups by column index, such as the
            ' channel power column in DrawItemBackground, find an existing subitem.
            itmAdd.SubItems.Add("")
            itmAdd.SubItems.Add("")
            itmAdd.SubItems.Add("")
            itmAdd.SubItems.Add("")
            itmAdd.SubItems.Add("")
            itmAdd.SubItems.Add("")
            itmAdd.SubItems.Add("")
            itmAdd.SubItems.Add("0")
            itmAdd.SubItems.Add("0%")
            itmAdd.SubItems.Add("--")
        Next

        blvChannelList.ResumeLayout()
        blvChannelList.EndUpdate()

    End Sub

    ''' <summary>
    ''' Builds the same rows as AddChannelsFromList but inserts them starting at Index, then
    ''' renumbers every row. The "#" item text and the "Channel n" name set here are only temporary.
    ''' </summary>
    Private Sub InsertChannelsFromList(ByVal Index As Integer)

        Dim dStartFrequency As Double = 0
        Dim dStopFrequency As Double = 0
        Dim strPreamp() As String = {"On", "Off"}

        Double.TryParse(frmAdd.txtStartFreq.Text, NumberStyles.Any, Sam.ci, dStartFrequency)
        Double.TryParse(frmAdd.txtStopFreq.Text, NumberStyles.Any, Sam.ci, dStopFrequency)

        Dim dFreqIncrement As Double = (dStopFrequency - dStartFrequency) / Convert.ToDouble(frmAdd.updnChannel.Value)
        blvChannelList.BeginUpdate()
        blvChannelList.SuspendLayout()
        For i As Integer = 1 To Convert.ToInt32(frmAdd.updnChannel.Value)
            Dim itmAdd As ComponentOwl.BetterListView.BetterListViewItem = New ComponentOwl.BetterListView.BetterListViewItem("#")
            itmAdd.SubItems.Add("Channel " & blvChannelList.Items.Count.ToString)
            itmAdd.SubItems.Add(frmAdd.comboHostname.Text)
            itmAdd.SubItems.Add((frmAdd.updnAntenna.Value - CInt(frmAdd.CheckBox1.Checked * (i - 1))).ToString("F0"))

            If frmAdd.chkSplitFrequencies.Checked Then
                itmAdd.SubItems.Add((dStartFrequency + (i - 1) * dFreqIncrement).ToString("F6", Sam.ci))
                itmAdd.SubItems.Add((dStartFrequency + (i * dFreqIncrement)).ToString("F6", Sam.ci))
            Else
                itmAdd.SubItems.Add(dStartFrequency.ToString("F6", Sam.ci))
                itmAdd.SubItems.Add(dStopFrequency.ToString("F6", Sam.ci))
            End If

            itmAdd.SubItems.Add(frmAdd.comboRBW.Text.Trim)
            itmAdd.SubItems.Add(frmAdd.comboVBW.Text.Trim)
            itmAdd.SubItems.Add(frmAdd.txtReferenceLevel.Text)
            itmAdd.SubItems.Add("10")
            itmAdd.SubItems.Add(strPreamp(1 + CInt(frmAdd.chkPreamp.Checked)))  'On or Off
            itmAdd.SubItems.Add(frmAdd.txtPoints.Text)
            itmAdd.SubItems.Add("Normal")
            itmAdd.SubItems.Add("20")
            itmAdd.SubItems.Add(frmAdd.txtUpperLimit.Text)
            itmAdd.SubItems.Add(frmAdd.txtLowerLimit.Text)

            'Extra Fields
            itmAdd.SubItems.Add("")
            itmAdd.SubItems.Add("")
            itmAdd.SubItems.Add("")
            itmAdd.SubItems.Add("")
            itmAdd.SubItems.Add("")
            itmAdd.SubItems.Add("")
            itmAdd.SubItems.Add("")
            itmAdd.SubItems.Add("")
            itmAdd.SubItems.Add("0")
            itmAdd.SubItems.Add("0%")
            itmAdd.SubItems.Add("--")
            ' Inserting at Index and then advancing it keeps the new rows in their loop order.
            ' Without the increment they would appear reversed.
            blvChannelList.Items.Insert(Index, itmAdd)
            Index += 1
        Next

        ' Renumbers all rows from their positions, because an insert shifts every row below it.
        ' Only names that still start with "Channel " are rewritten, so user-chosen names survive.
        ' For example, inserting 2 rows at index 1 into 3 rows turns the old second row's "Channel
        ' 2" into "Channel 4".
        For Each i As ComponentOwl.BetterListView.BetterListViewItem In blvChannelList.Items
            i.Text = (i.Index + 1).ToString
            'Relabel default channel names.
            If i.SubItems(1).Text.StartsWith("Channel ") Then
                i.SubItems(1).Text = "Channel " & i.Text
            End If
        Next

        blvChannelList.ResumeLayout()
        blvChannelList.EndUpdate()

    End Sub

#End Region

#Region "ListView"

    ''' <summary>
    ''' Removes every selected row, then calls SetButtonEnabled so the buttons reflect the new
    ''' selection and row count.
    ''' </summary>
    Private Sub bttnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnDelete.Click

        For Each itmSelected As ComponentOwl.BetterListView.BetterListViewItem In blvChannelList.SelectedItems
            itmSelected.Remove()
        Next

        SetButtonEnabled()

    End Sub

    ''' <summary>
    ''' Cancels any cell edit while boolRunning is set and explains why in the status label. On the
    ''' limit columns it only shows a hint that F2 opens the segmented mask editor.
    ''' </summary>
    Private Sub blvChannelList_BeforeLabelEdit(ByVal sender As Object, ByVal eventArgs As ComponentOwl.BetterListView.BetterListViewLabelEditCancelEventArgs) Handles blvChannelList.BeforeLabelEdit

        If boolRunning Then
            eventArgs.CancelEdit = True
            lblGraphCoordinates.Text = "Cannot edit labels while collecting sweep traces."
            Exit Sub
        End If

        If eventArgs.SubItem.Index = bcolUpperLimit.DisplayIndex OrElse eventArgs.SubItem.Index = bcolLowerLimit.DisplayIndex Then
            lblGraphCoordinates.Text = "Press F2 to add or edit a segmented limit line."
        End If

    End Sub

    ''' <summary>
    ''' Acts only when the edit of a limit column ended with F2, as recorded in ExitKey by
    ''' EditExitKey. For a "Segmented" cell it opens EditMask on the XML kept in the subitem Tag. An
    ''' empty result resets the cell, and any other result stores the XML and marks the cell
    ''' "Segmented". A non-segmented cell left blank is reset to "None" with its mask cleared.
    ''' </summary>
    Private Sub blvChannelList_AfterLabelEditEmbeddedControl(ByVal sender As Object, ByVal eventArgs As ComponentOwl.BetterListView.BetterListViewAfterLabelEditEmbeddedControlEventArgs) Handles blvChannelList.AfterLabelEditEmbeddedControl

        lblGraphCoordinates.Text = ""
        If ExitKey = Keys.F2 Then
            If eventArgs.SubItem.Index = bcolUpperLimit.DisplayIndex OrElse eventArgs.SubItem.Index = bcolLowerLimit.DisplayIndex Then
                If eventArgs.Label.StartsWith("Segmented") Then
                    Dim SegmentNumber As String = "None"
                    ' Takes the text after the first ";" as the value to fall back to. For
                    ' example, "Segmented;-30" yields "-30", which is restored below if the mask
                    ' comes back empty.
                    If eventArgs.Label.IndexOf(";") > -1 Then
                        SegmentNumber = eventArgs.Label.Split(CChar(";"))(1)
                    End If
                    Dim SourceXML As String = ""
                    ' A Tag that cannot convert to a string is treated as having no mask.
                    Try
                        SourceXML = CStr(eventArgs.SubItem.Tag)
                    Catch ex As Exception
                        SourceXML = ""
                    End Try
                    If SourceXML Is Nothing Then SourceXML = ""
                    Dim RetXML As String = EditMask(SourceXML)
                    ' Strips the line feeds, tabs and Mask wrapper so a mask with no content tests
                    ' as empty. For example, "<Mask>", a line feed and "</Mask>" reduce to "".
                    RetXML = RetXML.Replace(vbLf, "").Replace(vbTab, "").Replace("<Mask>", "").Replace("</Mask>", "").Trim
                    If RetXML.Length = 0 Then
                        'No data for mask, reset.
                        If IsNumeric(SegmentNumber) Then
                            ' The cell written is the one at the edited column index in the first
                            ' selected row.
                            blvChannelList.SelectedItems.Item(0).SubItems(eventArgs.SubItem.Index).Text = SegmentNumber
                        Else
                            blvChannelList.SelectedItems.Item(0).SubItems(eventArgs.SubItem.Index).Text = "None"
                        End If
                        eventArgs.SubItem.Tag = ""
                    Else
                        blvChannelList.SelectedItems.Item(0).SubItems(eventArgs.SubItem.Index).Text = "Segmented"
                        eventArgs.SubItem.Tag = RetXML
                    End If
                Else
                    If eventArgs.Label.Trim = "" Then
                        'User deleted the edited entry. reset mask.

                        blvChannelList.SelectedItems.Item(0).SubItems(eventArgs.SubItem.Index).Text = "None"
                        eventArgs.SubItem.Tag = ""
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Chooses the editor for a cell by matching the subitem index against each column's
    ''' DisplayIndex. The first match wins, and columns not listed, such as channel power, get
    ''' Nothing. Each editor starts from sender.text.
    ''' </summary>
    Private Function blvChannelList_RequestEmbeddedControl(ByVal sender As Object, ByVal eventArgs As ComponentOwl.BetterListView.BetterListViewRequestEmbeddedControlEventArgs) As ComponentOwl.BetterListView.IBetterListViewEmbeddedControl Handles blvChannelList.RequestEmbeddedControl

        If eventArgs.SubItem.Index = bcolDescription.DisplayIndex OrElse eventArgs.SubItem.Index = bcolHostname.DisplayIndex Then
            Dim ListViewText As New ComponentOwl.BetterListView.BetterListViewTextBoxEmbeddedControl
            ListViewText.Text = sender.text
            Return ListViewText

        ElseIf eventArgs.SubItem.Index = bcolAntenna.DisplayIndex Then
            Dim ListViewCombo As New ComponentOwl.BetterListView.BetterListViewComboBoxEmbeddedControl
            ' DropDownList limits the antenna choice to the listed values 1 through 24.
            ListViewCombo.DropDownStyle = ComboBoxStyle.DropDownList
            ListViewCombo.Text = sender.text
            ListViewCombo.Items.AddRange({"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24"})
            Return ListViewCombo

        ElseIf eventArgs.SubItem.Index = bcolStartFreq.DisplayIndex OrElse eventArgs.SubItem.Index = bcolStopFreq.DisplayIndex Then
            Dim freq As New TextBoxNumericEmbeddedControl(True, True, False, False)
            freq.Text = sender.text
            Return freq

        ElseIf eventArgs.SubItem.Index = bcolRBW.DisplayIndex OrElse eventArgs.SubItem.Index = bcolVBW.DisplayIndex Then
            Dim ListViewCombo As New ComponentOwl.BetterListView.BetterListViewComboBoxEmbeddedControl
            ListViewCombo.DropDownStyle = ComboBoxStyle.DropDownList
            ListViewCombo.Text = sender.text
            ListViewCombo.Items.AddRange({"10 Hz", "30 Hz", "100 Hz", "300 Hz", "1 kHz", "3 kHz", "10 kHz", "30 kHz", "100 kHz", "300 kHz", "1 MHz", "3 MHz"})  'BW list
            Return ListViewCombo

        ElseIf eventArgs.SubItem.Index = bcolRefLevel.DisplayIndex Then
            Dim ListViewNumeric As New TextBoxNumericEmbeddedControl(True, False, False, False)
            ListViewNumeric.Text = sender.text
            Return ListViewNumeric

        ElseIf eventArgs.SubItem.Index = bcoldBperDiv.DisplayIndex Then
            Dim ListViewCombo As New ComponentOwl.BetterListView.BetterListViewComboBoxEmbeddedControl
            ListViewCombo.DropDownStyle = ComboBoxStyle.DropDownList
            ' In this branch, and for preamp, the items are added before Text is set. Other combo
            ' branches set Text first.
            ListViewCombo.Items.AddRange({"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"})  'dB/div
            ListViewCombo.Text = sender.text
            Return ListViewCombo

        ElseIf eventArgs.SubItem.Index = bcolPreamp.DisplayIndex Then
            Dim ListViewCombo As New ComponentOwl.BetterListView.BetterListViewComboBoxEmbeddedControl
            ListViewCombo.DropDownStyle = ComboBoxStyle.DropDownList
            ListViewCombo.Items.AddRange({"On", "Off"})
            ListViewCombo.Text = sender.text
            Return ListViewCombo

        ElseIf eventArgs.SubItem.Index = bcolDisplayPoints.DisplayIndex Then
            Dim ListViewNumeric As New TextBoxNumericEmbeddedControl(True, True, True, False)
            ListViewNumeric.Text = sender.text
            Return ListViewNumeric

        ElseIf eventArgs.SubItem.Index = bcolTraceMode.DisplayIndex Then
            Dim ListViewCombo As New ComponentOwl.BetterListView.BetterListViewComboBoxEmbeddedControl
            ListViewCombo.DropDownStyle = ComboBoxStyle.DropDownList
            ListViewCombo.Text = sender.text
            ListViewCombo.Items.AddRange({"Normal", "Average", "Rolling Max", "Rolling Min"})  'Trace Mode
            Return ListViewCombo

        ElseIf eventArgs.SubItem.Index = bcolTraceCount.DisplayIndex Then
            Dim ListViewCombo As New ComponentOwl.BetterListView.BetterListViewComboBoxEmbeddedControl
            ListViewCombo.DropDownStyle = ComboBoxStyle.DropDownList
            ListViewCombo.Text = sender.text
            ListViewCombo.Items.AddRange({"10", "20", "30", "40", "50", "60", "80", "100", "120", "150", "200", "300"})  'Trace Count
            Return ListViewCombo

        ElseIf eventArgs.SubItem.Index = bcolUpperLimit.DisplayIndex OrElse eventArgs.SubItem.Index = bcolLowerLimit.DisplayIndex Then
            ' Limit cells get a numeric editor with a different fourth flag. Subscribing to
            ' SetExitKey lets the key that ends the edit reach AfterLabelEditEmbeddedControl
            ' through ExitKey.
            Dim DLExitKeyCtrl As New TextBoxNumericEmbeddedControl(True, False, False, True)
            AddHandler DLExitKeyCtrl.SetExitKey, AddressOf EditExitKey
            DLExitKeyCtrl.Text = sender.text
            Return DLExitKeyCtrl

        ElseIf eventArgs.SubItem.Index = bcolMarker1Freq.DisplayIndex OrElse eventArgs.SubItem.Index = bcolDeltaMarker1Freq.DisplayIndex OrElse
                eventArgs.SubItem.Index = bcolMarker2Freq.DisplayIndex OrElse eventArgs.SubItem.Index = bcolDeltaMarker2Freq.DisplayIndex Then
            Dim freq As New TextBoxNumericEmbeddedControl(True, True, False, False)
            freq.Text = sender.text
            Return freq
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Stores the key that closed a limit editor. AfterLabelEditEmbeddedControl checks it for F2.
    ''' </summary>
    Private Sub EditExitKey(ByVal KeyValue As Integer)

        ExitKey = KeyValue

    End Sub

    Private Sub blvChannelList_DrawColumnHeaderBackground(ByVal sender As Object, ByVal eventArgs As ComponentOwl.BetterListView.BetterListViewDrawColumnHeaderBackgroundEventArgs) Handles blvChannelList.DrawColumnHeaderBackground

        ' Skips headers with no visible area, which avoids filling an empty rectangle.
        If eventArgs.ColumnHeaderBounds.BoundsInner.Width <= 0 OrElse eventArgs.ColumnHeaderBounds.BoundsInner.Height <= 0 Then
            Exit Sub
        Else
            'Draw background here.
            Dim Brush As New SolidBrush(Color.FromArgb(200, Color.DarkSeaGreen))
            eventArgs.Graphics.FillRectangle(Brush, eventArgs.ColumnHeaderBounds.BoundsInner)
            Brush.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Paints a translucent green gradient over the whole row. Then it repaints the channel power
    ''' cell with a dark gradient, and, when that cell's Tag holds a PowerTag reading between -200
    ''' and 300 (both exclusive), it draws a level bar with the value.
    ''' </summary>
    Private Sub blvChannelList_DrawItemBackground(ByVal sender As Object, ByVal eventArgs As ComponentOwl.BetterListView.BetterListViewDrawItemBackgroundEventArgs) Handles blvChannelList.DrawItemBackground
        'Only draw something if you must overwrite previously drawn graphics (selection, alternate row color, hover, nextframe, etc)

        'This gradient draws the background based on the Item bounds.
        Dim gradient As Brush = New Drawing2D.LinearGradientBrush(eventArgs.ItemBounds.BoundsInner, Color.FromArgb(164, Color.DarkSeaGreen), Color.FromArgb(16, Color.DarkSeaGreen), LinearGradientMode.Vertical)
        eventArgs.Graphics.FillRectangle(gradient, eventArgs.ItemBounds.BoundsInner)

        If Not IsNothing(eventArgs.Item.SubItems) Then
            If eventArgs.Item.SubItems.Count > bcolChannelPower.DisplayIndex Then
                If Not IsNothing(eventArgs.Item.SubItems(bcolChannelPower.DisplayIndex).Bounds) Then
                    'This gradient draws the background over the SubItem bounds only - for the signal power column.
                    gradient.Dispose()
                    ' The gradient is sized to the whole row but filled only inside the power
                    ' cell, so the cell shows the matching vertical slice of it.
                    gradient = New Drawing2D.LinearGradientBrush(eventArgs.ItemBounds.BoundsInner, Color.FromArgb(164, Color.Black), Color.FromArgb(16, Color.LightGray), LinearGradientMode.Vertical)
                    Dim SubItemBounds As Rectangle = eventArgs.Item.SubItems(bcolChannelPower.DisplayIndex).Bounds.BoundsInner
                    eventArgs.Graphics.FillRectangle(gradient, SubItemBounds)

                    If Not IsNothing(eventArgs.Item.SubItems(bcolChannelPower.DisplayIndex).Tag) Then
                        Dim DataObject As CPM_Module.PowerTag = CType(eventArgs.Item.SubItems(bcolChannelPower.DisplayIndex).Tag, CPM_Module.PowerTag)

                        If DataObject.LastValue < 300 And DataObject.LastValue > -200 Then
                            Dim AmplitudeDBM As Single = DataObject.LastValue
                            'Bar width scaled to signal strength.
                            Dim BarWidth As Integer = CInt(SubItemBounds.Width * (Math.Min(Math.Max(100 + AmplitudeDBM, 0), 100) / 100))
                            'Draw black rectangle for background.
                            eventArgs.Graphics.FillRectangle(Brushes.Black, SubItemBounds)
                            'Draw bar.
                            If DataObject.Failed Then
                                ' A reading flagged Failed is drawn red instead of blue.
                                eventArgs.Graphics.FillRectangle(Brushes.Red, SubItemBounds.Left, SubItemBounds.Top, BarWidth, SubItemBounds.Height)
                            Else
                                eventArgs.Graphics.FillRectangle(Brushes.Blue, SubItemBounds.Left, SubItemBounds.Top, BarWidth, SubItemBounds.Height)
                            End If
                            'Draw the amplitude text.
                            eventArgs.Graphics.DrawString(AmplitudeDBM.ToString("F2"), Me.Font, Brushes.White, SubItemBounds.Left + 2, SubItemBounds.Top + 2)
                        End If
                    End If
                End If
            End If
        End If

        gradient.Dispose()

    End Sub

    ''' <summary>
    ''' Sets the row height through a 1-pixel-wide image list of the given height, so rows are made
    ''' tall enough to fit that image.
    ''' </summary>
    Private Sub SetListviewRowHeight(ByVal Height As Integer)

        Dim listImg As New ImageList
        listImg.ImageSize = New System.Drawing.Size(1, Height)
        blvChannelList.ImageList = listImg

    End Sub

    ''' <summary>
    ''' Uses the shared iRow and iCol to find the next cell to move to and builds left-click
    ''' arguments at a point 5 pixels inside it.
    ''' </summary>
    Private Sub NextCell()

        ' Within a row it advances column by column up to the lower-limit column. After that it
        ' wraps to subitem 1 of the next row. On the last row's last editable column no target is
        ' computed.
        If iCol < bcolLowerLimit.DisplayIndex Then
            Dim Cell As ComponentOwl.BetterListView.BetterListViewSubItem = blvChannelList.Items(iRow).SubItems(iCol + 1)
            Dim x As Integer = Cell.Bounds.BoundsInner.X + 5
            Dim y As Integer = Cell.Bounds.BoundsInner.Y + 5

            Dim MouseArgs As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)

            Dim args As Object = New Object
        ElseIf iRow < blvChannelList.Items.Count - 1 Then
            Dim Cell As ComponentOwl.BetterListView.BetterListViewSubItem = blvChannelList.Items(iRow + 1).SubItems(1)
            Dim x As Integer = Cell.Bounds.BoundsInner.X + 5
            Dim y As Integer = Cell.Bounds.BoundsInner.Y + 5

            Dim MouseArgs As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)

            Dim args As Object = New Object
        End If

    End Sub

#End Region

End Class
