' Edits a database schedule in a borderless dialog and stores it as a JSON array in
' DatabaseScheduler.json under AppDataPath. The edit controls work on
' DatabaseSchedulerService.TmpScheduleSetupList, while CurrentScheduleSetupList holds what was
' last read from the file. Apply writes the temporary list to the file, reads it back into the
' current list and the list control, then raises ApplyDatabaseSchedule. Cancel only rereads the
' file, which drops any edits. After each load or edit, the Apply button captions gain an asterisk
' while the two lists differ.
Imports System.IO
Imports Newtonsoft.Json.Linq

Public Class DatabaseSchedulerViewModel

    ' Events
    Public Event TestDatabaseSchedule()
    Public Event ApplyDatabaseSchedule()

    ' Members
    Private ScheduleSettingFile = AppDataPath + "\DatabaseScheduler.json"
    Private HeaderMouseDown As Boolean
    ''' <summary>
    ''' Cursor position inside the header control at mouse-down, used as the drag anchor.
    ''' </summary>
    Private WindowLastLocation As Point

    ' Form Events
    Private Sub DatabaseScheduler_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The toggle is set before the schedule loads, and its CheckedChanged handler writes the
        ' value back to the service.
        LoadDatabaseSchedulerActive()
        LoadScheduleSettings()
    End Sub

    Private Sub DatabaseScheduler_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            ' Centres the form on every show, not just the first, because the hidden instance is
            ' reused.
            CenterToParent()
        End If
    End Sub

    Private Sub DatabaseScheduler_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A user close is cancelled and the form only hidden, so one instance is reused and Load runs
        ' only on first show. Apply & Close and Cancel therefore only hide the form.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ' Header
    Private Sub HeaderLabel_MouseDown(sender As Object, e As MouseEventArgs) Handles HeaderIcon.MouseDown, HeaderLabel.MouseDown, HeaderTableLayoutPanel.MouseDown
        HeaderMouseDown = True
        WindowLastLocation = e.Location
    End Sub

    Private Sub Header_MouseMove(sender As Object, e As MouseEventArgs) Handles HeaderIcon.MouseMove, HeaderTableLayoutPanel.MouseMove, HeaderLabel.MouseMove
        If HeaderMouseDown Then
            ' Moves the form by how far the cursor has moved from the anchor. With the form at X
            ' 100, pressed at 10 and now at 15, the new X is 105. The anchor stays valid because
            ' the header moves along with the form.
            Dim myX As Integer = Me.Location.X - WindowLastLocation.X + e.Location.X
            Dim myY As Integer = Me.Location.Y - WindowLastLocation.Y + e.Location.Y
            Me.Location = New Point(myX, myY)
        End If
    End Sub

    Private Sub HeaderLabel_MouseUp(sender As Object, e As MouseEventArgs) Handles HeaderIcon.MouseUp, HeaderLabel.MouseUp, HeaderTableLayoutPanel.MouseUp
        HeaderMouseDown = False
    End Sub

    Private Sub HeaderHelpButton_Click(sender As Object, e As EventArgs) Handles HeaderHelpButton.Click
        ShowHelp()
    End Sub

    Private Sub HeaderCloseButton_Click(sender As Object, e As EventArgs) Handles HeaderCloseButton.Click
        Me.Close()
    End Sub

    ' Footer Buttons
    Private Sub ApplyButton_Click(sender As Object, e As EventArgs) Handles ApplyButton.Click
        ApplyScheduleSettings()
    End Sub

    Private Sub ApplyAndCloseButton_Click(sender As Object, e As EventArgs) Handles ApplyAndCloseButton.Click
        ApplyScheduleSettings()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        ' Rereads the file so the list control returns to the last applied schedule.
        LoadScheduleSettings()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ' Tool Widgets
    Private Sub SchedulerSetupList_SchedulerSetupListChanged() Handles SchedulerSetupList.SchedulerSetupListChanged
        ' The preview painter draws the edited list, not the applied one.
        TmpSchedulerImagePainter.ScheduleSetupList = DatabaseSchedulerService.TmpScheduleSetupList
        TmpSchedulerImagePainter.Invalidate()
        CheckTmpScheduleSetupListEqualsCurrent()
    End Sub

    Private Sub TestDatabasesButton_Click(sender As Object, e As EventArgs) Handles TestDatabasesButton.Click
        ' OrElse shows the warning only when the edited list differs from the applied one. Since
        ' that box offers only OK, the test is then skipped, so the test runs only for an
        ' unchanged schedule.
        If DatabaseSchedulerService.TmpScheduleSetupListEqualsCurrent() OrElse
           MsgBox("Apply unsaved changes before testing databases.", MsgBoxStyle.Exclamation) <> MsgBoxResult.Ok Then
            If MsgBox($"If you continue, each active database will load in sequence, and each channel will sweep once.{vbCrLf}{vbCrLf}" +
                      $"This verifies the databases are valid and demonstrates the total sweep time for all channels.{vbCrLf}{vbCrLf}" +
                      "Note: If there are overlaps in the schedule for different databases, the database with the most recent start time will take precedent.",
                      MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Ok Then
                ' test database schedule
                RaiseEvent TestDatabaseSchedule()
            End If
        End If
    End Sub

    Private Sub DatabaseSchedulerToggle_CheckedChanged(sender As Object, e As EventArgs) Handles DatabaseSchedulerToggle.CheckedChanged
        DatabaseSchedulerToggle.Image = If(DatabaseSchedulerToggle.Checked, My.Resources.toggle_on_icon, My.Resources.toggle_off_icon)
        ' The flag changes in the service at once, without Apply, and it is not part of the JSON
        ' file written here.
        DatabaseSchedulerService.DatabaseSchedulerActive = DatabaseSchedulerToggle.Checked
    End Sub

    ' Procedures
    Private Sub ApplyScheduleSettings()
        ' Saving before loading makes the current list reflect exactly what was written. The event
        ' comes last so that handlers see the updated list.
        SaveScheduleSettings()
        LoadScheduleSettings()
        RaiseEvent ApplyDatabaseSchedule()
    End Sub

    Private Sub SaveScheduleSettings()
        Dim jsonSchedulerSetupList = New JArray
        For Each scheduleSetup In DatabaseSchedulerService.TmpScheduleSetupList
            jsonSchedulerSetupList.Add(scheduleSetup.ToObject())
        Next
        ' Overwrites the whole file, and an empty list is stored as an empty array.
        File.WriteAllText(ScheduleSettingFile, jsonSchedulerSetupList.ToString())
    End Sub

    Private Sub LoadScheduleSettings()
        If File.Exists(ScheduleSettingFile) Then
            ' The list is cleared before the file is read and parsed, so a read or parse failure
            ' leaves it empty as the exception propagates. When no file exists, the current list
            ' and control are left as they are, yet the captions are still refreshed.
            DatabaseSchedulerService.CurrentScheduleSetupList.Clear()
            For Each child In JArray.Parse(File.ReadAllText(ScheduleSettingFile))
                ' Each array element must be a JSON object, because DirectCast throws on any other
                ' token.
                DatabaseSchedulerService.CurrentScheduleSetupList.Add(New ScheduleSetupObjectModel(DirectCast(child, JObject)))
            Next
            SchedulerSetupList.SetSchedulerSetupList(DatabaseSchedulerService.CurrentScheduleSetupList)
        End If
        CheckTmpScheduleSetupListEqualsCurrent()
    End Sub

    Private Sub LoadDatabaseSchedulerActive()
        DatabaseSchedulerToggle.Checked = DatabaseSchedulerService.DatabaseSchedulerActive
    End Sub

    Private Sub CheckTmpScheduleSetupListEqualsCurrent()
        Dim itemsMatch = DatabaseSchedulerService.TmpScheduleSetupListEqualsCurrent()
        ' Double ampersands show a literal ampersand instead of marking a mnemonic key.
        ApplyButton.Text = If(itemsMatch, "Apply", "Apply*")
        ApplyAndCloseButton.Text = If(itemsMatch, "Apply && Close", "Apply && Close*")
    End Sub

End Class
