<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmLogViewer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogViewer))
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.bttnPause = New System.Windows.Forms.ToolStripButton()
        Me.bttnFind = New System.Windows.Forms.ToolStripButton()
        Me.bttnCopy = New System.Windows.Forms.ToolStripDropDownButton()
        Me.CopySelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyCurrentLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyCurrentWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyBlock400LinesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyEntireLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.bttnSaveLog = New System.Windows.Forms.ToolStripButton()
        Me.bttnClearLog = New System.Windows.Forms.ToolStripButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnProgramHelp = New System.Windows.Forms.Button()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStrip1.SuspendLayout()
        Me.pnlTitleBar.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtLog
        '
        Me.txtLog.BackColor = System.Drawing.Color.White
        Me.txtLog.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLog.Location = New System.Drawing.Point(5, 30)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ReadOnly = True
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(730, 309)
        Me.txtLog.TabIndex = 0
        Me.txtLog.WordWrap = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bttnPause, Me.bttnFind, Me.bttnCopy, Me.bttnSaveLog, Me.bttnClearLog})
        Me.ToolStrip1.Location = New System.Drawing.Point(5, 5)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(730, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'bttnPause
        '
        Me.bttnPause.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bttnPause.Image = CType(resources.GetObject("bttnPause.Image"), System.Drawing.Image)
        Me.bttnPause.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnPause.Name = "bttnPause"
        Me.bttnPause.Size = New System.Drawing.Size(23, 22)
        Me.bttnPause.Text = "Pause automatic updates"
        '
        'bttnFind
        '
        Me.bttnFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bttnFind.Image = CType(resources.GetObject("bttnFind.Image"), System.Drawing.Image)
        Me.bttnFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnFind.Name = "bttnFind"
        Me.bttnFind.Size = New System.Drawing.Size(23, 22)
        Me.bttnFind.Text = "Search"
        '
        'bttnCopy
        '
        Me.bttnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bttnCopy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopySelectionToolStripMenuItem, Me.ToolStripSeparator1, Me.CopyCurrentLineToolStripMenuItem, Me.CopyCurrentWindowToolStripMenuItem, Me.CopyBlock400LinesToolStripMenuItem, Me.CopyEntireLogToolStripMenuItem})
        Me.bttnCopy.Image = CType(resources.GetObject("bttnCopy.Image"), System.Drawing.Image)
        Me.bttnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnCopy.Name = "bttnCopy"
        Me.bttnCopy.Size = New System.Drawing.Size(29, 22)
        Me.bttnCopy.Text = "Copy options"
        '
        'CopySelectionToolStripMenuItem
        '
        Me.CopySelectionToolStripMenuItem.Name = "CopySelectionToolStripMenuItem"
        Me.CopySelectionToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.CopySelectionToolStripMenuItem.Text = "Copy Selection"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(187, 6)
        '
        'CopyCurrentLineToolStripMenuItem
        '
        Me.CopyCurrentLineToolStripMenuItem.Name = "CopyCurrentLineToolStripMenuItem"
        Me.CopyCurrentLineToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.CopyCurrentLineToolStripMenuItem.Text = "Copy current line"
        '
        'CopyCurrentWindowToolStripMenuItem
        '
        Me.CopyCurrentWindowToolStripMenuItem.Name = "CopyCurrentWindowToolStripMenuItem"
        Me.CopyCurrentWindowToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.CopyCurrentWindowToolStripMenuItem.Text = "Copy current window"
        '
        'CopyBlock400LinesToolStripMenuItem
        '
        Me.CopyBlock400LinesToolStripMenuItem.Name = "CopyBlock400LinesToolStripMenuItem"
        Me.CopyBlock400LinesToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.CopyBlock400LinesToolStripMenuItem.Text = "Copy block (400 lines)"
        '
        'CopyEntireLogToolStripMenuItem
        '
        Me.CopyEntireLogToolStripMenuItem.Name = "CopyEntireLogToolStripMenuItem"
        Me.CopyEntireLogToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.CopyEntireLogToolStripMenuItem.Text = "Copy entire log"
        '
        'bttnSaveLog
        '
        Me.bttnSaveLog.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bttnSaveLog.Image = CType(resources.GetObject("bttnSaveLog.Image"), System.Drawing.Image)
        Me.bttnSaveLog.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnSaveLog.Name = "bttnSaveLog"
        Me.bttnSaveLog.Size = New System.Drawing.Size(23, 22)
        Me.bttnSaveLog.Text = "Save Log"
        '
        'bttnClearLog
        '
        Me.bttnClearLog.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bttnClearLog.Image = CType(resources.GetObject("bttnClearLog.Image"), System.Drawing.Image)
        Me.bttnClearLog.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnClearLog.Name = "bttnClearLog"
        Me.bttnClearLog.Size = New System.Drawing.Size(23, 22)
        Me.bttnClearLog.Text = "Clear Log"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "PlayHS.png")
        Me.ImageList1.Images.SetKeyName(1, "PauseHS.png")
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.pnlTitleBar.Controls.Add(Me.bttnProgramHelp)
        Me.pnlTitleBar.Controls.Add(Me.bttnCloseApplication)
        Me.pnlTitleBar.Controls.Add(Me.lblTitleBar)
        Me.pnlTitleBar.Controls.Add(Me.PictureBox1)
        Me.pnlTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleBar.Location = New System.Drawing.Point(2, 2)
        Me.pnlTitleBar.Name = "pnlTitleBar"
        Me.pnlTitleBar.Size = New System.Drawing.Size(742, 22)
        Me.pnlTitleBar.TabIndex = 60
        '
        'bttnProgramHelp
        '
        Me.bttnProgramHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnProgramHelp.FlatAppearance.BorderSize = 0
        Me.bttnProgramHelp.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnProgramHelp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnProgramHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnProgramHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnProgramHelp.ForeColor = System.Drawing.Color.White
        Me.bttnProgramHelp.Location = New System.Drawing.Point(692, -2)
        Me.bttnProgramHelp.Name = "bttnProgramHelp"
        Me.bttnProgramHelp.Size = New System.Drawing.Size(25, 24)
        Me.bttnProgramHelp.TabIndex = 5
        Me.bttnProgramHelp.Text = "?"
        Me.bttnProgramHelp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnProgramHelp.UseVisualStyleBackColor = True
        '
        'bttnCloseApplication
        '
        Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
        Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"), System.Drawing.Image)
        Me.bttnCloseApplication.Location = New System.Drawing.Point(714, -3)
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
        Me.lblTitleBar.Location = New System.Drawing.Point(28, 3)
        Me.lblTitleBar.Name = "lblTitleBar"
        Me.lblTitleBar.Size = New System.Drawing.Size(222, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "MX280001A - Acquisition Log Viewer"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = My.Resources.Resources.VisionAcquireIcon
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.txtLog)
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(742, 346)
        Me.Panel1.TabIndex = 61
        '
        'frmLogViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(746, 372)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(746, 372)
        Me.Name = "frmLogViewer"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Text = "Vision Log Viewer"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents txtLog As TextBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents bttnPause As ToolStripButton
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents bttnFind As ToolStripButton
    Friend WithEvents bttnCopy As ToolStripDropDownButton
    Friend WithEvents CopyCurrentLineToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyCurrentWindowToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyBlock400LinesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyEntireLogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopySelectionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents pnlTitleBar As Panel
    Friend WithEvents bttnProgramHelp As Button
    Friend WithEvents bttnCloseApplication As Button
    Friend WithEvents lblTitleBar As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents bttnSaveLog As ToolStripButton
    Friend WithEvents bttnClearLog As ToolStripButton
End Class
