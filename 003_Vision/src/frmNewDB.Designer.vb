<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewDB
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewDB))
        Me.bttnOK = New System.Windows.Forms.Button()
        Me.bttnCancel = New System.Windows.Forms.Button()
        Me.radioImportBasestations = New System.Windows.Forms.RadioButton()
        Me.radioManualBSEntry = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtImportFileName = New System.Windows.Forms.TextBox()
        Me.bttnBrowse = New System.Windows.Forms.Button()
        Me.updnBSCount = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtAntPort = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.chkPreview = New System.Windows.Forms.CheckBox()
        Me.txtSCPIPort = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtHostName = New System.Windows.Forms.TextBox()
        Me.txtWebPort = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtBSName = New System.Windows.Forms.TextBox()
        Me.txtPreview = New System.Windows.Forms.TextBox()
        Me.updnChannelCount = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkFFT4 = New System.Windows.Forms.CheckBox()
        Me.chkFFT3 = New System.Windows.Forms.CheckBox()
        Me.chkFFT2 = New System.Windows.Forms.CheckBox()
        Me.chkFFT1 = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.chkPreamp4 = New System.Windows.Forms.CheckBox()
        Me.chkPreamp3 = New System.Windows.Forms.CheckBox()
        Me.chkPreamp2 = New System.Windows.Forms.CheckBox()
        Me.chkPreamp1 = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.updnRLOffset4 = New System.Windows.Forms.NumericUpDown()
        Me.updnRLOffset3 = New System.Windows.Forms.NumericUpDown()
        Me.updnRLOffset2 = New System.Windows.Forms.NumericUpDown()
        Me.updnRefLevel4 = New System.Windows.Forms.NumericUpDown()
        Me.updnRefLevel3 = New System.Windows.Forms.NumericUpDown()
        Me.updnRefLevel2 = New System.Windows.Forms.NumericUpDown()
        Me.updnVBW4 = New System.Windows.Forms.NumericUpDown()
        Me.updnVBW3 = New System.Windows.Forms.NumericUpDown()
        Me.updnVBW2 = New System.Windows.Forms.NumericUpDown()
        Me.updnRBW4 = New System.Windows.Forms.NumericUpDown()
        Me.updnRBW3 = New System.Windows.Forms.NumericUpDown()
        Me.updnRBW2 = New System.Windows.Forms.NumericUpDown()
        Me.updnSector4 = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.updnSectorCount = New System.Windows.Forms.NumericUpDown()
        Me.updnRLOffset1 = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.updnRefLevel1 = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.updnVBW1 = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.updnRBW1 = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.updnBW4 = New System.Windows.Forms.NumericUpDown()
        Me.updnBW3 = New System.Windows.Forms.NumericUpDown()
        Me.updnBW2 = New System.Windows.Forms.NumericUpDown()
        Me.updnBW1 = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.updnFreq4 = New System.Windows.Forms.NumericUpDown()
        Me.updnFreq3 = New System.Windows.Forms.NumericUpDown()
        Me.updnFreq2 = New System.Windows.Forms.NumericUpDown()
        Me.updnFreq1 = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.updnSector3 = New System.Windows.Forms.NumericUpDown()
        Me.updnSector2 = New System.Windows.Forms.NumericUpDown()
        Me.updnSector1 = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.rtfHelp = New System.Windows.Forms.RichTextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        CType(Me.updnBSCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.updnChannelCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.updnRLOffset4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRLOffset3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRLOffset2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRefLevel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRefLevel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRefLevel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnVBW4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnVBW3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnVBW2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRBW4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRBW3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRBW2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSector4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSectorCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRLOffset1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRefLevel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnVBW1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRBW1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnBW4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnBW3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnBW2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnBW1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnFreq4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnFreq3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnFreq2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnFreq1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSector3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSector2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSector1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlTitleBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'bttnOK
        '
        Me.bttnOK.Location = New System.Drawing.Point(287, 451)
        Me.bttnOK.Name = "bttnOK"
        Me.bttnOK.Size = New System.Drawing.Size(75, 31)
        Me.bttnOK.TabIndex = 3
        Me.bttnOK.Text = "OK"
        Me.bttnOK.UseVisualStyleBackColor = True
        '
        'bttnCancel
        '
        Me.bttnCancel.Location = New System.Drawing.Point(368, 451)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(75, 31)
        Me.bttnCancel.TabIndex = 4
        Me.bttnCancel.Text = "Cancel"
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'radioImportBasestations
        '
        Me.radioImportBasestations.AutoSize = True
        Me.radioImportBasestations.Checked = True
        Me.radioImportBasestations.Location = New System.Drawing.Point(12, 21)
        Me.radioImportBasestations.Name = "radioImportBasestations"
        Me.radioImportBasestations.Size = New System.Drawing.Size(146, 17)
        Me.radioImportBasestations.TabIndex = 0
        Me.radioImportBasestations.TabStop = True
        Me.radioImportBasestations.Text = "Import Monitor list from file"
        Me.radioImportBasestations.UseVisualStyleBackColor = True
        '
        'radioManualBSEntry
        '
        Me.radioManualBSEntry.AutoSize = True
        Me.radioManualBSEntry.Location = New System.Drawing.Point(12, 69)
        Me.radioManualBSEntry.Name = "radioManualBSEntry"
        Me.radioManualBSEntry.Size = New System.Drawing.Size(169, 17)
        Me.radioManualBSEntry.TabIndex = 6
        Me.radioManualBSEntry.Text = "Manual entry of Monitor details"
        Me.radioManualBSEntry.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(33, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Filename:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(176, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Number of Monitor entries to create:"
        '
        'txtImportFileName
        '
        Me.txtImportFileName.Location = New System.Drawing.Point(85, 41)
        Me.txtImportFileName.Name = "txtImportFileName"
        Me.txtImportFileName.Size = New System.Drawing.Size(296, 20)
        Me.txtImportFileName.TabIndex = 2
        '
        'bttnBrowse
        '
        Me.bttnBrowse.Image = CType(resources.GetObject("bttnBrowse.Image"), System.Drawing.Image)
        Me.bttnBrowse.Location = New System.Drawing.Point(383, 38)
        Me.bttnBrowse.Name = "bttnBrowse"
        Me.bttnBrowse.Size = New System.Drawing.Size(25, 24)
        Me.bttnBrowse.TabIndex = 3
        Me.bttnBrowse.UseVisualStyleBackColor = True
        '
        'updnBSCount
        '
        Me.updnBSCount.Enabled = False
        Me.updnBSCount.Location = New System.Drawing.Point(238, 92)
        Me.updnBSCount.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.updnBSCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnBSCount.Name = "updnBSCount"
        Me.updnBSCount.Size = New System.Drawing.Size(51, 20)
        Me.updnBSCount.TabIndex = 9
        Me.updnBSCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnBSCount.Value = New Decimal(New Integer() {24, 0, 0, 0})
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.txtAntPort)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.chkPreview)
        Me.GroupBox1.Controls.Add(Me.txtSCPIPort)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.txtHostName)
        Me.GroupBox1.Controls.Add(Me.txtWebPort)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.radioImportBasestations)
        Me.GroupBox1.Controls.Add(Me.updnBSCount)
        Me.GroupBox1.Controls.Add(Me.txtBSName)
        Me.GroupBox1.Controls.Add(Me.radioManualBSEntry)
        Me.GroupBox1.Controls.Add(Me.bttnBrowse)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtImportFileName)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtPreview)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(437, 166)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Spectrum Monitor/Analyzer Description"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(311, 95)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(61, 13)
        Me.Label19.TabIndex = 17
        Me.Label19.Text = "Ant. Port #:"
        '
        'txtAntPort
        '
        Me.txtAntPort.Location = New System.Drawing.Point(378, 92)
        Me.txtAntPort.MaxLength = 7
        Me.txtAntPort.Name = "txtAntPort"
        Me.txtAntPort.Size = New System.Drawing.Size(47, 20)
        Me.txtAntPort.TabIndex = 18
        Me.txtAntPort.Text = "[nn]"
        Me.txtAntPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(311, 143)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(63, 13)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Cmd Port #:"
        '
        'chkPreview
        '
        Me.chkPreview.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkPreview.Enabled = False
        Me.chkPreview.Image = CType(resources.GetObject("chkPreview.Image"), System.Drawing.Image)
        Me.chkPreview.Location = New System.Drawing.Point(408, 38)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(25, 24)
        Me.chkPreview.TabIndex = 4
        Me.chkPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'txtSCPIPort
        '
        Me.txtSCPIPort.Location = New System.Drawing.Point(378, 140)
        Me.txtSCPIPort.MaxLength = 7
        Me.txtSCPIPort.Name = "txtSCPIPort"
        Me.txtSCPIPort.Size = New System.Drawing.Size(47, 20)
        Me.txtSCPIPort.TabIndex = 13
        Me.txtSCPIPort.Text = "9001"
        Me.txtSCPIPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(29, 143)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(97, 13)
        Me.Label14.TabIndex = 12
        Me.Label14.Text = "Monitor host name:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(311, 119)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 13)
        Me.Label16.TabIndex = 14
        Me.Label16.Text = "Live Port #:"
        '
        'txtHostName
        '
        Me.txtHostName.Location = New System.Drawing.Point(134, 140)
        Me.txtHostName.MaxLength = 128
        Me.txtHostName.Name = "txtHostName"
        Me.txtHostName.Size = New System.Drawing.Size(155, 20)
        Me.txtHostName.TabIndex = 0
        Me.txtHostName.Text = "monitor[nn].example"
        '
        'txtWebPort
        '
        Me.txtWebPort.Location = New System.Drawing.Point(378, 116)
        Me.txtWebPort.MaxLength = 6
        Me.txtWebPort.Name = "txtWebPort"
        Me.txtWebPort.Size = New System.Drawing.Size(47, 20)
        Me.txtWebPort.TabIndex = 15
        Me.txtWebPort.Text = "80"
        Me.txtWebPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(29, 119)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(74, 13)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Monitor name:"
        '
        'txtBSName
        '
        Me.txtBSName.Location = New System.Drawing.Point(134, 116)
        Me.txtBSName.MaxLength = 128
        Me.txtBSName.Name = "txtBSName"
        Me.txtBSName.Size = New System.Drawing.Size(155, 20)
        Me.txtBSName.TabIndex = 11
        Me.txtBSName.Text = "Monitor [nn]"
        '
        'txtPreview
        '
        Me.txtPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPreview.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPreview.Location = New System.Drawing.Point(6, 69)
        Me.txtPreview.Margin = New System.Windows.Forms.Padding(12, 3, 3, 3)
        Me.txtPreview.Multiline = True
        Me.txtPreview.Name = "txtPreview"
        Me.txtPreview.ReadOnly = True
        Me.txtPreview.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtPreview.Size = New System.Drawing.Size(425, 93)
        Me.txtPreview.TabIndex = 7
        Me.txtPreview.Visible = False
        Me.txtPreview.WordWrap = False
        '
        'updnChannelCount
        '
        Me.updnChannelCount.Location = New System.Drawing.Point(183, 18)
        Me.updnChannelCount.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.updnChannelCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnChannelCount.Name = "updnChannelCount"
        Me.updnChannelCount.Size = New System.Drawing.Size(51, 20)
        Me.updnChannelCount.TabIndex = 1
        Me.updnChannelCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnChannelCount.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(142, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Number of channels/Monitor"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkFFT4)
        Me.GroupBox2.Controls.Add(Me.chkFFT3)
        Me.GroupBox2.Controls.Add(Me.chkFFT2)
        Me.GroupBox2.Controls.Add(Me.chkFFT1)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.chkPreamp4)
        Me.GroupBox2.Controls.Add(Me.chkPreamp3)
        Me.GroupBox2.Controls.Add(Me.chkPreamp2)
        Me.GroupBox2.Controls.Add(Me.chkPreamp1)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.updnRLOffset4)
        Me.GroupBox2.Controls.Add(Me.updnRLOffset3)
        Me.GroupBox2.Controls.Add(Me.updnRLOffset2)
        Me.GroupBox2.Controls.Add(Me.updnRefLevel4)
        Me.GroupBox2.Controls.Add(Me.updnRefLevel3)
        Me.GroupBox2.Controls.Add(Me.updnRefLevel2)
        Me.GroupBox2.Controls.Add(Me.updnVBW4)
        Me.GroupBox2.Controls.Add(Me.updnVBW3)
        Me.GroupBox2.Controls.Add(Me.updnVBW2)
        Me.GroupBox2.Controls.Add(Me.updnRBW4)
        Me.GroupBox2.Controls.Add(Me.updnRBW3)
        Me.GroupBox2.Controls.Add(Me.updnRBW2)
        Me.GroupBox2.Controls.Add(Me.updnSector4)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.updnSectorCount)
        Me.GroupBox2.Controls.Add(Me.updnRLOffset1)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.updnRefLevel1)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.updnVBW1)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.updnRBW1)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.updnBW4)
        Me.GroupBox2.Controls.Add(Me.updnBW3)
        Me.GroupBox2.Controls.Add(Me.updnBW2)
        Me.GroupBox2.Controls.Add(Me.updnBW1)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.updnFreq4)
        Me.GroupBox2.Controls.Add(Me.updnFreq3)
        Me.GroupBox2.Controls.Add(Me.updnFreq2)
        Me.GroupBox2.Controls.Add(Me.updnFreq1)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.updnSector3)
        Me.GroupBox2.Controls.Add(Me.updnSector2)
        Me.GroupBox2.Controls.Add(Me.updnSector1)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.updnChannelCount)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 184)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(437, 262)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Channel Description"
        '
        'chkFFT4
        '
        Me.chkFFT4.AutoSize = True
        Me.chkFFT4.Checked = True
        Me.chkFFT4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFFT4.Location = New System.Drawing.Point(377, 239)
        Me.chkFFT4.Name = "chkFFT4"
        Me.chkFFT4.Size = New System.Drawing.Size(40, 17)
        Me.chkFFT4.TabIndex = 48
        Me.chkFFT4.Text = "On"
        Me.chkFFT4.UseVisualStyleBackColor = True
        '
        'chkFFT3
        '
        Me.chkFFT3.AutoSize = True
        Me.chkFFT3.Checked = True
        Me.chkFFT3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFFT3.Location = New System.Drawing.Point(312, 239)
        Me.chkFFT3.Name = "chkFFT3"
        Me.chkFFT3.Size = New System.Drawing.Size(40, 17)
        Me.chkFFT3.TabIndex = 47
        Me.chkFFT3.Text = "On"
        Me.chkFFT3.UseVisualStyleBackColor = True
        '
        'chkFFT2
        '
        Me.chkFFT2.AutoSize = True
        Me.chkFFT2.Checked = True
        Me.chkFFT2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFFT2.Location = New System.Drawing.Point(247, 239)
        Me.chkFFT2.Name = "chkFFT2"
        Me.chkFFT2.Size = New System.Drawing.Size(40, 17)
        Me.chkFFT2.TabIndex = 46
        Me.chkFFT2.Text = "On"
        Me.chkFFT2.UseVisualStyleBackColor = True
        '
        'chkFFT1
        '
        Me.chkFFT1.AutoSize = True
        Me.chkFFT1.Checked = True
        Me.chkFFT1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFFT1.Location = New System.Drawing.Point(182, 238)
        Me.chkFFT1.Name = "chkFFT1"
        Me.chkFFT1.Size = New System.Drawing.Size(40, 17)
        Me.chkFFT1.TabIndex = 45
        Me.chkFFT1.Text = "On"
        Me.chkFFT1.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(10, 240)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(29, 13)
        Me.Label17.TabIndex = 44
        Me.Label17.Text = "FFT:"
        '
        'chkPreamp4
        '
        Me.chkPreamp4.AutoSize = True
        Me.chkPreamp4.Location = New System.Drawing.Point(377, 216)
        Me.chkPreamp4.Name = "chkPreamp4"
        Me.chkPreamp4.Size = New System.Drawing.Size(40, 17)
        Me.chkPreamp4.TabIndex = 43
        Me.chkPreamp4.Text = "On"
        Me.chkPreamp4.UseVisualStyleBackColor = True
        '
        'chkPreamp3
        '
        Me.chkPreamp3.AutoSize = True
        Me.chkPreamp3.Location = New System.Drawing.Point(312, 216)
        Me.chkPreamp3.Name = "chkPreamp3"
        Me.chkPreamp3.Size = New System.Drawing.Size(40, 17)
        Me.chkPreamp3.TabIndex = 42
        Me.chkPreamp3.Text = "On"
        Me.chkPreamp3.UseVisualStyleBackColor = True
        '
        'chkPreamp2
        '
        Me.chkPreamp2.AutoSize = True
        Me.chkPreamp2.Location = New System.Drawing.Point(247, 216)
        Me.chkPreamp2.Name = "chkPreamp2"
        Me.chkPreamp2.Size = New System.Drawing.Size(40, 17)
        Me.chkPreamp2.TabIndex = 41
        Me.chkPreamp2.Text = "On"
        Me.chkPreamp2.UseVisualStyleBackColor = True
        '
        'chkPreamp1
        '
        Me.chkPreamp1.AutoSize = True
        Me.chkPreamp1.Location = New System.Drawing.Point(182, 215)
        Me.chkPreamp1.Name = "chkPreamp1"
        Me.chkPreamp1.Size = New System.Drawing.Size(40, 17)
        Me.chkPreamp1.TabIndex = 40
        Me.chkPreamp1.Text = "On"
        Me.chkPreamp1.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(10, 217)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(46, 13)
        Me.Label12.TabIndex = 39
        Me.Label12.Text = "Preamp:"
        '
        'updnRLOffset4
        '
        Me.updnRLOffset4.DecimalPlaces = 1
        Me.updnRLOffset4.Location = New System.Drawing.Point(363, 193)
        Me.updnRLOffset4.Maximum = New Decimal(New Integer() {80, 0, 0, 0})
        Me.updnRLOffset4.Minimum = New Decimal(New Integer() {80, 0, 0, -2147483648})
        Me.updnRLOffset4.Name = "updnRLOffset4"
        Me.updnRLOffset4.Size = New System.Drawing.Size(67, 20)
        Me.updnRLOffset4.TabIndex = 38
        Me.updnRLOffset4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'updnRLOffset3
        '
        Me.updnRLOffset3.DecimalPlaces = 1
        Me.updnRLOffset3.Location = New System.Drawing.Point(295, 193)
        Me.updnRLOffset3.Maximum = New Decimal(New Integer() {80, 0, 0, 0})
        Me.updnRLOffset3.Minimum = New Decimal(New Integer() {80, 0, 0, -2147483648})
        Me.updnRLOffset3.Name = "updnRLOffset3"
        Me.updnRLOffset3.Size = New System.Drawing.Size(67, 20)
        Me.updnRLOffset3.TabIndex = 37
        Me.updnRLOffset3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'updnRLOffset2
        '
        Me.updnRLOffset2.DecimalPlaces = 1
        Me.updnRLOffset2.Location = New System.Drawing.Point(227, 193)
        Me.updnRLOffset2.Maximum = New Decimal(New Integer() {80, 0, 0, 0})
        Me.updnRLOffset2.Minimum = New Decimal(New Integer() {80, 0, 0, -2147483648})
        Me.updnRLOffset2.Name = "updnRLOffset2"
        Me.updnRLOffset2.Size = New System.Drawing.Size(67, 20)
        Me.updnRLOffset2.TabIndex = 36
        Me.updnRLOffset2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'updnRefLevel4
        '
        Me.updnRefLevel4.DecimalPlaces = 1
        Me.updnRefLevel4.Location = New System.Drawing.Point(363, 170)
        Me.updnRefLevel4.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.updnRefLevel4.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.updnRefLevel4.Name = "updnRefLevel4"
        Me.updnRefLevel4.Size = New System.Drawing.Size(67, 20)
        Me.updnRefLevel4.TabIndex = 33
        Me.updnRefLevel4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnRefLevel4.Value = New Decimal(New Integer() {30, 0, 0, -2147483648})
        '
        'updnRefLevel3
        '
        Me.updnRefLevel3.DecimalPlaces = 1
        Me.updnRefLevel3.Location = New System.Drawing.Point(295, 170)
        Me.updnRefLevel3.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.updnRefLevel3.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.updnRefLevel3.Name = "updnRefLevel3"
        Me.updnRefLevel3.Size = New System.Drawing.Size(67, 20)
        Me.updnRefLevel3.TabIndex = 32
        Me.updnRefLevel3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnRefLevel3.Value = New Decimal(New Integer() {30, 0, 0, -2147483648})
        '
        'updnRefLevel2
        '
        Me.updnRefLevel2.DecimalPlaces = 1
        Me.updnRefLevel2.Location = New System.Drawing.Point(227, 170)
        Me.updnRefLevel2.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.updnRefLevel2.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.updnRefLevel2.Name = "updnRefLevel2"
        Me.updnRefLevel2.Size = New System.Drawing.Size(67, 20)
        Me.updnRefLevel2.TabIndex = 31
        Me.updnRefLevel2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnRefLevel2.Value = New Decimal(New Integer() {30, 0, 0, -2147483648})
        '
        'updnVBW4
        '
        Me.updnVBW4.DecimalPlaces = 3
        Me.updnVBW4.Location = New System.Drawing.Point(363, 147)
        Me.updnVBW4.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.updnVBW4.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.updnVBW4.Name = "updnVBW4"
        Me.updnVBW4.Size = New System.Drawing.Size(67, 20)
        Me.updnVBW4.TabIndex = 28
        Me.updnVBW4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnVBW4.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'updnVBW3
        '
        Me.updnVBW3.DecimalPlaces = 3
        Me.updnVBW3.Location = New System.Drawing.Point(295, 147)
        Me.updnVBW3.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.updnVBW3.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.updnVBW3.Name = "updnVBW3"
        Me.updnVBW3.Size = New System.Drawing.Size(67, 20)
        Me.updnVBW3.TabIndex = 27
        Me.updnVBW3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnVBW3.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'updnVBW2
        '
        Me.updnVBW2.DecimalPlaces = 3
        Me.updnVBW2.Location = New System.Drawing.Point(227, 147)
        Me.updnVBW2.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.updnVBW2.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.updnVBW2.Name = "updnVBW2"
        Me.updnVBW2.Size = New System.Drawing.Size(67, 20)
        Me.updnVBW2.TabIndex = 26
        Me.updnVBW2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnVBW2.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'updnRBW4
        '
        Me.updnRBW4.DecimalPlaces = 3
        Me.updnRBW4.Location = New System.Drawing.Point(363, 123)
        Me.updnRBW4.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.updnRBW4.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.updnRBW4.Name = "updnRBW4"
        Me.updnRBW4.Size = New System.Drawing.Size(67, 20)
        Me.updnRBW4.TabIndex = 23
        Me.updnRBW4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnRBW4.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'updnRBW3
        '
        Me.updnRBW3.DecimalPlaces = 3
        Me.updnRBW3.Location = New System.Drawing.Point(295, 123)
        Me.updnRBW3.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.updnRBW3.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.updnRBW3.Name = "updnRBW3"
        Me.updnRBW3.Size = New System.Drawing.Size(67, 20)
        Me.updnRBW3.TabIndex = 22
        Me.updnRBW3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnRBW3.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'updnRBW2
        '
        Me.updnRBW2.DecimalPlaces = 3
        Me.updnRBW2.Location = New System.Drawing.Point(227, 123)
        Me.updnRBW2.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.updnRBW2.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.updnRBW2.Name = "updnRBW2"
        Me.updnRBW2.Size = New System.Drawing.Size(67, 20)
        Me.updnRBW2.TabIndex = 21
        Me.updnRBW2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnRBW2.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'updnSector4
        '
        Me.updnSector4.Location = New System.Drawing.Point(379, 41)
        Me.updnSector4.Maximum = New Decimal(New Integer() {359, 0, 0, 0})
        Me.updnSector4.Name = "updnSector4"
        Me.updnSector4.Size = New System.Drawing.Size(51, 20)
        Me.updnSector4.TabIndex = 8
        Me.updnSector4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnSector4.Value = New Decimal(New Integer() {315, 0, 0, 0})
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(278, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Number of sectors:"
        '
        'updnSectorCount
        '
        Me.updnSectorCount.Location = New System.Drawing.Point(379, 18)
        Me.updnSectorCount.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.updnSectorCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnSectorCount.Name = "updnSectorCount"
        Me.updnSectorCount.Size = New System.Drawing.Size(51, 20)
        Me.updnSectorCount.TabIndex = 3
        Me.updnSectorCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnSectorCount.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'updnRLOffset1
        '
        Me.updnRLOffset1.DecimalPlaces = 1
        Me.updnRLOffset1.Location = New System.Drawing.Point(159, 193)
        Me.updnRLOffset1.Maximum = New Decimal(New Integer() {80, 0, 0, 0})
        Me.updnRLOffset1.Minimum = New Decimal(New Integer() {80, 0, 0, -2147483648})
        Me.updnRLOffset1.Name = "updnRLOffset1"
        Me.updnRLOffset1.Size = New System.Drawing.Size(67, 20)
        Me.updnRLOffset1.TabIndex = 35
        Me.updnRLOffset1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 195)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(142, 13)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "Reference Level Offset (dB):"
        '
        'updnRefLevel1
        '
        Me.updnRefLevel1.DecimalPlaces = 1
        Me.updnRefLevel1.Location = New System.Drawing.Point(159, 170)
        Me.updnRefLevel1.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.updnRefLevel1.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.updnRefLevel1.Name = "updnRefLevel1"
        Me.updnRefLevel1.Size = New System.Drawing.Size(67, 20)
        Me.updnRefLevel1.TabIndex = 30
        Me.updnRefLevel1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnRefLevel1.Value = New Decimal(New Integer() {30, 0, 0, -2147483648})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 172)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(119, 13)
        Me.Label9.TabIndex = 29
        Me.Label9.Text = "Reference Level (dBm):"
        '
        'updnVBW1
        '
        Me.updnVBW1.DecimalPlaces = 3
        Me.updnVBW1.Location = New System.Drawing.Point(159, 147)
        Me.updnVBW1.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.updnVBW1.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.updnVBW1.Name = "updnVBW1"
        Me.updnVBW1.Size = New System.Drawing.Size(67, 20)
        Me.updnVBW1.TabIndex = 25
        Me.updnVBW1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnVBW1.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 149)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 13)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "VBW (kHz):"
        '
        'updnRBW1
        '
        Me.updnRBW1.DecimalPlaces = 3
        Me.updnRBW1.Location = New System.Drawing.Point(159, 123)
        Me.updnRBW1.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.updnRBW1.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.updnRBW1.Name = "updnRBW1"
        Me.updnRBW1.Size = New System.Drawing.Size(67, 20)
        Me.updnRBW1.TabIndex = 20
        Me.updnRBW1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnRBW1.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 125)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 13)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "RBW (kHz):"
        '
        'updnBW4
        '
        Me.updnBW4.DecimalPlaces = 3
        Me.updnBW4.Location = New System.Drawing.Point(363, 100)
        Me.updnBW4.Maximum = New Decimal(New Integer() {54000, 0, 0, 0})
        Me.updnBW4.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.updnBW4.Name = "updnBW4"
        Me.updnBW4.Size = New System.Drawing.Size(67, 20)
        Me.updnBW4.TabIndex = 18
        Me.updnBW4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnBW4.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'updnBW3
        '
        Me.updnBW3.DecimalPlaces = 3
        Me.updnBW3.Location = New System.Drawing.Point(295, 100)
        Me.updnBW3.Maximum = New Decimal(New Integer() {54000, 0, 0, 0})
        Me.updnBW3.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.updnBW3.Name = "updnBW3"
        Me.updnBW3.Size = New System.Drawing.Size(67, 20)
        Me.updnBW3.TabIndex = 17
        Me.updnBW3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnBW3.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'updnBW2
        '
        Me.updnBW2.DecimalPlaces = 3
        Me.updnBW2.Location = New System.Drawing.Point(227, 100)
        Me.updnBW2.Maximum = New Decimal(New Integer() {54000, 0, 0, 0})
        Me.updnBW2.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.updnBW2.Name = "updnBW2"
        Me.updnBW2.Size = New System.Drawing.Size(67, 20)
        Me.updnBW2.TabIndex = 16
        Me.updnBW2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnBW2.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'updnBW1
        '
        Me.updnBW1.DecimalPlaces = 3
        Me.updnBW1.Location = New System.Drawing.Point(159, 100)
        Me.updnBW1.Maximum = New Decimal(New Integer() {54000, 0, 0, 0})
        Me.updnBW1.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.updnBW1.Name = "updnBW1"
        Me.updnBW1.Size = New System.Drawing.Size(67, 20)
        Me.updnBW1.TabIndex = 15
        Me.updnBW1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnBW1.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 102)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(133, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Channel Bandwidth (MHz):"
        '
        'updnFreq4
        '
        Me.updnFreq4.DecimalPlaces = 3
        Me.updnFreq4.Location = New System.Drawing.Point(363, 77)
        Me.updnFreq4.Maximum = New Decimal(New Integer() {54000, 0, 0, 0})
        Me.updnFreq4.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.updnFreq4.Name = "updnFreq4"
        Me.updnFreq4.Size = New System.Drawing.Size(67, 20)
        Me.updnFreq4.TabIndex = 13
        Me.updnFreq4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnFreq4.Value = New Decimal(New Integer() {900, 0, 0, 0})
        '
        'updnFreq3
        '
        Me.updnFreq3.DecimalPlaces = 3
        Me.updnFreq3.Location = New System.Drawing.Point(295, 77)
        Me.updnFreq3.Maximum = New Decimal(New Integer() {54000, 0, 0, 0})
        Me.updnFreq3.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.updnFreq3.Name = "updnFreq3"
        Me.updnFreq3.Size = New System.Drawing.Size(67, 20)
        Me.updnFreq3.TabIndex = 12
        Me.updnFreq3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnFreq3.Value = New Decimal(New Integer() {700, 0, 0, 0})
        '
        'updnFreq2
        '
        Me.updnFreq2.DecimalPlaces = 3
        Me.updnFreq2.Location = New System.Drawing.Point(227, 77)
        Me.updnFreq2.Maximum = New Decimal(New Integer() {54000, 0, 0, 0})
        Me.updnFreq2.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.updnFreq2.Name = "updnFreq2"
        Me.updnFreq2.Size = New System.Drawing.Size(67, 20)
        Me.updnFreq2.TabIndex = 11
        Me.updnFreq2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnFreq2.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'updnFreq1
        '
        Me.updnFreq1.DecimalPlaces = 3
        Me.updnFreq1.Location = New System.Drawing.Point(159, 77)
        Me.updnFreq1.Maximum = New Decimal(New Integer() {54000, 0, 0, 0})
        Me.updnFreq1.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.updnFreq1.Name = "updnFreq1"
        Me.updnFreq1.Size = New System.Drawing.Size(67, 20)
        Me.updnFreq1.TabIndex = 10
        Me.updnFreq1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnFreq1.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 79)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(133, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Channel Frequency (MHz):"
        '
        'updnSector3
        '
        Me.updnSector3.Location = New System.Drawing.Point(313, 41)
        Me.updnSector3.Maximum = New Decimal(New Integer() {359, 0, 0, 0})
        Me.updnSector3.Name = "updnSector3"
        Me.updnSector3.Size = New System.Drawing.Size(51, 20)
        Me.updnSector3.TabIndex = 7
        Me.updnSector3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnSector3.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'updnSector2
        '
        Me.updnSector2.Location = New System.Drawing.Point(248, 41)
        Me.updnSector2.Maximum = New Decimal(New Integer() {359, 0, 0, 0})
        Me.updnSector2.Name = "updnSector2"
        Me.updnSector2.Size = New System.Drawing.Size(51, 20)
        Me.updnSector2.TabIndex = 6
        Me.updnSector2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnSector2.Value = New Decimal(New Integer() {180, 0, 0, 0})
        '
        'updnSector1
        '
        Me.updnSector1.Location = New System.Drawing.Point(183, 41)
        Me.updnSector1.Maximum = New Decimal(New Integer() {359, 0, 0, 0})
        Me.updnSector1.Name = "updnSector1"
        Me.updnSector1.Size = New System.Drawing.Size(51, 20)
        Me.updnSector1.TabIndex = 5
        Me.updnSector1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnSector1.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(166, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Sector center direction (Degrees):"
        '
        'CheckBox1
        '
        Me.CheckBox1.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox1.Location = New System.Drawing.Point(11, 451)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(65, 32)
        Me.CheckBox1.TabIndex = 2
        Me.CheckBox1.Text = "Help"
        Me.CheckBox1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'rtfHelp
        '
        Me.rtfHelp.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtfHelp.Location = New System.Drawing.Point(466, 14)
        Me.rtfHelp.Margin = New System.Windows.Forms.Padding(30, 3, 3, 3)
        Me.rtfHelp.Name = "rtfHelp"
        Me.rtfHelp.ReadOnly = True
        Me.rtfHelp.Size = New System.Drawing.Size(526, 455)
        Me.rtfHelp.TabIndex = 5
        Me.rtfHelp.Text = ""
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.rtfHelp)
        Me.Panel1.Controls.Add(Me.bttnOK)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.bttnCancel)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(1001, 487)
        Me.Panel1.TabIndex = 6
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
        Me.pnlTitleBar.Size = New System.Drawing.Size(1001, 22)
        Me.pnlTitleBar.TabIndex = 56
        '
        'bttnCloseApplication
        '
        Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
        Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"), System.Drawing.Image)
        Me.bttnCloseApplication.Location = New System.Drawing.Point(973, -3)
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
        Me.lblTitleBar.Size = New System.Drawing.Size(171, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "New Database Description"
        '
        'frmNewDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1005, 513)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewDB"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " New Database Description"
        CType(Me.updnBSCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.updnChannelCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.updnRLOffset4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRLOffset3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRLOffset2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRefLevel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRefLevel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRefLevel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnVBW4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnVBW3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnVBW2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRBW4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRBW3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRBW2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSector4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSectorCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRLOffset1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRefLevel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnVBW1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRBW1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnBW4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnBW3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnBW2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnBW1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnFreq4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnFreq3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnFreq2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnFreq1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSector3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSector2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSector1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bttnOK As System.Windows.Forms.Button
    Friend WithEvents bttnCancel As System.Windows.Forms.Button
    Friend WithEvents radioImportBasestations As System.Windows.Forms.RadioButton
    Friend WithEvents radioManualBSEntry As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtImportFileName As System.Windows.Forms.TextBox
    Friend WithEvents bttnBrowse As System.Windows.Forms.Button
    Friend WithEvents updnBSCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents updnChannelCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents updnRLOffset1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents updnRefLevel1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents updnVBW1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents updnRBW1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents updnBW4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnBW3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnBW2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnBW1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents updnFreq4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnFreq3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnFreq2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnFreq1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents updnSector3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnSector2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnSector1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents updnSector4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents updnSectorCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents rtfHelp As System.Windows.Forms.RichTextBox
    Friend WithEvents updnRLOffset4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnRLOffset3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnRLOffset2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnRefLevel4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnRefLevel3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnRefLevel2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnVBW4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnVBW3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnVBW2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnRBW4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnRBW3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnRBW2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkPreamp4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPreamp3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPreamp2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPreamp1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtBSName As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtHostName As System.Windows.Forms.TextBox
    Friend WithEvents txtPreview As System.Windows.Forms.TextBox
    Friend WithEvents chkPreview As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtSCPIPort As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtWebPort As System.Windows.Forms.TextBox
    Friend WithEvents chkFFT4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkFFT3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkFFT2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkFFT1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtAntPort As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
End Class
