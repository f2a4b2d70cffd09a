''' <summary>
''' File names of the per-monitor trace databases beside the main database.
''' </summary>
Friend NotInheritable Class FileUtil
    ''' <summary>
    ''' The monitor name without spaces, slashes, backslashes, quotes, '#', '.' and ';', plus ".db"
    ''' (the same name frmVisionMonitor builds for a new monitor).
    ''' </summary>
    Friend Shared Function FormatDataBaseFileName(ByVal Name As String) As String
        Return Name.Replace(" ", "").Replace("/", "").Replace("\", "").Replace("'", "").Replace("#", "").Replace(".", "").Replace(";", "") & ".db"
    End Function

    Friend Shared Sub RenameFile(ByVal Folder As String, ByVal OldName As String, ByVal NewName As String)
        IO.File.Move(IO.Path.Combine(Folder, OldName), IO.Path.Combine(Folder, NewName))
    End Sub
End Class
