<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCPMSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCPMSettings))
        Me.bttnOk = New System.Windows.Forms.Button()
        Me.bttnCancel = New System.Windows.Forms.Button()
        Me.lstColumns = New System.Windows.Forms.CheckedListBox()
        Me.pnlSelectAll = New System.Windows.Forms.Panel()
        Me.chkAllColumns = New System.Windows.Forms.CheckBox()
        Me.chkSaveTraces = New System.Windows.Forms.CheckBox()
        Me.lblDelayLabel = New System.Windows.Forms.Label()
        Me.lblDelayUnits = New System.Windows.Forms.Label()
        Me.chkAutorun = New System.Windows.Forms.CheckBox()
        Me.updnDelay = New System.Windows.Forms.NumericUpDown()
        Me.gbDisplayColumns = New System.Windows.Forms.GroupBox()
        Me.gbSaveOnEvent = New System.Windows.Forms.GroupBox()
        Me.radioSaveEvery = New System.Windows.Forms.RadioButton()
        Me.radioSaveNever = New System.Windows.Forms.RadioButton()
        Me.radioSaveViolations = New System.Windows.Forms.RadioButton()
        Me.gbFileDelimiter = New System.Windows.Forms.GroupBox()
        Me.radioDelimiterTab = New System.Windows.Forms.RadioButton()
        Me.radioDelimiterComma = New System.Windows.Forms.RadioButton()
        Me.radioDelimiterSemicolon = New System.Windows.Forms.RadioButton()
        Me.chkReloadLastCPC = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblOutputPath = New System.Windows.Forms.Label()
        Me.bttnMeasurmentFolder = New System.Windows.Forms.Button()
        Me.comboFreeSpace = New System.Windows.Forms.ComboBox()
        Me.comboMaxFileSize = New System.Windows.Forms.ComboBox()
        Me.lblFreeSpace = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblTotalSpace = New System.Windows.Forms.Label()
        Me.chkSaveGPS = New System.Windows.Forms.CheckBox()
        Me.radioStartNewFileAtSize = New System.Windows.Forms.RadioButton()
        Me.radioStartNewAtTime = New System.Windows.Forms.RadioButton()
        Me.comboSavePeriod = New System.Windows.Forms.ComboBox()
        Me.chkAutoSaveRSSIImages = New System.Windows.Forms.CheckBox()
        Me.comboImageFormat = New System.Windows.Forms.ComboBox()
        Me.comboRSSIValue = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbFailIntensity = New System.Windows.Forms.TrackBar()
        Me.pnlSelectAll.SuspendLayout()
        CType(Me.updnDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDisplayColumns.SuspendLayout()
        Me.gbSaveOnEvent.SuspendLayout()
        Me.gbFileDelimiter.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlTitleBar.SuspendLayout()
        CType(Me.tbFailIntensity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bttnOk
        '
        Me.bttnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bttnOk.Location = New System.Drawing.Point(280, 425)
        Me.bttnOk.Name = "bttnOk"
        Me.bttnOk.Size = New System.Drawing.Size(75, 33)
        Me.bttnOk.TabIndex = 0
        Me.bttnOk.Text = "Ok"
        Me.ToolTip1.SetToolTip(Me.bttnOk, "Save and close")
        Me.bttnOk.UseVisualStyleBackColor = True
        '
        'bttnCancel
        '
        Me.bttnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bttnCancel.Location = New System.Drawing.Point(357, 425)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(75, 33)
        Me.bttnCancel.TabIndex = 1
        Me.bttnCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.bttnCancel, "Close without saving new settings.")
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'lstColumns
        '
        Me.lstColumns.CheckOnClick = True
        Me.lstColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstColumns.FormattingEnabled = True
        Me.lstColumns.IntegralHeight = False
        Me.lstColumns.Location = New System.Drawing.Point(3, 39)
        Me.lstColumns.Name = "lstColumns"
        Me.lstColumns.Size = New System.Drawing.Size(146, 238)
        Me.lstColumns.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.lstColumns, "Check which columns you want to see in the Channel List table. Unchecked columns " & _
        "are hidden, but still contain data.")
        '
        'pnlSelectAll
        '
        Me.pnlSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.pnlSelectAll.Controls.Add(Me.chkAllColumns)
        Me.pnlSelectAll.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelectAll.Location = New System.Drawing.Point(3, 16)
        Me.pnlSelectAll.Name = "pnlSelectAll"
        Me.pnlSelectAll.Size = New System.Drawing.Size(146, 23)
        Me.pnlSelectAll.TabIndex = 3
        '
        'chkAllColumns
        '
        Me.chkAllColumns.BackColor = System.Drawing.Color.Transparent
        Me.chkAllColumns.Location = New System.Drawing.Point(3, 5)
        Me.chkAllColumns.Name = "chkAllColumns"
        Me.chkAllColumns.Size = New System.Drawing.Size(104, 15)
        Me.chkAllColumns.TabIndex = 0
        Me.chkAllColumns.Text = "Select All"
        Me.ToolTip1.SetToolTip(Me.chkAllColumns, "Select/deselect all items in the list.")
        Me.chkAllColumns.UseVisualStyleBackColor = False
        '
        'chkSaveTraces
        '
        Me.chkSaveTraces.AutoSize = True
        Me.chkSaveTraces.Location = New System.Drawing.Point(19, 141)
        Me.chkSaveTraces.Name = "chkSaveTraces"
        Me.chkSaveTraces.Size = New System.Drawing.Size(196, 17)
        Me.chkSaveTraces.TabIndex = 4
        Me.chkSaveTraces.Text = "Save sweep trace data in output file"
        Me.ToolTip1.SetToolTip(Me.chkSaveTraces, "Save sweep trace data in output file. This greatly increases the size of the outp" & _
        "ut file.")
        Me.chkSaveTraces.UseVisualStyleBackColor = True
        '
        'lblDelayLabel
        '
        Me.lblDelayLabel.AutoSize = True
        Me.lblDelayLabel.Location = New System.Drawing.Point(35, 204)
        Me.lblDelayLabel.Name = "lblDelayLabel"
        Me.lblDelayLabel.Size = New System.Drawing.Size(102, 13)
        Me.lblDelayLabel.TabIndex = 11
        Me.lblDelayLabel.Text = "Start scanning after:"
        '
        'lblDelayUnits
        '
        Me.lblDelayUnits.AutoSize = True
        Me.lblDelayUnits.Location = New System.Drawing.Point(198, 204)
        Me.lblDelayUnits.Name = "lblDelayUnits"
        Me.lblDelayUnits.Size = New System.Drawing.Size(27, 13)
        Me.lblDelayUnits.TabIndex = 10
        Me.lblDelayUnits.Text = "sec."
        '
        'chkAutorun
        '
        Me.chkAutorun.AutoSize = True
        Me.chkAutorun.Location = New System.Drawing.Point(19, 184)
        Me.chkAutorun.Name = "chkAutorun"
        Me.chkAutorun.Size = New System.Drawing.Size(263, 17)
        Me.chkAutorun.TabIndex = 9
        Me.chkAutorun.Text = "Begin scanning on system startup (Admin required)"
        Me.ToolTip1.SetToolTip(Me.chkAutorun, "Begin scanning on system startup. Creates a short-cut in Windows startup folder. " & _
        "(Administrator priviledges required)")
        Me.chkAutorun.UseVisualStyleBackColor = True
        '
        'updnDelay
        '
        Me.updnDelay.Enabled = False
        Me.updnDelay.Location = New System.Drawing.Point(138, 200)
        Me.updnDelay.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.updnDelay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnDelay.Name = "updnDelay"
        Me.updnDelay.Size = New System.Drawing.Size(52, 20)
        Me.updnDelay.TabIndex = 8
        Me.updnDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.updnDelay, "Delay before staritng scanning when program launches on system startup.")
        Me.updnDelay.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'gbDisplayColumns
        '
        Me.gbDisplayColumns.Controls.Add(Me.lstColumns)
        Me.gbDisplayColumns.Controls.Add(Me.pnlSelectAll)
        Me.gbDisplayColumns.Location = New System.Drawing.Point(284, 8)
        Me.gbDisplayColumns.Name = "gbDisplayColumns"
        Me.gbDisplayColumns.Size = New System.Drawing.Size(152, 280)
        Me.gbDisplayColumns.TabIndex = 7
        Me.gbDisplayColumns.TabStop = False
        Me.gbDisplayColumns.Text = "Table Display Columns"
        '
        'gbSaveOnEvent
        '
        Me.gbSaveOnEvent.Controls.Add(Me.radioSaveEvery)
        Me.gbSaveOnEvent.Controls.Add(Me.radioSaveNever)
        Me.gbSaveOnEvent.Controls.Add(Me.radioSaveViolations)
        Me.gbSaveOnEvent.Location = New System.Drawing.Point(9, 8)
        Me.gbSaveOnEvent.Name = "gbSaveOnEvent"
        Me.gbSaveOnEvent.Size = New System.Drawing.Size(161, 84)
        Me.gbSaveOnEvent.TabIndex = 8
        Me.gbSaveOnEvent.TabStop = False
        Me.gbSaveOnEvent.Text = "Save On Event"
        '
        'radioSaveEvery
        '
        Me.radioSaveEvery.AutoSize = True
        Me.radioSaveEvery.Checked = True
        Me.radioSaveEvery.Location = New System.Drawing.Point(8, 19)
        Me.radioSaveEvery.Name = "radioSaveEvery"
        Me.radioSaveEvery.Size = New System.Drawing.Size(114, 17)
        Me.radioSaveEvery.TabIndex = 2
        Me.radioSaveEvery.TabStop = True
        Me.radioSaveEvery.Text = "Every sweep to file"
        Me.ToolTip1.SetToolTip(Me.radioSaveEvery, "Save every sweep to the ouput file.")
        Me.radioSaveEvery.UseVisualStyleBackColor = True
        '
        'radioSaveNever
        '
        Me.radioSaveNever.AutoSize = True
        Me.radioSaveNever.Location = New System.Drawing.Point(8, 60)
        Me.radioSaveNever.Name = "radioSaveNever"
        Me.radioSaveNever.Size = New System.Drawing.Size(141, 17)
        Me.radioSaveNever.TabIndex = 0
        Me.radioSaveNever.Text = "Do not store sweep data"
        Me.ToolTip1.SetToolTip(Me.radioSaveNever, "Do not save any measurement data.")
        Me.radioSaveNever.UseVisualStyleBackColor = True
        '
        'radioSaveViolations
        '
        Me.radioSaveViolations.AutoSize = True
        Me.radioSaveViolations.Location = New System.Drawing.Point(8, 39)
        Me.radioSaveViolations.Name = "radioSaveViolations"
        Me.radioSaveViolations.Size = New System.Drawing.Size(115, 17)
        Me.radioSaveViolations.TabIndex = 1
        Me.radioSaveViolations.Text = "Limit violations only"
        Me.ToolTip1.SetToolTip(Me.radioSaveViolations, "Only save measurement data if a limit line is violated.")
        Me.radioSaveViolations.UseVisualStyleBackColor = True
        '
        'gbFileDelimiter
        '
        Me.gbFileDelimiter.Controls.Add(Me.radioDelimiterTab)
        Me.gbFileDelimiter.Controls.Add(Me.radioDelimiterComma)
        Me.gbFileDelimiter.Controls.Add(Me.radioDelimiterSemicolon)
        Me.gbFileDelimiter.Location = New System.Drawing.Point(178, 8)
        Me.gbFileDelimiter.Name = "gbFileDelimiter"
        Me.gbFileDelimiter.Size = New System.Drawing.Size(98, 84)
        Me.gbFileDelimiter.TabIndex = 0
        Me.gbFileDelimiter.TabStop = False
        Me.gbFileDelimiter.Text = "File Delimiter"
        '
        'radioDelimiterTab
        '
        Me.radioDelimiterTab.AutoSize = True
        Me.radioDelimiterTab.Checked = True
        Me.radioDelimiterTab.Location = New System.Drawing.Point(9, 60)
        Me.radioDelimiterTab.Name = "radioDelimiterTab"
        Me.radioDelimiterTab.Size = New System.Drawing.Size(44, 17)
        Me.radioDelimiterTab.TabIndex = 5
        Me.radioDelimiterTab.TabStop = True
        Me.radioDelimiterTab.Text = "Tab"
        Me.ToolTip1.SetToolTip(Me.radioDelimiterTab, "Use a tab character as the file measurement file delimiter (record separator.)")
        Me.radioDelimiterTab.UseVisualStyleBackColor = True
        '
        'radioDelimiterComma
        '
        Me.radioDelimiterComma.AutoSize = True
        Me.radioDelimiterComma.Location = New System.Drawing.Point(9, 18)
        Me.radioDelimiterComma.Name = "radioDelimiterComma"
        Me.radioDelimiterComma.Size = New System.Drawing.Size(60, 17)
        Me.radioDelimiterComma.TabIndex = 3
        Me.radioDelimiterComma.Text = "Comma"
        Me.ToolTip1.SetToolTip(Me.radioDelimiterComma, "Use comma (',') as the file measurement file delimiter (record separator.)")
        Me.radioDelimiterComma.UseVisualStyleBackColor = True
        '
        'radioDelimiterSemicolon
        '
        Me.radioDelimiterSemicolon.AutoSize = True
        Me.radioDelimiterSemicolon.Location = New System.Drawing.Point(9, 39)
        Me.radioDelimiterSemicolon.Name = "radioDelimiterSemicolon"
        Me.radioDelimiterSemicolon.Size = New System.Drawing.Size(77, 17)
        Me.radioDelimiterSemicolon.TabIndex = 4
        Me.radioDelimiterSemicolon.Text = "Semi-colon"
        Me.ToolTip1.SetToolTip(Me.radioDelimiterSemicolon, "Use semi-colon (';') as the file measurement file delimiter (record separator.)")
        Me.radioDelimiterSemicolon.UseVisualStyleBackColor = True
        '
        'chkReloadLastCPC
        '
        Me.chkReloadLastCPC.AutoSize = True
        Me.chkReloadLastCPC.Location = New System.Drawing.Point(19, 229)
        Me.chkReloadLastCPC.Name = "chkReloadLastCPC"
        Me.chkReloadLastCPC.Size = New System.Drawing.Size(225, 17)
        Me.chkReloadLastCPC.TabIndex = 13
        Me.chkReloadLastCPC.Text = "Reload last configuration file when starting"
        Me.ToolTip1.SetToolTip(Me.chkReloadLastCPC, "Reload last configuration file when starting the program.")
        Me.chkReloadLastCPC.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(35, 247)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Settings will be restored from configuration file."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 402)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(270, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Minimum free space allowed before old files are deleted:"
        '
        'lblOutputPath
        '
        Me.lblOutputPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOutputPath.Location = New System.Drawing.Point(48, 294)
        Me.lblOutputPath.Name = "lblOutputPath"
        Me.lblOutputPath.Size = New System.Drawing.Size(386, 22)
        Me.lblOutputPath.TabIndex = 21
        Me.lblOutputPath.Text = "My Documents"
        Me.lblOutputPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lblOutputPath, "Saved measurement ouput folder.")
        '
        'bttnMeasurmentFolder
        '
        Me.bttnMeasurmentFolder.Image = CType(resources.GetObject("bttnMeasurmentFolder.Image"), System.Drawing.Image)
        Me.bttnMeasurmentFolder.Location = New System.Drawing.Point(17, 291)
        Me.bttnMeasurmentFolder.Name = "bttnMeasurmentFolder"
        Me.bttnMeasurmentFolder.Size = New System.Drawing.Size(28, 26)
        Me.bttnMeasurmentFolder.TabIndex = 22
        Me.bttnMeasurmentFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnMeasurmentFolder, "Select the target location for saved measurement files.")
        Me.bttnMeasurmentFolder.UseVisualStyleBackColor = True
        '
        'comboFreeSpace
        '
        Me.comboFreeSpace.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboFreeSpace.FormattingEnabled = True
        Me.comboFreeSpace.Items.AddRange(New Object() {"1 GB", "2 GB", "5 GB", "10 GB", "20 GB", "50 GB", "100 GB"})
        Me.comboFreeSpace.Location = New System.Drawing.Point(356, 397)
        Me.comboFreeSpace.Name = "comboFreeSpace"
        Me.comboFreeSpace.Size = New System.Drawing.Size(75, 21)
        Me.comboFreeSpace.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.comboFreeSpace, "Set the minimum disk space allowed before old file cleanup occurs.")
        '
        'comboMaxFileSize
        '
        Me.comboMaxFileSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboMaxFileSize.FormattingEnabled = True
        Me.comboMaxFileSize.Items.AddRange(New Object() {"10 MB", "20 MB", "50 MB", "100 MB", "200 MB", "500 MB"})
        Me.comboMaxFileSize.Location = New System.Drawing.Point(356, 349)
        Me.comboMaxFileSize.Name = "comboMaxFileSize"
        Me.comboMaxFileSize.Size = New System.Drawing.Size(75, 21)
        Me.comboMaxFileSize.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.comboMaxFileSize, "Set the maximum file size before a new file is created.")
        '
        'lblFreeSpace
        '
        Me.lblFreeSpace.AutoSize = True
        Me.lblFreeSpace.Location = New System.Drawing.Point(51, 426)
        Me.lblFreeSpace.Name = "lblFreeSpace"
        Me.lblFreeSpace.Size = New System.Drawing.Size(107, 13)
        Me.lblFreeSpace.TabIndex = 27
        Me.lblFreeSpace.Text = "Available disk space:"
        Me.ToolTip1.SetToolTip(Me.lblFreeSpace, "Available disk space on the drive containing the specificed output folder.")
        '
        'lblTotalSpace
        '
        Me.lblTotalSpace.AutoSize = True
        Me.lblTotalSpace.Location = New System.Drawing.Point(51, 444)
        Me.lblTotalSpace.Name = "lblTotalSpace"
        Me.lblTotalSpace.Size = New System.Drawing.Size(88, 13)
        Me.lblTotalSpace.TabIndex = 29
        Me.lblTotalSpace.Text = "Total disk space:"
        Me.ToolTip1.SetToolTip(Me.lblTotalSpace, "Available disk space on the drive containing the specificed output folder.")
        '
        'chkSaveGPS
        '
        Me.chkSaveGPS.AutoSize = True
        Me.chkSaveGPS.Location = New System.Drawing.Point(19, 100)
        Me.chkSaveGPS.Name = "chkSaveGPS"
        Me.chkSaveGPS.Size = New System.Drawing.Size(212, 17)
        Me.chkSaveGPS.TabIndex = 30
        Me.chkSaveGPS.Text = "Save GPS location in measurement file."
        Me.ToolTip1.SetToolTip(Me.chkSaveGPS, "Save sweep trace data in output file. This greatly increases the size of the outp" & _
        "ut file.")
        Me.chkSaveGPS.UseVisualStyleBackColor = True
        '
        'radioStartNewFileAtSize
        '
        Me.radioStartNewFileAtSize.AutoSize = True
        Me.radioStartNewFileAtSize.Checked = True
        Me.radioStartNewFileAtSize.Location = New System.Drawing.Point(19, 352)
        Me.radioStartNewFileAtSize.Name = "radioStartNewFileAtSize"
        Me.radioStartNewFileAtSize.Size = New System.Drawing.Size(251, 17)
        Me.radioStartNewFileAtSize.TabIndex = 33
        Me.radioStartNewFileAtSize.TabStop = True
        Me.radioStartNewFileAtSize.Text = "Start a new file when file size reaches set value:"
        Me.ToolTip1.SetToolTip(Me.radioStartNewFileAtSize, "Start a new measurment file when current file reaches a set size.")
        Me.radioStartNewFileAtSize.UseVisualStyleBackColor = True
        '
        'radioStartNewAtTime
        '
        Me.radioStartNewAtTime.AutoSize = True
        Me.radioStartNewAtTime.Location = New System.Drawing.Point(19, 376)
        Me.radioStartNewAtTime.Name = "radioStartNewAtTime"
        Me.radioStartNewAtTime.Size = New System.Drawing.Size(251, 17)
        Me.radioStartNewAtTime.TabIndex = 32
        Me.radioStartNewAtTime.Text = "Start a new measurment file at set time intervals:"
        Me.ToolTip1.SetToolTip(Me.radioStartNewAtTime, "Only save measurement data if a limit line is violated.")
        Me.radioStartNewAtTime.UseVisualStyleBackColor = True
        '
        'comboSavePeriod
        '
        Me.comboSavePeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSavePeriod.FormattingEnabled = True
        Me.comboSavePeriod.Items.AddRange(New Object() {"1 Hour", "2 Hours", "4 Hours", "6 Hours", "8 Hours", "12 Hours", "24 Hours"})
        Me.comboSavePeriod.Location = New System.Drawing.Point(356, 373)
        Me.comboSavePeriod.Name = "comboSavePeriod"
        Me.comboSavePeriod.Size = New System.Drawing.Size(75, 21)
        Me.comboSavePeriod.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.comboSavePeriod, "Set the time interval for starting a new measurement file")
        '
        'chkAutoSaveRSSIImages
        '
        Me.chkAutoSaveRSSIImages.AutoSize = True
        Me.chkAutoSaveRSSIImages.Location = New System.Drawing.Point(214, 329)
        Me.chkAutoSaveRSSIImages.Name = "chkAutoSaveRSSIImages"
        Me.chkAutoSaveRSSIImages.Size = New System.Drawing.Size(141, 17)
        Me.chkAutoSaveRSSIImages.TabIndex = 36
        Me.chkAutoSaveRSSIImages.Text = "Auto-save RSSI images:"
        Me.ToolTip1.SetToolTip(Me.chkAutoSaveRSSIImages, "Automatically save RSSI images whenever the measurement reaches full count")
        Me.chkAutoSaveRSSIImages.UseVisualStyleBackColor = True
        '
        'comboImageFormat
        '
        Me.comboImageFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboImageFormat.FormattingEnabled = True
        Me.comboImageFormat.Items.AddRange(New Object() {"PNG", "JPG", "GIF", "BMP"})
        Me.comboImageFormat.Location = New System.Drawing.Point(356, 325)
        Me.comboImageFormat.Name = "comboImageFormat"
        Me.comboImageFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboImageFormat.Size = New System.Drawing.Size(75, 21)
        Me.comboImageFormat.TabIndex = 44
        Me.ToolTip1.SetToolTip(Me.comboImageFormat, "Set the maximum file size before a new file is created.")
        '
        'comboRSSIValue
        '
        Me.comboRSSIValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboRSSIValue.FormattingEnabled = True
        Me.comboRSSIValue.Items.AddRange(New Object() {"Channel Power", "Peak Power"})
        Me.comboRSSIValue.Location = New System.Drawing.Point(84, 325)
        Me.comboRSSIValue.Name = "comboRSSIValue"
        Me.comboRSSIValue.Size = New System.Drawing.Size(100, 21)
        Me.comboRSSIValue.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.comboRSSIValue, "Set the maximum file size before a new file is created.")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 330)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "RSSI Value:"
        Me.ToolTip1.SetToolTip(Me.Label4, "Available disk space on the drive containing the specificed output folder.")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(35, 118)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(225, 13)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Saving GPS slows down the scan rate slightly."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(35, 159)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(235, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Saving trace data creates very large output files."
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.tbFailIntensity)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.gbSaveOnEvent)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.bttnOk)
        Me.Panel1.Controls.Add(Me.comboRSSIValue)
        Me.Panel1.Controls.Add(Me.bttnCancel)
        Me.Panel1.Controls.Add(Me.comboImageFormat)
        Me.Panel1.Controls.Add(Me.chkAutorun)
        Me.Panel1.Controls.Add(Me.chkAutoSaveRSSIImages)
        Me.Panel1.Controls.Add(Me.updnDelay)
        Me.Panel1.Controls.Add(Me.comboSavePeriod)
        Me.Panel1.Controls.Add(Me.lblDelayUnits)
        Me.Panel1.Controls.Add(Me.radioStartNewFileAtSize)
        Me.Panel1.Controls.Add(Me.chkSaveTraces)
        Me.Panel1.Controls.Add(Me.radioStartNewAtTime)
        Me.Panel1.Controls.Add(Me.lblDelayLabel)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.chkSaveGPS)
        Me.Panel1.Controls.Add(Me.gbDisplayColumns)
        Me.Panel1.Controls.Add(Me.lblTotalSpace)
        Me.Panel1.Controls.Add(Me.chkReloadLastCPC)
        Me.Panel1.Controls.Add(Me.gbFileDelimiter)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.lblFreeSpace)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.comboMaxFileSize)
        Me.Panel1.Controls.Add(Me.lblOutputPath)
        Me.Panel1.Controls.Add(Me.comboFreeSpace)
        Me.Panel1.Controls.Add(Me.bttnMeasurmentFolder)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(446, 466)
        Me.Panel1.TabIndex = 47
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.pnlTitleBar.Controls.Add(Me.bttnCloseApplication)
        Me.pnlTitleBar.Controls.Add(Me.lblTitleBar)
        Me.pnlTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleBar.Location = New System.Drawing.Point(2, 2)
        Me.pnlTitleBar.Name = "pnlTitleBar"
        Me.pnlTitleBar.Size = New System.Drawing.Size(446, 22)
        Me.pnlTitleBar.TabIndex = 48
        '
        'bttnCloseApplication
        '
        Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
        Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"), System.Drawing.Image)
        Me.bttnCloseApplication.Location = New System.Drawing.Point(418, -3)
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
        Me.lblTitleBar.Size = New System.Drawing.Size(126, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = " Apply Changes To:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 271)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(170, 13)
        Me.Label5.TabIndex = 47
        Me.Label5.Text = "Trace failure background intensity:"
        Me.ToolTip1.SetToolTip(Me.Label5, "Available disk space on the drive containing the specificed output folder.")
        '
        'tbFailIntensity
        '
        Me.tbFailIntensity.AutoSize = False
        Me.tbFailIntensity.Location = New System.Drawing.Point(189, 271)
        Me.tbFailIntensity.Maximum = 200
        Me.tbFailIntensity.Minimum = 50
        Me.tbFailIntensity.Name = "tbFailIntensity"
        Me.tbFailIntensity.Size = New System.Drawing.Size(76, 16)
        Me.tbFailIntensity.TabIndex = 4
        Me.tbFailIntensity.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tbFailIntensity.Value = 50
        '
        'frmCPMSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(450, 492)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCPMSettings"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options & Settings"
        Me.pnlSelectAll.ResumeLayout(False)
        CType(Me.updnDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDisplayColumns.ResumeLayout(False)
        Me.gbSaveOnEvent.ResumeLayout(False)
        Me.gbSaveOnEvent.PerformLayout()
        Me.gbFileDelimiter.ResumeLayout(False)
        Me.gbFileDelimiter.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        CType(Me.tbFailIntensity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bttnOk As Button
    Friend WithEvents bttnCancel As Button
    Friend WithEvents lstColumns As CheckedListBox
    Friend WithEvents pnlSelectAll As Panel
    Friend WithEvents chkAllColumns As CheckBox
    Friend WithEvents chkSaveTraces As CheckBox
    Friend WithEvents lblDelayLabel As Label
    Friend WithEvents lblDelayUnits As Label
    Friend WithEvents chkAutorun As CheckBox
    Friend WithEvents updnDelay As NumericUpDown
    Friend WithEvents gbDisplayColumns As GroupBox
    Friend WithEvents gbSaveOnEvent As GroupBox
    Friend WithEvents radioSaveEvery As RadioButton
    Friend WithEvents radioSaveViolations As RadioButton
    Friend WithEvents radioSaveNever As RadioButton
    Friend WithEvents gbFileDelimiter As GroupBox
    Friend WithEvents radioDelimiterTab As RadioButton
    Friend WithEvents radioDelimiterSemicolon As RadioButton
    Friend WithEvents radioDelimiterComma As RadioButton
    Friend WithEvents chkReloadLastCPC As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lblOutputPath As Label
    Friend WithEvents bttnMeasurmentFolder As Button
    Friend WithEvents comboFreeSpace As ComboBox
    Friend WithEvents comboMaxFileSize As ComboBox
    Friend WithEvents lblFreeSpace As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents lblTotalSpace As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents chkSaveGPS As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents radioStartNewFileAtSize As RadioButton
    Friend WithEvents radioStartNewAtTime As RadioButton
    Friend WithEvents comboSavePeriod As ComboBox
    Friend WithEvents chkAutoSaveRSSIImages As CheckBox
    Friend WithEvents comboImageFormat As ComboBox
    Friend WithEvents comboRSSIValue As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents pnlTitleBar As Panel
    Friend WithEvents bttnCloseApplication As Button
    Friend WithEvents lblTitleBar As Label
    Friend WithEvents tbFailIntensity As TrackBar
    Friend WithEvents Label5 As Label

End Class
