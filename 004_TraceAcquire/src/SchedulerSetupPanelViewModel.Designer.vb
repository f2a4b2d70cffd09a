<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SchedulerSetupPanelViewModel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DatabaseSetupTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.DatabaseTextBox = New System.Windows.Forms.TextBox()
        Me.SundayStart = New System.Windows.Forms.CheckBox()
        Me.SundayStop = New System.Windows.Forms.CheckBox()
        Me.MondayStart = New System.Windows.Forms.CheckBox()
        Me.MondayStop = New System.Windows.Forms.CheckBox()
        Me.TuesdayStart = New System.Windows.Forms.CheckBox()
        Me.TuesdayStop = New System.Windows.Forms.CheckBox()
        Me.WednesdayStart = New System.Windows.Forms.CheckBox()
        Me.WednesdayStop = New System.Windows.Forms.CheckBox()
        Me.ThursdayStart = New System.Windows.Forms.CheckBox()
        Me.ThursdayStop = New System.Windows.Forms.CheckBox()
        Me.FridayStart = New System.Windows.Forms.CheckBox()
        Me.FridayStop = New System.Windows.Forms.CheckBox()
        Me.SaturdayStart = New System.Windows.Forms.CheckBox()
        Me.SaturdayStop = New System.Windows.Forms.CheckBox()
        Me.StartTimeCheckBox = New System.Windows.Forms.CheckBox()
        Me.StopTimeCheckBox = New System.Windows.Forms.CheckBox()
        Me.DatabaseColor = New System.Windows.Forms.PictureBox()
        Me.DatabaseSelectionButton = New System.Windows.Forms.Button()
        Me.StartDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.StopDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.RemoveButton = New System.Windows.Forms.Button()
        Me.DatabaseOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.DatabaseColorDialog = New System.Windows.Forms.ColorDialog()
        Me.DatabaseSetupTableLayoutPanel.SuspendLayout()
        CType(Me.DatabaseColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DatabaseSetupTableLayoutPanel
        '
        Me.DatabaseSetupTableLayoutPanel.AutoSize = True
        Me.DatabaseSetupTableLayoutPanel.ColumnCount = 11
        Me.DatabaseSetupTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 14.0!))
        Me.DatabaseSetupTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 83.0!))
        Me.DatabaseSetupTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.DatabaseSetupTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.DatabaseSetupTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.DatabaseSetupTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.DatabaseSetupTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.DatabaseSetupTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.DatabaseSetupTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.DatabaseSetupTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.DatabaseSetupTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.DatabaseTextBox, 1, 0)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.SundayStart, 3, 1)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.SundayStop, 3, 2)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.MondayStart, 4, 1)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.MondayStop, 4, 2)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.TuesdayStart, 5, 1)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.TuesdayStop, 5, 2)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.WednesdayStart, 6, 1)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.WednesdayStop, 6, 2)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.ThursdayStart, 7, 1)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.ThursdayStop, 7, 2)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.FridayStart, 8, 1)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.FridayStop, 8, 2)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.SaturdayStart, 9, 1)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.SaturdayStop, 9, 2)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.StartTimeCheckBox, 1, 1)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.StopTimeCheckBox, 1, 2)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.DatabaseColor, 0, 1)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.DatabaseSelectionButton, 0, 0)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.StartDateTimePicker, 2, 1)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.StopDateTimePicker, 2, 2)
        Me.DatabaseSetupTableLayoutPanel.Controls.Add(Me.RemoveButton, 10, 0)
        Me.DatabaseSetupTableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.DatabaseSetupTableLayoutPanel.Name = "DatabaseSetupTableLayoutPanel"
        Me.DatabaseSetupTableLayoutPanel.RowCount = 3
        Me.DatabaseSetupTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.DatabaseSetupTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.DatabaseSetupTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.DatabaseSetupTableLayoutPanel.Size = New System.Drawing.Size(509, 81)
        Me.DatabaseSetupTableLayoutPanel.TabIndex = 0
        '
        'DatabaseTextBox
        '
        Me.DatabaseSetupTableLayoutPanel.SetColumnSpan(Me.DatabaseTextBox, 8)
        Me.DatabaseTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DatabaseTextBox.Location = New System.Drawing.Point(100, 3)
        Me.DatabaseTextBox.Name = "DatabaseTextBox"
        Me.DatabaseTextBox.ReadOnly = True
        Me.DatabaseTextBox.Size = New System.Drawing.Size(376, 20)
        Me.DatabaseTextBox.TabIndex = 20
        '
        'SundayStart
        '
        Me.SundayStart.Appearance = System.Windows.Forms.Appearance.Button
        Me.SundayStart.Location = New System.Drawing.Point(160, 32)
        Me.SundayStart.Name = "SundayStart"
        Me.SundayStart.Size = New System.Drawing.Size(40, 20)
        Me.SundayStart.TabIndex = 0
        Me.SundayStart.Text = "Sun."
        Me.SundayStart.UseVisualStyleBackColor = True
        '
        'SundayStop
        '
        Me.SundayStop.Appearance = System.Windows.Forms.Appearance.Button
        Me.SundayStop.Location = New System.Drawing.Point(160, 58)
        Me.SundayStop.Name = "SundayStop"
        Me.SundayStop.Size = New System.Drawing.Size(40, 20)
        Me.SundayStop.TabIndex = 1
        Me.SundayStop.Text = "Sun."
        Me.SundayStop.UseVisualStyleBackColor = True
        '
        'MondayStart
        '
        Me.MondayStart.Appearance = System.Windows.Forms.Appearance.Button
        Me.MondayStart.Location = New System.Drawing.Point(206, 32)
        Me.MondayStart.Name = "MondayStart"
        Me.MondayStart.Size = New System.Drawing.Size(40, 20)
        Me.MondayStart.TabIndex = 2
        Me.MondayStart.Text = "Mon."
        Me.MondayStart.UseVisualStyleBackColor = True
        '
        'MondayStop
        '
        Me.MondayStop.Appearance = System.Windows.Forms.Appearance.Button
        Me.MondayStop.Location = New System.Drawing.Point(206, 58)
        Me.MondayStop.Name = "MondayStop"
        Me.MondayStop.Size = New System.Drawing.Size(40, 20)
        Me.MondayStop.TabIndex = 3
        Me.MondayStop.Text = "Mon."
        Me.MondayStop.UseVisualStyleBackColor = True
        '
        'TuesdayStart
        '
        Me.TuesdayStart.Appearance = System.Windows.Forms.Appearance.Button
        Me.TuesdayStart.Location = New System.Drawing.Point(252, 32)
        Me.TuesdayStart.Name = "TuesdayStart"
        Me.TuesdayStart.Size = New System.Drawing.Size(40, 20)
        Me.TuesdayStart.TabIndex = 4
        Me.TuesdayStart.Text = "Tue."
        Me.TuesdayStart.UseVisualStyleBackColor = True
        '
        'TuesdayStop
        '
        Me.TuesdayStop.Appearance = System.Windows.Forms.Appearance.Button
        Me.TuesdayStop.Location = New System.Drawing.Point(252, 58)
        Me.TuesdayStop.Name = "TuesdayStop"
        Me.TuesdayStop.Size = New System.Drawing.Size(40, 20)
        Me.TuesdayStop.TabIndex = 5
        Me.TuesdayStop.Text = "Tue."
        Me.TuesdayStop.UseVisualStyleBackColor = True
        '
        'WednesdayStart
        '
        Me.WednesdayStart.Appearance = System.Windows.Forms.Appearance.Button
        Me.WednesdayStart.Location = New System.Drawing.Point(298, 32)
        Me.WednesdayStart.Name = "WednesdayStart"
        Me.WednesdayStart.Size = New System.Drawing.Size(40, 20)
        Me.WednesdayStart.TabIndex = 6
        Me.WednesdayStart.Text = "Wed."
        Me.WednesdayStart.UseVisualStyleBackColor = True
        '
        'WednesdayStop
        '
        Me.WednesdayStop.Appearance = System.Windows.Forms.Appearance.Button
        Me.WednesdayStop.Location = New System.Drawing.Point(298, 58)
        Me.WednesdayStop.Name = "WednesdayStop"
        Me.WednesdayStop.Size = New System.Drawing.Size(40, 20)
        Me.WednesdayStop.TabIndex = 7
        Me.WednesdayStop.Text = "Wed."
        Me.WednesdayStop.UseVisualStyleBackColor = True
        '
        'ThursdayStart
        '
        Me.ThursdayStart.Appearance = System.Windows.Forms.Appearance.Button
        Me.ThursdayStart.Location = New System.Drawing.Point(344, 32)
        Me.ThursdayStart.Name = "ThursdayStart"
        Me.ThursdayStart.Size = New System.Drawing.Size(40, 20)
        Me.ThursdayStart.TabIndex = 8
        Me.ThursdayStart.Text = "Thu."
        Me.ThursdayStart.UseVisualStyleBackColor = True
        '
        'ThursdayStop
        '
        Me.ThursdayStop.Appearance = System.Windows.Forms.Appearance.Button
        Me.ThursdayStop.Location = New System.Drawing.Point(344, 58)
        Me.ThursdayStop.Name = "ThursdayStop"
        Me.ThursdayStop.Size = New System.Drawing.Size(40, 20)
        Me.ThursdayStop.TabIndex = 9
        Me.ThursdayStop.Text = "Thu."
        Me.ThursdayStop.UseVisualStyleBackColor = True
        '
        'FridayStart
        '
        Me.FridayStart.Appearance = System.Windows.Forms.Appearance.Button
        Me.FridayStart.Location = New System.Drawing.Point(390, 32)
        Me.FridayStart.Name = "FridayStart"
        Me.FridayStart.Size = New System.Drawing.Size(40, 20)
        Me.FridayStart.TabIndex = 10
        Me.FridayStart.Text = "Fri."
        Me.FridayStart.UseVisualStyleBackColor = True
        '
        'FridayStop
        '
        Me.FridayStop.Appearance = System.Windows.Forms.Appearance.Button
        Me.FridayStop.Location = New System.Drawing.Point(390, 58)
        Me.FridayStop.Name = "FridayStop"
        Me.FridayStop.Size = New System.Drawing.Size(40, 20)
        Me.FridayStop.TabIndex = 11
        Me.FridayStop.Text = "Fri."
        Me.FridayStop.UseVisualStyleBackColor = True
        '
        'SaturdayStart
        '
        Me.SaturdayStart.Appearance = System.Windows.Forms.Appearance.Button
        Me.SaturdayStart.Location = New System.Drawing.Point(436, 32)
        Me.SaturdayStart.Name = "SaturdayStart"
        Me.SaturdayStart.Size = New System.Drawing.Size(40, 20)
        Me.SaturdayStart.TabIndex = 12
        Me.SaturdayStart.Text = "Sat."
        Me.SaturdayStart.UseVisualStyleBackColor = True
        '
        'SaturdayStop
        '
        Me.SaturdayStop.Appearance = System.Windows.Forms.Appearance.Button
        Me.SaturdayStop.Location = New System.Drawing.Point(436, 58)
        Me.SaturdayStop.Name = "SaturdayStop"
        Me.SaturdayStop.Size = New System.Drawing.Size(40, 20)
        Me.SaturdayStop.TabIndex = 13
        Me.SaturdayStop.Text = "Sat."
        Me.SaturdayStop.UseVisualStyleBackColor = True
        '
        'StartTimeCheckBox
        '
        Me.StartTimeCheckBox.Location = New System.Drawing.Point(17, 32)
        Me.StartTimeCheckBox.Name = "StartTimeCheckBox"
        Me.StartTimeCheckBox.Size = New System.Drawing.Size(77, 20)
        Me.StartTimeCheckBox.TabIndex = 14
        Me.StartTimeCheckBox.Text = "Start Time:"
        Me.StartTimeCheckBox.UseVisualStyleBackColor = True
        '
        'StopTimeCheckBox
        '
        Me.StopTimeCheckBox.Location = New System.Drawing.Point(17, 58)
        Me.StopTimeCheckBox.Name = "StopTimeCheckBox"
        Me.StopTimeCheckBox.Size = New System.Drawing.Size(77, 20)
        Me.StopTimeCheckBox.TabIndex = 15
        Me.StopTimeCheckBox.Text = "StopTime:"
        Me.StopTimeCheckBox.UseVisualStyleBackColor = True
        '
        'DatabaseColor
        '
        Me.DatabaseColor.BackColor = System.Drawing.Color.IndianRed
        Me.DatabaseColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DatabaseColor.Location = New System.Drawing.Point(3, 32)
        Me.DatabaseColor.Name = "DatabaseColor"
        Me.DatabaseSetupTableLayoutPanel.SetRowSpan(Me.DatabaseColor, 2)
        Me.DatabaseColor.Size = New System.Drawing.Size(8, 46)
        Me.DatabaseColor.TabIndex = 18
        Me.DatabaseColor.TabStop = False
        '
        'DatabaseSelectionButton
        '
        Me.DatabaseSetupTableLayoutPanel.SetColumnSpan(Me.DatabaseSelectionButton, 2)
        Me.DatabaseSelectionButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DatabaseSelectionButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.DatabaseSelectionButton.Location = New System.Drawing.Point(3, 3)
        Me.DatabaseSelectionButton.Name = "DatabaseSelectionButton"
        Me.DatabaseSelectionButton.Size = New System.Drawing.Size(91, 23)
        Me.DatabaseSelectionButton.TabIndex = 21
        Me.DatabaseSelectionButton.Text = "Database:"
        Me.DatabaseSelectionButton.UseVisualStyleBackColor = True
        '
        'StartDateTimePicker
        '
        Me.StartDateTimePicker.CustomFormat = "HH:mm"
        Me.StartDateTimePicker.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StartDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.StartDateTimePicker.Location = New System.Drawing.Point(100, 32)
        Me.StartDateTimePicker.Name = "StartDateTimePicker"
        Me.StartDateTimePicker.ShowUpDown = True
        Me.StartDateTimePicker.Size = New System.Drawing.Size(54, 20)
        Me.StartDateTimePicker.TabIndex = 22
        '
        'StopDateTimePicker
        '
        Me.StopDateTimePicker.CustomFormat = "HH:mm"
        Me.StopDateTimePicker.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StopDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.StopDateTimePicker.Location = New System.Drawing.Point(100, 58)
        Me.StopDateTimePicker.Name = "StopDateTimePicker"
        Me.StopDateTimePicker.ShowUpDown = True
        Me.StopDateTimePicker.Size = New System.Drawing.Size(54, 20)
        Me.StopDateTimePicker.TabIndex = 23
        '
        'RemoveButton
        '
        Me.RemoveButton.BackgroundImage = My.Resources.Resources.clear_icon
        Me.RemoveButton.FlatAppearance.BorderSize = 0
        Me.RemoveButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RemoveButton.Location = New System.Drawing.Point(482, 2)
        Me.RemoveButton.Margin = New System.Windows.Forms.Padding(3, 2, 0, 0)
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Size = New System.Drawing.Size(23, 23)
        Me.RemoveButton.TabIndex = 24
        Me.RemoveButton.UseVisualStyleBackColor = True
        '
        'DatabaseOpenFileDialog
        '
        Me.DatabaseOpenFileDialog.Filter = "Vision database files|BaseStationMonitor.db"
        Me.DatabaseOpenFileDialog.Title = "MX280001A - Select a database file"
        '
        'DatabaseColorDialog
        '
        Me.DatabaseColorDialog.FullOpen = True
        '
        'SchedulerSetupPanelViewModel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.DatabaseSetupTableLayoutPanel)
        Me.Name = "SchedulerSetupPanelViewModel"
        Me.Size = New System.Drawing.Size(512, 84)
        Me.DatabaseSetupTableLayoutPanel.ResumeLayout(False)
        Me.DatabaseSetupTableLayoutPanel.PerformLayout()
        CType(Me.DatabaseColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DatabaseSetupTableLayoutPanel As TableLayoutPanel
    Friend WithEvents SundayStart As CheckBox
    Friend WithEvents SundayStop As CheckBox
    Friend WithEvents MondayStart As CheckBox
    Friend WithEvents MondayStop As CheckBox
    Friend WithEvents TuesdayStart As CheckBox
    Friend WithEvents TuesdayStop As CheckBox
    Friend WithEvents WednesdayStart As CheckBox
    Friend WithEvents WednesdayStop As CheckBox
    Friend WithEvents ThursdayStart As CheckBox
    Friend WithEvents ThursdayStop As CheckBox
    Friend WithEvents FridayStart As CheckBox
    Friend WithEvents FridayStop As CheckBox
    Friend WithEvents SaturdayStart As CheckBox
    Friend WithEvents SaturdayStop As CheckBox
    Friend WithEvents StartTimeCheckBox As CheckBox
    Friend WithEvents StopTimeCheckBox As CheckBox
    Friend WithEvents DatabaseColor As PictureBox
    Friend WithEvents DatabaseTextBox As TextBox
    Friend WithEvents DatabaseSelectionButton As Button
    Friend WithEvents StartDateTimePicker As DateTimePicker
    Friend WithEvents StopDateTimePicker As DateTimePicker
    Friend WithEvents DatabaseOpenFileDialog As OpenFileDialog
    Friend WithEvents DatabaseColorDialog As ColorDialog
    Friend WithEvents RemoveButton As Button
End Class
