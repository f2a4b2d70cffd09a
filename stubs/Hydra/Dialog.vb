' Stand-in for Hydra.Controls.Dialog (a message dialog from a library not to be had here).
' A small modeless form with a message, an icon and buttons: Yes/No for a question, OK otherwise.
' A button sets DialogResult and hides the form, so VisibleChanged tells the caller it was
' answered; closing the window answers Cancel (No for a question). The form can be shown again.

Public Class Dialog
    Inherits Form

    Private ReadOnly _icon As MessageBoxIcon

    Public Sub New(text As String, icon As MessageBoxIcon, caption As String)
        _icon = icon
        Me.Text = caption
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        TopMost = True
        Padding = New Padding(12)

        Dim picture As New PictureBox With {.Size = New Size(32, 32), .Location = New Point(12, 12), .SizeMode = PictureBoxSizeMode.CenterImage}
        Dim sysIcon = IconFor(icon)
        If sysIcon IsNot Nothing Then picture.Image = sysIcon.ToBitmap()

        Dim message As New Label With {.Text = text, .AutoSize = True, .MaximumSize = New Size(380, 0), .Location = New Point(56, 14)}
        Controls.Add(picture)
        Controls.Add(message)

        Dim buttons As New FlowLayoutPanel With {.FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Bottom, .Height = 40, .Padding = New Padding(0, 4, 4, 4)}
        If icon = MessageBoxIcon.Question Then
            Dim no = AddButton(buttons, "No", DialogResult.No)
            AddButton(buttons, "Yes", DialogResult.Yes)
            CancelButton = no
        Else
            Dim ok = AddButton(buttons, "OK", DialogResult.OK)
            AcceptButton = ok
            CancelButton = ok
        End If
        Controls.Add(buttons)

        Dim textSize = message.GetPreferredSize(New Size(380, 0))
        ClientSize = New Size(Math.Max(56 + textSize.Width + 16, 260), Math.Max(textSize.Height, 32) + 28 + buttons.Height)
    End Sub

    Private Function AddButton(panel As FlowLayoutPanel, caption As String, result As DialogResult) As Button
        Dim b As New Button With {.Text = caption, .Width = 80}
        AddHandler b.Click, Sub()
                                Answer(result)
                            End Sub
        panel.Controls.Add(b)
        Return b
    End Function

    Private Shared Function IconFor(icon As MessageBoxIcon) As Icon
        Select Case icon
            Case MessageBoxIcon.Question : Return SystemIcons.Question
            Case MessageBoxIcon.Error : Return SystemIcons.Error
            Case MessageBoxIcon.Warning : Return SystemIcons.Warning
            Case MessageBoxIcon.Information : Return SystemIcons.Information
            Case Else : Return Nothing
        End Select
    End Function

    Private Sub Answer(result As DialogResult)
        DialogResult = result
        Hide()
    End Sub

    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        ' A new showing starts unanswered.
        If Visible Then DialogResult = DialogResult.None
        MyBase.OnVisibleChanged(e)
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' Closing the window hides it instead, so the same dialog can be shown again.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Answer(If(_icon = MessageBoxIcon.Question, DialogResult.No, DialogResult.Cancel))
        End If
        MyBase.OnFormClosing(e)
    End Sub
End Class
