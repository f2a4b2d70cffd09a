<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPasteDetails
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPasteDetails))
        Me.chkPasteSweepParams = New System.Windows.Forms.CheckBox()
        Me.chkPasteTraceMode = New System.Windows.Forms.CheckBox()
        Me.chkPasteMask = New System.Windows.Forms.CheckBox()
        Me.chkPasteSectorDirection = New System.Windows.Forms.CheckBox()
        Me.chkPasteChannelDelay = New System.Windows.Forms.CheckBox()
        Me.chkPasteTimeOut = New System.Windows.Forms.CheckBox()
        Me.bttnPasteOK = New System.Windows.Forms.Button()
        Me.bttnPasteCancel = New System.Windows.Forms.Button()
        Me.chkPasteCableLoss = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.pnlTitleBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkPasteSweepParams
        '
        Me.chkPasteSweepParams.AutoSize = True
        Me.chkPasteSweepParams.Checked = True
        Me.chkPasteSweepParams.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPasteSweepParams.Location = New System.Drawing.Point(31, 65)
        Me.chkPasteSweepParams.Name = "chkPasteSweepParams"
        Me.chkPasteSweepParams.Size = New System.Drawing.Size(229, 17)
        Me.chkPasteSweepParams.TabIndex = 0
        Me.chkPasteSweepParams.Text = "Sweep parameters (Frequency, RBW, etc.)"
        Me.chkPasteSweepParams.UseVisualStyleBackColor = True
        '
        'chkPasteTraceMode
        '
        Me.chkPasteTraceMode.AutoSize = True
        Me.chkPasteTraceMode.Checked = True
        Me.chkPasteTraceMode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPasteTraceMode.Location = New System.Drawing.Point(31, 149)
        Me.chkPasteTraceMode.Name = "chkPasteTraceMode"
        Me.chkPasteTraceMode.Size = New System.Drawing.Size(215, 17)
        Me.chkPasteTraceMode.TabIndex = 1
        Me.chkPasteTraceMode.Text = "Trace mode (Averaging, Max Hold, etc.)"
        Me.chkPasteTraceMode.UseVisualStyleBackColor = True
        '
        'chkPasteMask
        '
        Me.chkPasteMask.AutoSize = True
        Me.chkPasteMask.Checked = True
        Me.chkPasteMask.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPasteMask.Location = New System.Drawing.Point(31, 128)
        Me.chkPasteMask.Name = "chkPasteMask"
        Me.chkPasteMask.Size = New System.Drawing.Size(108, 17)
        Me.chkPasteMask.TabIndex = 2
        Me.chkPasteMask.Text = "Mask assignment"
        Me.chkPasteMask.UseVisualStyleBackColor = True
        '
        'chkPasteSectorDirection
        '
        Me.chkPasteSectorDirection.AutoSize = True
        Me.chkPasteSectorDirection.Location = New System.Drawing.Point(31, 107)
        Me.chkPasteSectorDirection.Name = "chkPasteSectorDirection"
        Me.chkPasteSectorDirection.Size = New System.Drawing.Size(242, 17)
        Me.chkPasteSectorDirection.TabIndex = 3
        Me.chkPasteSectorDirection.Text = "Sector direction (Sectored antenna directions)"
        Me.chkPasteSectorDirection.UseVisualStyleBackColor = True
        '
        'chkPasteChannelDelay
        '
        Me.chkPasteChannelDelay.AutoSize = True
        Me.chkPasteChannelDelay.Location = New System.Drawing.Point(31, 191)
        Me.chkPasteChannelDelay.Name = "chkPasteChannelDelay"
        Me.chkPasteChannelDelay.Size = New System.Drawing.Size(185, 17)
        Me.chkPasteChannelDelay.TabIndex = 4
        Me.chkPasteChannelDelay.Text = "Channel Delay (TDOA calibration)"
        Me.chkPasteChannelDelay.UseVisualStyleBackColor = True
        '
        'chkPasteTimeOut
        '
        Me.chkPasteTimeOut.AutoSize = True
        Me.chkPasteTimeOut.Checked = True
        Me.chkPasteTimeOut.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPasteTimeOut.Location = New System.Drawing.Point(31, 86)
        Me.chkPasteTimeOut.Name = "chkPasteTimeOut"
        Me.chkPasteTimeOut.Size = New System.Drawing.Size(209, 17)
        Me.chkPasteTimeOut.TabIndex = 5
        Me.chkPasteTimeOut.Text = "Sweep Timeout (Maximum sweep time)"
        Me.chkPasteTimeOut.UseVisualStyleBackColor = True
        '
        'bttnPasteOK
        '
        Me.bttnPasteOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bttnPasteOK.Location = New System.Drawing.Point(120, 218)
        Me.bttnPasteOK.Name = "bttnPasteOK"
        Me.bttnPasteOK.Size = New System.Drawing.Size(75, 30)
        Me.bttnPasteOK.TabIndex = 6
        Me.bttnPasteOK.Text = "Ok"
        Me.bttnPasteOK.UseVisualStyleBackColor = True
        '
        'bttnPasteCancel
        '
        Me.bttnPasteCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bttnPasteCancel.Location = New System.Drawing.Point(201, 218)
        Me.bttnPasteCancel.Name = "bttnPasteCancel"
        Me.bttnPasteCancel.Size = New System.Drawing.Size(75, 30)
        Me.bttnPasteCancel.TabIndex = 7
        Me.bttnPasteCancel.Text = "Cancel"
        Me.bttnPasteCancel.UseVisualStyleBackColor = True
        '
        'chkPasteCableLoss
        '
        Me.chkPasteCableLoss.AutoSize = True
        Me.chkPasteCableLoss.Location = New System.Drawing.Point(31, 170)
        Me.chkPasteCableLoss.Name = "chkPasteCableLoss"
        Me.chkPasteCableLoss.Size = New System.Drawing.Size(78, 17)
        Me.chkPasteCableLoss.TabIndex = 8
        Me.chkPasteCableLoss.Text = "Cable Loss"
        Me.chkPasteCableLoss.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label37.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(11, 13)
        Me.Label37.Name = "Label37"
        Me.Label37.Padding = New System.Windows.Forms.Padding(4)
        Me.Label37.Size = New System.Drawing.Size(271, 40)
        Me.Label37.TabIndex = 46
        Me.Label37.Text = "Select the elements below that you want to paste into other channels."
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.Label37)
        Me.Panel1.Controls.Add(Me.chkPasteSweepParams)
        Me.Panel1.Controls.Add(Me.chkPasteCableLoss)
        Me.Panel1.Controls.Add(Me.chkPasteTraceMode)
        Me.Panel1.Controls.Add(Me.bttnPasteCancel)
        Me.Panel1.Controls.Add(Me.chkPasteMask)
        Me.Panel1.Controls.Add(Me.bttnPasteOK)
        Me.Panel1.Controls.Add(Me.chkPasteSectorDirection)
        Me.Panel1.Controls.Add(Me.chkPasteTimeOut)
        Me.Panel1.Controls.Add(Me.chkPasteChannelDelay)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(292, 256)
        Me.Panel1.TabIndex = 47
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
        Me.pnlTitleBar.Size = New System.Drawing.Size(292, 22)
        Me.pnlTitleBar.TabIndex = 57
        '
        'bttnCloseApplication
        '
        Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
        Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"), System.Drawing.Image)
        Me.bttnCloseApplication.Location = New System.Drawing.Point(264, -3)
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
        Me.lblTitleBar.Size = New System.Drawing.Size(132, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "Paste Detail Options"
        '
        'frmPasteDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(296, 282)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmPasteDetails"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Text = " Paste Detail Options"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkPasteSweepParams As System.Windows.Forms.CheckBox
    Friend WithEvents chkPasteTraceMode As System.Windows.Forms.CheckBox
    Friend WithEvents chkPasteMask As System.Windows.Forms.CheckBox
    Friend WithEvents chkPasteSectorDirection As System.Windows.Forms.CheckBox
    Friend WithEvents chkPasteChannelDelay As System.Windows.Forms.CheckBox
    Friend WithEvents chkPasteTimeOut As System.Windows.Forms.CheckBox
    Friend WithEvents bttnPasteOK As System.Windows.Forms.Button
    Friend WithEvents bttnPasteCancel As System.Windows.Forms.Button
    Friend WithEvents chkPasteCableLoss As System.Windows.Forms.CheckBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
End Class
