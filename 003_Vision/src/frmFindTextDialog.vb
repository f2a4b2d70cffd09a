''' <summary>
''' Provides a borderless find-and-replace dialog. It collects the search text, the replacement text
''' and the option checkboxes, then raises FindNext, ReplaceNext or ReplaceAll so a listening form
''' can do the work; the dialog never touches the searched text itself. Dragging the title bar
''' relies on three shared fields: MouseDown records the form bounds and the cursor position and
''' sets Moving, MouseMove shifts the form while Moving holds, and MouseUp clears it. SearchFlags
''' builds the RichTextBoxFinds value that every raised event carries.
''' </summary>
Public Class frmFindTextDialog

    ''' <summary>
    ''' Find Previous raises this same event with the Reverse flag set, so handlers must read the
    ''' direction from Flags.
    ''' </summary>
    Public Event FindNext(ByVal FindText As String, ByVal Flags As RichTextBoxFinds)
    Public Event ReplaceNext(ByVal FindText As String, ByVal ReplaceText As String, ByVal Flags As RichTextBoxFinds)
    Public Event ReplaceAll(ByVal FindText As String, ByVal ReplaceText As String, ByVal Flags As RichTextBoxFinds)

    ''' <summary>
    ''' Only MouseMovements.None and Moving are used here, and MouseMove acts only when the value is
    ''' Moving.
    ''' </summary>
    Private MouseMovement As MouseMovements = MouseMovements.None
    Private FormLocation As Rectangle = Me.Bounds
    Private MouseDwnScreen As New Point(0, 0)


#Region " TITLE BAR MOVEMENT AND CONTROL "
    Private Sub pnlTitleBar_MouseDown(ByVal sender As Object,
                        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown

        ' Captures a baseline that MouseMove measures against, so the form moves by the cursor's
        ' travel instead of jumping to the cursor position.
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y
        MouseMovement = MouseMovements.Moving

    End Sub

    Private Sub pnlTitleBar_MouseMove(ByVal sender As Object,
                                      ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove,
                                                                                              lblTitleBar.MouseMove

        Dim xPoint As New Point(Cursor.Position.X, Cursor.Position.Y)

        If MouseMovement = MouseMovements.Moving Then
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            End If

            ' The form shifts by the screen distance the cursor has moved since MouseDown. For
            ' example, with Left 100 at press, a press at X 300 and the cursor now at 350, Left
            ' becomes 100 - (300 - 350) = 150.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - xPoint.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - xPoint.Y)
        End If

    End Sub

    Private Sub pnlTitleBar_MouseUp(ByVal sender As Object,
           ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp

        Me.Cursor = Cursors.Default
        ' Without this reset, every later hover over the title bar would keep dragging the form.
        MouseMovement = MouseMovements.None

    End Sub

#End Region

#Region " TITLE BAR BUTTONS "
    Private Sub bttnCloseApplication_Click(ByVal sender As System.Object,
                                           ByVal e As System.EventArgs) Handles bttnCloseApplication.Click

        Me.Close()

    End Sub
#End Region

#Region " PANEL ROUNDED EDGES "
    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        OutlinePanel(e.Graphics, CType(sender, Panel), 0, 0, 0, 0)
    End Sub
#End Region

    Private Sub bttnFindNext_Click(ByVal sender As System.Object,
                                   ByVal e As System.EventArgs) Handles bttnFindNext.Click

        ' Flags are rebuilt on each click, so checkbox changes apply to the next search without
        ' any other update.
        RaiseEvent FindNext(txtSearchText.Text, SearchFlags(False))

    End Sub

    Private Sub bttnFindPrevious_Click(ByVal sender As System.Object,
                                       ByVal e As System.EventArgs) Handles bttnFindPrevious.Click

        RaiseEvent FindNext(txtSearchText.Text, SearchFlags(True))

    End Sub

    Private Sub bttnReplaceNext_Click(ByVal sender As System.Object,
                                      ByVal e As System.EventArgs) Handles bttnReplaceNext.Click

        RaiseEvent ReplaceNext(txtSearchText.Text, txtReplaceText.Text, SearchFlags(False))

    End Sub

    Private Sub bttnReplaceAll_Click(ByVal sender As System.Object,
                                      ByVal e As System.EventArgs) Handles bttnReplaceAll.Click

        RaiseEvent ReplaceAll(txtSearchText.Text, txtReplaceText.Text, SearchFlags(False))

    End Sub

    Private Sub bttnCancel_Click(ByVal sender As System.Object,
                                      ByVal e As System.EventArgs) Handles bttnCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Starts from Reverse or None and then ORs in the checked options. For example, Reverse with
    ''' Match Case checked gives Reverse Or MatchCase.
    ''' </summary>
    Private Function SearchFlags(ByVal Reverse As Boolean) As RichTextBoxFinds

        Dim Flags As RichTextBoxFinds

        If Reverse = True Then

            Flags = RichTextBoxFinds.Reverse
        Else

            Flags = RichTextBoxFinds.None
        End If

        If chkMatchCase.Checked = True Then
            Flags = Flags Or RichTextBoxFinds.MatchCase
        End If

        If chkMatchWholeWord.Checked = True Then
            Flags = Flags Or RichTextBoxFinds.WholeWord
        End If

        Return Flags

    End Function

End Class
