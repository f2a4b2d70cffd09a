<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDBBrowser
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDBBrowser))
        Me.lvDBBrowser = New System.Windows.Forms.ListView()
        Me.colDBPath = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colCreationDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colModifiedDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colFileSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colRSMCount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colTraceCount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colLocation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RefreshDatabaseListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BrowseHereToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvDBBrowser
        '
        Me.lvDBBrowser.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colDBPath, Me.colCreationDate, Me.colModifiedDate, Me.colFileSize, Me.colRSMCount, Me.colTraceCount, Me.colLocation})
        Me.lvDBBrowser.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lvDBBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvDBBrowser.FullRowSelect = True
        Me.lvDBBrowser.HideSelection = False
        Me.lvDBBrowser.Location = New System.Drawing.Point(0, 0)
        Me.lvDBBrowser.Name = "lvDBBrowser"
        Me.lvDBBrowser.Size = New System.Drawing.Size(1326, 527)
        Me.lvDBBrowser.TabIndex = 0
        Me.lvDBBrowser.UseCompatibleStateImageBehavior = False
        Me.lvDBBrowser.View = System.Windows.Forms.View.Details
        '
        'colDBPath
        '
        Me.colDBPath.Text = "Database Path"
        Me.colDBPath.Width = 600
        '
        'colCreationDate
        '
        Me.colCreationDate.Text = "Date Created"
        Me.colCreationDate.Width = 132
        '
        'colModifiedDate
        '
        Me.colModifiedDate.Text = "Modified Date"
        Me.colModifiedDate.Width = 132
        '
        'colFileSize
        '
        Me.colFileSize.Text = "File Size"
        Me.colFileSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colFileSize.Width = 80
        '
        'colRSMCount
        '
        Me.colRSMCount.Text = "RSM Count"
        Me.colRSMCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colRSMCount.Width = 80
        '
        'colTraceCount
        '
        Me.colTraceCount.Text = "Trace Count"
        Me.colTraceCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colTraceCount.Width = 80
        '
        'colLocation
        '
        Me.colLocation.Text = "Location"
        Me.colLocation.Width = 300
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BrowseHereToolStripMenuItem, Me.ToolStripSeparator2, Me.CopyDatabaseToolStripMenuItem, Me.DeleteDatabaseToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(181, 98)
        '
        'CopyDatabaseToolStripMenuItem
        '
        Me.CopyDatabaseToolStripMenuItem.Image = CType(resources.GetObject("CopyDatabaseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyDatabaseToolStripMenuItem.Name = "CopyDatabaseToolStripMenuItem"
        Me.CopyDatabaseToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CopyDatabaseToolStripMenuItem.Text = "Copy Database"
        '
        'DeleteDatabaseToolStripMenuItem
        '
        Me.DeleteDatabaseToolStripMenuItem.Image = CType(resources.GetObject("DeleteDatabaseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteDatabaseToolStripMenuItem.Name = "DeleteDatabaseToolStripMenuItem"
        Me.DeleteDatabaseToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.DeleteDatabaseToolStripMenuItem.Text = "Delete Database"
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(36, 30)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(45, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.RefreshDatabaseListToolStripMenuItem})
        Me.FileToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.FileToolStripMenuItem.MergeIndex = 0
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripSeparator1.MergeIndex = 7
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(201, 6)
        '
        'RefreshDatabaseListToolStripMenuItem
        '
        Me.RefreshDatabaseListToolStripMenuItem.Image = CType(resources.GetObject("RefreshDatabaseListToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RefreshDatabaseListToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.RefreshDatabaseListToolStripMenuItem.MergeIndex = 8
        Me.RefreshDatabaseListToolStripMenuItem.Name = "RefreshDatabaseListToolStripMenuItem"
        Me.RefreshDatabaseListToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.RefreshDatabaseListToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.RefreshDatabaseListToolStripMenuItem.Text = "Refresh Database List"
        '
        'BrowseHereToolStripMenuItem
        '
        Me.BrowseHereToolStripMenuItem.Image = CType(resources.GetObject("BrowseHereToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BrowseHereToolStripMenuItem.Name = "BrowseHereToolStripMenuItem"
        Me.BrowseHereToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.BrowseHereToolStripMenuItem.Text = "Explore Here"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(177, 6)
        '
        'frmDBBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1326, 527)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.lvDBBrowser)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmDBBrowser"
        Me.Text = "Database Browser"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvDBBrowser As System.Windows.Forms.ListView
    Friend WithEvents colDBPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCreationDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colModifiedDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colFileSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRSMCount As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTraceCount As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLocation As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RefreshDatabaseListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BrowseHereToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
End Class
