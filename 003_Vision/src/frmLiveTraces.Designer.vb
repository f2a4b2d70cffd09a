<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLiveTraces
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLiveTraces))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pnlTrace = New ThePanel()
        Me.lvSignalList = New BufferedListview()
        Me.colFrequency = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colBandwidth = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colOccupancy = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colChannelPower = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colAmplitude = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblBusy = New System.Windows.Forms.Label()
        Me.bttnSave = New System.Windows.Forms.Button()
        Me.lblTraceMarker = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.combodBDown = New System.Windows.Forms.ComboBox()
        Me.bttnReset = New System.Windows.Forms.Button()
        Me.chkContinuous = New System.Windows.Forms.CheckBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.bttnSweep = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.TraceDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaskViolationsOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowKnownTransmittersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayMaxHoldToolStripMenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.DisplayMinHoldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayMaxHoldTraceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayTraceAverageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ResetTraceMathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSweepCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSweepTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblChannelCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.pnlTitleBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(2, 56)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.Black
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlTrace)
        Me.SplitContainer1.Panel1.Padding = New System.Windows.Forms.Padding(2, 6, 8, 2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lvSignalList)
        Me.SplitContainer1.Size = New System.Drawing.Size(976, 518)
        Me.SplitContainer1.SplitterDistance = 313
        Me.SplitContainer1.TabIndex = 2
        '
        'pnlTrace
        '
        Me.pnlTrace.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlTrace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTrace.Location = New System.Drawing.Point(2, 6)
        Me.pnlTrace.Name = "pnlTrace"
        Me.pnlTrace.Size = New System.Drawing.Size(962, 301)
        Me.pnlTrace.TabIndex = 0
        '
        'lvSignalList
        '
        Me.lvSignalList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFrequency, Me.colBandwidth, Me.colOccupancy, Me.colChannelPower, Me.colAmplitude})
        Me.lvSignalList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvSignalList.FullRowSelect = True
        Me.lvSignalList.HideSelection = False
        Me.lvSignalList.Location = New System.Drawing.Point(0, 0)
        Me.lvSignalList.MultiSelect = False
        Me.lvSignalList.Name = "lvSignalList"
        Me.lvSignalList.Size = New System.Drawing.Size(972, 197)
        Me.lvSignalList.TabIndex = 0
        Me.lvSignalList.UseCompatibleStateImageBehavior = False
        Me.lvSignalList.View = System.Windows.Forms.View.Details
        '
        'colFrequency
        '
        Me.colFrequency.Text = "Frequency"
        Me.colFrequency.Width = 100
        '
        'colBandwidth
        '
        Me.colBandwidth.Text = "Bandwidth"
        Me.colBandwidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colBandwidth.Width = 100
        '
        'colOccupancy
        '
        Me.colOccupancy.Text = "Occupancy"
        Me.colOccupancy.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colOccupancy.Width = 100
        '
        'colChannelPower
        '
        Me.colChannelPower.Text = "Ave. Chnl Power"
        Me.colChannelPower.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colChannelPower.Width = 100
        '
        'colAmplitude
        '
        Me.colAmplitude.Text = "Ave. Amplitude"
        Me.colAmplitude.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colAmplitude.Width = 100
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.lblBusy)
        Me.Panel1.Controls.Add(Me.bttnSave)
        Me.Panel1.Controls.Add(Me.lblTraceMarker)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.combodBDown)
        Me.Panel1.Controls.Add(Me.bttnReset)
        Me.Panel1.Controls.Add(Me.chkContinuous)
        Me.Panel1.Controls.Add(Me.bttnSweep)
        Me.Panel1.Controls.Add(Me.MenuStrip1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(2, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(976, 32)
        Me.Panel1.TabIndex = 1
        '
        'lblBusy
        '
        Me.lblBusy.AutoSize = True
        Me.lblBusy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBusy.ForeColor = System.Drawing.Color.Red
        Me.lblBusy.Location = New System.Drawing.Point(738, 8)
        Me.lblBusy.Name = "lblBusy"
        Me.lblBusy.Size = New System.Drawing.Size(40, 13)
        Me.lblBusy.TabIndex = 8
        Me.lblBusy.Text = "BUSY"
        Me.ToolTip1.SetToolTip(Me.lblBusy, "Another usesr (such as Vision acquire) is currently accessing the monitor.")
        Me.lblBusy.Visible = False
        '
        'bttnSave
        '
        Me.bttnSave.Image = CType(resources.GetObject("bttnSave.Image"), System.Drawing.Image)
        Me.bttnSave.Location = New System.Drawing.Point(233, 3)
        Me.bttnSave.Name = "bttnSave"
        Me.bttnSave.Size = New System.Drawing.Size(70, 26)
        Me.bttnSave.TabIndex = 3
        Me.bttnSave.Text = " Save"
        Me.bttnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnSave, "Save results to disk file.")
        Me.bttnSave.UseVisualStyleBackColor = True
        '
        'lblTraceMarker
        '
        Me.lblTraceMarker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTraceMarker.BackColor = System.Drawing.Color.Black
        Me.lblTraceMarker.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTraceMarker.ForeColor = System.Drawing.Color.White
        Me.lblTraceMarker.Location = New System.Drawing.Point(809, 4)
        Me.lblTraceMarker.Name = "lblTraceMarker"
        Me.lblTraceMarker.Size = New System.Drawing.Size(165, 21)
        Me.lblTraceMarker.TabIndex = 9
        Me.lblTraceMarker.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(320, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Signal Criteria:"
        '
        'combodBDown
        '
        Me.combodBDown.FormattingEnabled = True
        Me.combodBDown.Items.AddRange(New Object() {"3 dB", "6 dB", "9 dB", "12 dB", "15 dB", "20 dB", "30 dB"})
        Me.combodBDown.Location = New System.Drawing.Point(398, 5)
        Me.combodBDown.Name = "combodBDown"
        Me.combodBDown.Size = New System.Drawing.Size(59, 21)
        Me.combodBDown.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.combodBDown, "Set the criteria for determining a peak in the trace data.")
        '
        'bttnReset
        '
        Me.bttnReset.Image = CType(resources.GetObject("bttnReset.Image"), System.Drawing.Image)
        Me.bttnReset.Location = New System.Drawing.Point(164, 3)
        Me.bttnReset.Name = "bttnReset"
        Me.bttnReset.Size = New System.Drawing.Size(70, 26)
        Me.bttnReset.TabIndex = 2
        Me.bttnReset.Text = " Clear"
        Me.bttnReset.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnReset, "Clear all resutls.")
        Me.bttnReset.UseVisualStyleBackColor = True
        '
        'chkContinuous
        '
        Me.chkContinuous.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkContinuous.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkContinuous.ImageKey = "Play"
        Me.chkContinuous.ImageList = Me.ImageList1
        Me.chkContinuous.Location = New System.Drawing.Point(5, 3)
        Me.chkContinuous.Name = "chkContinuous"
        Me.chkContinuous.Size = New System.Drawing.Size(91, 26)
        Me.chkContinuous.TabIndex = 0
        Me.chkContinuous.Text = "Continuous"
        Me.chkContinuous.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.chkContinuous, "Press to collect traces in a continuous manner")
        Me.chkContinuous.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Play")
        Me.ImageList1.Images.SetKeyName(1, "Stop")
        '
        'bttnSweep
        '
        Me.bttnSweep.Image = CType(resources.GetObject("bttnSweep.Image"), System.Drawing.Image)
        Me.bttnSweep.Location = New System.Drawing.Point(95, 3)
        Me.bttnSweep.Name = "bttnSweep"
        Me.bttnSweep.Size = New System.Drawing.Size(70, 26)
        Me.bttnSweep.TabIndex = 1
        Me.bttnSweep.Text = " Sweep"
        Me.bttnSweep.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.bttnSweep, "single sweep. Collect a single trace.")
        Me.bttnSweep.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TraceDisplayToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(482, 3)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(140, 24)
        Me.MenuStrip1.TabIndex = 10
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'TraceDisplayToolStripMenuItem
        '
        Me.TraceDisplayToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MaskViolationsOnlyToolStripMenuItem, Me.ShowKnownTransmittersToolStripMenuItem, Me.DisplayMaxHoldToolStripMenuItem, Me.DisplayMinHoldToolStripMenuItem, Me.DisplayMaxHoldTraceToolStripMenuItem, Me.DisplayTraceAverageToolStripMenuItem, Me.ToolStripSeparator1, Me.ResetTraceMathToolStripMenuItem})
        Me.TraceDisplayToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TraceDisplayToolStripMenuItem.Name = "TraceDisplayToolStripMenuItem"
        Me.TraceDisplayToolStripMenuItem.Size = New System.Drawing.Size(132, 20)
        Me.TraceDisplayToolStripMenuItem.Text = "Trace Display Options"
        '
        'MaskViolationsOnlyToolStripMenuItem
        '
        Me.MaskViolationsOnlyToolStripMenuItem.Name = "MaskViolationsOnlyToolStripMenuItem"
        Me.MaskViolationsOnlyToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.MaskViolationsOnlyToolStripMenuItem.Text = "Mask Violations Only"
        '
        'ShowKnownTransmittersToolStripMenuItem
        '
        Me.ShowKnownTransmittersToolStripMenuItem.Name = "ShowKnownTransmittersToolStripMenuItem"
        Me.ShowKnownTransmittersToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.ShowKnownTransmittersToolStripMenuItem.Text = "Show Known Transmitters"
        '
        'DisplayMaxHoldToolStripMenuItem
        '
        Me.DisplayMaxHoldToolStripMenuItem.Name = "DisplayMaxHoldToolStripMenuItem"
        Me.DisplayMaxHoldToolStripMenuItem.Size = New System.Drawing.Size(207, 6)
        '
        'DisplayMinHoldToolStripMenuItem
        '
        Me.DisplayMinHoldToolStripMenuItem.Name = "DisplayMinHoldToolStripMenuItem"
        Me.DisplayMinHoldToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.DisplayMinHoldToolStripMenuItem.Text = "Display Min Hold Trace"
        '
        'DisplayMaxHoldTraceToolStripMenuItem
        '
        Me.DisplayMaxHoldTraceToolStripMenuItem.Name = "DisplayMaxHoldTraceToolStripMenuItem"
        Me.DisplayMaxHoldTraceToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.DisplayMaxHoldTraceToolStripMenuItem.Text = "Display Max Hold Trace"
        '
        'DisplayTraceAverageToolStripMenuItem
        '
        Me.DisplayTraceAverageToolStripMenuItem.Name = "DisplayTraceAverageToolStripMenuItem"
        Me.DisplayTraceAverageToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.DisplayTraceAverageToolStripMenuItem.Text = "Display Trace Average"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(207, 6)
        '
        'ResetTraceMathToolStripMenuItem
        '
        Me.ResetTraceMathToolStripMenuItem.Name = "ResetTraceMathToolStripMenuItem"
        Me.ResetTraceMathToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.ResetTraceMathToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.ResetTraceMathToolStripMenuItem.Text = "Reset Trace Math"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.lblSweepCount, Me.lblSweepTime, Me.lblChannelCount})
        Me.StatusStrip1.Location = New System.Drawing.Point(2, 574)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(976, 24)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(685, 19)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSweepCount
        '
        Me.lblSweepCount.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblSweepCount.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblSweepCount.Name = "lblSweepCount"
        Me.lblSweepCount.Size = New System.Drawing.Size(89, 19)
        Me.lblSweepCount.Text = "[Sweep Count]"
        '
        'lblSweepTime
        '
        Me.lblSweepTime.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblSweepTime.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblSweepTime.Name = "lblSweepTime"
        Me.lblSweepTime.Size = New System.Drawing.Size(88, 19)
        Me.lblSweepTime.Text = "[Elapsed Time]"
        '
        'lblChannelCount
        '
        Me.lblChannelCount.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblChannelCount.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblChannelCount.Name = "lblChannelCount"
        Me.lblChannelCount.Size = New System.Drawing.Size(99, 19)
        Me.lblChannelCount.Text = "[Channel Count]"
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.pnlTitleBar.Controls.Add(Me.bttnCloseApplication)
        Me.pnlTitleBar.Controls.Add(Me.lblTitleBar)
        Me.pnlTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleBar.Location = New System.Drawing.Point(2, 2)
        Me.pnlTitleBar.Name = "pnlTitleBar"
        Me.pnlTitleBar.Size = New System.Drawing.Size(976, 22)
        Me.pnlTitleBar.TabIndex = 17
        '
        'bttnCloseApplication
        '
        Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
        Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"), System.Drawing.Image)
        Me.bttnCloseApplication.Location = New System.Drawing.Point(948, -3)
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
        Me.lblTitleBar.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.lblTitleBar.Size = New System.Drawing.Size(158, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "Vision Live Trace Viewer"
        '
        'frmLiveTraces
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(980, 600)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(980, 600)
        Me.Name = "frmLiveTraces"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Vision Live Trace Viewer"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lvSignalList As BufferedListview
    Friend WithEvents colFrequency As ColumnHeader
    Friend WithEvents colBandwidth As ColumnHeader
    Friend WithEvents colChannelPower As ColumnHeader
    Friend WithEvents colAmplitude As ColumnHeader
    Friend WithEvents Panel1 As Panel
    Friend WithEvents bttnReset As Button
    Friend WithEvents chkContinuous As CheckBox
    Friend WithEvents bttnSweep As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents combodBDown As ComboBox
    Friend WithEvents colOccupancy As ColumnHeader
    Friend WithEvents pnlTrace As ThePanel
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents lblSweepCount As ToolStripStatusLabel
    Friend WithEvents lblSweepTime As ToolStripStatusLabel
    Friend WithEvents lblChannelCount As ToolStripStatusLabel
    Friend WithEvents lblTraceMarker As Label
    Friend WithEvents bttnSave As Button
    Friend WithEvents lblBusy As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents TraceDisplayToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MaskViolationsOnlyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ShowKnownTransmittersToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DisplayMaxHoldToolStripMenuItem As ToolStripSeparator
    Friend WithEvents DisplayMinHoldToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DisplayTraceAverageToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DisplayMaxHoldTraceToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ResetTraceMathToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents pnlTitleBar As Panel
    Friend WithEvents bttnCloseApplication As Button
    Friend WithEvents lblTitleBar As Label
End Class
