' Edits a table of mask segments shown in the lvSegments ListView. Clicking a cell lays the
' txtOverlay TextBox over it, and the cell takes the typed value when the box loses focus. The
' click, key-press and lost-focus handlers share the iRow and iCol fields, so focus has to leave
' the box before either field changes. The Copy and Paste buttons move rows through
' CMPSam.MaskClipboard as comma-separated lines. The title bar and its label drag the form.
Option Compare Text
Option Strict On
Option Explicit On

Public Class frmCPMMaskEdit

#Region "VARIABLES"
    
    ''' <summary>
    ''' Cell being edited. The click handler sets it, Enter and Tab advance it, and
    ''' txtOverlay_LostFocus reads it to write the value back.
    ''' </summary>
    Dim iRow As Integer = 0
    Dim iCol As Integer = 0

    ''' <summary>
    ''' Drag state. MouseDown records the form bounds and cursor screen position, and MouseMove
    ''' offsets the form from them while Moving.
    ''' </summary>
    Dim MouseMovement As MouseMovements = MouseMovements.None
    Dim FormLocation As Rectangle = Me.Bounds
    Dim MouseDwnScreen As Point = New Point(0, 0)

#End Region

#Region "FORM LOAD"

    Private Sub frmCPMMaskEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtOverlay.Visible = False

        ' Makes every ListView row 20 pixels tall (see SetListviewRowHeight).
        SetListviewRowHeight(20)

        ' Paste is available only if an earlier Copy left text in CMPSam.MaskClipboard.
        bttnPaste.Enabled = CMPSam.MaskClipboard.Length > 0

    End Sub

#End Region

