<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChannelDelay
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChannelDelay))
        Me.lbl1 = New System.Windows.Forms.Label
        Me.lblUnits1 = New System.Windows.Forms.Label
        Me.lblUnits2 = New System.Windows.Forms.Label
        Me.lbl2 = New System.Windows.Forms.Label
        Me.lblUnits3 = New System.Windows.Forms.Label
        Me.lbl3 = New System.Windows.Forms.Label
        Me.lblUnits4 = New System.Windows.Forms.Label
        Me.lbl4 = New System.Windows.Forms.Label
        Me.lblUnits5 = New System.Windows.Forms.Label
        Me.lbl5 = New System.Windows.Forms.Label
        Me.lblUnits6 = New System.Windows.Forms.Label
        Me.lbl6 = New System.Windows.Forms.Label
        Me.lblUnits7 = New System.Windows.Forms.Label
        Me.lbl7 = New System.Windows.Forms.Label
        Me.lblUnits8 = New System.Windows.Forms.Label
        Me.lbl8 = New System.Windows.Forms.Label
        Me.lblUnits9 = New System.Windows.Forms.Label
        Me.lbl9 = New System.Windows.Forms.Label
        Me.lblUnits10 = New System.Windows.Forms.Label
        Me.lbl10 = New System.Windows.Forms.Label
        Me.lblUnits11 = New System.Windows.Forms.Label
        Me.lbl11 = New System.Windows.Forms.Label
        Me.lblUnits12 = New System.Windows.Forms.Label
        Me.lbl12 = New System.Windows.Forms.Label
        Me.txt1 = New System.Windows.Forms.TextBox
        Me.txt2 = New System.Windows.Forms.TextBox
        Me.txt3 = New System.Windows.Forms.TextBox
        Me.txt4 = New System.Windows.Forms.TextBox
        Me.txt5 = New System.Windows.Forms.TextBox
        Me.txt6 = New System.Windows.Forms.TextBox
        Me.txt7 = New System.Windows.Forms.TextBox
        Me.txt8 = New System.Windows.Forms.TextBox
        Me.txt9 = New System.Windows.Forms.TextBox
        Me.txt10 = New System.Windows.Forms.TextBox
        Me.txt11 = New System.Windows.Forms.TextBox
        Me.txt12 = New System.Windows.Forms.TextBox
        Me.txt24 = New System.Windows.Forms.TextBox
        Me.txt23 = New System.Windows.Forms.TextBox
        Me.txt22 = New System.Windows.Forms.TextBox
        Me.txt21 = New System.Windows.Forms.TextBox
        Me.txt20 = New System.Windows.Forms.TextBox
        Me.txt19 = New System.Windows.Forms.TextBox
        Me.txt18 = New System.Windows.Forms.TextBox
        Me.txt17 = New System.Windows.Forms.TextBox
        Me.txt16 = New System.Windows.Forms.TextBox
        Me.txt15 = New System.Windows.Forms.TextBox
        Me.txt14 = New System.Windows.Forms.TextBox
        Me.txt13 = New System.Windows.Forms.TextBox
        Me.lblUnits24 = New System.Windows.Forms.Label
        Me.lbl24 = New System.Windows.Forms.Label
        Me.lblUnits23 = New System.Windows.Forms.Label
        Me.lbl23 = New System.Windows.Forms.Label
        Me.lblUnits22 = New System.Windows.Forms.Label
        Me.lbl22 = New System.Windows.Forms.Label
        Me.lblUnits21 = New System.Windows.Forms.Label
        Me.lbl21 = New System.Windows.Forms.Label
        Me.lblUnits20 = New System.Windows.Forms.Label
        Me.lbl20 = New System.Windows.Forms.Label
        Me.lblUnits19 = New System.Windows.Forms.Label
        Me.lbl19 = New System.Windows.Forms.Label
        Me.lblUnits18 = New System.Windows.Forms.Label
        Me.lbl18 = New System.Windows.Forms.Label
        Me.lblUnits17 = New System.Windows.Forms.Label
        Me.lbl17 = New System.Windows.Forms.Label
        Me.lblUnits16 = New System.Windows.Forms.Label
        Me.lbl16 = New System.Windows.Forms.Label
        Me.lblUnits15 = New System.Windows.Forms.Label
        Me.lbl15 = New System.Windows.Forms.Label
        Me.lblUnits14 = New System.Windows.Forms.Label
        Me.lbl14 = New System.Windows.Forms.Label
        Me.lblUnits13 = New System.Windows.Forms.Label
        Me.lbl13 = New System.Windows.Forms.Label
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.bttnSave = New System.Windows.Forms.Button
        Me.bttnCancel = New System.Windows.Forms.Button
        Me.bttnSetAll = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlTitleBar = New System.Windows.Forms.Panel
        Me.bttnCloseApplication = New System.Windows.Forms.Button
        Me.lblTitleBar = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.pnlTitleBar.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Location = New System.Drawing.Point(19, 16)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(58, 13)
        Me.lbl1.TabIndex = 1
        Me.lbl1.Text = "Channel 1:"
        '
        'lblUnits1
        '
        Me.lblUnits1.AutoSize = True
        Me.lblUnits1.Location = New System.Drawing.Point(139, 16)
        Me.lblUnits1.Name = "lblUnits1"
        Me.lblUnits1.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits1.TabIndex = 3
        Me.lblUnits1.Text = "ns"
        '
        'lblUnits2
        '
        Me.lblUnits2.AutoSize = True
        Me.lblUnits2.Location = New System.Drawing.Point(139, 39)
        Me.lblUnits2.Name = "lblUnits2"
        Me.lblUnits2.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits2.TabIndex = 6
        Me.lblUnits2.Text = "ns"
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.Location = New System.Drawing.Point(19, 39)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(58, 13)
        Me.lbl2.TabIndex = 4
        Me.lbl2.Text = "Channel 2:"
        '
        'lblUnits3
        '
        Me.lblUnits3.AutoSize = True
        Me.lblUnits3.Location = New System.Drawing.Point(139, 62)
        Me.lblUnits3.Name = "lblUnits3"
        Me.lblUnits3.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits3.TabIndex = 9
        Me.lblUnits3.Text = "ns"
        '
        'lbl3
        '
        Me.lbl3.AutoSize = True
        Me.lbl3.Location = New System.Drawing.Point(19, 62)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(58, 13)
        Me.lbl3.TabIndex = 7
        Me.lbl3.Text = "Channel 3:"
        '
        'lblUnits4
        '
        Me.lblUnits4.AutoSize = True
        Me.lblUnits4.Location = New System.Drawing.Point(139, 85)
        Me.lblUnits4.Name = "lblUnits4"
        Me.lblUnits4.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits4.TabIndex = 12
        Me.lblUnits4.Text = "ns"
        '
        'lbl4
        '
        Me.lbl4.AutoSize = True
        Me.lbl4.Location = New System.Drawing.Point(19, 85)
        Me.lbl4.Name = "lbl4"
        Me.lbl4.Size = New System.Drawing.Size(58, 13)
        Me.lbl4.TabIndex = 10
        Me.lbl4.Text = "Channel 4:"
        '
        'lblUnits5
        '
        Me.lblUnits5.AutoSize = True
        Me.lblUnits5.Location = New System.Drawing.Point(139, 108)
        Me.lblUnits5.Name = "lblUnits5"
        Me.lblUnits5.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits5.TabIndex = 15
        Me.lblUnits5.Text = "ns"
        '
        'lbl5
        '
        Me.lbl5.AutoSize = True
        Me.lbl5.Location = New System.Drawing.Point(19, 108)
        Me.lbl5.Name = "lbl5"
        Me.lbl5.Size = New System.Drawing.Size(58, 13)
        Me.lbl5.TabIndex = 13
        Me.lbl5.Text = "Channel 5:"
        '
        'lblUnits6
        '
        Me.lblUnits6.AutoSize = True
        Me.lblUnits6.Location = New System.Drawing.Point(139, 131)
        Me.lblUnits6.Name = "lblUnits6"
        Me.lblUnits6.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits6.TabIndex = 18
        Me.lblUnits6.Text = "ns"
        '
        'lbl6
        '
        Me.lbl6.AutoSize = True
        Me.lbl6.Location = New System.Drawing.Point(19, 131)
        Me.lbl6.Name = "lbl6"
        Me.lbl6.Size = New System.Drawing.Size(58, 13)
        Me.lbl6.TabIndex = 16
        Me.lbl6.Text = "Channel 6:"
        '
        'lblUnits7
        '
        Me.lblUnits7.AutoSize = True
        Me.lblUnits7.Location = New System.Drawing.Point(139, 154)
        Me.lblUnits7.Name = "lblUnits7"
        Me.lblUnits7.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits7.TabIndex = 21
        Me.lblUnits7.Text = "ns"
        '
        'lbl7
        '
        Me.lbl7.AutoSize = True
        Me.lbl7.Location = New System.Drawing.Point(19, 154)
        Me.lbl7.Name = "lbl7"
        Me.lbl7.Size = New System.Drawing.Size(58, 13)
        Me.lbl7.TabIndex = 19
        Me.lbl7.Text = "Channel 7:"
        '
        'lblUnits8
        '
        Me.lblUnits8.AutoSize = True
        Me.lblUnits8.Location = New System.Drawing.Point(139, 177)
        Me.lblUnits8.Name = "lblUnits8"
        Me.lblUnits8.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits8.TabIndex = 24
        Me.lblUnits8.Text = "ns"
        '
        'lbl8
        '
        Me.lbl8.AutoSize = True
        Me.lbl8.Location = New System.Drawing.Point(19, 177)
        Me.lbl8.Name = "lbl8"
        Me.lbl8.Size = New System.Drawing.Size(58, 13)
        Me.lbl8.TabIndex = 22
        Me.lbl8.Text = "Channel 8:"
        '
        'lblUnits9
        '
        Me.lblUnits9.AutoSize = True
        Me.lblUnits9.Location = New System.Drawing.Point(139, 200)
        Me.lblUnits9.Name = "lblUnits9"
        Me.lblUnits9.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits9.TabIndex = 27
        Me.lblUnits9.Text = "ns"
        '
        'lbl9
        '
        Me.lbl9.AutoSize = True
        Me.lbl9.Location = New System.Drawing.Point(19, 200)
        Me.lbl9.Name = "lbl9"
        Me.lbl9.Size = New System.Drawing.Size(58, 13)
        Me.lbl9.TabIndex = 25
        Me.lbl9.Text = "Channel 9:"
        '
        'lblUnits10
        '
        Me.lblUnits10.AutoSize = True
        Me.lblUnits10.Location = New System.Drawing.Point(139, 223)
        Me.lblUnits10.Name = "lblUnits10"
        Me.lblUnits10.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits10.TabIndex = 30
        Me.lblUnits10.Text = "ns"
        '
        'lbl10
        '
        Me.lbl10.AutoSize = True
        Me.lbl10.Location = New System.Drawing.Point(19, 223)
        Me.lbl10.Name = "lbl10"
        Me.lbl10.Size = New System.Drawing.Size(64, 13)
        Me.lbl10.TabIndex = 28
        Me.lbl10.Text = "Channel 10:"
        '
        'lblUnits11
        '
        Me.lblUnits11.AutoSize = True
        Me.lblUnits11.Location = New System.Drawing.Point(139, 246)
        Me.lblUnits11.Name = "lblUnits11"
        Me.lblUnits11.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits11.TabIndex = 33
        Me.lblUnits11.Text = "ns"
        '
        'lbl11
        '
        Me.lbl11.AutoSize = True
        Me.lbl11.Location = New System.Drawing.Point(19, 246)
        Me.lbl11.Name = "lbl11"
        Me.lbl11.Size = New System.Drawing.Size(64, 13)
        Me.lbl11.TabIndex = 31
        Me.lbl11.Text = "Channel 11:"
        '
        'lblUnits12
        '
        Me.lblUnits12.AutoSize = True
        Me.lblUnits12.Location = New System.Drawing.Point(139, 269)
        Me.lblUnits12.Name = "lblUnits12"
        Me.lblUnits12.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits12.TabIndex = 36
        Me.lblUnits12.Text = "ns"
        '
        'lbl12
        '
        Me.lbl12.AutoSize = True
        Me.lbl12.Location = New System.Drawing.Point(19, 269)
        Me.lbl12.Name = "lbl12"
        Me.lbl12.Size = New System.Drawing.Size(64, 13)
        Me.lbl12.TabIndex = 34
        Me.lbl12.Text = "Channel 12:"
        '
        'txt1
        '
        Me.txt1.Location = New System.Drawing.Point(89, 11)
        Me.txt1.MaxLength = 4
        Me.txt1.Name = "txt1"
        Me.txt1.Size = New System.Drawing.Size(44, 20)
        Me.txt1.TabIndex = 2
        Me.txt1.Text = "0"
        Me.txt1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt2
        '
        Me.txt2.Location = New System.Drawing.Point(89, 34)
        Me.txt2.MaxLength = 4
        Me.txt2.Name = "txt2"
        Me.txt2.Size = New System.Drawing.Size(44, 20)
        Me.txt2.TabIndex = 5
        Me.txt2.Text = "0"
        Me.txt2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt3
        '
        Me.txt3.Location = New System.Drawing.Point(89, 57)
        Me.txt3.MaxLength = 4
        Me.txt3.Name = "txt3"
        Me.txt3.Size = New System.Drawing.Size(44, 20)
        Me.txt3.TabIndex = 8
        Me.txt3.Text = "0"
        Me.txt3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt4
        '
        Me.txt4.Location = New System.Drawing.Point(89, 80)
        Me.txt4.MaxLength = 4
        Me.txt4.Name = "txt4"
        Me.txt4.Size = New System.Drawing.Size(44, 20)
        Me.txt4.TabIndex = 11
        Me.txt4.Text = "0"
        Me.txt4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt5
        '
        Me.txt5.Location = New System.Drawing.Point(89, 103)
        Me.txt5.MaxLength = 4
        Me.txt5.Name = "txt5"
        Me.txt5.Size = New System.Drawing.Size(44, 20)
        Me.txt5.TabIndex = 14
        Me.txt5.Text = "0"
        Me.txt5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt6
        '
        Me.txt6.Location = New System.Drawing.Point(89, 126)
        Me.txt6.MaxLength = 4
        Me.txt6.Name = "txt6"
        Me.txt6.Size = New System.Drawing.Size(44, 20)
        Me.txt6.TabIndex = 17
        Me.txt6.Text = "0"
        Me.txt6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt7
        '
        Me.txt7.Location = New System.Drawing.Point(89, 149)
        Me.txt7.MaxLength = 4
        Me.txt7.Name = "txt7"
        Me.txt7.Size = New System.Drawing.Size(44, 20)
        Me.txt7.TabIndex = 20
        Me.txt7.Text = "0"
        Me.txt7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt8
        '
        Me.txt8.Location = New System.Drawing.Point(89, 172)
        Me.txt8.MaxLength = 4
        Me.txt8.Name = "txt8"
        Me.txt8.Size = New System.Drawing.Size(44, 20)
        Me.txt8.TabIndex = 23
        Me.txt8.Text = "0"
        Me.txt8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt9
        '
        Me.txt9.Location = New System.Drawing.Point(89, 195)
        Me.txt9.MaxLength = 4
        Me.txt9.Name = "txt9"
        Me.txt9.Size = New System.Drawing.Size(44, 20)
        Me.txt9.TabIndex = 26
        Me.txt9.Text = "0"
        Me.txt9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt10
        '
        Me.txt10.Location = New System.Drawing.Point(89, 218)
        Me.txt10.MaxLength = 4
        Me.txt10.Name = "txt10"
        Me.txt10.Size = New System.Drawing.Size(44, 20)
        Me.txt10.TabIndex = 29
        Me.txt10.Text = "0"
        Me.txt10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt11
        '
        Me.txt11.Location = New System.Drawing.Point(89, 241)
        Me.txt11.MaxLength = 4
        Me.txt11.Name = "txt11"
        Me.txt11.Size = New System.Drawing.Size(44, 20)
        Me.txt11.TabIndex = 32
        Me.txt11.Text = "0"
        Me.txt11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt12
        '
        Me.txt12.Location = New System.Drawing.Point(89, 264)
        Me.txt12.MaxLength = 4
        Me.txt12.Name = "txt12"
        Me.txt12.Size = New System.Drawing.Size(44, 20)
        Me.txt12.TabIndex = 35
        Me.txt12.Text = "0"
        Me.txt12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt24
        '
        Me.txt24.Location = New System.Drawing.Point(272, 264)
        Me.txt24.MaxLength = 4
        Me.txt24.Name = "txt24"
        Me.txt24.Size = New System.Drawing.Size(44, 20)
        Me.txt24.TabIndex = 71
        Me.txt24.Text = "0"
        Me.txt24.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt23
        '
        Me.txt23.Location = New System.Drawing.Point(272, 241)
        Me.txt23.MaxLength = 4
        Me.txt23.Name = "txt23"
        Me.txt23.Size = New System.Drawing.Size(44, 20)
        Me.txt23.TabIndex = 68
        Me.txt23.Text = "0"
        Me.txt23.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt22
        '
        Me.txt22.Location = New System.Drawing.Point(272, 218)
        Me.txt22.MaxLength = 4
        Me.txt22.Name = "txt22"
        Me.txt22.Size = New System.Drawing.Size(44, 20)
        Me.txt22.TabIndex = 65
        Me.txt22.Text = "0"
        Me.txt22.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt21
        '
        Me.txt21.Location = New System.Drawing.Point(272, 195)
        Me.txt21.MaxLength = 4
        Me.txt21.Name = "txt21"
        Me.txt21.Size = New System.Drawing.Size(44, 20)
        Me.txt21.TabIndex = 62
        Me.txt21.Text = "0"
        Me.txt21.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt20
        '
        Me.txt20.Location = New System.Drawing.Point(272, 172)
        Me.txt20.MaxLength = 4
        Me.txt20.Name = "txt20"
        Me.txt20.Size = New System.Drawing.Size(44, 20)
        Me.txt20.TabIndex = 59
        Me.txt20.Text = "0"
        Me.txt20.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt19
        '
        Me.txt19.Location = New System.Drawing.Point(272, 149)
        Me.txt19.MaxLength = 4
        Me.txt19.Name = "txt19"
        Me.txt19.Size = New System.Drawing.Size(44, 20)
        Me.txt19.TabIndex = 56
        Me.txt19.Text = "0"
        Me.txt19.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt18
        '
        Me.txt18.Location = New System.Drawing.Point(272, 126)
        Me.txt18.MaxLength = 4
        Me.txt18.Name = "txt18"
        Me.txt18.Size = New System.Drawing.Size(44, 20)
        Me.txt18.TabIndex = 53
        Me.txt18.Text = "0"
        Me.txt18.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt17
        '
        Me.txt17.Location = New System.Drawing.Point(272, 103)
        Me.txt17.MaxLength = 4
        Me.txt17.Name = "txt17"
        Me.txt17.Size = New System.Drawing.Size(44, 20)
        Me.txt17.TabIndex = 50
        Me.txt17.Text = "0"
        Me.txt17.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt16
        '
        Me.txt16.Location = New System.Drawing.Point(272, 80)
        Me.txt16.MaxLength = 4
        Me.txt16.Name = "txt16"
        Me.txt16.Size = New System.Drawing.Size(44, 20)
        Me.txt16.TabIndex = 47
        Me.txt16.Text = "0"
        Me.txt16.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt15
        '
        Me.txt15.Location = New System.Drawing.Point(272, 57)
        Me.txt15.MaxLength = 4
        Me.txt15.Name = "txt15"
        Me.txt15.Size = New System.Drawing.Size(44, 20)
        Me.txt15.TabIndex = 44
        Me.txt15.Text = "0"
        Me.txt15.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt14
        '
        Me.txt14.Location = New System.Drawing.Point(272, 34)
        Me.txt14.MaxLength = 4
        Me.txt14.Name = "txt14"
        Me.txt14.Size = New System.Drawing.Size(44, 20)
        Me.txt14.TabIndex = 41
        Me.txt14.Text = "0"
        Me.txt14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt13
        '
        Me.txt13.Location = New System.Drawing.Point(272, 11)
        Me.txt13.MaxLength = 4
        Me.txt13.Name = "txt13"
        Me.txt13.Size = New System.Drawing.Size(44, 20)
        Me.txt13.TabIndex = 38
        Me.txt13.Text = "0"
        Me.txt13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblUnits24
        '
        Me.lblUnits24.AutoSize = True
        Me.lblUnits24.Location = New System.Drawing.Point(322, 269)
        Me.lblUnits24.Name = "lblUnits24"
        Me.lblUnits24.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits24.TabIndex = 72
        Me.lblUnits24.Text = "ns"
        '
        'lbl24
        '
        Me.lbl24.AutoSize = True
        Me.lbl24.Location = New System.Drawing.Point(202, 269)
        Me.lbl24.Name = "lbl24"
        Me.lbl24.Size = New System.Drawing.Size(64, 13)
        Me.lbl24.TabIndex = 70
        Me.lbl24.Text = "Channel 24:"
        '
        'lblUnits23
        '
        Me.lblUnits23.AutoSize = True
        Me.lblUnits23.Location = New System.Drawing.Point(322, 246)
        Me.lblUnits23.Name = "lblUnits23"
        Me.lblUnits23.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits23.TabIndex = 69
        Me.lblUnits23.Text = "ns"
        '
        'lbl23
        '
        Me.lbl23.AutoSize = True
        Me.lbl23.Location = New System.Drawing.Point(202, 246)
        Me.lbl23.Name = "lbl23"
        Me.lbl23.Size = New System.Drawing.Size(64, 13)
        Me.lbl23.TabIndex = 67
        Me.lbl23.Text = "Channel 23:"
        '
        'lblUnits22
        '
        Me.lblUnits22.AutoSize = True
        Me.lblUnits22.Location = New System.Drawing.Point(322, 223)
        Me.lblUnits22.Name = "lblUnits22"
        Me.lblUnits22.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits22.TabIndex = 66
        Me.lblUnits22.Text = "ns"
        '
        'lbl22
        '
        Me.lbl22.AutoSize = True
        Me.lbl22.Location = New System.Drawing.Point(202, 223)
        Me.lbl22.Name = "lbl22"
        Me.lbl22.Size = New System.Drawing.Size(64, 13)
        Me.lbl22.TabIndex = 64
        Me.lbl22.Text = "Channel 22:"
        '
        'lblUnits21
        '
        Me.lblUnits21.AutoSize = True
        Me.lblUnits21.Location = New System.Drawing.Point(322, 200)
        Me.lblUnits21.Name = "lblUnits21"
        Me.lblUnits21.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits21.TabIndex = 63
        Me.lblUnits21.Text = "ns"
        '
        'lbl21
        '
        Me.lbl21.AutoSize = True
        Me.lbl21.Location = New System.Drawing.Point(202, 200)
        Me.lbl21.Name = "lbl21"
        Me.lbl21.Size = New System.Drawing.Size(64, 13)
        Me.lbl21.TabIndex = 61
        Me.lbl21.Text = "Channel 21:"
        '
        'lblUnits20
        '
        Me.lblUnits20.AutoSize = True
        Me.lblUnits20.Location = New System.Drawing.Point(322, 177)
        Me.lblUnits20.Name = "lblUnits20"
        Me.lblUnits20.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits20.TabIndex = 60
        Me.lblUnits20.Text = "ns"
        '
        'lbl20
        '
        Me.lbl20.AutoSize = True
        Me.lbl20.Location = New System.Drawing.Point(202, 177)
        Me.lbl20.Name = "lbl20"
        Me.lbl20.Size = New System.Drawing.Size(64, 13)
        Me.lbl20.TabIndex = 58
        Me.lbl20.Text = "Channel 20:"
        '
        'lblUnits19
        '
        Me.lblUnits19.AutoSize = True
        Me.lblUnits19.Location = New System.Drawing.Point(322, 154)
        Me.lblUnits19.Name = "lblUnits19"
        Me.lblUnits19.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits19.TabIndex = 57
        Me.lblUnits19.Text = "ns"
        '
        'lbl19
        '
        Me.lbl19.AutoSize = True
        Me.lbl19.Location = New System.Drawing.Point(202, 154)
        Me.lbl19.Name = "lbl19"
        Me.lbl19.Size = New System.Drawing.Size(64, 13)
        Me.lbl19.TabIndex = 55
        Me.lbl19.Text = "Channel 19:"
        '
        'lblUnits18
        '
        Me.lblUnits18.AutoSize = True
        Me.lblUnits18.Location = New System.Drawing.Point(322, 131)
        Me.lblUnits18.Name = "lblUnits18"
        Me.lblUnits18.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits18.TabIndex = 54
        Me.lblUnits18.Text = "ns"
        '
        'lbl18
        '
        Me.lbl18.AutoSize = True
        Me.lbl18.Location = New System.Drawing.Point(202, 131)
        Me.lbl18.Name = "lbl18"
        Me.lbl18.Size = New System.Drawing.Size(64, 13)
        Me.lbl18.TabIndex = 52
        Me.lbl18.Text = "Channel 18:"
        '
        'lblUnits17
        '
        Me.lblUnits17.AutoSize = True
        Me.lblUnits17.Location = New System.Drawing.Point(322, 108)
        Me.lblUnits17.Name = "lblUnits17"
        Me.lblUnits17.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits17.TabIndex = 51
        Me.lblUnits17.Text = "ns"
        '
        'lbl17
        '
        Me.lbl17.AutoSize = True
        Me.lbl17.Location = New System.Drawing.Point(202, 108)
        Me.lbl17.Name = "lbl17"
        Me.lbl17.Size = New System.Drawing.Size(64, 13)
        Me.lbl17.TabIndex = 49
        Me.lbl17.Text = "Channel 17:"
        '
        'lblUnits16
        '
        Me.lblUnits16.AutoSize = True
        Me.lblUnits16.Location = New System.Drawing.Point(322, 85)
        Me.lblUnits16.Name = "lblUnits16"
        Me.lblUnits16.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits16.TabIndex = 48
        Me.lblUnits16.Text = "ns"
        '
        'lbl16
        '
        Me.lbl16.AutoSize = True
        Me.lbl16.Location = New System.Drawing.Point(202, 85)
        Me.lbl16.Name = "lbl16"
        Me.lbl16.Size = New System.Drawing.Size(64, 13)
        Me.lbl16.TabIndex = 46
        Me.lbl16.Text = "Channel 16:"
        '
        'lblUnits15
        '
        Me.lblUnits15.AutoSize = True
        Me.lblUnits15.Location = New System.Drawing.Point(322, 62)
        Me.lblUnits15.Name = "lblUnits15"
        Me.lblUnits15.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits15.TabIndex = 45
        Me.lblUnits15.Text = "ns"
        '
        'lbl15
        '
        Me.lbl15.AutoSize = True
        Me.lbl15.Location = New System.Drawing.Point(202, 62)
        Me.lbl15.Name = "lbl15"
        Me.lbl15.Size = New System.Drawing.Size(64, 13)
        Me.lbl15.TabIndex = 43
        Me.lbl15.Text = "Channel 15:"
        '
        'lblUnits14
        '
        Me.lblUnits14.AutoSize = True
        Me.lblUnits14.Location = New System.Drawing.Point(322, 39)
        Me.lblUnits14.Name = "lblUnits14"
        Me.lblUnits14.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits14.TabIndex = 42
        Me.lblUnits14.Text = "ns"
        '
        'lbl14
        '
        Me.lbl14.AutoSize = True
        Me.lbl14.Location = New System.Drawing.Point(202, 39)
        Me.lbl14.Name = "lbl14"
        Me.lbl14.Size = New System.Drawing.Size(64, 13)
        Me.lbl14.TabIndex = 40
        Me.lbl14.Text = "Channel 14:"
        '
        'lblUnits13
        '
        Me.lblUnits13.AutoSize = True
        Me.lblUnits13.Location = New System.Drawing.Point(322, 16)
        Me.lblUnits13.Name = "lblUnits13"
        Me.lblUnits13.Size = New System.Drawing.Size(18, 13)
        Me.lblUnits13.TabIndex = 39
        Me.lblUnits13.Text = "ns"
        '
        'lbl13
        '
        Me.lbl13.AutoSize = True
        Me.lbl13.Location = New System.Drawing.Point(202, 16)
        Me.lbl13.Name = "lbl13"
        Me.lbl13.Size = New System.Drawing.Size(64, 13)
        Me.lbl13.TabIndex = 37
        Me.lbl13.Text = "Channel 13:"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(2, 2)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(358, 357)
        Me.ShapeContainer1.TabIndex = 73
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 169
        Me.LineShape1.X2 = 169
        Me.LineShape1.Y1 = 11
        Me.LineShape1.Y2 = 279
        '
        'bttnSave
        '
        Me.bttnSave.Location = New System.Drawing.Point(184, 295)
        Me.bttnSave.Name = "bttnSave"
        Me.bttnSave.Size = New System.Drawing.Size(77, 29)
        Me.bttnSave.TabIndex = 74
        Me.bttnSave.Text = "Save && Exit"
        Me.bttnSave.UseVisualStyleBackColor = True
        '
        'bttnCancel
        '
        Me.bttnCancel.Location = New System.Drawing.Point(261, 295)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(77, 29)
        Me.bttnCancel.TabIndex = 75
        Me.bttnCancel.Text = "Cancel"
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'bttnSetAll
        '
        Me.bttnSetAll.Location = New System.Drawing.Point(57, 295)
        Me.bttnSetAll.Name = "bttnSetAll"
        Me.bttnSetAll.Size = New System.Drawing.Size(77, 29)
        Me.bttnSetAll.TabIndex = 76
        Me.bttnSetAll.Text = "Set All"
        Me.bttnSetAll.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.lbl1)
        Me.Panel1.Controls.Add(Me.bttnSetAll)
        Me.Panel1.Controls.Add(Me.lblUnits1)
        Me.Panel1.Controls.Add(Me.bttnCancel)
        Me.Panel1.Controls.Add(Me.lbl2)
        Me.Panel1.Controls.Add(Me.bttnSave)
        Me.Panel1.Controls.Add(Me.lblUnits2)
        Me.Panel1.Controls.Add(Me.txt24)
        Me.Panel1.Controls.Add(Me.lbl3)
        Me.Panel1.Controls.Add(Me.txt23)
        Me.Panel1.Controls.Add(Me.lblUnits3)
        Me.Panel1.Controls.Add(Me.txt22)
        Me.Panel1.Controls.Add(Me.lbl4)
        Me.Panel1.Controls.Add(Me.txt21)
        Me.Panel1.Controls.Add(Me.lblUnits4)
        Me.Panel1.Controls.Add(Me.txt20)
        Me.Panel1.Controls.Add(Me.lbl5)
        Me.Panel1.Controls.Add(Me.txt19)
        Me.Panel1.Controls.Add(Me.lblUnits5)
        Me.Panel1.Controls.Add(Me.txt18)
        Me.Panel1.Controls.Add(Me.lbl6)
        Me.Panel1.Controls.Add(Me.txt17)
        Me.Panel1.Controls.Add(Me.lblUnits6)
        Me.Panel1.Controls.Add(Me.txt16)
        Me.Panel1.Controls.Add(Me.lbl7)
        Me.Panel1.Controls.Add(Me.txt15)
        Me.Panel1.Controls.Add(Me.lblUnits7)
        Me.Panel1.Controls.Add(Me.txt14)
        Me.Panel1.Controls.Add(Me.lbl8)
        Me.Panel1.Controls.Add(Me.txt13)
        Me.Panel1.Controls.Add(Me.lblUnits8)
        Me.Panel1.Controls.Add(Me.lblUnits24)
        Me.Panel1.Controls.Add(Me.lbl9)
        Me.Panel1.Controls.Add(Me.lbl24)
        Me.Panel1.Controls.Add(Me.lblUnits9)
        Me.Panel1.Controls.Add(Me.lblUnits23)
        Me.Panel1.Controls.Add(Me.lbl10)
        Me.Panel1.Controls.Add(Me.lbl23)
        Me.Panel1.Controls.Add(Me.lblUnits10)
        Me.Panel1.Controls.Add(Me.lblUnits22)
        Me.Panel1.Controls.Add(Me.lbl11)
        Me.Panel1.Controls.Add(Me.lbl22)
        Me.Panel1.Controls.Add(Me.lblUnits11)
        Me.Panel1.Controls.Add(Me.lblUnits21)
        Me.Panel1.Controls.Add(Me.lbl12)
        Me.Panel1.Controls.Add(Me.lbl21)
        Me.Panel1.Controls.Add(Me.lblUnits12)
        Me.Panel1.Controls.Add(Me.lblUnits20)
        Me.Panel1.Controls.Add(Me.txt1)
        Me.Panel1.Controls.Add(Me.lbl20)
        Me.Panel1.Controls.Add(Me.txt2)
        Me.Panel1.Controls.Add(Me.lblUnits19)
        Me.Panel1.Controls.Add(Me.txt3)
        Me.Panel1.Controls.Add(Me.lbl19)
        Me.Panel1.Controls.Add(Me.txt4)
        Me.Panel1.Controls.Add(Me.lblUnits18)
        Me.Panel1.Controls.Add(Me.txt5)
        Me.Panel1.Controls.Add(Me.lbl18)
        Me.Panel1.Controls.Add(Me.txt6)
        Me.Panel1.Controls.Add(Me.lblUnits17)
        Me.Panel1.Controls.Add(Me.txt7)
        Me.Panel1.Controls.Add(Me.lbl17)
        Me.Panel1.Controls.Add(Me.txt8)
        Me.Panel1.Controls.Add(Me.lblUnits16)
        Me.Panel1.Controls.Add(Me.txt9)
        Me.Panel1.Controls.Add(Me.lbl16)
        Me.Panel1.Controls.Add(Me.txt10)
        Me.Panel1.Controls.Add(Me.lblUnits15)
        Me.Panel1.Controls.Add(Me.txt11)
        Me.Panel1.Controls.Add(Me.lbl15)
        Me.Panel1.Controls.Add(Me.txt12)
        Me.Panel1.Controls.Add(Me.lblUnits14)
        Me.Panel1.Controls.Add(Me.lbl13)
        Me.Panel1.Controls.Add(Me.lbl14)
        Me.Panel1.Controls.Add(Me.lblUnits13)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(2, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(358, 335)
        Me.Panel1.TabIndex = 77
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.pnlTitleBar.Controls.Add(Me.bttnCloseApplication)
        Me.pnlTitleBar.Controls.Add(Me.lblTitleBar)
        Me.pnlTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitleBar.Location = New System.Drawing.Point(1, 1)
        Me.pnlTitleBar.Name = "pnlTitleBar"
        Me.pnlTitleBar.Size = New System.Drawing.Size(385, 22)
        Me.pnlTitleBar.TabIndex = 13
        '
        'bttnCloseApplication
        '
        Me.bttnCloseApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCloseApplication.FlatAppearance.BorderSize = 0
        Me.bttnCloseApplication.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.bttnCloseApplication.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bttnCloseApplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnCloseApplication.Image = CType(resources.GetObject("bttnCloseApplication.Image"), System.Drawing.Image)
        Me.bttnCloseApplication.Location = New System.Drawing.Point(357, -3)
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
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(2, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(358, 22)
        Me.Panel2.TabIndex = 78
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Green
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(330, -3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(27, 24)
        Me.Button1.TabIndex = 3
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(2, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.Label1.Size = New System.Drawing.Size(215, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "MX280001A - Vision Software Suite"
        '
        'frmChannelDelay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(362, 361)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmChannelDelay"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Text = "Channel Delays"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lblUnits1 As System.Windows.Forms.Label
    Friend WithEvents lblUnits2 As System.Windows.Forms.Label
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents lblUnits3 As System.Windows.Forms.Label
    Friend WithEvents lbl3 As System.Windows.Forms.Label
    Friend WithEvents lblUnits4 As System.Windows.Forms.Label
    Friend WithEvents lbl4 As System.Windows.Forms.Label
    Friend WithEvents lblUnits5 As System.Windows.Forms.Label
    Friend WithEvents lbl5 As System.Windows.Forms.Label
    Friend WithEvents lblUnits6 As System.Windows.Forms.Label
    Friend WithEvents lbl6 As System.Windows.Forms.Label
    Friend WithEvents lblUnits7 As System.Windows.Forms.Label
    Friend WithEvents lbl7 As System.Windows.Forms.Label
    Friend WithEvents lblUnits8 As System.Windows.Forms.Label
    Friend WithEvents lbl8 As System.Windows.Forms.Label
    Friend WithEvents lblUnits9 As System.Windows.Forms.Label
    Friend WithEvents lbl9 As System.Windows.Forms.Label
    Friend WithEvents lblUnits10 As System.Windows.Forms.Label
    Friend WithEvents lbl10 As System.Windows.Forms.Label
    Friend WithEvents lblUnits11 As System.Windows.Forms.Label
    Friend WithEvents lbl11 As System.Windows.Forms.Label
    Friend WithEvents lblUnits12 As System.Windows.Forms.Label
    Friend WithEvents lbl12 As System.Windows.Forms.Label
    Friend WithEvents txt1 As System.Windows.Forms.TextBox
    Friend WithEvents txt2 As System.Windows.Forms.TextBox
    Friend WithEvents txt3 As System.Windows.Forms.TextBox
    Friend WithEvents txt4 As System.Windows.Forms.TextBox
    Friend WithEvents txt5 As System.Windows.Forms.TextBox
    Friend WithEvents txt6 As System.Windows.Forms.TextBox
    Friend WithEvents txt7 As System.Windows.Forms.TextBox
    Friend WithEvents txt8 As System.Windows.Forms.TextBox
    Friend WithEvents txt9 As System.Windows.Forms.TextBox
    Friend WithEvents txt10 As System.Windows.Forms.TextBox
    Friend WithEvents txt11 As System.Windows.Forms.TextBox
    Friend WithEvents txt12 As System.Windows.Forms.TextBox
    Friend WithEvents txt24 As System.Windows.Forms.TextBox
    Friend WithEvents txt23 As System.Windows.Forms.TextBox
    Friend WithEvents txt22 As System.Windows.Forms.TextBox
    Friend WithEvents txt21 As System.Windows.Forms.TextBox
    Friend WithEvents txt20 As System.Windows.Forms.TextBox
    Friend WithEvents txt19 As System.Windows.Forms.TextBox
    Friend WithEvents txt18 As System.Windows.Forms.TextBox
    Friend WithEvents txt17 As System.Windows.Forms.TextBox
    Friend WithEvents txt16 As System.Windows.Forms.TextBox
    Friend WithEvents txt15 As System.Windows.Forms.TextBox
    Friend WithEvents txt14 As System.Windows.Forms.TextBox
    Friend WithEvents txt13 As System.Windows.Forms.TextBox
    Friend WithEvents lblUnits24 As System.Windows.Forms.Label
    Friend WithEvents lbl24 As System.Windows.Forms.Label
    Friend WithEvents lblUnits23 As System.Windows.Forms.Label
    Friend WithEvents lbl23 As System.Windows.Forms.Label
    Friend WithEvents lblUnits22 As System.Windows.Forms.Label
    Friend WithEvents lbl22 As System.Windows.Forms.Label
    Friend WithEvents lblUnits21 As System.Windows.Forms.Label
    Friend WithEvents lbl21 As System.Windows.Forms.Label
    Friend WithEvents lblUnits20 As System.Windows.Forms.Label
    Friend WithEvents lbl20 As System.Windows.Forms.Label
    Friend WithEvents lblUnits19 As System.Windows.Forms.Label
    Friend WithEvents lbl19 As System.Windows.Forms.Label
    Friend WithEvents lblUnits18 As System.Windows.Forms.Label
    Friend WithEvents lbl18 As System.Windows.Forms.Label
    Friend WithEvents lblUnits17 As System.Windows.Forms.Label
    Friend WithEvents lbl17 As System.Windows.Forms.Label
    Friend WithEvents lblUnits16 As System.Windows.Forms.Label
    Friend WithEvents lbl16 As System.Windows.Forms.Label
    Friend WithEvents lblUnits15 As System.Windows.Forms.Label
    Friend WithEvents lbl15 As System.Windows.Forms.Label
    Friend WithEvents lblUnits14 As System.Windows.Forms.Label
    Friend WithEvents lbl14 As System.Windows.Forms.Label
    Friend WithEvents lblUnits13 As System.Windows.Forms.Label
    Friend WithEvents lbl13 As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents bttnSave As System.Windows.Forms.Button
    Friend WithEvents bttnCancel As System.Windows.Forms.Button
    Friend WithEvents bttnSetAll As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Friend WithEvents bttnCloseApplication As System.Windows.Forms.Button
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
