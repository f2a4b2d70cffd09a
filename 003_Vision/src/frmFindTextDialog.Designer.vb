<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFindTextDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFindTextDialog))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSearchText = New System.Windows.Forms.TextBox()
        Me.bttnFindNext = New System.Windows.Forms.Button()
        Me.bttnFindPrevious = New System.Windows.Forms.Button()
        Me.chkMatchCase = New System.Windows.Forms.CheckBox()
        Me.chkMatchWholeWord = New System.Windows.Forms.CheckBox()
        Me.bttnReplaceNext = New System.Windows.Forms.Button()
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnProgramHelp = New System.Windows.Forms.Button()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtReplaceText = New System.Windows.Forms.TextBox()
        Me.bttnCancel = New System.Windows.Forms.Button()
        Me.bttnReplaceAll = New System.Windows.Forms.Button()
        Me.pnlTitleBar.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Search Text:"
        '
        'txtSearchText
        '
        Me.txtSearchText.Location = New System.Drawing.Point(93, 7)
        Me.txtSearchText.Name = "txtSearchText"
        Me.txtSearchText.Size = New System.Drawing.Size(311, 20)
        Me.txtSearchText.TabIndex = 1
        '
        'bttnFindNext
        '
        Me.bttnFindNext.Location = New System.Drawing.Point(149, 56)
        Me.bttnFindNext.Name = "bttnFindNext"
        Me.bttnFindNext.Size = New System.Drawing.Size(89, 27)
        Me.bttnFindNext.TabIndex = 6
        Me.bttnFindNext.Text = "Find Next"
        Me.bttnFindNext.UseVisualStyleBackColor = True
        '
        'bttnFindPrevious
        '
        Me.bttnFindPrevious.Location = New System.Drawing.Point(149, 83)
        Me.bttnFindPrevious.Name = "bttnFindPrevious"
        Me.bttnFindPrevious.Size = New System.Drawing.Size(89, 27)
        Me.bttnFindPrevious.TabIndex = 7
        Me.bttnFindPrevious.Text = "Find Previous"
        Me.bttnFindPrevious.UseVisualStyleBackColor = True
        '
        'chkMatchCase
        '
        Me.chkMatchCase.AutoSize = True
        Me.chkMatchCase.Location = New System.Drawing.Point(21, 62)
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.chkMatchCase.Size = New System.Drawing.Size(83, 17)
        Me.chkMatchCase.TabIndex = 4
        Me.chkMatchCase.Text = "Match Case"
        Me.chkMatchCase.UseVisualStyleBackColor = True
        '
        'chkMatchWholeWord
        '
        Me.chkMatchWholeWord.AutoSize = True
        Me.chkMatchWholeWord.Location = New System.Drawing.Point(21, 89)
        Me.chkMatchWholeWord.Name = "chkMatchWholeWord"
        Me.chkMatchWholeWord.Size = New System.Drawing.Size(119, 17)
        Me.chkMatchWholeWord.TabIndex = 5
        Me.chkMatchWholeWord.Text = "Match Whole Word"
        Me.chkMatchWholeWord.UseVisualStyleBackColor = True
        '
        'bttnReplaceNext
        '
        Me.bttnReplaceNext.Location = New System.Drawing.Point(238, 56)
        Me.bttnReplaceNext.Name = "bttnReplaceNext"
        Me.bttnReplaceNext.Size = New System.Drawing.Size(89, 27)
        Me.bttnReplaceNext.TabIndex = 8
        Me.bttnReplaceNext.Text = "Replace Next"
        Me.bttnReplaceNext.UseVisualStyleBackColor = True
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
        Me.pnlTitleBar.Size = New System.Drawing.Size(417, 22)
        Me.pnlTitleBar.TabIndex = 1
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
        Me.bttnProgramHelp.Location = New System.Drawing.Point(367, -2)
        Me.bttnProgramHelp.Name = "bttnProgramHelp"
        Me.bttnProgramHelp.Size = New System.Drawing.Size(25, 24)
        Me.bttnProgramHelp.TabIndex = 1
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
        Me.bttnCloseApplication.Location = New System.Drawing.Point(389, -3)
        Me.bttnCloseApplication.Name = "bttnCloseApplication"
        Me.bttnCloseApplication.Size = New System.Drawing.Size(27, 24)
        Me.bttnCloseApplication.TabIndex = 2
        Me.bttnCloseApplication.UseVisualStyleBackColor = True
        '
        'lblTitleBar
        '
        Me.lblTitleBar.AutoSize = True
        Me.lblTitleBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleBar.ForeColor = System.Drawing.Color.White
        Me.lblTitleBar.Location = New System.Drawing.Point(28, 3)
        Me.lblTitleBar.Name = "lblTitleBar"
        Me.lblTitleBar.Size = New System.Drawing.Size(181, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "MX280001A - Find && Replace"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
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
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txtReplaceText)
        Me.Panel1.Controls.Add(Me.bttnCancel)
        Me.Panel1.Controls.Add(Me.bttnReplaceAll)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtSearchText)
        Me.Panel1.Controls.Add(Me.bttnReplaceNext)
        Me.Panel1.Controls.Add(Me.chkMatchWholeWord)
        Me.Panel1.Controls.Add(Me.bttnFindNext)
        Me.Panel1.Controls.Add(Me.chkMatchCase)
        Me.Panel1.Controls.Add(Me.bttnFindPrevious)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(4)
        Me.Panel1.Size = New System.Drawing.Size(417, 120)
        Me.Panel1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Replace Text:"
        '
        'txtReplaceText
        '
        Me.txtReplaceText.Location = New System.Drawing.Point(93, 30)
        Me.txtReplaceText.Name = "txtReplaceText"
        Me.txtReplaceText.Size = New System.Drawing.Size(311, 20)
        Me.txtReplaceText.TabIndex = 3
        '
        'bttnCancel
        '
        Me.bttnCancel.Location = New System.Drawing.Point(327, 83)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(71, 27)
        Me.bttnCancel.TabIndex = 10
        Me.bttnCancel.Text = "Close"
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'bttnReplaceAll
        '
        Me.bttnReplaceAll.Location = New System.Drawing.Point(238, 83)
        Me.bttnReplaceAll.Name = "bttnReplaceAll"
        Me.bttnReplaceAll.Size = New System.Drawing.Size(89, 27)
        Me.bttnReplaceAll.TabIndex = 9
        Me.bttnReplaceAll.Text = "Replace All"
        Me.bttnReplaceAll.UseVisualStyleBackColor = True
        '
        'frmFindTextDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(421, 146)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFindTextDialog"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Find & Replace"
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSearchText As System.Windows.Forms.TextBox
    Friend WithEvents bttnFindNext As System.Windows.Forms.Button
    Friend WithEvents bttnFindPrevious As System.Windows.Forms.Button
    Friend WithEvents chkMatchCase As System.Windows.Forms.CheckBox
    Friend WithEvents chkMatchWholeWord As System.Windows.Forms.CheckBox
    Friend WithEvents bttnReplaceNext As System.Windows.Forms.Button
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnProgramHelp As System.Windows.Forms.Button
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents bttnReplaceAll As System.Windows.Forms.Button
    Friend WithEvents bttnCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtReplaceText As System.Windows.Forms.TextBox

End Class
