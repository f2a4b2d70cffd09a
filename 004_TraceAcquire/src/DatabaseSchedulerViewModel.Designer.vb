<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DatabaseSchedulerViewModel
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DatabaseSchedulerViewModel))
        Me.HeaderTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.HeaderIcon = New System.Windows.Forms.PictureBox()
        Me.HeaderButtonFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.HeaderHelpButton = New System.Windows.Forms.Button()
        Me.HeaderCloseButton = New System.Windows.Forms.Button()
        Me.FooterFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.ApplyAndCloseButton = New System.Windows.Forms.Button()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.TestDatabasesButton = New System.Windows.Forms.Button()
        Me.DatabaseSchedulerToggle = New System.Windows.Forms.CheckBox()
        Me.BodyPanel = New System.Windows.Forms.Panel()
        Me.SchedulePanel = New System.Windows.Forms.Panel()
        Me.TmpSchedulerImagePainter = New TraceAcquire.SchedulerImagePainter()
        Me.SchedulerSetupList = New TraceAcquire.SchedulerSetupListViewModel()
        Me.FooterTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.DatabaseSchedulerToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.HeaderTableLayoutPanel.SuspendLayout()
        CType(Me.HeaderIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HeaderButtonFlowLayoutPanel.SuspendLayout()
        Me.FooterFlowLayoutPanel.SuspendLayout()
        Me.BodyPanel.SuspendLayout()
        Me.SchedulePanel.SuspendLayout()
        Me.FooterTableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'HeaderTableLayoutPanel
        '
        Me.HeaderTableLayoutPanel.ColumnCount = 3
        Me.HeaderTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.HeaderTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.HeaderTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.HeaderTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.HeaderTableLayoutPanel.Controls.Add(Me.HeaderLabel, 1, 0)
        Me.HeaderTableLayoutPanel.Controls.Add(Me.HeaderIcon, 0, 0)
        Me.HeaderTableLayoutPanel.Controls.Add(Me.HeaderButtonFlowLayoutPanel, 2, 0)
        Me.HeaderTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderTableLayoutPanel.Location = New System.Drawing.Point(2, 2)
        Me.HeaderTableLayoutPanel.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.HeaderTableLayoutPanel.Name = "HeaderTableLayoutPanel"
        Me.HeaderTableLayoutPanel.RowCount = 1
        Me.HeaderTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.HeaderTableLayoutPanel.Size = New System.Drawing.Size(808, 22)
        Me.HeaderTableLayoutPanel.TabIndex = 5
        '
        'HeaderLabel
        '
        Me.HeaderLabel.AutoSize = True
        Me.HeaderLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.HeaderLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderLabel.ForeColor = System.Drawing.Color.White
        Me.HeaderLabel.Location = New System.Drawing.Point(31, 0)
        Me.HeaderLabel.Name = "HeaderLabel"
        Me.HeaderLabel.Size = New System.Drawing.Size(219, 22)
        Me.HeaderLabel.TabIndex = 2
        Me.HeaderLabel.Text = "MX280001A - Advanced Scheduling"
        Me.HeaderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HeaderIcon
        '
        Me.HeaderIcon.BackgroundImage = My.Resources.Resources.VisionAcquireIcon
        Me.HeaderIcon.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.HeaderIcon.Dock = System.Windows.Forms.DockStyle.Left
        Me.HeaderIcon.Location = New System.Drawing.Point(3, 0)
        Me.HeaderIcon.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.HeaderIcon.Name = "HeaderIcon"
        Me.HeaderIcon.Size = New System.Drawing.Size(22, 22)
        Me.HeaderIcon.TabIndex = 1
        Me.HeaderIcon.TabStop = False
        '
        'HeaderButtonFlowLayoutPanel
        '
        Me.HeaderButtonFlowLayoutPanel.AutoSize = True
        Me.HeaderButtonFlowLayoutPanel.Controls.Add(Me.HeaderHelpButton)
        Me.HeaderButtonFlowLayoutPanel.Controls.Add(Me.HeaderCloseButton)
        Me.HeaderButtonFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.HeaderButtonFlowLayoutPanel.Location = New System.Drawing.Point(761, 0)
        Me.HeaderButtonFlowLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.HeaderButtonFlowLayoutPanel.Name = "HeaderButtonFlowLayoutPanel"
        Me.HeaderButtonFlowLayoutPanel.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.HeaderButtonFlowLayoutPanel.Size = New System.Drawing.Size(47, 22)
        Me.HeaderButtonFlowLayoutPanel.TabIndex = 3
        '
        'HeaderHelpButton
        '
        Me.HeaderHelpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HeaderHelpButton.FlatAppearance.BorderSize = 0
        Me.HeaderHelpButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.HeaderHelpButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.HeaderHelpButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HeaderHelpButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderHelpButton.ForeColor = System.Drawing.Color.White
        Me.HeaderHelpButton.Location = New System.Drawing.Point(0, 0)
        Me.HeaderHelpButton.Margin = New System.Windows.Forms.Padding(0)
        Me.HeaderHelpButton.Name = "HeaderHelpButton"
        Me.HeaderHelpButton.Size = New System.Drawing.Size(22, 22)
        Me.HeaderHelpButton.TabIndex = 6
        Me.HeaderHelpButton.Text = "?"
        Me.HeaderHelpButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.HeaderHelpButton.UseVisualStyleBackColor = True
        '
        'HeaderCloseButton
        '
        Me.HeaderCloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HeaderCloseButton.FlatAppearance.BorderSize = 0
        Me.HeaderCloseButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.HeaderCloseButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.HeaderCloseButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HeaderCloseButton.Image = CType(resources.GetObject("HeaderCloseButton.Image"), System.Drawing.Image)
        Me.HeaderCloseButton.Location = New System.Drawing.Point(22, 0)
        Me.HeaderCloseButton.Margin = New System.Windows.Forms.Padding(0)
        Me.HeaderCloseButton.Name = "HeaderCloseButton"
        Me.HeaderCloseButton.Size = New System.Drawing.Size(22, 22)
        Me.HeaderCloseButton.TabIndex = 4
        Me.HeaderCloseButton.UseVisualStyleBackColor = True
        '
        'FooterFlowLayoutPanel
        '
        Me.FooterFlowLayoutPanel.BackColor = System.Drawing.SystemColors.Control
        Me.FooterFlowLayoutPanel.Controls.Add(Me.CancelButton)
        Me.FooterFlowLayoutPanel.Controls.Add(Me.ApplyAndCloseButton)
        Me.FooterFlowLayoutPanel.Controls.Add(Me.ApplyButton)
        Me.FooterFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.FooterFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FooterFlowLayoutPanel.Location = New System.Drawing.Point(522, 0)
        Me.FooterFlowLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.FooterFlowLayoutPanel.Name = "FooterFlowLayoutPanel"
        Me.FooterFlowLayoutPanel.Size = New System.Drawing.Size(285, 43)
        Me.FooterFlowLayoutPanel.TabIndex = 6
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(197, 3)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(85, 35)
        Me.CancelButton.TabIndex = 1
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'ApplyAndCloseButton
        '
        Me.ApplyAndCloseButton.Location = New System.Drawing.Point(106, 3)
        Me.ApplyAndCloseButton.Name = "ApplyAndCloseButton"
        Me.ApplyAndCloseButton.Size = New System.Drawing.Size(85, 35)
        Me.ApplyAndCloseButton.TabIndex = 2
        Me.ApplyAndCloseButton.Text = "Apply && Close"
        Me.ApplyAndCloseButton.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.Location = New System.Drawing.Point(15, 3)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(85, 35)
        Me.ApplyButton.TabIndex = 0
        Me.ApplyButton.Text = "Apply"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'TestDatabasesButton
        '
        Me.TestDatabasesButton.Image = CType(resources.GetObject("TestDatabasesButton.Image"), System.Drawing.Image)
        Me.TestDatabasesButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TestDatabasesButton.Location = New System.Drawing.Point(264, 3)
        Me.TestDatabasesButton.Name = "TestDatabasesButton"
        Me.TestDatabasesButton.Size = New System.Drawing.Size(255, 35)
        Me.TestDatabasesButton.TabIndex = 30
        Me.TestDatabasesButton.Text = "Test Databases"
        Me.DatabaseSchedulerToolTip.SetToolTip(Me.TestDatabasesButton, "Apply unsaved changes to test databases")
        Me.TestDatabasesButton.UseVisualStyleBackColor = True
        '
        'DatabaseSchedulerToggle
        '
        Me.DatabaseSchedulerToggle.Appearance = System.Windows.Forms.Appearance.Button
        Me.DatabaseSchedulerToggle.Image = My.Resources.Resources.toggle_off_icon
        Me.DatabaseSchedulerToggle.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DatabaseSchedulerToggle.Location = New System.Drawing.Point(3, 3)
        Me.DatabaseSchedulerToggle.Name = "DatabaseSchedulerToggle"
        Me.DatabaseSchedulerToggle.Size = New System.Drawing.Size(255, 35)
        Me.DatabaseSchedulerToggle.TabIndex = 32
        Me.DatabaseSchedulerToggle.Text = "Schedule On"
        Me.DatabaseSchedulerToggle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.DatabaseSchedulerToggle.UseVisualStyleBackColor = True
        '
        'BodyPanel
        '
        Me.BodyPanel.BackColor = System.Drawing.SystemColors.Control
        Me.BodyPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BodyPanel.Controls.Add(Me.SchedulePanel)
        Me.BodyPanel.Controls.Add(Me.SchedulerSetupList)
        Me.BodyPanel.Controls.Add(Me.FooterTableLayoutPanel)
        Me.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BodyPanel.Location = New System.Drawing.Point(2, 24)
        Me.BodyPanel.Name = "BodyPanel"
        Me.BodyPanel.Size = New System.Drawing.Size(808, 481)
        Me.BodyPanel.TabIndex = 7
        '
        'SchedulePanel
        '
        Me.SchedulePanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SchedulePanel.Controls.Add(Me.TmpSchedulerImagePainter)
        Me.SchedulePanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.SchedulePanel.Location = New System.Drawing.Point(538, 0)
        Me.SchedulePanel.Name = "SchedulePanel"
        Me.SchedulePanel.Size = New System.Drawing.Size(268, 436)
        Me.SchedulePanel.TabIndex = 49
        '
        'TmpSchedulerImagePainter
        '
        Me.TmpSchedulerImagePainter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TmpSchedulerImagePainter.Location = New System.Drawing.Point(0, 0)
        Me.TmpSchedulerImagePainter.Name = "TmpSchedulerImage"
        Me.TmpSchedulerImagePainter.Size = New System.Drawing.Size(264, 432)
        Me.TmpSchedulerImagePainter.TabIndex = 47
        Me.TmpSchedulerImagePainter.Text = "Schedule1"
        '
        'SchedulerSetupList
        '
        Me.SchedulerSetupList.AutoSize = True
        Me.SchedulerSetupList.Dock = System.Windows.Forms.DockStyle.Left
        Me.SchedulerSetupList.Location = New System.Drawing.Point(0, 0)
        Me.SchedulerSetupList.Margin = New System.Windows.Forms.Padding(0)
        Me.SchedulerSetupList.Name = "SchedulerSetupList"
        Me.SchedulerSetupList.Size = New System.Drawing.Size(539, 436)
        Me.SchedulerSetupList.TabIndex = 48
        '
        'FooterTableLayoutPanel
        '
        Me.FooterTableLayoutPanel.BackColor = System.Drawing.SystemColors.Control
        Me.FooterTableLayoutPanel.ColumnCount = 3
        Me.FooterTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.FooterTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.FooterTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.FooterTableLayoutPanel.Controls.Add(Me.DatabaseSchedulerToggle, 0, 0)
        Me.FooterTableLayoutPanel.Controls.Add(Me.TestDatabasesButton, 1, 0)
        Me.FooterTableLayoutPanel.Controls.Add(Me.FooterFlowLayoutPanel, 2, 0)
        Me.FooterTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FooterTableLayoutPanel.Location = New System.Drawing.Point(0, 436)
        Me.FooterTableLayoutPanel.Name = "FooterTableLayoutPanel"
        Me.FooterTableLayoutPanel.RowCount = 1
        Me.FooterTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.FooterTableLayoutPanel.Size = New System.Drawing.Size(806, 43)
        Me.FooterTableLayoutPanel.TabIndex = 8
        '
        'DatabaseScheduler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(812, 507)
        Me.Controls.Add(Me.BodyPanel)
        Me.Controls.Add(Me.HeaderTableLayoutPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DatabaseScheduler"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Text = "DatabaseScheduler"
        Me.HeaderTableLayoutPanel.ResumeLayout(False)
        Me.HeaderTableLayoutPanel.PerformLayout()
        CType(Me.HeaderIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HeaderButtonFlowLayoutPanel.ResumeLayout(False)
        Me.FooterFlowLayoutPanel.ResumeLayout(False)
        Me.BodyPanel.ResumeLayout(False)
        Me.BodyPanel.PerformLayout()
        Me.SchedulePanel.ResumeLayout(False)
        Me.FooterTableLayoutPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents HeaderTableLayoutPanel As TableLayoutPanel
    Friend WithEvents HeaderIcon As PictureBox
    Friend WithEvents HeaderLabel As Label
    Friend WithEvents HeaderButtonFlowLayoutPanel As FlowLayoutPanel
    Friend WithEvents HeaderCloseButton As Button
    Friend WithEvents HeaderHelpButton As Button
    Friend WithEvents FooterFlowLayoutPanel As FlowLayoutPanel
    Friend WithEvents ApplyButton As Button
    Friend WithEvents BodyPanel As Panel
    Friend WithEvents CancelButton As Button
    Friend WithEvents ApplyAndCloseButton As Button
    Friend WithEvents TmpSchedulerImagePainter As SchedulerImagePainter
    Friend WithEvents SchedulerSetupList As SchedulerSetupListViewModel
    Friend WithEvents TestDatabasesButton As Button
    Friend WithEvents DatabaseSchedulerToggle As CheckBox
    Friend WithEvents FooterTableLayoutPanel As TableLayoutPanel
    Friend WithEvents SchedulePanel As Panel
    Friend WithEvents DatabaseSchedulerToolTip As ToolTip
End Class
