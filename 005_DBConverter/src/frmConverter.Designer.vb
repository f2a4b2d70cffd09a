<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConverter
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
        Me.bttnConvert = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDatabasePath = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.bttnClose = New System.Windows.Forms.Button()
        Me.llblDatabasePath = New System.Windows.Forms.LinkLabel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblNoDatabase = New System.Windows.Forms.Label()
        Me.chkArchiveOldFiles = New System.Windows.Forms.CheckBox()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.chkConvertSubfolders = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblProcessing = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblFolders = New System.Windows.Forms.ToolStripStatusLabel()
        Me.chkCopyTraceData = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'bttnConvert
        '
        Me.bttnConvert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bttnConvert.Location = New System.Drawing.Point(288, 168)
        Me.bttnConvert.Name = "bttnConvert"
        Me.bttnConvert.Size = New System.Drawing.Size(97, 36)
        Me.bttnConvert.TabIndex = 0
        Me.bttnConvert.Text = "Convert Now"
        Me.bttnConvert.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(427, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "This will convert an old Vision database (.mdb) to the new SQLite format (.db.)"
        '
        'txtDatabasePath
        '
        Me.txtDatabasePath.Location = New System.Drawing.Point(96, 58)
        Me.txtDatabasePath.Name = "txtDatabasePath"
        Me.txtDatabasePath.Size = New System.Drawing.Size(380, 20)
        Me.txtDatabasePath.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(9, 31)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(262, 15)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "The new database will be in the same location."
        '
        'bttnClose
        '
        Me.bttnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bttnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bttnClose.Location = New System.Drawing.Point(386, 168)
        Me.bttnClose.Name = "bttnClose"
        Me.bttnClose.Size = New System.Drawing.Size(97, 36)
        Me.bttnClose.TabIndex = 7
        Me.bttnClose.Text = "Close"
        Me.bttnClose.UseVisualStyleBackColor = True
        '
        'llblDatabasePath
        '
        Me.llblDatabasePath.AutoSize = True
        Me.llblDatabasePath.Location = New System.Drawing.Point(9, 61)
        Me.llblDatabasePath.Name = "llblDatabasePath"
        Me.llblDatabasePath.Size = New System.Drawing.Size(81, 13)
        Me.llblDatabasePath.TabIndex = 8
        Me.llblDatabasePath.TabStop = True
        Me.llblDatabasePath.Text = "Database Path:"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 168)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(272, 17)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 9
        '
        'lblNoDatabase
        '
        Me.lblNoDatabase.AutoSize = True
        Me.lblNoDatabase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoDatabase.ForeColor = System.Drawing.Color.Red
        Me.lblNoDatabase.Location = New System.Drawing.Point(93, 77)
        Me.lblNoDatabase.Name = "lblNoDatabase"
        Me.lblNoDatabase.Size = New System.Drawing.Size(334, 15)
        Me.lblNoDatabase.TabIndex = 10
        Me.lblNoDatabase.Text = "The path does not contain a valid Vision database to convert."
        Me.lblNoDatabase.Visible = False
        '
        'chkArchiveOldFiles
        '
        Me.chkArchiveOldFiles.AutoSize = True
        Me.chkArchiveOldFiles.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkArchiveOldFiles.Location = New System.Drawing.Point(9, 118)
        Me.chkArchiveOldFiles.Name = "chkArchiveOldFiles"
        Me.chkArchiveOldFiles.Size = New System.Drawing.Size(286, 17)
        Me.chkArchiveOldFiles.TabIndex = 13
        Me.chkArchiveOldFiles.Text = "Automatically move old database files to an archive file."
        Me.chkArchiveOldFiles.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkArchiveOldFiles.UseVisualStyleBackColor = True
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar2.Location = New System.Drawing.Point(12, 187)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(272, 17)
        Me.ProgressBar2.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar2.TabIndex = 14
        '
        'chkConvertSubfolders
        '
        Me.chkConvertSubfolders.AutoSize = True
        Me.chkConvertSubfolders.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkConvertSubfolders.Location = New System.Drawing.Point(9, 141)
        Me.chkConvertSubfolders.Name = "chkConvertSubfolders"
        Me.chkConvertSubfolders.Size = New System.Drawing.Size(281, 17)
        Me.chkConvertSubfolders.TabIndex = 15
        Me.chkConvertSubfolders.Text = "Convert databases in sub-directories. (One level deep)"
        Me.chkConvertSubfolders.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkConvertSubfolders.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblProcessing, Me.lblFolders})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 209)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(492, 24)
        Me.StatusStrip1.TabIndex = 17
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblProcessing
        '
        Me.lblProcessing.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblProcessing.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblProcessing.Name = "lblProcessing"
        Me.lblProcessing.Size = New System.Drawing.Size(322, 19)
        Me.lblProcessing.Spring = True
        Me.lblProcessing.Text = "Processing:"
        Me.lblProcessing.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFolders
        '
        Me.lblFolders.AutoSize = False
        Me.lblFolders.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblFolders.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblFolders.Name = "lblFolders"
        Me.lblFolders.Size = New System.Drawing.Size(124, 19)
        Me.lblFolders.Text = "Folders:"
        Me.lblFolders.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkCopyTraceData
        '
        Me.chkCopyTraceData.AutoSize = True
        Me.chkCopyTraceData.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkCopyTraceData.Location = New System.Drawing.Point(9, 95)
        Me.chkCopyTraceData.Name = "chkCopyTraceData"
        Me.chkCopyTraceData.Size = New System.Drawing.Size(374, 17)
        Me.chkCopyTraceData.TabIndex = 22
        Me.chkCopyTraceData.Text = "Copy trace data into the new data tables. (This can take a very long time.)"
        Me.chkCopyTraceData.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkCopyTraceData.UseVisualStyleBackColor = True
        '
        'frmConverter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 233)
        Me.Controls.Add(Me.chkCopyTraceData)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.chkConvertSubfolders)
        Me.Controls.Add(Me.ProgressBar2)
        Me.Controls.Add(Me.chkArchiveOldFiles)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.llblDatabasePath)
        Me.Controls.Add(Me.bttnClose)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtDatabasePath)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bttnConvert)
        Me.Controls.Add(Me.lblNoDatabase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConverter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Vision Database Converter"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bttnConvert As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDatabasePath As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents bttnClose As System.Windows.Forms.Button
    Friend WithEvents llblDatabasePath As System.Windows.Forms.LinkLabel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblNoDatabase As System.Windows.Forms.Label
    Friend WithEvents chkArchiveOldFiles As System.Windows.Forms.CheckBox
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents chkConvertSubfolders As System.Windows.Forms.CheckBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblProcessing As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblFolders As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents chkCopyTraceData As System.Windows.Forms.CheckBox
End Class
