' A borderless dialog lets the user choose the scope a change applies to, from the current channel
' or base station up to every channel or base station. The caller sets the Basestation, Channel
' and Group names, and each setter rebuilds the radio button captions from their Tag templates and
' enables only the options whose names are known. ApplyMode and the six CheckedChanged handlers
' keep the mode field and the checked button in step. Pressing on the title bar panel or its label
' starts a drag that moves the window with the cursor.
Imports System.Drawing.Drawing2D

Public Class frmApplyTo

    Public Enum ApplyTo
        CurrentChannel = 0
        CurrentBaseStation = 1
        CurrentGroupChannel = 2
        CurrentGroupBaseStations = 3
        AllChannel = 4
        AllBaseStations = 5
    End Enum

    ''' <summary>
    ''' Holds the chosen scope. Both the ApplyMode setter and the radio handlers write it, so it
    ''' reflects whichever button was checked last.
    ''' </summary>
    Private mode As ApplyTo
    ''' <summary>
    ''' The names start empty so InsertStrings can read Length at once, and an empty name disables
    ''' the options that depend on it.
    ''' </summary>
    Dim strBasestation As String = ""
    Dim strGroup As String = ""
    Dim strChannel As String = ""
    Dim MouseMovement As modMonitor.MouseMovements = MouseMovements.None
    ''' <summary>
    ''' Captured again at each title bar mouse-down, so the drag always offsets from where the form
    ''' was when the press began.
    ''' </summary>
    Private FormLocation As Rectangle = Me.Bounds
    Private MouseDwnWindow As New Point(0, 0)
    Private MouseDwnScreen As New Point(0, 0)


    ''' <summary>
    ''' Each setter reruns InsertStrings, so the order in which the three names are set does not
    ''' change the final captions.
    ''' </summary>
    WriteOnly Property Basestation() As String
        Set(ByVal value As String)
            strBasestation = value
            InsertStrings()
        End Set
    End Property

    WriteOnly Property Channel() As String
        Set(ByVal value As String)
            strChannel = value
            InsertStrings()
        End Set
    End Property

    WriteOnly Property Group() As String
        Set(ByVal value As String)
            strGroup = value
            InsertStrings()
        End Set
    End Property


    Public Property ApplyMode() As ApplyTo
        Get
            Return mode
        End Get
        Set(ByVal value As ApplyTo)
            mode = value
            ' Exactly one comparison is true. Setting Checked raises that button's CheckedChanged
            ' handler, which writes the same mode back.
            RadioButton1.Checked = (mode = ApplyTo.CurrentChannel)
            RadioButton2.Checked = (mode = ApplyTo.CurrentBaseStation)
            RadioButton3.Checked = (mode = ApplyTo.CurrentGroupChannel)
            RadioButton4.Checked = (mode = ApplyTo.CurrentGroupBaseStations)
            RadioButton5.Checked = (mode = ApplyTo.AllChannel)
            RadioButton6.Checked = (mode = ApplyTo.AllBaseStations)
        End Set
    End Property


    Private Sub InsertStrings()
        ' The text is always rebuilt from Tag, never from the current Text, so a later call finds
        ' the placeholders again. For example, Tag "Group %G%" gives "Group North", and a later
        ' call with "South" gives "Group South". Each Tag must be set.
        RadioButton1.Text = RadioButton1.Tag.ToString.Replace("%G%", strGroup)
        RadioButton2.Text = RadioButton2.Tag.ToString.Replace("%G%", strGroup)
        RadioButton3.Text = RadioButton3.Tag.ToString.Replace("%G%", strGroup)
        RadioButton4.Text = RadioButton4.Tag.ToString.Replace("%G%", strGroup)
        RadioButton5.Text = RadioButton5.Tag.ToString.Replace("%G%", strGroup)
        RadioButton6.Text = RadioButton6.Tag.ToString.Replace("%G%", strGroup)
        ' Base station and channel placeholders are replaced in the text already produced by the
        ' group pass.
        RadioButton1.Text = RadioButton1.Text.Replace("%BS%", strBasestation)
        RadioButton2.Text = RadioButton2.Text.Replace("%BS%", strBasestation)
        RadioButton3.Text = RadioButton3.Text.Replace("%BS%", strBasestation)
        RadioButton4.Text = RadioButton4.Text.Replace("%BS%", strBasestation)
        RadioButton5.Text = RadioButton5.Text.Replace("%BS%", strBasestation)
        RadioButton6.Text = RadioButton6.Text.Replace("%BS%", strBasestation)
        RadioButton1.Text = RadioButton1.Text.Replace("%N%", strChannel)
        RadioButton2.Text = RadioButton2.Text.Replace("%N%", strChannel)
        RadioButton3.Text = RadioButton3.Text.Replace("%N%", strChannel)
        RadioButton4.Text = RadioButton4.Text.Replace("%N%", strChannel)
        RadioButton5.Text = RadioButton5.Text.Replace("%N%", strChannel)
        RadioButton6.Text = RadioButton6.Text.Replace("%N%", strChannel)

        ' Channel-level scopes need a channel name plus the base station or group name. Setting
        ' every name to empty leaves only the all-base-stations option enabled.
        RadioButton1.Enabled = (strBasestation.Length > 0 AndAlso strChannel.Length > 0)
        RadioButton2.Enabled = (strBasestation.Length > 0)
        RadioButton3.Enabled = (strGroup.Length > 0 AndAlso strChannel.Length > 0)
        RadioButton4.Enabled = (strGroup.Length > 0)
        RadioButton5.Enabled = (strChannel.Length > 0)
        RadioButton6.Enabled = (True)
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' Only the button becoming checked updates mode. The event from the button being unchecked
        ' is ignored, so it cannot overwrite the new value.
        If RadioButton1.Checked Then
            mode = ApplyTo.CurrentChannel
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            mode = ApplyTo.CurrentBaseStation
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            mode = ApplyTo.CurrentGroupChannel
        End If
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked Then
            mode = ApplyTo.CurrentGroupBaseStations
        End If
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        If RadioButton5.Checked Then
            mode = ApplyTo.AllChannel
        End If
    End Sub

    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        If RadioButton6.Checked Then
            mode = ApplyTo.AllBaseStations
        End If
    End Sub

    Private Sub pnlTitleBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        FormLocation = Me.Bounds
        ' Screen coordinates are used because the form moves under the cursor, which would make
        ' form-relative mouse positions drift.
        MouseDwnScreen.X = System.Windows.Forms.Cursor.Position.X
        MouseDwnScreen.Y = System.Windows.Forms.Cursor.Position.Y
        MouseMovement = MouseMovements.Moving
    End Sub
    Private Sub pnlTitleBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        Dim MousPosPnt As New System.Drawing.Point(System.Windows.Forms.Cursor.Position.X, System.Windows.Forms.Cursor.Position.Y)
        If MouseMovement = MouseMovements.Moving Then
            ' A maximized form is restored before it moves. For example, Left 100 with the press
            ' at screen X 300 and the cursor now at 340 gives 100 - (300 - 340) = 140.
            If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MousPosPnt.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MousPosPnt.Y)
        End If
    End Sub
    Private Sub pnlTitleBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        ' Ends the drag, so mouse moves without a press no longer move the form.
        Me.Cursor = Cursors.Default
        MouseMovement = MouseMovements.None
    End Sub
    Private Sub bttnCloseApplication_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bttnCloseApplication.Click
        Me.Close()
    End Sub

    Private Sub Panel1_Paint_1(sender As Object, e As PaintEventArgs) Handles Panel1.Paint
        ' Called on every repaint of Panel1, so the outline is redrawn after the panel is
        ' invalidated.
        OutlinePanel(e.Graphics, Panel1, 2, 2, 2, 2)
    End Sub
End Class
