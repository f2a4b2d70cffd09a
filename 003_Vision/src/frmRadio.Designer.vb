<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRadio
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRadio))
        Me.gbStream = New System.Windows.Forms.GroupBox()
        Me.radioNBFM = New System.Windows.Forms.RadioButton()
        Me.pnlFFTs = New System.Windows.Forms.Panel()
        Me.button1 = New System.Windows.Forms.Button()
        Me.radioFM = New System.Windows.Forms.RadioButton()
        Me.lblOutputPath = New System.Windows.Forms.Label()
        Me.radioAM = New System.Windows.Forms.RadioButton()
        Me.lvfiles = New System.Windows.Forms.ListView()
        Me.colFilename = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDateTime = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.bttnStream = New System.Windows.Forms.Button()
        Me.comboCombineTime = New System.Windows.Forms.ComboBox()
        Me.chkCombine = New System.Windows.Forms.CheckBox()
        Me.chkPlayAudio = New System.Windows.Forms.CheckBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.updnRefLevel = New System.Windows.Forms.NumericUpDown()
        Me.chkSetRefLevel = New System.Windows.Forms.CheckBox()
        Me.gbMeasure = New System.Windows.Forms.GroupBox()
        Me.bttnSave = New System.Windows.Forms.Button()
        Me.lvMeasureResults = New System.Windows.Forms.ListView()
        Me.colMeasureMode = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colFrequency = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colValue = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.radioFMDeviation = New System.Windows.Forms.RadioButton()
        Me.pnlHistogram = New System.Windows.Forms.Panel()
        Me.lblFMDeviation = New System.Windows.Forms.Label()
        Me.radioAMModulation = New System.Windows.Forms.RadioButton()
        Me.bttnRunStop = New System.Windows.Forms.Button()
        Me.bttnClear = New System.Windows.Forms.Button()
        Me.gbConfigure = New System.Windows.Forms.GroupBox()
        Me.lblFrequencyUnits = New System.Windows.Forms.Label()
        Me.lblStopFreqUnits = New System.Windows.Forms.Label()
        Me.lblStartFreqUnits = New System.Windows.Forms.Label()
        Me.bttnRFSweep = New System.Windows.Forms.Button()
        Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.sweepGraph1 = New VisionAPI.SweepGraph()
        Me.label2 = New System.Windows.Forms.Label()
        Me.txtStopFreq = New System.Windows.Forms.TextBox()
        Me.txtStartFreq = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.updnAntennaPort = New System.Windows.Forms.NumericUpDown()
        Me.txtFrequency = New System.Windows.Forms.TextBox()
        Me.txtHostname = New System.Windows.Forms.TextBox()
        Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.menuFreqUnits = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.kHzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mHzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.gHzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.radio16Bit = New System.Windows.Forms.RadioButton()
        Me.radio8Bit = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.gbStream.SuspendLayout()
        CType(Me.updnRefLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMeasure.SuspendLayout()
        Me.gbConfigure.SuspendLayout()
        CType(Me.updnAntennaPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.menuFreqUnits.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbStream
        '
        Me.gbStream.Controls.Add(Me.Panel2)
        Me.gbStream.Controls.Add(Me.Panel1)
        Me.gbStream.Controls.Add(Me.pnlFFTs)
        Me.gbStream.Controls.Add(Me.button1)
        Me.gbStream.Controls.Add(Me.lblOutputPath)
        Me.gbStream.Controls.Add(Me.lvfiles)
        Me.gbStream.Controls.Add(Me.bttnStream)
        Me.gbStream.Controls.Add(Me.comboCombineTime)
        Me.gbStream.Controls.Add(Me.chkCombine)
        Me.gbStream.Controls.Add(Me.chkPlayAudio)
        Me.gbStream.Location = New System.Drawing.Point(4, 351)
        Me.gbStream.Name = "gbStream"
        Me.gbStream.Size = New System.Drawing.Size(894, 268)
        Me.gbStream.TabIndex = 2
        Me.gbStream.TabStop = False
        Me.gbStream.Text = "Streaming Audio"
        '
        'radioNBFM
        '
        Me.radioNBFM.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioNBFM.Location = New System.Drawing.Point(122, 3)
        Me.radioNBFM.Name = "radioNBFM"
        Me.radioNBFM.Size = New System.Drawing.Size(59, 23)
        Me.radioNBFM.TabIndex = 8
        Me.radioNBFM.Text = "NB-FM"
        Me.radioNBFM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.toolTip1.SetToolTip(Me.radioNBFM, "Demodulate the captured signal as narrow-band FM")
        Me.radioNBFM.UseVisualStyleBackColor = True
        '
        'pnlFFTs
        '
        Me.pnlFFTs.BackColor = System.Drawing.SystemColors.Control
        Me.pnlFFTs.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlFFTs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlFFTs.Location = New System.Drawing.Point(558, 76)
        Me.pnlFFTs.Name = "pnlFFTs"
        Me.pnlFFTs.Size = New System.Drawing.Size(328, 185)
        Me.pnlFFTs.TabIndex = 38
        '
        'button1
        '
        Me.button1.Image = CType(resources.GetObject("button1.Image"), System.Drawing.Image)
        Me.button1.Location = New System.Drawing.Point(3, 19)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(25, 24)
        Me.button1.TabIndex = 0
        Me.button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.toolTip1.SetToolTip(Me.button1, "Set the output folder for audio files.")
        Me.button1.UseVisualStyleBackColor = True
        '
        'radioFM
        '
        Me.radioFM.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioFM.Checked = True
        Me.radioFM.Location = New System.Drawing.Point(63, 3)
        Me.radioFM.Name = "radioFM"
        Me.radioFM.Size = New System.Drawing.Size(59, 23)
        Me.radioFM.TabIndex = 7
        Me.radioFM.TabStop = True
        Me.radioFM.Text = "FM"
        Me.radioFM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.toolTip1.SetToolTip(Me.radioFM, "Demodulate the captured signal as FM")
        Me.radioFM.UseVisualStyleBackColor = True
        '
        'lblOutputPath
        '
        Me.lblOutputPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOutputPath.AutoEllipsis = True
        Me.lblOutputPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOutputPath.Location = New System.Drawing.Point(28, 20)
        Me.lblOutputPath.Name = "lblOutputPath"
        Me.lblOutputPath.Size = New System.Drawing.Size(789, 23)
        Me.lblOutputPath.TabIndex = 1
        Me.lblOutputPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.toolTip1.SetToolTip(Me.lblOutputPath, "Current output path for streamed audio files")
        '
        'radioAM
        '
        Me.radioAM.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioAM.Location = New System.Drawing.Point(3, 3)
        Me.radioAM.Name = "radioAM"
        Me.radioAM.Size = New System.Drawing.Size(59, 23)
        Me.radioAM.TabIndex = 6
        Me.radioAM.Text = "AM"
        Me.radioAM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.toolTip1.SetToolTip(Me.radioAM, "Demodulate the captured signal as AM")
        Me.radioAM.UseVisualStyleBackColor = True
        '
        'lvfiles
        '
        Me.lvfiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFilename, Me.colDateTime, Me.colSize})
        Me.lvfiles.HideSelection = False
        Me.lvfiles.Location = New System.Drawing.Point(3, 76)
        Me.lvfiles.Name = "lvfiles"
        Me.lvfiles.Size = New System.Drawing.Size(547, 185)
        Me.lvfiles.TabIndex = 12
        Me.toolTip1.SetToolTip(Me.lvfiles, "List of saved audio files.  Double-click a file to open in your default audio fil" & _
        "e player.")
        Me.lvfiles.UseCompatibleStateImageBehavior = False
        Me.lvfiles.View = System.Windows.Forms.View.Details
        '
        'colFilename
        '
        Me.colFilename.Text = "Filename"
        Me.colFilename.Width = 256
        '
        'colDateTime
        '
        Me.colDateTime.Text = "Created"
        Me.colDateTime.Width = 160
        '
        'colSize
        '
        Me.colSize.Text = "Size"
        Me.colSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colSize.Width = 100
        '
        'bttnStream
        '
        Me.bttnStream.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnStream.Image = CType(resources.GetObject("bttnStream.Image"), System.Drawing.Image)
        Me.bttnStream.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnStream.Location = New System.Drawing.Point(819, 18)
        Me.bttnStream.Name = "bttnStream"
        Me.bttnStream.Size = New System.Drawing.Size(68, 28)
        Me.bttnStream.TabIndex = 2
        Me.bttnStream.Text = "Stream"
        Me.bttnStream.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.toolTip1.SetToolTip(Me.bttnStream, "Stop/Stop audio streaming.")
        Me.bttnStream.UseVisualStyleBackColor = True
        '
        'comboCombineTime
        '
        Me.comboCombineTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboCombineTime.FormattingEnabled = True
        Me.comboCombineTime.Items.AddRange(New Object() {"30 Secs", "1 min", "5 mins", "10 mins", "20 mins", "30 mins", "45 mins", "1 hour", "2 hours"})
        Me.comboCombineTime.Location = New System.Drawing.Point(219, 50)
        Me.comboCombineTime.Name = "comboCombineTime"
        Me.comboCombineTime.Size = New System.Drawing.Size(68, 21)
        Me.comboCombineTime.TabIndex = 5
        Me.toolTip1.SetToolTip(Me.comboCombineTime, "Audio is captured in 5 second blocks.  This setting control how often those block" & _
        "s are combined into a single audio file.")
        '
        'chkCombine
        '
        Me.chkCombine.AutoSize = True
        Me.chkCombine.Checked = True
        Me.chkCombine.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCombine.Location = New System.Drawing.Point(97, 52)
        Me.chkCombine.Name = "chkCombine"
        Me.chkCombine.Size = New System.Drawing.Size(120, 17)
        Me.chkCombine.TabIndex = 4
        Me.chkCombine.Text = "Combine files every:"
        Me.toolTip1.SetToolTip(Me.chkCombine, "Audio is captured in 5 second blocks.  This setting control how often those block" & _
        "s are combined into a single audio file.")
        Me.chkCombine.UseVisualStyleBackColor = True
        '
        'chkPlayAudio
        '
        Me.chkPlayAudio.AutoSize = True
        Me.chkPlayAudio.Checked = True
        Me.chkPlayAudio.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPlayAudio.Location = New System.Drawing.Point(3, 52)
        Me.chkPlayAudio.Name = "chkPlayAudio"
        Me.chkPlayAudio.Size = New System.Drawing.Size(76, 17)
        Me.chkPlayAudio.TabIndex = 3
        Me.chkPlayAudio.Text = "Play Audio"
        Me.toolTip1.SetToolTip(Me.chkPlayAudio, "Play audio while streaming is in progress.")
        Me.chkPlayAudio.UseVisualStyleBackColor = True
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(518, 51)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(28, 13)
        Me.label4.TabIndex = 11
        Me.label4.Text = "dBm"
        Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'updnRefLevel
        '
        Me.updnRefLevel.Enabled = False
        Me.updnRefLevel.Location = New System.Drawing.Point(469, 49)
        Me.updnRefLevel.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.updnRefLevel.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.updnRefLevel.Name = "updnRefLevel"
        Me.updnRefLevel.Size = New System.Drawing.Size(42, 20)
        Me.updnRefLevel.TabIndex = 10
        Me.updnRefLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.toolTip1.SetToolTip(Me.updnRefLevel, "Reference level set point.")
        Me.updnRefLevel.Value = New Decimal(New Integer() {40, 0, 0, -2147483648})
        '
        'chkSetRefLevel
        '
        Me.chkSetRefLevel.AutoSize = True
        Me.chkSetRefLevel.Location = New System.Drawing.Point(393, 50)
        Me.chkSetRefLevel.Name = "chkSetRefLevel"
        Me.chkSetRefLevel.Size = New System.Drawing.Size(78, 17)
        Me.chkSetRefLevel.TabIndex = 9
        Me.chkSetRefLevel.Text = "Ref. Level:"
        Me.toolTip1.SetToolTip(Me.chkSetRefLevel, "Set the reference level when streaming starts.")
        Me.chkSetRefLevel.UseVisualStyleBackColor = True
        '
        'gbMeasure
        '
        Me.gbMeasure.Controls.Add(Me.bttnSave)
        Me.gbMeasure.Controls.Add(Me.lvMeasureResults)
        Me.gbMeasure.Controls.Add(Me.radioFMDeviation)
        Me.gbMeasure.Controls.Add(Me.pnlHistogram)
        Me.gbMeasure.Controls.Add(Me.lblFMDeviation)
        Me.gbMeasure.Controls.Add(Me.radioAMModulation)
        Me.gbMeasure.Controls.Add(Me.bttnRunStop)
        Me.gbMeasure.Controls.Add(Me.bttnClear)
        Me.gbMeasure.Location = New System.Drawing.Point(562, 4)
        Me.gbMeasure.Name = "gbMeasure"
        Me.gbMeasure.Size = New System.Drawing.Size(336, 332)
        Me.gbMeasure.TabIndex = 1
        Me.gbMeasure.TabStop = False
        Me.gbMeasure.Text = "Modulation Measurements"
        '
        'bttnSave
        '
        Me.bttnSave.Location = New System.Drawing.Point(274, 16)
        Me.bttnSave.Name = "bttnSave"
        Me.bttnSave.Size = New System.Drawing.Size(54, 25)
        Me.bttnSave.TabIndex = 4
        Me.bttnSave.Text = "Save"
        Me.toolTip1.SetToolTip(Me.bttnSave, "Save measurement results to disk file.")
        Me.bttnSave.UseVisualStyleBackColor = True
        '
        'lvMeasureResults
        '
        Me.lvMeasureResults.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colMeasureMode, Me.colFrequency, Me.colValue})
        Me.lvMeasureResults.FullRowSelect = True
        Me.lvMeasureResults.HideSelection = False
        Me.lvMeasureResults.Location = New System.Drawing.Point(9, 74)
        Me.lvMeasureResults.Name = "lvMeasureResults"
        Me.lvMeasureResults.Size = New System.Drawing.Size(319, 110)
        Me.lvMeasureResults.TabIndex = 6
        Me.toolTip1.SetToolTip(Me.lvMeasureResults, "List of recent modulation measurement results.")
        Me.lvMeasureResults.UseCompatibleStateImageBehavior = False
        Me.lvMeasureResults.View = System.Windows.Forms.View.Details
        '
        'colMeasureMode
        '
        Me.colMeasureMode.Text = "Measurement"
        Me.colMeasureMode.Width = 108
        '
        'colFrequency
        '
        Me.colFrequency.Text = "Frequency"
        Me.colFrequency.Width = 92
        '
        'colValue
        '
        Me.colValue.Text = "Result"
        Me.colValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colValue.Width = 98
        '
        'radioFMDeviation
        '
        Me.radioFMDeviation.AutoSize = True
        Me.radioFMDeviation.Checked = True
        Me.radioFMDeviation.Location = New System.Drawing.Point(8, 25)
        Me.radioFMDeviation.Name = "radioFMDeviation"
        Me.radioFMDeviation.Size = New System.Drawing.Size(141, 17)
        Me.radioFMDeviation.TabIndex = 0
        Me.radioFMDeviation.TabStop = True
        Me.radioFMDeviation.Text = "FM Frequency Deviation"
        Me.toolTip1.SetToolTip(Me.radioFMDeviation, "Measuremente type:  FM frequency deviation")
        Me.radioFMDeviation.UseVisualStyleBackColor = True
        '
        'pnlHistogram
        '
        Me.pnlHistogram.BackColor = System.Drawing.SystemColors.Control
        Me.pnlHistogram.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlHistogram.Location = New System.Drawing.Point(9, 189)
        Me.pnlHistogram.Name = "pnlHistogram"
        Me.pnlHistogram.Size = New System.Drawing.Size(319, 136)
        Me.pnlHistogram.TabIndex = 7
        '
        'lblFMDeviation
        '
        Me.lblFMDeviation.BackColor = System.Drawing.Color.Black
        Me.lblFMDeviation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFMDeviation.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFMDeviation.ForeColor = System.Drawing.Color.White
        Me.lblFMDeviation.Location = New System.Drawing.Point(168, 43)
        Me.lblFMDeviation.Name = "lblFMDeviation"
        Me.lblFMDeviation.Size = New System.Drawing.Size(160, 27)
        Me.lblFMDeviation.TabIndex = 5
        Me.lblFMDeviation.Text = "..."
        Me.lblFMDeviation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.toolTip1.SetToolTip(Me.lblFMDeviation, "Measurement result display")
        '
        'radioAMModulation
        '
        Me.radioAMModulation.AutoSize = True
        Me.radioAMModulation.Location = New System.Drawing.Point(8, 50)
        Me.radioAMModulation.Name = "radioAMModulation"
        Me.radioAMModulation.Size = New System.Drawing.Size(125, 17)
        Me.radioAMModulation.TabIndex = 1
        Me.radioAMModulation.Text = "AM Modulation Index"
        Me.toolTip1.SetToolTip(Me.radioAMModulation, "Measurement type:  AM modualation index")
        Me.radioAMModulation.UseVisualStyleBackColor = True
        '
        'bttnRunStop
        '
        Me.bttnRunStop.Location = New System.Drawing.Point(168, 16)
        Me.bttnRunStop.Name = "bttnRunStop"
        Me.bttnRunStop.Size = New System.Drawing.Size(54, 25)
        Me.bttnRunStop.TabIndex = 2
        Me.bttnRunStop.Text = "Run"
        Me.toolTip1.SetToolTip(Me.bttnRunStop, "Run the AM or FM measurement as selected")
        Me.bttnRunStop.UseVisualStyleBackColor = True
        '
        'bttnClear
        '
        Me.bttnClear.Location = New System.Drawing.Point(221, 16)
        Me.bttnClear.Name = "bttnClear"
        Me.bttnClear.Size = New System.Drawing.Size(54, 25)
        Me.bttnClear.TabIndex = 3
        Me.bttnClear.Text = "Reset"
        Me.toolTip1.SetToolTip(Me.bttnClear, "Reset the FM measurement value and histogram.")
        Me.bttnClear.UseVisualStyleBackColor = True
        '
        'gbConfigure
        '
        Me.gbConfigure.Controls.Add(Me.label4)
        Me.gbConfigure.Controls.Add(Me.lblFrequencyUnits)
        Me.gbConfigure.Controls.Add(Me.updnRefLevel)
        Me.gbConfigure.Controls.Add(Me.lblStopFreqUnits)
        Me.gbConfigure.Controls.Add(Me.chkSetRefLevel)
        Me.gbConfigure.Controls.Add(Me.lblStartFreqUnits)
        Me.gbConfigure.Controls.Add(Me.bttnRFSweep)
        Me.gbConfigure.Controls.Add(Me.sweepGraph1)
        Me.gbConfigure.Controls.Add(Me.label2)
        Me.gbConfigure.Controls.Add(Me.txtStopFreq)
        Me.gbConfigure.Controls.Add(Me.txtStartFreq)
        Me.gbConfigure.Controls.Add(Me.label1)
        Me.gbConfigure.Controls.Add(Me.label3)
        Me.gbConfigure.Controls.Add(Me.updnAntennaPort)
        Me.gbConfigure.Controls.Add(Me.txtFrequency)
        Me.gbConfigure.Controls.Add(Me.txtHostname)
        Me.gbConfigure.Location = New System.Drawing.Point(4, 4)
        Me.gbConfigure.Name = "gbConfigure"
        Me.gbConfigure.Size = New System.Drawing.Size(552, 332)
        Me.gbConfigure.TabIndex = 0
        Me.gbConfigure.TabStop = False
        Me.gbConfigure.Text = "Remote Monitor Configuration"
        '
        'lblFrequencyUnits
        '
        Me.lblFrequencyUnits.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFrequencyUnits.Location = New System.Drawing.Point(180, 48)
        Me.lblFrequencyUnits.Name = "lblFrequencyUnits"
        Me.lblFrequencyUnits.Size = New System.Drawing.Size(32, 20)
        Me.lblFrequencyUnits.TabIndex = 4
        Me.lblFrequencyUnits.Text = "MHz"
        Me.lblFrequencyUnits.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.toolTip1.SetToolTip(Me.lblFrequencyUnits, "Press 'K', 'M"", or 'G"" to set units.")
        '
        'lblStopFreqUnits
        '
        Me.lblStopFreqUnits.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStopFreqUnits.Location = New System.Drawing.Point(513, 304)
        Me.lblStopFreqUnits.Name = "lblStopFreqUnits"
        Me.lblStopFreqUnits.Size = New System.Drawing.Size(32, 20)
        Me.lblStopFreqUnits.TabIndex = 11
        Me.lblStopFreqUnits.Text = "MHz"
        Me.lblStopFreqUnits.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.toolTip1.SetToolTip(Me.lblStopFreqUnits, "Press 'K', 'M"", or 'G"" to set units.")
        '
        'lblStartFreqUnits
        '
        Me.lblStartFreqUnits.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStartFreqUnits.Location = New System.Drawing.Point(68, 304)
        Me.lblStartFreqUnits.Name = "lblStartFreqUnits"
        Me.lblStartFreqUnits.Size = New System.Drawing.Size(32, 20)
        Me.lblStartFreqUnits.TabIndex = 9
        Me.lblStartFreqUnits.Text = "MHz"
        Me.lblStartFreqUnits.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.toolTip1.SetToolTip(Me.lblStartFreqUnits, "Press 'K', 'M"", or 'G"" to set units.")
        '
        'bttnRFSweep
        '
        Me.bttnRFSweep.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnRFSweep.ImageIndex = 0
        Me.bttnRFSweep.ImageList = Me.imageList1
        Me.bttnRFSweep.Location = New System.Drawing.Point(265, 304)
        Me.bttnRFSweep.Name = "bttnRFSweep"
        Me.bttnRFSweep.Size = New System.Drawing.Size(23, 20)
        Me.bttnRFSweep.TabIndex = 12
        Me.bttnRFSweep.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.toolTip1.SetToolTip(Me.bttnRFSweep, "Start/Stop trace sweep display. Requires a valid Hostname or IP address.")
        Me.bttnRFSweep.UseVisualStyleBackColor = True
        '
        'imageList1
        '
        Me.imageList1.ImageStream = CType(resources.GetObject("imageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.imageList1.Images.SetKeyName(0, "PlayHS.png")
        Me.imageList1.Images.SetKeyName(1, "StopHS.png")
        '
        'sweepGraph1
        '
        Me.sweepGraph1.AllowChange = False
        Me.sweepGraph1.BackgroundImage = CType(resources.GetObject("sweepGraph1.BackgroundImage"), System.Drawing.Image)
        Me.sweepGraph1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sweepGraph1.Location = New System.Drawing.Point(8, 72)
        Me.sweepGraph1.Margin = New System.Windows.Forms.Padding(4)
        Me.sweepGraph1.Name = "sweepGraph1"
        Me.sweepGraph1.ReferenceLevel = -20.0!
        Me.sweepGraph1.ShowAmplitudes = True
        Me.sweepGraph1.ShowFrequencies = False
        Me.sweepGraph1.Size = New System.Drawing.Size(537, 224)
        Me.sweepGraph1.StartFrequency = CType(88000000, Long)
        Me.sweepGraph1.StopFrequency = CType(108000000, Long)
        Me.sweepGraph1.TabIndex = 7
        Me.sweepGraph1.TraceData = New Single() {-74.51!, -77.52!, -79.4!, -80.62!, -80.38!, -78.92!, -77.63!, -76.89!, -76.17!, -75.28!, -74.31!, -73.54!, -73.27!, -73.89!, -75.16!, -76.94!, -78.71!, -79.33!, -78.01!, -76.25!}
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(5, 27)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(83, 13)
        Me.label2.TabIndex = 0
        Me.label2.Text = "Hostname or IP:"
        '
        'txtStopFreq
        '
        Me.txtStopFreq.Location = New System.Drawing.Point(450, 304)
        Me.txtStopFreq.MaxLength = 12
        Me.txtStopFreq.Name = "txtStopFreq"
        Me.txtStopFreq.Size = New System.Drawing.Size(61, 20)
        Me.txtStopFreq.TabIndex = 10
        Me.txtStopFreq.Text = "108.000"
        Me.txtStopFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.toolTip1.SetToolTip(Me.txtStopFreq, "Enter stop frequency for sweep.  Press 'K', 'M"", or 'G"" to set units.")
        '
        'txtStartFreq
        '
        Me.txtStartFreq.Location = New System.Drawing.Point(5, 304)
        Me.txtStartFreq.MaxLength = 12
        Me.txtStartFreq.Name = "txtStartFreq"
        Me.txtStartFreq.Size = New System.Drawing.Size(61, 20)
        Me.txtStartFreq.TabIndex = 8
        Me.txtStartFreq.Text = "88.000"
        Me.txtStartFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.toolTip1.SetToolTip(Me.txtStartFreq, "Enter start frequency for sweep.  Press 'K', 'M"", or 'G"" to set units.")
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(5, 51)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(92, 13)
        Me.label1.TabIndex = 2
        Me.label1.Text = "Signal Frequency:"
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(234, 51)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(72, 13)
        Me.label3.TabIndex = 5
        Me.label3.Text = "Antenna Port:"
        '
        'updnAntennaPort
        '
        Me.updnAntennaPort.Location = New System.Drawing.Point(312, 49)
        Me.updnAntennaPort.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.updnAntennaPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnAntennaPort.Name = "updnAntennaPort"
        Me.updnAntennaPort.Size = New System.Drawing.Size(42, 20)
        Me.updnAntennaPort.TabIndex = 6
        Me.updnAntennaPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.updnAntennaPort.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtFrequency
        '
        Me.txtFrequency.Location = New System.Drawing.Point(103, 48)
        Me.txtFrequency.Name = "txtFrequency"
        Me.txtFrequency.Size = New System.Drawing.Size(76, 20)
        Me.txtFrequency.TabIndex = 3
        Me.txtFrequency.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.toolTip1.SetToolTip(Me.txtFrequency, "Enter the frequency for measurment and streaming. Press 'K', 'M"", or 'G"" to set " & _
        "units.")
        '
        'txtHostname
        '
        Me.txtHostname.Location = New System.Drawing.Point(103, 24)
        Me.txtHostname.Name = "txtHostname"
        Me.txtHostname.Size = New System.Drawing.Size(443, 20)
        Me.txtHostname.TabIndex = 1
        Me.toolTip1.SetToolTip(Me.txtHostname, "Enter the hostname or IP address of the spectrum analyzer to be used.")
        '
        'menuFreqUnits
        '
        Me.menuFreqUnits.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.kHzToolStripMenuItem, Me.mHzToolStripMenuItem, Me.gHzToolStripMenuItem})
        Me.menuFreqUnits.Name = "menuFreqUnits"
        Me.menuFreqUnits.Size = New System.Drawing.Size(100, 70)
        '
        'kHzToolStripMenuItem
        '
        Me.kHzToolStripMenuItem.Name = "kHzToolStripMenuItem"
        Me.kHzToolStripMenuItem.Size = New System.Drawing.Size(99, 22)
        Me.kHzToolStripMenuItem.Text = "kHz"
        '
        'mHzToolStripMenuItem
        '
        Me.mHzToolStripMenuItem.Name = "mHzToolStripMenuItem"
        Me.mHzToolStripMenuItem.Size = New System.Drawing.Size(99, 22)
        Me.mHzToolStripMenuItem.Text = "MHz"
        '
        'gHzToolStripMenuItem
        '
        Me.gHzToolStripMenuItem.Name = "gHzToolStripMenuItem"
        Me.gHzToolStripMenuItem.Size = New System.Drawing.Size(99, 22)
        Me.gHzToolStripMenuItem.Text = "GHz"
        '
        'radio16Bit
        '
        Me.radio16Bit.Appearance = System.Windows.Forms.Appearance.Button
        Me.radio16Bit.Checked = True
        Me.radio16Bit.Location = New System.Drawing.Point(50, 3)
        Me.radio16Bit.Name = "radio16Bit"
        Me.radio16Bit.Size = New System.Drawing.Size(48, 23)
        Me.radio16Bit.TabIndex = 40
        Me.radio16Bit.TabStop = True
        Me.radio16Bit.Tag = "True"
        Me.radio16Bit.Text = "16-Bit"
        Me.radio16Bit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.toolTip1.SetToolTip(Me.radio16Bit, "16-bit data capture.  Larger transfer size.  Longer gaps if network throughput is" & _
        " limited.")
        Me.radio16Bit.UseVisualStyleBackColor = True
        '
        'radio8Bit
        '
        Me.radio8Bit.Appearance = System.Windows.Forms.Appearance.Button
        Me.radio8Bit.Checked = False
        Me.radio8Bit.Location = New System.Drawing.Point(2, 3)
        Me.radio8Bit.Name = "radio8Bit"
        Me.radio8Bit.Size = New System.Drawing.Size(48, 23)
        Me.radio8Bit.TabIndex = 39
        Me.radio8Bit.Text = "8-Bit"
        Me.radio8Bit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.toolTip1.SetToolTip(Me.radio8Bit, "8-bit data capture.  Smaller transfer for shorter gaps, but more noise.")
        Me.radio8Bit.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.radio16Bit)
        Me.Panel1.Controls.Add(Me.radio8Bit)
        Me.Panel1.Location = New System.Drawing.Point(786, 45)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(100, 28)
        Me.Panel1.TabIndex = 41
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.radioNBFM)
        Me.Panel2.Controls.Add(Me.radioAM)
        Me.Panel2.Controls.Add(Me.radioFM)
        Me.Panel2.Location = New System.Drawing.Point(562, 45)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(184, 28)
        Me.Panel2.TabIndex = 42
        '
        'frmRadio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(903, 679)
        Me.ControlBox = False
        Me.Controls.Add(Me.gbConfigure)
        Me.Controls.Add(Me.gbMeasure)
        Me.Controls.Add(Me.gbStream)
        Me.Name = "frmRadio"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Tag = "Radio Monitor"
        Me.Text = " Radio Monitor"
        Me.gbStream.ResumeLayout(False)
        Me.gbStream.PerformLayout()
        CType(Me.updnRefLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMeasure.ResumeLayout(False)
        Me.gbMeasure.PerformLayout()
        Me.gbConfigure.ResumeLayout(False)
        Me.gbConfigure.PerformLayout()
        CType(Me.updnAntennaPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.menuFreqUnits.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents gbStream As System.Windows.Forms.GroupBox
    Friend WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents updnRefLevel As System.Windows.Forms.NumericUpDown
    Private WithEvents chkSetRefLevel As System.Windows.Forms.CheckBox
    Private WithEvents radioNBFM As System.Windows.Forms.RadioButton
    Private WithEvents pnlFFTs As System.Windows.Forms.Panel
    Private WithEvents button1 As System.Windows.Forms.Button
    Private WithEvents radioFM As System.Windows.Forms.RadioButton
    Private WithEvents lblOutputPath As System.Windows.Forms.Label
    Private WithEvents radioAM As System.Windows.Forms.RadioButton
    Private WithEvents lvfiles As System.Windows.Forms.ListView
    Private WithEvents colFilename As System.Windows.Forms.ColumnHeader
    Private WithEvents colDateTime As System.Windows.Forms.ColumnHeader
    Private WithEvents colSize As System.Windows.Forms.ColumnHeader
    Private WithEvents bttnStream As System.Windows.Forms.Button
    Private WithEvents comboCombineTime As System.Windows.Forms.ComboBox
    Private WithEvents chkCombine As System.Windows.Forms.CheckBox
    Private WithEvents chkPlayAudio As System.Windows.Forms.CheckBox
    Private WithEvents gbMeasure As System.Windows.Forms.GroupBox
    Friend WithEvents bttnSave As System.Windows.Forms.Button
    Private WithEvents lvMeasureResults As System.Windows.Forms.ListView
    Private WithEvents colMeasureMode As System.Windows.Forms.ColumnHeader
    Private WithEvents colFrequency As System.Windows.Forms.ColumnHeader
    Private WithEvents colValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents radioFMDeviation As System.Windows.Forms.RadioButton
    Private WithEvents pnlHistogram As System.Windows.Forms.Panel
    Friend WithEvents lblFMDeviation As System.Windows.Forms.Label
    Friend WithEvents radioAMModulation As System.Windows.Forms.RadioButton
    Friend WithEvents bttnRunStop As System.Windows.Forms.Button
    Friend WithEvents bttnClear As System.Windows.Forms.Button
    Private WithEvents gbConfigure As System.Windows.Forms.GroupBox
    Friend WithEvents lblFrequencyUnits As System.Windows.Forms.Label
    Friend WithEvents lblStopFreqUnits As System.Windows.Forms.Label
    Friend WithEvents lblStartFreqUnits As System.Windows.Forms.Label
    Private WithEvents bttnRFSweep As System.Windows.Forms.Button
    Private WithEvents sweepGraph1 As VisionAPI.SweepGraph
    Private WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents txtStopFreq As System.Windows.Forms.TextBox
    Friend WithEvents txtStartFreq As System.Windows.Forms.TextBox
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents updnAntennaPort As System.Windows.Forms.NumericUpDown
    Private WithEvents txtFrequency As System.Windows.Forms.TextBox
    Private WithEvents txtHostname As System.Windows.Forms.TextBox
    Private WithEvents imageList1 As System.Windows.Forms.ImageList
    Private WithEvents toolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents timer1 As System.Windows.Forms.Timer
    Private WithEvents menuFreqUnits As System.Windows.Forms.ContextMenuStrip
    Private WithEvents kHzToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mHzToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents gHzToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents radio16Bit As System.Windows.Forms.RadioButton
    Private WithEvents radio8Bit As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
