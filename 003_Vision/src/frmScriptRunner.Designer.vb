<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmScriptRunner
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScriptRunner))
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.txtEditor = New System.Windows.Forms.RichTextBox()
        Me.lblCopyButton = New System.Windows.Forms.Label()
        Me.lblClearButton = New System.Windows.Forms.Label()
        Me.lstOutput = New System.Windows.Forms.ListBox()
        Me.pctrOutputGraph = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenScriptFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveScriptFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveScriptFileAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RecentScriptFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.FindToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindNextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindPreviousToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindAndReplaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunScriptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExecuteLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.StopScriptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblLineCounter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.pctrOutputGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.BackColor = System.Drawing.Color.Black
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtEditor)
        Me.SplitContainer2.Panel1.Padding = New System.Windows.Forms.Padding(64, 2, 2, 2)
        Me.SplitContainer2.Panel1MinSize = 200
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.lblCopyButton)
        Me.SplitContainer2.Panel2.Controls.Add(Me.lblClearButton)
        Me.SplitContainer2.Panel2.Controls.Add(Me.lstOutput)
        Me.SplitContainer2.Panel2.Controls.Add(Me.pctrOutputGraph)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer2.Panel2.Padding = New System.Windows.Forms.Padding(2)
        Me.SplitContainer2.Panel2MinSize = 100
        Me.SplitContainer2.Size = New System.Drawing.Size(800, 426)
        Me.SplitContainer2.SplitterDistance = 223
        Me.SplitContainer2.TabIndex = 2
        '
        'txtEditor
        '
        Me.txtEditor.AcceptsTab = True
        Me.txtEditor.BackColor = System.Drawing.Color.Black
        Me.txtEditor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEditor.Font = New System.Drawing.Font("Lucida Sans Typewriter", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEditor.ForeColor = System.Drawing.Color.White
        Me.txtEditor.HideSelection = False
        Me.txtEditor.Location = New System.Drawing.Point(64, 2)
        Me.txtEditor.Name = "txtEditor"
        Me.txtEditor.Size = New System.Drawing.Size(734, 219)
        Me.txtEditor.TabIndex = 1
        Me.txtEditor.Text = ""
        Me.txtEditor.WordWrap = False
        '
        'lblCopyButton
        '
        Me.lblCopyButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCopyButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.lblCopyButton.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCopyButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCopyButton.ForeColor = System.Drawing.Color.White
        Me.lblCopyButton.Location = New System.Drawing.Point(718, 4)
        Me.lblCopyButton.Name = "lblCopyButton"
        Me.lblCopyButton.Size = New System.Drawing.Size(39, 16)
        Me.lblCopyButton.TabIndex = 7
        Me.lblCopyButton.Text = "Copy"
        Me.lblCopyButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblClearButton
        '
        Me.lblClearButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblClearButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.lblClearButton.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblClearButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblClearButton.ForeColor = System.Drawing.Color.White
        Me.lblClearButton.Location = New System.Drawing.Point(758, 4)
        Me.lblClearButton.Name = "lblClearButton"
        Me.lblClearButton.Size = New System.Drawing.Size(39, 16)
        Me.lblClearButton.TabIndex = 6
        Me.lblClearButton.Text = "Clear"
        Me.lblClearButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lstOutput
        '
        Me.lstOutput.BackColor = System.Drawing.Color.Black
        Me.lstOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOutput.ForeColor = System.Drawing.Color.White
        Me.lstOutput.FormattingEnabled = True
        Me.lstOutput.IntegralHeight = False
        Me.lstOutput.ItemHeight = 16
        Me.lstOutput.Location = New System.Drawing.Point(2, 21)
        Me.lstOutput.Name = "lstOutput"
        Me.lstOutput.Size = New System.Drawing.Size(427, 176)
        Me.lstOutput.TabIndex = 3
        '
        'pctrOutputGraph
        '
        Me.pctrOutputGraph.BackColor = System.Drawing.Color.Black
        Me.pctrOutputGraph.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pctrOutputGraph.Dock = System.Windows.Forms.DockStyle.Right
        Me.pctrOutputGraph.Location = New System.Drawing.Point(429, 21)
        Me.pctrOutputGraph.Name = "pctrOutputGraph"
        Me.pctrOutputGraph.Size = New System.Drawing.Size(369, 176)
        Me.pctrOutputGraph.TabIndex = 2
        Me.pctrOutputGraph.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(2, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.Label1.Size = New System.Drawing.Size(796, 19)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Output"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileStripMenuItem, Me.EditToolStripMenuItem, Me.RunToolStripMenuItem, Me.MapToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(306, 9)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(287, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileStripMenuItem
        '
        Me.FileStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.ToolStripSeparator4, Me.OpenScriptFileToolStripMenuItem, Me.SaveScriptFileToolStripMenuItem, Me.SaveScriptFileAsToolStripMenuItem, Me.ToolStripSeparator1, Me.RecentScriptFilesToolStripMenuItem, Me.ToolStripSeparator2, Me.ExitToolStripMenuItem})
        Me.FileStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.FileStripMenuItem.Name = "FileStripMenuItem"
        Me.FileStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileStripMenuItem.Text = "File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = CType(resources.GetObject("NewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.NewToolStripMenuItem.Text = "New"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(197, 6)
        '
        'OpenScriptFileToolStripMenuItem
        '
        Me.OpenScriptFileToolStripMenuItem.Image = CType(resources.GetObject("OpenScriptFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenScriptFileToolStripMenuItem.Name = "OpenScriptFileToolStripMenuItem"
        Me.OpenScriptFileToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenScriptFileToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.OpenScriptFileToolStripMenuItem.Text = "Open Script File"
        '
        'SaveScriptFileToolStripMenuItem
        '
        Me.SaveScriptFileToolStripMenuItem.Image = CType(resources.GetObject("SaveScriptFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveScriptFileToolStripMenuItem.Name = "SaveScriptFileToolStripMenuItem"
        Me.SaveScriptFileToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F6), System.Windows.Forms.Keys)
        Me.SaveScriptFileToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.SaveScriptFileToolStripMenuItem.Text = "Save Script File"
        '
        'SaveScriptFileAsToolStripMenuItem
        '
        Me.SaveScriptFileAsToolStripMenuItem.Name = "SaveScriptFileAsToolStripMenuItem"
        Me.SaveScriptFileAsToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.F6), System.Windows.Forms.Keys)
        Me.SaveScriptFileAsToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.SaveScriptFileAsToolStripMenuItem.Text = "Save Script File As ..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(197, 6)
        '
        'RecentScriptFilesToolStripMenuItem
        '
        Me.RecentScriptFilesToolStripMenuItem.Image = CType(resources.GetObject("RecentScriptFilesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RecentScriptFilesToolStripMenuItem.Name = "RecentScriptFilesToolStripMenuItem"
        Me.RecentScriptFilesToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.RecentScriptFilesToolStripMenuItem.Text = "Recent Script Files"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(197, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.ToolStripSeparator5, Me.FindToolStripMenuItem, Me.FindNextToolStripMenuItem, Me.FindPreviousToolStripMenuItem, Me.FindAndReplaceToolStripMenuItem, Me.ToolStripSeparator6, Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem})
        Me.EditToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.EditToolStripMenuItem.MergeIndex = 1
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Image = CType(resources.GetObject("CutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.CutToolStripMenuItem.Text = "Cut"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = CType(resources.GetObject("CopyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Image = CType(resources.GetObject("PasteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(204, 6)
        '
        'FindToolStripMenuItem
        '
        Me.FindToolStripMenuItem.Image = CType(resources.GetObject("FindToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FindToolStripMenuItem.Name = "FindToolStripMenuItem"
        Me.FindToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.FindToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.FindToolStripMenuItem.Text = "Find"
        '
        'FindNextToolStripMenuItem
        '
        Me.FindNextToolStripMenuItem.Image = CType(resources.GetObject("FindNextToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FindNextToolStripMenuItem.Name = "FindNextToolStripMenuItem"
        Me.FindNextToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.FindNextToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.FindNextToolStripMenuItem.Text = "Find Next"
        '
        'FindPreviousToolStripMenuItem
        '
        Me.FindPreviousToolStripMenuItem.Image = CType(resources.GetObject("FindPreviousToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FindPreviousToolStripMenuItem.Name = "FindPreviousToolStripMenuItem"
        Me.FindPreviousToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
        Me.FindPreviousToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.FindPreviousToolStripMenuItem.Text = "Find Previous"
        '
        'FindAndReplaceToolStripMenuItem
        '
        Me.FindAndReplaceToolStripMenuItem.Image = CType(resources.GetObject("FindAndReplaceToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FindAndReplaceToolStripMenuItem.Name = "FindAndReplaceToolStripMenuItem"
        Me.FindAndReplaceToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.FindAndReplaceToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.FindAndReplaceToolStripMenuItem.Text = "Find and Replace"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(204, 6)
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Image = CType(resources.GetObject("UndoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.UndoToolStripMenuItem.Text = "Undo"
        '
        'RedoToolStripMenuItem
        '
        Me.RedoToolStripMenuItem.Image = CType(resources.GetObject("RedoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.RedoToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.RedoToolStripMenuItem.Text = "Redo"
        '
        'RunToolStripMenuItem
        '
        Me.RunToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RunScriptToolStripMenuItem, Me.ExecuteLineToolStripMenuItem, Me.ToolStripSeparator3, Me.StopScriptToolStripMenuItem})
        Me.RunToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.RunToolStripMenuItem.MergeIndex = 2
        Me.RunToolStripMenuItem.Name = "RunToolStripMenuItem"
        Me.RunToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.RunToolStripMenuItem.Text = "Run"
        '
        'RunScriptToolStripMenuItem
        '
        Me.RunScriptToolStripMenuItem.Image = CType(resources.GetObject("RunScriptToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RunScriptToolStripMenuItem.Name = "RunScriptToolStripMenuItem"
        Me.RunScriptToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.RunScriptToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.RunScriptToolStripMenuItem.Text = "Run Script"
        '
        'ExecuteLineToolStripMenuItem
        '
        Me.ExecuteLineToolStripMenuItem.Image = CType(resources.GetObject("ExecuteLineToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExecuteLineToolStripMenuItem.Name = "ExecuteLineToolStripMenuItem"
        Me.ExecuteLineToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F10
        Me.ExecuteLineToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ExecuteLineToolStripMenuItem.Text = "Single Step"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(154, 6)
        '
        'StopScriptToolStripMenuItem
        '
        Me.StopScriptToolStripMenuItem.Enabled = False
        Me.StopScriptToolStripMenuItem.Image = CType(resources.GetObject("StopScriptToolStripMenuItem.Image"), System.Drawing.Image)
        Me.StopScriptToolStripMenuItem.Name = "StopScriptToolStripMenuItem"
        Me.StopScriptToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.StopScriptToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.StopScriptToolStripMenuItem.Text = "Stop Script"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblLineCounter, Me.lblStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 426)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(800, 24)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblLineCounter
        '
        Me.lblLineCounter.AutoSize = False
        Me.lblLineCounter.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.lblLineCounter.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblLineCounter.Name = "lblLineCounter"
        Me.lblLineCounter.Size = New System.Drawing.Size(124, 19)
        '
        'lblStatus
        '
        Me.lblStatus.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.lblStatus.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(630, 19)
        Me.lblStatus.Spring = True
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MapToolStripMenuItem
        '
        Me.MapToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MapToolStripMenuItem.MergeIndex = 4
        Me.MapToolStripMenuItem.Name = "MapToolStripMenuItem"
        Me.MapToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.MapToolStripMenuItem.Text = "Map"
        '
        'frmScriptRunner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmScriptRunner"
        Me.Tag = "Script Runner"
        Me.Text = "Script Runner"
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.pctrOutputGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenScriptFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveScriptFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RunToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RunScriptToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents lblStatus As ToolStripStatusLabel
    Friend WithEvents lblLineCounter As ToolStripStatusLabel
    Friend WithEvents RecentScriptFilesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ExecuteLineToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents StopScriptToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents txtEditor As RichTextBox
    Friend WithEvents SaveScriptFileAsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents pctrOutputGraph As PictureBox
    Friend WithEvents lstOutput As ListBox
    Friend WithEvents Label1 As Label
    Friend WithEvents lblClearButton As Label
    Friend WithEvents lblCopyButton As Label
    Friend WithEvents EditToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents FindToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FindNextToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FindAndReplaceToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FindPreviousToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents UndoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MapToolStripMenuItem As ToolStripMenuItem
End Class
