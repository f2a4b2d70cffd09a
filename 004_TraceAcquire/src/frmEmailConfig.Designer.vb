<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmailConfig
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmailConfig))
        Me.bttnOK = New System.Windows.Forms.Button()
        Me.bttnCancel = New System.Windows.Forms.Button()
        Me.txtMailClient = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtPortNumber = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkUseAuthentication = New System.Windows.Forms.CheckBox()
        Me.bttnTest = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LabelHostnameRequired = New System.Windows.Forms.Label()
        Me.LabelInvalidEmail = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtEmailAddress = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblSoundFile = New System.Windows.Forms.Label()
        Me.bttnOpenSoundFile = New System.Windows.Forms.Button()
        Me.chkPlayAlarmSound = New System.Windows.Forms.CheckBox()
        Me.radioDetailReport = New System.Windows.Forms.RadioButton()
        Me.radioSummaryReport = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.updnPercentThreshold = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkLimitNotifications = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.comboEmailMaxRate = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkExecuteExternal = New System.Windows.Forms.CheckBox()
        Me.bttnSetExternalApp = New System.Windows.Forms.Button()
        Me.bttnProgramHelp = New System.Windows.Forms.Button()
        Me.LblExternalAppPath = New System.Windows.Forms.Label()
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.updnPercentThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTitleBar.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'bttnOK
        '
        Me.bttnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bttnOK.Location = New System.Drawing.Point(396, 219)
        Me.bttnOK.Name = "bttnOK"
        Me.bttnOK.Size = New System.Drawing.Size(58, 30)
        Me.bttnOK.TabIndex = 9
        Me.bttnOK.Text = "OK"
        Me.bttnOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnOK, "Save and exit.")
        Me.bttnOK.UseVisualStyleBackColor = True
        '
        'bttnCancel
        '
        Me.bttnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bttnCancel.Location = New System.Drawing.Point(456, 219)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(58, 30)
        Me.bttnCancel.TabIndex = 10
        Me.bttnCancel.Text = "Cancel"
        Me.bttnCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnCancel, "Exit without saving changes.")
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'txtMailClient
        '
        Me.txtMailClient.Location = New System.Drawing.Point(83, 20)
        Me.txtMailClient.Name = "txtMailClient"
        Me.txtMailClient.Size = New System.Drawing.Size(193, 20)
        Me.txtMailClient.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtMailClient, "Enter the hostname, IP address or URL of the outgoing mail server.")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Host name:"
        '
        'txtUserName
        '
        Me.txtUserName.Enabled = False
        Me.txtUserName.Location = New System.Drawing.Point(98, 93)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(178, 20)
        Me.txtUserName.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.txtUserName, "Username of the user on the mail server whose account is being used.")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "User name:"
        '
        'txtPassword
        '
        Me.txtPassword.Enabled = False
        Me.txtPassword.Location = New System.Drawing.Point(98, 115)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(178, 20)
        Me.txtPassword.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.txtPassword, "Password of the user on the mail server whose account is being used.")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(31, 118)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Password:"
        '
        'txtPortNumber
        '
        Me.txtPortNumber.Location = New System.Drawing.Point(83, 46)
        Me.txtPortNumber.Name = "txtPortNumber"
        Me.txtPortNumber.Size = New System.Drawing.Size(55, 20)
        Me.txtPortNumber.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtPortNumber, "Enter the port number.")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Port Number:"
        '
        'chkUseAuthentication
        '
        Me.chkUseAuthentication.AutoSize = True
        Me.chkUseAuthentication.Location = New System.Drawing.Point(13, 73)
        Me.chkUseAuthentication.Name = "chkUseAuthentication"
        Me.chkUseAuthentication.Size = New System.Drawing.Size(119, 17)
        Me.chkUseAuthentication.TabIndex = 4
        Me.chkUseAuthentication.Text = "User Authentication"
        Me.ToolTip1.SetToolTip(Me.chkUseAuthentication, "Check to require authentification on the mail server.")
        Me.chkUseAuthentication.UseVisualStyleBackColor = True
        '
        'bttnTest
        '
        Me.bttnTest.DialogResult = System.Windows.Forms.DialogResult.None
        Me.bttnTest.Image = CType(resources.GetObject("bttnTest.Image"), System.Drawing.Image)
        Me.bttnTest.Location = New System.Drawing.Point(310, 219)
        Me.bttnTest.Name = "bttnTest"
        Me.bttnTest.Size = New System.Drawing.Size(66, 30)
        Me.bttnTest.TabIndex = 11
        Me.bttnTest.Text = "Test"
        Me.bttnTest.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnTest, "Send a test email to verify the mail server configuration.")
        Me.bttnTest.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LabelHostnameRequired)
        Me.GroupBox1.Controls.Add(Me.LabelInvalidEmail)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txtEmailAddress)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtMailClient)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.chkUseAuthentication)
        Me.GroupBox1.Controls.Add(Me.txtUserName)
        Me.GroupBox1.Controls.Add(Me.txtPortNumber)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtPassword)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(284, 189)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Mail Server Configuration"
        '
        'LabelHostnameRequired
        '
        Me.LabelHostnameRequired.AutoSize = True
        Me.LabelHostnameRequired.BackColor = System.Drawing.SystemColors.Window
        Me.LabelHostnameRequired.ForeColor = System.Drawing.Color.Red
        Me.LabelHostnameRequired.Location = New System.Drawing.Point(129, 24)
        Me.LabelHostnameRequired.Name = "LabelHostnameRequired"
        Me.LabelHostnameRequired.Size = New System.Drawing.Size(99, 13)
        Me.LabelHostnameRequired.TabIndex = 12
        Me.LabelHostnameRequired.Text = "Host name required"
        Me.LabelHostnameRequired.Visible = False
        '
        'LabelInvalidEmail
        '
        Me.LabelInvalidEmail.AutoSize = True
        Me.LabelInvalidEmail.ForeColor = System.Drawing.Color.Red
        Me.LabelInvalidEmail.Location = New System.Drawing.Point(109, 170)
        Me.LabelInvalidEmail.Name = "LabelInvalidEmail"
        Me.LabelInvalidEmail.Size = New System.Drawing.Size(140, 13)
        Me.LabelInvalidEmail.TabIndex = 11
        Me.LabelInvalidEmail.Text = "Invalid e-mail address format"
        Me.LabelInvalidEmail.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 150)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(63, 13)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "E-mail Addr:"
        '
        'txtEmailAddress
        '
        Me.txtEmailAddress.Location = New System.Drawing.Point(83, 147)
        Me.txtEmailAddress.Name = "txtEmailAddress"
        Me.txtEmailAddress.Size = New System.Drawing.Size(193, 20)
        Me.txtEmailAddress.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.txtEmailAddress, "Enter the e-mail address of the outgoing mail server.")
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblSoundFile)
        Me.GroupBox2.Controls.Add(Me.bttnOpenSoundFile)
        Me.GroupBox2.Controls.Add(Me.chkPlayAlarmSound)
        Me.GroupBox2.Controls.Add(Me.radioDetailReport)
        Me.GroupBox2.Controls.Add(Me.radioSummaryReport)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.updnPercentThreshold)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.chkLimitNotifications)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.comboEmailMaxRate)
        Me.GroupBox2.Location = New System.Drawing.Point(310, 13)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(204, 189)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Violation Notification Options"
        '
        'lblSoundFile
        '
        Me.lblSoundFile.AutoSize = True
        Me.lblSoundFile.Location = New System.Drawing.Point(131, 151)
        Me.lblSoundFile.Name = "lblSoundFile"
        Me.lblSoundFile.Size = New System.Drawing.Size(45, 13)
        Me.lblSoundFile.TabIndex = 65
        Me.lblSoundFile.Text = "(default)"
        Me.lblSoundFile.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'bttnOpenSoundFile
        '
        Me.bttnOpenSoundFile.DialogResult = System.Windows.Forms.DialogResult.None
        Me.bttnOpenSoundFile.Image = CType(resources.GetObject("bttnOpenSoundFile.Image"), System.Drawing.Image)
        Me.bttnOpenSoundFile.Location = New System.Drawing.Point(103, 146)
        Me.bttnOpenSoundFile.Name = "bttnOpenSoundFile"
        Me.bttnOpenSoundFile.Size = New System.Drawing.Size(24, 22)
        Me.bttnOpenSoundFile.TabIndex = 64
        Me.bttnOpenSoundFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnOpenSoundFile, "Select sound file.")
        Me.bttnOpenSoundFile.UseVisualStyleBackColor = True
        '
        'chkPlayAlarmSound
        '
        Me.chkPlayAlarmSound.AutoSize = True
        Me.chkPlayAlarmSound.Location = New System.Drawing.Point(7, 150)
        Me.chkPlayAlarmSound.Name = "chkPlayAlarmSound"
        Me.chkPlayAlarmSound.Size = New System.Drawing.Size(95, 17)
        Me.chkPlayAlarmSound.TabIndex = 63
        Me.chkPlayAlarmSound.Text = "Audible Alarms"
        Me.ToolTip1.SetToolTip(Me.chkPlayAlarmSound, "Announce mask violations with an audible alarm.")
        Me.chkPlayAlarmSound.UseVisualStyleBackColor = True
        '
        'radioDetailReport
        '
        Me.radioDetailReport.AutoSize = True
        Me.radioDetailReport.Location = New System.Drawing.Point(133, 119)
        Me.radioDetailReport.Name = "radioDetailReport"
        Me.radioDetailReport.Size = New System.Drawing.Size(64, 17)
        Me.radioDetailReport.TabIndex = 62
        Me.radioDetailReport.Text = "Detailed"
        Me.radioDetailReport.UseVisualStyleBackColor = True
        '
        'radioSummaryReport
        '
        Me.radioSummaryReport.AutoSize = True
        Me.radioSummaryReport.Checked = True
        Me.radioSummaryReport.Location = New System.Drawing.Point(55, 119)
        Me.radioSummaryReport.Name = "radioSummaryReport"
        Me.radioSummaryReport.Size = New System.Drawing.Size(68, 17)
        Me.radioSummaryReport.TabIndex = 61
        Me.radioSummaryReport.TabStop = True
        Me.radioSummaryReport.Text = "Summary"
        Me.radioSummaryReport.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(4, 121)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 13)
        Me.Label8.TabIndex = 60
        Me.Label8.Text = "Format:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(29, 93)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(160, 13)
        Me.Label7.TabIndex = 59
        Me.Label7.Text = "(Set to 0% to report all violations)"
        '
        'updnPercentThreshold
        '
        Me.updnPercentThreshold.Location = New System.Drawing.Point(144, 68)
        Me.updnPercentThreshold.Name = "updnPercentThreshold"
        Me.updnPercentThreshold.Size = New System.Drawing.Size(40, 20)
        Me.updnPercentThreshold.TabIndex = 58
        Me.updnPercentThreshold.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnPercentThreshold, "Limit notifications to channels whose violation rate exceeds a set percentage.")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(30, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(113, 13)
        Me.Label5.TabIndex = 57
        Me.Label5.Text = "Violation threshold (%):"
        '
        'chkLimitNotifications
        '
        Me.chkLimitNotifications.AutoSize = True
        Me.chkLimitNotifications.Location = New System.Drawing.Point(7, 49)
        Me.chkLimitNotifications.Name = "chkLimitNotifications"
        Me.chkLimitNotifications.Size = New System.Drawing.Size(166, 17)
        Me.chkLimitNotifications.TabIndex = 55
        Me.chkLimitNotifications.Text = "Only report frequent violations"
        Me.ToolTip1.SetToolTip(Me.chkLimitNotifications, "If unchecked, every trace violation will be reported. Check to limit reports to o" & _
        "nly channels exceeding a set violation rate.")
        Me.chkLimitNotifications.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(4, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 13)
        Me.Label6.TabIndex = 53
        Me.Label6.Text = "Violation Email Rate:"
        '
        'comboEmailMaxRate
        '
        Me.comboEmailMaxRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboEmailMaxRate.FormattingEnabled = True
        Me.comboEmailMaxRate.Items.AddRange(New Object() {"Sweep", "1 hour", "4 hours", "Never"})
        Me.comboEmailMaxRate.Location = New System.Drawing.Point(111, 19)
        Me.comboEmailMaxRate.Name = "comboEmailMaxRate"
        Me.comboEmailMaxRate.Size = New System.Drawing.Size(87, 21)
        Me.comboEmailMaxRate.TabIndex = 54
        Me.ToolTip1.SetToolTip(Me.comboEmailMaxRate, "Limit violation notification emails to a maximum rate.")
        '
        'chkExecuteExternal
        '
        Me.chkExecuteExternal.AutoSize = True
        Me.chkExecuteExternal.Location = New System.Drawing.Point(22, 208)
        Me.chkExecuteExternal.Name = "chkExecuteExternal"
        Me.chkExecuteExternal.Size = New System.Drawing.Size(236, 17)
        Me.chkExecuteExternal.TabIndex = 56
        Me.chkExecuteExternal.Text = "Execute external program on mask violations"
        Me.ToolTip1.SetToolTip(Me.chkExecuteExternal, "If unchecked, every trace violation will be reported. Check to limit reports to o" & _
        "nly channels exceeding a set failure rate.")
        Me.chkExecuteExternal.UseVisualStyleBackColor = True
        '
        'bttnSetExternalApp
        '
        Me.bttnSetExternalApp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.bttnSetExternalApp.Image = CType(resources.GetObject("bttnSetExternalApp.Image"), System.Drawing.Image)
        Me.bttnSetExternalApp.Location = New System.Drawing.Point(258, 224)
        Me.bttnSetExternalApp.Name = "bttnSetExternalApp"
        Me.bttnSetExternalApp.Size = New System.Drawing.Size(27, 25)
        Me.bttnSetExternalApp.TabIndex = 58
        Me.bttnSetExternalApp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnSetExternalApp, "Save and exit.")
        Me.bttnSetExternalApp.UseVisualStyleBackColor = True
        '
        'bttnProgramHelp
        '
        Me.bttnProgramHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnProgramHelp.FlatAppearance.BorderSize = 0
        Me.bttnProgramHelp.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnProgramHelp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnProgramHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnProgramHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnProgramHelp.ForeColor = System.Drawing.Color.White
        Me.bttnProgramHelp.Location = New System.Drawing.Point(474, -2)
        Me.bttnProgramHelp.Name = "bttnProgramHelp"
        Me.bttnProgramHelp.Size = New System.Drawing.Size(25, 24)
        Me.bttnProgramHelp.TabIndex = 5
        Me.bttnProgramHelp.Text = "?"
        Me.bttnProgramHelp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.bttnProgramHelp, "Program Help")
        Me.bttnProgramHelp.UseVisualStyleBackColor = True
        '
        'LblExternalAppPath
        '
        Me.LblExternalAppPath.AutoEllipsis = True
        Me.LblExternalAppPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblExternalAppPath.Location = New System.Drawing.Point(43, 227)
        Me.LblExternalAppPath.Name = "LblExternalAppPath"
        Me.LblExternalAppPath.Size = New System.Drawing.Size(215, 21)
        Me.LblExternalAppPath.TabIndex = 9
        Me.LblExternalAppPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.pnlTitleBar.Controls.Add(Me.bttnProgramHelp)
        Me.pnlTitleBar.Controls.Add(Me.bttnCloseApplication)
        Me.pnlTitleBar.Controls.Add(Me.lblTitleBar)
        Me.pnlTitleBar.Controls.Add(Me.PictureBox1)
        Me.pnlTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleBar.Location = New System.Drawing.Point(2, 2)
        Me.pnlTitleBar.Name = "pnlTitleBar"
        Me.pnlTitleBar.Size = New System.Drawing.Size(524, 22)
        Me.pnlTitleBar.TabIndex = 59
        '
        'bttnCloseApplication
        '
        Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
        Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"), System.Drawing.Image)
        Me.bttnCloseApplication.Location = New System.Drawing.Point(496, -3)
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
        Me.lblTitleBar.Location = New System.Drawing.Point(28, 3)
        Me.lblTitleBar.Name = "lblTitleBar"
        Me.lblTitleBar.Size = New System.Drawing.Size(234, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "MX280001A - Notification Configuration"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = My.Resources.Resources.VisionAcquireIcon
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.bttnOK)
        Me.Panel1.Controls.Add(Me.LblExternalAppPath)
        Me.Panel1.Controls.Add(Me.bttnCancel)
        Me.Panel1.Controls.Add(Me.bttnSetExternalApp)
        Me.Panel1.Controls.Add(Me.bttnTest)
        Me.Panel1.Controls.Add(Me.chkExecuteExternal)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(524, 258)
        Me.Panel1.TabIndex = 60
        '
        'frmEmailConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(528, 284)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEmailConfig"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Notification Configuration"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.updnPercentThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents bttnOK As System.Windows.Forms.Button
    Friend WithEvents bttnCancel As System.Windows.Forms.Button
    Friend WithEvents txtMailClient As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPortNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkUseAuthentication As System.Windows.Forms.CheckBox
    Friend WithEvents bttnTest As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkLimitNotifications As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents comboEmailMaxRate As System.Windows.Forms.ComboBox
    Friend WithEvents updnPercentThreshold As System.Windows.Forms.NumericUpDown
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents radioDetailReport As System.Windows.Forms.RadioButton
    Friend WithEvents radioSummaryReport As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkExecuteExternal As System.Windows.Forms.CheckBox
    Friend WithEvents bttnSetExternalApp As System.Windows.Forms.Button
    Friend WithEvents LblExternalAppPath As System.Windows.Forms.Label
    Friend WithEvents lblSoundFile As System.Windows.Forms.Label
    Friend WithEvents bttnOpenSoundFile As System.Windows.Forms.Button
    Friend WithEvents chkPlayAlarmSound As System.Windows.Forms.CheckBox
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnProgramHelp As System.Windows.Forms.Button
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents LabelInvalidEmail As System.Windows.Forms.Label
    Friend WithEvents LabelHostnameRequired As System.Windows.Forms.Label
End Class
