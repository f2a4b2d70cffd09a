''' <summary>
''' A dialog that collects a new monitor's name, description, address and coordinates, and reports
''' OK or Cancel through DialogResult. The locate button queries the monitor at the entered address
''' for a GPS position and fills in latitude and longitude. The title-bar panel and label move the
''' form by dragging: MouseDown records the start, MouseMove repositions the form while a drag is
''' active, and MouseUp ends it. The three drag handlers share MouseMovement, FormLocation and
''' MouseDwnScreen.
''' </summary>
Public Class frmNewBS
    ''' <summary>
    ''' Drag state. MouseDown sets it to Moving and MouseUp resets it, so MouseMove ignores the
    ''' pointer unless a drag is in progress.
    ''' </summary>
    Private MouseMovement As modMonitor.MouseMovements = MouseMovements.None
    ''' <summary>
    ''' Bounds captured at MouseDown. Each move is computed from this start position rather than
    ''' from the previous move.
    ''' </summary>
    Private FormLocation As Rectangle = Me.Bounds
    Private MouseDwnScreen As New Point(0, 0)

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the name into the description only when the description is empty, so a typed
    ''' description is never overwritten.
    ''' </summary>
    Private Sub txtBSName_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBSName.LostFocus
        If (txtBSDescription.Text.Length = 0) Then
            txtBSDescription.Text = txtBSName.Text
        End If
    End Sub

    Private Sub bttnLocateMonitor_Click(sender As System.Object, e As System.EventArgs) Handles bttnLocateMonitor.Click
        ' Resets the status label and clears the coordinates first, so a failed query leaves no
        ' stale values.
        lblLocateProgress.BackColor = Color.Transparent
        lblLocateProgress.Text = "Contacting monitor ..."
        txtBSLatitude.Text = ""
        txtBSLongitude.Text = ""
        ' When GetPingValue returns False the reachability check is skipped. Otherwise Ping must
        ' return 0 or more within the 5000 timeout.
        If (GetPingValue() = False) OrElse (Ping(txtBSURL.Text, 5000) > -1) Then
            lblLocateProgress.Text = "Getting location from monitor ..."
            Dim cr As String = SendSCPI("FETCh:GPS?" & vbCrLf, txtBSURL.Text, 5000)
            If (cr.Length > 0) Then
                Dim res As String() = cr.Split(","c)
                If cr.StartsWith("NO FIX") Then
                    lblLocateProgress.BackColor = Color.Tomato
                    lblLocateProgress.Text = "Monitor does not have GPS fix."
                ElseIf (res.Length > 3) Then
                    Dim pLAT, pLON As Double
                    ' Both values must parse with cinv before either box is filled. If one fails,
                    ' both boxes stay empty.
                    If Double.TryParse(res(2), Globalization.NumberStyles.Any, cinv, pLAT) = True AndAlso Double.TryParse(res(3), Globalization.NumberStyles.Any, cinv, pLON) = True Then
                        lblLocateProgress.Text = ""
                        ' F6 keeps six decimals; for example, 45.5 becomes "45.500000".
                        txtBSLatitude.Text = pLAT.ToString("F6")
                        txtBSLongitude.Text = pLON.ToString("F6")
                    End If
                Else
                    lblLocateProgress.BackColor = Color.Yellow
                    lblLocateProgress.Text = "Could not parse the response."
                End If
            End If
        Else
            lblLocateProgress.BackColor = Color.Tomato
            lblLocateProgress.Text = "Could not contact monitor."
        End If
    End Sub

    Private Sub frmNewBS_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        lblInstructions.Text = "After a new monitor is added to the system, you will need to setup the sweep parameters for each channel.  "
        lblInstructions.Text &= "The easiest way to do this is to use Copy and Paste to duplicate another monitor's configuration." & vbCrLf & vbCrLf
        lblInstructions.Text &= "Because the monitor's channels will not initially be configured, the channels will not be active, meaning no sweep traces will be collected.  "
        lblInstructions.Text &= "After configuring the sweep parameters, you can make all channels active on the new monitor by right-clicking on the new monitor name and selecting the 'Enable Sweep on All Channels' sub-menu."
    End Sub

    Private Sub pnlTitleBar_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y
        MouseMovement = MouseMovements.Moving
    End Sub

    Private Sub pnlTitleBar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        Dim FormPoint As New Point(Cursor.Position.X, Cursor.Position.Y)
        If (MouseMovement = MouseMovements.Moving) Then
            ' A maximized window is restored first so the Left and Top changes below take effect
            ' on a normal window.
            If (Me.WindowState = FormWindowState.Maximized) Then
                Me.WindowState = FormWindowState.Normal
            End If
            ' The offset is the cursor's travel since MouseDown. For example, with Left at 100, a
            ' press at X 500 and the cursor now at 530, Left = 100 - (500 - 530) = 130.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - FormPoint.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - FormPoint.Y)
        End If
    End Sub

    Private Sub pnlTitleBar_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        Me.Cursor = Cursors.Default
        MouseMovement = MouseMovements.None
    End Sub

    Private Sub bttnCloseApplication_Click(sender As System.Object, e As System.EventArgs) Handles bttnCloseApplication.Click
        Me.Close()
    End Sub

    Private Sub Panel_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' Runs on every paint of Panel1, so the outline is redrawn whenever the panel repaints.
        OutlinePanel(e.Graphics, Panel1, 0, 0, 0, 0)
    End Sub
End Class
