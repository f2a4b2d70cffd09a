' Stand-in for ComponentOwl.BetterListView (a commercial list control not to be had here):
' the enumerations the program names.

Public Enum TextAlignmentHorizontal
    [Default] = 0
    Left = 1
    Center = 2
    Right = 3
    Centered = Center
End Enum

Public Enum BetterListViewView
    Details = 0
    LargeIcon = 1
    SmallIcon = 2
    List = 3
    Tile = 4
End Enum

Public Enum BetterListViewHeaderStyle
    None = 0
    Nonclickable = 1
    Clickable = 2
    Sortable = 3
End Enum

Public Enum BetterListViewColumnHeaderStyle
    [Default] = 0
    Nonclickable = 1
    Clickable = 2
    Sortable = 3
End Enum

Public Enum BetterListViewGridLines
    None = 0
    Horizontal = 1
    Vertical = 2
    Grid = 3
End Enum

Public Enum BetterListViewHideSelectionMode
    Hide = 0
    KeepSelection = 1
    DoNotHide = 2
End Enum

Public Enum BetterListViewLabelEditMode
    None = 0
    Text = 1
    CustomControl = 2
    OnMouseDoubleClick = 3
End Enum

<Flags>
Public Enum BetterListViewLabelEditActivation
    [Default] = 0
    SingleClick = 1
    ClickThrough = 2
    Keyboard = 4
    Immediate = 8
End Enum

Public Enum BetterListViewSubItemFocusBehavior
    None = 0
    Auto = 1
    All = 2
End Enum

<Flags>
Public Enum BetterListViewHitTestLocations
    None = 0
    ColumnHeader = 1
    Group = 8
    ItemImage = 128
    ItemText = 256
    Item = 4096
End Enum
