' Stand-in for ComponentOwl.BetterListView (a commercial list control not to be had here):
' the list control. It is a Windows Forms ListView that draws its own rows (so sub-items can carry
' images, colours and fonts), keeps BetterListView items, columns and groups, sorts through the
' comparer it is given, and edits cells in place with embedded editor controls.
Imports System.ComponentModel

Public Class BetterListView
    Inherits BetterListViewBase(Of BetterListViewRequestEmbeddedControlEventArgs, IBetterListViewEmbeddedControl)
    Implements ISupportInitialize, IEnumerable(Of BetterListViewItem)

    Private ReadOnly _items As BetterListViewItemCollection
    Private ReadOnly _selectedItems As BetterListViewSelectedItemCollection
    Private ReadOnly _columns As BetterListViewColumnHeaderCollection
    Private ReadOnly _groups As BetterListViewGroupCollection
    Private ReadOnly _sortList As New BetterListViewSortList
    Private _view As BetterListViewView = BetterListViewView.Details
    Private _headerStyle As BetterListViewHeaderStyle = BetterListViewHeaderStyle.Clickable
    Private _gridLines As BetterListViewGridLines = BetterListViewGridLines.None
    Private _hideSelectionMode As BetterListViewHideSelectionMode = BetterListViewHideSelectionMode.KeepSelection
    Private _itemComparer As BetterListViewItemComparer
    Private _rowHeight As Integer
    Private _updating As Integer

    ' The cell being edited and its editor.
    Private _editSubItem As BetterListViewSubItem
    Private _editControl As IBetterListViewEmbeddedControl
    Private _editCustom As Boolean

    Public Shadows Event ColumnClick As BetterListViewColumnClickEventHandler
    Public Shadows Event ColumnWidthChanged As BetterListViewColumnWidthChangedEventHandler
    Public Shadows Event ItemSelectionChanged As BetterListViewItemSelectionChangedEventHandler
    Public Shadows Event BeforeLabelEdit As BetterListViewLabelEditCancelEventHandler
    Public Shadows Event AfterLabelEdit As BetterListViewLabelEditEventHandler
    Public Event AfterLabelEditEmbeddedControl As BetterListViewAfterLabelEditEmbeddedControlEventHandler
    Public Event DrawColumnHeaderBackground As BetterListViewDrawColumnHeaderBackgroundEventHandler
    Public Event DrawItemBackground As BetterListViewDrawItemBackgroundEventHandler

    Public Sub New()
        _items = New BetterListViewItemCollection(Me)
        _selectedItems = New BetterListViewSelectedItemCollection(Me)
        _columns = New BetterListViewColumnHeaderCollection(Me)
        _groups = New BetterListViewGroupCollection(Me)
        MyBase.View = System.Windows.Forms.View.Details
        MyBase.OwnerDraw = True
        MyBase.HideSelection = False
        MyBase.ShowGroups = False
        ' A click anywhere on a row selects it; FullRowSelect below only sets how selection is drawn.
        MyBase.FullRowSelect = True
        DoubleBuffered = True
    End Sub

#Region "Collections"

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property Items As BetterListViewItemCollection
        Get
            Return _items
        End Get
    End Property

    Public Shadows ReadOnly Property SelectedItems As BetterListViewSelectedItemCollection
        Get
            Return _selectedItems
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property Columns As BetterListViewColumnHeaderCollection
        Get
            Return _columns
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property Groups As BetterListViewGroupCollection
        Get
            Return _groups
        End Get
    End Property

    Friend ReadOnly Property BaseItems As ListView.ListViewItemCollection
        Get
            Return MyBase.Items
        End Get
    End Property

    Friend ReadOnly Property BaseSelectedItems As ListView.SelectedListViewItemCollection
        Get
            Return MyBase.SelectedItems
        End Get
    End Property

    Friend ReadOnly Property BaseColumns As ListView.ColumnHeaderCollection
        Get
            Return MyBase.Columns
        End Get
    End Property

    Friend ReadOnly Property BaseGroups As ListViewGroupCollection
        Get
            Return MyBase.Groups
        End Get
    End Property

    ''' <summary>For Each over the control goes over its items.</summary>
    Public Function GetEnumerator() As IEnumerator(Of BetterListViewItem) Implements IEnumerable(Of BetterListViewItem).GetEnumerator
        Return _items.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

    ''' <summary>Removes all items, columns and groups.</summary>
    Public Shadows Sub Clear()
        EndEdit(False)
        _items.Clear()
        _groups.Clear()
        _columns.Clear()
    End Sub

    Public Shadows Function FindItemWithText(text As String) As BetterListViewItem
        For Each item In _items
            If String.Equals(item.Text, text, StringComparison.CurrentCultureIgnoreCase) Then Return item
        Next
        Return Nothing
    End Function

    Public Function FindItemsWithText(text As String) As BetterListViewItem()
        Dim found As New List(Of BetterListViewItem)
        For Each item In _items
            If String.Equals(item.Text, text, StringComparison.CurrentCultureIgnoreCase) Then found.Add(item)
        Next
        Return found.ToArray()
    End Function

    Friend Sub ItemAdded(item As BetterListViewItem)
        For Each subItem In item.SubItems
            If subItem.Image IsNot Nothing Then FitImage(subItem.Image)
        Next
    End Sub

