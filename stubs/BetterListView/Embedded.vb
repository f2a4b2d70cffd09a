' Stand-in for ComponentOwl.BetterListView (a commercial list control not to be had here):
' in-place cell editors. An editor is a Control that implements IBetterListViewEmbeddedControl;
' the list places it over the cell, fills it with GetData, and on accept writes back with SetData.

Public Interface IBetterListViewEmbeddedControl
    ReadOnly Property LabelText As String
    Sub GetData(subItem As BetterListViewSubItem, label As String)
    Sub SetData(subItem As BetterListViewSubItem, label As String)
    Sub SetSize(subItem As BetterListViewSubItem, placement As BetterListViewEmbeddedControlPlacement)
    Event RequestAccept As EventHandler
    Event RequestCancel As EventHandler
End Interface

''' <summary>Where the editor goes: the cell's rectangle in the list's client area.</summary>
Public Class BetterListViewEmbeddedControlPlacement
    Public Sub New(bounds As Rectangle)
        Me.Bounds = bounds
    End Sub
    Public ReadOnly Property Bounds As Rectangle
End Class

''' <summary>Text box editor: Enter accepts, Escape cancels.</summary>
Public Class BetterListViewTextBoxEmbeddedControl
    Inherits TextBox
    Implements IBetterListViewEmbeddedControl

    Public Event RequestAccept As EventHandler Implements IBetterListViewEmbeddedControl.RequestAccept
    Public Event RequestCancel As EventHandler Implements IBetterListViewEmbeddedControl.RequestCancel

    Public ReadOnly Property LabelText As String Implements IBetterListViewEmbeddedControl.LabelText
        Get
            Return Text
        End Get
    End Property

    Public Sub GetData(subItem As BetterListViewSubItem, label As String) Implements IBetterListViewEmbeddedControl.GetData
        Text = subItem.Text
        SelectAll()
    End Sub

    Public Sub SetData(subItem As BetterListViewSubItem, label As String) Implements IBetterListViewEmbeddedControl.SetData
        subItem.Text = label
    End Sub

    Public Sub SetSize(subItem As BetterListViewSubItem, placement As BetterListViewEmbeddedControlPlacement) Implements IBetterListViewEmbeddedControl.SetSize
        Bounds = placement.Bounds
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True
            RaiseEvent RequestAccept(Me, EventArgs.Empty)
        ElseIf e.KeyCode = Keys.Escape Then
            e.Handled = True
            e.SuppressKeyPress = True
            RaiseEvent RequestCancel(Me, EventArgs.Empty)
        End If
    End Sub
End Class

''' <summary>Combo box editor: picking an entry or Enter accepts, Escape cancels.</summary>
Public Class BetterListViewComboBoxEmbeddedControl
    Inherits ComboBox
    Implements IBetterListViewEmbeddedControl

    Public Event RequestAccept As EventHandler Implements IBetterListViewEmbeddedControl.RequestAccept
    Public Event RequestCancel As EventHandler Implements IBetterListViewEmbeddedControl.RequestCancel

    Public ReadOnly Property LabelText As String Implements IBetterListViewEmbeddedControl.LabelText
        Get
            Return Text
        End Get
    End Property

    Public Sub GetData(subItem As BetterListViewSubItem, label As String) Implements IBetterListViewEmbeddedControl.GetData
        Dim i = FindStringExact(subItem.Text)
        If i >= 0 Then
            SelectedIndex = i
        ElseIf DropDownStyle <> ComboBoxStyle.DropDownList Then
            Text = subItem.Text
        End If
    End Sub

    Public Sub SetData(subItem As BetterListViewSubItem, label As String) Implements IBetterListViewEmbeddedControl.SetData
        subItem.Text = label
    End Sub

    Public Sub SetSize(subItem As BetterListViewSubItem, placement As BetterListViewEmbeddedControlPlacement) Implements IBetterListViewEmbeddedControl.SetSize
        Location = placement.Bounds.Location
        Width = placement.Bounds.Width
    End Sub

    Protected Overrides Sub OnSelectionChangeCommitted(e As EventArgs)
        MyBase.OnSelectionChangeCommitted(e)
        RaiseEvent RequestAccept(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            RaiseEvent RequestAccept(Me, EventArgs.Empty)
        ElseIf e.KeyCode = Keys.Escape Then
            e.Handled = True
            RaiseEvent RequestCancel(Me, EventArgs.Empty)
        End If
    End Sub
End Class

''' <summary>
''' Orders rows for sorting. The base comparison orders by the text of the list's sort column,
''' in the sort order of that column; derived comparers override Compare.
''' </summary>
Public Class BetterListViewItemComparer
    Implements IComparer(Of BetterListViewItem), IComparer

    Friend Owner As BetterListView

    Public Overridable Function Compare(itemA As BetterListViewItem, itemB As BetterListViewItem) As Integer Implements IComparer(Of BetterListViewItem).Compare
        If itemA Is itemB Then Return 0
        If itemA Is Nothing Then Return -1
        If itemB Is Nothing Then Return 1
        Dim col = 0
        Dim order = SortOrder.Ascending
        If Owner IsNot Nothing Then
            col = Owner.SortList.Column
            order = Owner.SortList.GetSortOrder(col)
        End If
        Dim a = If(col < itemA.SubItems.Count, itemA.SubItems(col).Text, "")
        Dim b = If(col < itemB.SubItems.Count, itemB.SubItems(col).Text, "")
        Dim result = String.Compare(a, b, StringComparison.CurrentCultureIgnoreCase)
        Return If(order = SortOrder.Descending, -result, result)
    End Function

    Private Function Compare1(x As Object, y As Object) As Integer Implements IComparer.Compare
        Return Compare(TryCast(If(TypeOf x Is ListViewItem, DirectCast(x, ListViewItem).Tag, x), BetterListViewItem),
                       TryCast(If(TypeOf y Is ListViewItem, DirectCast(y, ListViewItem).Tag, y), BetterListViewItem))
    End Function
End Class

''' <summary>The column the list is sorted by and its order (None, Ascending or Descending).</summary>
Public Class BetterListViewSortList
    Private _column As Integer = -1
    Private _order As SortOrder = SortOrder.None

    Public ReadOnly Property Column As Integer
        Get
            Return Math.Max(_column, 0)
        End Get
    End Property

    Public Function GetSortOrder(columnIndex As Integer) As SortOrder
        Return If(columnIndex = _column, _order, SortOrder.None)
    End Function

    Friend Sub [Set](columnIndex As Integer, order As SortOrder)
        _column = columnIndex
        _order = order
    End Sub
End Class
