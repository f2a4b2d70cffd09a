<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMaskEditor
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
        Dim ColorLinearGradient1 As gTrackBar.ColorLinearGradient = New gTrackBar.ColorLinearGradient()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMaskEditor))
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Segmented", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Trace Masks", System.Windows.Forms.HorizontalAlignment.Left)
        Me.lvMaskSegments = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GTrackBar1 = New gTrackBar.gTrackBar()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.bttnSaveMask = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.bttnImport = New System.Windows.Forms.ToolStripButton()
        Me.bttnExport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.bttnNewMask = New System.Windows.Forms.ToolStripButton()
        Me.bttnDuplicateMask = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.bttnCut = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.bttnAddSegment = New System.Windows.Forms.ToolStripButton()
        Me.bttnDeleteSegment = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.bttnSmoothing = New System.Windows.Forms.ToolStripDropDownButton()
        Me.menuSmoothing1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSmoothing2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSmoothing3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSmoothing4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSmoothing5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSmoothing6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSmoothing7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSmoothing8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSmoothing9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuSmoothing10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.bttnOffset = New System.Windows.Forms.ToolStripDropDownButton()
        Me.menuOffset05 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuOffset10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuOffset15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuOffset20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuOffset25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuOffset30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuOffset40 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuOffset50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuOffset75 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuOffset100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuOffset125 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuOffset150 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuOffset175 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuOffset200 = New System.Windows.Forms.ToolStripMenuItem()
        Me.bttnSplitSegment = New System.Windows.Forms.ToolStripButton()
        Me.bttnJoinSegment = New System.Windows.Forms.ToolStripButton()
        Me.bttnFillMask = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.bttnDrawSegment = New System.Windows.Forms.ToolStripButton()
        Me.bttnEditSegment = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.bttnMaxHold = New System.Windows.Forms.ToolStripButton()
        Me.bttnCreateEnvelope = New System.Windows.Forms.ToolStripButton()
        Me.lblSaveMessage = New System.Windows.Forms.Label()
        Me.lvMasks = New System.Windows.Forms.ListView()
        Me.colMaskName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.bttnCloseApplication = New System.Windows.Forms.Button()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.bttnShowHelp = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel2 = New Vision.ThePanel()
        Me.pnlNotice = New System.Windows.Forms.Panel()
        Me.bttnNotice = New System.Windows.Forms.Button()
        Me.pctrNotice = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTitleBar.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlNotice.SuspendLayout()
        CType(Me.pctrNotice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lvMaskSegments
        '
        Me.lvMaskSegments.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader1})
        Me.lvMaskSegments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvMaskSegments.FullRowSelect = True
        Me.lvMaskSegments.HideSelection = False
        Me.lvMaskSegments.Location = New System.Drawing.Point(117, 3)
        Me.lvMaskSegments.Name = "lvMaskSegments"
        Me.lvMaskSegments.Size = New System.Drawing.Size(324, 297)
        Me.lvMaskSegments.TabIndex = 1
        Me.lvMaskSegments.UseCompatibleStateImageBehavior = False
        Me.lvMaskSegments.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Start Freq. (MHz)"
        Me.ColumnHeader2.Width = 100
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Stop Freq. (MHz)"
        Me.ColumnHeader3.Width = 100
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Amp. (dBm)"
        Me.ColumnHeader4.Width = 80
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "↑↓"
        Me.ColumnHeader1.Width = 24
        '
        'GTrackBar1
        '
        Me.GTrackBar1.BackColor = System.Drawing.SystemColors.Control
        Me.GTrackBar1.ChangeLarge = 1
        Me.GTrackBar1.Enabled = False
        Me.GTrackBar1.FloatValue = False
        Me.GTrackBar1.Label = "Envelope granularity"
        Me.GTrackBar1.LabelAlighnment = System.Drawing.StringAlignment.Center
        Me.GTrackBar1.LabelFont = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GTrackBar1.Location = New System.Drawing.Point(681, 25)
        Me.GTrackBar1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GTrackBar1.MaxValue = 21
        Me.GTrackBar1.MinValue = 1
        Me.GTrackBar1.Name = "GTrackBar1"
        Me.GTrackBar1.ShowFocus = False
        Me.GTrackBar1.Size = New System.Drawing.Size(200, 29)
        Me.GTrackBar1.SliderCapEnd = System.Drawing.Drawing2D.LineCap.Flat
        Me.GTrackBar1.SliderCapStart = System.Drawing.Drawing2D.LineCap.Flat
        ColorLinearGradient1.ColorA = System.Drawing.Color.Green
        ColorLinearGradient1.ColorB = System.Drawing.Color.Green
        Me.GTrackBar1.SliderColorLow = ColorLinearGradient1
        Me.GTrackBar1.SliderShape = gTrackBar.gTrackBar.eShape.Tab
        Me.GTrackBar1.SliderSize = New System.Drawing.Size(8, 8)
        Me.GTrackBar1.SliderWidthHigh = 1.0!
        Me.GTrackBar1.SliderWidthLow = 1.0!
        Me.GTrackBar1.TabIndex = 1
        Me.GTrackBar1.TickInterval = 1
        Me.GTrackBar1.TickThickness = 1.0!
        Me.GTrackBar1.TickType = gTrackBar.gTrackBar.eTickType.Edges
        Me.ToolTip1.SetToolTip(Me.GTrackBar1, "Envelope segments")
        Me.GTrackBar1.UpDownShow = False
        Me.GTrackBar1.Value = 5
        Me.GTrackBar1.ValueAdjusted = 5.0!
        Me.GTrackBar1.ValueBox = gTrackBar.gTrackBar.eValueBox.Right
        Me.GTrackBar1.ValueBoxBackColor = System.Drawing.SystemColors.Control
        Me.GTrackBar1.ValueBoxFont = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GTrackBar1.ValueBoxFontColor = System.Drawing.Color.Black
        Me.GTrackBar1.ValueBoxSize = New System.Drawing.Size(28, 18)
        Me.GTrackBar1.ValueDivisor = gTrackBar.gTrackBar.eValueDivisor.X1
        Me.GTrackBar1.ValueStrFormat = "##"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bttnSaveMask, Me.ToolStripSeparator5, Me.bttnImport, Me.bttnExport, Me.ToolStripSeparator6, Me.bttnNewMask, Me.bttnDuplicateMask, Me.ToolStripSeparator7, Me.bttnCut, Me.ToolStripSeparator1, Me.bttnAddSegment, Me.bttnDeleteSegment, Me.ToolStripSeparator2, Me.bttnSmoothing, Me.bttnOffset, Me.bttnSplitSegment, Me.bttnJoinSegment, Me.bttnFillMask, Me.ToolStripSeparator3, Me.bttnDrawSegment, Me.bttnEditSegment, Me.ToolStripSeparator4, Me.bttnMaxHold, Me.bttnCreateEnvelope})
        Me.ToolStrip1.Location = New System.Drawing.Point(2, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(901, 30)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'bttnSaveMask
        '
        Me.bttnSaveMask.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bttnSaveMask.Image = CType(resources.GetObject("bttnSaveMask.Image"), System.Drawing.Image)
        Me.bttnSaveMask.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnSaveMask.Name = "bttnSaveMask"
        Me.bttnSaveMask.Size = New System.Drawing.Size(23, 27)
        Me.bttnSaveMask.Text = "Save"
        Me.bttnSaveMask.ToolTipText = "Save current mask"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 30)
        '
        'bttnImport
        '
        Me.bttnImport.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnImport.Image = CType(resources.GetObject("bttnImport.Image"), System.Drawing.Image)
        Me.bttnImport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnImport.Name = "bttnImport"
        Me.bttnImport.Size = New System.Drawing.Size(23, 27)
        Me.bttnImport.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.bttnImport.ToolTipText = "Import masks from file."
        '
        'bttnExport
        '
        Me.bttnExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bttnExport.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnExport.Image = CType(resources.GetObject("bttnExport.Image"), System.Drawing.Image)
        Me.bttnExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnExport.Name = "bttnExport"
        Me.bttnExport.Size = New System.Drawing.Size(23, 27)
        Me.bttnExport.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.bttnExport.ToolTipText = "Export masks in list to file."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 30)
        '
        'bttnNewMask
        '
        Me.bttnNewMask.Font = New System.Drawing.Font("Wingdings 2", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnNewMask.Image = CType(resources.GetObject("bttnNewMask.Image"), System.Drawing.Image)
        Me.bttnNewMask.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnNewMask.Name = "bttnNewMask"
        Me.bttnNewMask.Size = New System.Drawing.Size(23, 27)
        Me.bttnNewMask.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.bttnNewMask.ToolTipText = "Add new mask"
        '
        'bttnDuplicateMask
        '
        Me.bttnDuplicateMask.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bttnDuplicateMask.Image = CType(resources.GetObject("bttnDuplicateMask.Image"), System.Drawing.Image)
        Me.bttnDuplicateMask.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnDuplicateMask.Name = "bttnDuplicateMask"
        Me.bttnDuplicateMask.Size = New System.Drawing.Size(23, 27)
        Me.bttnDuplicateMask.Text = "Duplicate"
        Me.bttnDuplicateMask.ToolTipText = "Duplicate the selected mask."
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 30)
        '
        'bttnCut
        '
        Me.bttnCut.Enabled = False
        Me.bttnCut.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnCut.Image = CType(resources.GetObject("bttnCut.Image"), System.Drawing.Image)
        Me.bttnCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnCut.Name = "bttnCut"
        Me.bttnCut.Size = New System.Drawing.Size(23, 27)
        Me.bttnCut.ToolTipText = "Cut (Delete) selected mask"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 30)
        '
        'bttnAddSegment
        '
        Me.bttnAddSegment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bttnAddSegment.Enabled = False
        Me.bttnAddSegment.Font = New System.Drawing.Font("Wingdings 2", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnAddSegment.ForeColor = System.Drawing.Color.Green
        Me.bttnAddSegment.Image = CType(resources.GetObject("bttnAddSegment.Image"), System.Drawing.Image)
        Me.bttnAddSegment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnAddSegment.Name = "bttnAddSegment"
        Me.bttnAddSegment.Size = New System.Drawing.Size(30, 27)
        Me.bttnAddSegment.Text = "É"
        Me.bttnAddSegment.ToolTipText = "Add new segment to current mask"
        '
        'bttnDeleteSegment
        '
        Me.bttnDeleteSegment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bttnDeleteSegment.Enabled = False
        Me.bttnDeleteSegment.Font = New System.Drawing.Font("Wingdings 2", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnDeleteSegment.ForeColor = System.Drawing.Color.Red
        Me.bttnDeleteSegment.Image = CType(resources.GetObject("bttnDeleteSegment.Image"), System.Drawing.Image)
        Me.bttnDeleteSegment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnDeleteSegment.Name = "bttnDeleteSegment"
        Me.bttnDeleteSegment.Size = New System.Drawing.Size(30, 27)
        Me.bttnDeleteSegment.Text = "Ð"
        Me.bttnDeleteSegment.ToolTipText = "Delete the selected segment"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 30)
        '
        'bttnSmoothing
        '
        Me.bttnSmoothing.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bttnSmoothing.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuSmoothing1, Me.menuSmoothing2, Me.menuSmoothing3, Me.menuSmoothing4, Me.menuSmoothing5, Me.menuSmoothing6, Me.menuSmoothing7, Me.menuSmoothing8, Me.menuSmoothing9, Me.menuSmoothing10})
        Me.bttnSmoothing.Enabled = False
        Me.bttnSmoothing.Image = CType(resources.GetObject("bttnSmoothing.Image"), System.Drawing.Image)
        Me.bttnSmoothing.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnSmoothing.Name = "bttnSmoothing"
        Me.bttnSmoothing.Size = New System.Drawing.Size(122, 27)
        Me.bttnSmoothing.Text = "Mask Smoothing: 3"
        '
        'menuSmoothing1
        '
        Me.menuSmoothing1.Name = "menuSmoothing1"
        Me.menuSmoothing1.Size = New System.Drawing.Size(86, 22)
        Me.menuSmoothing1.Tag = "1"
        Me.menuSmoothing1.Text = "1"
        '
        'menuSmoothing2
        '
        Me.menuSmoothing2.Name = "menuSmoothing2"
        Me.menuSmoothing2.Size = New System.Drawing.Size(86, 22)
        Me.menuSmoothing2.Tag = "2"
        Me.menuSmoothing2.Text = "2"
        '
        'menuSmoothing3
        '
        Me.menuSmoothing3.Name = "menuSmoothing3"
        Me.menuSmoothing3.Size = New System.Drawing.Size(86, 22)
        Me.menuSmoothing3.Tag = "3"
        Me.menuSmoothing3.Text = "3"
        '
        'menuSmoothing4
        '
        Me.menuSmoothing4.Name = "menuSmoothing4"
        Me.menuSmoothing4.Size = New System.Drawing.Size(86, 22)
        Me.menuSmoothing4.Tag = "4"
        Me.menuSmoothing4.Text = "4"
        '
        'menuSmoothing5
        '
        Me.menuSmoothing5.Name = "menuSmoothing5"
        Me.menuSmoothing5.Size = New System.Drawing.Size(86, 22)
        Me.menuSmoothing5.Tag = "5"
        Me.menuSmoothing5.Text = "5"
        '
        'menuSmoothing6
        '
        Me.menuSmoothing6.Name = "menuSmoothing6"
        Me.menuSmoothing6.Size = New System.Drawing.Size(86, 22)
        Me.menuSmoothing6.Tag = "6"
        Me.menuSmoothing6.Text = "6"
        '
        'menuSmoothing7
        '
        Me.menuSmoothing7.Name = "menuSmoothing7"
        Me.menuSmoothing7.Size = New System.Drawing.Size(86, 22)
        Me.menuSmoothing7.Tag = "7"
        Me.menuSmoothing7.Text = "7"
        '
        'menuSmoothing8
        '
        Me.menuSmoothing8.Name = "menuSmoothing8"
        Me.menuSmoothing8.Size = New System.Drawing.Size(86, 22)
        Me.menuSmoothing8.Tag = "8"
        Me.menuSmoothing8.Text = "8"
        '
        'menuSmoothing9
        '
        Me.menuSmoothing9.Name = "menuSmoothing9"
        Me.menuSmoothing9.Size = New System.Drawing.Size(86, 22)
        Me.menuSmoothing9.Tag = "9"
        Me.menuSmoothing9.Text = "9"
        '
        'menuSmoothing10
        '
        Me.menuSmoothing10.Name = "menuSmoothing10"
        Me.menuSmoothing10.Size = New System.Drawing.Size(86, 22)
        Me.menuSmoothing10.Tag = "10"
        Me.menuSmoothing10.Text = "10"
        '
        'bttnOffset
        '
        Me.bttnOffset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bttnOffset.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuOffset05, Me.menuOffset10, Me.menuOffset15, Me.menuOffset20, Me.menuOffset25, Me.menuOffset30, Me.menuOffset40, Me.menuOffset50, Me.menuOffset75, Me.menuOffset100, Me.menuOffset125, Me.menuOffset150, Me.menuOffset175, Me.menuOffset200})
        Me.bttnOffset.Enabled = False
        Me.bttnOffset.Image = CType(resources.GetObject("bttnOffset.Image"), System.Drawing.Image)
        Me.bttnOffset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnOffset.Name = "bttnOffset"
        Me.bttnOffset.Size = New System.Drawing.Size(121, 27)
        Me.bttnOffset.Text = "Mask Offset: 2.0 dB"
        '
        'menuOffset05
        '
        Me.menuOffset05.Name = "menuOffset05"
        Me.menuOffset05.Size = New System.Drawing.Size(112, 22)
        Me.menuOffset05.Tag = "0.5"
        Me.menuOffset05.Text = "0.5 dB"
        '
        'menuOffset10
        '
        Me.menuOffset10.Name = "menuOffset10"
        Me.menuOffset10.Size = New System.Drawing.Size(112, 22)
        Me.menuOffset10.Tag = "1.0"
        Me.menuOffset10.Text = "1.0 dB"
        '
        'menuOffset15
        '
        Me.menuOffset15.Name = "menuOffset15"
        Me.menuOffset15.Size = New System.Drawing.Size(112, 22)
        Me.menuOffset15.Tag = "1.5"
        Me.menuOffset15.Text = "1.5 dB"
        '
        'menuOffset20
        '
        Me.menuOffset20.Name = "menuOffset20"
        Me.menuOffset20.Size = New System.Drawing.Size(112, 22)
        Me.menuOffset20.Tag = "2.0"
        Me.menuOffset20.Text = "2.0 dB"
        '
        'menuOffset25
        '
        Me.menuOffset25.Name = "menuOffset25"
        Me.menuOffset25.Size = New System.Drawing.Size(112, 22)
        Me.menuOffset25.Tag = "2.5"
        Me.menuOffset25.Text = "2.5 dB"
        '
        'menuOffset30
        '
        Me.menuOffset30.Name = "menuOffset30"
        Me.menuOffset30.Size = New System.Drawing.Size(112, 22)
        Me.menuOffset30.Tag = "3.0"
        Me.menuOffset30.Text = "3.0 dB"
        '
        'menuOffset40
        '
        Me.menuOffset40.Name = "menuOffset40"
        Me.menuOffset40.Size = New System.Drawing.Size(112, 22)
        Me.menuOffset40.Tag = "4.0"
        Me.menuOffset40.Text = "4.0 dB"
        '
        'menuOffset50
        '
        Me.menuOffset50.Name = "menuOffset50"
        Me.menuOffset50.Size = New System.Drawing.Size(112, 22)
        Me.menuOffset50.Tag = "5.0"
        Me.menuOffset50.Text = "5.0 dB"
        '
        'menuOffset75
        '
        Me.menuOffset75.Name = "menuOffset75"
        Me.menuOffset75.Size = New System.Drawing.Size(112, 22)
        Me.menuOffset75.Tag = "7.5"
        Me.menuOffset75.Text = "7.5 dB"
        '
        'menuOffset100
        '
        Me.menuOffset100.Name = "menuOffset100"
        Me.menuOffset100.Size = New System.Drawing.Size(112, 22)
        Me.menuOffset100.Tag = "10.0"
        Me.menuOffset100.Text = "10 dB"
        '
        'menuOffset125
        '
        Me.menuOffset125.Name = "menuOffset125"
        Me.menuOffset125.Size = New System.Drawing.Size(112, 22)
        Me.menuOffset125.Tag = "12.5"
        Me.menuOffset125.Text = "12.5 dB"
        '
        'menuOffset150
        '
        Me.menuOffset150.Name = "menuOffset150"
        Me.menuOffset150.Size = New System.Drawing.Size(112, 22)
        Me.menuOffset150.Tag = "15.0"
        Me.menuOffset150.Text = "15 dB"
        '
        'menuOffset175
        '
        Me.menuOffset175.Name = "menuOffset175"
        Me.menuOffset175.Size = New System.Drawing.Size(112, 22)
        Me.menuOffset175.Tag = "17.5"
        Me.menuOffset175.Text = "17.5 dB"
        '
        'menuOffset200
        '
        Me.menuOffset200.Name = "menuOffset200"
        Me.menuOffset200.Size = New System.Drawing.Size(112, 22)
        Me.menuOffset200.Tag = "20.0"
        Me.menuOffset200.Text = "20 dB"
        '
        'bttnSplitSegment
        '
        Me.bttnSplitSegment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bttnSplitSegment.Enabled = False
        Me.bttnSplitSegment.Font = New System.Drawing.Font("Wingdings 3", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnSplitSegment.Image = CType(resources.GetObject("bttnSplitSegment.Image"), System.Drawing.Image)
        Me.bttnSplitSegment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnSplitSegment.Name = "bttnSplitSegment"
        Me.bttnSplitSegment.Size = New System.Drawing.Size(23, 27)
        Me.bttnSplitSegment.Text = "S"
        Me.bttnSplitSegment.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bttnSplitSegment.ToolTipText = "Split selected segment"
        '
        'bttnJoinSegment
        '
        Me.bttnJoinSegment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bttnJoinSegment.Enabled = False
        Me.bttnJoinSegment.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnJoinSegment.Image = CType(resources.GetObject("bttnJoinSegment.Image"), System.Drawing.Image)
        Me.bttnJoinSegment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnJoinSegment.Name = "bttnJoinSegment"
        Me.bttnJoinSegment.Size = New System.Drawing.Size(23, 27)
        Me.bttnJoinSegment.Text = "9"
        Me.bttnJoinSegment.ToolTipText = "Join selected segments"
        '
        'bttnFillMask
        '
        Me.bttnFillMask.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bttnFillMask.Enabled = False
        Me.bttnFillMask.Font = New System.Drawing.Font("Wingdings", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnFillMask.Image = CType(resources.GetObject("bttnFillMask.Image"), System.Drawing.Image)
        Me.bttnFillMask.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnFillMask.Name = "bttnFillMask"
        Me.bttnFillMask.Size = New System.Drawing.Size(23, 27)
        Me.bttnFillMask.Text = "W"
        Me.bttnFillMask.ToolTipText = "Fill all gaps with new segments at set amplitude."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 30)
        '
        'bttnDrawSegment
        '
        Me.bttnDrawSegment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bttnDrawSegment.Enabled = False
        Me.bttnDrawSegment.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnDrawSegment.Image = CType(resources.GetObject("bttnDrawSegment.Image"), System.Drawing.Image)
        Me.bttnDrawSegment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnDrawSegment.Name = "bttnDrawSegment"
        Me.bttnDrawSegment.Size = New System.Drawing.Size(23, 27)
        Me.bttnDrawSegment.Text = "!"
        Me.bttnDrawSegment.ToolTipText = "Draw a new segment"
        '
        'bttnEditSegment
        '
        Me.bttnEditSegment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bttnEditSegment.Enabled = False
        Me.bttnEditSegment.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnEditSegment.Image = CType(resources.GetObject("bttnEditSegment.Image"), System.Drawing.Image)
        Me.bttnEditSegment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnEditSegment.Name = "bttnEditSegment"
        Me.bttnEditSegment.Size = New System.Drawing.Size(23, 27)
        Me.bttnEditSegment.Text = "2"
        Me.bttnEditSegment.ToolTipText = "Edit selected segment"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 30)
        '
        'bttnMaxHold
        '
        Me.bttnMaxHold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bttnMaxHold.Enabled = False
        Me.bttnMaxHold.Image = CType(resources.GetObject("bttnMaxHold.Image"), System.Drawing.Image)
        Me.bttnMaxHold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnMaxHold.Name = "bttnMaxHold"
        Me.bttnMaxHold.Size = New System.Drawing.Size(23, 27)
        Me.bttnMaxHold.Text = "ToolStripButton1"
        Me.bttnMaxHold.ToolTipText = "Max Hold on all traces in reference set."
        '
        'bttnCreateEnvelope
        '
        Me.bttnCreateEnvelope.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.bttnCreateEnvelope.Enabled = False
        Me.bttnCreateEnvelope.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bttnCreateEnvelope.Image = CType(resources.GetObject("bttnCreateEnvelope.Image"), System.Drawing.Image)
        Me.bttnCreateEnvelope.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bttnCreateEnvelope.Name = "bttnCreateEnvelope"
        Me.bttnCreateEnvelope.Size = New System.Drawing.Size(34, 27)
        Me.bttnCreateEnvelope.Text = "h"
        Me.bttnCreateEnvelope.ToolTipText = "Create mask over current trace data."
        '
        'lblSaveMessage
        '
        Me.lblSaveMessage.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.lblSaveMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSaveMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaveMessage.ForeColor = System.Drawing.Color.White
        Me.lblSaveMessage.Location = New System.Drawing.Point(190, 97)
        Me.lblSaveMessage.Name = "lblSaveMessage"
        Me.lblSaveMessage.Size = New System.Drawing.Size(216, 27)
        Me.lblSaveMessage.TabIndex = 2
        Me.lblSaveMessage.Text = "Mask saved to database."
        Me.lblSaveMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSaveMessage.Visible = False
        '
        'lvMasks
        '
        Me.lvMasks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colMaskName})
        Me.lvMasks.Dock = System.Windows.Forms.DockStyle.Left
        Me.lvMasks.FullRowSelect = True
        ListViewGroup1.Header = "Segmented"
        ListViewGroup1.Name = "lvgSegmented"
        ListViewGroup2.Header = "Trace Masks"
        ListViewGroup2.Name = "lvgTraceMasks"
        Me.lvMasks.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1, ListViewGroup2})
        Me.lvMasks.HideSelection = False
        Me.lvMasks.Location = New System.Drawing.Point(3, 3)
        Me.lvMasks.MultiSelect = False
        Me.lvMasks.Name = "lvMasks"
        Me.lvMasks.Size = New System.Drawing.Size(114, 297)
        Me.lvMasks.TabIndex = 0
        Me.lvMasks.UseCompatibleStateImageBehavior = False
        Me.lvMasks.View = System.Windows.Forms.View.Details
        '
        'colMaskName
        '
        Me.colMaskName.Text = "Mask name"
        Me.colMaskName.Width = 92
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Location = New System.Drawing.Point(3, 19)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(438, 64)
        Me.TextBox1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Label1.Size = New System.Drawing.Size(438, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "How to Edit Limit Lines"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HScrollBar1.Location = New System.Drawing.Point(2, 443)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(444, 19)
        Me.HScrollBar1.TabIndex = 3
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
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
        Me.pnlTitleBar.Size = New System.Drawing.Size(901, 22)
        Me.pnlTitleBar.TabIndex = 53
        '
        'bttnCloseApplication
        '
        Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
        Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"), System.Drawing.Image)
        Me.bttnCloseApplication.Location = New System.Drawing.Point(873, -3)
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
        Me.lblTitleBar.Size = New System.Drawing.Size(150, 16)
        Me.lblTitleBar.TabIndex = 0
        Me.lblTitleBar.Text = "Vision - Limit Line Editor"
        '
        'bttnShowHelp
        '
        Me.bttnShowHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnShowHelp.FlatAppearance.BorderSize = 0
        Me.bttnShowHelp.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnShowHelp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnShowHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnShowHelp.ImageKey = "Down"
        Me.bttnShowHelp.ImageList = Me.ImageList1
        Me.bttnShowHelp.Location = New System.Drawing.Point(423, 3)
        Me.bttnShowHelp.Name = "bttnShowHelp"
        Me.bttnShowHelp.Size = New System.Drawing.Size(17, 18)
        Me.bttnShowHelp.TabIndex = 4
        Me.bttnShowHelp.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Up")
        Me.ImageList1.Images.SetKeyName(1, "Down")
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.lblSaveMessage)
        Me.Panel1.Controls.Add(Me.lvMaskSegments)
        Me.Panel1.Controls.Add(Me.lvMasks)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 54)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel1.Size = New System.Drawing.Size(444, 303)
        Me.Panel1.TabIndex = 54
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Controls.Add(Me.bttnShowHelp)
        Me.Panel3.Controls.Add(Me.TextBox1)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(2, 357)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel3.Size = New System.Drawing.Size(444, 86)
        Me.Panel3.TabIndex = 55
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.pnlNotice)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(446, 54)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(457, 408)
        Me.Panel2.TabIndex = 2
        '
        'pnlNotice
        '
        Me.pnlNotice.BackColor = System.Drawing.Color.White
        Me.pnlNotice.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlNotice.Controls.Add(Me.bttnNotice)
        Me.pnlNotice.Controls.Add(Me.pctrNotice)
        Me.pnlNotice.Location = New System.Drawing.Point(32, 27)
        Me.pnlNotice.Name = "pnlNotice"
        Me.pnlNotice.Size = New System.Drawing.Size(404, 170)
        Me.pnlNotice.TabIndex = 0
        '
        'bttnNotice
        '
        Me.bttnNotice.Location = New System.Drawing.Point(162, 134)
        Me.bttnNotice.Name = "bttnNotice"
        Me.bttnNotice.Size = New System.Drawing.Size(77, 27)
        Me.bttnNotice.TabIndex = 1
        Me.bttnNotice.Text = "Ok"
        Me.bttnNotice.UseVisualStyleBackColor = True
        '
        'pctrNotice
        '
        Me.pctrNotice.Image = CType(resources.GetObject("pctrNotice.Image"), System.Drawing.Image)
        Me.pctrNotice.Location = New System.Drawing.Point(7, 9)
        Me.pctrNotice.Name = "pctrNotice"
        Me.pctrNotice.Size = New System.Drawing.Size(391, 124)
        Me.pctrNotice.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctrNotice.TabIndex = 0
        Me.pctrNotice.TabStop = False
        '
        'frmMaskEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(905, 464)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.GTrackBar1)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMaskEditor"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Vision - Limit Line Editor"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.pnlNotice.ResumeLayout(False)
        Me.pnlNotice.PerformLayout()
        CType(Me.pctrNotice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lvMaskSegments As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents bttnNewMask As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bttnAddSegment As System.Windows.Forms.ToolStripButton
    Friend WithEvents bttnDeleteSegment As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bttnSplitSegment As System.Windows.Forms.ToolStripButton
    Friend WithEvents bttnJoinSegment As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bttnDrawSegment As System.Windows.Forms.ToolStripButton
    Friend WithEvents bttnEditSegment As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bttnCreateEnvelope As System.Windows.Forms.ToolStripButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bttnMaxHold As System.Windows.Forms.ToolStripButton
    Friend WithEvents lvMasks As System.Windows.Forms.ListView
    Friend WithEvents colMaskName As System.Windows.Forms.ColumnHeader
    Friend WithEvents bttnSmoothing As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents menuSmoothing1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSmoothing2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSmoothing3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSmoothing4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSmoothing5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSmoothing6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSmoothing7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSmoothing8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSmoothing9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSmoothing10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bttnOffset As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents menuOffset05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuOffset10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuOffset15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuOffset20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuOffset25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuOffset30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuOffset40 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuOffset50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bttnExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents bttnImport As System.Windows.Forms.ToolStripButton
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents bttnCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents GTrackBar1 As gTrackBar.gTrackBar
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents menuOffset100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuOffset150 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuOffset200 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuOffset75 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuOffset125 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuOffset175 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bttnSaveMask As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bttnFillMask As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlNotice As System.Windows.Forms.Panel
    Friend WithEvents bttnNotice As System.Windows.Forms.Button
    Friend WithEvents pctrNotice As System.Windows.Forms.PictureBox
    Friend WithEvents bttnDuplicateMask As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblSaveMessage As System.Windows.Forms.Label
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents bttnShowHelp As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel2 As Vision.ThePanel
End Class