#End Region

#Region "Properties"

    Public Shadows Property View As BetterListViewView
        Get
            Return _view
        End Get
        Set(value As BetterListViewView)
            _view = value
            Select Case value
                Case BetterListViewView.LargeIcon : MyBase.View = System.Windows.Forms.View.LargeIcon
                Case BetterListViewView.SmallIcon : MyBase.View = System.Windows.Forms.View.SmallIcon
                Case BetterListViewView.List : MyBase.View = System.Windows.Forms.View.List
                Case BetterListViewView.Tile : MyBase.View = System.Windows.Forms.View.Tile
                Case Else : MyBase.View = System.Windows.Forms.View.Details
            End Select
        End Set
    End Property

    Public Shadows Property HeaderStyle As BetterListViewHeaderStyle
        Get
            Return _headerStyle
        End Get
        Set(value As BetterListViewHeaderStyle)
            _headerStyle = value
            Select Case value
                Case BetterListViewHeaderStyle.None : MyBase.HeaderStyle = ColumnHeaderStyle.None
                Case BetterListViewHeaderStyle.Nonclickable : MyBase.HeaderStyle = ColumnHeaderStyle.Nonclickable
                Case Else : MyBase.HeaderStyle = ColumnHeaderStyle.Clickable
            End Select
        End Set
    End Property

    Public Shadows Property GridLines As BetterListViewGridLines
        Get
            Return _gridLines
        End Get
        Set(value As BetterListViewGridLines)
            _gridLines = value
            Invalidate()
        End Set
    End Property

    Public Property HideSelectionMode As BetterListViewHideSelectionMode
        Get
            Return _hideSelectionMode
        End Get
        Set(value As BetterListViewHideSelectionMode)
            _hideSelectionMode = value
            MyBase.HideSelection = (value = BetterListViewHideSelectionMode.Hide)
        End Set
    End Property

    ''' <summary>Row height comes from this image list's image height, as in a ListView.</summary>
    Public Property ImageList As ImageList
        Get
            Return SmallImageList
        End Get
        Set(value As ImageList)
            SmallImageList = value
        End Set
    End Property

    Public Shadows Property FullRowSelect As Boolean = True

    Public Property LabelEditModeItems As BetterListViewLabelEditMode = BetterListViewLabelEditMode.None
    Public Property LabelEditModeSubItems As BetterListViewLabelEditMode = BetterListViewLabelEditMode.None
    Public Property LabelEditActivation As BetterListViewLabelEditActivation = BetterListViewLabelEditActivation.Default
    Public Property SubItemFocusBehavior As BetterListViewSubItemFocusBehavior = BetterListViewSubItemFocusBehavior.Auto
    Public Property ShowDefaultGroupHeader As Boolean = True

    Public ReadOnly Property SortList As BetterListViewSortList
        Get
            Return _sortList
        End Get
    End Property

    ''' <summary>The comparer a column click sorts with; setting it sorts the list.</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ItemComparer As BetterListViewItemComparer
        Get
            Return _itemComparer
        End Get
        Set(value As BetterListViewItemComparer)
            _itemComparer = value
            If value IsNot Nothing Then value.Owner = Me
        End Set
    End Property

#End Region

