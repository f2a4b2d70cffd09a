' Runs a borderless settings dialog for the measurement program. Load pulls the fail-intensity
' slider from My.Settings and shows disk space for the folder in lblOutputPath; the folder button
' refreshes that display after the dialog closes. The autorun and reload-last-file checkboxes keep
' each other consistent, and the all-columns box drives every item in lstColumns. The title-bar
' handlers share FormLocation, MouseDwnScreen and MouseMovement so the window can be dragged from
' MouseDown through MouseMove to MouseUp.
Imports System.IO

Public Class frmCPMSettings
    '****************************************************************************************************
    'Member variables
    '****************************************************************************************************
    Private MouseMovement As MouseMovements = MouseMovements.None
    ''' <summary>
    ''' The initial value is replaced in MouseDown before MouseMove reads it.
    ''' </summary>
    Private FormLocation As Rectangle = Me.Bounds
    ''' <summary>
    ''' Cursor position in screen coordinates at the press, so each move is measured as an offset
    ''' from the press and not from the previous event.
    ''' </summary>
    Private MouseDwnScreen As New Point(0, 0)

    Private Sub chkAutorun_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutorun.CheckedChanged
        lblDelayLabel.Enabled = chkAutorun.Checked
        lblDelayUnits.Enabled = chkAutorun.Checked
        updnDelay.Enabled = chkAutorun.Checked
        ' Works with chkReloadLastCPC_CheckedChanged so that autorun is never on while reload is
        ' off. Each handler acts only in one direction, so setting the other box does not bounce
        ' back.
        If chkAutorun.Checked Then chkReloadLastCPC.Checked = True
    End Sub

    Private Sub chkAllColumns_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllColumns.CheckedChanged
        ' Checking or unchecking the box sets every list item the same way.
        For i As Integer = 0 To lstColumns.Items.Count - 1
            lstColumns.SetItemChecked(i, chkAllColumns.Checked)
        Next
    End Sub

    Private Sub chkReloadLastCPC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReloadLastCPC.CheckedChanged
        If Not chkReloadLastCPC.Checked Then chkAutorun.Checked = False
    End Sub

    Private Sub bttnMeasurmentFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnMeasurmentFolder.Click
        Dim fb As New FolderBrowserDialog
        fb.RootFolder = Environment.SpecialFolder.MyComputer
        ' Opens the browser at the current folder so the user starts from it.
        fb.SelectedPath = lblOutputPath.Text
        fb.Description = "Locate folder where measurement files are to be stored."
        If fb.ShowDialog = Windows.Forms.DialogResult.OK Then
            lblOutputPath.Text = fb.SelectedPath
        End If
        ' Runs even if the dialog is cancelled, so the figures refresh for whichever folder the
        ' label now holds.
        ShowDiskUsage()
    End Sub

    Private Sub frmCPMSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chkAutorun.Enabled = CMPSam.boolCanSetRun
        lblDelayLabel.Enabled = CMPSam.boolCanSetRun
        ' Shows the stored value that tbFailIntensity_Scroll writes back.
        tbFailIntensity.Value = My.Settings.FailIntensity
        ShowDiskUsage()
    End Sub

    'Show info about disk space
    Private Sub ShowDiskUsage()
        ' The drive is found from the path text, so the label must hold a path GetDriveInfo can
        ' resolve.
        Dim DInfo As DriveInfo = My.Computer.FileSystem.GetDriveInfo(lblOutputPath.Text)
        ' Uses decimal units. For example, 750,000,000 bytes shows "750 MB", and 2,400,000,000
        ' bytes shows "2 GB", because N0 drops the decimals.
        If DInfo.TotalFreeSpace < 1000000000 Then
            lblFreeSpace.Text = "Free disk space: " & (DInfo.TotalFreeSpace / 1000000).ToString("N0") & " MB"
        Else
            lblFreeSpace.Text = "Free disk space: " & (DInfo.TotalFreeSpace / 1000000000).ToString("N0") & " GB"
        End If
        If DInfo.TotalSize < 1000000000 Then
            lblTotalSpace.Text = "Total disk space: " & (DInfo.TotalSize / 1000000).ToString("N0") & " MB"
        Else
            lblTotalSpace.Text = "Total disk space: " & (DInfo.TotalSize / 1000000000).ToString("N0") & " GB"
        End If
    End Sub

    '****************************************************************************************************
    'Handle main form moving operations
    '****************************************************************************************************    
    'Set movement flag when mouse is pressed on the form's title bar
    Private Sub pnlTitleBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y
        MouseMovement = MouseMovements.Moving
    End Sub

    'Move form if movement flag is set
    Private Sub pnlTitleBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        Dim MovingToScreen As Point = New Point(Cursor.Position.X, Cursor.Position.Y)
        If MouseMovement = MouseMovements.Moving Then
            ' A maximized window is restored first so it can be moved.
            If WindowState = FormWindowState.Maximized Then WindowState = FormWindowState.Normal
            ' The new position is the starting edge plus how far the cursor has moved. For
            ' example, a form at Left 100 pressed at X 300 with the cursor now at 350 gives 100 -
            ' (300 - 350) = 150.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MovingToScreen.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MovingToScreen.Y)
        End If
    End Sub

    'Clear movement flag when mouse is released
    Private Sub pnlTitleBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        Me.Cursor = Cursors.Default
        ' Clearing the flag stops MouseMove from moving the form until the next press.
        MouseMovement = MouseMovements.None
    End Sub

    Private Sub bttnCloseApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click
        Me.Close()
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        OutlinePanel(e.Graphics, Panel1, 2, 2, 2, 2)
    End Sub

    'Respond to trace fail intensity setting
    Private Sub tbFailIntensity_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbFailIntensity.Scroll
        ' Writes to My.Settings on every scroll step rather than on closing.
        My.Settings.FailIntensity = tbFailIntensity.Value
    End Sub

End Class
