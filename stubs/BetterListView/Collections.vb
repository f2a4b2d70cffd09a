' Stand-in for ComponentOwl.BetterListView (a commercial list control not to be had here):
' the Items, SelectedItems, Columns and Groups collections of the control, kept in the underlying
' Windows Forms ListView.

Public Class BetterListViewItemCollection
    Implements IEnumerable(Of BetterListViewItem)

    Private ReadOnly _owner As BetterListView

    Friend Sub New(owner As BetterListView)
        _owner = owner
    End Sub

    Private ReadOnly Property Base As ListView.ListViewItemCollection
        Get
            Return _owner.BaseItems
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Base.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Integer) As BetterListViewItem
        Get
            Return CType(Base(index).Tag, BetterListViewItem)
        End Get
    End Property

    Public Function Add(item As BetterListViewItem) As BetterListViewItem
        Base.Add(item.Lvi)
        _owner.ItemAdded(item)
        Return item
    End Function

    Public Function Add(text As String) As BetterListViewItem
        Return Add(New BetterListViewItem(text))
    End Function

    Public Function Add(text As String, key As String, imageIndex As Integer) As BetterListViewItem
        Dim item As New BetterListViewItem(text)
        item.Name = key
        Return Add(item)
    End Function

    Public Sub AddRange(items As IEnumerable(Of BetterListViewItem))
        _owner.BeginUpdate()
        For Each itm In items
            Add(itm)
        Next
        _owner.EndUpdate()
    End Sub

    Public Function Insert(index As Integer, item As BetterListViewItem) As BetterListViewItem
        Base.Insert(index, item.Lvi)
        _owner.ItemAdded(item)
        Return item
    End Function

    Public Function Insert(index As Integer, text As String) As BetterListViewItem
        Return Insert(index, New BetterListViewItem(text))
    End Function

    Public Sub Remove(item As BetterListViewItem)
        _owner.EndEdit(False)
        Base.Remove(item.Lvi)
    End Sub

    Public Sub RemoveAt(index As Integer)
        _owner.EndEdit(False)
        Base.RemoveAt(index)
    End Sub

    Public Sub Clear()
        _owner.EndEdit(False)
        Base.Clear()
    End Sub

    Public Function IndexOf(item As BetterListViewItem) As Integer
        If item Is Nothing Then Return -1
        Return Base.IndexOf(item.Lvi)
    End Function

    Public Function Contains(item As BetterListViewItem) As Boolean
        Return IndexOf(item) >= 0
    End Function

    ''' <summary>Enumerates a copy, so rows may be removed inside a For Each.</summary>
    Public Function GetEnumerator() As IEnumerator(Of BetterListViewItem) Implements IEnumerable(Of BetterListViewItem).GetEnumerator
        Dim copy As New List(Of BetterListViewItem)(Base.Count)
        For Each lvi As ListViewItem In Base
            copy.Add(CType(lvi.Tag, BetterListViewItem))
        Next
        Return copy.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

Public Class BetterListViewSelectedItemCollection
    Implements IEnumerable(Of BetterListViewItem)

    Private ReadOnly _owner As BetterListView

    Friend Sub New(owner As BetterListView)
        _owner = owner
    End Sub

    Private Function Snapshot() As List(Of BetterListViewItem)
        Dim result As New List(Of BetterListViewItem)
        For Each lvi As ListViewItem In _owner.BaseSelectedItems
            result.Add(CType(lvi.Tag, BetterListViewItem))
        Next
        Return result
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return _owner.BaseSelectedItems.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Integer) As BetterListViewItem
        Get
            Return CType(_owner.BaseSelectedItems(index).Tag, BetterListViewItem)
        End Get
    End Property

    Public Function Contains(item As BetterListViewItem) As Boolean
        Return item IsNot Nothing AndAlso item.Selected AndAlso item.ListView Is _owner
    End Function

    ''' <summary>Unselects every row.</summary>
    Public Sub Clear()
        For Each itm In Snapshot()
            itm.Selected = False
        Next
    End Sub

    ''' <summary>Enumerates a copy, so rows may be removed inside a For Each.</summary>
    Public Function GetEnumerator() As IEnumerator(Of BetterListViewItem) Implements IEnumerable(Of BetterListViewItem).GetEnumerator
        Return Snapshot().GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

Public Class BetterListViewColumnHeaderCollection
    Implements IEnumerable(Of BetterListViewColumnHeader)

    Private ReadOnly _owner As BetterListView

    Friend Sub New(owner As BetterListView)
        _owner = owner
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _owner.BaseColumns.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Integer) As BetterListViewColumnHeader
        Get
            Return CType(_owner.BaseColumns(index), BetterListViewColumnHeader)
        End Get
    End Property

    Default Public ReadOnly Property Item(name As String) As BetterListViewColumnHeader
        Get
            Return TryCast(_owner.BaseColumns(name), BetterListViewColumnHeader)
        End Get
    End Property

    Public Function Add(column As BetterListViewColumnHeader) As BetterListViewColumnHeader
        _owner.BaseColumns.Add(column)
        Return column
    End Function

    Public Function Add(text As String) As BetterListViewColumnHeader
        Return Add(New BetterListViewColumnHeader(text, 60))
    End Function

    Public Function Add(text As String, width As Integer) As BetterListViewColumnHeader
        Return Add(New BetterListViewColumnHeader(text, width))
    End Function

    Public Sub AddRange(columns As IEnumerable(Of BetterListViewColumnHeader))
        For Each column In columns
            Add(column)
        Next
    End Sub

    Public Sub Remove(column As BetterListViewColumnHeader)
        _owner.BaseColumns.Remove(column)
    End Sub

    Public Sub RemoveAt(index As Integer)
        _owner.BaseColumns.RemoveAt(index)
    End Sub

    Public Sub Clear()
        _owner.BaseColumns.Clear()
    End Sub

    Public Function IndexOf(column As BetterListViewColumnHeader) As Integer
        Return _owner.BaseColumns.IndexOf(column)
    End Function

    Public Function GetEnumerator() As IEnumerator(Of BetterListViewColumnHeader) Implements IEnumerable(Of BetterListViewColumnHeader).GetEnumerator
        Dim copy As New List(Of BetterListViewColumnHeader)
        For Each column As ColumnHeader In _owner.BaseColumns
            copy.Add(CType(column, BetterListViewColumnHeader))
        Next
        Return copy.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

Public Class BetterListViewGroupCollection
    Implements IEnumerable(Of BetterListViewGroup)

    Private ReadOnly _owner As BetterListView
    Private ReadOnly _list As New List(Of BetterListViewGroup)

    Friend Sub New(owner As BetterListView)
        _owner = owner
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Integer) As BetterListViewGroup
        Get
            Return _list(index)
        End Get
    End Property

    ''' <summary>The group with this key (Name), or Nothing.</summary>
    Default Public ReadOnly Property Item(key As String) As BetterListViewGroup
        Get
            For Each g In _list
                If g.Name = key Then Return g
            Next
            Return Nothing
        End Get
    End Property

    Public Function Add(group As BetterListViewGroup) As BetterListViewGroup
        _list.Add(group)
        _owner.BaseGroups.Add(group.Lvg)
        Return group
    End Function

    Public Function Add(key As String, header As String) As BetterListViewGroup
        Return Add(New BetterListViewGroup(key, header))
    End Function

    Public Sub Remove(group As BetterListViewGroup)
        If group Is Nothing Then Exit Sub
        For Each lvi As ListViewItem In _owner.BaseItems
            Dim itm = CType(lvi.Tag, BetterListViewItem)
            If itm.Group Is group Then itm.Group = Nothing
        Next
        _list.Remove(group)
        _owner.BaseGroups.Remove(group.Lvg)
    End Sub

    Public Sub RemoveByKey(key As String)
        Remove(Item(key))
    End Sub

    Public Sub Clear()
        For Each g In _list.ToArray()
            Remove(g)
        Next
    End Sub

    Public Function Contains(group As BetterListViewGroup) As Boolean
        Return _list.Contains(group)
    End Function

    Public Function IndexOf(group As BetterListViewGroup) As Integer
        Return _list.IndexOf(group)
    End Function

    Public Function GetEnumerator() As IEnumerator(Of BetterListViewGroup) Implements IEnumerable(Of BetterListViewGroup).GetEnumerator
        Return New List(Of BetterListViewGroup)(_list).GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class