#Region "Update and sort"

    Public Shadows Sub BeginUpdate()
        _updating += 1
        MyBase.BeginUpdate()
    End Sub

    Public Shadows Sub EndUpdate()
        If _updating > 0 Then _updating -= 1
        MyBase.EndUpdate()
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    ''' <summary>Sorts the rows with ItemComparer (or by text when none is set).</summary>
    Public Shadows Sub Sort()
        If _itemComparer Is Nothing Then ItemComparer = New BetterListViewItemComparer
        MyBase.ListViewItemSorter = _itemComparer
        MyBase.Sort()
        MyBase.ListViewItemSorter = Nothing
        Invalidate()
    End Sub

    Protected Overrides Sub OnColumnClick(e As ColumnClickEventArgs)
        MyBase.OnColumnClick(e)
        EndEdit(True)
        Dim column = _columns(e.Column)
        Dim nextOrder = If(_sortList.GetSortOrder(e.Column) = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        ' Handlers see the order before this click.
        RaiseEvent ColumnClick(Me, New BetterListViewColumnClickEventArgs(column))
        If _itemComparer IsNot Nothing OrElse _headerStyle = BetterListViewHeaderStyle.Sortable Then
            _sortList.Set(e.Column, nextOrder)
            Sort()
        End If
    End Sub

    Protected Overrides Sub OnColumnWidthChanged(e As ColumnWidthChangedEventArgs)
        MyBase.OnColumnWidthChanged(e)
        If e.ColumnIndex >= 0 AndAlso e.ColumnIndex < _columns.Count Then
            RaiseEvent ColumnWidthChanged(Me, New BetterListViewColumnWidthChangedEventArgs(_columns(e.ColumnIndex)))
        End If
        If _editControl IsNot Nothing Then PlaceEditor()
        Invalidate()
    End Sub

    Protected Overrides Sub OnItemSelectionChanged(e As ListViewItemSelectionChangedEventArgs)
        MyBase.OnItemSelectionChanged(e)
        RaiseEvent ItemSelectionChanged(Me, New BetterListViewItemSelectionChangedEventArgs(TryCast(e.Item.Tag, BetterListViewItem), e.ItemIndex))
    End Sub

#End Region

#Region "Geometry and hit testing"

    ''' <summary>Left edge (client x) of each column in display order, for the row rectangle given.</summary>
    Private Function ColumnLeft(rowLeft As Integer, column As ColumnHeader) As Integer
        Dim x = rowLeft
        For Each c As ColumnHeader In MyBase.Columns
            If c.DisplayIndex < column.DisplayIndex Then x += c.Width
        Next
        Return x
    End Function

    Private Function RowRectangle(item As BetterListViewItem) As Rectangle
        Try
            Return item.Lvi.Bounds
        Catch
            Return Rectangle.Empty
        End Try
    End Function

    Friend Function GetItemBounds(item As BetterListViewItem) As BetterListViewElementBounds
        Dim row = RowRectangle(item)
        If _view = BetterListViewView.Details AndAlso MyBase.Columns.Count > 0 Then
            Dim width = 0
            For Each c As ColumnHeader In MyBase.Columns
                width += c.Width
            Next
            row.Width = width
        End If
        Dim inner = row
        inner.Inflate(-1, -1)
        Return New BetterListViewElementBounds(row, row, inner)
    End Function

    Friend Function GetSubItemBounds(item As BetterListViewItem, index As Integer) As BetterListViewElementBounds
        Dim row = RowRectangle(item)
        Dim cell = row
        If _view = BetterListViewView.Details AndAlso index >= 0 AndAlso index < MyBase.Columns.Count Then
            Dim column = MyBase.Columns(index)
            cell = New Rectangle(ColumnLeft(row.X, column), row.Y, column.Width, row.Height)
        ElseIf index > 0 Then
            cell = New Rectangle(row.Right, row.Y, 0, row.Height)
        End If
        Dim inner = cell
        inner.Inflate(-1, -1)
        Return New BetterListViewElementBounds(cell, cell, inner)
    End Function

    Friend Function GetColumnBounds(column As BetterListViewColumnHeader) As BetterListViewElementBounds
        Dim rowLeft = 0
        If MyBase.Items.Count > 0 Then rowLeft = RowRectangle(_items(0)).X
        Dim height = If(MyBase.HeaderStyle = ColumnHeaderStyle.None, 0, Font.Height + 8)
        Dim rect As New Rectangle(ColumnLeft(rowLeft, column), 0, column.Width, height)
        Dim inner = rect
        inner.Inflate(-1, -1)
        Return New BetterListViewElementBounds(rect, rect, inner)
    End Function

    ''' <summary>What is under the mouse pointer now.</summary>
    Public Shadows Function HitTest() As BetterListViewHitTestInfo
        Return HitTest(PointToClient(Control.MousePosition))
    End Function

    Public Shadows Function HitTest(point As Point) As BetterListViewHitTestInfo
        For Each item In _items
            Dim row = GetItemBounds(item).BoundsOuter
            If _view <> BetterListViewView.Details Then
                If row.Contains(point) Then Return New BetterListViewHitTestInfo(item, item.SubItems(0), HitLocations(item.SubItems(0)))
                Continue For
            End If
            If point.Y < row.Top OrElse point.Y >= row.Bottom Then Continue For
            For i = 0 To Math.Min(item.SubItems.Count, MyBase.Columns.Count) - 1
                If GetSubItemBounds(item, i).BoundsCell.Contains(point) Then
                    Return New BetterListViewHitTestInfo(item, item.SubItems(i), HitLocations(item.SubItems(i)))
                End If
            Next
            ' On the row but past its cells: no cell, so no item location either.
            Return New BetterListViewHitTestInfo(item, Nothing, BetterListViewHitTestLocations.None)
        Next
        Return New BetterListViewHitTestInfo(Nothing, Nothing, BetterListViewHitTestLocations.None)
    End Function

    ''' <summary>
    ''' The locations here depend only on whether the cell has an image, not on where in the cell
    ''' the point lies, so a point on the text of a cell with an image still reports ItemImage; the
    ''' real control tells the image part from the text part by the point's position.
    ''' </summary>
    Private Shared Function HitLocations(subItem As BetterListViewSubItem) As BetterListViewHitTestLocations
        If subItem.Image IsNot Nothing Then Return BetterListViewHitTestLocations.Item Or BetterListViewHitTestLocations.ItemImage
        Return BetterListViewHitTestLocations.Item Or BetterListViewHitTestLocations.ItemText
    End Function

    ''' <summary>Makes rows (or icons) big enough for an image a cell shows.</summary>
    Friend Sub FitImage(image As Image)
        Dim h = Math.Min(image.Height + 2, 256)
        If h > _rowHeight AndAlso h > Font.Height + 4 Then
            _rowHeight = h
            If SmallImageList Is Nothing OrElse SmallImageList.ImageSize.Height < h Then
                SmallImageList = New ImageList With {.ImageSize = New Size(1, h)}
            End If
        End If
        If LargeImageList Is Nothing OrElse LargeImageList.ImageSize.Width < Math.Min(image.Width, 256) OrElse LargeImageList.ImageSize.Height < h Then
            LargeImageList = New ImageList With {.ImageSize = New Size(Math.Min(Math.Max(image.Width, 32), 256), Math.Max(h, 32))}
        End If
    End Sub

    Friend Sub InvalidateItem(item As BetterListViewItem)
        If _updating > 0 OrElse Not IsHandleCreated OrElse item.Lvi.ListView IsNot Me Then Exit Sub
        Dim r = GetItemBounds(item).BoundsOuter
        r.Width = Math.Max(r.Width, ClientSize.Width)
        Invalidate(r)
    End Sub

#End Region

#Region "Drawing"

    Private Shared Function ToFlags(align As TextAlignmentHorizontal) As TextFormatFlags
        Select Case align
            Case TextAlignmentHorizontal.Center : Return TextFormatFlags.HorizontalCenter
            Case TextAlignmentHorizontal.Right : Return TextFormatFlags.Right
            Case Else : Return TextFormatFlags.Left
        End Select
    End Function

    Protected Overrides Sub OnDrawColumnHeader(e As DrawListViewColumnHeaderEventArgs)
        e.DrawBackground()
        Dim column = TryCast(e.Header, BetterListViewColumnHeader)
        Dim inner = e.Bounds
        inner.Inflate(-1, -1)
        RaiseEvent DrawColumnHeaderBackground(Me, New BetterListViewDrawColumnHeaderBackgroundEventArgs(e.Graphics, column, New BetterListViewElementBounds(e.Bounds, e.Bounds, inner)))
        Dim align = If(column Is Nothing, TextAlignmentHorizontal.Left, column.AlignHorizontal)
        Dim textRect = e.Bounds
        textRect.Inflate(-3, 0)
        TextRenderer.DrawText(e.Graphics, e.Header.Text, Font, textRect, ForeColor,
                              ToFlags(align) Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine)
        MyBase.OnDrawColumnHeader(e)
    End Sub

    Protected Overrides Sub OnDrawItem(e As DrawListViewItemEventArgs)
        e.DrawDefault = False
        Dim item = TryCast(e.Item.Tag, BetterListViewItem)
        If item Is Nothing Then Exit Sub
        Dim g = e.Graphics
        Dim showSelection = item.Selected AndAlso (Focused OrElse Not MyBase.HideSelection)
        Dim selectionColor = If(Focused, SystemColors.Highlight, SystemColors.ControlDark)
        Dim rowBack = If(item.BackColor.IsEmpty, BackColor, item.BackColor)
        Dim bounds = GetItemBounds(item)

        If _view <> BetterListViewView.Details Then
            Using b As New SolidBrush(If(showSelection, selectionColor, rowBack))
                g.FillRectangle(b, e.Bounds)
            End Using
            RaiseEvent DrawItemBackground(Me, New BetterListViewDrawItemBackgroundEventArgs(g, item, bounds))
            Dim textTop = e.Bounds.Top
            If item.Image IsNot Nothing Then
                g.DrawImage(item.Image, e.Bounds.Left + (e.Bounds.Width - item.Image.Width) \ 2, e.Bounds.Top + 2, item.Image.Width, item.Image.Height)
                textTop += item.Image.Height + 4
            End If
            TextRenderer.DrawText(g, item.Text, If(item.Font, Font), New Rectangle(e.Bounds.Left, textTop, e.Bounds.Width, Math.Max(e.Bounds.Bottom - textTop, Font.Height)),
                                  If(showSelection, SystemColors.HighlightText, ForeColor), TextFormatFlags.HorizontalCenter Or TextFormatFlags.WordBreak)
            Exit Sub
        End If

        Using b As New SolidBrush(rowBack)
            g.FillRectangle(b, bounds.BoundsOuter)
        End Using
        RaiseEvent DrawItemBackground(Me, New BetterListViewDrawItemBackgroundEventArgs(g, item, bounds))

        For i = 0 To Math.Min(item.SubItems.Count, MyBase.Columns.Count) - 1
            Dim subItem = item.SubItems(i)
            Dim cell = GetSubItemBounds(item, i).BoundsCell
            If cell.Width <= 0 Then Continue For
            Dim back = If(item.UseItemStyleForSubItems OrElse subItem.BackColor.IsEmpty, Color.Empty, subItem.BackColor)
            Dim fore = If(item.UseItemStyleForSubItems OrElse subItem.ForeColor.IsEmpty, If(item.ForeColor.IsEmpty, ForeColor, item.ForeColor), subItem.ForeColor)
            Dim font = If(If(item.UseItemStyleForSubItems, Nothing, subItem.Font), If(item.Font, Me.Font))
            If showSelection AndAlso (i = 0 OrElse FullRowSelect) Then
                back = selectionColor
                fore = SystemColors.HighlightText
            End If
            If Not back.IsEmpty AndAlso back <> rowBack Then
                Using b As New SolidBrush(back)
                    g.FillRectangle(b, cell)
                End Using
            End If
            Dim textRect = cell
            If subItem.Image IsNot Nothing Then
                Dim img = subItem.Image
                Dim w = Math.Min(img.Width, cell.Width - 2)
                Dim h = Math.Min(img.Height, cell.Height - 2)
                Dim x = If(subItem.Text.Length = 0, cell.Left + Math.Max((cell.Width - w) \ 2, 1), cell.Left + 1)
                g.DrawImage(img, New Rectangle(x, cell.Top + (cell.Height - h) \ 2, w, h), New Rectangle(0, 0, w, h), GraphicsUnit.Pixel)
                textRect = New Rectangle(x + w + 2, cell.Top, Math.Max(cell.Right - x - w - 2, 0), cell.Height)
            End If
            If subItem.Text.Length > 0 Then
                textRect.Inflate(-3, 0)
                TextRenderer.DrawText(g, subItem.Text, font, textRect, fore,
                                      ToFlags(subItem.AlignHorizontal) Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix)
            End If
            If _gridLines <> BetterListViewGridLines.None Then
                Using p As New Pen(SystemColors.ControlLight)
                    If _gridLines <> BetterListViewGridLines.Vertical Then g.DrawLine(p, cell.Left, cell.Bottom - 1, cell.Right - 1, cell.Bottom - 1)
                    If _gridLines <> BetterListViewGridLines.Horizontal Then g.DrawLine(p, cell.Right - 1, cell.Top, cell.Right - 1, cell.Bottom - 1)
                End Using
            End If
        Next
        If Focused AndAlso e.Item.Focused Then
            Dim focusCell = GetSubItemBounds(item, 0).BoundsCell
            ControlPaint.DrawFocusRectangle(g, If(FullRowSelect, bounds.BoundsOuter, focusCell))
        End If
    End Sub

    Protected Overrides Sub OnDrawSubItem(e As DrawListViewSubItemEventArgs)
        ' Whole rows are drawn in OnDrawItem.
        e.DrawDefault = False
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        Invalidate()
    End Sub

#End Region

#Region "Label editing"

    Private Function EditMode(subItem As BetterListViewSubItem) As BetterListViewLabelEditMode
        Return If(subItem.Index = 0, LabelEditModeItems, LabelEditModeSubItems)
    End Function

    Private _clickWasOnSelected As Boolean

    ''' <summary>A double click opens the cell for editing.</summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        If _editControl IsNot Nothing Then EndEdit(True)
        Dim hit = HitTest(e.Location)
        _clickWasOnSelected = hit.Item IsNot Nothing AndAlso hit.Item.Selected AndAlso MyBase.SelectedItems.Count = 1
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left OrElse hit.Item Is Nothing Then Exit Sub
        ' After the ListView has handled the press itself.
        BeginInvoke(New MethodInvoker(Sub() ClickCell(hit, e.Clicks)))
    End Sub

    Private Sub ClickCell(hit As BetterListViewHitTestInfo, clicks As Integer)
        If hit.Item.ListView IsNot Me Then Exit Sub
        If clicks >= 2 AndAlso hit.SubItem IsNot Nothing Then
            _clickWasOnSelected = False
            BeginEdit(hit.SubItem, False)
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' A single click on a cell of the already selected row opens it when activation allows.
        If e.Button = MouseButtons.Left AndAlso _clickWasOnSelected AndAlso (LabelEditActivation And BetterListViewLabelEditActivation.SingleClick) <> 0 Then
            Dim hit = HitTest(e.Location)
            If hit.SubItem IsNot Nothing AndAlso hit.Item.Selected Then BeginEdit(hit.SubItem, False)
        End If
        _clickWasOnSelected = False
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.Handled Then Exit Sub
        If e.KeyCode = Keys.F2 AndAlso MyBase.FocusedItem IsNot Nothing Then
            Dim item = TryCast(MyBase.FocusedItem.Tag, BetterListViewItem)
            If item IsNot Nothing Then BeginEdit(item.SubItems(0), False)
        End If
    End Sub

    ''' <summary>
    ''' Opens a cell for editing: BeforeLabelEdit may cancel; in custom-control mode the editor
    ''' comes from RequestEmbeddedControl (none means no editing), else a text box is used.
    ''' </summary>
    Friend Sub BeginEdit(subItem As BetterListViewSubItem, always As Boolean)
        EndEdit(True)
        If subItem Is Nothing OrElse subItem.Item Is Nothing OrElse subItem.Item.ListView IsNot Me Then Exit Sub
        Dim mode = EditMode(subItem)
        If mode = BetterListViewLabelEditMode.None Then
            If Not always Then Exit Sub
            mode = BetterListViewLabelEditMode.Text
        End If
        If _view = BetterListViewView.Details AndAlso subItem.Index >= MyBase.Columns.Count Then Exit Sub

        Dim before As New BetterListViewLabelEditCancelEventArgs(subItem, subItem.Text)
        RaiseEvent BeforeLabelEdit(Me, before)
        If before.CancelEdit Then Exit Sub

        subItem.Item.EnsureVisible()
        Dim editor As IBetterListViewEmbeddedControl
        If mode = BetterListViewLabelEditMode.CustomControl Then
            editor = OnRequestEmbeddedControl(New BetterListViewRequestEmbeddedControlEventArgs(subItem))
            If editor Is Nothing Then Exit Sub
        Else
            editor = New BetterListViewTextBoxEmbeddedControl With {.BorderStyle = BorderStyle.FixedSingle}
        End If
        Dim ctl = TryCast(editor, Control)
        If ctl Is Nothing Then Exit Sub

        _editSubItem = subItem
        _editControl = editor
        _editCustom = (mode = BetterListViewLabelEditMode.CustomControl)
        ctl.Font = Font
        Controls.Add(ctl)
        editor.GetData(subItem, subItem.Text)
        PlaceEditor()
        AddHandler editor.RequestAccept, AddressOf Editor_RequestAccept
        AddHandler editor.RequestCancel, AddressOf Editor_RequestCancel
        AddHandler ctl.Leave, AddressOf Editor_Leave
        ctl.Show()
        ctl.BringToFront()
        ctl.Focus()
    End Sub

    Private Sub PlaceEditor()
        If _editControl Is Nothing Then Exit Sub
        Dim cell = GetSubItemBounds(_editSubItem.Item, _editSubItem.Index).BoundsCell
        _editControl.SetSize(_editSubItem, New BetterListViewEmbeddedControlPlacement(cell))
    End Sub

    Private Sub Editor_RequestAccept(sender As Object, e As EventArgs)
        EndEdit(True)
    End Sub

    Private Sub Editor_RequestCancel(sender As Object, e As EventArgs)
        EndEdit(False)
    End Sub

    Private Sub Editor_Leave(sender As Object, e As EventArgs)
        Dim combo = TryCast(sender, ComboBox)
        If combo IsNot Nothing AndAlso combo.DroppedDown Then Exit Sub
        EndEdit(True)
    End Sub

    ''' <summary>Closes the open editor; on accept the editor writes the cell and AfterLabelEdit(EmbeddedControl) is raised.</summary>
    Friend Sub EndEdit(accept As Boolean)
        Dim editor = _editControl
        Dim subItem = _editSubItem
        If editor Is Nothing Then Exit Sub
        _editControl = Nothing
        _editSubItem = Nothing
        RemoveHandler editor.RequestAccept, AddressOf Editor_RequestAccept
        RemoveHandler editor.RequestCancel, AddressOf Editor_RequestCancel
        Dim ctl = DirectCast(editor, Control)
        RemoveHandler ctl.Leave, AddressOf Editor_Leave

        If accept Then
            Dim label = editor.LabelText
            editor.SetData(subItem, label)
            If _editCustom Then
                RaiseEvent AfterLabelEditEmbeddedControl(Me, New BetterListViewAfterLabelEditEmbeddedControlEventArgs(subItem, label, editor))
            Else
                RaiseEvent AfterLabelEdit(Me, New BetterListViewLabelEditEventArgs(subItem, label))
            End If
        End If

        ctl.Hide()
        If ctl.ContainsFocus Then Focus()
        ' The editor may be inside its own event handler; remove it once that has returned.
        If IsHandleCreated Then
            BeginInvoke(New MethodInvoker(Sub()
                                              Controls.Remove(ctl)
                                              ctl.Dispose()
                                          End Sub))
        Else
            Controls.Remove(ctl)
        End If
        Invalidate()
    End Sub

#End Region

End Class

''' <summary>What HitTest found: the row, the cell and where on it.</summary>
Public Class BetterListViewHitTestInfo
    Public Sub New(item As BetterListViewItem, subItem As BetterListViewSubItem, locations As BetterListViewHitTestLocations)
        Me.Item = item
        Me.SubItem = subItem
        Me.Locations = locations
    End Sub
    Public ReadOnly Property Item As BetterListViewItem
    Public ReadOnly Property SubItem As BetterListViewSubItem
    Public ReadOnly Property Locations As BetterListViewHitTestLocations
End Class
