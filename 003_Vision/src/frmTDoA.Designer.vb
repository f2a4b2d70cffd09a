<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTDoA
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTDoA))
        Me.TdoaControl1 = New VisionAPI.TDOAControl()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TdoaControl1
        '
        Me.TdoaControl1.AutoReferenceLevels = True
        Me.TdoaControl1.AverageCount = 30
        Me.TdoaControl1.AverageDistances = True
        Me.TdoaControl1.CaptureBandwidth = "267 kHz"
        Me.TdoaControl1.CenterFrequency = "96.1000 MHz"
        Me.TdoaControl1.ConfigurationFile = ""
        Me.TdoaControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TdoaControl1.DrawEstimateLines = True
        Me.TdoaControl1.DrawHeatMap = False
        Me.TdoaControl1.DrawSweepTrace = False
        Me.TdoaControl1.GraphMode = VisionAPI.TDOAControl.ChartType.SignalTrace
        Me.TdoaControl1.Location = New System.Drawing.Point(0, 0)
        Me.TdoaControl1.MapCenter = CType(resources.GetObject("TdoaControl1.MapCenter"), System.Drawing.PointF)
        Me.TdoaControl1.MapSource = CType(1, VisionAPI.TDOAControl.TDOA_MapSource)
        Me.TdoaControl1.MapZoom = 4
        Me.TdoaControl1.Margin = New System.Windows.Forms.Padding(6)
        Me.TdoaControl1.MinimumSize = New System.Drawing.Size(442, 254)
        Me.TdoaControl1.MovingAverageCount = 3
        Me.TdoaControl1.Name = "TdoaControl1"
        Me.TdoaControl1.OfflineMap = ""
        Me.TdoaControl1.ReportFolder = "C:\Users\user01\AppData\Roaming\Vision"
        Me.TdoaControl1.ShowCorrelationResults = True
        Me.TdoaControl1.ShowGraphs = True
        Me.TdoaControl1.ShowHelp = False
        Me.TdoaControl1.ShowMap = True
        Me.TdoaControl1.ShowMobileTracking = True
        Me.TdoaControl1.ShowScreenShot = False
        Me.TdoaControl1.ShowViewOptions = True
        Me.TdoaControl1.Size = New System.Drawing.Size(1142, 624)
        Me.TdoaControl1.TabIndex = 0
        Me.TdoaControl1.TrackMovingTarget = False
        Me.TdoaControl1.WaitForPeak = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(467, 30)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(45, 24)
        Me.MenuStrip1.TabIndex = 35
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.ToolStripSeparator4, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.FileToolStripMenuItem.MergeIndex = 0
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(100, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = CType(resources.GetObject("ExitToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'frmTDoA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1142, 624)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.TdoaControl1)
        Me.Name = "frmTDoA"
        Me.Text = "Vision API - TDOA Example"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TdoaControl1 As VisionAPI.TDOAControl
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
End Class
