<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddMany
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddMany))
    Me.comboVBW = New System.Windows.Forms.ComboBox()
    Me.comboRBW = New System.Windows.Forms.ComboBox()
    Me.txtLowerLimit = New System.Windows.Forms.TextBox()
    Me.txtUpperLimit = New System.Windows.Forms.TextBox()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.updnChannel = New System.Windows.Forms.NumericUpDown()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.chkPreamp = New System.Windows.Forms.CheckBox()
    Me.txtReferenceLevel = New System.Windows.Forms.TextBox()
    Me.txtStopFreq = New System.Windows.Forms.TextBox()
    Me.txtStartFreq = New System.Windows.Forms.TextBox()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label18 = New System.Windows.Forms.Label()
    Me.Label19 = New System.Windows.Forms.Label()
    Me.Label20 = New System.Windows.Forms.Label()
    Me.Label21 = New System.Windows.Forms.Label()
    Me.Label22 = New System.Windows.Forms.Label()
    Me.Label24 = New System.Windows.Forms.Label()
    Me.lblStopUnits = New System.Windows.Forms.Label()
    Me.lblStartUnits = New System.Windows.Forms.Label()
    Me.updnAntenna = New System.Windows.Forms.NumericUpDown()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.CheckBox1 = New System.Windows.Forms.CheckBox()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.lblChannelSpan = New System.Windows.Forms.Label()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.bttnAdd = New System.Windows.Forms.Button()
    Me.bttnClose = New System.Windows.Forms.Button()
    Me.bttnMonitorViewOnWeb = New System.Windows.Forms.Button()
    Me.bttnReplace = New System.Windows.Forms.Button()
    Me.chkSplitFrequencies = New System.Windows.Forms.CheckBox()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.Label12 = New System.Windows.Forms.Label()
    Me.txtPoints = New System.Windows.Forms.TextBox()
    Me.comboHostname = New System.Windows.Forms.ComboBox()
    Me.bttnInsert = New System.Windows.Forms.Button()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.pnlTitleBar = New System.Windows.Forms.Panel()
    Me.bttnCloseApplication = New System.Windows.Forms.Button()
    Me.lblTitleBar = New System.Windows.Forms.Label()
    CType(Me.updnChannel, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.updnAntenna, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Panel1.SuspendLayout()
    Me.pnlTitleBar.SuspendLayout()
    Me.SuspendLayout()
    '
    'comboVBW
    '
    Me.comboVBW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.comboVBW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.comboVBW.FormattingEnabled = True
    Me.comboVBW.Items.AddRange(New Object() {"10 Hz", "30 Hz", "100 Hz", "300 Hz", "1 kHz", "3 kHz", "10 kHz", "30 kHz", "100 kHz", "300 kHz", "1 MHz", "3 MHz"})
    Me.comboVBW.Location = New System.Drawing.Point(127, 161)
    Me.comboVBW.Name = "comboVBW"
    Me.comboVBW.Size = New System.Drawing.Size(95, 21)
    Me.comboVBW.TabIndex = 18
    '
    'comboRBW
    '
    Me.comboRBW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.comboRBW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.comboRBW.FormattingEnabled = True
    Me.comboRBW.Items.AddRange(New Object() {"10 Hz", "30 Hz", "100 Hz", "300 Hz", "1 kHz", "3 kHz", "10 kHz", "30 kHz", "100 kHz", "300 kHz", "1 MHz", "3 MHz"})
    Me.comboRBW.Location = New System.Drawing.Point(127, 138)
    Me.comboRBW.Name = "comboRBW"
    Me.comboRBW.Size = New System.Drawing.Size(95, 21)
    Me.comboRBW.TabIndex = 16
    '
    'txtLowerLimit
    '
    Me.txtLowerLimit.Location = New System.Drawing.Point(127, 229)
    Me.txtLowerLimit.Name = "txtLowerLimit"
    Me.txtLowerLimit.Size = New System.Drawing.Size(64, 20)
    Me.txtLowerLimit.TabIndex = 26
    Me.txtLowerLimit.Text = "None"
    Me.txtLowerLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'txtUpperLimit
    '
    Me.txtUpperLimit.Location = New System.Drawing.Point(127, 207)
    Me.txtUpperLimit.Name = "txtUpperLimit"
    Me.txtUpperLimit.Size = New System.Drawing.Size(64, 20)
    Me.txtUpperLimit.TabIndex = 23
    Me.txtUpperLimit.Text = "None"
    Me.txtUpperLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(198, 234)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(28, 13)
    Me.Label3.TabIndex = 27
    Me.Label3.Text = "dBm"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(198, 212)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(28, 13)
    Me.Label5.TabIndex = 24
    Me.Label5.Text = "dBm"
    '
    'updnChannel
    '
    Me.updnChannel.Location = New System.Drawing.Point(127, 29)
    Me.updnChannel.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
    Me.updnChannel.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.updnChannel.Name = "updnChannel"
    Me.updnChannel.Size = New System.Drawing.Size(44, 20)
    Me.updnChannel.TabIndex = 4
    Me.updnChannel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    Me.updnChannel.Value = New Decimal(New Integer() {1, 0, 0, 0})
    '
    'Label2
    '
    Me.Label2.Location = New System.Drawing.Point(13, 31)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(111, 13)
    Me.Label2.TabIndex = 3
    Me.Label2.Text = "Channels to add: . . . . . . . "
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(13, 9)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(111, 13)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "Hostname/URL: . . . . . . . "
    '
    'chkPreamp
    '
    Me.chkPreamp.AutoSize = True
    Me.chkPreamp.Location = New System.Drawing.Point(129, 253)
    Me.chkPreamp.Name = "chkPreamp"
    Me.chkPreamp.Size = New System.Drawing.Size(15, 14)
    Me.chkPreamp.TabIndex = 29
    Me.chkPreamp.UseVisualStyleBackColor = True
    '
    'txtReferenceLevel
    '
    Me.txtReferenceLevel.Location = New System.Drawing.Point(127, 185)
    Me.txtReferenceLevel.Name = "txtReferenceLevel"
    Me.txtReferenceLevel.Size = New System.Drawing.Size(64, 20)
    Me.txtReferenceLevel.TabIndex = 20
    Me.txtReferenceLevel.Text = "-50"
    Me.txtReferenceLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'txtStopFreq
    '
    Me.txtStopFreq.Location = New System.Drawing.Point(127, 96)
    Me.txtStopFreq.Name = "txtStopFreq"
    Me.txtStopFreq.Size = New System.Drawing.Size(64, 20)
    Me.txtStopFreq.TabIndex = 11
    Me.txtStopFreq.Text = "605"
    Me.txtStopFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'txtStartFreq
    '
    Me.txtStartFreq.Location = New System.Drawing.Point(127, 74)
    Me.txtStartFreq.Name = "txtStartFreq"
    Me.txtStartFreq.Size = New System.Drawing.Size(64, 20)
    Me.txtStartFreq.TabIndex = 8
    Me.txtStartFreq.Text = "595"
    Me.txtStartFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'Label4
    '
    Me.Label4.Location = New System.Drawing.Point(13, 251)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(111, 13)
    Me.Label4.TabIndex = 28
    Me.Label4.Text = "Preamp:  . . . . . . . . . . . ."
    '
    'Label18
    '
    Me.Label18.Location = New System.Drawing.Point(13, 188)
    Me.Label18.Name = "Label18"
    Me.Label18.Size = New System.Drawing.Size(111, 13)
    Me.Label18.TabIndex = 19
    Me.Label18.Text = "Reference Level: . . . . . . . "
    '
    'Label19
    '
    Me.Label19.Location = New System.Drawing.Point(13, 164)
    Me.Label19.Name = "Label19"
    Me.Label19.Size = New System.Drawing.Size(111, 13)
    Me.Label19.TabIndex = 17
    Me.Label19.Text = "VBW: . . . . . . . . . . . . . . "
    '
    'Label20
    '
    Me.Label20.Location = New System.Drawing.Point(13, 141)
    Me.Label20.Name = "Label20"
    Me.Label20.Size = New System.Drawing.Size(111, 13)
    Me.Label20.TabIndex = 15
    Me.Label20.Text = "RBW: . . . . . . . . . . . . . . "
    '
    'Label21
    '
    Me.Label21.Location = New System.Drawing.Point(13, 99)
    Me.Label21.Name = "Label21"
    Me.Label21.Size = New System.Drawing.Size(111, 13)
    Me.Label21.TabIndex = 10
    Me.Label21.Text = "Stop Frequency: . . . . . . . "
    '
    'Label22
    '
    Me.Label22.Location = New System.Drawing.Point(13, 77)
    Me.Label22.Name = "Label22"
    Me.Label22.Size = New System.Drawing.Size(111, 13)
    Me.Label22.TabIndex = 7
    Me.Label22.Text = "Start Frequency: . . . . . . . "
    '
    'Label24
    '
    Me.Label24.AutoSize = True
    Me.Label24.Location = New System.Drawing.Point(198, 190)
    Me.Label24.Name = "Label24"
    Me.Label24.Size = New System.Drawing.Size(28, 13)
    Me.Label24.TabIndex = 21
    Me.Label24.Text = "dBm"
    '
    'lblStopUnits
    '
    Me.lblStopUnits.AutoSize = True
    Me.lblStopUnits.Location = New System.Drawing.Point(198, 101)
    Me.lblStopUnits.Name = "lblStopUnits"
    Me.lblStopUnits.Size = New System.Drawing.Size(29, 13)
    Me.lblStopUnits.TabIndex = 12
    Me.lblStopUnits.Text = "MHz"
    '
    'lblStartUnits
    '
    Me.lblStartUnits.AutoSize = True
    Me.lblStartUnits.Location = New System.Drawing.Point(198, 79)
    Me.lblStartUnits.Name = "lblStartUnits"
    Me.lblStartUnits.Size = New System.Drawing.Size(29, 13)
    Me.lblStartUnits.TabIndex = 9
    Me.lblStartUnits.Text = "MHz"
    '
    'updnAntenna
    '
    Me.updnAntenna.Location = New System.Drawing.Point(127, 290)
    Me.updnAntenna.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
    Me.updnAntenna.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.updnAntenna.Name = "updnAntenna"
    Me.updnAntenna.Size = New System.Drawing.Size(44, 20)
    Me.updnAntenna.TabIndex = 33
    Me.updnAntenna.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    Me.updnAntenna.Value = New Decimal(New Integer() {1, 0, 0, 0})
    '
    'Label6
    '
    Me.Label6.Location = New System.Drawing.Point(13, 292)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(111, 13)
    Me.Label6.TabIndex = 32
    Me.Label6.Text = "Antenna number: . . . . . . . "
    '
    'CheckBox1
    '
    Me.CheckBox1.AutoSize = True
    Me.CheckBox1.Location = New System.Drawing.Point(129, 315)
    Me.CheckBox1.Name = "CheckBox1"
    Me.CheckBox1.Size = New System.Drawing.Size(15, 14)
    Me.CheckBox1.TabIndex = 35
    Me.CheckBox1.UseVisualStyleBackColor = True
    '
    'Label7
    '
    Me.Label7.Location = New System.Drawing.Point(13, 314)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(111, 13)
    Me.Label7.TabIndex = 34
    Me.Label7.Text = "Increment antenna #: . . . . . . . "
    '
    'Label8
    '
    Me.Label8.Location = New System.Drawing.Point(13, 120)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(111, 13)
    Me.Label8.TabIndex = 13
    Me.Label8.Text = "Channel Span: . . . . . . . "
    '
    'lblChannelSpan
    '
    Me.lblChannelSpan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblChannelSpan.Location = New System.Drawing.Point(127, 117)
    Me.lblChannelSpan.Name = "lblChannelSpan"
    Me.lblChannelSpan.Size = New System.Drawing.Size(95, 17)
    Me.lblChannelSpan.TabIndex = 14
    Me.lblChannelSpan.TextAlign = System.Drawing.ContentAlignment.BottomRight
    '
    'Label10
    '
    Me.Label10.Location = New System.Drawing.Point(13, 210)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(111, 13)
    Me.Label10.TabIndex = 22
    Me.Label10.Text = "Upper Limit: . . . . . . . "
    '
    'Label11
    '
    Me.Label11.Location = New System.Drawing.Point(13, 232)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(111, 13)
    Me.Label11.TabIndex = 25
    Me.Label11.Text = "Lower Limit: . . . . . . . "
    '
    'bttnAdd
    '
    Me.bttnAdd.Location = New System.Drawing.Point(81, 336)
    Me.bttnAdd.Name = "bttnAdd"
    Me.bttnAdd.Size = New System.Drawing.Size(71, 28)
    Me.bttnAdd.TabIndex = 37
    Me.bttnAdd.Text = "Add"
    Me.bttnAdd.UseVisualStyleBackColor = True
    '
    'bttnClose
    '
    Me.bttnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.bttnClose.Location = New System.Drawing.Point(223, 336)
    Me.bttnClose.Name = "bttnClose"
    Me.bttnClose.Size = New System.Drawing.Size(71, 28)
    Me.bttnClose.TabIndex = 38
    Me.bttnClose.Text = "Close"
    Me.bttnClose.UseVisualStyleBackColor = True
    '
    'bttnMonitorViewOnWeb
    '
    Me.bttnMonitorViewOnWeb.Image = CType(resources.GetObject("bttnMonitorViewOnWeb.Image"), System.Drawing.Image)
    Me.bttnMonitorViewOnWeb.Location = New System.Drawing.Point(268, 4)
    Me.bttnMonitorViewOnWeb.Name = "bttnMonitorViewOnWeb"
    Me.bttnMonitorViewOnWeb.Size = New System.Drawing.Size(25, 24)
    Me.bttnMonitorViewOnWeb.TabIndex = 2
    Me.bttnMonitorViewOnWeb.UseVisualStyleBackColor = True
    '
    'bttnReplace
    '
    Me.bttnReplace.Location = New System.Drawing.Point(10, 336)
    Me.bttnReplace.Name = "bttnReplace"
    Me.bttnReplace.Size = New System.Drawing.Size(71, 28)
    Me.bttnReplace.TabIndex = 36
    Me.bttnReplace.Text = "Replace"
    Me.bttnReplace.UseVisualStyleBackColor = True
    '
    'chkSplitFrequencies
    '
    Me.chkSplitFrequencies.AutoSize = True
    Me.chkSplitFrequencies.Location = New System.Drawing.Point(129, 53)
    Me.chkSplitFrequencies.Name = "chkSplitFrequencies"
    Me.chkSplitFrequencies.Size = New System.Drawing.Size(15, 14)
    Me.chkSplitFrequencies.TabIndex = 6
    Me.chkSplitFrequencies.UseVisualStyleBackColor = True
    '
    'Label9
    '
    Me.Label9.Location = New System.Drawing.Point(13, 51)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(111, 13)
    Me.Label9.TabIndex = 5
    Me.Label9.Text = "Split frequency range: . . . . . . . "
    '
    'Label12
    '
    Me.Label12.Location = New System.Drawing.Point(13, 270)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(111, 13)
    Me.Label12.TabIndex = 30
    Me.Label12.Text = "Data Points: . . . . . . . . . ."
    '
    'txtPoints
    '
    Me.txtPoints.Location = New System.Drawing.Point(127, 267)
    Me.txtPoints.Name = "txtPoints"
    Me.txtPoints.Size = New System.Drawing.Size(44, 20)
    Me.txtPoints.TabIndex = 31
    Me.txtPoints.Text = "501"
    Me.txtPoints.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'comboHostname
    '
    Me.comboHostname.FormattingEnabled = True
    Me.comboHostname.Location = New System.Drawing.Point(127, 6)
    Me.comboHostname.Name = "comboHostname"
    Me.comboHostname.Size = New System.Drawing.Size(139, 21)
    Me.comboHostname.TabIndex = 1
    '
    'bttnInsert
    '
    Me.bttnInsert.Location = New System.Drawing.Point(152, 336)
    Me.bttnInsert.Name = "bttnInsert"
    Me.bttnInsert.Size = New System.Drawing.Size(71, 28)
    Me.bttnInsert.TabIndex = 39
    Me.bttnInsert.Text = "Insert"
    Me.bttnInsert.UseVisualStyleBackColor = True
    '
    'Panel1
    '
    Me.Panel1.BackColor = System.Drawing.SystemColors.Control
    Me.Panel1.Controls.Add(Me.Label1)
    Me.Panel1.Controls.Add(Me.bttnInsert)
    Me.Panel1.Controls.Add(Me.Label2)
    Me.Panel1.Controls.Add(Me.comboHostname)
    Me.Panel1.Controls.Add(Me.chkPreamp)
    Me.Panel1.Controls.Add(Me.Label12)
    Me.Panel1.Controls.Add(Me.updnChannel)
    Me.Panel1.Controls.Add(Me.txtPoints)
    Me.Panel1.Controls.Add(Me.Label5)
    Me.Panel1.Controls.Add(Me.Label9)
    Me.Panel1.Controls.Add(Me.txtReferenceLevel)
    Me.Panel1.Controls.Add(Me.chkSplitFrequencies)
    Me.Panel1.Controls.Add(Me.txtStopFreq)
    Me.Panel1.Controls.Add(Me.bttnReplace)
    Me.Panel1.Controls.Add(Me.Label3)
    Me.Panel1.Controls.Add(Me.bttnMonitorViewOnWeb)
    Me.Panel1.Controls.Add(Me.txtStartFreq)
    Me.Panel1.Controls.Add(Me.bttnClose)
    Me.Panel1.Controls.Add(Me.Label4)
    Me.Panel1.Controls.Add(Me.bttnAdd)
    Me.Panel1.Controls.Add(Me.txtUpperLimit)
    Me.Panel1.Controls.Add(Me.Label11)
    Me.Panel1.Controls.Add(Me.txtLowerLimit)
    Me.Panel1.Controls.Add(Me.Label10)
    Me.Panel1.Controls.Add(Me.Label18)
    Me.Panel1.Controls.Add(Me.lblChannelSpan)
    Me.Panel1.Controls.Add(Me.comboRBW)
    Me.Panel1.Controls.Add(Me.Label8)
    Me.Panel1.Controls.Add(Me.Label19)
    Me.Panel1.Controls.Add(Me.Label7)
    Me.Panel1.Controls.Add(Me.comboVBW)
    Me.Panel1.Controls.Add(Me.CheckBox1)
    Me.Panel1.Controls.Add(Me.Label20)
    Me.Panel1.Controls.Add(Me.updnAntenna)
    Me.Panel1.Controls.Add(Me.Label21)
    Me.Panel1.Controls.Add(Me.Label6)
    Me.Panel1.Controls.Add(Me.Label22)
    Me.Panel1.Controls.Add(Me.lblStartUnits)
    Me.Panel1.Controls.Add(Me.Label24)
    Me.Panel1.Controls.Add(Me.lblStopUnits)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel1.Location = New System.Drawing.Point(2, 24)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
    Me.Panel1.Size = New System.Drawing.Size(304, 373)
    Me.Panel1.TabIndex = 40
    '
    'pnlTitleBar
    '
    Me.pnlTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
    Me.pnlTitleBar.Controls.Add(Me.bttnCloseApplication)
    Me.pnlTitleBar.Controls.Add(Me.lblTitleBar)
    Me.pnlTitleBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlTitleBar.Location = New System.Drawing.Point(2, 2)
    Me.pnlTitleBar.Name = "pnlTitleBar"
    Me.pnlTitleBar.Size = New System.Drawing.Size(304, 22)
    Me.pnlTitleBar.TabIndex = 41
    '
    'bttnCloseApplication
    '
    Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
    Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
    Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"), System.Drawing.Image)
    Me.bttnCloseApplication.Location = New System.Drawing.Point(276, -3)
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
    Me.lblTitleBar.Size = New System.Drawing.Size(91, 16)
    Me.lblTitleBar.TabIndex = 0
    Me.lblTitleBar.Text = "Add Channels"
    '
    'frmAddMany
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
    Me.ClientSize = New System.Drawing.Size(308, 399)
    Me.Controls.Add(Me.Panel1)
    Me.Controls.Add(Me.pnlTitleBar)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
    Me.KeyPreview = True
    Me.Name = "frmAddMany"
    Me.Padding = New System.Windows.Forms.Padding(2)
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = " Add Channels"
    CType(Me.updnChannel, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.updnAntenna, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Panel1.ResumeLayout(False)
    Me.Panel1.PerformLayout()
    Me.pnlTitleBar.ResumeLayout(False)
    Me.pnlTitleBar.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents comboVBW As System.Windows.Forms.ComboBox
  Friend WithEvents comboRBW As System.Windows.Forms.ComboBox
  Friend WithEvents txtLowerLimit As System.Windows.Forms.TextBox
  Friend WithEvents txtUpperLimit As System.Windows.Forms.TextBox
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents updnChannel As System.Windows.Forms.NumericUpDown
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents chkPreamp As System.Windows.Forms.CheckBox
  Friend WithEvents txtReferenceLevel As System.Windows.Forms.TextBox
  Friend WithEvents txtStopFreq As System.Windows.Forms.TextBox
  Friend WithEvents txtStartFreq As System.Windows.Forms.TextBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents Label18 As System.Windows.Forms.Label
  Friend WithEvents Label19 As System.Windows.Forms.Label
  Friend WithEvents Label20 As System.Windows.Forms.Label
  Friend WithEvents Label21 As System.Windows.Forms.Label
  Friend WithEvents Label22 As System.Windows.Forms.Label
  Friend WithEvents Label24 As System.Windows.Forms.Label
  Friend WithEvents lblStopUnits As System.Windows.Forms.Label
  Friend WithEvents lblStartUnits As System.Windows.Forms.Label
  Friend WithEvents updnAntenna As System.Windows.Forms.NumericUpDown
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents lblChannelSpan As System.Windows.Forms.Label
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents Label11 As System.Windows.Forms.Label
  Friend WithEvents bttnAdd As System.Windows.Forms.Button
  Friend WithEvents bttnClose As System.Windows.Forms.Button
  Friend WithEvents bttnMonitorViewOnWeb As System.Windows.Forms.Button
  Friend WithEvents bttnReplace As System.Windows.Forms.Button
  Friend WithEvents chkSplitFrequencies As System.Windows.Forms.CheckBox
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents Label12 As System.Windows.Forms.Label
  Friend WithEvents txtPoints As System.Windows.Forms.TextBox
  Friend WithEvents comboHostname As System.Windows.Forms.ComboBox
  Friend WithEvents bttnInsert As System.Windows.Forms.Button
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
  Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
  Friend WithEvents lblTitleBar As System.Windows.Forms.Label
End Class
