<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCPMMaskEdit
    Inherits System.Windows.Forms.Form

    'System.Windows.Forms.Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCPMMaskEdit))
        Me.lvSegments = New Vision.ListViewEX()
        Me.colIndex = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colStartFreq = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colStopFreq = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colLevel = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtOverlay = New System.Windows.Forms.TextBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.bttnClear = New System.Windows.Forms.Button()
        Me.bttnCopy = New System.Windows.Forms.Button()
        Me.bttnPaste = New System.Windows.Forms.Button()
        Me.bttnApply = New System.Windows.Forms.Button()
        Me.bttnCancel = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.pnlButtons.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlTitleBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvSegments
        '
        Me.lvSegments.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colIndex, Me.colStartFreq, Me.colStopFreq, Me.colLevel})
        Me.lvSegments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvSegments.FullRowSelect = True
        Me.lvSegments.GridLines = True
        Me.lvSegments.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvSegments.HideSelection = False
        Me.lvSegments.Location = New System.Drawing.Point(2, 2)
        Me.lvSegments.Name = "lvSegments"
        Me.lvSegments.Size = New System.Drawing.Size(313, 193)
        Me.lvSegments.TabIndex = 0
        Me.lvSegments.UseCompatibleStateImageBehavior = False
        Me.lvSegments.View = System.Windows.Forms.View.Details
        '
        'colIndex
        '
        Me.colIndex.Text = "#"
        Me.colIndex.Width = 24
        '
        'colStartFreq
        '
        Me.colStartFreq.Text = "Start Freq. (MHz)"
        Me.colStartFreq.Width = 96
        '
        'colStopFreq
        '
        Me.colStopFreq.Text = "Stop Freq. (MHz)"
        Me.colStopFreq.Width = 96
        '
        'colLevel
        '
        Me.colLevel.Text = "Level (dBm)"
        Me.colLevel.Width = 80
        '
        'txtOverlay
        '
        Me.txtOverlay.AcceptsReturn = True
        Me.txtOverlay.AcceptsTab = True
        Me.txtOverlay.Location = New System.Drawing.Point(125, 80)
        Me.txtOverlay.Multiline = True
        Me.txtOverlay.Name = "txtOverlay"
        Me.txtOverlay.Size = New System.Drawing.Size(100, 20)
        Me.txtOverlay.TabIndex = 3
        Me.txtOverlay.Visible = False
        '
        'ListView1
        '
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.GridLines = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(368, 180)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.SystemColors.Control
        Me.pnlButtons.Controls.Add(Me.bttnClear)
        Me.pnlButtons.Controls.Add(Me.bttnCopy)
        Me.pnlButtons.Controls.Add(Me.bttnPaste)
        Me.pnlButtons.Controls.Add(Me.bttnApply)
        Me.pnlButtons.Controls.Add(Me.bttnCancel)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(2, 195)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(313, 41)
        Me.pnlButtons.TabIndex = 5
        '
        'bttnClear
        '
        Me.bttnClear.Image = CType(resources.GetObject("bttnClear.Image"), System.Drawing.Image)
        Me.bttnClear.Location = New System.Drawing.Point(64, 6)
        Me.bttnClear.Name = "bttnClear"
        Me.bttnClear.Size = New System.Drawing.Size(29, 29)
        Me.bttnClear.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.bttnClear, "Clear the mask definition")
        Me.bttnClear.UseVisualStyleBackColor = True
        '
        'bttnCopy
        '
        Me.bttnCopy.Image = CType(resources.GetObject("bttnCopy.Image"), System.Drawing.Image)
        Me.bttnCopy.Location = New System.Drawing.Point(6, 6)
        Me.bttnCopy.Name = "bttnCopy"
        Me.bttnCopy.Size = New System.Drawing.Size(29, 29)
        Me.bttnCopy.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.bttnCopy, "Copy mask definition to Clipboard")
        Me.bttnCopy.UseVisualStyleBackColor = True
        '
        'bttnPaste
        '
        Me.bttnPaste.Image = CType(resources.GetObject("bttnPaste.Image"), System.Drawing.Image)
        Me.bttnPaste.Location = New System.Drawing.Point(35, 6)
        Me.bttnPaste.Name = "bttnPaste"
        Me.bttnPaste.Size = New System.Drawing.Size(29, 29)
        Me.bttnPaste.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.bttnPaste, "Paste mask definition from clipboard")
        Me.bttnPaste.UseVisualStyleBackColor = True
        '
        'bttnApply
        '
        Me.bttnApply.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bttnApply.Location = New System.Drawing.Point(144, 6)
        Me.bttnApply.Name = "bttnApply"
        Me.bttnApply.Size = New System.Drawing.Size(81, 29)
        Me.bttnApply.TabIndex = 6
        Me.bttnApply.Text = "Apply"
        Me.ToolTip1.SetToolTip(Me.bttnApply, "Save and close the mask editor")
        Me.bttnApply.UseVisualStyleBackColor = True
        '
        'bttnCancel
        '
        Me.bttnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bttnCancel.Location = New System.Drawing.Point(225, 6)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(81, 29)
        Me.bttnCancel.TabIndex = 7
        Me.bttnCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.bttnCancel, "Cancel and close the mask editor")
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtOverlay)
        Me.Panel1.Controls.Add(Me.lvSegments)
        Me.Panel1.Controls.Add(Me.pnlButtons)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(317, 238)
        Me.Panel1.TabIndex = 6
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.pnlTitleBar.Controls.Add(Me.bttnCloseApplication)
        Me.pnlTitleBar.Controls.Add(Me.lblTitleBar)
        Me.pnlTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleBar.Location = New System.Drawing.Point(2, 2)
        Me.pnlTitleBar.Name = "pnlTitleBar"
        Me.pnlTitleBar.Size = New System.Drawing.Size(317, 22)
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
        Me.bttnCloseApplication.Location = New System.Drawing.Point(289, -3)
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
        Me.lblTitleBar.Size = New System.Drawing.Size(213, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "MX280001A - Vision Software Suite"
        '
        'frmCPMMaskEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(321, 264)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmCPMMaskEdit"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Sweep Monitor Mask Editor"
        Me.pnlButtons.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvSegments As Vision.ListViewEX
    Friend WithEvents colStartFreq As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStopFreq As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLevel As System.Windows.Forms.ColumnHeader
    Friend WithEvents colIndex As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtOverlay As System.Windows.Forms.TextBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents bttnApply As System.Windows.Forms.Button
    Friend WithEvents bttnCancel As System.Windows.Forms.Button
    Friend WithEvents bttnCopy As System.Windows.Forms.Button
    Friend WithEvents bttnPaste As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents bttnClear As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
End Class
