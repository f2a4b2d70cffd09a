<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmXmitterDetails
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmXmitterDetails))
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblOwner = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblFrequency = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblBandwidth = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblPower = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblDistance = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblIndex = New System.Windows.Forms.Label
        Me.bttnForward = New System.Windows.Forms.Button
        Me.bttnBack = New System.Windows.Forms.Button
        Me.lblLocation = New System.Windows.Forms.LinkLabel
        Me.lblComments = New System.Windows.Forms.TextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.pnlTitleBar = New System.Windows.Forms.Panel
        Me.bttnCloseApplication = New System.Windows.Forms.Button
        Me.lblTitleBar = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlTitleBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Owner:"
        '
        'lblOwner
        '
        Me.lblOwner.AutoSize = True
        Me.lblOwner.Location = New System.Drawing.Point(91, 36)
        Me.lblOwner.Name = "lblOwner"
        Me.lblOwner.Size = New System.Drawing.Size(19, 13)
        Me.lblOwner.TabIndex = 1
        Me.lblOwner.Text = "...."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Frequency:"
        '
        'lblFrequency
        '
        Me.lblFrequency.AutoSize = True
        Me.lblFrequency.Location = New System.Drawing.Point(91, 54)
        Me.lblFrequency.Name = "lblFrequency"
        Me.lblFrequency.Size = New System.Drawing.Size(19, 13)
        Me.lblFrequency.TabIndex = 3
        Me.lblFrequency.Text = "...."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Bandwidth:"
        '
        'lblBandwidth
        '
        Me.lblBandwidth.AutoSize = True
        Me.lblBandwidth.Location = New System.Drawing.Point(91, 72)
        Me.lblBandwidth.Name = "lblBandwidth"
        Me.lblBandwidth.Size = New System.Drawing.Size(19, 13)
        Me.lblBandwidth.TabIndex = 5
        Me.lblBandwidth.Text = "...."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 90)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Power:"
        '
        'lblPower
        '
        Me.lblPower.AutoSize = True
        Me.lblPower.Location = New System.Drawing.Point(91, 90)
        Me.lblPower.Name = "lblPower"
        Me.lblPower.Size = New System.Drawing.Size(19, 13)
        Me.lblPower.TabIndex = 7
        Me.lblPower.Text = "...."
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(16, 108)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Location:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(16, 126)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Distance:"
        '
        'lblDistance
        '
        Me.lblDistance.AutoSize = True
        Me.lblDistance.Location = New System.Drawing.Point(91, 126)
        Me.lblDistance.Name = "lblDistance"
        Me.lblDistance.Size = New System.Drawing.Size(19, 13)
        Me.lblDistance.TabIndex = 11
        Me.lblDistance.Text = "...."
        '
        'lblName
        '
        Me.lblName.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblName.Location = New System.Drawing.Point(30, 2)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(192, 21)
        Me.lblName.TabIndex = 12
        Me.lblName.Text = "[Name]"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.Controls.Add(Me.lblIndex)
        Me.Panel1.Controls.Add(Me.lblName)
        Me.Panel1.Controls.Add(Me.bttnForward)
        Me.Panel1.Controls.Add(Me.bttnBack)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(327, 25)
        Me.Panel1.TabIndex = 13
        '
        'lblIndex
        '
        Me.lblIndex.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblIndex.Location = New System.Drawing.Point(235, 2)
        Me.lblIndex.Name = "lblIndex"
        Me.lblIndex.Size = New System.Drawing.Size(62, 21)
        Me.lblIndex.TabIndex = 16
        Me.lblIndex.Text = " (1 of 1)"
        Me.lblIndex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bttnForward
        '
        Me.bttnForward.Dock = System.Windows.Forms.DockStyle.Right
        Me.bttnForward.Font = New System.Drawing.Font("Wingdings 3", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnForward.Location = New System.Drawing.Point(297, 2)
        Me.bttnForward.Name = "bttnForward"
        Me.bttnForward.Size = New System.Drawing.Size(28, 21)
        Me.bttnForward.TabIndex = 14
        Me.bttnForward.Text = "a"
        Me.bttnForward.UseVisualStyleBackColor = True
        '
        'bttnBack
        '
        Me.bttnBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.bttnBack.Font = New System.Drawing.Font("Wingdings 3", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnBack.Location = New System.Drawing.Point(2, 2)
        Me.bttnBack.Name = "bttnBack"
        Me.bttnBack.Size = New System.Drawing.Size(28, 21)
        Me.bttnBack.TabIndex = 13
        Me.bttnBack.Text = "`"
        Me.bttnBack.UseVisualStyleBackColor = True
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Location = New System.Drawing.Point(91, 108)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(19, 13)
        Me.lblLocation.TabIndex = 16
        Me.lblLocation.TabStop = True
        Me.lblLocation.Text = "...."
        '
        'lblComments
        '
        Me.lblComments.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblComments.Location = New System.Drawing.Point(11, 146)
        Me.lblComments.Margin = New System.Windows.Forms.Padding(26, 14, 3, 3)
        Me.lblComments.Multiline = True
        Me.lblComments.Name = "lblComments"
        Me.lblComments.ReadOnly = True
        Me.lblComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lblComments.Size = New System.Drawing.Size(312, 48)
        Me.lblComments.TabIndex = 17
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.lblComments)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.lblLocation)
        Me.Panel2.Controls.Add(Me.lblOwner)
        Me.Panel2.Controls.Add(Me.lblDistance)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.lblFrequency)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.lblPower)
        Me.Panel2.Controls.Add(Me.lblBandwidth)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(2, 24)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel2.Size = New System.Drawing.Size(331, 204)
        Me.Panel2.TabIndex = 18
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
        Me.pnlTitleBar.Size = New System.Drawing.Size(331, 22)
        Me.pnlTitleBar.TabIndex = 59
        '
        'bttnCloseApplication
        '
        Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
        Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"), System.Drawing.Image)
        Me.bttnCloseApplication.Location = New System.Drawing.Point(303, -3)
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
        Me.lblTitleBar.Size = New System.Drawing.Size(84, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "Vision - Ping"
        '
        'frmXmitterDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(335, 230)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmXmitterDetails"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Known Transmitter Details"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblOwner As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblFrequency As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblBandwidth As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblPower As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblDistance As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents bttnForward As System.Windows.Forms.Button
    Friend WithEvents bttnBack As System.Windows.Forms.Button
    Friend WithEvents lblIndex As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.LinkLabel
    Friend WithEvents lblComments As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
End Class
