' Stand-in for ComponentOwl.BetterListView (a commercial list control not to be had here):
' the event data of the events the program handles.

Public Class BetterListViewColumnClickEventArgs
    Inherits EventArgs
    Public Sub New(columnHeader As BetterListViewColumnHeader)
        Me.ColumnHeader = columnHeader
    End Sub
    Public ReadOnly Property ColumnHeader As BetterListViewColumnHeader
End Class

Public Class BetterListViewColumnWidthChangedEventArgs
    Inherits EventArgs
    Public Sub New(columnHeader As BetterListViewColumnHeader)
        Me.ColumnHeader = columnHeader
    End Sub
    Public ReadOnly Property ColumnHeader As BetterListViewColumnHeader
End Class

Public Class BetterListViewItemSelectionChangedEventArgs
    Inherits EventArgs
    Public Sub New(item As BetterListViewItem, itemIndex As Integer)
        Me.Item = item
        Me.ItemIndex = itemIndex
    End Sub
    Public ReadOnly Property Item As BetterListViewItem
    Public ReadOnly Property ItemIndex As Integer
End Class

''' <summary>Data of BeforeLabelEdit; setting CancelEdit keeps the cell closed.</summary>
Public Class BetterListViewLabelEditCancelEventArgs
    Inherits EventArgs
    Public Sub New(subItem As BetterListViewSubItem, label As String)
        Me.SubItem = subItem
        Me.Label = label
    End Sub
    Public ReadOnly Property SubItem As BetterListViewSubItem
    Public ReadOnly Property Item As BetterListViewItem
        Get
            Return SubItem.Item
        End Get
    End Property
    Public Property Label As String
    Public Property CancelEdit As Boolean
End Class

''' <summary>Data of AfterLabelEdit: the cell and the text it was given.</summary>
Public Class BetterListViewLabelEditEventArgs
    Inherits EventArgs
    Public Sub New(subItem As BetterListViewSubItem, label As String)
        Me.SubItem = subItem
        Me.Label = label
    End Sub
    Public ReadOnly Property SubItem As BetterListViewSubItem
    Public ReadOnly Property Item As BetterListViewItem
        Get
            Return SubItem.Item
        End Get
    End Property
    Public ReadOnly Property Label As String
End Class

Public Class BetterListViewAfterLabelEditEmbeddedControlEventArgs
    Inherits BetterListViewLabelEditEventArgs
    Public Sub New(subItem As BetterListViewSubItem, label As String, control As IBetterListViewEmbeddedControl)
        MyBase.New(subItem, label)
        Me.Control = control
    End Sub
    Public ReadOnly Property Control As IBetterListViewEmbeddedControl
End Class

Public Class BetterListViewRequestEmbeddedControlEventArgs
    Inherits EventArgs
    Public Sub New(subItem As BetterListViewSubItem)
        Me.SubItem = subItem
    End Sub
    Public ReadOnly Property SubItem As BetterListViewSubItem
End Class

Public Class BetterListViewDrawColumnHeaderBackgroundEventArgs
    Inherits EventArgs
    Public Sub New(graphics As Graphics, columnHeader As BetterListViewColumnHeader, bounds As BetterListViewElementBounds)
        Me.Graphics = graphics
        Me.ColumnHeader = columnHeader
        Me.ColumnHeaderBounds = bounds
    End Sub
    Public ReadOnly Property Graphics As Graphics
    Public ReadOnly Property ColumnHeader As BetterListViewColumnHeader
    Public ReadOnly Property ColumnHeaderBounds As BetterListViewElementBounds
End Class

Public Class BetterListViewDrawItemBackgroundEventArgs
    Inherits EventArgs
    Public Sub New(graphics As Graphics, item As BetterListViewItem, bounds As BetterListViewElementBounds)
        Me.Graphics = graphics
        Me.Item = item
        Me.ItemBounds = bounds
    End Sub
    Public ReadOnly Property Graphics As Graphics
    Public ReadOnly Property Item As BetterListViewItem
    Public ReadOnly Property ItemBounds As BetterListViewElementBounds
End Class

Public Delegate Sub BetterListViewColumnClickEventHandler(sender As Object, eventArgs As BetterListViewColumnClickEventArgs)
Public Delegate Sub BetterListViewColumnWidthChangedEventHandler(sender As Object, eventArgs As BetterListViewColumnWidthChangedEventArgs)
Public Delegate Sub BetterListViewItemSelectionChangedEventHandler(sender As Object, eventArgs As BetterListViewItemSelectionChangedEventArgs)
Public Delegate Sub BetterListViewLabelEditCancelEventHandler(sender As Object, eventArgs As BetterListViewLabelEditCancelEventArgs)
Public Delegate Sub BetterListViewLabelEditEventHandler(sender As Object, eventArgs As BetterListViewLabelEditEventArgs)
Public Delegate Sub BetterListViewAfterLabelEditEmbeddedControlEventHandler(sender As Object, eventArgs As BetterListViewAfterLabelEditEmbeddedControlEventArgs)
Public Delegate Sub BetterListViewDrawColumnHeaderBackgroundEventHandler(sender As Object, eventArgs As BetterListViewDrawColumnHeaderBackgroundEventArgs)
Public Delegate Sub BetterListViewDrawItemBackgroundEventHandler(sender As Object, eventArgs As BetterListViewDrawItemBackgroundEventArgs)
