<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SchedulerSetupListViewModel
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
        Me.DatabaseListTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.SchedulerSetupListFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.SchedulerSetupPanel1 = New TraceAcquire.SchedulerSetupPanelViewModel()
        Me.DatabaseListTableLayoutPanel.SuspendLayout()
        Me.SchedulerSetupListFlowLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'DatabaseListTableLayoutPanel
        '
        Me.DatabaseListTableLayoutPanel.ColumnCount = 1
        Me.DatabaseListTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.DatabaseListTableLayoutPanel.Controls.Add(Me.SchedulerSetupListFlowLayoutPanel, 0, 0)
        Me.DatabaseListTableLayoutPanel.Controls.Add(Me.AddButton, 0, 1)
        Me.DatabaseListTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.DatabaseListTableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.DatabaseListTableLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.DatabaseListTableLayoutPanel.Name = "DatabaseListTableLayoutPanel"
        Me.DatabaseListTableLayoutPanel.RowCount = 2
        Me.DatabaseListTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.DatabaseListTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
        Me.DatabaseListTableLayoutPanel.Size = New System.Drawing.Size(539, 356)
        Me.DatabaseListTableLayoutPanel.TabIndex = 8
        '
        'SchedulerSetupListFlowLayoutPanel
        '
        Me.SchedulerSetupListFlowLayoutPanel.AutoScroll = True
        Me.SchedulerSetupListFlowLayoutPanel.AutoSize = True
        Me.SchedulerSetupListFlowLayoutPanel.Controls.Add(Me.SchedulerSetupPanel1)
        Me.SchedulerSetupListFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SchedulerSetupListFlowLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.SchedulerSetupListFlowLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.SchedulerSetupListFlowLayoutPanel.Name = "SchedulerSetupListFlowLayoutPanel"
        Me.SchedulerSetupListFlowLayoutPanel.Size = New System.Drawing.Size(539, 315)
        Me.SchedulerSetupListFlowLayoutPanel.TabIndex = 0
        '
        'AddButton
        '
        Me.AddButton.Dock = System.Windows.Forms.DockStyle.Left
        Me.AddButton.Location = New System.Drawing.Point(3, 318)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(516, 35)
        Me.AddButton.TabIndex = 1
        Me.AddButton.Text = "Add Database Schedule Setup"
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'SchedulerSetupPanel1
        '
        Me.SchedulerSetupPanel1.AutoSize = True
        Me.SchedulerSetupPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SchedulerSetupPanel1.Location = New System.Drawing.Point(3, 3)
        Me.SchedulerSetupPanel1.Name = "SchedulerSetupPanel1"
        Me.SchedulerSetupPanel1.Size = New System.Drawing.Size(516, 88)
        Me.SchedulerSetupPanel1.TabIndex = 0
        '
        'SchedulerSetupList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.DatabaseListTableLayoutPanel)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "SchedulerSetupList"
        Me.Size = New System.Drawing.Size(539, 356)
        Me.DatabaseListTableLayoutPanel.ResumeLayout(False)
        Me.DatabaseListTableLayoutPanel.PerformLayout()
        Me.SchedulerSetupListFlowLayoutPanel.ResumeLayout(False)
        Me.SchedulerSetupListFlowLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DatabaseListTableLayoutPanel As TableLayoutPanel
    Friend WithEvents SchedulerSetupListFlowLayoutPanel As FlowLayoutPanel
    Friend WithEvents SchedulerSetupPanel1 As SchedulerSetupPanelViewModel
    Friend WithEvents AddButton As Button
End Class
