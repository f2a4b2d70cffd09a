' A borderless form is moved by dragging its title bar panel or label, closed with its own button,
' and has an outline drawn on one panel. Pressing Ctrl+S fills the host, port, count and locate
' fields with preset values. Dragging uses three fields shared by the mouse handlers: MouseDown
' records the form bounds and the cursor position and sets the state to Moving, MouseMove shifts
' the form while that state holds, and MouseUp sets it back to None.
Imports VisionAPI
Imports gIS
Imports gFS
Imports nsModAudit.modAudit

Public Class frmNewRSM

#Region "Variables"
    Private MouseMovement As modMonitor.MouseMovements = modMonitor.MouseMovements.None
    ''' <summary>
    ''' This is only a starting value, because each title bar MouseDown overwrites it before any
    ''' move reads it.
    ''' </summary>
    Private FormLocation As Rectangle = Me.Bounds
    Private MouseDwnScreen As Point = New Point(0, 0)
#End Region

#Region "Event Handlers"

    Private Sub frmNewRSM_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' ------------------------------------------------------------------------------------------------------------------
        ' When "control-s" is pressed, then fill the fields with defaults for a DMS .
        '
        ' -- Arguments -- 
        ' ByVal e As System.Windows.Forms.KeyEventArgs
        '   -- Should be set to the KeyDown event.
        '
        ' -- Results -- 
        ' None.
        ' ------------------------------------------------------------------------------------------------------------------
        If e.Control And e.KeyCode = Keys.S Then
            Me.txtHostName.Text = "127.0.0.1"
            Me.txtSCPIPort.Text = "900[nn]"
            Me.updnBSCount.Value = 9
            Me.chkLocateRSMS.Checked = True
        End If

    End Sub

#Region "Moving the Window"

    Private Sub pnlTitleBar_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown

        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y
        MouseMovement = modMonitor.MouseMovements.Moving

    End Sub

    Private Sub pnlTitleBar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove

        Dim MouseLocation As New Point(Cursor.Position.X, Cursor.Position.Y)
        If MouseMovement = modMonitor.MouseMovements.Moving Then
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            End If
            ' The form shifts by how far the cursor has moved since MouseDown: with Left 100, a
            ' press at X 300 and the cursor now at 350, Left becomes 100 - (300 - 350) = 150.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MouseLocation.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MouseLocation.Y)
        End If

    End Sub

    Private Sub pnlTitleBar_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp

        Me.Cursor = Cursors.Default
        ' Clearing the state stops later MouseMove events from moving the form.
        MouseMovement = modMonitor.MouseMovements.None

    End Sub

#End Region

    Private Sub bttnCloseApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click

        Me.Close()

    End Sub

    Private Sub Panel_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint

        modMonitor.OutlinePanel(e.Graphics, Panel1, 0, 0, 0, 0)

    End Sub

#End Region

End Class
