Public Class ArchiveMode
    ''' <summary>
    ''' Members take 0, 1, 2 in declaration order; reordering or inserting renumbers them.
    ''' </summary>
    Public Enum ArchiveModeEnum
        None
        TimeBased ' Start and stop datetime
        SizeBased 'Copy Files based on Size of folder
    End Enum
    Public Shared Translations As New List(Of ComboBoxItem) From {
            New ComboBoxItem(ArchiveModeEnum.None, "None"),
            New ComboBoxItem(ArchiveModeEnum.TimeBased, "Time Based"),
            New ComboBoxItem(ArchiveModeEnum.SizeBased, "Size Based")}
End Class
