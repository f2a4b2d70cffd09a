<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKeyBoardHints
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
        Me.lblHints = New System.Windows.Forms.Label()
        Me.bttnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblHints
        '
        Me.lblHints.Location = New System.Drawing.Point(12, 9)
        Me.lblHints.Name = "lblHints"
        Me.lblHints.Size = New System.Drawing.Size(420, 250)
        Me.lblHints.TabIndex = 0
        Me.lblHints.Text = "Trace graph" & vbCrLf &
            "  Click" & vbTab & vbTab & "Set the marker" & vbCrLf &
            "  Ctrl + Click" & vbTab & "Set the marker on the nearby peak" & vbCrLf &
            "  Shift + Click" & vbTab & "Set the delta marker" & vbCrLf &
            "  Wheel" & vbTab & vbTab & "Move the marker one point" & vbCrLf &
            "  Shift + Wheel" & vbTab & "Move the delta marker one point" & vbCrLf &
            "  Wheel on the level scale: top or bottom quarter moves the reference level," & vbCrLf &
            "  middle changes dB per division" & vbCrLf & vbCrLf &
            "Spectrogram" & vbCrLf &
            "  Click" & vbTab & vbTab & "Show that trace" & vbCrLf &
            "  Alt or Ctrl held" & vbTab & "Show a cursor line" & vbCrLf & vbCrLf &
            "Trace Monitor" & vbCrLf &
            "  Alt + P" & vbTab & vbTab & "Collapse or expand the sweep parameters" & vbCrLf &
            "  Ctrl + S" & vbTab & vbTab & "Show or hide groups" & vbCrLf &
            "  Esc" & vbTab & vbTab & "Clear the selected channels"
        '
        'bttnClose
        '
        Me.bttnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bttnClose.Location = New System.Drawing.Point(357, 266)
        Me.bttnClose.Name = "bttnClose"
        Me.bttnClose.Size = New System.Drawing.Size(75, 23)
        Me.bttnClose.TabIndex = 1
        Me.bttnClose.Text = "Close"
        Me.bttnClose.UseVisualStyleBackColor = True
        '
        'frmKeyBoardHints
        '
        Me.AcceptButton = Me.bttnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.bttnClose
        Me.ClientSize = New System.Drawing.Size(444, 301)
        Me.Controls.Add(Me.bttnClose)
        Me.Controls.Add(Me.lblHints)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmKeyBoardHints"
        Me.ShowInTaskbar = False
        Me.Text = "Keyboard Hints"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblHints As System.Windows.Forms.Label
    Friend WithEvents bttnClose As System.Windows.Forms.Button
End Class
