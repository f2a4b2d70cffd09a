Partial Class frmDemodDisplay
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemodDisplay))
        Me.pnlDemodDisplay = New System.Windows.Forms.Panel()
        Me.pnlButtonControl = New System.Windows.Forms.Panel()
        Me.pnlSSBOffset = New System.Windows.Forms.Panel()
        Me.freqSSBOffset = New FrequencyInput.UserControl1()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlSubCarrierSpacing = New System.Windows.Forms.Panel()
        Me.comboSubCarrierSpacing = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlChannelBW = New System.Windows.Forms.Panel()
        Me.freqChannelBW = New FrequencyInput.UserControl1()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pnlVBW = New System.Windows.Forms.Panel()
        Me.chkAutoVBW = New System.Windows.Forms.CheckBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.freqVBW = New FrequencyInput.UserControl1()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pnlRBW = New System.Windows.Forms.Panel()
        Me.chkAutoRBW = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.freqRBW = New FrequencyInput.UserControl1()
        Me.pnlRefLevel = New System.Windows.Forms.Panel()
        Me.pnlRefLevelEntry = New System.Windows.Forms.Panel()
        Me.txtRefLevel = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.pnlFreqSpan = New System.Windows.Forms.Panel()
        Me.freqSpan = New FrequencyInput.UserControl1()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.pnlCenterFreq = New System.Windows.Forms.Panel()
        Me.freqCenter = New FrequencyInput.UserControl1()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pnlSweepControl = New System.Windows.Forms.Panel()
        Me.bttnSweepOnce = New System.Windows.Forms.Button()
        Me.chkSweepContinuous = New System.Windows.Forms.CheckBox()
        Me.pnlConnectionControl = New System.Windows.Forms.Panel()
        Me.updnBeam = New System.Windows.Forms.NumericUpDown()
        Me.updnTimeOut = New System.Windows.Forms.NumericUpDown()
        Me.lblBeam = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkConnect = New System.Windows.Forms.CheckBox()
        Me.txtIPAddress = New System.Windows.Forms.TextBox()
        Me.radio5G = New System.Windows.Forms.RadioButton()
        Me.lblIPAddress = New System.Windows.Forms.Label()
        Me.radioLTE = New System.Windows.Forms.RadioButton()
        Me.comboDisplayMode = New System.Windows.Forms.ComboBox()
        Me.pnlDemodDisplay.SuspendLayout()
        Me.pnlButtonControl.SuspendLayout()
        Me.pnlSSBOffset.SuspendLayout()
        Me.pnlSubCarrierSpacing.SuspendLayout()
        Me.pnlChannelBW.SuspendLayout()
        Me.pnlVBW.SuspendLayout()
        Me.pnlRBW.SuspendLayout()
        Me.pnlRefLevel.SuspendLayout()
        Me.pnlRefLevelEntry.SuspendLayout()
        Me.pnlFreqSpan.SuspendLayout()
        Me.pnlCenterFreq.SuspendLayout()
        Me.pnlSweepControl.SuspendLayout()
        Me.pnlConnectionControl.SuspendLayout()
        CType(Me.updnBeam, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlDemodDisplay
        '
        Me.pnlDemodDisplay.BackColor = System.Drawing.SystemColors.Control
        Me.pnlDemodDisplay.Controls.Add(Me.pnlButtonControl)
        Me.pnlDemodDisplay.Controls.Add(Me.pnlConnectionControl)
        Me.pnlDemodDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDemodDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlDemodDisplay.Location = New System.Drawing.Point(2, 2)
        Me.pnlDemodDisplay.Name = "pnlDemodDisplay"
        Me.pnlDemodDisplay.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlDemodDisplay.Size = New System.Drawing.Size(1035, 642)
        Me.pnlDemodDisplay.TabIndex = 0
        '
        'pnlButtonControl
        '
        Me.pnlButtonControl.BackColor = System.Drawing.SystemColors.ControlLight
        Me.pnlButtonControl.Controls.Add(Me.pnlSSBOffset)
        Me.pnlButtonControl.Controls.Add(Me.pnlSubCarrierSpacing)
        Me.pnlButtonControl.Controls.Add(Me.pnlChannelBW)
        Me.pnlButtonControl.Controls.Add(Me.pnlVBW)
        Me.pnlButtonControl.Controls.Add(Me.pnlRBW)
        Me.pnlButtonControl.Controls.Add(Me.pnlRefLevel)
        Me.pnlButtonControl.Controls.Add(Me.pnlFreqSpan)
        Me.pnlButtonControl.Controls.Add(Me.pnlCenterFreq)
        Me.pnlButtonControl.Controls.Add(Me.pnlSweepControl)
        Me.pnlButtonControl.Location = New System.Drawing.Point(860, 47)
        Me.pnlButtonControl.Name = "pnlButtonControl"
        Me.pnlButtonControl.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlButtonControl.Size = New System.Drawing.Size(169, 566)
        Me.pnlButtonControl.TabIndex = 12
        '
        'pnlSSBOffset
        '
        Me.pnlSSBOffset.Controls.Add(Me.freqSSBOffset)
        Me.pnlSSBOffset.Controls.Add(Me.Label3)
        Me.pnlSSBOffset.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSSBOffset.Location = New System.Drawing.Point(4, 500)
        Me.pnlSSBOffset.Name = "pnlSSBOffset"
        Me.pnlSSBOffset.Padding = New System.Windows.Forms.Padding(2, 2, 2, 4)
        Me.pnlSSBOffset.Size = New System.Drawing.Size(161, 60)
        Me.pnlSSBOffset.TabIndex = 28
        Me.pnlSSBOffset.Visible = False
        '
        'freqSSBOffset
        '
        Me.freqSSBOffset.AllowNegative = True
        Me.freqSSBOffset.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.freqSSBOffset.Location = New System.Drawing.Point(2, 30)
        Me.freqSSBOffset.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.freqSSBOffset.Name = "freqSSBOffset"
        Me.freqSSBOffset.Size = New System.Drawing.Size(157, 26)
        Me.freqSSBOffset.TabIndex = 14
        Me.freqSSBOffset.Value = CType(-33300, Long)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(4, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.Label3.Size = New System.Drawing.Size(76, 20)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "SSB Offset"
        '
        'pnlSubCarrierSpacing
        '
        Me.pnlSubCarrierSpacing.Controls.Add(Me.comboSubCarrierSpacing)
        Me.pnlSubCarrierSpacing.Controls.Add(Me.Label2)
        Me.pnlSubCarrierSpacing.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSubCarrierSpacing.Location = New System.Drawing.Point(4, 440)
        Me.pnlSubCarrierSpacing.Name = "pnlSubCarrierSpacing"
        Me.pnlSubCarrierSpacing.Padding = New System.Windows.Forms.Padding(2, 2, 2, 4)
        Me.pnlSubCarrierSpacing.Size = New System.Drawing.Size(161, 60)
        Me.pnlSubCarrierSpacing.TabIndex = 27
        Me.pnlSubCarrierSpacing.Visible = False
        '
        'comboSubCarrierSpacing
        '
        Me.comboSubCarrierSpacing.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.comboSubCarrierSpacing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSubCarrierSpacing.FormattingEnabled = True
        Me.comboSubCarrierSpacing.Items.AddRange(New Object() {"15 kHz", "30 kHz", "120 kHz", "240 kHz"})
        Me.comboSubCarrierSpacing.Location = New System.Drawing.Point(2, 32)
        Me.comboSubCarrierSpacing.Name = "comboSubCarrierSpacing"
        Me.comboSubCarrierSpacing.Size = New System.Drawing.Size(157, 24)
        Me.comboSubCarrierSpacing.TabIndex = 20
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(4, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.Label2.Size = New System.Drawing.Size(132, 20)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Sub Carrier Spacing"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pnlChannelBW
        '
        Me.pnlChannelBW.Controls.Add(Me.freqChannelBW)
        Me.pnlChannelBW.Controls.Add(Me.Label4)
        Me.pnlChannelBW.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlChannelBW.Location = New System.Drawing.Point(4, 380)
        Me.pnlChannelBW.Name = "pnlChannelBW"
        Me.pnlChannelBW.Padding = New System.Windows.Forms.Padding(2, 2, 2, 4)
        Me.pnlChannelBW.Size = New System.Drawing.Size(161, 60)
        Me.pnlChannelBW.TabIndex = 30
        '
        'freqChannelBW
        '
        Me.freqChannelBW.AllowNegative = False
        Me.freqChannelBW.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.freqChannelBW.Location = New System.Drawing.Point(2, 30)
        Me.freqChannelBW.Margin = New System.Windows.Forms.Padding(5)
        Me.freqChannelBW.Name = "freqChannelBW"
        Me.freqChannelBW.Size = New System.Drawing.Size(157, 26)
        Me.freqChannelBW.TabIndex = 12
        Me.freqChannelBW.Value = CType(20000000, Long)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(4, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.Label4.Size = New System.Drawing.Size(126, 20)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Channel Bandwidth"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pnlVBW
        '
        Me.pnlVBW.Controls.Add(Me.chkAutoVBW)
        Me.pnlVBW.Controls.Add(Me.freqVBW)
        Me.pnlVBW.Controls.Add(Me.Label6)
        Me.pnlVBW.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlVBW.Location = New System.Drawing.Point(4, 320)
        Me.pnlVBW.Name = "pnlVBW"
        Me.pnlVBW.Padding = New System.Windows.Forms.Padding(2, 2, 2, 4)
        Me.pnlVBW.Size = New System.Drawing.Size(161, 60)
        Me.pnlVBW.TabIndex = 13
        '
        'chkAutoVBW
        '
        Me.chkAutoVBW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAutoVBW.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkAutoVBW.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAutoVBW.FlatAppearance.BorderSize = 0
        Me.chkAutoVBW.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlLight
        Me.chkAutoVBW.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.chkAutoVBW.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.chkAutoVBW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAutoVBW.ForeColor = System.Drawing.Color.Black
        Me.chkAutoVBW.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkAutoVBW.ImageIndex = 2
        Me.chkAutoVBW.ImageList = Me.ImageList1
        Me.chkAutoVBW.Location = New System.Drawing.Point(92, 5)
        Me.chkAutoVBW.Name = "chkAutoVBW"
        Me.chkAutoVBW.Size = New System.Drawing.Size(65, 21)
        Me.chkAutoVBW.TabIndex = 21
        Me.chkAutoVBW.Text = " Auto"
        Me.chkAutoVBW.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAutoVBW.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "BlueLED")
        Me.ImageList1.Images.SetKeyName(1, "GreenLED")
        Me.ImageList1.Images.SetKeyName(2, "OffLED")
        Me.ImageList1.Images.SetKeyName(3, "RedLED")
        Me.ImageList1.Images.SetKeyName(4, "WhiteLED")
        Me.ImageList1.Images.SetKeyName(5, "YellowLED")
        '
        'freqVBW
        '
        Me.freqVBW.AllowNegative = False
        Me.freqVBW.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.freqVBW.Location = New System.Drawing.Point(2, 30)
        Me.freqVBW.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.freqVBW.Name = "freqVBW"
        Me.freqVBW.Size = New System.Drawing.Size(157, 26)
        Me.freqVBW.TabIndex = 14
        Me.freqVBW.Value = CType(33300, Long)
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(4, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.Label6.Size = New System.Drawing.Size(43, 20)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "VBW"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pnlRBW
        '
        Me.pnlRBW.Controls.Add(Me.chkAutoRBW)
        Me.pnlRBW.Controls.Add(Me.Label8)
        Me.pnlRBW.Controls.Add(Me.freqRBW)
        Me.pnlRBW.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRBW.Location = New System.Drawing.Point(4, 260)
        Me.pnlRBW.Name = "pnlRBW"
        Me.pnlRBW.Padding = New System.Windows.Forms.Padding(2, 2, 2, 4)
        Me.pnlRBW.Size = New System.Drawing.Size(161, 60)
        Me.pnlRBW.TabIndex = 23
        '
        'chkAutoRBW
        '
        Me.chkAutoRBW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAutoRBW.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkAutoRBW.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAutoRBW.FlatAppearance.BorderSize = 0
        Me.chkAutoRBW.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ControlLight
        Me.chkAutoRBW.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.chkAutoRBW.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.chkAutoRBW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAutoRBW.ForeColor = System.Drawing.Color.Black
        Me.chkAutoRBW.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkAutoRBW.ImageIndex = 2
        Me.chkAutoRBW.ImageList = Me.ImageList1
        Me.chkAutoRBW.Location = New System.Drawing.Point(92, 5)
        Me.chkAutoRBW.Name = "chkAutoRBW"
        Me.chkAutoRBW.Size = New System.Drawing.Size(65, 21)
        Me.chkAutoRBW.TabIndex = 21
        Me.chkAutoRBW.Text = " Auto"
        Me.chkAutoRBW.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAutoRBW.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(4, 6)
        Me.Label8.Name = "Label8"
        Me.Label8.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.Label8.Size = New System.Drawing.Size(44, 20)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "RBW"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'freqRBW
        '
        Me.freqRBW.AllowNegative = False
        Me.freqRBW.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.freqRBW.Location = New System.Drawing.Point(2, 30)
        Me.freqRBW.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.freqRBW.Name = "freqRBW"
        Me.freqRBW.Size = New System.Drawing.Size(157, 26)
        Me.freqRBW.TabIndex = 13
        Me.freqRBW.Value = CType(100000, Long)
        '
        'pnlRefLevel
        '
        Me.pnlRefLevel.Controls.Add(Me.pnlRefLevelEntry)
        Me.pnlRefLevel.Controls.Add(Me.Label10)
        Me.pnlRefLevel.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRefLevel.Location = New System.Drawing.Point(4, 200)
        Me.pnlRefLevel.Name = "pnlRefLevel"
        Me.pnlRefLevel.Padding = New System.Windows.Forms.Padding(2, 2, 2, 4)
        Me.pnlRefLevel.Size = New System.Drawing.Size(161, 60)
        Me.pnlRefLevel.TabIndex = 26
        '
        'pnlRefLevelEntry
        '
        Me.pnlRefLevelEntry.BackColor = System.Drawing.Color.White
        Me.pnlRefLevelEntry.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlRefLevelEntry.Controls.Add(Me.txtRefLevel)
        Me.pnlRefLevelEntry.Controls.Add(Me.Label5)
        Me.pnlRefLevelEntry.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlRefLevelEntry.Location = New System.Drawing.Point(2, 28)
        Me.pnlRefLevelEntry.Name = "pnlRefLevelEntry"
        Me.pnlRefLevelEntry.Padding = New System.Windows.Forms.Padding(0, 6, 0, 6)
        Me.pnlRefLevelEntry.Size = New System.Drawing.Size(157, 28)
        Me.pnlRefLevelEntry.TabIndex = 18
        '
        'txtRefLevel
        '
        Me.txtRefLevel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRefLevel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtRefLevel.Location = New System.Drawing.Point(0, 6)
        Me.txtRefLevel.MaxLength = 7
        Me.txtRefLevel.Name = "txtRefLevel"
        Me.txtRefLevel.Size = New System.Drawing.Size(115, 15)
        Me.txtRefLevel.TabIndex = 0
        Me.txtRefLevel.Text = "-30"
        Me.txtRefLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label5.Location = New System.Drawing.Point(115, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 14)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "dBm"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(4, 6)
        Me.Label10.Name = "Label10"
        Me.Label10.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.Label10.Size = New System.Drawing.Size(111, 20)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Reference Level"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pnlFreqSpan
        '
        Me.pnlFreqSpan.Controls.Add(Me.freqSpan)
        Me.pnlFreqSpan.Controls.Add(Me.Label7)
        Me.pnlFreqSpan.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFreqSpan.Location = New System.Drawing.Point(4, 140)
        Me.pnlFreqSpan.Name = "pnlFreqSpan"
        Me.pnlFreqSpan.Padding = New System.Windows.Forms.Padding(2, 2, 2, 4)
        Me.pnlFreqSpan.Size = New System.Drawing.Size(161, 60)
        Me.pnlFreqSpan.TabIndex = 24
        '
        'freqSpan
        '
        Me.freqSpan.AllowNegative = False
        Me.freqSpan.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.freqSpan.Location = New System.Drawing.Point(2, 30)
        Me.freqSpan.Margin = New System.Windows.Forms.Padding(5)
        Me.freqSpan.Name = "freqSpan"
        Me.freqSpan.Size = New System.Drawing.Size(157, 26)
        Me.freqSpan.TabIndex = 12
        Me.freqSpan.Value = CType(20000000, Long)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(4, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.Label7.Size = New System.Drawing.Size(111, 20)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Frequency Span"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pnlCenterFreq
        '
        Me.pnlCenterFreq.Controls.Add(Me.freqCenter)
        Me.pnlCenterFreq.Controls.Add(Me.Label9)
        Me.pnlCenterFreq.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCenterFreq.Location = New System.Drawing.Point(4, 80)
        Me.pnlCenterFreq.Name = "pnlCenterFreq"
        Me.pnlCenterFreq.Padding = New System.Windows.Forms.Padding(2, 2, 2, 4)
        Me.pnlCenterFreq.Size = New System.Drawing.Size(161, 60)
        Me.pnlCenterFreq.TabIndex = 25
        '
        'freqCenter
        '
        Me.freqCenter.AllowNegative = False
        Me.freqCenter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.freqCenter.Location = New System.Drawing.Point(2, 30)
        Me.freqCenter.Margin = New System.Windows.Forms.Padding(4)
        Me.freqCenter.Name = "freqCenter"
        Me.freqCenter.Size = New System.Drawing.Size(157, 26)
        Me.freqCenter.TabIndex = 11
        Me.freqCenter.Value = CType(800000000, Long)
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(4, 6)
        Me.Label9.Name = "Label9"
        Me.Label9.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.Label9.Size = New System.Drawing.Size(118, 20)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "Center Frequency"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pnlSweepControl
        '
        Me.pnlSweepControl.Controls.Add(Me.bttnSweepOnce)
        Me.pnlSweepControl.Controls.Add(Me.chkSweepContinuous)
        Me.pnlSweepControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSweepControl.Location = New System.Drawing.Point(4, 4)
        Me.pnlSweepControl.Name = "pnlSweepControl"
        Me.pnlSweepControl.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlSweepControl.Size = New System.Drawing.Size(161, 76)
        Me.pnlSweepControl.TabIndex = 29
        '
        'bttnSweepOnce
        '
        Me.bttnSweepOnce.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.bttnSweepOnce.Location = New System.Drawing.Point(2, 34)
        Me.bttnSweepOnce.Name = "bttnSweepOnce"
        Me.bttnSweepOnce.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.bttnSweepOnce.Size = New System.Drawing.Size(157, 26)
        Me.bttnSweepOnce.TabIndex = 22
        Me.bttnSweepOnce.Text = "Sweep Once"
        Me.bttnSweepOnce.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnSweepOnce.UseVisualStyleBackColor = False
        '
        'chkSweepContinuous
        '
        Me.chkSweepContinuous.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSweepContinuous.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSweepContinuous.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSweepContinuous.FlatAppearance.BorderSize = 0
        Me.chkSweepContinuous.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.chkSweepContinuous.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ControlDark
        Me.chkSweepContinuous.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlLightLight
        Me.chkSweepContinuous.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkSweepContinuous.ForeColor = System.Drawing.Color.Black
        Me.chkSweepContinuous.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSweepContinuous.ImageIndex = 2
        Me.chkSweepContinuous.ImageList = Me.ImageList1
        Me.chkSweepContinuous.Location = New System.Drawing.Point(4, 6)
        Me.chkSweepContinuous.Name = "chkSweepContinuous"
        Me.chkSweepContinuous.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.chkSweepContinuous.Size = New System.Drawing.Size(150, 27)
        Me.chkSweepContinuous.TabIndex = 21
        Me.chkSweepContinuous.Text = "Sweep Continuous"
        Me.chkSweepContinuous.UseVisualStyleBackColor = True
        '
        'pnlConnectionControl
        '
        Me.pnlConnectionControl.Controls.Add(Me.updnBeam)
        Me.pnlConnectionControl.Controls.Add(Me.updnTimeOut)
        Me.pnlConnectionControl.Controls.Add(Me.lblBeam)
        Me.pnlConnectionControl.Controls.Add(Me.Label1)
        Me.pnlConnectionControl.Controls.Add(Me.chkConnect)
        Me.pnlConnectionControl.Controls.Add(Me.txtIPAddress)
        Me.pnlConnectionControl.Controls.Add(Me.radio5G)
        Me.pnlConnectionControl.Controls.Add(Me.lblIPAddress)
        Me.pnlConnectionControl.Controls.Add(Me.radioLTE)
        Me.pnlConnectionControl.Controls.Add(Me.comboDisplayMode)
        Me.pnlConnectionControl.Location = New System.Drawing.Point(2, 3)
        Me.pnlConnectionControl.Name = "pnlConnectionControl"
        Me.pnlConnectionControl.Size = New System.Drawing.Size(1027, 32)
        Me.pnlConnectionControl.TabIndex = 11
        '
        'updnBeam
        '
        Me.updnBeam.Location = New System.Drawing.Point(767, 5)
        Me.updnBeam.Maximum = New Decimal(New Integer() {64, 0, 0, 0})
        Me.updnBeam.Name = "updnBeam"
        Me.updnBeam.Size = New System.Drawing.Size(39, 22)
        Me.updnBeam.TabIndex = 14
        Me.updnBeam.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnBeam.Visible = False
        '
        'updnTimeOut
        '
        Me.updnTimeOut.Location = New System.Drawing.Point(979, 5)
        Me.updnTimeOut.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.updnTimeOut.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.updnTimeOut.Name = "updnTimeOut"
        Me.updnTimeOut.Size = New System.Drawing.Size(43, 22)
        Me.updnTimeOut.TabIndex = 13
        Me.updnTimeOut.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.updnTimeOut.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'lblBeam
        '
        Me.lblBeam.AutoSize = True
        Me.lblBeam.Location = New System.Drawing.Point(717, 8)
        Me.lblBeam.Name = "lblBeam"
        Me.lblBeam.Size = New System.Drawing.Size(47, 16)
        Me.lblBeam.TabIndex = 15
        Me.lblBeam.Text = "Beam:"
        Me.lblBeam.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(829, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(148, 16)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Connection Timeout (s):"
        '
        'chkConnect
        '
        Me.chkConnect.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkConnect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkConnect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkConnect.ImageIndex = 2
        Me.chkConnect.ImageList = Me.ImageList1
        Me.chkConnect.Location = New System.Drawing.Point(254, 3)
        Me.chkConnect.Name = "chkConnect"
        Me.chkConnect.Size = New System.Drawing.Size(92, 26)
        Me.chkConnect.TabIndex = 6
        Me.chkConnect.Text = "Connect"
        Me.chkConnect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkConnect.UseVisualStyleBackColor = True
        '
        'txtIPAddress
        '
        Me.txtIPAddress.Location = New System.Drawing.Point(144, 5)
        Me.txtIPAddress.Name = "txtIPAddress"
        Me.txtIPAddress.Size = New System.Drawing.Size(104, 22)
        Me.txtIPAddress.TabIndex = 3
        Me.txtIPAddress.Text = "192.168.0.9"
        '
        'radio5G
        '
        Me.radio5G.Appearance = System.Windows.Forms.Appearance.Button
        Me.radio5G.Enabled = False
        Me.radio5G.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radio5G.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.radio5G.ImageIndex = 2
        Me.radio5G.ImageList = Me.ImageList1
        Me.radio5G.Location = New System.Drawing.Point(428, 3)
        Me.radio5G.Name = "radio5G"
        Me.radio5G.Padding = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.radio5G.Size = New System.Drawing.Size(67, 26)
        Me.radio5G.TabIndex = 9
        Me.radio5G.Text = "5G"
        Me.radio5G.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.radio5G.UseVisualStyleBackColor = True
        '
        'lblIPAddress
        '
        Me.lblIPAddress.AutoSize = True
        Me.lblIPAddress.Location = New System.Drawing.Point(4, 8)
        Me.lblIPAddress.Name = "lblIPAddress"
        Me.lblIPAddress.Size = New System.Drawing.Size(138, 16)
        Me.lblIPAddress.TabIndex = 5
        Me.lblIPAddress.Text = "Spectrum Analyzer IP:"
        '
        'radioLTE
        '
        Me.radioLTE.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioLTE.Enabled = False
        Me.radioLTE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioLTE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.radioLTE.ImageIndex = 2
        Me.radioLTE.ImageList = Me.ImageList1
        Me.radioLTE.Location = New System.Drawing.Point(360, 3)
        Me.radioLTE.Name = "radioLTE"
        Me.radioLTE.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.radioLTE.Size = New System.Drawing.Size(67, 26)
        Me.radioLTE.TabIndex = 8
        Me.radioLTE.Text = "LTE"
        Me.radioLTE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.radioLTE.UseVisualStyleBackColor = True
        '
        'comboDisplayMode
        '
        Me.comboDisplayMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDisplayMode.Enabled = False
        Me.comboDisplayMode.FormattingEnabled = True
        Me.comboDisplayMode.Items.AddRange(New Object() {"Insturment Information", "Demod Summary - Summary", "Demod Summary - TAE", "Demod Summary - RB Power", "Channel Power", "Channel Spectrum", "FDD Carrier Aggregation", "FDD Multi-PCI", "FDD Control Channel", "Constellation - PDSCH", "Constellation - PBCH", "FDD Frame Power"})
        Me.comboDisplayMode.Location = New System.Drawing.Point(498, 4)
        Me.comboDisplayMode.Name = "comboDisplayMode"
        Me.comboDisplayMode.Size = New System.Drawing.Size(209, 24)
        Me.comboDisplayMode.TabIndex = 1
        '
        'frmDemodDisplay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(155, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1039, 646)
        Me.Controls.Add(Me.pnlDemodDisplay)
        Me.Name = "frmDemodDisplay"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Text = "4G/5G Demodulation Viewer"
        Me.pnlDemodDisplay.ResumeLayout(False)
        Me.pnlButtonControl.ResumeLayout(False)
        Me.pnlSSBOffset.ResumeLayout(False)
        Me.pnlSSBOffset.PerformLayout()
        Me.pnlSubCarrierSpacing.ResumeLayout(False)
        Me.pnlSubCarrierSpacing.PerformLayout()
        Me.pnlChannelBW.ResumeLayout(False)
        Me.pnlChannelBW.PerformLayout()
        Me.pnlVBW.ResumeLayout(False)
        Me.pnlVBW.PerformLayout()
        Me.pnlRBW.ResumeLayout(False)
        Me.pnlRBW.PerformLayout()
        Me.pnlRefLevel.ResumeLayout(False)
        Me.pnlRefLevel.PerformLayout()
        Me.pnlRefLevelEntry.ResumeLayout(False)
        Me.pnlRefLevelEntry.PerformLayout()
        Me.pnlFreqSpan.ResumeLayout(False)
        Me.pnlFreqSpan.PerformLayout()
        Me.pnlCenterFreq.ResumeLayout(False)
        Me.pnlCenterFreq.PerformLayout()
        Me.pnlSweepControl.ResumeLayout(False)
        Me.pnlConnectionControl.ResumeLayout(False)
        Me.pnlConnectionControl.PerformLayout()
        CType(Me.updnBeam, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
