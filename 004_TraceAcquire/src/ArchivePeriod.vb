''' <summary>
''' Names twelve archive periods, from three hours to one year, and pairs each with its text in a
''' shared list for filling a combo box. The enum values are implicit, so they run from 0 for Hours3
''' to 11 for Years1 in declaration order, and inserting or reordering a member changes the stored
''' numbers.
''' </summary>
Public Class ArchivePeriod
    Public Enum ArchivePeriodEnum
        Hours3
        Hours6
        Hours12
        Hours24
        Days2
        Days4
        Days7
        Weeks4
        Weeks8
        Months3
        Months6
        Years1
    End Enum
    Public Shared Translations As New List(Of ComboBoxItem) From {
            New ComboBoxItem(ArchivePeriodEnum.Hours3, "3 Hours"),
            New ComboBoxItem(ArchivePeriodEnum.Hours6, "6 Hours"),
            New ComboBoxItem(ArchivePeriodEnum.Hours12, "12 Hours"),
            New ComboBoxItem(ArchivePeriodEnum.Hours24, "24 Hours"),
            New ComboBoxItem(ArchivePeriodEnum.Days2, "2 Days"),
            New ComboBoxItem(ArchivePeriodEnum.Days4, "4 Days"),
            New ComboBoxItem(ArchivePeriodEnum.Days7, "7 Days"),
            New ComboBoxItem(ArchivePeriodEnum.Weeks4, "4 Weeks"),
            New ComboBoxItem(ArchivePeriodEnum.Weeks8, "8 Weeks"),
            New ComboBoxItem(ArchivePeriodEnum.Months3, "3 Months"),
            New ComboBoxItem(ArchivePeriodEnum.Months6, "6 Months"),
            New ComboBoxItem(ArchivePeriodEnum.Years1, "1 Year")}
End Class
