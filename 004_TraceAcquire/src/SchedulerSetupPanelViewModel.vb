' A settings panel that edits one schedule entry: a database folder, a colour, and separate start
' and stop times, each with its own enable flag and set of weekdays. The constructors load the
' controls, either with defaults or from an existing model. Every listed control change runs
' SetScheduleSetup, which rebuilds the whole ScheduleSetup object from the controls and raises
' ScheduleSetupChanged. Weekdays are stored as a bit mask with Sunday as 1 and each following day
' doubling, up to Saturday as 64.
Imports System.IO

Public Class SchedulerSetupPanelViewModel
    ''' <summary>
    ''' The model the panel writes to. SetScheduleSetup replaces all its fields, and it is a
    ''' separate object from the one passed to the second constructor.
    ''' </summary>
    Public ScheduleSetup As New ScheduleSetupObjectModel

    Public Sub New()


        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Dim rnd As New Random
        ' A new panel gets a random colour, so panels added one after another usually look
        ' different.
        DatabaseColor.BackColor = Color.FromArgb(rnd.Next(256), rnd.Next(256), rnd.Next(256))
        ' The pickers carry only a time, so both use the same fixed base date and only the time of
        ' day matters.
        StartDateTimePicker.Value = DateSerial(2000, 1, 1)
        StopDateTimePicker.Value = DateSerial(2000, 1, 1)
    End Sub
    Public Sub New(setupModel As ScheduleSetupObjectModel)
        InitializeComponent()
        DatabaseTextBox.Text = setupModel.Database
        DatabaseColor.BackColor = setupModel.Color
        StartTimeCheckBox.Checked = setupModel.Active
        ' Only the time of day is copied, so a stored 09:30:45 shows as 09:30:45 on the base date.
        ' Setting these controls can raise their change events, which then rebuild ScheduleSetup.
        StartDateTimePicker.Value = DateSerial(2000, 1, 1) + setupModel.StartTime.TimeOfDay
        ' Each day reads its own bit: a mask of 10 (2 + 8) checks Monday and Wednesday only.
        SundayStart.Checked = ((setupModel.StartSchedule And 1) <> 0)
        MondayStart.Checked = ((setupModel.StartSchedule And 2) <> 0)
        TuesdayStart.Checked = ((setupModel.StartSchedule And 4) <> 0)
        WednesdayStart.Checked = ((setupModel.StartSchedule And 8) <> 0)
        ThursdayStart.Checked = ((setupModel.StartSchedule And 16) <> 0)
        FridayStart.Checked = ((setupModel.StartSchedule And 32) <> 0)
        SaturdayStart.Checked = ((setupModel.StartSchedule And 64) <> 0)
        StopTimeCheckBox.Checked = setupModel.ActiveStop
        StopDateTimePicker.Value = DateSerial(2000, 1, 1) + setupModel.StopTime.TimeOfDay
        SundayStop.Checked = ((setupModel.StopSchedule And 1) <> 0)
        MondayStop.Checked = ((setupModel.StopSchedule And 2) <> 0)
        TuesdayStop.Checked = ((setupModel.StopSchedule And 4) <> 0)
        WednesdayStop.Checked = ((setupModel.StopSchedule And 8) <> 0)
        ThursdayStop.Checked = ((setupModel.StopSchedule And 16) <> 0)
        FridayStop.Checked = ((setupModel.StopSchedule And 32) <> 0)
        SaturdayStop.Checked = ((setupModel.StopSchedule And 64) <> 0)
    End Sub

    Private Sub DatabaseColor_Click(sender As Object, e As EventArgs) Handles DatabaseColor.Click
        DatabaseColorDialog.Color = DatabaseColor.BackColor
        If DatabaseColorDialog.ShowDialog() = DialogResult.OK Then
            DatabaseColor.BackColor = DatabaseColorDialog.Color
        End If
    End Sub

    Private Sub DatabaseSelectionButton_Click(sender As Object, e As EventArgs) Handles DatabaseSelectionButton.Click
        If DatabaseOpenFileDialog.ShowDialog() = DialogResult.OK Then
            ' Only the folder of the chosen file is kept, not the file name.
            DatabaseTextBox.Text = Path.GetDirectoryName(DatabaseOpenFileDialog.FileName)
        End If
    End Sub


    Private Sub RemoveButton_Click(sender As Object, e As EventArgs) Handles RemoveButton.Click
        ' The panel passes itself so the handler knows which panel to remove.
        RaiseEvent RemoveButtonClicked(Me)
    End Sub
    Public Event RemoveButtonClicked(sender As Object)

    Private Sub SetScheduleSetup(sender As Object, e As EventArgs) Handles DatabaseTextBox.TextChanged, StartDateTimePicker.ValueChanged, StopDateTimePicker.ValueChanged, SundayStart.CheckedChanged, MondayStart.CheckedChanged, TuesdayStart.CheckedChanged, WednesdayStart.CheckedChanged, ThursdayStart.CheckedChanged, FridayStart.CheckedChanged, SaturdayStart.CheckedChanged, SundayStop.CheckedChanged, MondayStop.CheckedChanged, TuesdayStop.CheckedChanged, WednesdayStop.CheckedChanged, ThursdayStop.CheckedChanged, FridayStop.CheckedChanged, SaturdayStop.CheckedChanged, StartTimeCheckBox.CheckedChanged, StopTimeCheckBox.CheckedChanged, DatabaseColor.BackColorChanged
        ScheduleSetup.Database = DatabaseTextBox.Text
        ScheduleSetup.Color = DatabaseColor.BackColor
        ScheduleSetup.Active = StartTimeCheckBox.Checked
        ScheduleSetup.StartTime = TimeSerial(StartDateTimePicker.Value.Hour, StartDateTimePicker.Value.Minute, 0)
        ' In Visual Basic, True converts to -1, so -1.0 * True gives 1 and a checked day adds its
        ' bit. Monday plus Wednesday gives 2 + 8 = 10.
        ScheduleSetup.StartSchedule = (-1.0 * SundayStart.Checked) +
                        (-2.0 * MondayStart.Checked) +
                        (-4.0 * TuesdayStart.Checked) +
                        (-8.0 * WednesdayStart.Checked) +
                        (-16.0 * ThursdayStart.Checked) +
                        (-32.0 * FridayStart.Checked) +
                        (-64.0 * SaturdayStart.Checked)
        ScheduleSetup.ActiveStop = StopTimeCheckBox.Checked
        ' Seconds are always dropped, so 18:05:59 is stored as 18:05:00.
        ScheduleSetup.StopTime = TimeSerial(StopDateTimePicker.Value.Hour, StopDateTimePicker.Value.Minute, 0)
        ScheduleSetup.StopSchedule = (-1.0 * SundayStop.Checked) +
                        (-2.0 * MondayStop.Checked) +
                        (-4.0 * TuesdayStop.Checked) +
                        (-8.0 * WednesdayStop.Checked) +
                        (-16.0 * ThursdayStop.Checked) +
                        (-32.0 * FridayStop.Checked) +
                        (-64.0 * SaturdayStop.Checked)

        ' Raised only after every field has been rebuilt, so listeners see the model in a complete
        ' state.
        RaiseEvent ScheduleSetupChanged()
    End Sub
    Public Event ScheduleSetupChanged()
End Class
