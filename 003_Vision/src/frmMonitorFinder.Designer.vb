<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMonitorFinder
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
        Dim ListViewGroup34 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("MS27101A", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup35 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("MS27102A", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup36 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("MS27103A", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup37 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("MS2090A", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup38 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("ListViewGroup", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup39 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("MS27200A", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup40 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("MS27201A", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup41 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("MS27203A", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMonitorFinder))
        Me.lvMonitorsFound = New System.Windows.Forms.ListView()
        Me.colIPAddress = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.coilHostname = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSerialNumber = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colOptions = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.bttnOk = New System.Windows.Forms.Button()
        Me.bttnSearch = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.comboSearchMask = New System.Windows.Forms.ComboBox()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlTitleBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvMonitorsFound
        '
        Me.lvMonitorsFound.CheckBoxes = True
        Me.lvMonitorsFound.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colIPAddress, Me.coilHostname, Me.colSerialNumber, Me.colOptions})
        Me.lvMonitorsFound.Dock = System.Windows.Forms.DockStyle.Fill
        ListViewGroup34.Header = "MS27101A"
        ListViewGroup34.Name = "grpMS27101A"
        ListViewGroup35.Header = "MS27102A"
        ListViewGroup35.Name = "grpMS27102A"
        ListViewGroup36.Header = "MS27103A"
        ListViewGroup36.Name = "grpMS27103A"
        ListViewGroup37.Header = "MS2090A"
        ListViewGroup37.Name = "grpMS2090A"
        ListViewGroup38.Header = "MS2080A"
        ListViewGroup38.Name = "grpMS2080A"
        ListViewGroup39.Header = "MS27200A"
        ListViewGroup39.Name = "grpMS27200A"
        ListViewGroup40.Header = "MS27201A"
        ListViewGroup40.Name = "grpMS27201A"
        ListViewGroup41.Header = "MS27203A"
        ListViewGroup41.Name = "grpMS27203A"
        Me.lvMonitorsFound.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup34, ListViewGroup35, ListViewGroup36, ListViewGroup37, ListViewGroup38, ListViewGroup39, ListViewGroup40, ListViewGroup41})
        Me.lvMonitorsFound.HideSelection = False
        Me.lvMonitorsFound.Location = New System.Drawing.Point(2, 2)
        Me.lvMonitorsFound.Name = "lvMonitorsFound"
        Me.lvMonitorsFound.Size = New System.Drawing.Size(670, 204)
        Me.lvMonitorsFound.TabIndex = 0
        Me.lvMonitorsFound.UseCompatibleStateImageBehavior = False
        Me.lvMonitorsFound.View = System.Windows.Forms.View.Details
        '
        'colIPAddress
        '
        Me.colIPAddress.Text = "IP Address"
        Me.colIPAddress.Width = 120
        '
        'coilHostname
        '
        Me.coilHostname.Text = "Hostname"
        Me.coilHostname.Width = 160
        '
        'colSerialNumber
        '
        Me.colSerialNumber.Text = "Serial Number"
        Me.colSerialNumber.Width = 180
        '
        'colOptions
        '
        Me.colOptions.Text = "Options"
        Me.colOptions.Width = 200
        '
        'bttnOk
        '
        Me.bttnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bttnOk.Location = New System.Drawing.Point(597, 216)
        Me.bttnOk.Name = "bttnOk"
        Me.bttnOk.Size = New System.Drawing.Size(75, 31)
        Me.bttnOk.TabIndex = 1
        Me.bttnOk.Text = "Ok"
        Me.bttnOk.UseVisualStyleBackColor = True
        '
        'bttnSearch
        '
        Me.bttnSearch.Location = New System.Drawing.Point(483, 216)
        Me.bttnSearch.Name = "bttnSearch"
        Me.bttnSearch.Size = New System.Drawing.Size(108, 31)
        Me.bttnSearch.TabIndex = 2
        Me.bttnSearch.Text = "Search Again"
        Me.bttnSearch.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(10, 219)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(254, 23)
        Me.ProgressBar1.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.comboSearchMask)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.bttnSearch)
        Me.Panel1.Controls.Add(Me.bttnOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(4, 26)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(678, 253)
        Me.Panel1.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lvMonitorsFound)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(2, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel2.Size = New System.Drawing.Size(674, 208)
        Me.Panel2.TabIndex = 0
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.pnlTitleBar.Controls.Add(Me.bttnCloseApplication)
        Me.pnlTitleBar.Controls.Add(Me.lblTitleBar)
        Me.pnlTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleBar.Location = New System.Drawing.Point(4, 4)
        Me.pnlTitleBar.Name = "pnlTitleBar"
        Me.pnlTitleBar.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.pnlTitleBar.Size = New System.Drawing.Size(678, 22)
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
        Me.bttnCloseApplication.Location = New System.Drawing.Point(650, -3)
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
        Me.lblTitleBar.Size = New System.Drawing.Size(95, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "Monitor Finder"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(277, 225)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Search mask:"
        '
        'comboSearchMask
        '
        Me.comboSearchMask.FormattingEnabled = True
        Me.comboSearchMask.Location = New System.Drawing.Point(353, 221)
        Me.comboSearchMask.Name = "comboSearchMask"
        Me.comboSearchMask.Size = New System.Drawing.Size(121, 21)
        Me.comboSearchMask.TabIndex = 6
        '
        'frmMonitorFinder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(686, 283)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMonitorFinder"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Monitor Finder"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvMonitorsFound As System.Windows.Forms.ListView
    Friend WithEvents colIPAddress As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSerialNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents coilHostname As System.Windows.Forms.ColumnHeader
    Friend WithEvents bttnOk As System.Windows.Forms.Button
    Friend WithEvents bttnSearch As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents colOptions As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents comboSearchMask As ComboBox
End Class
