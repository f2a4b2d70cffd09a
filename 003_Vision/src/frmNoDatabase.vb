''' <summary>
''' Lets the user drag the window by its title bar panel or label and close it with a button.
''' MouseDown saves the window bounds and the cursor's screen position and sets the Moving state,
''' MouseMove offsets the window from that start while Moving holds, and MouseUp clears the state.
''' </summary>
Public Class frmNoDatabase

#Region " Windows Form Designer generated code "
    Private MouseMovement As MouseMovements = MouseMovements.None
    Private FormLocation As Rectangle = Me.Bounds
    Private MouseDwnScreen As New Point(0, 0)
#End Region

#Region " Private Sub pnlTitleBar "

    Private Sub pnlTitleBar_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown

        ' Taken once per press, so each move is measured from the same start rather than
        ' accumulated.
        FormLocation = Me.Bounds
        MouseDwnScreen.X = System.Windows.Forms.Cursor.Position.X
        MouseDwnScreen.Y = System.Windows.Forms.Cursor.Position.Y
        MouseMovement = MouseMovements.Moving

    End Sub

    Private Sub pnlTitleBar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove

        Dim MouseCurrentScreen As Point
        MouseCurrentScreen = New Point(System.Windows.Forms.Cursor.Position.X, System.Windows.Forms.Cursor.Position.Y)

        If MouseMovement = MouseMovements.Moving Then
            ' A maximized window is first restored to normal so the new position takes effect.
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            End If
            ' Example: Left 100, pressed at screen X 300, cursor now at 350 gives 100 - (300 -
            ' 350) = 150.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MouseCurrentScreen.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MouseCurrentScreen.Y)
        End If

    End Sub

    Private Sub pnlTitleBar_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp

        Me.Cursor = Cursors.Default
        ' Later MouseMove events without a press no longer move the window.
        MouseMovement = MouseMovements.None

    End Sub

    Private Sub bttnCloseApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click
        Me.Close()
    End Sub

#End Region

#Region " Private Sub Panel "

    Private Sub Panel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

        OutlinePanel(e.Graphics, Panel1, 0, 0, 0, 0)

    End Sub

#End Region

End Class
