''' <summary>
''' Shows a picture message box with a title, a caption and an image loaded from a file path, which
''' the user can drag by its title bar and close with a button. Callers set Title, Caption and Image
''' before showing it, and setting Image also resizes the form to fit the picture. Dragging works as
''' a chain of three handlers: MouseDown saves the form bounds and the cursor's screen position and
''' sets the Moving state, MouseMove shifts the form by the cursor's offset while Moving, and
''' MouseUp clears the state.
''' </summary>
Public Class frmPictureMsgBox

    Private MouseMovement As MouseMovements = MouseMovements.None
    Private FormLocation As Rectangle = Bounds
    Private MouseDwnWindow As New Point(0, 0)
    Private MouseDwnScreen As New Point(0, 0)

    Friend WriteOnly Property Title() As String
        Set(ByVal Value As String)
            lblTitleBar.Text = Value
        End Set
    End Property

    Friend WriteOnly Property Caption() As String
        Set(ByVal Value As String)
            lblCaption.Text = Value
        End Set
    End Property

    Friend WriteOnly Property Image() As String
        Set(ByVal Value As String)
            If System.IO.File.Exists(Value) Then
                Dim MyImage As Drawing.Image = Drawing.Image.FromFile(Value)
                ' Width and height have floors of 200 and 400: a 100x50 image gives a 200x400
                ' form, while a 640x480 image gives a width of 648.
                Me.Width = Math.Max(200, MyImage.Width + 8)
                Me.Height = Math.Max(400, MyImage.Height + pnlTitleBar.Height + lblCaption.Height + 8)
                pctrImage.Height = MyImage.Height + 6
                pctrImage.BackgroundImage = MyImage
            Else
                ' A missing file only clears the picture, and the form keeps its current size.
                pctrImage.BackgroundImage = Nothing
            End If
        End Set
    End Property

    Private Sub pnlTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        ' Both positions are in screen coordinates, so the offset does not change as the form
        ' moves under the cursor.
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y
        MouseMovement = MouseMovements.Moving
    End Sub

    Private Sub pnlTitleBar_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        Dim MouseScreen As New Point(Cursor.Position.X, Cursor.Position.Y)

        If MouseMovement = MouseMovements.Moving Then
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            End If
            ' For example, Left 100, press at X 300, cursor now at 350: 100 - (300 - 350) = 150.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MouseScreen.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MouseScreen.Y)
        End If
    End Sub

    Private Sub pnlTitleBar_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        Me.Cursor = Cursors.Default
        MouseMovement = MouseMovements.None
    End Sub

    Private Sub bttnCloseApplication_Click(sender As Object, e As EventArgs) Handles bttnCloseApplication.Click
        Me.Close()
    End Sub
End Class
