<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl1
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControl1))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtCenterFreq = New System.Windows.Forms.TextBox()
        Me.lblFreqUnits = New System.Windows.Forms.Label()
        Me.bttnFreqUnits = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblFreqUnits)
        Me.Panel1.Controls.Add(Me.txtCenterFreq)
        Me.Panel1.Controls.Add(Me.bttnFreqUnits)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(136, 22)
        Me.Panel1.TabIndex = 9
        '
        'txtCenterFreq
        '
        Me.txtCenterFreq.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCenterFreq.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCenterFreq.Location = New System.Drawing.Point(1, 3)
        Me.txtCenterFreq.Name = "txtCenterFreq"
        Me.txtCenterFreq.Size = New System.Drawing.Size(89, 13)
        Me.txtCenterFreq.TabIndex = 0
        Me.txtCenterFreq.Text = "123.456"
        Me.txtCenterFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblFreqUnits
        '
        Me.lblFreqUnits.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFreqUnits.AutoSize = True
        Me.lblFreqUnits.Location = New System.Drawing.Point(93, 3)
        Me.lblFreqUnits.Name = "lblFreqUnits"
        Me.lblFreqUnits.Size = New System.Drawing.Size(29, 13)
        Me.lblFreqUnits.TabIndex = 1
        Me.lblFreqUnits.Text = "MHz"
        Me.lblFreqUnits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bttnFreqUnits
        '
        Me.bttnFreqUnits.Dock = System.Windows.Forms.DockStyle.Right
        Me.bttnFreqUnits.FlatAppearance.BorderSize = 0
        Me.bttnFreqUnits.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.bttnFreqUnits.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.bttnFreqUnits.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnFreqUnits.Image = CType(resources.GetObject("bttnFreqUnits.Image"), System.Drawing.Image)
        Me.bttnFreqUnits.Location = New System.Drawing.Point(119, 0)
        Me.bttnFreqUnits.Name = "bttnFreqUnits"
        Me.bttnFreqUnits.Size = New System.Drawing.Size(15, 20)
        Me.bttnFreqUnits.TabIndex = 2
        Me.bttnFreqUnits.UseVisualStyleBackColor = True
        '
        'UserControl1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Name = "UserControl1"
        Me.Size = New System.Drawing.Size(136, 22)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblFreqUnits As System.Windows.Forms.Label
    Friend WithEvents txtCenterFreq As System.Windows.Forms.TextBox
    Friend WithEvents bttnFreqUnits As System.Windows.Forms.Button

End Class
