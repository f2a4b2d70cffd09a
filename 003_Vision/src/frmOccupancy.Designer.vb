<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOccupancy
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOccupancy))
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.colFolder = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblRootFolder = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblFilename = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pnlSettings = New System.Windows.Forms.Panel()
        Me.radioMean = New System.Windows.Forms.RadioButton()
        Me.radioMin = New System.Windows.Forms.RadioButton()
        Me.radioMax = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboChannel = New System.Windows.Forms.ComboBox()
        Me.txtStopFreq = New System.Windows.Forms.TextBox()
        Me.ComboFilename = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtStartFreq = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtChannelWidth = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtUsageThreshold = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.pnlFiles = New System.Windows.Forms.Panel()
        Me.bttnSave = New System.Windows.Forms.Button()
        Me.bttnPlayFM = New System.Windows.Forms.Button()
        Me.bttnPlayAM = New System.Windows.Forms.Button()
        Me.bttnCapture = New System.Windows.Forms.Button()
        Me.pctrDistribution = New System.Windows.Forms.PictureBox()
        Me.pnlChartCtrl = New System.Windows.Forms.Panel()
        Me.radioIQ = New System.Windows.Forms.RadioButton()
        Me.lblCursorLocation = New System.Windows.Forms.Label()
        Me.bttnCopy2Clipboard = New System.Windows.Forms.Button()
        Me.radioTimeOfDayGraph = New System.Windows.Forms.RadioButton()
        Me.radioPower = New System.Windows.Forms.RadioButton()
        Me.blvReport = New ComponentOwl.BetterListView.BetterListView()
        Me.colID = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.colFrequency = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.colCount = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.colMinPower = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.colMeanPower = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.colMaxPower = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.colPowerBar = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.colOwner = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.groupPass = New ComponentOwl.BetterListView.BetterListViewGroup()
        Me.groupMarginal = New ComponentOwl.BetterListView.BetterListViewGroup()
        Me.groupFail = New ComponentOwl.BetterListView.BetterListViewGroup()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFolderLocationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportFrequencyOwnersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFrequencyOwnersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.RecentDatabaseLocationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenerateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowGroupsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncludeDetailGraphsInWebReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlResultsList = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1.SuspendLayout()
        Me.pnlSettings.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlFiles.SuspendLayout()
        CType(Me.pctrDistribution, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlChartCtrl.SuspendLayout()
        CType(Me.blvReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.pnlResultsList.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFolder, Me.colSize})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(5, 8)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(299, 263)
        Me.ListView1.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.ListView1, "Database file list")
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'colFolder
        '
        Me.colFolder.Text = "Folder"
        Me.colFolder.Width = 200
        '
        'colSize
        '
        Me.colSize.Text = "Size (MB)"
        Me.colSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colSize.Width = 80
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblRootFolder, Me.lblFilename})
        Me.StatusStrip1.Location = New System.Drawing.Point(2, 628)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1296, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblRootFolder
        '
        Me.lblRootFolder.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblRootFolder.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblRootFolder.Name = "lblRootFolder"
        Me.lblRootFolder.Size = New System.Drawing.Size(1246, 17)
        Me.lblRootFolder.Spring = True
        Me.lblRootFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFilename
        '
        Me.lblFilename.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblFilename.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblFilename.Name = "lblFilename"
        Me.lblFilename.Size = New System.Drawing.Size(4, 17)
        '
        'pnlSettings
        '
        Me.pnlSettings.Controls.Add(Me.radioMean)
        Me.pnlSettings.Controls.Add(Me.radioMin)
        Me.pnlSettings.Controls.Add(Me.radioMax)
        Me.pnlSettings.Controls.Add(Me.Label3)
        Me.pnlSettings.Controls.Add(Me.Label2)
        Me.pnlSettings.Controls.Add(Me.Label5)
        Me.pnlSettings.Controls.Add(Me.Label1)
        Me.pnlSettings.Controls.Add(Me.Label6)
        Me.pnlSettings.Controls.Add(Me.ComboChannel)
        Me.pnlSettings.Controls.Add(Me.txtStopFreq)
        Me.pnlSettings.Controls.Add(Me.ComboFilename)
        Me.pnlSettings.Controls.Add(Me.Label10)
        Me.pnlSettings.Controls.Add(Me.txtStartFreq)
        Me.pnlSettings.Controls.Add(Me.Label7)
        Me.pnlSettings.Controls.Add(Me.Label8)
        Me.pnlSettings.Controls.Add(Me.Label4)
        Me.pnlSettings.Controls.Add(Me.txtChannelWidth)
        Me.pnlSettings.Controls.Add(Me.Label9)
        Me.pnlSettings.Controls.Add(Me.txtUsageThreshold)
        Me.pnlSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSettings.Location = New System.Drawing.Point(2, 2)
        Me.pnlSettings.Name = "pnlSettings"
        Me.pnlSettings.Size = New System.Drawing.Size(309, 108)
        Me.pnlSettings.TabIndex = 0
        '
        'radioMean
        '
        Me.radioMean.AutoSize = True
        Me.radioMean.Checked = True
        Me.radioMean.Location = New System.Drawing.Point(223, 69)
        Me.radioMean.Name = "radioMean"
        Me.radioMean.Size = New System.Drawing.Size(52, 17)
        Me.radioMean.TabIndex = 17
        Me.radioMean.TabStop = True
        Me.radioMean.Text = "Mean"
        Me.ToolTip1.SetToolTip(Me.radioMean, "Use mean power for pass/fail determination")
        Me.radioMean.UseVisualStyleBackColor = True
        '
        'radioMin
        '
        Me.radioMin.AutoSize = True
        Me.radioMin.Location = New System.Drawing.Point(223, 52)
        Me.radioMin.Name = "radioMin"
        Me.radioMin.Size = New System.Drawing.Size(66, 17)
        Me.radioMin.TabIndex = 16
        Me.radioMin.Text = "Minimum"
        Me.ToolTip1.SetToolTip(Me.radioMin, "Use minimum power for pass/fail determination")
        Me.radioMin.UseVisualStyleBackColor = True
        '
        'radioMax
        '
        Me.radioMax.AutoSize = True
        Me.radioMax.Location = New System.Drawing.Point(223, 86)
        Me.radioMax.Name = "radioMax"
        Me.radioMax.Size = New System.Drawing.Size(69, 17)
        Me.radioMax.TabIndex = 18
        Me.radioMax.Text = "Maximum"
        Me.ToolTip1.SetToolTip(Me.radioMax, "Use maximum power for pass/fail determination")
        Me.radioMax.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(275, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "MHz"
        Me.ToolTip1.SetToolTip(Me.Label3, "Enter stop frequency for report generation")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Channel:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(119, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "MHz"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 57)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "File:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(163, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Stop Freq:"
        '
        'ComboChannel
        '
        Me.ComboChannel.FormattingEnabled = True
        Me.ComboChannel.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24"})
        Me.ComboChannel.Location = New System.Drawing.Point(72, 79)
        Me.ComboChannel.Name = "ComboChannel"
        Me.ComboChannel.Size = New System.Drawing.Size(44, 21)
        Me.ComboChannel.TabIndex = 15
        Me.ComboChannel.Text = "1"
        Me.ToolTip1.SetToolTip(Me.ComboChannel, "Select channel in database file for report generation")
        '
        'txtStopFreq
        '
        Me.txtStopFreq.Location = New System.Drawing.Point(228, 6)
        Me.txtStopFreq.Name = "txtStopFreq"
        Me.txtStopFreq.Size = New System.Drawing.Size(44, 20)
        Me.txtStopFreq.TabIndex = 4
        Me.txtStopFreq.Text = "1200"
        Me.txtStopFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ComboFilename
        '
        Me.ComboFilename.FormattingEnabled = True
        Me.ComboFilename.Location = New System.Drawing.Point(72, 54)
        Me.ComboFilename.Name = "ComboFilename"
        Me.ComboFilename.Size = New System.Drawing.Size(117, 21)
        Me.ComboFilename.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.ComboFilename, "Select specific file from database.")
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(7, 9)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Start Freq:"
        '
        'txtStartFreq
        '
        Me.txtStartFreq.Location = New System.Drawing.Point(72, 6)
        Me.txtStartFreq.Name = "txtStartFreq"
        Me.txtStartFreq.Size = New System.Drawing.Size(44, 20)
        Me.txtStartFreq.TabIndex = 1
        Me.txtStartFreq.Text = "200"
        Me.txtStartFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtStartFreq, "Enter start frequency for report generation")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(119, 33)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "kHz"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(275, 33)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(28, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "dBm"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Chnl Width:"
        '
        'txtChannelWidth
        '
        Me.txtChannelWidth.Location = New System.Drawing.Point(72, 30)
        Me.txtChannelWidth.Name = "txtChannelWidth"
        Me.txtChannelWidth.Size = New System.Drawing.Size(44, 20)
        Me.txtChannelWidth.TabIndex = 7
        Me.txtChannelWidth.Text = "150"
        Me.txtChannelWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtChannelWidth, "Enter channel width for report generation")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(163, 33)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(57, 13)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Threshold:"
        '
        'txtUsageThreshold
        '
        Me.txtUsageThreshold.Location = New System.Drawing.Point(228, 30)
        Me.txtUsageThreshold.Name = "txtUsageThreshold"
        Me.txtUsageThreshold.Size = New System.Drawing.Size(44, 20)
        Me.txtUsageThreshold.TabIndex = 10
        Me.txtUsageThreshold.Text = "-80"
        Me.txtUsageThreshold.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtUsageThreshold, "Enter power threshold for report generation. Determines pass/fail status for each" & _
        " channel.")
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.pnlFiles)
        Me.Panel3.Controls.Add(Me.bttnSave)
        Me.Panel3.Controls.Add(Me.bttnPlayFM)
        Me.Panel3.Controls.Add(Me.bttnPlayAM)
        Me.Panel3.Controls.Add(Me.bttnCapture)
        Me.Panel3.Controls.Add(Me.pnlSettings)
        Me.Panel3.Controls.Add(Me.pctrDistribution)
        Me.Panel3.Controls.Add(Me.pnlChartCtrl)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(2, 2)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel3.Size = New System.Drawing.Size(313, 626)
        Me.Panel3.TabIndex = 0
        '
        'pnlFiles
        '
        Me.pnlFiles.Controls.Add(Me.ListView1)
        Me.pnlFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFiles.Location = New System.Drawing.Point(2, 110)
        Me.pnlFiles.Name = "pnlFiles"
        Me.pnlFiles.Padding = New System.Windows.Forms.Padding(5, 8, 5, 8)
        Me.pnlFiles.Size = New System.Drawing.Size(309, 279)
        Me.pnlFiles.TabIndex = 1
        '
        'bttnSave
        '
        Me.bttnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bttnSave.Enabled = False
        Me.bttnSave.Image = CType(resources.GetObject("bttnSave.Image"), System.Drawing.Image)
        Me.bttnSave.Location = New System.Drawing.Point(229, 474)
        Me.bttnSave.Name = "bttnSave"
        Me.bttnSave.Size = New System.Drawing.Size(79, 27)
        Me.bttnSave.TabIndex = 5
        Me.bttnSave.Text = "Save FM"
        Me.bttnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnSave, "Save the most recent audio playback to disk file.")
        Me.bttnSave.UseVisualStyleBackColor = True
        Me.bttnSave.Visible = False
        '
        'bttnPlayFM
        '
        Me.bttnPlayFM.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bttnPlayFM.Enabled = False
        Me.bttnPlayFM.Image = CType(resources.GetObject("bttnPlayFM.Image"), System.Drawing.Image)
        Me.bttnPlayFM.Location = New System.Drawing.Point(229, 448)
        Me.bttnPlayFM.Name = "bttnPlayFM"
        Me.bttnPlayFM.Size = New System.Drawing.Size(79, 27)
        Me.bttnPlayFM.TabIndex = 4
        Me.bttnPlayFM.Text = "Play FM"
        Me.bttnPlayFM.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnPlayFM, "Play audio from IQ data capture using FM modualtion.")
        Me.bttnPlayFM.UseVisualStyleBackColor = True
        Me.bttnPlayFM.Visible = False
        '
        'bttnPlayAM
        '
        Me.bttnPlayAM.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bttnPlayAM.Enabled = False
        Me.bttnPlayAM.Image = CType(resources.GetObject("bttnPlayAM.Image"), System.Drawing.Image)
        Me.bttnPlayAM.Location = New System.Drawing.Point(229, 422)
        Me.bttnPlayAM.Name = "bttnPlayAM"
        Me.bttnPlayAM.Size = New System.Drawing.Size(79, 27)
        Me.bttnPlayAM.TabIndex = 3
        Me.bttnPlayAM.Text = "Play AM"
        Me.bttnPlayAM.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnPlayAM, "Play audio from IQ data capture using AM modualtion.")
        Me.bttnPlayAM.UseVisualStyleBackColor = True
        Me.bttnPlayAM.Visible = False
        '
        'bttnCapture
        '
        Me.bttnCapture.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bttnCapture.Image = CType(resources.GetObject("bttnCapture.Image"), System.Drawing.Image)
        Me.bttnCapture.Location = New System.Drawing.Point(229, 396)
        Me.bttnCapture.Name = "bttnCapture"
        Me.bttnCapture.Size = New System.Drawing.Size(79, 27)
        Me.bttnCapture.TabIndex = 2
        Me.bttnCapture.Text = "Capture"
        Me.bttnCapture.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnCapture, "Capture IQ data")
        Me.bttnCapture.UseVisualStyleBackColor = True
        Me.bttnCapture.Visible = False
        '
        'pctrDistribution
        '
        Me.pctrDistribution.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pctrDistribution.Cursor = System.Windows.Forms.Cursors.Cross
        Me.pctrDistribution.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pctrDistribution.Location = New System.Drawing.Point(2, 389)
        Me.pctrDistribution.Name = "pctrDistribution"
        Me.pctrDistribution.Size = New System.Drawing.Size(309, 205)
        Me.pctrDistribution.TabIndex = 6
        Me.pctrDistribution.TabStop = False
        '
        'pnlChartCtrl
        '
        Me.pnlChartCtrl.Controls.Add(Me.radioIQ)
        Me.pnlChartCtrl.Controls.Add(Me.lblCursorLocation)
        Me.pnlChartCtrl.Controls.Add(Me.bttnCopy2Clipboard)
        Me.pnlChartCtrl.Controls.Add(Me.radioTimeOfDayGraph)
        Me.pnlChartCtrl.Controls.Add(Me.radioPower)
        Me.pnlChartCtrl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlChartCtrl.Location = New System.Drawing.Point(2, 594)
        Me.pnlChartCtrl.Name = "pnlChartCtrl"
        Me.pnlChartCtrl.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlChartCtrl.Size = New System.Drawing.Size(309, 30)
        Me.pnlChartCtrl.TabIndex = 6
        '
        'radioIQ
        '
        Me.radioIQ.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioIQ.Location = New System.Drawing.Point(127, 4)
        Me.radioIQ.Name = "radioIQ"
        Me.radioIQ.Size = New System.Drawing.Size(47, 23)
        Me.radioIQ.TabIndex = 2
        Me.radioIQ.Text = "I/Q"
        Me.radioIQ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.radioIQ, "IQ capture to play audio of selected channel.")
        Me.radioIQ.UseVisualStyleBackColor = True
        '
        'lblCursorLocation
        '
        Me.lblCursorLocation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCursorLocation.Location = New System.Drawing.Point(176, 6)
        Me.lblCursorLocation.Name = "lblCursorLocation"
        Me.lblCursorLocation.Size = New System.Drawing.Size(88, 18)
        Me.lblCursorLocation.TabIndex = 3
        Me.lblCursorLocation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bttnCopy2Clipboard
        '
        Me.bttnCopy2Clipboard.Location = New System.Drawing.Point(266, 4)
        Me.bttnCopy2Clipboard.Name = "bttnCopy2Clipboard"
        Me.bttnCopy2Clipboard.Size = New System.Drawing.Size(39, 23)
        Me.bttnCopy2Clipboard.TabIndex = 4
        Me.bttnCopy2Clipboard.Text = "Copy"
        Me.ToolTip1.SetToolTip(Me.bttnCopy2Clipboard, "Copy the channel graph to the windows clipboard.")
        Me.bttnCopy2Clipboard.UseVisualStyleBackColor = True
        '
        'radioTimeOfDayGraph
        '
        Me.radioTimeOfDayGraph.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioTimeOfDayGraph.AutoSize = True
        Me.radioTimeOfDayGraph.Location = New System.Drawing.Point(51, 4)
        Me.radioTimeOfDayGraph.Name = "radioTimeOfDayGraph"
        Me.radioTimeOfDayGraph.Size = New System.Drawing.Size(76, 23)
        Me.radioTimeOfDayGraph.TabIndex = 1
        Me.radioTimeOfDayGraph.Text = "Time-Of-Day"
        Me.ToolTip1.SetToolTip(Me.radioTimeOfDayGraph, "Display time-of-day graph for selected channel")
        Me.radioTimeOfDayGraph.UseVisualStyleBackColor = True
        '
        'radioPower
        '
        Me.radioPower.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioPower.AutoSize = True
        Me.radioPower.Checked = True
        Me.radioPower.Location = New System.Drawing.Point(4, 4)
        Me.radioPower.Name = "radioPower"
        Me.radioPower.Size = New System.Drawing.Size(47, 23)
        Me.radioPower.TabIndex = 0
        Me.radioPower.TabStop = True
        Me.radioPower.Text = "Power"
        Me.ToolTip1.SetToolTip(Me.radioPower, "Display bar graph of power levels")
        Me.radioPower.UseVisualStyleBackColor = True
        '
        'blvReport
        '
        Me.blvReport.Columns.Add(Me.colID)
        Me.blvReport.Columns.Add(Me.colFrequency)
        Me.blvReport.Columns.Add(Me.colCount)
        Me.blvReport.Columns.Add(Me.colMinPower)
        Me.blvReport.Columns.Add(Me.colMeanPower)
        Me.blvReport.Columns.Add(Me.colMaxPower)
        Me.blvReport.Columns.Add(Me.colPowerBar)
        Me.blvReport.Columns.Add(Me.colOwner)
        Me.blvReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.blvReport.Groups.Add(Me.groupPass)
        Me.blvReport.Groups.Add(Me.groupMarginal)
        Me.blvReport.Groups.Add(Me.groupFail)
        Me.blvReport.HeaderStyle = ComponentOwl.BetterListView.BetterListViewHeaderStyle.Nonclickable
        Me.blvReport.HideSelectionMode = ComponentOwl.BetterListView.BetterListViewHideSelectionMode.DoNotHide
        Me.blvReport.LabelEditModeSubItems = ComponentOwl.BetterListView.BetterListViewLabelEditMode.OnMouseDoubleClick
        Me.blvReport.Location = New System.Drawing.Point(4, 4)
        Me.blvReport.Name = "blvReport"
        Me.blvReport.Size = New System.Drawing.Size(975, 618)
        Me.blvReport.TabIndex = 0
        '
        'colID
        '
        Me.colID.Name = "colID"
        Me.colID.Text = "#"
        Me.colID.Width = 60
        '
        'colFrequency
        '
        Me.colFrequency.Name = "colFrequency"
        Me.colFrequency.Text = "Frequency"
        Me.colFrequency.Width = 80
        '
        'colCount
        '
        Me.colCount.Name = "colCount"
        Me.colCount.Text = "Count"
        Me.colCount.Width = 60
        '
        'colMinPower
        '
        Me.colMinPower.Name = "colMinPower"
        Me.colMinPower.Text = "Min (dBm)"
        Me.colMinPower.Width = 80
        '
        'colMeanPower
        '
        Me.colMeanPower.Name = "colMeanPower"
        Me.colMeanPower.Text = "Mean (dBm)"
        Me.colMeanPower.Width = 80
        '
        'colMaxPower
        '
        Me.colMaxPower.Name = "colMaxPower"
        Me.colMaxPower.Text = "Max (dBm)"
        Me.colMaxPower.Width = 80
        '
        'colPowerBar
        '
        Me.colPowerBar.Name = "colPowerBar"
        Me.colPowerBar.Text = "Power"
        Me.colPowerBar.Width = 300
        '
        'colOwner
        '
        Me.colOwner.Name = "colOwner"
        Me.colOwner.Text = "Owner/Assignee"
        Me.colOwner.Width = 220
        '
        'groupPass
        '
        Me.groupPass.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.groupPass.Header = "Passing Threshold Criteria"
        Me.groupPass.Name = "groupPass"
        '
        'groupMarginal
        '
        Me.groupMarginal.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.groupMarginal.Header = "Marginally Passing"
        Me.groupMarginal.Name = "groupMarginal"
        '
        'groupFail
        '
        Me.groupFail.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.groupFail.Header = "Failing Threshold Criteria"
        Me.groupFail.Name = "groupFail"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ReportToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(336, 56)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(99, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenFolderLocationToolStripMenuItem, Me.ToolStripSeparator1, Me.ImportFrequencyOwnersToolStripMenuItem, Me.SaveFrequencyOwnersToolStripMenuItem, Me.ToolStripSeparator3, Me.RecentDatabaseLocationsToolStripMenuItem, Me.ToolStripSeparator2, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.FileToolStripMenuItem.MergeIndex = 0
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenFolderLocationToolStripMenuItem
        '
        Me.OpenFolderLocationToolStripMenuItem.Image = CType(resources.GetObject("OpenFolderLocationToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenFolderLocationToolStripMenuItem.Name = "OpenFolderLocationToolStripMenuItem"
        Me.OpenFolderLocationToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenFolderLocationToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.OpenFolderLocationToolStripMenuItem.Text = "Open Folder Location"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(246, 6)
        '
        'ImportFrequencyOwnersToolStripMenuItem
        '
        Me.ImportFrequencyOwnersToolStripMenuItem.Image = CType(resources.GetObject("ImportFrequencyOwnersToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportFrequencyOwnersToolStripMenuItem.Name = "ImportFrequencyOwnersToolStripMenuItem"
        Me.ImportFrequencyOwnersToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.ImportFrequencyOwnersToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.ImportFrequencyOwnersToolStripMenuItem.Text = "Load Owner/Assignee List"
        '
        'SaveFrequencyOwnersToolStripMenuItem
        '
        Me.SaveFrequencyOwnersToolStripMenuItem.Image = CType(resources.GetObject("SaveFrequencyOwnersToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveFrequencyOwnersToolStripMenuItem.Name = "SaveFrequencyOwnersToolStripMenuItem"
        Me.SaveFrequencyOwnersToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveFrequencyOwnersToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.SaveFrequencyOwnersToolStripMenuItem.Text = "Save Owner/Assignee List"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(246, 6)
        '
        'RecentDatabaseLocationsToolStripMenuItem
        '
        Me.RecentDatabaseLocationsToolStripMenuItem.Image = CType(resources.GetObject("RecentDatabaseLocationsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RecentDatabaseLocationsToolStripMenuItem.Name = "RecentDatabaseLocationsToolStripMenuItem"
        Me.RecentDatabaseLocationsToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.RecentDatabaseLocationsToolStripMenuItem.Text = "Recent Database Locations"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(246, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ReportToolStripMenuItem
        '
        Me.ReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GenerateToolStripMenuItem, Me.ToolStripSeparator5, Me.ExportToolStripMenuItem, Me.ExportToCSVToolStripMenuItem, Me.ToolStripSeparator8, Me.ShowGroupsToolStripMenuItem, Me.IncludeDetailGraphsInWebReportToolStripMenuItem})
        Me.ReportToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ReportToolStripMenuItem.MergeIndex = 1
        Me.ReportToolStripMenuItem.Name = "ReportToolStripMenuItem"
        Me.ReportToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.ReportToolStripMenuItem.Text = "Report"
        '
        'GenerateToolStripMenuItem
        '
        Me.GenerateToolStripMenuItem.Image = CType(resources.GetObject("GenerateToolStripMenuItem.Image"), System.Drawing.Image)
        Me.GenerateToolStripMenuItem.Name = "GenerateToolStripMenuItem"
        Me.GenerateToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.GenerateToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.GenerateToolStripMenuItem.Text = "Generate"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(261, 6)
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.Image = CType(resources.GetObject("ExportToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.ExportToolStripMenuItem.Text = "Export to Browser"
        '
        'ExportToCSVToolStripMenuItem
        '
        Me.ExportToCSVToolStripMenuItem.Image = CType(resources.GetObject("ExportToCSVToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportToCSVToolStripMenuItem.Name = "ExportToCSVToolStripMenuItem"
        Me.ExportToCSVToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.ExportToCSVToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.ExportToCSVToolStripMenuItem.Text = "Export to CSV"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(261, 6)
        '
        'ShowGroupsToolStripMenuItem
        '
        Me.ShowGroupsToolStripMenuItem.Name = "ShowGroupsToolStripMenuItem"
        Me.ShowGroupsToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.ShowGroupsToolStripMenuItem.Text = "Show by Pass/Fail Status"
        '
        'IncludeDetailGraphsInWebReportToolStripMenuItem
        '
        Me.IncludeDetailGraphsInWebReportToolStripMenuItem.Name = "IncludeDetailGraphsInWebReportToolStripMenuItem"
        Me.IncludeDetailGraphsInWebReportToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.IncludeDetailGraphsInWebReportToolStripMenuItem.Text = "Include Detail Graphs in Web Report"
        '
        'pnlResultsList
        '
        Me.pnlResultsList.Controls.Add(Me.blvReport)
        Me.pnlResultsList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlResultsList.Location = New System.Drawing.Point(315, 2)
        Me.pnlResultsList.Name = "pnlResultsList"
        Me.pnlResultsList.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlResultsList.Size = New System.Drawing.Size(983, 626)
        Me.pnlResultsList.TabIndex = 1
        '
        'frmOccupancy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1300, 652)
        Me.Controls.Add(Me.pnlResultsList)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(740, 540)
        Me.Name = "frmOccupancy"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Text = "Vision - Occupancy Report Generator"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.pnlSettings.ResumeLayout(False)
        Me.pnlSettings.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.pnlFiles.ResumeLayout(False)
        CType(Me.pctrDistribution, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlChartCtrl.ResumeLayout(False)
        Me.pnlChartCtrl.PerformLayout()
        CType(Me.blvReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.pnlResultsList.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblRootFolder As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnlSettings As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtChannelWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtUsageThreshold As System.Windows.Forms.TextBox
    Friend WithEvents colFolder As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboChannel As System.Windows.Forms.ComboBox
    Friend WithEvents ComboFilename As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtStopFreq As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtStartFreq As System.Windows.Forms.TextBox
    Friend WithEvents blvReport As ComponentOwl.BetterListView.BetterListView
    Friend WithEvents colFrequency As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents colMinPower As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents colMeanPower As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents colMaxPower As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents colPowerBar As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents colCount As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents lblFilename As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents colID As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents pctrDistribution As System.Windows.Forms.PictureBox
    Friend WithEvents colSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents radioTimeOfDayGraph As System.Windows.Forms.RadioButton
    Friend WithEvents radioPower As System.Windows.Forms.RadioButton
    Friend WithEvents bttnCopy2Clipboard As System.Windows.Forms.Button
    Friend WithEvents pnlChartCtrl As System.Windows.Forms.Panel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFolderLocationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportFrequencyOwnersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFrequencyOwnersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GenerateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents colOwner As ComponentOwl.BetterListView.BetterListViewColumnHeader
    Friend WithEvents ExportToCSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecentDatabaseLocationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblCursorLocation As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents groupPass As ComponentOwl.BetterListView.BetterListViewGroup
    Friend WithEvents groupMarginal As ComponentOwl.BetterListView.BetterListViewGroup
    Friend WithEvents groupFail As ComponentOwl.BetterListView.BetterListViewGroup
    Friend WithEvents ShowGroupsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents radioIQ As System.Windows.Forms.RadioButton
    Friend WithEvents bttnSave As System.Windows.Forms.Button
    Friend WithEvents bttnPlayFM As System.Windows.Forms.Button
    Friend WithEvents bttnPlayAM As System.Windows.Forms.Button
    Friend WithEvents bttnCapture As System.Windows.Forms.Button
    Friend WithEvents radioMean As System.Windows.Forms.RadioButton
    Friend WithEvents radioMin As System.Windows.Forms.RadioButton
    Friend WithEvents radioMax As System.Windows.Forms.RadioButton
    Friend WithEvents IncludeDetailGraphsInWebReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlFiles As System.Windows.Forms.Panel
    Friend WithEvents pnlResultsList As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
