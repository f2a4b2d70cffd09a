<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportOptions))
        Me.chkhLastSweep = New System.Windows.Forms.CheckBox()
        Me.chkIncludeTrace = New System.Windows.Forms.CheckBox()
        Me.chkPastHour = New System.Windows.Forms.CheckBox()
        Me.chkPastDay = New System.Windows.Forms.CheckBox()
        Me.chkPastWeek = New System.Windows.Forms.CheckBox()
        Me.chkPastMonth = New System.Windows.Forms.CheckBox()
        Me.chkArchiveReport = New System.Windows.Forms.CheckBox()
        Me.txtArchiveFolder = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bttnOk = New System.Windows.Forms.Button()
        Me.bttnCancel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.radioDelimTab = New System.Windows.Forms.RadioButton()
        Me.radioDelimSemicolon = New System.Windows.Forms.RadioButton()
        Me.radioDelimComma = New System.Windows.Forms.RadioButton()
        Me.bttnArchiveFolder = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtStartFreq = New System.Windows.Forms.TextBox()
        Me.txtStopFreq = New System.Windows.Forms.TextBox()
        Me.txtChannelWidth = New System.Windows.Forms.TextBox()
        Me.txtUsageThreshold = New System.Windows.Forms.TextBox()
        Me.bttnHeader = New System.Windows.Forms.Button()
        Me.txtHeaderFile = New System.Windows.Forms.TextBox()
        Me.bttnFooter = New System.Windows.Forms.Button()
        Me.txtFooterFile = New System.Windows.Forms.TextBox()
        Me.chkHeader = New System.Windows.Forms.CheckBox()
        Me.chkFooter = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblStopFreqUnits = New System.Windows.Forms.Label()
        Me.lblStartFreqUnits = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlTitleBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkhLastSweep
        '
        Me.chkhLastSweep.AutoSize = True
        Me.chkhLastSweep.Checked = True
        Me.chkhLastSweep.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkhLastSweep.Enabled = False
        Me.chkhLastSweep.Location = New System.Drawing.Point(6, 22)
        Me.chkhLastSweep.Name = "chkhLastSweep"
        Me.chkhLastSweep.Size = New System.Drawing.Size(15, 14)
        Me.chkhLastSweep.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.chkhLastSweep, "Check to include failures in the last sweep.")
        Me.chkhLastSweep.UseVisualStyleBackColor = True
        '
        'chkIncludeTrace
        '
        Me.chkIncludeTrace.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkIncludeTrace.Location = New System.Drawing.Point(134, 23)
        Me.chkIncludeTrace.Name = "chkIncludeTrace"
        Me.chkIncludeTrace.Size = New System.Drawing.Size(264, 47)
        Me.chkIncludeTrace.TabIndex = 4
        Me.chkIncludeTrace.Text = "Include Trace Images.  Including images will slow down the process considerably an" & _
    "d greatly increase the file size."
        Me.chkIncludeTrace.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ToolTip1.SetToolTip(Me.chkIncludeTrace, "Check to include the trace image in the report.")
        Me.chkIncludeTrace.UseVisualStyleBackColor = True
        '
        'chkPastHour
        '
        Me.chkPastHour.AutoSize = True
        Me.chkPastHour.Location = New System.Drawing.Point(6, 40)
        Me.chkPastHour.Name = "chkPastHour"
        Me.chkPastHour.Size = New System.Drawing.Size(73, 17)
        Me.chkPastHour.TabIndex = 2
        Me.chkPastHour.Text = "Past Hour"
        Me.ToolTip1.SetToolTip(Me.chkPastHour, "Check to include failures that occurred in the past hour.")
        Me.chkPastHour.UseVisualStyleBackColor = True
        '
        'chkPastDay
        '
        Me.chkPastDay.AutoSize = True
        Me.chkPastDay.Location = New System.Drawing.Point(6, 61)
        Me.chkPastDay.Name = "chkPastDay"
        Me.chkPastDay.Size = New System.Drawing.Size(69, 17)
        Me.chkPastDay.TabIndex = 3
        Me.chkPastDay.Text = "Past Day"
        Me.ToolTip1.SetToolTip(Me.chkPastDay, "check to include failurs that have occured in the past day")
        Me.chkPastDay.UseVisualStyleBackColor = True
        '
        'chkPastWeek
        '
        Me.chkPastWeek.AutoSize = True
        Me.chkPastWeek.Location = New System.Drawing.Point(6, 82)
        Me.chkPastWeek.Name = "chkPastWeek"
        Me.chkPastWeek.Size = New System.Drawing.Size(79, 17)
        Me.chkPastWeek.TabIndex = 5
        Me.chkPastWeek.Text = "Past Week"
        Me.ToolTip1.SetToolTip(Me.chkPastWeek, "Check to include failures that occurred in the past week.")
        Me.chkPastWeek.UseVisualStyleBackColor = True
        '
        'chkPastMonth
        '
        Me.chkPastMonth.AutoSize = True
        Me.chkPastMonth.Location = New System.Drawing.Point(6, 103)
        Me.chkPastMonth.Name = "chkPastMonth"
        Me.chkPastMonth.Size = New System.Drawing.Size(80, 17)
        Me.chkPastMonth.TabIndex = 6
        Me.chkPastMonth.Text = "Past Month"
        Me.ToolTip1.SetToolTip(Me.chkPastMonth, "Check to include failures that occurred in the past month.")
        Me.chkPastMonth.UseVisualStyleBackColor = True
        '
        'chkArchiveReport
        '
        Me.chkArchiveReport.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkArchiveReport.Location = New System.Drawing.Point(134, 72)
        Me.chkArchiveReport.Name = "chkArchiveReport"
        Me.chkArchiveReport.Size = New System.Drawing.Size(264, 59)
        Me.chkArchiveReport.TabIndex = 2
        Me.chkArchiveReport.Text = "Archive Failure Reports:.  If unchecked, failure reports will be sent, but not sto" & _
    "red on the local computer. Check this box to save all failure reports to the loc" & _
    "al PC."
        Me.chkArchiveReport.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ToolTip1.SetToolTip(Me.chkArchiveReport, "Check to automatically save reports in an archive folder.")
        Me.chkArchiveReport.UseVisualStyleBackColor = True
        '
        'txtArchiveFolder
        '
        Me.txtArchiveFolder.Location = New System.Drawing.Point(124, 239)
        Me.txtArchiveFolder.Name = "txtArchiveFolder"
        Me.txtArchiveFolder.Size = New System.Drawing.Size(267, 20)
        Me.txtArchiveFolder.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtArchiveFolder, "Report archive folder")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkArchiveReport)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.chkhLastSweep)
        Me.GroupBox1.Controls.Add(Me.chkPastHour)
        Me.GroupBox1.Controls.Add(Me.chkPastDay)
        Me.GroupBox1.Controls.Add(Me.chkPastWeek)
        Me.GroupBox1.Controls.Add(Me.chkPastMonth)
        Me.GroupBox1.Controls.Add(Me.chkIncludeTrace)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(408, 137)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Failure Report Options"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Last Sweep"
        '
        'bttnOk
        '
        Me.bttnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bttnOk.Location = New System.Drawing.Point(258, 343)
        Me.bttnOk.Name = "bttnOk"
        Me.bttnOk.Size = New System.Drawing.Size(80, 34)
        Me.bttnOk.TabIndex = 6
        Me.bttnOk.Text = "Ok"
        Me.ToolTip1.SetToolTip(Me.bttnOk, "Click to save report settings and exit dialog.")
        Me.bttnOk.UseVisualStyleBackColor = True
        '
        'bttnCancel
        '
        Me.bttnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bttnCancel.Location = New System.Drawing.Point(339, 343)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(80, 34)
        Me.bttnCancel.TabIndex = 7
        Me.bttnCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.bttnCancel, "Click to cancel; close without saving.")
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.radioDelimTab)
        Me.GroupBox2.Controls.Add(Me.radioDelimSemicolon)
        Me.GroupBox2.Controls.Add(Me.radioDelimComma)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 332)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(239, 46)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Export Field Delimiter"
        '
        'radioDelimTab
        '
        Me.radioDelimTab.AutoSize = True
        Me.radioDelimTab.Location = New System.Drawing.Point(185, 22)
        Me.radioDelimTab.Name = "radioDelimTab"
        Me.radioDelimTab.Size = New System.Drawing.Size(44, 17)
        Me.radioDelimTab.TabIndex = 2
        Me.radioDelimTab.Text = "Tab"
        Me.ToolTip1.SetToolTip(Me.radioDelimTab, "Export file field seperator: Tab character")
        Me.radioDelimTab.UseVisualStyleBackColor = True
        '
        'radioDelimSemicolon
        '
        Me.radioDelimSemicolon.AutoSize = True
        Me.radioDelimSemicolon.Location = New System.Drawing.Point(92, 22)
        Me.radioDelimSemicolon.Name = "radioDelimSemicolon"
        Me.radioDelimSemicolon.Size = New System.Drawing.Size(74, 17)
        Me.radioDelimSemicolon.TabIndex = 1
        Me.radioDelimSemicolon.Text = "Semicolon"
        Me.ToolTip1.SetToolTip(Me.radioDelimSemicolon, "Export file field seperator: Semicolon")
        Me.radioDelimSemicolon.UseVisualStyleBackColor = True
        '
        'radioDelimComma
        '
        Me.radioDelimComma.AutoSize = True
        Me.radioDelimComma.Checked = True
        Me.radioDelimComma.Location = New System.Drawing.Point(14, 22)
        Me.radioDelimComma.Name = "radioDelimComma"
        Me.radioDelimComma.Size = New System.Drawing.Size(60, 17)
        Me.radioDelimComma.TabIndex = 0
        Me.radioDelimComma.TabStop = True
        Me.radioDelimComma.Text = "Comma"
        Me.ToolTip1.SetToolTip(Me.radioDelimComma, "Export file field seperator: Comma")
        Me.radioDelimComma.UseVisualStyleBackColor = True
        '
        'bttnArchiveFolder
        '
        Me.bttnArchiveFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnArchiveFolder.Image = CType(resources.GetObject("bttnArchiveFolder.Image"), System.Drawing.Image)
        Me.bttnArchiveFolder.Location = New System.Drawing.Point(392, 237)
        Me.bttnArchiveFolder.Name = "bttnArchiveFolder"
        Me.bttnArchiveFolder.Size = New System.Drawing.Size(27, 24)
        Me.bttnArchiveFolder.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.bttnArchiveFolder, "Select folder where reports are archived.")
        '
        'txtStartFreq
        '
        Me.txtStartFreq.Enabled = False
        Me.txtStartFreq.Location = New System.Drawing.Point(104, 21)
        Me.txtStartFreq.Name = "txtStartFreq"
        Me.txtStartFreq.Size = New System.Drawing.Size(68, 20)
        Me.txtStartFreq.TabIndex = 1
        Me.txtStartFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtStartFreq, "Report archive folder")
        '
        'txtStopFreq
        '
        Me.txtStopFreq.Enabled = False
        Me.txtStopFreq.Location = New System.Drawing.Point(305, 21)
        Me.txtStopFreq.Name = "txtStopFreq"
        Me.txtStopFreq.Size = New System.Drawing.Size(68, 20)
        Me.txtStopFreq.TabIndex = 4
        Me.txtStopFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtStopFreq, "Report archive folder")
        '
        'txtChannelWidth
        '
        Me.txtChannelWidth.Location = New System.Drawing.Point(305, 45)
        Me.txtChannelWidth.Name = "txtChannelWidth"
        Me.txtChannelWidth.Size = New System.Drawing.Size(68, 20)
        Me.txtChannelWidth.TabIndex = 7
        Me.txtChannelWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtChannelWidth, "Report archive folder")
        '
        'txtUsageThreshold
        '
        Me.txtUsageThreshold.Location = New System.Drawing.Point(104, 45)
        Me.txtUsageThreshold.Name = "txtUsageThreshold"
        Me.txtUsageThreshold.Size = New System.Drawing.Size(68, 20)
        Me.txtUsageThreshold.TabIndex = 10
        Me.txtUsageThreshold.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtUsageThreshold, "Report archive folder")
        '
        'bttnHeader
        '
        Me.bttnHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnHeader.Image = CType(resources.GetObject("bttnHeader.Image"), System.Drawing.Image)
        Me.bttnHeader.Location = New System.Drawing.Point(392, 263)
        Me.bttnHeader.Name = "bttnHeader"
        Me.bttnHeader.Size = New System.Drawing.Size(27, 24)
        Me.bttnHeader.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.bttnHeader, "Select folder where reports are archived.")
        '
        'txtHeaderFile
        '
        Me.txtHeaderFile.Location = New System.Drawing.Point(124, 266)
        Me.txtHeaderFile.Name = "txtHeaderFile"
        Me.txtHeaderFile.Size = New System.Drawing.Size(267, 20)
        Me.txtHeaderFile.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.txtHeaderFile, "Report archive folder")
        '
        'bttnFooter
        '
        Me.bttnFooter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnFooter.Image = CType(resources.GetObject("bttnFooter.Image"), System.Drawing.Image)
        Me.bttnFooter.Location = New System.Drawing.Point(392, 290)
        Me.bttnFooter.Name = "bttnFooter"
        Me.bttnFooter.Size = New System.Drawing.Size(27, 24)
        Me.bttnFooter.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.bttnFooter, "Select folder where reports are archived.")
        '
        'txtFooterFile
        '
        Me.txtFooterFile.Location = New System.Drawing.Point(124, 293)
        Me.txtFooterFile.Name = "txtFooterFile"
        Me.txtFooterFile.Size = New System.Drawing.Size(267, 20)
        Me.txtFooterFile.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.txtFooterFile, "Report archive folder")
        '
        'chkHeader
        '
        Me.chkHeader.AutoSize = True
        Me.chkHeader.Location = New System.Drawing.Point(19, 268)
        Me.chkHeader.Name = "chkHeader"
        Me.chkHeader.Size = New System.Drawing.Size(99, 17)
        Me.chkHeader.TabIndex = 13
        Me.chkHeader.Text = "Report Header:"
        Me.ToolTip1.SetToolTip(Me.chkHeader, "Check to prepend a custom header to the report output.")
        Me.chkHeader.UseVisualStyleBackColor = True
        '
        'chkFooter
        '
        Me.chkFooter.AutoSize = True
        Me.chkFooter.Location = New System.Drawing.Point(19, 295)
        Me.chkFooter.Name = "chkFooter"
        Me.chkFooter.Size = New System.Drawing.Size(94, 17)
        Me.chkFooter.TabIndex = 14
        Me.chkFooter.Text = "Report Footer:"
        Me.ToolTip1.SetToolTip(Me.chkFooter, "Check to append a custom footer to the report output.")
        Me.chkFooter.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.txtUsageThreshold)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.lblStopFreqUnits)
        Me.GroupBox3.Controls.Add(Me.lblStartFreqUnits)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.txtChannelWidth)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.txtStopFreq)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.txtStartFreq)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 159)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(410, 70)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Occupancy Report Options"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(175, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(28, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "dBm"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(11, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 13)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Power Threshold:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(376, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "kHz"
        '
        'lblStopFreqUnits
        '
        Me.lblStopFreqUnits.AutoSize = True
        Me.lblStopFreqUnits.Location = New System.Drawing.Point(376, 24)
        Me.lblStopFreqUnits.Name = "lblStopFreqUnits"
        Me.lblStopFreqUnits.Size = New System.Drawing.Size(29, 13)
        Me.lblStopFreqUnits.TabIndex = 5
        Me.lblStopFreqUnits.Text = "MHz"
        '
        'lblStartFreqUnits
        '
        Me.lblStartFreqUnits.AutoSize = True
        Me.lblStartFreqUnits.Location = New System.Drawing.Point(175, 24)
        Me.lblStartFreqUnits.Name = "lblStartFreqUnits"
        Me.lblStartFreqUnits.Size = New System.Drawing.Size(29, 13)
        Me.lblStartFreqUnits.TabIndex = 2
        Me.lblStartFreqUnits.Text = "MHz"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(217, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Channel Width:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(217, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Frequency Stop:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Frequency Start:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(19, 244)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(102, 13)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Vision Report folder:"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.bttnOk)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.chkFooter)
        Me.Panel1.Controls.Add(Me.bttnCancel)
        Me.Panel1.Controls.Add(Me.chkHeader)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.bttnFooter)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.txtFooterFile)
        Me.Panel1.Controls.Add(Me.txtArchiveFolder)
        Me.Panel1.Controls.Add(Me.bttnHeader)
        Me.Panel1.Controls.Add(Me.bttnArchiveFolder)
        Me.Panel1.Controls.Add(Me.txtHeaderFile)
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(431, 393)
        Me.Panel1.TabIndex = 17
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
        Me.pnlTitleBar.Size = New System.Drawing.Size(431, 22)
        Me.pnlTitleBar.TabIndex = 60
        '
        'bttnCloseApplication
        '
        Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
        Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"), System.Drawing.Image)
        Me.bttnCloseApplication.Location = New System.Drawing.Point(403, -3)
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
        Me.lblTitleBar.Size = New System.Drawing.Size(140, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "Vision Report Options"
        '
        'frmReportOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(435, 419)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmReportOptions"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Text = " Vision Report Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkhLastSweep As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeTrace As System.Windows.Forms.CheckBox
    Friend WithEvents chkPastHour As System.Windows.Forms.CheckBox
    Friend WithEvents chkPastDay As System.Windows.Forms.CheckBox
    Friend WithEvents chkPastWeek As System.Windows.Forms.CheckBox
    Friend WithEvents chkPastMonth As System.Windows.Forms.CheckBox
    Friend WithEvents chkArchiveReport As System.Windows.Forms.CheckBox
    Friend WithEvents txtArchiveFolder As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents bttnOk As System.Windows.Forms.Button
    Friend WithEvents bttnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents radioDelimTab As System.Windows.Forms.RadioButton
    Friend WithEvents radioDelimSemicolon As System.Windows.Forms.RadioButton
    Friend WithEvents radioDelimComma As System.Windows.Forms.RadioButton
    Friend WithEvents bttnArchiveFolder As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblStopFreqUnits As System.Windows.Forms.Label
    Friend WithEvents lblStartFreqUnits As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtChannelWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtStopFreq As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtStartFreq As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtUsageThreshold As System.Windows.Forms.TextBox
    Friend WithEvents bttnHeader As System.Windows.Forms.Button
    Friend WithEvents txtHeaderFile As System.Windows.Forms.TextBox
    Friend WithEvents bttnFooter As System.Windows.Forms.Button
    Friend WithEvents txtFooterFile As System.Windows.Forms.TextBox
    Friend WithEvents chkHeader As System.Windows.Forms.CheckBox
    Friend WithEvents chkFooter As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
End Class
