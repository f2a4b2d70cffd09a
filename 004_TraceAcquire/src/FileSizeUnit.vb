''' <summary>
''' Each unit's enum value is its size in bytes, 1024 to the power 1, 2 or 3, so 5 MB is 5 × 1048576
''' bytes.
''' </summary>
Public Class FileSizeUnit
    Public enum FileSizeUnitEnum
        KB = 1024
        MB = 1048576
        GB = 1073741824
    End Enum
    Public Shared Translations As New List(Of ComboBoxItem) From {
            New ComboBoxItem(FileSizeUnitEnum.KB, "KB"),
            New ComboBoxItem(FileSizeUnitEnum.MB, "MB"),
            New ComboBoxItem(FileSizeUnitEnum.GB, "GB")}
End Class
