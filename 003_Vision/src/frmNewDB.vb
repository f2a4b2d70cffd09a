' Dialog that gathers the settings for a new database: up to four channel sets (centre frequency,
' bandwidth, RBW, VBW, reference level, offset, preamp, FFT), sector azimuths, and a base-station
' source that is either an import file or manual entry. The caller shows it modally and, after
' DialogResult OK, reads values through the indexed properties. Each property maps index 1-4 to a
' control and falls back to set 1 for any other index. Changes to the channel and sector counts
' drive which controls are enabled. The host and name patterns are kept under a current-user
' registry key, read on Load and written on every close.
Imports System.IO
Imports Microsoft.Win32

Public Class frmNewDB

    ''' <summary>
    ''' Defaults to a tab and is only read or written through Delimiter.
    ''' </summary>
    Private strDelim As String = vbTab

    ' Mouse movements:
    Private MouseMovement As MouseMovements = MouseMovements.None
    ''' <summary>
    ''' Overwritten on every title-bar MouseDown, so this initial value never drives a drag.
    ''' </summary>
    Private FormLocation As Rectangle = Me.Bounds
    Private MouseDwnScreen As Point = New Point(0, 0)

    Public Property Delimiter As String
        Get
            Return strDelim
        End Get
        Set(value As String)
            strDelim = value
        End Set
    End Property

    ''' <summary>
    ''' Default indexed property, so frm(3) returns sector 3's azimuth text. Indexes outside 1-4
    ''' return sector 1.
    ''' </summary>
    Default Public ReadOnly Property Sector(SectorIndex As Integer) As String
        Get
            Dim Result As String = updnSector1.Text
            Select Case SectorIndex
                Case 1 : Result = updnSector1.Text
                Case 2 : Result = updnSector2.Text
                Case 3 : Result = updnSector3.Text
                Case 4 : Result = updnSector4.Text
            End Select
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Start is centre minus half the bandwidth, e.g. centre 900 and bandwidth 10 give "895". The
    ''' text comes from the Decimal values, not from the control's displayed decimal places.
    ''' </summary>
    Public ReadOnly Property StartFrequency(ChannelSet As Integer) As String
        Get
            Dim Result As String = (updnFreq1.Value - updnBW1.Value / 2).ToString
            Select Case ChannelSet
                Case 1 : Result = (updnFreq1.Value - updnBW1.Value / 2).ToString
                Case 2 : Result = (updnFreq2.Value - updnBW2.Value / 2).ToString
                Case 3 : Result = (updnFreq3.Value - updnBW3.Value / 2).ToString
                Case 4 : Result = (updnFreq4.Value - updnBW4.Value / 2).ToString
            End Select
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Stop is centre plus half the bandwidth, e.g. centre 900 and bandwidth 10 give "905".
    ''' </summary>
    Public ReadOnly Property StopFrequency(ChannelSet As Integer) As String
        Get
            Dim Result As String = (updnFreq1.Value + updnBW1.Value / 2).ToString
            Select Case ChannelSet
                Case 1 : Result = (updnFreq1.Value + updnBW1.Value / 2).ToString
                Case 2 : Result = (updnFreq2.Value + updnBW2.Value / 2).ToString
                Case 3 : Result = (updnFreq3.Value + updnBW3.Value / 2).ToString
                Case 4 : Result = (updnFreq4.Value + updnBW4.Value / 2).ToString
            End Select
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Returns Text rather than Value, so the result is formatted the way the control displays it.
    ''' </summary>
    Public ReadOnly Property RBW(ChannelSet As Integer) As String
        Get
            Dim Result As String = updnRBW1.Text
            Select Case ChannelSet
                Case 1 : Result = updnRBW1.Text
                Case 2 : Result = updnRBW2.Text
                Case 3 : Result = updnRBW3.Text
                Case 4 : Result = updnRBW4.Text
            End Select
            Return Result
        End Get
    End Property

    Public ReadOnly Property VBW(ChannelSet As Integer) As String
        Get
            Dim Result As String = updnVBW1.Text
            Select Case ChannelSet
                Case 1 : Result = updnVBW1.Text
                Case 2 : Result = updnVBW2.Text
                Case 3 : Result = updnVBW3.Text
                Case 4 : Result = updnVBW4.Text
            End Select
            Return Result
        End Get
    End Property


    Public ReadOnly Property ReferenceLevel(ChannelSet As Integer) As String
        Get
            Dim Result As String = updnRefLevel1.Text
            Select Case ChannelSet
                Case 1 : Result = updnRefLevel1.Text
                Case 2 : Result = updnRefLevel2.Text
                Case 3 : Result = updnRefLevel3.Text
                Case 4 : Result = updnRefLevel4.Text
            End Select
            Return Result
        End Get
    End Property

    Public ReadOnly Property RefLevelOffset(ChannelSet As Integer) As String
        Get
            Dim Result As String = updnRLOffset1.Text
            Select Case ChannelSet
                Case 1 : Result = updnRLOffset1.Text
                Case 2 : Result = updnRLOffset2.Text
                Case 3 : Result = updnRLOffset3.Text
                Case 4 : Result = updnRLOffset4.Text
            End Select
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' The Text here depends on DecimalPlaces, which updnFreq1_ValueChanged changes with the
    ''' magnitude of the value.
    ''' </summary>
    Public ReadOnly Property Frequency(ChannelSet As Integer) As String
        Get
            Dim Result As String = updnFreq1.Text
            Select Case ChannelSet
                Case 1 : Result = updnFreq1.Text
                Case 2 : Result = updnFreq2.Text
                Case 3 : Result = updnFreq3.Text
                Case 4 : Result = updnFreq4.Text
            End Select
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' The checked state goes through Int, so unchecked gives "0" and checked gives VB's numeric
    ''' True, "-1".
    ''' </summary>
    Public ReadOnly Property Preamp(ChannelSet As Integer) As String
        Get
            Dim Result As String = Int(chkPreamp1.Checked).ToString
            Select Case ChannelSet
                Case 1 : Result = Int(chkPreamp1.Checked).ToString
                Case 2 : Result = Int(chkPreamp2.Checked).ToString
                Case 3 : Result = Int(chkPreamp3.Checked).ToString
                Case 4 : Result = Int(chkPreamp4.Checked).ToString
            End Select
            Return Result
        End Get
    End Property

    Public ReadOnly Property FFT(ChannelSet As Integer) As String
        Get
            Dim Result As String = Int(chkFFT1.Checked).ToString
            Select Case ChannelSet
                Case 1 : Result = Int(chkFFT1.Checked).ToString
                Case 2 : Result = Int(chkFFT2.Checked).ToString
                Case 3 : Result = Int(chkFFT3.Checked).ToString
                Case 4 : Result = Int(chkFFT4.Checked).ToString
            End Select
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' The ratio check covers all four sets, including ones disabled by the channel count. Example:
    ''' RBW 100 with VBW 5 gives 20 and is rejected, while VBW 10 gives exactly 10 and passes.
    ''' </summary>
    Private Sub bttnOK_Click(sender As Object, e As EventArgs) Handles bttnOK.Click
        Dim WarningText As String = ""
        Dim ValueWarning As String = ""
        If updnRBW1.Value / updnVBW1.Value > 10 Then ValueWarning = ValueWarning & vbCrLf & "  Channel 1: VBW is too small."
        If updnRBW2.Value / updnVBW2.Value > 10 Then ValueWarning = ValueWarning & vbCrLf & "  Channel 2: VBW is too small."
        If updnRBW3.Value / updnVBW3.Value > 10 Then ValueWarning = ValueWarning & vbCrLf & "  Channel 3: VBW is too small."
        If updnRBW4.Value / updnVBW4.Value > 10 Then ValueWarning = ValueWarning & vbCrLf & "  Channel 4: VBW is too small."
        If ValueWarning.Length > 0 Then WarningText = WarningText & "RBW/VBW cannot be higher than 10." & ValueWarning & vbCrLf & vbCrLf

        ' Any warning keeps the dialog open, so the caller never receives OK with an out-of-range
        ' ratio.
        If WarningText.Length > 0 Then
            MsgBox(WarningText & "Cannot create channel definitions.", MsgBoxStyle.Information, "Invalid Channel Definitions")
            Exit Sub
        End If

        ' Setting DialogResult on a modal form closes it and returns OK to ShowDialog.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub bttnCancel_Click(sender As Object, e As EventArgs) Handles bttnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, and it runs on both checking and unchecking. Preview
    ''' is only offered for an existing file under 200000 bytes.
    ''' </summary>
    Private Sub radioImportBasestations_CheckedChanged(sender As Object, e As EventArgs) Handles radioImportBasestations.CheckedChanged, radioManualBSEntry.CheckedChanged
        txtImportFileName.Enabled = radioImportBasestations.Checked
        bttnBrowse.Enabled = radioImportBasestations.Checked
        chkPreview.Enabled = radioImportBasestations.Checked AndAlso File.Exists(txtImportFileName.Text) AndAlso My.Computer.FileSystem.GetFileInfo(txtImportFileName.Text).Length < 200000
        ' Unchecking the box raises chkPreview_CheckedChanged, which hides and clears the preview.
        If txtPreview.Visible And Not chkPreview.Enabled Then chkPreview.Checked = False

        updnBSCount.Enabled = radioManualBSEntry.Checked
        txtBSName.Enabled = radioManualBSEntry.Checked
        txtHostName.Enabled = radioManualBSEntry.Checked
        txtAntPort.Enabled = radioManualBSEntry.Checked
        txtWebPort.Enabled = radioManualBSEntry.Checked
        txtSCPIPort.Enabled = radioManualBSEntry.Checked
    End Sub

    ''' <summary>
    ''' The sector count is clamped before the maximum is lowered, so sectors never outnumber
    ''' channels. The clamp itself raises updnSectorCount_ValueChanged, which resets the azimuths.
    ''' </summary>
    Private Sub updnChannelCount_ValueChanged(sender As Object, e As EventArgs) Handles updnChannelCount.ValueChanged
        If updnSectorCount.Value > updnChannelCount.Value Then updnSectorCount.Value = updnChannelCount.Value
        updnSectorCount.Maximum = updnChannelCount.Value
        EnableChannels()
    End Sub

    ''' <summary>
    ''' Default azimuths are spread evenly at 360/n apart, starting half a step from north. Three
    ''' sectors, for example, give 60, 180 and 300. A single sector points at 0, and counts outside
    ''' 1-4 leave the azimuths unchanged.
    ''' </summary>
    Private Sub updnSectorCount_ValueChanged(sender As Object, e As EventArgs) Handles updnSectorCount.ValueChanged
        If updnSectorCount.Value = 1 Then
            updnSector1.Value = 0
        ElseIf updnSectorCount.Value = 2 Then
            updnSector1.Value = 90
            updnSector2.Value = 270
        ElseIf updnSectorCount.Value = 3 Then
            updnSector1.Value = 60
            updnSector2.Value = 180
            updnSector3.Value = 300
        ElseIf updnSectorCount.Value = 4 Then
            updnSector1.Value = 45
            updnSector2.Value = 135
            updnSector3.Value = 225
            updnSector4.Value = 315
        End If
        EnableChannels()
    End Sub

    Private Sub EnableChannels()
        ' With only one sector its azimuth stays at the fixed 0, so sector 1 is editable only when
        ' there are two or more sectors.
        updnSector1.Enabled = updnSectorCount.Value > 1
        updnSector2.Enabled = updnSectorCount.Value > 1
        updnSector3.Enabled = updnSectorCount.Value > 2
        updnSector4.Enabled = updnSectorCount.Value > 3

        ' The zero check prevents integer division by zero in the ceiling calculation below.
        If updnSectorCount.Value <> 0 Then
            ' Channel sets per sector are rounded up: (channels + sectors - 1) \ sectors. For
            ' example, 5 channels over 2 sectors gives (5+2-1)\2 = 3, which enables sets 1-3. The
            ' FFT boxes are not switched here.
            Dim ChannelCount As Integer = (CLng(updnChannelCount.Value + updnSectorCount.Value - 1)) \ CLng(updnSectorCount.Value)
            updnFreq1.Enabled = ChannelCount > 0
            updnFreq2.Enabled = ChannelCount > 1
            updnFreq3.Enabled = ChannelCount > 2
            updnFreq4.Enabled = ChannelCount > 3
            updnBW1.Enabled = ChannelCount > 0
            updnBW2.Enabled = ChannelCount > 1
            updnBW3.Enabled = ChannelCount > 2
            updnBW4.Enabled = ChannelCount > 3
            updnRBW1.Enabled = ChannelCount > 0
            updnRBW2.Enabled = ChannelCount > 1
            updnRBW3.Enabled = ChannelCount > 2
            updnRBW4.Enabled = ChannelCount > 3
            updnVBW1.Enabled = ChannelCount > 0
            updnVBW2.Enabled = ChannelCount > 1
            updnVBW3.Enabled = ChannelCount > 2
            updnVBW4.Enabled = ChannelCount > 3

            updnRefLevel1.Enabled = ChannelCount > 0
            updnRefLevel2.Enabled = ChannelCount > 1
            updnRefLevel3.Enabled = ChannelCount > 2
            updnRefLevel4.Enabled = ChannelCount > 3
            updnRLOffset1.Enabled = ChannelCount > 0
            updnRLOffset2.Enabled = ChannelCount > 1
            updnRLOffset3.Enabled = ChannelCount > 2
            updnRLOffset4.Enabled = ChannelCount > 3

            chkPreamp1.Enabled = ChannelCount > 0
            chkPreamp2.Enabled = ChannelCount > 1
            chkPreamp3.Enabled = ChannelCount > 2
            chkPreamp4.Enabled = ChannelCount > 3
        End If
    End Sub

    ''' <summary>
    ''' Toggles the help pane by resizing the form. Width minus ClientSize.Width is the border
    ''' overhead. Checked extends the client area to the right edge of rtfHelp plus a margin of
    ''' twice GroupBox2.Left, and unchecked fits GroupBox2 alone.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            Me.Width = Me.Width - Me.ClientSize.Width + rtfHelp.Left + rtfHelp.Width + GroupBox2.Left * 2
        Else
            Me.Width = Me.Width - Me.ClientSize.Width + GroupBox2.Width + GroupBox2.Left * 2
        End If
    End Sub

    Private Sub frmNewDB_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The form starts narrowed to GroupBox2 so the help pane is hidden until CheckBox1 is
        ' checked.
        Me.Width = Me.Width - Me.ClientSize.Width + GroupBox2.Width + GroupBox2.Left * 2
        ' Help text is read from CreateDB.rtf beside the executable. Without that file the toggle
        ' is hidden.
        If File.Exists(Application.StartupPath & "\CreateDB.rtf") Then
            rtfHelp.Rtf = File.ReadAllText(Application.StartupPath & "\CreateDB.rtf")
        Else
            CheckBox1.Visible = False
        End If

        Try
            Dim regKey As RegistryKey
            ' Creating and closing the key first ensures OpenSubKey finds it on the first run.
            ' Each stored pattern defaults to the current text, so the designer values remain when
            ' nothing is stored. Failures are only written to the console.
            Registry.CurrentUser.CreateSubKey("Software\Vision\DBCreator").Close()
            regKey = Registry.CurrentUser.OpenSubKey("Software\Vision\DBCreator", False)
            txtHostName.Text = regKey.GetValue("HostPattern", txtHostName.Text)
            txtBSName.Text = regKey.GetValue("NamePattern", txtBSName.Text)
            regKey.Close()
        Catch ex As Exception
            Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
        End Try
    End Sub

    Private Sub frmNewDB_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim regKey As RegistryKey
        ' Runs on every close, including Cancel and the custom close button, so the last-typed
        ' patterns are always stored.
        Registry.CurrentUser.CreateSubKey("Software\Vision\DBCreator").Close()
        regKey = Registry.CurrentUser.OpenSubKey("Software\Vision\DBCreator", True)
        regKey.SetValue("HostPattern", txtHostName.Text)
        regKey.SetValue("NamePattern", txtBSName.Text)
        regKey.Close()
    End Sub


    ''' <summary>
    ''' The choice is only copied into txtImportFileName. Its TextChanged handler then refreshes the
    ''' preview state.
    ''' </summary>
    Private Sub bttnBrowse_Click(sender As Object, e As EventArgs) Handles bttnBrowse.Click
        Dim dlg As OpenFileDialog = New OpenFileDialog

        dlg.CheckPathExists = True
        dlg.Filter = "Base Station list files|*.lst;*.csv;*.txt|All Files |*.*"
        dlg.FilterIndex = 1
        dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        dlg.Multiselect = False
        dlg.RestoreDirectory = True

        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtImportFileName.Text = dlg.FileName
        End If
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Re-evaluates the size and existence limit on each edit. A visible preview is re-rendered for
    ''' the new file, or hidden when the file no longer qualifies.
    ''' </summary>
    Private Sub txtImportFileName_TextChanged(sender As Object, e As EventArgs) Handles txtImportFileName.TextChanged
        chkPreview.Enabled = File.Exists(txtImportFileName.Text) AndAlso My.Computer.FileSystem.GetFileInfo(txtImportFileName.Text).Length < 200000
        If txtPreview.Visible And Not chkPreview.Enabled Then chkPreview.Checked = False
        If txtPreview.Visible And chkPreview.Enabled Then ShowPreview(txtImportFileName.Text)
    End Sub

    ''' <summary>
    ''' Clearing the text frees the preview content as well as hiding it.
    ''' </summary>
    Private Sub HidePreview()
        txtPreview.Visible = False
        txtPreview.Text = ""
    End Sub

    ''' <summary>
    ''' Renders the file as aligned columns. The delimiter is guessed from the first line only, by
    ''' which of tab, comma or semicolon yields the most fields. For example, "a,b;c" splits into 1,
    ''' 2 and 2 fields, and the tie falls to the Else branch, giving a semicolon.
    ''' </summary>
    Private Sub ShowPreview(Filename As String)
        If File.Exists(Filename) Then
            Dim Lines() As String
            Dim ColSizes() As Integer
            Dim Columns() As String
            Dim Delim As Char
            Dim Result As String

            Lines = File.ReadAllLines(Filename)
            ' An empty file becomes one empty line, so Lines(0) exists for delimiter detection.
            If Lines.Length = 0 Then Lines = {""}
            Delim = vbTab
            Dim iCounts(0 To 2) As Integer
            iCounts(0) = Split(Lines(0), vbTab).Count
            iCounts(1) = Split(Lines(0), ",").Count
            iCounts(2) = Split(Lines(0), ";").Count
            Dim MaxCount As Integer
            If iCounts(0) > iCounts(1) AndAlso iCounts(0) > iCounts(2) Then
                Delim = vbTab : MaxCount = iCounts(0)
            ElseIf iCounts(1) > iCounts(0) AndAlso iCounts(1) > iCounts(2) Then
                Delim = ","c : MaxCount = iCounts(1)
            Else
                Delim = ";" : MaxCount = iCounts(2)
            End If

            ' The column count is fixed by the first line. Extra fields on later lines are ignored
            ' in both passes.
            ReDim ColSizes(0 To MaxCount - 1)
            For intTraverse As Integer = 0 To Lines.Length - 1
                Columns = Lines(intTraverse).Split(Delim)
                For ColCounter As Integer = 0 To Math.Min(Columns.Count - 1, MaxCount - 1)
                    ' Widths are measured on untrimmed fields, while padding below uses trimmed
                    ' lengths, so padding can exceed the trimmed field's need.
                    If ColSizes(ColCounter) < Columns(ColCounter).Length Then ColSizes(ColCounter) = Columns(ColCounter).Length
                Next
            Next
            Result = ""
            For intTraverse As Integer = 0 To Lines.Length - 1
                Columns = Lines(intTraverse).Split(Delim)
                For ColCounter As Integer = 0 To Math.Min(Columns.Count - 1, MaxCount - 1)
                    ' Each trimmed field is padded to its column width plus one space and followed
                    ' by a tab. Math.Max guards against a negative space count.
                    Result = Result & Columns(ColCounter).Trim & Space(Math.Max(0, ColSizes(ColCounter) + 1 - Columns(ColCounter).Trim.Length)) & vbTab
                Next
                Result = Result & vbCrLf
            Next
            txtPreview.Text = Result
            txtPreview.Visible = True
            txtPreview.BringToFront()
        End If
    End Sub

    Private Sub chkPreview_CheckedChanged(sender As Object, e As EventArgs) Handles chkPreview.CheckedChanged
        If chkPreview.Checked Then
            ShowPreview(txtImportFileName.Text)
        Else
            HidePreview()
        End If
    End Sub

    ''' <summary>
    ''' Sets DecimalPlaces from the value's size so about six significant digits are shown. For
    ''' example, 2400 shows two decimals and 0.5 shows six. This also determines the Text returned
    ''' by Frequency.
    ''' </summary>
    Private Sub updnFreq1_ValueChanged(sender As Object, e As EventArgs) Handles updnFreq1.ValueChanged, updnFreq2.ValueChanged, updnFreq3.ValueChanged, updnFreq4.ValueChanged,
                                                                                 updnBW1.ValueChanged, updnBW2.ValueChanged, updnBW3.ValueChanged, updnBW4.ValueChanged
        Dim UpDn As NumericUpDown = CType(sender, NumericUpDown)
        If UpDn.Value >= 10000 Then
            UpDn.DecimalPlaces = 1
        ElseIf UpDn.Value >= 1000 Then
            UpDn.DecimalPlaces = 2
        ElseIf UpDn.Value >= 100 Then
            UpDn.DecimalPlaces = 3
        ElseIf UpDn.Value >= 10 Then
            UpDn.DecimalPlaces = 4
        ElseIf UpDn.Value >= 1 Then
            UpDn.DecimalPlaces = 5
        Else
            UpDn.DecimalPlaces = 6
        End If
    End Sub

    ''' <summary>
    ''' Stores the form bounds and the cursor's screen position at the press. Screen coordinates are
    ''' used so the offset stays correct while the form moves under the cursor.
    ''' </summary>
    Private Sub pnlTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y
        MouseMovement = MouseMovements.Moving
    End Sub

    ''' <summary>
    ''' The new position is the stored position plus the cursor's travel. For example, pressing at
    ''' (500,300) with the form at (100,100) and moving to (520,310) puts the form at (120,110). A
    ''' maximized form is restored first so it can move.
    ''' </summary>
    Private Sub pnlTitleBar_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        Dim MouseCrntScreen As Point = New Point(Cursor.Position.X, Cursor.Position.Y)
        If MouseMovement = MouseMovements.Moving Then
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            End If
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MouseCrntScreen.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MouseCrntScreen.Y)
        End If
    End Sub

    ''' <summary>
    ''' Ending the drag state stops MouseMove from repositioning the form.
    ''' </summary>
    Private Sub pnlTitleBar_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        Me.Cursor = Cursors.Default
        MouseMovement = MouseMovements.None
    End Sub

    Private Sub bttnCloseApplication_Click(sender As Object, e As EventArgs) Handles bttnCloseApplication.Click
        Close()
    End Sub

    Private Sub Panel_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint
        OutlinePanel(e.Graphics, Panel1, 0, 0, 0, -2)
    End Sub

    ''' <summary>
    ''' One handler serves both group boxes, taking the box to outline from the sender.
    ''' </summary>
    Private Sub GroupBox_Paint(sender As Object, e As PaintEventArgs) Handles GroupBox1.Paint, GroupBox2.Paint
        OutlineGroupBox(e.Graphics, DirectCast(sender, GroupBox), 0, 0, 0, 0)
    End Sub

End Class
