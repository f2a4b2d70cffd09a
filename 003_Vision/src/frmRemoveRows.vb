''' <summary>
''' Shows a notice that the loaded tables hold more measurements than will be displayed, and lets
''' the user trim the older ones. The Trim button passes Label3 to RemoveStaleTraces, then sets
''' DialogResult to OK, which closes the form when it was opened with ShowDialog. The title bar
''' panel and its label drag the window: MouseDown records the bounds and cursor position, MouseMove
''' shifts the form by the cursor delta while the state is Moving, and MouseUp ends the drag.
''' </summary>
Public Class frmRemoveRows
    Friend StartAt As String = ""
    Private MouseMovement As MouseMovements = MouseMovements.None
    ''' <summary>
    ''' Captured at construction, but every drag overwrites it on MouseDown before it is read.
    ''' </summary>
    Private FormLocation As Rectangle = Bounds
    Private MouseDwnScreen As Point = New Point(0, 0)

#Region " Internal Form Functions "
    Private Sub frmRemoveRows_Load(sender As Object, e As EventArgs) Handles Me.Load
      Label1.Text = "The database tables contain more measurements than will be displayed. You can remove older measurements by pressing the Trim Records button."
      Dim msg As String = "The oldest measurments are loaded first, so to see the most recent measurements, you will need to remove older ones."
      msg &= vbNewLine & vbNewLine & "If you do not remove old measurements, you will need to reload the database to see this message again."
      Label2.Text = msg
    End Sub

    Private Sub bttnTrim_Click(sender As Object, e As EventArgs) Handles bttnTrim.Click
      RemoveStaleTraces(Label3)
      DialogResult = DialogResult.OK
    End Sub

    Private Sub pnlTitleBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
     pnlTitleBar.MouseDown, lblTitleBar.MouseDown
      FormLocation = Bounds
      MouseDwnScreen.X = Cursor.Position.X
      MouseDwnScreen.Y = Cursor.Position.Y
      MouseMovement = MouseMovements.Moving
    End Sub

    Private Sub pnlTitleBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
     pnlTitleBar.MouseMove, lblTitleBar.MouseMove
      Dim cursorPosition As New Point(Cursor.Position.X, Cursor.Position.Y)

      If MouseMovement = MouseMovements.Moving Then
        ' A maximized window would ignore Left and Top, so it is restored before moving.
        If WindowState = FormWindowState.Maximized Then
          WindowState = FormWindowState.Normal
        End If
        ' For example, with the form left at 100, MouseDown at x 300 and the cursor now at 350,
        ' Left becomes 100 - (300 - 350) = 150.
        Left = FormLocation.Left - (MouseDwnScreen.X - cursorPosition.X)
        Top = FormLocation.Top - (MouseDwnScreen.Y - cursorPosition.Y)
      End If
    End Sub

    Private Sub pnlTitleBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
     pnlTitleBar.MouseUp, lblTitleBar.MouseUp
      Cursor = Cursors.Default
      MouseMovement = MouseMovements.None
    End Sub

    Private Sub bttnCloseApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
     bttnCloseApplication.Click
      Me.Close()
    End Sub

    Private Sub Panel_Paint(sender As Object, e As PaintEventArgs) Handles _
     Panel1.Paint
      OutlinePanel(e.Graphics, Panel1, 0, 0, 0, 0)
    End Sub

#End Region

End Class
