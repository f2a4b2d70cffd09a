' Orders ListView items by the numeric value of one column's text. The constructor sets the column
' and direction, and Compare converts both cells, using FrequencyValue for the frequency or
' bandwidth column of frmLiveTraces and rVal for any other column.
Imports System.Collections

Class ListViewItemComparer
    Implements IComparer
    Private _sortBy As SortOrder

    ''' <summary>
    ''' Index of the compared subitem. The parameterless constructor leaves it at 0 and _sortBy at
    ''' SortOrder.None.
    ''' </summary>
    Private col As Integer = 0
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Pass a column number and a sort direction
    ''' e.g. SortOrder.Ascending
    ''' </summary>
    Public Sub New(ByVal column As Integer, ByVal sortBy As SortOrder)
        col = column
        _sortBy = sortBy
    End Sub

    ''' <summary>
    ''' Return an integer to indicate the new order of items
    ''' -1 = No change
    ''' 1 = Replace
    ''' </summary>
    Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
        Implements System.Collections.IComparer.Compare
        If col < CType(x, ListViewItem).SubItems.Count AndAlso col < CType(y, ListViewItem).SubItems.Count Then
            ' col is matched against DisplayIndex, so the parser is chosen by where the column
            ' sits on screen.
            If col = frmLiveTraces.colFrequency.DisplayIndex OrElse col = frmLiveTraces.colBandwidth.DisplayIndex Then
                Dim xVal As Double = FrequencyValue(CType(x, ListViewItem).SubItems(col).Text, Nothing)
                Dim yVal As Double = FrequencyValue(CType(y, ListViewItem).SubItems(col).Text, Nothing)
                If _sortBy = SortOrder.Descending Then
                    ' Example: xVal 5 and yVal 3 give 1 here and -1 in the Else branch, which
                    ' every direction but Descending takes.
                    Return Math.Sign(xVal - yVal)
                Else
                    Return Math.Sign(yVal - xVal)
                End If

            Else
                Dim xVal As Double = rVal(CType(x, ListViewItem).SubItems(col).Text)
                Dim yVal As Double = rVal(CType(y, ListViewItem).SubItems(col).Text)
                If _sortBy = SortOrder.Descending Then
                    Return Math.Sign(xVal - yVal)
                Else
                    Return Math.Sign(yVal - xVal)
                End If
            End If

        Else
            ' If either item lacks the column, this returns 1 whichever item comes first.
            Return 1
        End If
    End Function
End Class
