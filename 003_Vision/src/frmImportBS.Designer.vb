<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportBS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportBS))
        Me.bttnImport = New System.Windows.Forms.Button
        Me.bttnCancel = New System.Windows.Forms.Button
        Me.cmboCol1 = New System.Windows.Forms.ComboBox
        Me.pnlPreview = New System.Windows.Forms.Panel
        Me.txtCol7 = New System.Windows.Forms.TextBox
        Me.txtCol6 = New System.Windows.Forms.TextBox
        Me.txtCol5 = New System.Windows.Forms.TextBox
        Me.txtCol3 = New System.Windows.Forms.TextBox
        Me.txtCol4 = New System.Windows.Forms.TextBox
        Me.txtCol2 = New System.Windows.Forms.TextBox
        Me.txtCol1 = New System.Windows.Forms.TextBox
        Me.cmboCol2 = New System.Windows.Forms.ComboBox
        Me.cmboCol3 = New System.Windows.Forms.ComboBox
        Me.cmboCol4 = New System.Windows.Forms.ComboBox
        Me.cmboCol5 = New System.Windows.Forms.ComboBox
        Me.cmboCol6 = New System.Windows.Forms.ComboBox
        Me.cmboCol7 = New System.Windows.Forms.ComboBox
        Me.lblFilename = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.radioDelimComma = New System.Windows.Forms.RadioButton
        Me.radioDelimSemiColon = New System.Windows.Forms.RadioButton
        Me.radioDelimTab = New System.Windows.Forms.RadioButton
        Me.GroupBox = New System.Windows.Forms.GroupBox
        Me.chksSkipLineOne = New System.Windows.Forms.CheckBox
        Me.chkNameAsDescription = New System.Windows.Forms.CheckBox
        Me.bttnReload = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlTitleBar = New System.Windows.Forms.Panel
        Me.bttnCloseApplication = New System.Windows.Forms.Button
        Me.lblTitleBar = New System.Windows.Forms.Label
        Me.pnlPreview.SuspendLayout()
        Me.GroupBox.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlTitleBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'bttnImport
        '
        Me.bttnImport.Location = New System.Drawing.Point(690, 326)
        Me.bttnImport.Name = "bttnImport"
        Me.bttnImport.Size = New System.Drawing.Size(75, 29)
        Me.bttnImport.TabIndex = 13
        Me.bttnImport.Text = "Import"
        Me.bttnImport.UseVisualStyleBackColor = True
        '
        'bttnCancel
        '
        Me.bttnCancel.Location = New System.Drawing.Point(771, 326)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(75, 29)
        Me.bttnCancel.TabIndex = 14
        Me.bttnCancel.Text = "Cancel"
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'cmboCol1
        '
        Me.cmboCol1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboCol1.FormattingEnabled = True
        Me.cmboCol1.Items.AddRange(New Object() {"Name", "Description", "Latitude", "Longitude", "Host Name/IP", "Group", "Contact", "Height"})
        Me.cmboCol1.Location = New System.Drawing.Point(6, 52)
        Me.cmboCol1.Name = "cmboCol1"
        Me.cmboCol1.Size = New System.Drawing.Size(121, 21)
        Me.cmboCol1.TabIndex = 4
        '
        'pnlPreview
        '
        Me.pnlPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPreview.Controls.Add(Me.txtCol7)
        Me.pnlPreview.Controls.Add(Me.txtCol6)
        Me.pnlPreview.Controls.Add(Me.txtCol5)
        Me.pnlPreview.Controls.Add(Me.txtCol3)
        Me.pnlPreview.Controls.Add(Me.txtCol4)
        Me.pnlPreview.Controls.Add(Me.txtCol2)
        Me.pnlPreview.Controls.Add(Me.txtCol1)
        Me.pnlPreview.Location = New System.Drawing.Point(5, 79)
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Size = New System.Drawing.Size(857, 237)
        Me.pnlPreview.TabIndex = 11
        '
        'txtCol7
        '
        Me.txtCol7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCol7.Location = New System.Drawing.Point(731, -1)
        Me.txtCol7.Multiline = True
        Me.txtCol7.Name = "txtCol7"
        Me.txtCol7.ReadOnly = True
        Me.txtCol7.Size = New System.Drawing.Size(122, 233)
        Me.txtCol7.TabIndex = 6
        Me.txtCol7.WordWrap = False
        '
        'txtCol6
        '
        Me.txtCol6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCol6.Location = New System.Drawing.Point(609, -1)
        Me.txtCol6.Multiline = True
        Me.txtCol6.Name = "txtCol6"
        Me.txtCol6.ReadOnly = True
        Me.txtCol6.Size = New System.Drawing.Size(122, 233)
        Me.txtCol6.TabIndex = 5
        Me.txtCol6.WordWrap = False
        '
        'txtCol5
        '
        Me.txtCol5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCol5.Location = New System.Drawing.Point(487, -1)
        Me.txtCol5.Multiline = True
        Me.txtCol5.Name = "txtCol5"
        Me.txtCol5.ReadOnly = True
        Me.txtCol5.Size = New System.Drawing.Size(122, 233)
        Me.txtCol5.TabIndex = 4
        Me.txtCol5.WordWrap = False
        '
        'txtCol3
        '
        Me.txtCol3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCol3.Location = New System.Drawing.Point(243, -1)
        Me.txtCol3.Multiline = True
        Me.txtCol3.Name = "txtCol3"
        Me.txtCol3.ReadOnly = True
        Me.txtCol3.Size = New System.Drawing.Size(122, 233)
        Me.txtCol3.TabIndex = 2
        Me.txtCol3.WordWrap = False
        '
        'txtCol4
        '
        Me.txtCol4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCol4.Location = New System.Drawing.Point(365, -1)
        Me.txtCol4.Multiline = True
        Me.txtCol4.Name = "txtCol4"
        Me.txtCol4.ReadOnly = True
        Me.txtCol4.Size = New System.Drawing.Size(122, 233)
        Me.txtCol4.TabIndex = 3
        Me.txtCol4.WordWrap = False
        '
        'txtCol2
        '
        Me.txtCol2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCol2.Location = New System.Drawing.Point(121, -1)
        Me.txtCol2.Multiline = True
        Me.txtCol2.Name = "txtCol2"
        Me.txtCol2.ReadOnly = True
        Me.txtCol2.Size = New System.Drawing.Size(122, 233)
        Me.txtCol2.TabIndex = 1
        Me.txtCol2.WordWrap = False
        '
        'txtCol1
        '
        Me.txtCol1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCol1.Location = New System.Drawing.Point(-1, -1)
        Me.txtCol1.Multiline = True
        Me.txtCol1.Name = "txtCol1"
        Me.txtCol1.ReadOnly = True
        Me.txtCol1.Size = New System.Drawing.Size(122, 233)
        Me.txtCol1.TabIndex = 0
        Me.txtCol1.WordWrap = False
        '
        'cmboCol2
        '
        Me.cmboCol2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboCol2.FormattingEnabled = True
        Me.cmboCol2.Items.AddRange(New Object() {"Name", "Description", "Latitude", "Longitude", "Host Name/IP", "Group", "Contact", "Height"})
        Me.cmboCol2.Location = New System.Drawing.Point(129, 52)
        Me.cmboCol2.Name = "cmboCol2"
        Me.cmboCol2.Size = New System.Drawing.Size(121, 21)
        Me.cmboCol2.TabIndex = 5
        '
        'cmboCol3
        '
        Me.cmboCol3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboCol3.FormattingEnabled = True
        Me.cmboCol3.Items.AddRange(New Object() {"Name", "Description", "Latitude", "Longitude", "Host Name/IP", "Group", "Contact", "Height"})
        Me.cmboCol3.Location = New System.Drawing.Point(252, 52)
        Me.cmboCol3.Name = "cmboCol3"
        Me.cmboCol3.Size = New System.Drawing.Size(121, 21)
        Me.cmboCol3.TabIndex = 6
        '
        'cmboCol4
        '
        Me.cmboCol4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboCol4.FormattingEnabled = True
        Me.cmboCol4.Items.AddRange(New Object() {"Name", "Description", "Latitude", "Longitude", "Host Name/IP", "Group", "Contact", "Height"})
        Me.cmboCol4.Location = New System.Drawing.Point(373, 52)
        Me.cmboCol4.Name = "cmboCol4"
        Me.cmboCol4.Size = New System.Drawing.Size(121, 21)
        Me.cmboCol4.TabIndex = 7
        '
        'cmboCol5
        '
        Me.cmboCol5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboCol5.FormattingEnabled = True
        Me.cmboCol5.Items.AddRange(New Object() {"Name", "Description", "Latitude", "Longitude", "Host Name/IP", "Group", "Contact", "Height"})
        Me.cmboCol5.Location = New System.Drawing.Point(495, 52)
        Me.cmboCol5.Name = "cmboCol5"
        Me.cmboCol5.Size = New System.Drawing.Size(121, 21)
        Me.cmboCol5.TabIndex = 8
        '
        'cmboCol6
        '
        Me.cmboCol6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboCol6.FormattingEnabled = True
        Me.cmboCol6.Items.AddRange(New Object() {"Name", "Description", "Latitude", "Longitude", "Host Name/IP", "Group", "Contact", "Height"})
        Me.cmboCol6.Location = New System.Drawing.Point(617, 52)
        Me.cmboCol6.Name = "cmboCol6"
        Me.cmboCol6.Size = New System.Drawing.Size(121, 21)
        Me.cmboCol6.TabIndex = 9
        '
        'cmboCol7
        '
        Me.cmboCol7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboCol7.FormattingEnabled = True
        Me.cmboCol7.Items.AddRange(New Object() {"Name", "Description", "Latitude", "Longitude", "Host Name/IP", "Group", "Contact", "Height"})
        Me.cmboCol7.Location = New System.Drawing.Point(739, 52)
        Me.cmboCol7.Name = "cmboCol7"
        Me.cmboCol7.Size = New System.Drawing.Size(121, 21)
        Me.cmboCol7.TabIndex = 10
        '
        'lblFilename
        '
        Me.lblFilename.AutoSize = True
        Me.lblFilename.Location = New System.Drawing.Point(18, 333)
        Me.lblFilename.Name = "lblFilename"
        Me.lblFilename.Size = New System.Drawing.Size(55, 13)
        Me.lblFilename.TabIndex = 11
        Me.lblFilename.Text = "[Filename]"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(18, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(387, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Select the column headers that match the file contents and column arrangement."
        '
        'radioDelimComma
        '
        Me.radioDelimComma.AutoSize = True
        Me.radioDelimComma.Checked = True
        Me.radioDelimComma.Location = New System.Drawing.Point(12, 17)
        Me.radioDelimComma.Name = "radioDelimComma"
        Me.radioDelimComma.Size = New System.Drawing.Size(60, 17)
        Me.radioDelimComma.TabIndex = 0
        Me.radioDelimComma.TabStop = True
        Me.radioDelimComma.Text = "Comma"
        Me.radioDelimComma.UseVisualStyleBackColor = True
        '
        'radioDelimSemiColon
        '
        Me.radioDelimSemiColon.AutoSize = True
        Me.radioDelimSemiColon.Location = New System.Drawing.Point(85, 17)
        Me.radioDelimSemiColon.Name = "radioDelimSemiColon"
        Me.radioDelimSemiColon.Size = New System.Drawing.Size(74, 17)
        Me.radioDelimSemiColon.TabIndex = 1
        Me.radioDelimSemiColon.Text = "Semicolon"
        Me.radioDelimSemiColon.UseVisualStyleBackColor = True
        '
        'radioDelimTab
        '
        Me.radioDelimTab.AutoSize = True
        Me.radioDelimTab.Location = New System.Drawing.Point(175, 17)
        Me.radioDelimTab.Name = "radioDelimTab"
        Me.radioDelimTab.Size = New System.Drawing.Size(44, 17)
        Me.radioDelimTab.TabIndex = 2
        Me.radioDelimTab.Text = "Tab"
        Me.radioDelimTab.UseVisualStyleBackColor = True
        '
        'GroupBox
        '
        Me.GroupBox.Controls.Add(Me.radioDelimTab)
        Me.GroupBox.Controls.Add(Me.radioDelimComma)
        Me.GroupBox.Controls.Add(Me.radioDelimSemiColon)
        Me.GroupBox.Location = New System.Drawing.Point(471, 6)
        Me.GroupBox.Name = "GroupBox"
        Me.GroupBox.Size = New System.Drawing.Size(226, 40)
        Me.GroupBox.TabIndex = 1
        Me.GroupBox.TabStop = False
        Me.GroupBox.Text = "Delimiter"
        '
        'chksSkipLineOne
        '
        Me.chksSkipLineOne.AutoSize = True
        Me.chksSkipLineOne.Location = New System.Drawing.Point(716, 13)
        Me.chksSkipLineOne.Name = "chksSkipLineOne"
        Me.chksSkipLineOne.Size = New System.Drawing.Size(92, 17)
        Me.chksSkipLineOne.TabIndex = 2
        Me.chksSkipLineOne.Text = "Skip First Line"
        Me.chksSkipLineOne.UseVisualStyleBackColor = True
        '
        'chkNameAsDescription
        '
        Me.chkNameAsDescription.AutoSize = True
        Me.chkNameAsDescription.Location = New System.Drawing.Point(716, 32)
        Me.chkNameAsDescription.Name = "chkNameAsDescription"
        Me.chkNameAsDescription.Size = New System.Drawing.Size(146, 17)
        Me.chkNameAsDescription.TabIndex = 3
        Me.chkNameAsDescription.Text = "Use Name as Description"
        Me.chkNameAsDescription.UseVisualStyleBackColor = True
        '
        'bttnReload
        '
        Me.bttnReload.Location = New System.Drawing.Point(609, 326)
        Me.bttnReload.Name = "bttnReload"
        Me.bttnReload.Size = New System.Drawing.Size(75, 29)
        Me.bttnReload.TabIndex = 12
        Me.bttnReload.Text = "Reload"
        Me.bttnReload.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.bttnReload)
        Me.Panel1.Controls.Add(Me.bttnImport)
        Me.Panel1.Controls.Add(Me.chkNameAsDescription)
        Me.Panel1.Controls.Add(Me.bttnCancel)
        Me.Panel1.Controls.Add(Me.chksSkipLineOne)
        Me.Panel1.Controls.Add(Me.cmboCol1)
        Me.Panel1.Controls.Add(Me.GroupBox)
        Me.Panel1.Controls.Add(Me.pnlPreview)
        Me.Panel1.Controls.Add(Me.cmboCol2)
        Me.Panel1.Controls.Add(Me.lblFilename)
        Me.Panel1.Controls.Add(Me.cmboCol3)
        Me.Panel1.Controls.Add(Me.cmboCol7)
        Me.Panel1.Controls.Add(Me.cmboCol4)
        Me.Panel1.Controls.Add(Me.cmboCol6)
        Me.Panel1.Controls.Add(Me.cmboCol5)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(877, 364)
        Me.Panel1.TabIndex = 15
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.pnlTitleBar.Controls.Add(Me.bttnCloseApplication)
        Me.pnlTitleBar.Controls.Add(Me.lblTitleBar)
        Me.pnlTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleBar.Location = New System.Drawing.Point(2, 2)
        Me.pnlTitleBar.Name = "pnlTitleBar"
        Me.pnlTitleBar.Size = New System.Drawing.Size(877, 22)
        Me.pnlTitleBar.TabIndex = 16
        '
        'bttnCloseApplication
        '
        Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
        Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"), System.Drawing.Image)
        Me.bttnCloseApplication.Location = New System.Drawing.Point(849, -3)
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
        Me.lblTitleBar.Location = New System.Drawing.Point(2, 3)
        Me.lblTitleBar.Name = "lblTitleBar"
        Me.lblTitleBar.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.lblTitleBar.Size = New System.Drawing.Size(133, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "Import Base Stations"
        '
        'frmImportBS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(881, 390)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportBS"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Base Stations"
        Me.pnlPreview.ResumeLayout(False)
        Me.pnlPreview.PerformLayout()
        Me.GroupBox.ResumeLayout(False)
        Me.GroupBox.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents bttnImport As System.Windows.Forms.Button
    Private WithEvents bttnCancel As System.Windows.Forms.Button
    Friend WithEvents cmboCol1 As System.Windows.Forms.ComboBox
    Private WithEvents pnlPreview As System.Windows.Forms.Panel
    Friend WithEvents cmboCol2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmboCol3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmboCol4 As System.Windows.Forms.ComboBox
    Friend WithEvents cmboCol5 As System.Windows.Forms.ComboBox
    Friend WithEvents cmboCol6 As System.Windows.Forms.ComboBox
    Friend WithEvents cmboCol7 As System.Windows.Forms.ComboBox
    Private WithEvents lblFilename As System.Windows.Forms.Label
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents radioDelimComma As System.Windows.Forms.RadioButton
    Private WithEvents radioDelimSemiColon As System.Windows.Forms.RadioButton
    Private WithEvents radioDelimTab As System.Windows.Forms.RadioButton
    Private WithEvents GroupBox As System.Windows.Forms.GroupBox
    Private WithEvents chksSkipLineOne As System.Windows.Forms.CheckBox
    Private WithEvents chkNameAsDescription As System.Windows.Forms.CheckBox
    Private WithEvents txtCol7 As System.Windows.Forms.TextBox
    Private WithEvents txtCol6 As System.Windows.Forms.TextBox
    Private WithEvents txtCol5 As System.Windows.Forms.TextBox
    Private WithEvents txtCol3 As System.Windows.Forms.TextBox
    Private WithEvents txtCol4 As System.Windows.Forms.TextBox
    Private WithEvents txtCol2 As System.Windows.Forms.TextBox
    Private WithEvents txtCol1 As System.Windows.Forms.TextBox
    Private WithEvents bttnReload As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
End Class
