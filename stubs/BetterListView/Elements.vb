' Stand-in for ComponentOwl.BetterListView (a commercial list control not to be had here):
' items, sub-items, column headers and groups. Each item wraps a Windows Forms ListViewItem, each
' column is a ColumnHeader and each group wraps a ListViewGroup, so the rows show in a ListView.
Imports System.ComponentModel

''' <summary>Outer, cell and inner rectangles of an item, sub-item or column, in client pixels.</summary>
Public Class BetterListViewElementBounds
    Public Sub New(outer As Rectangle, cell As Rectangle, inner As Rectangle)
        BoundsOuter = outer
        BoundsCell = cell
        BoundsInner = inner
    End Sub
    Public ReadOnly Property BoundsOuter As Rectangle
    Public ReadOnly Property BoundsCell As Rectangle
    Public ReadOnly Property BoundsInner As Rectangle
End Class

Public Class BetterListViewSubItem
    Implements IDisposable

    Private _text As String = ""
    Private _image As Image
    Private _backColor As Color = Color.Empty
    Private _foreColor As Color = Color.Empty
    Private _font As Font
    Private _align As TextAlignmentHorizontal = TextAlignmentHorizontal.Default
    Friend Owner As BetterListViewItem

    Public Sub New()
    End Sub

    Public Sub New(text As String)
        _text = If(text, "")
    End Sub

    Public Sub New(image As Image)
        _image = image
    End Sub

    Public Property Text As String
        Get
            Return _text
        End Get
        Set(value As String)
            _text = If(value, "")
            If Owner IsNot Nothing Then Owner.SubItemChanged(Me)
        End Set
    End Property

    Public Property Tag As Object

    Public Property Image As Image
        Get
            Return _image
        End Get
        Set(value As Image)
            _image = value
            If Owner IsNot Nothing Then Owner.SubItemChanged(Me)
        End Set
    End Property

    Public Property BackColor As Color
        Get
            Return _backColor
        End Get
        Set(value As Color)
            _backColor = value
            If Owner IsNot Nothing Then Owner.Redraw()
        End Set
    End Property

    Public Property ForeColor As Color
        Get
            Return _foreColor
        End Get
        Set(value As Color)
            _foreColor = value
            If Owner IsNot Nothing Then Owner.Redraw()
        End Set
    End Property

    Public Property Font As Font
        Get
            Return _font
        End Get
        Set(value As Font)
            _font = value
            If Owner IsNot Nothing Then Owner.Redraw()
        End Set
    End Property

    Public Property AlignHorizontal As TextAlignmentHorizontal
        Get
            Return _align
        End Get
        Set(value As TextAlignmentHorizontal)
            _align = value
            If Owner IsNot Nothing Then Owner.Redraw()
        End Set
    End Property

    ''' <summary>The item (row) that holds this sub-item.</summary>
    Public ReadOnly Property Item As BetterListViewItem
        Get
            Return Owner
        End Get
    End Property

    ''' <summary>Position in the row; 0 is the item's own cell.</summary>
    Public ReadOnly Property Index As Integer
        Get
            If Owner Is Nothing Then Return -1
            Return Owner.SubItems.IndexOf(Me)
        End Get
    End Property

    ''' <summary>Display position of the column this sub-item shows in.</summary>
    Public ReadOnly Property DisplayIndex As Integer
        Get
            Dim lv = If(Owner Is Nothing, Nothing, Owner.ListView)
            Dim i = Index
            If lv IsNot Nothing AndAlso i >= 0 AndAlso i < lv.Columns.Count Then Return lv.Columns(i).DisplayIndex
            Return i
        End Get
    End Property

    Public ReadOnly Property Bounds As BetterListViewElementBounds
        Get
            Dim lv = If(Owner Is Nothing, Nothing, Owner.ListView)
            If lv Is Nothing Then Return Nothing
            Return lv.GetSubItemBounds(Owner, Index)
        End Get
    End Property

    ''' <summary>Opens this cell for editing.</summary>
    Public Sub BeginEdit()
        Dim lv = If(Owner Is Nothing, Nothing, Owner.ListView)
        If lv IsNot Nothing Then lv.BeginEdit(Me, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    Public Overrides Function ToString() As String
        Return _text
    End Function
End Class

Public Class BetterListViewItem
    Implements IDisposable

    Friend ReadOnly Lvi As ListViewItem
    Private ReadOnly _subItems As BetterListViewSubItemCollection
    Private _group As BetterListViewGroup
    Private _backColor As Color = Color.Empty
    Private _foreColor As Color = Color.Empty
    Private _font As Font

    Public Sub New()
        Me.New("")
    End Sub

    Public Sub New(text As String)
        Lvi = New ListViewItem(If(text, "")) With {.Tag = Me}
        _subItems = New BetterListViewSubItemCollection(Me)
        _subItems.AddFirst(New BetterListViewSubItem(text))
    End Sub

    Public ReadOnly Property SubItems As BetterListViewSubItemCollection
        Get
            Return _subItems
        End Get
    End Property

    Public Property Text As String
        Get
            Return _subItems(0).Text
        End Get
        Set(value As String)
            _subItems(0).Text = value
        End Set
    End Property

    Public Property Tag As Object

    Public Property Name As String
        Get
            Return Lvi.Name
        End Get
        Set(value As String)
            Lvi.Name = value
        End Set
    End Property

    Public Property Image As Image
        Get
            Return _subItems(0).Image
        End Get
        Set(value As Image)
            _subItems(0).Image = value
        End Set
    End Property

    Public Property AlignHorizontal As TextAlignmentHorizontal
        Get
            Return _subItems(0).AlignHorizontal
        End Get
        Set(value As TextAlignmentHorizontal)
            _subItems(0).AlignHorizontal = value
        End Set
    End Property

    Public Property BackColor As Color
        Get
            Return _backColor
        End Get
        Set(value As Color)
            _backColor = value
            Redraw()
        End Set
    End Property

    Public Property ForeColor As Color
        Get
            Return _foreColor
        End Get
        Set(value As Color)
            _foreColor = value
            Redraw()
        End Set
    End Property

    Public Property Font As Font
        Get
            Return _font
        End Get
        Set(value As Font)
            _font = value
            Redraw()
        End Set
    End Property

    ''' <summary>When True (the default) the sub-items take the row's colours and font.</summary>
    Public Property UseItemStyleForSubItems As Boolean = True

    Public Property Group As BetterListViewGroup
        Get
            Return _group
        End Get
        Set(value As BetterListViewGroup)
            _group = value
            Lvi.Group = If(value Is Nothing, Nothing, value.Lvg)
        End Set
    End Property

    Public Property Selected As Boolean
        Get
            Return Lvi.Selected
        End Get
        Set(value As Boolean)
            Lvi.Selected = value
        End Set
    End Property

    Public ReadOnly Property Index As Integer
        Get
            Return Lvi.Index
        End Get
    End Property

    Public ReadOnly Property DisplayIndex As Integer
        Get
            Return Lvi.Index
        End Get
    End Property

    ''' <summary>Identifies the row by its position in the list; equal addresses mean the same row.</summary>
    Public ReadOnly Property Address As String
        Get
            Return Lvi.Index.ToString()
        End Get
    End Property

    Public ReadOnly Property ListView As BetterListView
        Get
            Return TryCast(Lvi.ListView, BetterListView)
        End Get
    End Property

    Public ReadOnly Property Bounds As BetterListViewElementBounds
        Get
            Dim lv = ListView
            If lv Is Nothing Then Return Nothing
            Return lv.GetItemBounds(Me)
        End Get
    End Property

    Public Sub EnsureVisible()
        If Lvi.ListView IsNot Nothing Then Lvi.EnsureVisible()
    End Sub

    ''' <summary>Opens the item's own cell for editing.</summary>
    Public Sub BeginEdit()
        Dim lv = ListView
        If lv IsNot Nothing Then lv.BeginEdit(_subItems(0), True)
    End Sub

    Public Sub Remove()
        If Lvi.ListView IsNot Nothing Then Lvi.Remove()
    End Sub

    ''' <summary>Releases nothing: the row stays in its list.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function

    Friend Sub Redraw()
        Dim lv = ListView
        If lv IsNot Nothing Then lv.InvalidateItem(Me)
    End Sub

    ''' <summary>Copies a sub-item's text to the underlying row and redraws it.</summary>
    Friend Sub SubItemChanged(subItem As BetterListViewSubItem)
        Dim i = _subItems.IndexOf(subItem)
        If i >= 0 AndAlso i < Lvi.SubItems.Count AndAlso Lvi.SubItems(i).Text <> subItem.Text Then
            Lvi.SubItems(i).Text = subItem.Text
        End If
        Dim lv = ListView
        If lv IsNot Nothing AndAlso subItem.Image IsNot Nothing Then lv.FitImage(subItem.Image)
        Redraw()
    End Sub