#Region "CONTROL EVENT HANDLERS: Click, Mouse Down, etc."
    ''' <summary>
    ''' Finds the clicked column by testing X against each sub-item's bounds. Sub-item 0 reports the
    ''' whole row as its bounds, so column 0 is instead bounded by the left edge of sub-item 1.
    ''' Example: sub-items at left 0, 100, 180, each 80 wide, click X=150: column 0 fails (150 &gt;
    ''' 100), column 1 matches (100 &lt;= 150 &lt;= 180).
    ''' </summary>
    Private Sub lvSegments_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvSegments.MouseClick

        Dim lvi As ListViewHitTestInfo = lvSegments.HitTest(e.X, e.Y)
        Dim lvsiSubItem As ListViewItem.ListViewSubItem

        For Me.iCol = 0 To lvi.Item.SubItems.Count - 1
            lvsiSubItem = lvi.Item.SubItems(iCol)
            If lvsiSubItem.Bounds.Left <= e.X Then
                If iCol = 0 And lvi.Item.SubItems.Count > 1 Then
                    If e.X <= lvi.Item.SubItems(1).Bounds.Left Then
                        Exit For
                    Else
                        Continue For
                    End If
                Else
                    If e.X <= lvsiSubItem.Bounds.Right Then

                        Exit For
                    End If
                End If
            End If
        Next

        ' If no column matched, the For loop leaves iCol one past the last index.
        If iCol > lvi.Item.SubItems.Count - 1 Then Exit Sub

        iRow = lvi.Item.Index

        ' Focus leaves the overlay on mouse down, before this click event, so LostFocus has
        ' already saved the previous cell under the old iRow and iCol.
        SetInputFocus(iRow, iCol)

    End Sub
#End Region

#Region "PRIVATE METHODS: Sub Routines and Functions"

    ''' <summary>
    ''' The parameters shadow the fields of the same names. Column 0 is never opened for editing.
    ''' </summary>
    Private Sub SetInputFocus(ByVal IRow As Integer, ByVal iCol As Integer)

        ' Set the text box's location, size, and visibility over 
        ' the special cell.

        If iCol > 0 Then

            Dim lviSegment As ListViewItem

            '-- position so item is visible in the listview ---
            lvSegments.Items(IRow).EnsureVisible()

            lviSegment = lvSegments.Items(IRow)

            ' Sub-item bounds are relative to the ListView, so adding its Left and Top places the
            ' box in the ListView's container coordinates. The +3 and +2 nudge the text into line
            ' with the cell text.
            txtOverlay.Left = lvSegments.Left + lviSegment.SubItems(iCol).Bounds.Left + 3
            txtOverlay.Top = lvSegments.Top + lviSegment.SubItems(iCol).Bounds.Top + 2
            txtOverlay.Width = lviSegment.SubItems(iCol).Bounds.Width
            txtOverlay.Height = 18
            txtOverlay.Text = lviSegment.SubItems(iCol).Text
            txtOverlay.Visible = True
            txtOverlay.ReadOnly = False

            txtOverlay.Focus()

        End If

    End Sub

    ''' <summary>
    ''' ListView row height follows the small image height, so a 1-pixel-wide image list of the
    ''' given height sets the row height.
    ''' </summary>
    Private Sub SetListviewRowHeight(ByVal Height As Integer)

        Dim LVSmallStateImageList As New ImageList()

        LVSmallStateImageList.ImageSize = New Size(1, Height)
        lvSegments.SmallImageList = LVSmallStateImageList

    End Sub
#End Region

#Region "CONTROL EVENT HANDLERS: KeyPress, TextChanged, etc."


    ''' <summary>
    ''' Digits and backspace pass through unchanged. Other characters are handled below, and any
    ''' that match no branch are discarded.
    ''' </summary>
    Private Sub txtOverlay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOverlay.KeyPress

        Dim txtBox As TextBox

        txtBox = CType(sender, TextBox)

        If IsNumeric(e.KeyChar) = False AndAlso e.KeyChar <> vbBack Then

            ' The empty branch lets the decimal separator through, but only if the text does not
            ' already contain one.
            If e.KeyChar = CType(Sam.SystemDot, Char) AndAlso Not txtBox.Text.IndexOf(Sam.SystemDot) <> -1 Then

            ElseIf e.KeyChar = "-" AndAlso (txtBox.Text.Length = 0 OrElse _
                txtBox.Text.Length = txtBox.SelectionLength) Then

                txtBox.Text = "-"
                txtBox.SelectionStart = 1
                e.Handled = True

            ElseIf e.KeyChar = "-" AndAlso IsNumeric(txtBox.Text) Then

                ' A minus key on a numeric value toggles its sign and keeps the caret on the same
                ' digit. Example: "-12" with the caret at 3 becomes "12" with the caret at 2.
                Dim iCaretPos As Integer = txtBox.SelectionStart

                If txtBox.Text.Substring(0, 1) = "-" Then

                    txtBox.Text = txtBox.Text.Substring(1)
                    txtBox.SelectionStart = Math.Max(iCaretPos - 1, 0)

                Else

                    txtBox.Text = "-" & txtBox.Text
                    txtBox.SelectionStart = iCaretPos + 1

                End If

                txtBox.SelectionLength = 0
                e.Handled = True


            ElseIf e.KeyChar = ControlChars.Cr OrElse e.KeyChar = ControlChars.Tab Then

                ' Moving focus first raises LostFocus, which stores the text into the current cell
                ' and hides the box. Only then are iRow and iCol advanced.
                lvSegments.Focus()

                ' The caret moves right to the next column. After the last column it wraps to
                ' column 1 of the next row, and after the final cell it stays on the ListView.
                If iCol < lvSegments.Columns.Count - 1 Then

                    iCol += 1
                    SetInputFocus(iRow, iCol)

                ElseIf iRow < lvSegments.Items.Count - 1 Then

                    iCol = 1
                    iRow += 1

                    SetInputFocus(iRow, iCol)

                End If

                e.Handled = True

            ElseIf e.KeyChar = ChrW(27) Then

                ' Escape restores the cell's own text before focus leaves, so LostFocus writes
                ' back the unchanged value.
                txtOverlay.Text = lvSegments.Items(iRow).SubItems(iCol).Text

                lvSegments.Focus()

            Else
                e.Handled = True
            End If

        End If

    End Sub

    Private Sub txtOverlay_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOverlay.LostFocus

        ' Every exit from editing commits here, including Enter, Tab, Escape and clicks elsewhere.
        lvSegments.Items(iRow).SubItems(iCol).Text = txtOverlay.Text
        txtOverlay.Visible = False

    End Sub


    Private Sub bttnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCopy.Click

        ' ----------------------------------------------------------------------
        '  Parse each table row and put in comma delimited format and send to
        '  the clipboard.
        ' ----------------------------------------------------------------------

        Dim MaskListViewItem As ListViewItem

        ' Each row becomes four comma-separated fields ending in a line feed, for example
        ' "A,1,2,3" followed by vbLf.
        CMPSam.MaskClipboard = ""

        For Each MaskListViewItem In lvSegments.Items
            CMPSam.MaskClipboard &= MaskListViewItem.SubItems(0).Text & "," _
                & MaskListViewItem.SubItems(1).Text & "," _
                & MaskListViewItem.SubItems(2).Text & "," _
                & MaskListViewItem.SubItems(3).Text & vbLf
        Next

        bttnPaste.Enabled = CMPSam.MaskClipboard.Length > 0

    End Sub


    Private Sub bttnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnPaste.Click

        If CMPSam.MaskClipboard.Length > 0 Then

            Dim MaskListViewItem As ListViewItem
            Dim Rows() As String
            Dim Row() As String

            ' Paste replaces every existing row.
            lvSegments.Items.Clear()

            ' The trailing line feed yields an empty final element. That element, and any row
            ' whose text contained extra commas, fails the four-field check and is skipped.
            Rows = CMPSam.MaskClipboard.Split(CChar(vbLf))

            For Each strRow As String In Rows
                Row = strRow.Split(","c)

                If Row.Length = 4 Then
                    MaskListViewItem = lvSegments.Items.Add(Row(0))
                    MaskListViewItem.SubItems.Add(Row(1))
                    MaskListViewItem.SubItems.Add(Row(2))
                    MaskListViewItem.SubItems.Add(Row(3))
                End If
            Next

        End If

    End Sub

    Private Sub bttnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnClear.Click

        Dim MaskListViewItem As ListViewItem

        ' Keeps the first column and empties the three value columns.
        For Each MaskListViewItem In lvSegments.Items
            MaskListViewItem.SubItems.Item(1).Text = ""
            MaskListViewItem.SubItems.Item(2).Text = ""
            MaskListViewItem.SubItems.Item(3).Text = ""
        Next

    End Sub

#End Region

#Region "TITLE BAR EVENT HANDLERS: Mouse and Click"

    Private Sub pnlTitleBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown

        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y
        MouseMovement = MouseMovements.Moving

    End Sub

    Private Sub pnlTitleBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove

        Dim MouseCurrScreen As Point

        MouseCurrScreen = New Point(Cursor.Position.X, Cursor.Position.Y)

        If MouseMovement = MouseMovements.Moving Then

            ' A maximized form cannot be repositioned, so it is restored to normal first.
            If Me.WindowState = FormWindowState.Maximized Then
                ' If form is maximized set it to normal 
                Me.WindowState = FormWindowState.Normal
            End If

            ' Example: form Left 100, mouse down at X 300, cursor now at 350, giving Left = 100 -
            ' (300 - 350) = 150.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MouseCurrScreen.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MouseCurrScreen.Y)

        End If

    End Sub

    Private Sub pnlTitleBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp

        Me.Cursor = Cursors.Default
        MouseMovement = MouseMovements.None

    End Sub

    Private Sub bttnCloseApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click

        Close()

    End Sub

#End Region

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

        ' Redraws the outline around pnlButtons each time Panel1 paints, so the outline reappears
        ' after any invalidation.
        OutlinePanel(e.Graphics, pnlButtons, 2, 2, 2, 2)

    End Sub

End Class
