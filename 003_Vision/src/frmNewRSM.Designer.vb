<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewRSM
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewRSM))
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtSCPIPort = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtHostName = New System.Windows.Forms.TextBox()
        Me.txtWebPort = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.updnBSCount = New System.Windows.Forms.NumericUpDown()
        Me.txtBSName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.bttnAdd = New System.Windows.Forms.Button()
        Me.bttnCancel = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtGroup = New System.Windows.Forms.TextBox()
        Me.bttnReplace = New System.Windows.Forms.Button()
        Me.chkLocateRSMS = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        CType(Me.updnBSCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlTitleBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(273, 65)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(63, 13)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Cmd Port #:"
        '
        'txtSCPIPort
        '
        Me.txtSCPIPort.Location = New System.Drawing.Point(338, 62)
        Me.txtSCPIPort.MaxLength = 9
        Me.txtSCPIPort.Name = "txtSCPIPort"
        Me.txtSCPIPort.Size = New System.Drawing.Size(51, 20)
        Me.txtSCPIPort.TabIndex = 13
        Me.txtSCPIPort.Text = "9001"
        Me.txtSCPIPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtSCPIPort, "Set the command port for the Monitor. Use [nn:m] for automatic numbering.")
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(11, 90)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(97, 13)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "Monitor host name:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(273, 40)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 13)
        Me.Label16.TabIndex = 10
        Me.Label16.Text = "Live Port #:"
        '
        'txtHostName
        '
        Me.txtHostName.Location = New System.Drawing.Point(118, 87)
        Me.txtHostName.MaxLength = 128
        Me.txtHostName.Name = "txtHostName"
        Me.txtHostName.Size = New System.Drawing.Size(135, 20)
        Me.txtHostName.TabIndex = 7
        Me.txtHostName.Text = "Host[nn].zapto.org"
        Me.ToolTip1.SetToolTip(Me.txtHostName, "URL or host name for each Monitor. Use [nn] for automatic numbering.")
        '
        'txtWebPort
        '
        Me.txtWebPort.Location = New System.Drawing.Point(343, 37)
        Me.txtWebPort.MaxLength = 6
        Me.txtWebPort.Name = "txtWebPort"
        Me.txtWebPort.Size = New System.Drawing.Size(47, 20)
        Me.txtWebPort.TabIndex = 11
        Me.txtWebPort.Text = "80"
        Me.txtWebPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtWebPort, "Enter the Web port number. Normally 80. ")
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(11, 40)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(74, 13)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Monitor name:"
        '
        'updnBSCount
        '
        Me.updnBSCount.Location = New System.Drawing.Point(202, 11)
        Me.updnBSCount.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.updnBSCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnBSCount.Name = "updnBSCount"
        Me.updnBSCount.Size = New System.Drawing.Size(51, 20)
        Me.updnBSCount.TabIndex = 1
        Me.updnBSCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnBSCount, "Set the numbe of RSMs to add.")
        Me.updnBSCount.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'txtBSName
        '
        Me.txtBSName.Location = New System.Drawing.Point(118, 37)
        Me.txtBSName.MaxLength = 128
        Me.txtBSName.Name = "txtBSName"
        Me.txtBSName.Size = New System.Drawing.Size(135, 20)
        Me.txtBSName.TabIndex = 3
        Me.txtBSName.Text = "Monitor [nn]"
        Me.ToolTip1.SetToolTip(Me.txtBSName, "Name for new Monitor s. Use [nn] to add automatic numbering.")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Number of Monitors to Add:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Monitor Description:"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(118, 62)
        Me.txtDescription.MaxLength = 128
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(135, 20)
        Me.txtDescription.TabIndex = 5
        Me.txtDescription.Text = "Monitor Description [nn]"
        Me.ToolTip1.SetToolTip(Me.txtDescription, "Description for each Monitor. Use [nn] to add automatic numbering.")
        '
        'bttnAdd
        '
        Me.bttnAdd.DialogResult = System.Windows.Forms.DialogResult.No
        Me.bttnAdd.Location = New System.Drawing.Point(198, 118)
        Me.bttnAdd.Name = "bttnAdd"
        Me.bttnAdd.Size = New System.Drawing.Size(116, 27)
        Me.bttnAdd.TabIndex = 16
        Me.bttnAdd.Text = "Add to Current List"
        Me.ToolTip1.SetToolTip(Me.bttnAdd, "Add new Monitor definitions to the current list.")
        Me.bttnAdd.UseVisualStyleBackColor = True
        '
        'bttnCancel
        '
        Me.bttnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bttnCancel.Location = New System.Drawing.Point(327, 118)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(62, 27)
        Me.bttnCancel.TabIndex = 17
        Me.bttnCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.bttnCancel, "Cancel - close dialog without adding or removing any Monitor definitions.")
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(273, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Group:"
        '
        'txtGroup
        '
        Me.txtGroup.Location = New System.Drawing.Point(316, 10)
        Me.txtGroup.MaxLength = 128
        Me.txtGroup.Name = "txtGroup"
        Me.txtGroup.Size = New System.Drawing.Size(75, 20)
        Me.txtGroup.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.txtGroup, "Group name - may be lift blank. New groups will be created automatically")
        '
        'bttnReplace
        '
        Me.bttnReplace.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.bttnReplace.Location = New System.Drawing.Point(55, 118)
        Me.bttnReplace.Name = "bttnReplace"
        Me.bttnReplace.Size = New System.Drawing.Size(139, 27)
        Me.bttnReplace.TabIndex = 15
        Me.bttnReplace.Text = "Replace Current List"
        Me.ToolTip1.SetToolTip(Me.bttnReplace, "Remove all existing monitor definitions, then add new RSMs.")
        Me.bttnReplace.UseVisualStyleBackColor = True
        '
        'chkLocateRSMS
        '
        Me.chkLocateRSMS.AutoSize = True
        Me.chkLocateRSMS.Checked = True
        Me.chkLocateRSMS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLocateRSMS.Location = New System.Drawing.Point(277, 89)
        Me.chkLocateRSMS.Name = "chkLocateRSMS"
        Me.chkLocateRSMS.Size = New System.Drawing.Size(114, 17)
        Me.chkLocateRSMS.TabIndex = 14
        Me.chkLocateRSMS.Text = "Locate new RSMs"
        Me.ToolTip1.SetToolTip(Me.chkLocateRSMS, "Check to get GPS coordintes from RSMs as they are added.")
        Me.chkLocateRSMS.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.chkLocateRSMS)
        Me.Panel1.Controls.Add(Me.txtBSName)
        Me.Panel1.Controls.Add(Me.bttnReplace)
        Me.Panel1.Controls.Add(Me.updnBSCount)
        Me.Panel1.Controls.Add(Me.txtGroup)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txtWebPort)
        Me.Panel1.Controls.Add(Me.bttnCancel)
        Me.Panel1.Controls.Add(Me.txtHostName)
        Me.Panel1.Controls.Add(Me.bttnAdd)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.txtDescription)
        Me.Panel1.Controls.Add(Me.txtSCPIPort)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(404, 153)
        Me.Panel1.TabIndex = 18
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.pnlTitleBar.Controls.Add(Me.bttnCloseApplication)
        Me.pnlTitleBar.Controls.Add(Me.lblTitleBar)
        Me.pnlTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleBar.Location = New System.Drawing.Point(2, 2)
        Me.pnlTitleBar.Name = "pnlTitleBar"
        Me.pnlTitleBar.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.pnlTitleBar.Size = New System.Drawing.Size(404, 22)
        Me.pnlTitleBar.TabIndex = 57
        '
        'bttnCloseApplication
        '
        Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
        Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"), System.Drawing.Image)
        Me.bttnCloseApplication.Location = New System.Drawing.Point(376, -3)
        Me.bttnCloseApplication.Name = "bttnCloseApplication"
        Me.bttnCloseApplication.Size = New System.Drawing.Size(27, 24)
        Me.bttnCloseApplication.TabIndex = 3
        Me.bttnCloseApplication.UseVisualStyleBackColor = True
        '
        'lblTitleBar
        '
        Me.lblTitleBar.AutoSize = True
        Me.lblTitleBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleBar.ForeColor = System.Drawing.Color.White
        Me.lblTitleBar.Location = New System.Drawing.Point(5, 3)
        Me.lblTitleBar.Name = "lblTitleBar"
        Me.lblTitleBar.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.lblTitleBar.Size = New System.Drawing.Size(152, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "Add RSMs to Database"
        '
        'frmNewRSM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(408, 179)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmNewRSM"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Add RSMs to Database"
        CType(Me.updnBSCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtSCPIPort As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtHostName As System.Windows.Forms.TextBox
    Friend WithEvents txtWebPort As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents updnBSCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtBSName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents bttnAdd As System.Windows.Forms.Button
    Friend WithEvents bttnCancel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtGroup As System.Windows.Forms.TextBox
    Friend WithEvents bttnReplace As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkLocateRSMS As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents pnlTitleBar As Panel
    Friend WithEvents bttnCloseApplication As Button
    Friend WithEvents lblTitleBar As Label
End Class