End Class

Public Class BetterListViewSubItemCollection
    Implements IEnumerable(Of BetterListViewSubItem)

    Private ReadOnly _owner As BetterListViewItem
    Private ReadOnly _list As New List(Of BetterListViewSubItem)

    Friend Sub New(owner As BetterListViewItem)
        _owner = owner
    End Sub

    Friend Sub AddFirst(subItem As BetterListViewSubItem)
        subItem.Owner = _owner
        _list.Add(subItem)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Integer) As BetterListViewSubItem
        Get
            Return _list(index)
        End Get
    End Property

    Public Function Add(subItem As BetterListViewSubItem) As BetterListViewSubItem
        subItem.Owner = _owner
        _list.Add(subItem)
        _owner.Lvi.SubItems.Add(subItem.Text)
        _owner.SubItemChanged(subItem)
        Return subItem
    End Function

    Public Function Add(text As String) As BetterListViewSubItem
        Return Add(New BetterListViewSubItem(text))
    End Function

    Public Function Add(image As Image) As BetterListViewSubItem
        Return Add(New BetterListViewSubItem(image))
    End Function

    Public Function IndexOf(subItem As BetterListViewSubItem) As Integer
        Return _list.IndexOf(subItem)
    End Function

    Public Function GetEnumerator() As IEnumerator(Of BetterListViewSubItem) Implements IEnumerable(Of BetterListViewSubItem).GetEnumerator
        Return New List(Of BetterListViewSubItem)(_list).GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

