' Edits the global email, SMTP, notification-limit, external-program and alarm-sound settings
' through a borderless dialog. Each time the form becomes visible, it copies the globals into the
' controls. Closing with OK copies the controls back to the globals, and any other close discards
' the edits. The test button sends a message through SendMail after briefly swapping in the typed
' host, sender and authentication values. The title-bar panel and label drag the window through
' three mouse handlers that share the fields below.
Imports System.IO
Imports System.Text.RegularExpressions

Public Class frmEmailConfig

    ''' <summary>
    ''' Drag state is set by MouseDown, read by MouseMove and cleared by MouseUp; FormLocation and
    ''' MouseDwnScreen are both overwritten on each MouseDown before they are used.
    ''' </summary>
    Dim MouseMovement As Boolean = False
    Dim FormLocation As Rectangle = Me.Bounds
    Dim MouseDwnScreen As New Point(0, 0)

    ''' <summary>
    ''' VisibleChanged also fires when the form hides, so only the visible branch reloads the
    ''' controls and discards any edits left from a cancelled session.
    ''' </summary>
    Private Sub frmEmailConfig_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            'Load configuration parameters. Initialize to current application setting.
            txtMailClient.Text = VisionSMTPClient
            txtPortNumber.Text = VisionSMTPPort
            txtUserName.Text = VisionSMTPUser
            txtPassword.Text = VisionSMTPPassword
            chkUseAuthentication.Checked = VisionSMTPAuthenticate
            txtUserName.Enabled = VisionSMTPAuthenticate
            txtPassword.Enabled = VisionSMTPAuthenticate
            txtEmailAddress.Text = EmailFromAddress
            radioDetailReport.Checked = EmailDetailReport
            ' The stored send rate is used directly as the combo index, so the order of the combo
            ' items must match the values the rest of the program reads.
            comboEmailMaxRate.SelectedIndex = EmailSendRate
            ' The threshold is stored as a fraction and shown as a percent: 0.25 shows 25, and any
            ' stored value above 1 is capped at 100.
            updnPercentThreshold.Value = Math.Min(100 * FailPercentThreshold, 100)
            chkLimitNotifications.Checked = boolFailThreshold
            chkExecuteExternal.Checked = ExecuteOnViolation
            LblExternalAppPath.Text = ExecuteAppPath
            chkPlayAlarmSound.Checked = boolPlayAlarm
            ' Tag keeps the full path that is written back on OK, while Text shows only the file
            ' name.
            lblSoundFile.Tag = strAlarmFile

            ' If the stored path names no existing file, the label reads "(Default)" but Tag still
            ' holds the stored string, which is saved unchanged on OK.
            If File.Exists(strAlarmFile) Then
                lblSoundFile.Text = System.IO.Path.GetFileNameWithoutExtension(strAlarmFile)
            Else
                lblSoundFile.Text = "(Default)"
            End If

            'Display form on top of parent window.
            Me.DialogResult = DialogResult.None
            Me.CenterToParent()
        End If
    End Sub

    Private Sub frmEmailConfig_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' FormClosing runs for OK, Cancel, the close button and other close reasons, and only an
        ' OK result writes the controls back.
        If Me.DialogResult = DialogResult.OK Then
            VisionSMTPClient = txtMailClient.Text.Trim
            ' Non-numeric port text keeps the previous port.
            Dim port As Integer
            If Int32.TryParse(txtPortNumber.Text.Trim, port) Then VisionSMTPPort = port
            VisionSMTPUser = txtUserName.Text.Trim
            VisionSMTPPassword = txtPassword.Text.Trim
            VisionSMTPAuthenticate = chkUseAuthentication.Checked
            EmailFromAddress = txtEmailAddress.Text.Trim
            EmailDetailReport = radioDetailReport.Checked
            EmailSendRate = comboEmailMaxRate.SelectedIndex
            ' This reverses the scaling used on load, so 25 in the control is saved as 0.25.
            FailPercentThreshold = Decimal.Divide(updnPercentThreshold.Value, 100)
            boolFailThreshold = chkLimitNotifications.Checked
            ExecuteOnViolation = chkExecuteExternal.Checked
            ' Unlike the sound label, this label's Text holds the full path, so it is saved
            ' directly.
            ExecuteAppPath = LblExternalAppPath.Text
            boolPlayAlarm = chkPlayAlarmSound.Checked
            strAlarmFile = lblSoundFile.Tag
        End If

        ' A user close is cancelled and the form only hides, so one instance is reused and the
        ' fields are reloaded each time it becomes visible.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub bttnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnOK.Click
        ' DialogResult must be set before Close, because FormClosing reads it to decide whether to
        ' save.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub bttnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub bttnCloseApplication_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click
        ' This button behaves exactly like Cancel: it discards edits and hides the form.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub bttnTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnTest.Click
        Dim message As String = "<html><body>This is a test message from Rendalor Vision Acquire.</body></html>"
        ' InputBox returns an empty string when cancelled, so the length check below skips
        ' sending; the last used address is offered as the default.
        Dim address As String = InputBox("Send a test email to:", "Enter Recipient", VisionSMTPTestAddress)

        If address.Length > 0 Then
            ' The address is remembered even if the send then fails.
            VisionSMTPTestAddress = address
            ' The test goes out through the host, sender and authentication as entered; the saved
            ' ones come back after it, so Cancel still discards the entries.
            Dim savedClient As String = VisionSMTPClient, savedFrom As String = EmailFromAddress, savedAuthenticate As Boolean = VisionSMTPAuthenticate
            VisionSMTPClient = txtMailClient.Text.Trim
            EmailFromAddress = txtEmailAddress.Text.Trim
            VisionSMTPAuthenticate = chkUseAuthentication.Checked
            ' Port, user name and password are not swapped, so the test uses their saved values
            ' rather than what is typed.
            SendMail(address, message, "Test", "")
            VisionSMTPClient = savedClient
            EmailFromAddress = savedFrom
            VisionSMTPAuthenticate = savedAuthenticate
        End If
    End Sub

    ''' <summary>
    ''' Cancelling the chooser leaves the current path unchanged; the dialog is disposed either way.
    ''' </summary>
    Private Sub bttnSetExternalApp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnSetExternalApp.Click

        Dim programChooser As New OpenFileDialog

        With programChooser
            .CheckPathExists = True
            .Filter = "Executable files|*.exe;*.bat"
            .FilterIndex = 1
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
        End With

        If programChooser.ShowDialog = Windows.Forms.DialogResult.OK Then
            LblExternalAppPath.Text = programChooser.FileName
        End If
        programChooser.Dispose()

    End Sub

    Private Sub bttnOpenSoundFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnOpenSoundFile.Click
        ' Choosing a file updates only the label; the global is written on OK.
        Dim SoundPlayerForm As New OpenFileDialog

        With SoundPlayerForm
            .CheckPathExists = True
            .Filter = "Sound files|*.wma;*.mp3;*.wav"
            .FilterIndex = 1
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End With

        If SoundPlayerForm.ShowDialog = Windows.Forms.DialogResult.OK Then

            lblSoundFile.Tag = SoundPlayerForm.FileName
            lblSoundFile.Text = System.IO.Path.GetFileNameWithoutExtension(SoundPlayerForm.FileName)    'only show name of file, not file path
        End If
        SoundPlayerForm.Dispose()
    End Sub

    Private Sub chkUseAuthentication_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseAuthentication.CheckedChanged
        ' The global setting is written only when OK is chosen.
        txtUserName.Enabled = chkUseAuthentication.Checked
        txtPassword.Enabled = chkUseAuthentication.Checked
    End Sub

    Private Sub chkLimitNotifications_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLimitNotifications.CheckedChanged
        ' The percent box and its caption are enabled only while limiting is checked.
        updnPercentThreshold.Enabled = chkLimitNotifications.Checked
        Label5.Enabled = chkLimitNotifications.Checked
    End Sub

    Private Sub Panel1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

        'draw outline on outside of View
        OutlinePanel(e.Graphics, Panel1, 2, 2, 2, 2)

    End Sub


    Private Sub pnlTitleBar_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        FormLocation = Me.Bounds

        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y

        MouseMovement = True
    End Sub

    Private Sub pnlTitleBar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        ' Worked example: with the form at Left 100 and the button pressed at screen X 300, moving
        ' to X 350 gives Left = 100 - (300 - 350) = 150. Screen coordinates are used so the offset
        ' stays correct while the form moves under the cursor.
        Dim MouseMvLocation As New Point(Cursor.Position.X, Cursor.Position.Y)

        If MouseMovement = True Then
            ' A maximized form is restored first so that the new position can take effect.
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            End If

            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MouseMvLocation.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MouseMvLocation.Y)

        End If

    End Sub

    Private Sub pnlTitleBar_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        Me.Cursor = Cursors.Default
        ' Clearing the flag stops plain mouse moves over the title bar from dragging the form
        ' after the button is released.
        MouseMovement = False
    End Sub

    Private Sub txtMailClient_TextChanged(sender As Object, e As System.EventArgs) Handles txtMailClient.TextChanged

        ' The global setting is written only when OK is chosen.
        LabelHostnameRequired.Visible = (txtMailClient.Text.Trim.Length = 0)

    End Sub

    Private Sub txtEmailAddress_TextChanged(sender As Object, e As System.EventArgs) Handles txtEmailAddress.TextChanged

        ' The global setting is written only when OK is chosen.
        LabelInvalidEmail.Visible = Not Regex.IsMatch(txtEmailAddress.Text.Trim, "^[^@\s]+@[^@\s]+\.[^@\s]+$")

    End Sub

End Class
