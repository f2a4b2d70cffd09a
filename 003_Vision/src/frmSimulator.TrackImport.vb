' Menu handlers for the simulator form's two track lists: clearing them, importing coordinate
' pairs from a text file, sorting, and stepping through tracks on a timer. iSelectedList chooses
' which of ListBox1 or ListBox2 an import or sort acts on. StepInterval is shared by the interval
' submenu, which sets and shows it, and by the stepping toggle, which turns it into the Timer1
' period. Handlers that change list contents call AddAllMarkers afterwards.
Imports System.Runtime.InteropServices
Imports System.Threading

Imports System.IO
Imports System.Drawing.Imaging
Imports System.Net.Sockets

Partial Public Class frmSimulator
    Inherits System.Windows.Forms.Form

    Public Delegate Function CallBack(ByVal hwnd As Int32, ByVal lParam As Int32) As Boolean
    Public Delegate Sub ExitVisionEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub SetSimActiveStatus(ByVal Port As Int32, ByVal State As Boolean)
    Public Delegate Sub SetTextDelegate(ByVal Text As String)

    ''' <summary>
    ''' Both lists are emptied whatever iSelectedList holds, and AddAllMarkers is then called with
    ''' nothing left in either list.
    ''' </summary>
    Private Sub NewConfigurationClearToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewConfigurationClearToolStripMenuItem.Click, ClearTrackListToolStripMenuItem.Click
        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        AddAllMarkers()
    End Sub

    Private Sub ImportFromFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportFromFileToolStripMenuItem.Click
        Dim dlgImport As New OpenFileDialog
        Dim dLatitude As Double = 0
        Dim dLongitude As Double = 0
        With dlgImport
            .CheckPathExists = True
            .Filter = "Tracking files|*.trx;*.csv;*.txt"
            .FilterIndex = 1
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            If .ShowDialog() = DialogResult.OK Then
                Dim lstBox As ListBox
                ' Any iSelectedList value other than 0 or 1 leaves the handler before anything is
                ' cleared.
                If iSelectedList = 0 Then
                    lstBox = ListBox1
                ElseIf iSelectedList = 1 Then
                    lstBox = ListBox2
                Else
                    Exit Sub
                End If
                ' The chosen list is cleared before the file is read, so if ReadAllLines throws,
                ' the list stays empty.
                lstBox.Items.Clear()
                Dim sLines() As String = File.ReadAllLines(dlgImport.FileName)
                For l As Integer = 0 To sLines.Length - 1
                    ' Spaces after separators are removed so that splitting yields bare numbers,
                    ' for example "12.5, 3.25" becomes "12.5,3.25".
                    sLines(l) = sLines(l).Replace("M: ", "M; ").Replace("; ", ";").Replace(", ", ",")
                Next
                If sLines.Length > 0 Then
                    'Check delimiter
                    Dim cDelimiter As Char = ";"
                    ' Math.Min keeps the probe index valid: a one-line file probes index 0, and a
                    ' two-line file probes index 1.
                    Dim iProbe As Integer = Math.Min(2, sLines.Length - 1)
                    ' The delimiter is judged only from the third line, or from the last line of a
                    ' shorter file. If no delimiter gives two or three fields there, ";"
                    ' stays.
                    If sLines(iProbe).Split(",").Count = 2 OrElse sLines(iProbe).Split(",").Count = 3 Then
                        cDelimiter = ","
                    ElseIf sLines(iProbe).Split(";").Count = 2 OrElse sLines(iProbe).Split(";").Count = 3 Then
                        cDelimiter = ";"
                    ElseIf sLines(iProbe).Split(vbTab).Count = 2 OrElse sLines(iProbe).Split(vbTab).Count = 3 Then
                        cDelimiter = vbTab
                    End If
                    ' Two fields are read as latitude and longitude, and with three fields the
                    ' first one is skipped. Lines with any other field count, or with a number
                    ' that fails to parse, are dropped without notice. Each kept line is stored as
                    ' two F5 values formatted with ci, for example 12.3456789 and 45.1 become
                    ' "12.34568; 45.10000".
                    For Each sLine As String In sLines
                        Dim sSplit() As String = sLine.Split(cDelimiter)
                        If sSplit.Count = 2 Then
                            If Double.TryParse(sSplit(0), Globalization.NumberStyles.Any, cinv, dLatitude) AndAlso Double.TryParse(sSplit(1), Globalization.NumberStyles.Any, cinv, dLongitude) Then
                                lstBox.Items.Add(dLatitude.ToString("F5", ci) & "; " & dLongitude.ToString("F5", ci))
                            End If
                        ElseIf sSplit.Count = 3 Then
                            If Double.TryParse(sSplit(1), Globalization.NumberStyles.Any, cinv, dLatitude) AndAlso Double.TryParse(sSplit(2), Globalization.NumberStyles.Any, cinv, dLongitude) Then
                                lstBox.Items.Add(dLatitude.ToString("F5", ci) & "; " & dLongitude.ToString("F5", ci))
                            End If
                        End If
                    Next
                    ' Markers are refreshed only when the file had at least one line.
                    AddAllMarkers()
                End If
            End If
        End With
    End Sub

    Private Sub SortTracksToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortTracksToolStripMenuItem.Click
        If iSelectedList = 0 Then
            ' Unlike import, any iSelectedList value other than 0 sorts ListBox2.
            SortList(ListBox1)
        Else
            SortList(ListBox2)
        End If
    End Sub

    Private Sub StepThroughTracksToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StepThroughTracksToolStripMenuItem.Click
        ' Each click flips stepping on or off. The timer period is StepInterval seconds, but never
        ' less than one second: a StepInterval of 0 gives 1000 ms, and 5 gives 5000 ms.
        boolStepping = Not boolStepping
        Timer1.Interval = 1000 * Math.Max(StepInterval, 1)
        Timer1.Enabled = boolStepping
        If boolStepping Then
            StepThroughTracksToolStripMenuItem.Image = ImageList1.Images.Item("StopHS")
        Else
            StepThroughTracksToolStripMenuItem.Image = ImageList1.Images.Item("PlayHS")
        End If
    End Sub

    Private Sub StepIntervalToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StepIntervalToolStripMenuItem.DropDownOpening
        For Each FoundItem As ToolStripMenuItem In StepIntervalToolStripMenuItem.DropDownItems
            ' Only items whose Tag converts to the current StepInterval are checked. CInt requires
            ' every item's Tag to be numeric.
            FoundItem.Checked = CInt(FoundItem.Tag) = StepInterval
        Next
    End Sub

    Private Sub Sec1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sec1ToolStripMenuItem.Click, Sec2ToolStripMenuItem.Click, Sec3ToolStripMenuItem.Click, Sec5ToolStripMenuItem.Click, Sec10ToolStripMenuItem.Click, Sec20ToolStripMenuItem.Click
        ' If the Tag does not parse, TryParse sets StepInterval to 0, which stepping then treats
        ' as one second. This handler does not change Timer1, so a new interval takes effect the
        ' next time stepping is switched on.
        Int32.TryParse(CStr(CType(sender, ToolStripItem).Tag), StepInterval)
    End Sub

End Class
