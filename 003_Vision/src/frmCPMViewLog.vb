Option Compare Text
Option Explicit On
Option Strict On

Imports System.IO
Imports VB = Microsoft.VisualBasic


Public Class frmCPMViewLog

    Private OpenFilename As String = ""
    Private MouseMovement As MouseMovements = MouseMovements.None
    Private FormLocation As Rectangle
    Private MouseDwnScreen As Point = New Point(0, 0)

    ''' <summary>
    ''' Passes in the filename from the main form.
    ''' </summary>
    ''' <param name="Filename"></param>
    ''' <returns>True if successful</returns>
    ''' <remarks></remarks>
    Public Function Initialize(Filename As String) As Boolean
        Return OpenDisplayFile(Filename)

    End Function

    ''' <summary>
    ''' Assuming we have already successfully opened a file, open a temporary copy
    ''' of the current file in its native display program.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        If File.Exists(OpenFilename) Then
            Try
                Dim TempFilename As String = Path.GetTempPath() & "\" & Path.GetFileName(OpenFilename)
                ' The external program gets a temp copy, not the live log. Overwriting fails if an
                ' earlier copy is still open, which the catch reports.
                File.Copy(OpenFilename, TempFilename, True)
                OpenWithDesktop(TempFilename)

            Catch ex As Exception
                MsgBox("There was an error copying or opening the save file." & vbNewLine &
                        "Verify that the file is not already opened by another process.", vbCritical)

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Read the tab delimited file into a listview control that we
    ''' can then scroll through.   It assumes a particular column header
    ''' for testing.  If that ever changes in the future, that text would
    ''' have to change here.
    ''' </summary>
    ''' <param name="Filename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function OpenDisplayFile(Filename As String) As Boolean
        Dim Col As Integer
        Dim LineCount As Integer
        Dim Item As ListViewItem
        Dim TestCol As Integer
        Dim Buckets() As String
        Dim ColSizes() As Integer = {120, 100, 40, 100, 60, 60, 80, 80, 80, 80, 80, 60, 80}  'Initial Column Widths

        If File.Exists(Filename) Then
            ' This is only stored when the file exists, so a failed call keeps the earlier file
            ' for Refresh and Open.
            OpenFilename = Filename  'Save for later use if the file is opened.

            lvLogFile.SuspendLayout()

            lvLogFile.Items.Clear()
            lvLogFile.Columns.Clear()

            Dim File() As String = System.IO.File.ReadAllLines(Filename)

            If File.Length = 0 Then
                lvLogFile.ResumeLayout()
                Return True

            End If

            Buckets = File(0).Split(CChar(vbTab))

            For Each Bucket In Buckets
                If lvLogFile.Columns.Count < ColSizes.Length Then
                    If Bucket <> "Trace Data" Then  'Don't show trace data right now.
                        ' Widths are picked by the number of columns already added, not by header
                        ' position. A skipped "Trace Data" header therefore moves every later
                        ' width down one slot. Headers past the 13th get 80.
                        lvLogFile.Columns.Add(Bucket, ColSizes(lvLogFile.Columns.Count))

                    End If

                Else
                    If Bucket <> "Trace Data" Then  'Don't show trace data right now.
                        lvLogFile.Columns.Add(Bucket, 80)

                    End If

                End If

            Next

            'For Test shows different color for "Test Number" column

            TestCol = 4

            'Now add each line item.   Note that the number of buckets should
            'be the same for each line and equal to the column count.   First line
            'is headers

            For LineCount = 1 To File.Length - 1
                Buckets = File(LineCount).Split(CChar(vbTab))
                Item = lvLogFile.Items.Add(Buckets(0))
                Item.UseItemStyleForSubItems = False    'Allows you to individually color sub items

                ' Fields go to columns by their position in the line, because skipping a header
                ' does not skip its field. Extra fields are dropped, and a short line just gets
                ' fewer subitems.
                For Col = 1 To Math.Min(Buckets.Length - 1, lvLogFile.Columns.Count - 1)
                    Dim SubItem As ListViewItem.ListViewSubItem = Item.SubItems.Add(Buckets(Col))

                    ' Index 4 is the fifth displayed column, counting the item text as 0.
                    If Col = TestCol Then   'Test number
                        SubItem.BackColor = Color.LightGray

                    End If
                Next

            Next
            lvLogFile.ResumeLayout()

            Return True

        Else
            MsgBox("No file to display.", vbInformation)
            Return False

        End If

    End Function

    ''' <summary>
    ''' Ability to re-read the current file in case something has changed
    ''' or you just want to update the display.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RefreshToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshToolStripMenuItem.Click
        ' If the file has since vanished, the table keeps its old rows, because clearing only
        ' happens inside the File.Exists branch.
        OpenDisplayFile(OpenFilename)

    End Sub

    ''' <summary>
    ''' Mouse down event for title bar on form. 
    ''' Allows moving this non-standard form.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnlTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        ' Screen coordinates are used because e.Location is relative to the sender, and that
        ' differs between the panel and the label.
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Windows.Forms.Cursor.Position.X
        MouseDwnScreen.Y = Windows.Forms.Cursor.Position.Y
        MouseMovement = MouseMovements.Moving

    End Sub
    Private Sub pnlTitleBar_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        'allows for moving the form on the screen 
        Dim MousePosnow As New Point(Windows.Forms.Cursor.Position.X, Windows.Forms.Cursor.Position.Y)
        If MouseMovement = MouseMovements.Moving Then
            'If the form is maximized, restore it to original size, before performing centering
            If (Me.WindowState = FormWindowState.Maximized) Then
                Me.WindowState = FormWindowState.Normal

            End If

            ' For example, Left 100, mouse down at X 500, now at 530: Left = 100 - (500 - 530) =
            ' 130.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MousePosnow.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MousePosnow.Y)

        End If

    End Sub
    Private Sub pnlTitleBar_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        Me.Cursor = Cursors.Default
        MouseMovement = MouseMovements.None

    End Sub

    Private Sub bttnCloseApplication_Click(sender As Object, e As EventArgs) Handles bttnCloseApplication.Click
        Me.Close()

    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint
        modMonitor.OutlinePanel(e.Graphics, Panel1, 2, 2, 2, 2)

    End Sub
End Class
