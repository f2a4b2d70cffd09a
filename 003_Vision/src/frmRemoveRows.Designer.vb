<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemoveRows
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRemoveRows))
        Me.bttnCancel = New System.Windows.Forms.Button()
        Me.bttnTrim = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlTitleBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'bttnCancel
        '
        Me.bttnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bttnCancel.Location = New System.Drawing.Point(288, 146)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(70, 28)
        Me.bttnCancel.TabIndex = 4
        Me.bttnCancel.Text = "Cancel"
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'bttnTrim
        '
        Me.bttnTrim.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnTrim.Location = New System.Drawing.Point(199, 146)
        Me.bttnTrim.Name = "bttnTrim"
        Me.bttnTrim.Size = New System.Drawing.Size(83, 28)
        Me.bttnTrim.TabIndex = 3
        Me.bttnTrim.Text = "Trim Records"
        Me.bttnTrim.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(71, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(284, 57)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "The database tables contain more measurements than can be displayed. You can remo" & _
    "ve older measurements by selecting a date and pressing the Trim Records button."
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(10, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(55, 57)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(20, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(335, 70)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "The database tables contain more measurements than can be displayed. You can remo" & _
    "ve older measurements by selecting a date and pressing the Trim Records button."
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(20, 146)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(170, 28)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = " "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.bttnTrim)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.bttnCancel)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(373, 184)
        Me.Panel1.TabIndex = 5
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
        Me.pnlTitleBar.Size = New System.Drawing.Size(373, 22)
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
        Me.bttnCloseApplication.Location = New System.Drawing.Point(345, -3)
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
        Me.lblTitleBar.Size = New System.Drawing.Size(189, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "Database tables are too large"
        '
        'frmRemoveRows
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(377, 210)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmRemoveRows"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Database tables are too large"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bttnCancel As System.Windows.Forms.Button
    Friend WithEvents bttnTrim As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
End Class
