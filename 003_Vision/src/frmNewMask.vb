''' <summary>
''' A dialog for naming a new mask. On load it joins the existing mask names from Sam.GetMaskList
''' into one pipe-delimited string. Each edit of the name box then enables OK only for a non-empty
''' name that is not already in that string. The form is dragged by its title bar panel and label:
''' mouse-down snapshots the form bounds and cursor screen position, mouse-move shifts the form by
''' the cursor's travel while the state is Moving, and mouse-up clears that state.
''' </summary>
Public Class frmNewMask
  '======================================================================================================
  Dim MaskNames As String = "|"
  Dim MouseMovement As modMonitor.MouseMovements = modMonitor.MouseMovements.None
  ''' <summary>
  ''' This value is taken when the form is constructed and is replaced at each mouse-down before any
  ''' move reads it.
  ''' </summary>
  Dim FormLocation As Rectangle = Me.Bounds
  Dim MouseDwnScreen As New Point(0, 0)
  '======================================================================================================
  Private Sub frmNewMask_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    ' The list is read once at load, so masks added after the form opens are not seen by the
    ' duplicate check.
    For Each MSI As Sam.MaskDefinition In Sam.GetMaskList
      MaskNames &= (MSI.MaskName & "|")
    Next
  End Sub

  Private Sub txtMaskName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaskName.TextChanged
    ' Wrapping the trimmed name in pipes matches whole names only, so "Mask1" is not a duplicate
    ' of "Mask10". The match is case-sensitive.
    bttnOk.Enabled = (txtMaskName.Text.Trim.Length > 0 AndAlso Not MaskNames.Contains("|" & txtMaskName.Text.Trim & "|"))
  End Sub
  '======================================================================================================
  Private Sub Panel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
    OutlinePanel(e.Graphics, Panel1, 0, 0, 0, -2)
  End Sub
  '================================================================================
  Private Sub pnlTitleBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
    ' Each move is measured from this snapshot taken at press.
    FormLocation = Me.Bounds
    MouseDwnScreen.X = Cursor.Position.X
    MouseDwnScreen.Y = Cursor.Position.Y

    MouseMovement = MouseMovements.Moving
  End Sub
  Private Sub pnlTitleBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
    Dim MousePos As New Point(Cursor.Position.X, Cursor.Position.Y)

    ' A move with no button press leaves MouseMovement at None, so hovering over the title bar
    ' does nothing.
    If MouseMovement = MouseMovements.Moving Then
      If Me.WindowState = FormWindowState.Maximized Then
        Me.WindowState = FormWindowState.Normal
      End If
      ' Uses screen coordinates because the title bar moves with the form. Example: Left 100,
      ' pressed at X 300, cursor now at 320 gives Left 120.
      Me.Left = FormLocation.Left - (MouseDwnScreen.X - MousePos.X)
      Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MousePos.Y)
      Exit Sub
    End If

  End Sub
  Private Sub pnlTitleBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
    Cursor = Cursors.Default
    ' Clearing the state stops later MouseMove events from moving the form until the next press.
    MouseMovement = MouseMovements.None
  End Sub
  '================================================================================

  Private Sub bttnCloseApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click
    Me.Close()
  End Sub

End Class
