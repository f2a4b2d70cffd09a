' Orders ListView rows by the text of one column, for use as a ListView sort comparer. The column
' index and direction are set by a constructor and stay fixed for the comparer's lifetime. Compare
' reads both cells, uppercases and trims them, and tries these comparisons in turn: both as dates,
' then as single numbers, then as "number unit" pairs. Pairs ending in Hz or B are turned into
' numbers by Sam helpers. Anything else falls back to comparing the strings.
Imports System.Collections

Class ValueItemComparerDBBrowser
    Implements IComparer

    Private col As Integer
    Private order As SortOrder

    Public Sub New()
        col = 0
        order = SortOrder.Ascending
    End Sub

    Public Sub New(ByVal column As Integer, ByVal sort As SortOrder)
        col = column
        order = sort
    End Sub

    ' Compare the items in the appropriate column
    ' for objects x and y.
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        Dim returnVal As Integer = 0

        ' When x lacks the column it sorts first (-1), and when only y lacks it x sorts after (1);
        ' these early returns skip the descending inversion.
        If col < CType(x, ListViewItem).SubItems.Count Then
            If col >= CType(y, ListViewItem).SubItems.Count Then
                Return 1
            End If

            ' Uppercasing lets the "HZ" and "B" suffix checks match any letter case.
            Dim s1 As String = CType(x, ListViewItem).SubItems(col).Text.ToUpper().Trim
            Dim s2 As String = CType(y, ListViewItem).SubItems(col).Text.ToUpper().Trim

            ' Splitting on single spaces yields a token count that picks the branch; "50 Hz" gives
            ' two tokens, but a double space adds an empty token.
            Dim s1Split() = s1.Split(New Char() {CType(" ", Char)})
            Dim s2Split() = s2.Split(New Char() {CType(" ", Char)})


            'either dates,  or a string/mv-dv
            Dim d1 As DateTime
            Dim d2 As DateTime
            Dim v1 As Double
            Dim v2 As Double
            If DateTime.TryParse(s1, d1) AndAlso DateTime.TryParse(s2, d2) Then
                returnVal = DateTime.Compare(d1, d2)
            ElseIf s1Split.Length = 1 AndAlso s2Split.Length = 1 AndAlso IsNumeric(s1) AndAlso IsNumeric(s2) Then '1 token (i.e VDC etc..)
                Double.TryParse(s1, Globalization.NumberStyles.Any, Sam.ci, v1)
                Double.TryParse(s2, Globalization.NumberStyles.Any, Sam.ci, v2)
                ' Math.Sign reduces the difference to -1, 0 or 1; for 5 and 12 the difference is
                ' -7, giving -1.
                returnVal = Math.Sign(v1 - v2)
            ElseIf s1Split.Length = 2 AndAlso s2Split.Length = 2 AndAlso IsNumeric(s1Split(0)) AndAlso IsNumeric(s2Split(0)) Then '2 tokens ( ex MV 50Hz)
                If s1Split(1).EndsWith("HZ") AndAlso s2Split(1).EndsWith("HZ") Then
                    v1 = Sam.FrequencyValue(s1, Nothing)
                    v2 = Sam.FrequencyValue(s2, Nothing)
                    returnVal = Math.Sign(v1 - v2)
                ElseIf (s1.EndsWith("B") AndAlso s2.EndsWith("B")) Then
                    v1 = Sam.MemoryValue(s1)
                    v2 = Sam.MemoryValue(s2)
                    returnVal = Math.Sign(v1 - v2)
                Else
                    returnVal = String.Compare(s1, s2)
                End If

            Else
                ' Parse the items as strings.
                returnVal = String.Compare(s1, s2)
            End If

            ' Determine whether the sort order is descending.
            If order = SortOrder.Descending Then
                ' Invert the value returned by Compare.
                returnVal *= -1
            End If

            Return returnVal
        Else
            Return -1
        End If

    End Function
End Class
