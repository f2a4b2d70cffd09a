' Collects report settings in a dialog: buttons open folder and HTML file pickers that fill text
' boxes, the numeric boxes filter keystrokes, and OK or Cancel set the DialogResult returned to
' the caller. A custom title bar moves the window. Mouse down records the form bounds and cursor
' position, each mouse move offsets the form from them, and mouse up clears the moving state.
' Paint handlers draw outlines around the panel and group boxes.
Option Compare Text

Public Class frmReportOptions

    ''' <summary>
    ''' Drag state shared by the three title bar handlers; only Moving lets MouseMove reposition the
    ''' form.
    ''' </summary>
    Dim MouseMovement As MouseMovements = MouseMovements.None
    Dim FormLocation As Rectangle = MyBase.Bounds
    Dim MouseDwnScreen As Point = New Point(0, 0)

    Private Sub bttnArchiveFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnArchiveFolder.Click
        Dim dlg As New FolderBrowserDialog
        dlg.Description = "Browse for folder where archived reports are stored."
        dlg.RootFolder = Environment.SpecialFolder.MyComputer
        dlg.SelectedPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        ' Only a confirmed choice replaces the text, so Cancel keeps the previous folder.
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtArchiveFolder.Text = dlg.SelectedPath
        End If
        dlg.Dispose()
    End Sub

    Private Sub bttnHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnHeader.Click
        SetHtmlFile(txtHeaderFile)
    End Sub

    Private Sub bttnFooter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnFooter.Click
        SetHtmlFile(txtFooterFile)
    End Sub
    ''' <summary>
    ''' Shared by the header and footer buttons; the chosen path is written to the given box only on
    ''' OK, so Cancel leaves its text unchanged.
    ''' </summary>
    Private Sub SetHtmlFile(ByVal txtbox As TextBox)
        Dim dlg As New OpenFileDialog
        dlg.CheckFileExists = True
        dlg.CheckPathExists = True
        dlg.DefaultExt = ".htm"
        dlg.Filter = "HTML files (*.htm, *.html)|*.htm;*.html"
        dlg.FilterIndex = 1
        dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        dlg.Multiselect = False
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtbox.Text = dlg.FileName
        End If
        dlg.Dispose()
    End Sub

    Private Sub bttnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnOk.Click
        ' On a form shown with ShowDialog, setting DialogResult hides it and hands OK back to the
        ' caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub bttnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStartFreq.KeyPress, txtStopFreq.KeyPress, txtUsageThreshold.KeyPress, txtChannelWidth.KeyPress
        Dim txtbox As TextBox = CType(sender, TextBox)
        ' Digits pass straight through; every other key is tested below, and any key no branch
        ' accepts is swallowed by setting Handled.
        If Not (IsNumeric(e.KeyChar)) Then
            ' Enter moves focus to the next control instead of being typed into the box.
            If e.KeyChar = vbCr Then
                Me.SelectNextControl(CType(sender, TextBox), True, True, False, True)
                e.Handled = True
            ElseIf e.KeyChar = ControlChars.Back OrElse Char.IsControl(e.KeyChar) Then
            ElseIf e.KeyChar = "-" AndAlso txtbox.Text.IndexOf("-") = -1 AndAlso txtbox.SelectionStart = 0 Then
            ElseIf e.KeyChar = SystemDot AndAlso txtbox.Text.IndexOf(SystemDot) = -1 Then
            Else
                ' Reached for any other character, for example a letter, a second minus sign, a
                ' minus typed past position 0, or a second SystemDot; Backspace and other control
                ' keys match an empty branch above and are kept.
                e.Handled = True
            End If
        End If

    End Sub

    Private Sub pnlTitleBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        FormLocation = MyBase.Bounds
        MouseDwnScreen.X = Windows.Forms.Cursor.Position.X
        MouseDwnScreen.Y = Windows.Forms.Cursor.Position.Y
        MouseMovement = MouseMovements.Moving
    End Sub

    Private Sub pnlTitleBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        Dim MouseScreen As New Point(Windows.Forms.Cursor.Position.X, Windows.Forms.Cursor.Position.Y)

        If MouseMovement = MouseMovements.Moving Then
            ' A maximized form is restored first so the new Left and Top take effect.
            If WindowState = Windows.Forms.FormWindowState.Maximized Then WindowState = Windows.Forms.FormWindowState.Normal
            ' The form keeps its offset from the cursor at mouse down: with Left 100 and the
            ' cursor moving from X 300 to 340, Left becomes 100 - (300 - 340) = 140.
            Left = FormLocation.Left - (MouseDwnScreen.X - MouseScreen.X)
            Top = FormLocation.Top - (MouseDwnScreen.Y - MouseScreen.Y)
        End If
    End Sub

    Private Sub pnlTitleBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        Me.Cursor = System.Windows.Forms.Cursors.Default
        MouseMovement = MouseMovements.None
    End Sub

    Private Sub bttnCloseApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click
        Me.Close()
    End Sub

    Private Sub Panel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        OutlinePanel(e.Graphics, Panel1, 0, 0, 0, 0)
    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint, GroupBox2.Paint, GroupBox3.Paint
        ' One handler serves all three group boxes by casting sender.
        OutlineGroupBox(e.Graphics, CType(sender, GroupBox), 0, 0, 0, 0)
    End Sub
End Class
