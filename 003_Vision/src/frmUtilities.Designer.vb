<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUtilities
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUtilities))
        Me.bttnResetRegistry = New System.Windows.Forms.Button()
        Me.txtSCPIEntry = New System.Windows.Forms.TextBox()
        Me.dtpEraseBefore = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkEraseBefore = New System.Windows.Forms.CheckBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.comboRSMIP = New System.Windows.Forms.ComboBox()
        Me.pnlScreenshotOptions = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblScreenShotFolder = New System.Windows.Forms.Label()
        Me.pnlScreenshotDestination = New System.Windows.Forms.Panel()
        Me.radioScreenShotBoth = New System.Windows.Forms.RadioButton()
        Me.radioScreenShotDiskFile = New System.Windows.Forms.RadioButton()
        Me.radioScreenShotClipboard = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.bttnSetScreenShotFolder = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.pnlAcquisition = New System.Windows.Forms.Panel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.bttnDisplaySweepTimes = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.bttnSweepTimeTable = New System.Windows.Forms.Button()
        Me.bttnFixLockedDatabase = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.bttnTrimTraces = New System.Windows.Forms.Button()
        Me.bttnEraseDBTraces = New System.Windows.Forms.Button()
        Me.bttnDBArchive = New System.Windows.Forms.Button()
        Me.bttnResetCounters = New System.Windows.Forms.Button()
        Me.bttnDBOptimize = New System.Windows.Forms.Button()
        Me.bttnDisplayCounters = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.pnlAppSettings = New System.Windows.Forms.Panel()
        Me.pnlMaximumProbeCount = New System.Windows.Forms.Panel()
        Me.updnMaxProbeCount = New System.Windows.Forms.NumericUpDown()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.pnlScriptFont = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblScriptFont = New System.Windows.Forms.Label()
        Me.pnlPreferredBrowser = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.comboPreferredWebBrowser = New System.Windows.Forms.ComboBox()
        Me.pnlGPSCoords = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.radioDegrees = New System.Windows.Forms.RadioButton()
        Me.radioDegMinSec = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pnlSCPIPanel = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.bttnSCPIScript = New System.Windows.Forms.Button()
        Me.bttnConnectStatus = New System.Windows.Forms.Button()
        Me.bttnResetSCPI = New System.Windows.Forms.Button()
        Me.bttnRebootRSM = New System.Windows.Forms.Button()
        Me.bttnFactoryReset = New System.Windows.Forms.Button()
        Me.bttnRSMTroubleshoot = New System.Windows.Forms.Button()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.pnlProcessLog = New System.Windows.Forms.Panel()
        Me.lstProcessLog = New System.Windows.Forms.PictureBox()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.lblClearButton = New System.Windows.Forms.Label()
        Me.lblCopyButton = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlScreenshotOptions.SuspendLayout()
        Me.pnlScreenshotDestination.SuspendLayout()
        Me.pnlAcquisition.SuspendLayout()
        Me.pnlAppSettings.SuspendLayout()
        Me.pnlMaximumProbeCount.SuspendLayout()
        CType(Me.updnMaxProbeCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlScriptFont.SuspendLayout()
        Me.pnlPreferredBrowser.SuspendLayout()
        Me.pnlGPSCoords.SuspendLayout()
        Me.pnlSCPIPanel.SuspendLayout()
        Me.pnlProcessLog.SuspendLayout()
        CType(Me.lstProcessLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bttnResetRegistry
        '
        Me.bttnResetRegistry.Location = New System.Drawing.Point(12, 25)
        Me.bttnResetRegistry.Name = "bttnResetRegistry"
        Me.bttnResetRegistry.Size = New System.Drawing.Size(150, 27)
        Me.bttnResetRegistry.TabIndex = 1
        Me.bttnResetRegistry.Text = "Reset Application Settings"
        Me.ToolTip1.SetToolTip(Me.bttnResetRegistry, "Reset all program configuration and settings values to default values.")
        Me.bttnResetRegistry.UseVisualStyleBackColor = True
        '
        'txtSCPIEntry
        '
        Me.txtSCPIEntry.BackColor = System.Drawing.Color.Black
        Me.txtSCPIEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.txtSCPIEntry.ForeColor = System.Drawing.Color.White
        Me.txtSCPIEntry.Location = New System.Drawing.Point(49, 53)
        Me.txtSCPIEntry.Name = "txtSCPIEntry"
        Me.txtSCPIEntry.Size = New System.Drawing.Size(234, 21)
        Me.txtSCPIEntry.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtSCPIEntry, "Enter SCPI command here for direct command and response.")
        '
        'dtpEraseBefore
        '
        Me.dtpEraseBefore.CustomFormat = "dd MMMM yyyy"
        Me.dtpEraseBefore.DropDownAlign = System.Windows.Forms.LeftRightAlignment.Right
        Me.dtpEraseBefore.Enabled = False
        Me.dtpEraseBefore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpEraseBefore.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpEraseBefore.Location = New System.Drawing.Point(347, 55)
        Me.dtpEraseBefore.MaxDate = New Date(2040, 12, 31, 0, 0, 0, 0)
        Me.dtpEraseBefore.Name = "dtpEraseBefore"
        Me.dtpEraseBefore.Size = New System.Drawing.Size(160, 20)
        Me.dtpEraseBefore.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.dtpEraseBefore, "Set a date for trace erase.  Only traces stored before the set date will be erase" &
                "d.")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label4.Location = New System.Drawing.Point(10, 31)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(109, 15)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Hostname or URL:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label5.Location = New System.Drawing.Point(10, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "SCPI:"
        '
        'chkEraseBefore
        '
        Me.chkEraseBefore.AutoEllipsis = True
        Me.chkEraseBefore.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.chkEraseBefore.Location = New System.Drawing.Point(30, 55)
        Me.chkEraseBefore.Name = "chkEraseBefore"
        Me.chkEraseBefore.Size = New System.Drawing.Size(314, 21)
        Me.chkEraseBefore.TabIndex = 5
        Me.chkEraseBefore.Text = "Limit erase to traces stored before specified data: ....."
        Me.chkEraseBefore.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "GreenLED")
        Me.ImageList1.Images.SetKeyName(1, "OffLED")
        Me.ImageList1.Images.SetKeyName(2, "RedLED")
        Me.ImageList1.Images.SetKeyName(3, "WhiteLED")
        Me.ImageList1.Images.SetKeyName(4, "YellowLED")
        Me.ImageList1.Images.SetKeyName(5, "Web.png")
        '
        'comboRSMIP
        '
        Me.comboRSMIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.comboRSMIP.FormattingEnabled = True
        Me.comboRSMIP.Location = New System.Drawing.Point(123, 28)
        Me.comboRSMIP.Name = "comboRSMIP"
        Me.comboRSMIP.Size = New System.Drawing.Size(160, 23)
        Me.comboRSMIP.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.comboRSMIP, "Enter Hostname or IP address for specturm analyzer you wish to communicate with." &
                "")
        '
        'pnlScreenshotOptions
        '
        Me.pnlScreenshotOptions.Controls.Add(Me.Label3)
        Me.pnlScreenshotOptions.Controls.Add(Me.lblScreenShotFolder)
        Me.pnlScreenshotOptions.Controls.Add(Me.pnlScreenshotDestination)
        Me.pnlScreenshotOptions.Controls.Add(Me.bttnSetScreenShotFolder)
        Me.pnlScreenshotOptions.Controls.Add(Me.Label7)
        Me.pnlScreenshotOptions.Location = New System.Drawing.Point(12, 59)
        Me.pnlScreenshotOptions.Name = "pnlScreenshotOptions"
        Me.pnlScreenshotOptions.Size = New System.Drawing.Size(437, 97)
        Me.pnlScreenshotOptions.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(10, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(142, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Screenshot Options"
        '
        'lblScreenShotFolder
        '
        Me.lblScreenShotFolder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblScreenShotFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScreenShotFolder.Location = New System.Drawing.Point(119, 28)
        Me.lblScreenShotFolder.Name = "lblScreenShotFolder"
        Me.lblScreenShotFolder.Size = New System.Drawing.Size(286, 24)
        Me.lblScreenShotFolder.TabIndex = 2
        Me.lblScreenShotFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.lblScreenShotFolder, "Screen shot folder")
        '
        'pnlScreenshotDestination
        '
        Me.pnlScreenshotDestination.Controls.Add(Me.radioScreenShotBoth)
        Me.pnlScreenshotDestination.Controls.Add(Me.radioScreenShotDiskFile)
        Me.pnlScreenshotDestination.Controls.Add(Me.radioScreenShotClipboard)
        Me.pnlScreenshotDestination.Controls.Add(Me.Label6)
        Me.pnlScreenshotDestination.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlScreenshotDestination.Location = New System.Drawing.Point(7, 57)
        Me.pnlScreenshotDestination.Name = "pnlScreenshotDestination"
        Me.pnlScreenshotDestination.Size = New System.Drawing.Size(424, 29)
        Me.pnlScreenshotDestination.TabIndex = 4
        '
        'radioScreenShotBoth
        '
        Me.radioScreenShotBoth.AutoSize = True
        Me.radioScreenShotBoth.Location = New System.Drawing.Point(370, 5)
        Me.radioScreenShotBoth.Name = "radioScreenShotBoth"
        Me.radioScreenShotBoth.Size = New System.Drawing.Size(50, 19)
        Me.radioScreenShotBoth.TabIndex = 3
        Me.radioScreenShotBoth.TabStop = True
        Me.radioScreenShotBoth.Text = "Both"
        Me.ToolTip1.SetToolTip(Me.radioScreenShotBoth, "Screen shots will be saved to both the windows clipboard and to disk file.")
        Me.radioScreenShotBoth.UseVisualStyleBackColor = True
        '
        'radioScreenShotDiskFile
        '
        Me.radioScreenShotDiskFile.AutoSize = True
        Me.radioScreenShotDiskFile.Location = New System.Drawing.Point(261, 5)
        Me.radioScreenShotDiskFile.Name = "radioScreenShotDiskFile"
        Me.radioScreenShotDiskFile.Size = New System.Drawing.Size(72, 19)
        Me.radioScreenShotDiskFile.TabIndex = 2
        Me.radioScreenShotDiskFile.TabStop = True
        Me.radioScreenShotDiskFile.Text = "Disk File"
        Me.ToolTip1.SetToolTip(Me.radioScreenShotDiskFile, "If checked screen shots will be saved to disk file. (Time stamped names will be u" &
                "sed.)")
        Me.radioScreenShotDiskFile.UseVisualStyleBackColor = True
        '
        'radioScreenShotClipboard
        '
        Me.radioScreenShotClipboard.AutoSize = True
        Me.radioScreenShotClipboard.Location = New System.Drawing.Point(152, 5)
        Me.radioScreenShotClipboard.Name = "radioScreenShotClipboard"
        Me.radioScreenShotClipboard.Size = New System.Drawing.Size(78, 19)
        Me.radioScreenShotClipboard.TabIndex = 1
        Me.radioScreenShotClipboard.TabStop = True
        Me.radioScreenShotClipboard.Text = "Clipboard"
        Me.ToolTip1.SetToolTip(Me.radioScreenShotClipboard, "If checked, screen shots will be placed on the Windows cliipboard.")
        Me.radioScreenShotClipboard.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 7)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(137, 15)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Screenshot Destination:"
        '
        'bttnSetScreenShotFolder
        '
        Me.bttnSetScreenShotFolder.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bttnSetScreenShotFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnSetScreenShotFolder.Image = CType(resources.GetObject("bttnSetScreenShotFolder.Image"), System.Drawing.Image)
        Me.bttnSetScreenShotFolder.Location = New System.Drawing.Point(406, 28)
        Me.bttnSetScreenShotFolder.Name = "bttnSetScreenShotFolder"
        Me.bttnSetScreenShotFolder.Size = New System.Drawing.Size(25, 24)
        Me.bttnSetScreenShotFolder.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.bttnSetScreenShotFolder, "Select a screen shot folder")
        Me.bttnSetScreenShotFolder.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(7, 33)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(106, 15)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Screenshot folder:"
        '
        'pnlAcquisition
        '
        Me.pnlAcquisition.Controls.Add(Me.Label22)
        Me.pnlAcquisition.Controls.Add(Me.bttnDisplaySweepTimes)
        Me.pnlAcquisition.Controls.Add(Me.Label21)
        Me.pnlAcquisition.Controls.Add(Me.bttnSweepTimeTable)
        Me.pnlAcquisition.Controls.Add(Me.bttnFixLockedDatabase)
        Me.pnlAcquisition.Controls.Add(Me.Label19)
        Me.pnlAcquisition.Controls.Add(Me.dtpEraseBefore)
        Me.pnlAcquisition.Controls.Add(Me.bttnTrimTraces)
        Me.pnlAcquisition.Controls.Add(Me.bttnEraseDBTraces)
        Me.pnlAcquisition.Controls.Add(Me.bttnDBArchive)
        Me.pnlAcquisition.Controls.Add(Me.bttnResetCounters)
        Me.pnlAcquisition.Controls.Add(Me.bttnDBOptimize)
        Me.pnlAcquisition.Controls.Add(Me.bttnDisplayCounters)
        Me.pnlAcquisition.Controls.Add(Me.Label17)
        Me.pnlAcquisition.Controls.Add(Me.Label16)
        Me.pnlAcquisition.Controls.Add(Me.Label15)
        Me.pnlAcquisition.Controls.Add(Me.Label8)
        Me.pnlAcquisition.Controls.Add(Me.Label2)
        Me.pnlAcquisition.Controls.Add(Me.Label1)
        Me.pnlAcquisition.Controls.Add(Me.Label10)
        Me.pnlAcquisition.Controls.Add(Me.chkEraseBefore)
        Me.pnlAcquisition.Location = New System.Drawing.Point(469, 6)
        Me.pnlAcquisition.Name = "pnlAcquisition"
        Me.pnlAcquisition.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlAcquisition.Size = New System.Drawing.Size(517, 352)
        Me.pnlAcquisition.TabIndex = 1
        '
        'Label22
        '
        Me.Label22.AutoEllipsis = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label22.Location = New System.Drawing.Point(12, 288)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(332, 21)
        Me.Label22.TabIndex = 22
        Me.Label22.Text = "Display estimated sweep times for all channels: ......................."
        '
        'bttnDisplaySweepTimes
        '
        Me.bttnDisplaySweepTimes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.bttnDisplaySweepTimes.Image = CType(resources.GetObject("bttnDisplaySweepTimes.Image"), System.Drawing.Image)
        Me.bttnDisplaySweepTimes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnDisplaySweepTimes.Location = New System.Drawing.Point(347, 281)
        Me.bttnDisplaySweepTimes.Name = "bttnDisplaySweepTimes"
        Me.bttnDisplaySweepTimes.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnDisplaySweepTimes.Size = New System.Drawing.Size(161, 28)
        Me.bttnDisplaySweepTimes.TabIndex = 21
        Me.bttnDisplaySweepTimes.Text = "    Display Sweep Times"
        Me.bttnDisplaySweepTimes.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnDisplaySweepTimes, "Display the maximum frequency span for each normal value of RBW.")
        Me.bttnDisplaySweepTimes.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoEllipsis = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label21.Location = New System.Drawing.Point(12, 320)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(332, 21)
        Me.Label21.TabIndex = 20
        Me.Label21.Text = "Display maximum span allowed for RBW settings: ................."
        '
        'bttnSweepTimeTable
        '
        Me.bttnSweepTimeTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.bttnSweepTimeTable.Image = CType(resources.GetObject("bttnSweepTimeTable.Image"), System.Drawing.Image)
        Me.bttnSweepTimeTable.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnSweepTimeTable.Location = New System.Drawing.Point(347, 313)
        Me.bttnSweepTimeTable.Name = "bttnSweepTimeTable"
        Me.bttnSweepTimeTable.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnSweepTimeTable.Size = New System.Drawing.Size(161, 28)
        Me.bttnSweepTimeTable.TabIndex = 19
        Me.bttnSweepTimeTable.Text = "    Max. Frequency Span"
        Me.bttnSweepTimeTable.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnSweepTimeTable, "Display the maximum frequency span for each normal value of RBW.")
        Me.bttnSweepTimeTable.UseVisualStyleBackColor = True
        '
        'bttnFixLockedDatabase
        '
        Me.bttnFixLockedDatabase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.bttnFixLockedDatabase.Image = CType(resources.GetObject("bttnFixLockedDatabase.Image"), System.Drawing.Image)
        Me.bttnFixLockedDatabase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnFixLockedDatabase.Location = New System.Drawing.Point(347, 249)
        Me.bttnFixLockedDatabase.Name = "bttnFixLockedDatabase"
        Me.bttnFixLockedDatabase.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnFixLockedDatabase.Size = New System.Drawing.Size(161, 28)
        Me.bttnFixLockedDatabase.TabIndex = 17
        Me.bttnFixLockedDatabase.Text = "    Unlock Database"
        Me.bttnFixLockedDatabase.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnFixLockedDatabase, "Attempt to clear error condition related to locked databases.")
        Me.bttnFixLockedDatabase.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoEllipsis = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label19.Location = New System.Drawing.Point(12, 256)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(332, 21)
        Me.Label19.TabIndex = 18
        Me.Label19.Text = "Attempt to unlock a 'locked' database: ................................................."
        '
        'bttnTrimTraces
        '
        Me.bttnTrimTraces.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.bttnTrimTraces.Image = CType(resources.GetObject("bttnTrimTraces.Image"), System.Drawing.Image)
        Me.bttnTrimTraces.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnTrimTraces.Location = New System.Drawing.Point(347, 215)
        Me.bttnTrimTraces.Name = "bttnTrimTraces"
        Me.bttnTrimTraces.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnTrimTraces.Size = New System.Drawing.Size(161, 28)
        Me.bttnTrimTraces.TabIndex = 4
        Me.bttnTrimTraces.Text = "    Trim Trace Tables"
        Me.bttnTrimTraces.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnTrimTraces, "Trim (remove) old traces from the active database.")
        Me.bttnTrimTraces.UseVisualStyleBackColor = True
        '
        'bttnEraseDBTraces
        '
        Me.bttnEraseDBTraces.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.bttnEraseDBTraces.Image = CType(resources.GetObject("bttnEraseDBTraces.Image"), System.Drawing.Image)
        Me.bttnEraseDBTraces.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnEraseDBTraces.Location = New System.Drawing.Point(347, 25)
        Me.bttnEraseDBTraces.Name = "bttnEraseDBTraces"
        Me.bttnEraseDBTraces.Size = New System.Drawing.Size(161, 28)
        Me.bttnEraseDBTraces.TabIndex = 1
        Me.bttnEraseDBTraces.Text = "  Erase Traces"
        Me.ToolTip1.SetToolTip(Me.bttnEraseDBTraces, "Erase traces in the active database. This leaves the database empty, as though ne" &
                "wly created.")
        Me.bttnEraseDBTraces.UseVisualStyleBackColor = True
        '
        'bttnDBArchive
        '
        Me.bttnDBArchive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.bttnDBArchive.Image = CType(resources.GetObject("bttnDBArchive.Image"), System.Drawing.Image)
        Me.bttnDBArchive.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnDBArchive.Location = New System.Drawing.Point(347, 146)
        Me.bttnDBArchive.Name = "bttnDBArchive"
        Me.bttnDBArchive.Size = New System.Drawing.Size(161, 28)
        Me.bttnDBArchive.TabIndex = 8
        Me.bttnDBArchive.Text = "    Archive Trace Tables"
        Me.ToolTip1.SetToolTip(Me.bttnDBArchive, "Store active database in an archive (*.zip) file, erase all trace data, and reset" &
                " trace counters.")
        Me.bttnDBArchive.UseVisualStyleBackColor = True
        '
        'bttnResetCounters
        '
        Me.bttnResetCounters.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.bttnResetCounters.Image = CType(resources.GetObject("bttnResetCounters.Image"), System.Drawing.Image)
        Me.bttnResetCounters.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnResetCounters.Location = New System.Drawing.Point(347, 115)
        Me.bttnResetCounters.Name = "bttnResetCounters"
        Me.bttnResetCounters.Size = New System.Drawing.Size(161, 28)
        Me.bttnResetCounters.TabIndex = 7
        Me.bttnResetCounters.Text = "    Reset Trace Counters"
        Me.ToolTip1.SetToolTip(Me.bttnResetCounters, "Reset the trace counter for each monitor in the active database. ")
        Me.bttnResetCounters.UseVisualStyleBackColor = True
        '
        'bttnDBOptimize
        '
        Me.bttnDBOptimize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.bttnDBOptimize.Image = CType(resources.GetObject("bttnDBOptimize.Image"), System.Drawing.Image)
        Me.bttnDBOptimize.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnDBOptimize.Location = New System.Drawing.Point(347, 182)
        Me.bttnDBOptimize.Name = "bttnDBOptimize"
        Me.bttnDBOptimize.Size = New System.Drawing.Size(161, 28)
        Me.bttnDBOptimize.TabIndex = 3
        Me.bttnDBOptimize.Text = "    Optimize Trace Tables"
        Me.ToolTip1.SetToolTip(Me.bttnDBOptimize, "Optimize the active database.  This removes wasted space and compresses the datab" &
                "ase file.")
        Me.bttnDBOptimize.UseVisualStyleBackColor = True
        '
        'bttnDisplayCounters
        '
        Me.bttnDisplayCounters.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.bttnDisplayCounters.Image = CType(resources.GetObject("bttnDisplayCounters.Image"), System.Drawing.Image)
        Me.bttnDisplayCounters.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnDisplayCounters.Location = New System.Drawing.Point(347, 83)
        Me.bttnDisplayCounters.Name = "bttnDisplayCounters"
        Me.bttnDisplayCounters.Size = New System.Drawing.Size(161, 28)
        Me.bttnDisplayCounters.TabIndex = 2
        Me.bttnDisplayCounters.Text = "    Display Trace Counters"
        Me.ToolTip1.SetToolTip(Me.bttnDisplayCounters, "Display the trace counters for each monitor in the active database.")
        Me.bttnDisplayCounters.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoEllipsis = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label17.Location = New System.Drawing.Point(12, 222)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(332, 21)
        Me.Label17.TabIndex = 14
        Me.Label17.Text = "Trim trace tables to a manageable size (~ 7500 traces): ............"
        '
        'Label16
        '
        Me.Label16.AutoEllipsis = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label16.Location = New System.Drawing.Point(12, 189)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(332, 21)
        Me.Label16.TabIndex = 13
        Me.Label16.Text = "Optimize tables (Remove dead space for faster loading): ....."
        '
        'Label15
        '
        Me.Label15.AutoEllipsis = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label15.Location = New System.Drawing.Point(12, 153)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(332, 21)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Archive (zip) current database and clear all trace tables: ........................"
        '
        'Label8
        '
        Me.Label8.AutoEllipsis = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label8.Location = New System.Drawing.Point(12, 122)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(332, 21)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Reset trace counters (Update total && failed trace counts): .........."
        '
        'Label2
        '
        Me.Label2.AutoEllipsis = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label2.Location = New System.Drawing.Point(12, 90)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(332, 21)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Display the trace count for each channel in the database: .............."
        '
        'Label1
        '
        Me.Label1.AutoEllipsis = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label1.Location = New System.Drawing.Point(12, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(332, 21)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Erase traces in the active database  (Not recoverable): ........."
        '
        'Label10
        '
        Me.Label10.AutoEllipsis = True
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(2, 2)
        Me.Label10.Name = "Label10"
        Me.Label10.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Label10.Size = New System.Drawing.Size(513, 17)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Database Utilites"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlAppSettings
        '
        Me.pnlAppSettings.Controls.Add(Me.pnlMaximumProbeCount)
        Me.pnlAppSettings.Controls.Add(Me.pnlScriptFont)
        Me.pnlAppSettings.Controls.Add(Me.pnlPreferredBrowser)
        Me.pnlAppSettings.Controls.Add(Me.pnlGPSCoords)
        Me.pnlAppSettings.Controls.Add(Me.Label9)
        Me.pnlAppSettings.Controls.Add(Me.pnlScreenshotOptions)
        Me.pnlAppSettings.Controls.Add(Me.bttnResetRegistry)
        Me.pnlAppSettings.Location = New System.Drawing.Point(4, 6)
        Me.pnlAppSettings.Name = "pnlAppSettings"
        Me.pnlAppSettings.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlAppSettings.Size = New System.Drawing.Size(460, 352)
        Me.pnlAppSettings.TabIndex = 0
        '
        'pnlMaximumProbeCount
        '
        Me.pnlMaximumProbeCount.Controls.Add(Me.updnMaxProbeCount)
        Me.pnlMaximumProbeCount.Controls.Add(Me.Label20)
        Me.pnlMaximumProbeCount.Location = New System.Drawing.Point(12, 243)
        Me.pnlMaximumProbeCount.Name = "pnlMaximumProbeCount"
        Me.pnlMaximumProbeCount.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMaximumProbeCount.Size = New System.Drawing.Size(436, 32)
        Me.pnlMaximumProbeCount.TabIndex = 8
        '
        'updnMaxProbeCount
        '
        Me.updnMaxProbeCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.updnMaxProbeCount.Location = New System.Drawing.Point(351, 7)
        Me.updnMaxProbeCount.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.updnMaxProbeCount.Name = "updnMaxProbeCount"
        Me.updnMaxProbeCount.Size = New System.Drawing.Size(43, 20)
        Me.updnMaxProbeCount.TabIndex = 2
        Me.updnMaxProbeCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.updnMaxProbeCount, "Maximum number of remote probes to display in PoA display")
        Me.updnMaxProbeCount.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label20.Location = New System.Drawing.Point(4, 10)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(341, 15)
        Me.Label20.TabIndex = 1
        Me.Label20.Text = "Maximum number of remote probes to display in PoA display:"
        Me.ToolTip1.SetToolTip(Me.Label20, "Maximum number of remote probes to display in PoA display")
        '
        'pnlScriptFont
        '
        Me.pnlScriptFont.Controls.Add(Me.Button1)
        Me.pnlScriptFont.Controls.Add(Me.lblScriptFont)
        Me.pnlScriptFont.Location = New System.Drawing.Point(12, 283)
        Me.pnlScriptFont.Name = "pnlScriptFont"
        Me.pnlScriptFont.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlScriptFont.Size = New System.Drawing.Size(436, 32)
        Me.pnlScriptFont.TabIndex = 5
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Button1.Location = New System.Drawing.Point(6, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(115, 25)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Script Editor Font"
        Me.ToolTip1.SetToolTip(Me.Button1, "Set font for use in script editor window.")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lblScriptFont
        '
        Me.lblScriptFont.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblScriptFont.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScriptFont.Location = New System.Drawing.Point(123, 2)
        Me.lblScriptFont.Name = "lblScriptFont"
        Me.lblScriptFont.Size = New System.Drawing.Size(311, 28)
        Me.lblScriptFont.TabIndex = 1
        Me.lblScriptFont.Text = "..."
        Me.lblScriptFont.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlPreferredBrowser
        '
        Me.pnlPreferredBrowser.Controls.Add(Me.Label14)
        Me.pnlPreferredBrowser.Controls.Add(Me.comboPreferredWebBrowser)
        Me.pnlPreferredBrowser.Location = New System.Drawing.Point(12, 203)
        Me.pnlPreferredBrowser.Name = "pnlPreferredBrowser"
        Me.pnlPreferredBrowser.Size = New System.Drawing.Size(436, 32)
        Me.pnlPreferredBrowser.TabIndex = 4
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(7, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(140, 15)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Preferred RSM Browser:"
        '
        'comboPreferredWebBrowser
        '
        Me.comboPreferredWebBrowser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboPreferredWebBrowser.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.comboPreferredWebBrowser.FormattingEnabled = True
        Me.comboPreferredWebBrowser.Location = New System.Drawing.Point(154, 6)
        Me.comboPreferredWebBrowser.Name = "comboPreferredWebBrowser"
        Me.comboPreferredWebBrowser.Size = New System.Drawing.Size(275, 23)
        Me.comboPreferredWebBrowser.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.comboPreferredWebBrowser, "Select a preferred web browser for opening MS27100xA web interface.")
        '
        'pnlGPSCoords
        '
        Me.pnlGPSCoords.Controls.Add(Me.Label12)
        Me.pnlGPSCoords.Controls.Add(Me.radioDegrees)
        Me.pnlGPSCoords.Controls.Add(Me.radioDegMinSec)
        Me.pnlGPSCoords.Location = New System.Drawing.Point(12, 163)
        Me.pnlGPSCoords.Name = "pnlGPSCoords"
        Me.pnlGPSCoords.Size = New System.Drawing.Size(436, 32)
        Me.pnlGPSCoords.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label12.Location = New System.Drawing.Point(7, 10)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(140, 15)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "GPS Coordinate Format:"
        '
        'radioDegrees
        '
        Me.radioDegrees.AutoSize = True
        Me.radioDegrees.Checked = True
        Me.radioDegrees.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.radioDegrees.Location = New System.Drawing.Point(274, 8)
        Me.radioDegrees.Name = "radioDegrees"
        Me.radioDegrees.Size = New System.Drawing.Size(132, 19)
        Me.radioDegrees.TabIndex = 2
        Me.radioDegrees.TabStop = True
        Me.radioDegrees.Text = "Degrees in decimal"
        Me.ToolTip1.SetToolTip(Me.radioDegrees, "Display GPS coordinates in decimal format.")
        Me.radioDegrees.UseVisualStyleBackColor = True
        '
        'radioDegMinSec
        '
        Me.radioDegMinSec.AutoSize = True
        Me.radioDegMinSec.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.radioDegMinSec.Location = New System.Drawing.Point(153, 8)
        Me.radioDegMinSec.Name = "radioDegMinSec"
        Me.radioDegMinSec.Size = New System.Drawing.Size(96, 19)
        Me.radioDegMinSec.TabIndex = 1
        Me.radioDegMinSec.Text = "Deg/Min/Sec"
        Me.ToolTip1.SetToolTip(Me.radioDegMinSec, "Show GPS coordinates in Deg/Min/Second format.")
        Me.radioDegMinSec.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(2, 2)
        Me.Label9.Name = "Label9"
        Me.Label9.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Label9.Size = New System.Drawing.Size(456, 17)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Application Settings"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSCPIPanel
        '
        Me.pnlSCPIPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlSCPIPanel.Controls.Add(Me.Label11)
        Me.pnlSCPIPanel.Controls.Add(Me.bttnSCPIScript)
        Me.pnlSCPIPanel.Controls.Add(Me.bttnConnectStatus)
        Me.pnlSCPIPanel.Controls.Add(Me.bttnResetSCPI)
        Me.pnlSCPIPanel.Controls.Add(Me.comboRSMIP)
        Me.pnlSCPIPanel.Controls.Add(Me.bttnRebootRSM)
        Me.pnlSCPIPanel.Controls.Add(Me.txtSCPIEntry)
        Me.pnlSCPIPanel.Controls.Add(Me.Label5)
        Me.pnlSCPIPanel.Controls.Add(Me.bttnFactoryReset)
        Me.pnlSCPIPanel.Controls.Add(Me.Label4)
        Me.pnlSCPIPanel.Controls.Add(Me.bttnRSMTroubleshoot)
        Me.pnlSCPIPanel.Location = New System.Drawing.Point(3, 364)
        Me.pnlSCPIPanel.Name = "pnlSCPIPanel"
        Me.pnlSCPIPanel.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlSCPIPanel.Size = New System.Drawing.Size(289, 296)
        Me.pnlSCPIPanel.TabIndex = 27
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(2, 2)
        Me.Label11.Name = "Label11"
        Me.Label11.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Label11.Size = New System.Drawing.Size(285, 18)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Monitor Command && Control"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bttnSCPIScript
        '
        Me.bttnSCPIScript.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.bttnSCPIScript.Image = CType(resources.GetObject("bttnSCPIScript.Image"), System.Drawing.Image)
        Me.bttnSCPIScript.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnSCPIScript.Location = New System.Drawing.Point(9, 240)
        Me.bttnSCPIScript.Name = "bttnSCPIScript"
        Me.bttnSCPIScript.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnSCPIScript.Size = New System.Drawing.Size(220, 32)
        Me.bttnSCPIScript.TabIndex = 10
        Me.bttnSCPIScript.Text = "SCPI Command File"
        Me.ToolTip1.SetToolTip(Me.bttnSCPIScript, "Load and process an SCPI command file (A text file with a list of valid SCPI comm" &
                "ands.)")
        Me.bttnSCPIScript.UseVisualStyleBackColor = True
        '
        'bttnConnectStatus
        '
        Me.bttnConnectStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.bttnConnectStatus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnConnectStatus.ImageKey = "OffLED"
        Me.bttnConnectStatus.ImageList = Me.ImageList1
        Me.bttnConnectStatus.Location = New System.Drawing.Point(9, 80)
        Me.bttnConnectStatus.Name = "bttnConnectStatus"
        Me.bttnConnectStatus.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnConnectStatus.Size = New System.Drawing.Size(220, 32)
        Me.bttnConnectStatus.TabIndex = 5
        Me.bttnConnectStatus.Text = "Monitor System Information"
        Me.ToolTip1.SetToolTip(Me.bttnConnectStatus, "Display basic monitor information, including firmware version and installed optio" &
                "nsl.")
        Me.bttnConnectStatus.UseVisualStyleBackColor = True
        '
        'bttnResetSCPI
        '
        Me.bttnResetSCPI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.bttnResetSCPI.Image = CType(resources.GetObject("bttnResetSCPI.Image"), System.Drawing.Image)
        Me.bttnResetSCPI.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnResetSCPI.Location = New System.Drawing.Point(9, 144)
        Me.bttnResetSCPI.Name = "bttnResetSCPI"
        Me.bttnResetSCPI.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnResetSCPI.Size = New System.Drawing.Size(220, 32)
        Me.bttnResetSCPI.TabIndex = 7
        Me.bttnResetSCPI.Text = "Clear SCPI Pipeline"
        Me.ToolTip1.SetToolTip(Me.bttnResetSCPI, "If SCPI stops responding, this may restore communication by clearing the communic" &
                "ation channel.")
        Me.bttnResetSCPI.UseVisualStyleBackColor = True
        '
        'bttnRebootRSM
        '
        Me.bttnRebootRSM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.bttnRebootRSM.Image = CType(resources.GetObject("bttnRebootRSM.Image"), System.Drawing.Image)
        Me.bttnRebootRSM.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnRebootRSM.Location = New System.Drawing.Point(9, 176)
        Me.bttnRebootRSM.Name = "bttnRebootRSM"
        Me.bttnRebootRSM.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnRebootRSM.Size = New System.Drawing.Size(220, 32)
        Me.bttnRebootRSM.TabIndex = 8
        Me.bttnRebootRSM.Text = "Reboot Remote Monitor"
        Me.ToolTip1.SetToolTip(Me.bttnRebootRSM, "Reboot the remote spectrum analyzer.")
        Me.bttnRebootRSM.UseVisualStyleBackColor = True
        '
        'bttnFactoryReset
        '
        Me.bttnFactoryReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.bttnFactoryReset.Image = CType(resources.GetObject("bttnFactoryReset.Image"), System.Drawing.Image)
        Me.bttnFactoryReset.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnFactoryReset.Location = New System.Drawing.Point(9, 112)
        Me.bttnFactoryReset.Name = "bttnFactoryReset"
        Me.bttnFactoryReset.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnFactoryReset.Size = New System.Drawing.Size(220, 32)
        Me.bttnFactoryReset.TabIndex = 6
        Me.bttnFactoryReset.Text = "Factory Reset Monitor"
        Me.ToolTip1.SetToolTip(Me.bttnFactoryReset, "Factory reset of active spectrum analyzer.")
        Me.bttnFactoryReset.UseVisualStyleBackColor = True
        '
        'bttnRSMTroubleshoot
        '
        Me.bttnRSMTroubleshoot.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.bttnRSMTroubleshoot.Image = CType(resources.GetObject("bttnRSMTroubleshoot.Image"), System.Drawing.Image)
        Me.bttnRSMTroubleshoot.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnRSMTroubleshoot.Location = New System.Drawing.Point(9, 208)
        Me.bttnRSMTroubleshoot.Name = "bttnRSMTroubleshoot"
        Me.bttnRSMTroubleshoot.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.bttnRSMTroubleshoot.Size = New System.Drawing.Size(220, 32)
        Me.bttnRSMTroubleshoot.TabIndex = 9
        Me.bttnRSMTroubleshoot.Text = "Troubleshoot Connection"
        Me.bttnRSMTroubleshoot.UseVisualStyleBackColor = True
        '
        'pnlProcessLog
        '
        Me.pnlProcessLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlProcessLog.Controls.Add(Me.lstProcessLog)
        Me.pnlProcessLog.Controls.Add(Me.VScrollBar1)
        Me.pnlProcessLog.Controls.Add(Me.lblClearButton)
        Me.pnlProcessLog.Controls.Add(Me.lblCopyButton)
        Me.pnlProcessLog.Controls.Add(Me.Label13)
        Me.pnlProcessLog.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.pnlProcessLog.Location = New System.Drawing.Point(298, 364)
        Me.pnlProcessLog.Name = "pnlProcessLog"
        Me.pnlProcessLog.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlProcessLog.Size = New System.Drawing.Size(686, 296)
        Me.pnlProcessLog.TabIndex = 2
        '
        'lstProcessLog
        '
        Me.lstProcessLog.BackColor = System.Drawing.Color.Black
        Me.lstProcessLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstProcessLog.Location = New System.Drawing.Point(2, 20)
        Me.lstProcessLog.Name = "lstProcessLog"
        Me.lstProcessLog.Size = New System.Drawing.Size(665, 274)
        Me.lstProcessLog.TabIndex = 7
        Me.lstProcessLog.TabStop = False
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.VScrollBar1.LargeChange = 1
        Me.VScrollBar1.Location = New System.Drawing.Point(667, 20)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(17, 274)
        Me.VScrollBar1.TabIndex = 6
        '
        'lblClearButton
        '
        Me.lblClearButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblClearButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.lblClearButton.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblClearButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblClearButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblClearButton.ForeColor = System.Drawing.Color.White
        Me.lblClearButton.Location = New System.Drawing.Point(643, 3)
        Me.lblClearButton.Name = "lblClearButton"
        Me.lblClearButton.Size = New System.Drawing.Size(39, 17)
        Me.lblClearButton.TabIndex = 2
        Me.lblClearButton.Text = "Clear"
        Me.lblClearButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblClearButton, "Clear the process log view.  All content is lost if not saved to disk file.")
        '
        'lblCopyButton
        '
        Me.lblCopyButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCopyButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.lblCopyButton.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCopyButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCopyButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblCopyButton.ForeColor = System.Drawing.Color.White
        Me.lblCopyButton.Location = New System.Drawing.Point(603, 3)
        Me.lblCopyButton.Name = "lblCopyButton"
        Me.lblCopyButton.Size = New System.Drawing.Size(39, 17)
        Me.lblCopyButton.TabIndex = 1
        Me.lblCopyButton.Text = "Save"
        Me.lblCopyButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblCopyButton, "Save the process log to disk file.")
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(2, 2)
        Me.Label13.Name = "Label13"
        Me.Label13.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Label13.Size = New System.Drawing.Size(682, 18)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Process Log"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolTip1
        '
        '
        'frmUtilities
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(992, 665)
        Me.Controls.Add(Me.pnlProcessLog)
        Me.Controls.Add(Me.pnlSCPIPanel)
        Me.Controls.Add(Me.pnlAppSettings)
        Me.Controls.Add(Me.pnlAcquisition)
        Me.Name = "frmUtilities"
        Me.Text = "System Utilities"
        Me.pnlScreenshotOptions.ResumeLayout(False)
        Me.pnlScreenshotOptions.PerformLayout()
        Me.pnlScreenshotDestination.ResumeLayout(False)
        Me.pnlScreenshotDestination.PerformLayout()
        Me.pnlAcquisition.ResumeLayout(False)
        Me.pnlAppSettings.ResumeLayout(False)
        Me.pnlMaximumProbeCount.ResumeLayout(False)
        Me.pnlMaximumProbeCount.PerformLayout()
        CType(Me.updnMaxProbeCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlScriptFont.ResumeLayout(False)
        Me.pnlPreferredBrowser.ResumeLayout(False)
        Me.pnlPreferredBrowser.PerformLayout()
        Me.pnlGPSCoords.ResumeLayout(False)
        Me.pnlGPSCoords.PerformLayout()
        Me.pnlSCPIPanel.ResumeLayout(False)
        Me.pnlSCPIPanel.PerformLayout()
        Me.pnlProcessLog.ResumeLayout(False)
        CType(Me.lstProcessLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents bttnEraseDBTraces As Button
    Friend WithEvents bttnResetCounters As Button
    Friend WithEvents bttnDisplayCounters As Button
    Friend WithEvents bttnResetRegistry As Button
    Friend WithEvents txtSCPIEntry As TextBox
    Friend WithEvents dtpEraseBefore As DateTimePicker
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents chkEraseBefore As CheckBox
    Friend WithEvents bttnFactoryReset As Button
    Friend WithEvents bttnResetSCPI As Button
    Friend WithEvents bttnRebootRSM As Button
    Friend WithEvents bttnRSMTroubleshoot As Button
    Friend WithEvents comboRSMIP As ComboBox
    Friend WithEvents pnlScreenshotOptions As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents lblScreenShotFolder As Label
    Friend WithEvents pnlScreenshotDestination As Panel
    Friend WithEvents radioScreenShotBoth As RadioButton
    Friend WithEvents radioScreenShotDiskFile As RadioButton
    Friend WithEvents radioScreenShotClipboard As RadioButton
    Friend WithEvents Label6 As Label
    Friend WithEvents bttnSetScreenShotFolder As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents bttnDBArchive As Button
    Friend WithEvents bttnDBOptimize As Button
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents bttnConnectStatus As Button
    Friend WithEvents bttnSCPIScript As Button
    Friend WithEvents bttnTrimTraces As Button
    Friend WithEvents pnlAcquisition As Panel
    Friend WithEvents pnlAppSettings As Panel
    Friend WithEvents pnlSCPIPanel As Panel
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents lblScriptFont As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents FontDialog1 As FontDialog
    Friend WithEvents radioDegrees As RadioButton
    Friend WithEvents radioDegMinSec As RadioButton
    Friend WithEvents Label12 As Label
    Friend WithEvents pnlGPSCoords As Panel
    Friend WithEvents pnlScriptFont As Panel
    Friend WithEvents pnlPreferredBrowser As Panel
    Friend WithEvents Label14 As Label
    Friend WithEvents comboPreferredWebBrowser As ComboBox
    Friend WithEvents pnlProcessLog As Panel
    Friend WithEvents Label13 As Label
    Friend WithEvents lblClearButton As Label
    Friend WithEvents lblCopyButton As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents VScrollBar1 As VScrollBar
    Friend WithEvents lstProcessLog As PictureBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents bttnFixLockedDatabase As Button
    Friend WithEvents Label19 As Label
    Friend WithEvents pnlMaximumProbeCount As Panel
    Friend WithEvents updnMaxProbeCount As NumericUpDown
    Friend WithEvents Label20 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents bttnSweepTimeTable As Button
    Friend WithEvents Label22 As Label
    Friend WithEvents bttnDisplaySweepTimes As Button
End Class
