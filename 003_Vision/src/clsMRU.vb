''' <summary>
''' Most-recently-used list: up to MaxEntries names, newest first, shown as items under a menu
''' item. Clicking one raises OpenFile. The list is kept with SaveSetting(AppKey, "MRU", "FileN").
''' </summary>
Public Class clsMRU
    Public Event OpenFile(ByVal FileName As String)

    Private AppKey As String
    Private MenuItem As ToolStripMenuItem
    Private MaxEntries As Integer
    Private ItemImage As Image
    Private FileNames As New List(Of String)

    Public Sub Init(ByVal AppKey As String, ByVal MenuItem As ToolStripMenuItem, ByVal MaxEntries As Integer, ByVal ItemImage As Image)
        Me.AppKey = AppKey
        Me.MenuItem = MenuItem
        Me.MaxEntries = MaxEntries
        Me.ItemImage = ItemImage
        FileNames.Clear()
        For i As Integer = 1 To MaxEntries
            ' Empty settings are skipped, so a missing slot closes the gap rather than leaving a
            ' blank entry.
            Dim FileName As String = GetSetting(AppKey, "MRU", "File" & i, "")
            If FileName.Length > 0 Then FileNames.Add(FileName)
        Next
        ShowFiles()
    End Sub

    Public Sub Add(ByVal FileName As String)
        ' Removing before inserting moves a reopened name to the top instead of listing it twice.
        FileNames.Remove(FileName)
        FileNames.Insert(0, FileName)
        If FileNames.Count > MaxEntries Then FileNames.RemoveRange(MaxEntries, FileNames.Count - MaxEntries)
        ' Every slot up to MaxEntries is written, and unused ones are blanked, so Init never
        ' reloads a stale name.
        For i As Integer = 1 To MaxEntries
            SaveSetting(AppKey, "MRU", "File" & i, If(i <= FileNames.Count, FileNames(i - 1), ""))
        Next
        ShowFiles()
    End Sub

    Private Sub ShowFiles()
        MenuItem.DropDownItems.Clear()
        For i As Integer = 0 To FileNames.Count - 1
            ' The leading "&" makes the number an access key, e.g. "&1 name" opens with 1.
            Dim Item As New ToolStripMenuItem("&" & (i + 1) & " " & FileNames(i), ItemImage, AddressOf File_Click)
            ' The Tag holds the plain name, so File_Click never parses the numbered caption.
            Item.Tag = FileNames(i)
            MenuItem.DropDownItems.Add(Item)
        Next
        MenuItem.Enabled = FileNames.Count > 0
    End Sub

    Private Sub File_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent OpenFile(CStr(DirectCast(sender, ToolStripMenuItem).Tag))
    End Sub
End Class
