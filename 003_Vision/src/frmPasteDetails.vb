''' <summary>
''' Lets the user drag this form by its title panel or label, close it with a button, and see Panel1
''' outlined on each repaint. The three mouse handlers share the drag state: MouseDown records the
''' form bounds and cursor position, MouseMove shifts the form by the cursor's offset while
''' dragging, and MouseUp ends the drag.
''' </summary>
Public Class frmPasteDetails

#Region "Form Move"

#Region "Move Form"

    ''' <summary>
    ''' Only Moving lets MouseMove reposition the form; MouseUp returns it to None.
    ''' </summary>
    Private MouseMovement As MouseMovements = MouseMovements.None
    ''' <summary>
    ''' Bounds as they were at MouseDown; each move offsets this snapshot rather than the current
    ''' position, so small steps do not accumulate.
    ''' </summary>
    Private FormLocation As Rectangle = Me.Bounds
    Private MouseDwnScreen As New Point(0, 0)
    Private Sub pnlTitleBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown,
                                                                                                                        lblTitleBar.MouseDown
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y
        MouseMovement = MouseMovements.Moving
    End Sub
    Private Sub pnlTitleBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove,
                                                                                                                        lblTitleBar.MouseMove
        Dim MouseScreen As New Point(Cursor.Position.X, Cursor.Position.Y)

        If MouseMovement = MouseMovements.Moving Then
            ' Dragging a maximized form first restores it to normal size.
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            End If
            ' For example, with Left 100 at a press at screen X 300, a cursor now at 340 gives 100
            ' - (300 - 340) = 140.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MouseScreen.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MouseScreen.Y)
        End If
    End Sub
    Private Sub pnlTitleBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp,
                                                                                                                        lblTitleBar.MouseUp
        Me.Cursor = Cursors.Default
        MouseMovement = MouseMovements.None
    End Sub

#End Region

    Private Sub bttnCloseApplication_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click
        Me.Close()
    End Sub

#End Region

    Private Sub Panel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' Draws the panel outline through modMonitor, with all four offsets set to zero.
        modMonitor.OutlinePanel(e.Graphics, Panel1, 0, 0, 0, 0)
    End Sub

End Class
