' Sorts BetterListView rows by a chosen column, comparing sub-item text as numbers. It falls back
' to the base comparer for column 7, for null items, for rows too short to hold the column, and
' for numeric ties.
Imports ComponentOwl.BetterListView
Imports System.Globalization

Friend Class ValueItemComparer
    Inherits BetterListViewItemComparer
    Private col As Integer = 0
    ''' <summary>
    ''' Any nonzero value reverses the numeric result; column 7 and tie-breaks come from the base
    ''' comparer unreversed.
    ''' </summary>
    Private Order As Integer = 0
    Public Sub New(ByVal column As Integer, ByVal SortOrder As Integer)
        col = column
        Order = SortOrder
    End Sub

    Public Overrides Function Compare(itemA As BetterListViewItem, itemB As BetterListViewItem) As Integer
        If itemA IsNot Nothing AndAlso itemB IsNot Nothing Then

            Dim Ans As Integer = 0

            If col = 7 Then 'name
                Return MyBase.Compare(itemA, itemB)
            ElseIf col = 6 AndAlso itemA.SubItems.Count > 5 AndAlso itemB.SubItems.Count > 5 Then 'Az Min/Max
                Dim TempA As Double = 0
                Dim TempB As Double = 0
                ' Column 6 is ranked by the value in sub-item 5; text that fails to parse becomes
                ' 0, so blank cells sort with zeros.
                Double.TryParse(itemA.SubItems.Item(5).Text, NumberStyles.Any, Sam.ci, TempA)
                Double.TryParse(itemB.SubItems.Item(5).Text, NumberStyles.Any, Sam.ci, TempB)
                ' Gives numeric order rather than text order: "12.5" against "3" yields 1, which
                ' becomes -1 when Order is nonzero.
                Ans = (TempA).CompareTo(TempB)
                If Order <> 0 Then Ans = Ans * -1
            ElseIf itemA.SubItems.Count > col AndAlso itemB.SubItems.Count > col Then 'anything else
                Dim TempA As Double = 0
                Dim TempB As Double = 0
                Double.TryParse(itemA.SubItems.Item(col).Text, NumberStyles.Any, Sam.ci, TempA)
                Double.TryParse(itemB.SubItems.Item(col).Text, NumberStyles.Any, Sam.ci, TempB)
                Ans = (TempA).CompareTo(TempB)
                If Order <> 0 Then Ans = Ans * -1
            End If

            If Ans <> 0 Then
                Return Ans
            Else
                Return MyBase.Compare(itemA, itemB)
            End If
        Else
            Return MyBase.Compare(itemA, itemB)
        End If
    End Function
End Class