<DesignTimeVisible(False), ToolboxItem(False)>
Public Class BetterListViewColumnHeader
    Inherits ColumnHeader

    Public Sub New()
    End Sub

    Public Sub New(text As String, width As Integer)
        Me.Text = text
        Me.Width = width
    End Sub

    Public Property AlignHorizontal As TextAlignmentHorizontal = TextAlignmentHorizontal.Default

    Public Property Style As BetterListViewColumnHeaderStyle = BetterListViewColumnHeaderStyle.Default

    Public ReadOnly Property Bounds As BetterListViewElementBounds
        Get
            Dim lv = TryCast(ListView, BetterListView)
            If lv Is Nothing Then Return Nothing
            Return lv.GetColumnBounds(Me)
        End Get
    End Property
End Class

<DesignTimeVisible(False), ToolboxItem(False)>
Public Class BetterListViewGroup
    Inherits Component

    Friend ReadOnly Lvg As ListViewGroup

    Public Sub New()
        Lvg = New ListViewGroup() With {.Tag = Me}
    End Sub

    Public Sub New(name As String, header As String)
        Lvg = New ListViewGroup(name, header) With {.Tag = Me}
    End Sub

    Public Property Name As String
        Get
            Return Lvg.Name
        End Get
        Set(value As String)
            Lvg.Name = value
        End Set
    End Property

    Public Property Header As String
        Get
            Return Lvg.Header
        End Get
        Set(value As String)
            Lvg.Header = value
        End Set
    End Property

    Public Property Font As Font

    Public Property Tag As Object

    ''' <summary>Groups are always shown open.</summary>
    Public Property IsExpanded As Boolean = True

    ''' <summary>The items that belong to this group, in list order.</summary>
    Public ReadOnly Property Items As List(Of BetterListViewItem)
        Get
            Dim result As New List(Of BetterListViewItem)
            For Each lvi As ListViewItem In Lvg.Items
                Dim itm = TryCast(lvi.Tag, BetterListViewItem)
                If itm IsNot Nothing Then result.Add(itm)
            Next
            Return result
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Lvg.Items.Count
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Header
    End Function
End Class
