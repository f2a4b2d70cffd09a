' Shows the acquisition log in a borderless window that the user can move by its title bar and
' resize by its edges. RefreshLogView reloads the whole text from LogContents, while AddText
' appends single lines from any thread unless Pause is set. Find, F3 and the copy drop-down set
' Pause so that incoming lines do not disturb the selection, and unpausing reloads the full log.
' Clearing goes through a confirmation dialog whose closing triggers ClearLog and a reload.
Imports Hydra.Controls

Public Class frmLogViewer
    Dim Pause As Boolean = False
    ''' <summary>
    ''' Holds the Pause value from before the copy drop-down opened, so that closing the menu
    ''' restores it instead of leaving the log paused.
    ''' </summary>
    Dim tmpPause As Boolean = False
    Dim strFind As String = ""

    ''' <summary>
    ''' Width in pixels of the band along each edge that counts as a resize border, and the size of
    ''' the corner squares.
    ''' </summary>
    Private Const INCREMENT As Integer = 10
    Private MouseMovement As Boolean = False
    ''' <summary>
    ''' Overwritten on every title-bar MouseDown, so its initial value is never used for a drag.
    ''' </summary>
    Dim FormLocation As Rectangle = Me.Bounds
    Dim MouseDwnScreen As New Point(0, 0)

    Private WithEvents clearLogDialog As New Dialog("Are you sure you want to clear the Acquisition Log?", MessageBoxIcon.Question, "Clear Acquisition Log")

    ''' <summary>
    ''' Replaces default hit testing for WM_NCHITTEST entirely, because the base WndProc is not
    ''' called for it, which lets a borderless form resize from its edges.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_NCHITTEST As Integer = &H84
        Const HTLEFT As Integer = 10
        Const HTRIGHT As Integer = 11
        Const HTTOP As Integer = 12
        Const HTTOPLEFT As Integer = 13
        Const HTTOPRIGHT As Integer = 14
        Const HTBOTTOM As Integer = 15
        Const HTBOTTOMLEFT As Integer = 16
        Const HTBOTTOMRIGHT As Integer = 17

        Select Case m.Msg
            Case WM_NCHITTEST
                Dim lp As Long = m.LParam.ToInt64
                ' Sign-extends each 16-bit word so screen coordinates left of or above the primary
                ' monitor stay negative, e.g. a low word of &HFFF6 gives (&H7FF6) - &H8000 = -10.
                Dim pnt As New Point(CInt(((lp And &HFFFFL) Xor &H8000L) - &H8000L), CInt((((lp >> 16) And &HFFFFL) Xor &H8000L) - &H8000L)) ' Pointer Location at m.LParam
                Dim rct As Rectangle = Me.Bounds  ' gives bounds of window
                Dim corner As New Size(INCREMENT, INCREMENT) ' Size of Corners object

                ' Corners are tested before plain edges, so a point within 10 px of two edges gets
                ' the diagonal code; with Left 100 and Top 50, pointer (105, 55) gives HTTOPLEFT.
                If pnt.X <= rct.Left + corner.Width AndAlso _
               pnt.Y <= rct.Top + corner.Height Then
                    m.Result = CType(HTTOPLEFT, IntPtr)
                ElseIf pnt.X >= rct.Right - corner.Width AndAlso _
                       pnt.Y <= rct.Top + corner.Height Then
                    m.Result = CType(HTTOPRIGHT, IntPtr)
                ElseIf pnt.X <= rct.Left + corner.Width AndAlso _
                       pnt.Y >= rct.Bottom - corner.Height Then
                    m.Result = CType(HTBOTTOMLEFT, IntPtr)
                ElseIf pnt.X >= rct.Right - corner.Width AndAlso _
                       pnt.Y >= rct.Bottom - corner.Height Then
                    m.Result = CType(HTBOTTOMRIGHT, IntPtr)
                ElseIf pnt.X <= rct.Left + corner.Width Then
                    m.Result = CType(HTLEFT, IntPtr)
                ElseIf pnt.X >= rct.Right - corner.Width Then
                    m.Result = CType(HTRIGHT, IntPtr)
                ElseIf pnt.Y <= rct.Top + corner.Height Then
                    m.Result = CType(HTTOP, IntPtr)
                ElseIf pnt.Y >= rct.Bottom - corner.Height Then
                    m.Result = CType(HTBOTTOM, IntPtr)
                Else
                    ' Interior points get 2 rather than any of the edge codes above.
                    m.Result = CType(2, IntPtr)
                End If
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub

    Private Sub frmLogViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call RefreshLogView()
    End Sub


    Private Sub frmLogViewer_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F5 Then
            Call RefreshLogView()
        ElseIf e.KeyCode = Keys.F3 AndAlso strFind.Length > 0 Then
            Dim intLoc As Integer
            Pause = True
            ' In VB CInt(True) is -1, so the index is 0 when paused and 1 when running.
            Me.bttnPause.Image = ImageList1.Images(1 + CInt(Pause))
            ' Searching starts after the current selection, and because a hit selects its whole
            ' line, later matches on that same line are passed over. When nothing further is
            ' found, the selection stays where it is and the search does not wrap.
            intLoc = txtLog.Text.IndexOf(strFind, txtLog.SelectionStart + txtLog.SelectionLength, StringComparison.CurrentCultureIgnoreCase)
            If intLoc > -1 Then
                Dim intLine As Integer = txtLog.GetLineFromCharIndex(intLoc)
                txtLog.SelectionStart = txtLog.GetFirstCharIndexFromLine(intLine)
                txtLog.SelectionLength = txtLog.Lines(intLine).Length
                txtLog.ScrollToCaret()
            End If
        End If

    End Sub

    Friend Sub RefreshLogView()
        ' update log view in case log is being updated and show the window
        txtLog.Text = LogContents()
        Me.Show()
    End Sub

    Private Delegate Sub SetTextDelegate(ByVal [Text] As String)

    ''' <summary>
    ''' Lines arriving while Pause is set are not buffered here; they only reappear when
    ''' RefreshLogView reloads from LogContents.
    ''' </summary>
    Public Sub AddText(ByVal [Text] As String)
        If Not Pause Then
            Call SetText([Text])
        End If
    End Sub

    Private Sub SetText(ByVal [Text] As String)
        If Me.txtLog.InvokeRequired Then
            ' Invoke is synchronous, so a worker thread calling AddText waits until the UI thread
            ' has appended the line.
            Me.txtLog.Invoke(New SetTextDelegate(AddressOf SetText), New Object() {[Text]})
        Else
            Me.txtLog.AppendText([Text] & vbCrLf)
        End If
    End Sub

    Private Sub bttnPause_Click(sender As Object, e As EventArgs) Handles bttnPause.Click
        Pause = Not Pause
        Me.bttnPause.Image = ImageList1.Images(1 + CInt(Pause))
        If Not Pause Then
            Call RefreshLogView()
        End If
    End Sub

    Private Sub CopySelectionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopySelectionToolStripMenuItem.Click
        Call txtLog.Copy()
    End Sub

    Private Sub CopyCurrentLineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyCurrentLineToolStripMenuItem.Click
        txtLog.SelectionStart = txtLog.GetFirstCharIndexOfCurrentLine()
        Dim intLine As Integer = txtLog.GetLineFromCharIndex(txtLog.SelectionStart)
        ' The guard keeps the index inside Lines, for example when the log is empty.
        If intLine < txtLog.Lines.Length Then txtLog.SelectionLength = txtLog.Lines(intLine).Length
        Call txtLog.Copy()
    End Sub

    Private Sub CopyCurrentWindowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyCurrentWindowToolStripMenuItem.Click
        Dim intLength As Integer
        txtLog.SelectionStart = txtLog.GetFirstCharIndexFromLine(GetFirstVisibleLineIndex(txtLog))
        ' GetFirstCharIndexFromLine returns -1 for a line past the end. With SelectionStart 500
        ' this makes the difference -501, and the fallback below then copies to the end of the
        ' text instead.
        intLength = Math.Min(txtLog.GetFirstCharIndexFromLine(GetLastVisibleLineIndex(txtLog) + 1) - txtLog.SelectionStart, txtLog.Text.Length - txtLog.SelectionStart)
        If intLength < 0 Then
            intLength = txtLog.Text.Length - txtLog.SelectionStart
        End If
        txtLog.SelectionLength = intLength
        Call txtLog.Copy()
    End Sub

    Private Sub CopyBlock400LinesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyBlock400LinesToolStripMenuItem.Click
        Dim bottom As Integer = GetLastVisibleLineIndex(txtLog) + 1
        Dim top As Integer = Math.Max(0, bottom - 400)
        Dim linestart As Integer = txtLog.GetFirstCharIndexFromLine(top)
        Dim lineend As Integer = txtLog.GetFirstCharIndexFromLine(top + 400)

        ' A -1 from a block end past the last line falls below linestart, so the copy runs to the
        ' end of the text.
        If lineend < linestart Then
            lineend = txtLog.Text.Length - linestart
        Else
            lineend = lineend - linestart
        End If

        txtLog.SelectionStart = linestart
        txtLog.SelectionLength = lineend
        Call txtLog.Copy()
    End Sub

    Private Sub CopyEntireLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyEntireLogToolStripMenuItem.Click
        txtLog.SelectionStart = 0
        txtLog.SelectionLength = txtLog.Text.Length
        Call txtLog.Copy()
    End Sub

    Private Sub CopyText2Clipboard(ByVal Text As String)
        Dim i As Integer = 0
        ' Makes up to ten attempts (i = 0..9) and gives up silently if the clipboard stays
        ' unavailable.
        Do While i <= 9
            Try
                ' attempt to put the content in the clipboard and exit the routine successfully
                Clipboard.SetText([Text])
                Return
            Catch ex As Exception
                ' do nothing
            End Try
            ' Couldn't access the clipboard this time.
            i += 1
        Loop
    End Sub

    Private Sub bttnCopy_DropDownOpening(sender As Object, e As EventArgs) Handles bttnCopy.DropDownOpening
        tmpPause = Pause
        ' Pausing keeps appended lines from moving the selection while a copy command runs; the
        ' pause button image is left unchanged here.
        Pause = True
        CopySelectionToolStripMenuItem.Enabled = txtLog.SelectionLength > 0
    End Sub

    Private Sub bttnCopy_DropDownClosed(sender As Object, e As EventArgs) Handles bttnCopy.DropDownClosed
        Pause = tmpPause
    End Sub

    Private Sub bttnFind_Click(sender As Object, e As EventArgs) Handles bttnFind.Click
        Dim intLoc As Integer
        Dim strTmp As String
        Pause = True
        Me.bttnPause.Image = ImageList1.Images(1 + CInt(Pause))
        ' InputBox returns an empty string on Cancel, so the previous search term is kept. The log
        ' stays paused either way.
        strTmp = InputBox("Enter text to search for:" & vbCrLf & "  (Use F3 to find next)", "Find Text", strFind)
        If strTmp.Length > 0 Then
            strFind = strTmp
            ' A new search always starts from the beginning of the text, unlike F3.
            intLoc = txtLog.Text.IndexOf(strFind, StringComparison.CurrentCultureIgnoreCase)
            If intLoc > -1 Then
                Dim intLine As Integer = txtLog.GetLineFromCharIndex(intLoc)
                txtLog.SelectionStart = txtLog.GetFirstCharIndexFromLine(intLine)
                txtLog.SelectionLength = txtLog.Lines(intLine).Length
                txtLog.ScrollToCaret()
            End If
        End If
    End Sub

    Private Sub bttnProgramHelp_Click(sender As Object, e As EventArgs) Handles bttnProgramHelp.Click
        Call ShowHelp()
    End Sub

    Private Sub bttnCloseApplication_Click(sender As Object, e As EventArgs) Handles bttnCloseApplication.Click
        Me.Close()
    End Sub

    Private Sub pnlTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        ' Stores the window bounds and cursor screen position at the start of a drag, so MouseMove
        ' can offset the window by the cursor's total movement.
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y
        MouseMovement = True
    End Sub

    Private Sub pnlTitleBar_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        Dim MouseMoveScreen As New Point(Cursor.Position.X, Cursor.Position.Y)

        If MouseMovement = True Then
            ' Dragging a maximized window first restores it to normal size, then places it by the
            ' same delta.
            If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal
            ' With Left 200 and the mouse pressed at X 300 then moved to 350, this gives 200 -
            ' (300 - 350) = 250.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MouseMoveScreen.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MouseMoveScreen.Y)
        End If
    End Sub

    Private Sub pnlTitleBar_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        Me.Cursor = Cursors.Default
        MouseMovement = False
    End Sub


    Private Sub bttnSaveLog_Click(sender As Object, e As EventArgs) Handles bttnSaveLog.Click
        Call SaveLog(False, "")
    End Sub

    Private Sub bttnClearLog_Click(sender As Object, e As EventArgs) Handles bttnClearLog.Click
        clearLogDialog.Show()
    End Sub

    ''' <summary>
    ''' VisibleChanged fires on both show and hide, so the Visible check limits clearing to the
    ''' moment the dialog closes with a Yes result.
    ''' </summary>
    Private Function clearLogDialogClosing(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clearLogDialog.VisibleChanged
        Select Case DirectCast(clearLogDialog, System.Windows.Forms.Form).DialogResult
            Case System.Windows.Forms.DialogResult.Yes
                If Not clearLogDialog.Visible Then
                    Call ClearLog()
                    Call Me.RefreshLogView()
                End If
        End Select
    End Function

End Class
