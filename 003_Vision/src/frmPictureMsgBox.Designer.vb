<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPictureMsgBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPictureMsgBox))
        Me.bttnOk = New System.Windows.Forms.Button()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.pctrImage = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlTitleBar.SuspendLayout()
        CType(Me.pctrImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'bttnOk
        '
        Me.bttnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bttnOk.Location = New System.Drawing.Point(8, 10)
        Me.bttnOk.Name = "bttnOk"
        Me.bttnOk.Size = New System.Drawing.Size(75, 31)
        Me.bttnOk.TabIndex = 0
        Me.bttnOk.Text = "Ok"
        Me.bttnOk.UseVisualStyleBackColor = True
        '
        'lblCaption
        '
        Me.lblCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCaption.Location = New System.Drawing.Point(2, 256)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Padding = New System.Windows.Forms.Padding(8)
        Me.lblCaption.Size = New System.Drawing.Size(352, 49)
        Me.lblCaption.TabIndex = 1
        Me.lblCaption.Text = "Label1"
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.pnlTitleBar.Controls.Add(Me.bttnCloseApplication)
        Me.pnlTitleBar.Controls.Add(Me.lblTitleBar)
        Me.pnlTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleBar.Location = New System.Drawing.Point(2, 2)
        Me.pnlTitleBar.Name = "pnlTitleBar"
        Me.pnlTitleBar.Size = New System.Drawing.Size(443, 22)
        Me.pnlTitleBar.TabIndex = 14
        '
        'bttnCloseApplication
        '
        Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
        Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"), System.Drawing.Image)
        Me.bttnCloseApplication.Location = New System.Drawing.Point(415, -3)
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
        Me.lblTitleBar.Size = New System.Drawing.Size(171, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "MX280001A - Message Box"
        '
        'pctrImage
        '
        Me.pctrImage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pctrImage.Dock = System.Windows.Forms.DockStyle.Top
        Me.pctrImage.Location = New System.Drawing.Point(2, 24)
        Me.pctrImage.Name = "pctrImage"
        Me.pctrImage.Size = New System.Drawing.Size(443, 232)
        Me.pctrImage.TabIndex = 2
        Me.pctrImage.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.bttnOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(354, 256)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(91, 49)
        Me.Panel1.TabIndex = 15
        '
        'frmPictureMsgBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(447, 307)
        Me.Controls.Add(Me.lblCaption)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pctrImage)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmPictureMsgBox"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Vision Instruction"
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        CType(Me.pctrImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bttnOk As System.Windows.Forms.Button
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents pctrImage As System.Windows.Forms.PictureBox
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
