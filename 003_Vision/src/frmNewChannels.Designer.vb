<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewChannels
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewChannels))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.updnDisplayPoints = New System.Windows.Forms.NumericUpDown()
        Me.cmboTraceMode = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblPortDefault = New System.Windows.Forms.Label()
        Me.updnPort3 = New System.Windows.Forms.NumericUpDown()
        Me.updnPort2 = New System.Windows.Forms.NumericUpDown()
        Me.updnPort1 = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkFFT = New System.Windows.Forms.CheckBox()
        Me.chkPreamp = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.updnRLOffset = New System.Windows.Forms.NumericUpDown()
        Me.updnSector = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.updnRefLevel = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.updnVBW = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.updnRBW = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.updnFreq2 = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.updnFreq1 = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.bttnAppend = New System.Windows.Forms.Button()
        Me.bttnReplace = New System.Windows.Forms.Button()
        Me.bttnCancel = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        CType(Me.updnDisplayPoints, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnPort3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnPort2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnPort1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRLOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSector, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRefLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnVBW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnRBW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnFreq2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnFreq1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlTitleBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.updnDisplayPoints)
        Me.GroupBox2.Controls.Add(Me.cmboTraceMode)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.lblPortDefault)
        Me.GroupBox2.Controls.Add(Me.updnPort3)
        Me.GroupBox2.Controls.Add(Me.updnPort2)
        Me.GroupBox2.Controls.Add(Me.updnPort1)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.chkFFT)
        Me.GroupBox2.Controls.Add(Me.chkPreamp)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.updnRLOffset)
        Me.GroupBox2.Controls.Add(Me.updnSector)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.updnRefLevel)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.updnVBW)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.updnRBW)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.updnFreq2)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.updnFreq1)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 55)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(443, 226)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Channel Description"
        '
        'updnDisplayPoints
        '
        Me.updnDisplayPoints.Location = New System.Drawing.Point(132, 114)
        Me.updnDisplayPoints.Maximum = New Decimal(New Integer() {4001, 0, 0, 0})
        Me.updnDisplayPoints.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.updnDisplayPoints.Name = "updnDisplayPoints"
        Me.updnDisplayPoints.Size = New System.Drawing.Size(63, 20)
        Me.updnDisplayPoints.TabIndex = 60
        Me.updnDisplayPoints.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnDisplayPoints, "Enter the Video Bandwidth in KHz")
        Me.updnDisplayPoints.Value = New Decimal(New Integer() {501, 0, 0, 0})
        '
        'cmboTraceMode
        '
        Me.cmboTraceMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboTraceMode.Enabled = False
        Me.cmboTraceMode.FormattingEnabled = True
        Me.cmboTraceMode.Items.AddRange(New Object() {"Normal", "Rolling Min Hold", "Rolling Max Hold", "Average", "Min Hold", "Max Hold"})
        Me.cmboTraceMode.Location = New System.Drawing.Point(302, 90)
        Me.cmboTraceMode.Name = "cmboTraceMode"
        Me.cmboTraceMode.Size = New System.Drawing.Size(134, 21)
        Me.cmboTraceMode.TabIndex = 58
        Me.ToolTip1.SetToolTip(Me.cmboTraceMode, "Select the active limit line mask")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(7, 116)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(70, 13)
        Me.Label11.TabIndex = 59
        Me.Label11.Text = "Trace Points:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(223, 93)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "Trace Mode:"
        '
        'lblPortDefault
        '
        Me.lblPortDefault.AutoSize = True
        Me.lblPortDefault.Location = New System.Drawing.Point(250, 147)
        Me.lblPortDefault.Name = "lblPortDefault"
        Me.lblPortDefault.Size = New System.Drawing.Size(196, 13)
        Me.lblPortDefault.TabIndex = 56
        Me.lblPortDefault.Text = "(Set to 1 on single port remote monitors.)"
        '
        'updnPort3
        '
        Me.updnPort3.Location = New System.Drawing.Point(208, 145)
        Me.updnPort3.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.updnPort3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnPort3.Name = "updnPort3"
        Me.updnPort3.Size = New System.Drawing.Size(36, 20)
        Me.updnPort3.TabIndex = 55
        Me.updnPort3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnPort3, "Select the antenna port of the third sector")
        Me.updnPort3.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'updnPort2
        '
        Me.updnPort2.Location = New System.Drawing.Point(169, 145)
        Me.updnPort2.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.updnPort2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnPort2.Name = "updnPort2"
        Me.updnPort2.Size = New System.Drawing.Size(36, 20)
        Me.updnPort2.TabIndex = 54
        Me.updnPort2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnPort2, "Select the antenna port of the second sector")
        Me.updnPort2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'updnPort1
        '
        Me.updnPort1.Location = New System.Drawing.Point(131, 145)
        Me.updnPort1.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.updnPort1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnPort1.Name = "updnPort1"
        Me.updnPort1.Size = New System.Drawing.Size(36, 20)
        Me.updnPort1.TabIndex = 53
        Me.updnPort1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnPort1, "Select the antenna port for this channel")
        Me.updnPort1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 147)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 13)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = "Antenna port number:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 202)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(432, 13)
        Me.Label2.TabIndex = 51
        Me.Label2.Text = "Will create 3 sectors at 120 degree separation. Angle is the 1st sector center-lin" & _
    "e direction."
        '
        'chkFFT
        '
        Me.chkFFT.AutoSize = True
        Me.chkFFT.Checked = True
        Me.chkFFT.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFFT.Location = New System.Drawing.Point(320, 115)
        Me.chkFFT.Name = "chkFFT"
        Me.chkFFT.Size = New System.Drawing.Size(45, 17)
        Me.chkFFT.TabIndex = 45
        Me.chkFFT.Text = "FFT"
        Me.ToolTip1.SetToolTip(Me.chkFFT, "Check this box to use FFT mode for each sweep (Recommended)")
        Me.chkFFT.UseVisualStyleBackColor = True
        '
        'chkPreamp
        '
        Me.chkPreamp.AutoSize = True
        Me.chkPreamp.Location = New System.Drawing.Point(227, 115)
        Me.chkPreamp.Name = "chkPreamp"
        Me.chkPreamp.Size = New System.Drawing.Size(62, 17)
        Me.chkPreamp.TabIndex = 40
        Me.chkPreamp.Text = "Preamp"
        Me.ToolTip1.SetToolTip(Me.chkPreamp, "Check this box to use the Preamp for each sweep.")
        Me.chkPreamp.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 182)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(313, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "First sector direction, (Degrees; measured clock-wise from North):"
        '
        'updnRLOffset
        '
        Me.updnRLOffset.Location = New System.Drawing.Point(373, 45)
        Me.updnRLOffset.Maximum = New Decimal(New Integer() {80, 0, 0, 0})
        Me.updnRLOffset.Minimum = New Decimal(New Integer() {80, 0, 0, -2147483648})
        Me.updnRLOffset.Name = "updnRLOffset"
        Me.updnRLOffset.Size = New System.Drawing.Size(63, 20)
        Me.updnRLOffset.TabIndex = 35
        Me.updnRLOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnRLOffset, "Enter the reference level offset")
        '
        'updnSector
        '
        Me.updnSector.Location = New System.Drawing.Point(328, 180)
        Me.updnSector.Maximum = New Decimal(New Integer() {359, 0, 0, 0})
        Me.updnSector.Name = "updnSector"
        Me.updnSector.Size = New System.Drawing.Size(51, 20)
        Me.updnSector.TabIndex = 5
        Me.updnSector.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnSector, "Enter the center-line direction for sector 1 in a multi-sectored channel. 3 secto" & _
        "rs, at 120 degree separation, are assumed.")
        Me.updnSector.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(223, 47)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(142, 13)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "Reference Level Offset (dB):"
        '
        'updnRefLevel
        '
        Me.updnRefLevel.Location = New System.Drawing.Point(373, 22)
        Me.updnRefLevel.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.updnRefLevel.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.updnRefLevel.Name = "updnRefLevel"
        Me.updnRefLevel.Size = New System.Drawing.Size(63, 20)
        Me.updnRefLevel.TabIndex = 30
        Me.updnRefLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnRefLevel, "Enter the desired reference level for sweep data.")
        Me.updnRefLevel.Value = New Decimal(New Integer() {30, 0, 0, -2147483648})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(224, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(119, 13)
        Me.Label9.TabIndex = 29
        Me.Label9.Text = "Reference Level (dBm):"
        '
        'updnVBW
        '
        Me.updnVBW.Location = New System.Drawing.Point(132, 91)
        Me.updnVBW.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.updnVBW.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnVBW.Name = "updnVBW"
        Me.updnVBW.Size = New System.Drawing.Size(63, 20)
        Me.updnVBW.TabIndex = 25
        Me.updnVBW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnVBW, "Enter the Video Bandwidth in KHz")
        Me.updnVBW.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 93)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 13)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "VBW (kHz):"
        '
        'updnRBW
        '
        Me.updnRBW.Location = New System.Drawing.Point(132, 68)
        Me.updnRBW.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.updnRBW.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnRBW.Name = "updnRBW"
        Me.updnRBW.Size = New System.Drawing.Size(63, 20)
        Me.updnRBW.TabIndex = 20
        Me.updnRBW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnRBW, "Enter the Resolution Bandwidth in KHz")
        Me.updnRBW.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 13)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "RBW (kHz):"
        '
        'updnFreq2
        '
        Me.updnFreq2.DecimalPlaces = 3
        Me.updnFreq2.Location = New System.Drawing.Point(132, 45)
        Me.updnFreq2.Maximum = New Decimal(New Integer() {54000, 0, 0, 0})
        Me.updnFreq2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnFreq2.Name = "updnFreq2"
        Me.updnFreq2.Size = New System.Drawing.Size(63, 20)
        Me.updnFreq2.TabIndex = 15
        Me.updnFreq2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnFreq2, "Enter the channel stop frequency in MHz")
        Me.updnFreq2.Value = New Decimal(New Integer() {400, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 47)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Stop Frequency (MHz):"
        '
        'updnFreq1
        '
        Me.updnFreq1.DecimalPlaces = 3
        Me.updnFreq1.Location = New System.Drawing.Point(132, 22)
        Me.updnFreq1.Maximum = New Decimal(New Integer() {54000, 0, 0, 0})
        Me.updnFreq1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnFreq1.Name = "updnFreq1"
        Me.updnFreq1.Size = New System.Drawing.Size(63, 20)
        Me.updnFreq1.TabIndex = 10
        Me.updnFreq1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnFreq1, "Enter the channel start frequency in MHz")
        Me.updnFreq1.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(116, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Start Frequency (MHz):"
        '
        'lblInstructions
        '
        Me.lblInstructions.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblInstructions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInstructions.Location = New System.Drawing.Point(10, 10)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Padding = New System.Windows.Forms.Padding(6)
        Me.lblInstructions.Size = New System.Drawing.Size(443, 34)
        Me.lblInstructions.TabIndex = 5
        Me.lblInstructions.Text = "Enter trace sweep parameters for the new channel(s) you are adding."
        Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bttnAppend
        '
        Me.bttnAppend.DialogResult = System.Windows.Forms.DialogResult.No
        Me.bttnAppend.Location = New System.Drawing.Point(136, 287)
        Me.bttnAppend.Name = "bttnAppend"
        Me.bttnAppend.Size = New System.Drawing.Size(111, 43)
        Me.bttnAppend.TabIndex = 6
        Me.bttnAppend.Text = "Append to Existing Channel Lists"
        Me.bttnAppend.UseVisualStyleBackColor = True
        '
        'bttnReplace
        '
        Me.bttnReplace.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.bttnReplace.Location = New System.Drawing.Point(248, 287)
        Me.bttnReplace.Name = "bttnReplace"
        Me.bttnReplace.Size = New System.Drawing.Size(111, 43)
        Me.bttnReplace.TabIndex = 7
        Me.bttnReplace.Text = "Replace Existing Channel Lists"
        Me.bttnReplace.UseVisualStyleBackColor = True
        '
        'bttnCancel
        '
        Me.bttnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bttnCancel.Location = New System.Drawing.Point(364, 287)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(82, 43)
        Me.bttnCancel.TabIndex = 8
        Me.bttnCancel.Text = "Cancel"
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.lblInstructions)
        Me.Panel1.Controls.Add(Me.bttnCancel)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.bttnReplace)
        Me.Panel1.Controls.Add(Me.bttnAppend)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(463, 337)
        Me.Panel1.TabIndex = 9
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
        Me.pnlTitleBar.Size = New System.Drawing.Size(463, 22)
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
        Me.bttnCloseApplication.Location = New System.Drawing.Point(435, -3)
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
        Me.lblTitleBar.Size = New System.Drawing.Size(161, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "Add Sectorized Channels"
        '
        'frmNewChannels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(467, 363)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmNewChannels"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Add Sectorized Channels"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.updnDisplayPoints, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnPort3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnPort2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnPort1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRLOffset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSector, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRefLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnVBW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnRBW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnFreq2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnFreq1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkFFT As System.Windows.Forms.CheckBox
    Friend WithEvents chkPreamp As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents updnRLOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnSector As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents updnRefLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents updnVBW As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents updnRBW As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents updnFreq2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents updnFreq1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents bttnAppend As System.Windows.Forms.Button
    Friend WithEvents bttnReplace As System.Windows.Forms.Button
    Friend WithEvents bttnCancel As System.Windows.Forms.Button
    Friend WithEvents updnPort3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnPort2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnPort1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblPortDefault As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmboTraceMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents updnDisplayPoints As System.Windows.Forms.NumericUpDown
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
End Class
