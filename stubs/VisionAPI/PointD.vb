' Stand-in for VisionAPI.PointD and VisionAPI.RectangleD of the maker's VisionAPI library:
' a point and a rectangle in Double precision (map coordinates: X = longitude, Y = latitude,
' or pixel positions).

Public Structure PointD
    Public X As Double
    Public Y As Double

    Public Sub New(ByVal X As Double, ByVal Y As Double)
        Me.X = X
        Me.Y = Y
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format(Globalization.CultureInfo.InvariantCulture, "{{X={0}, Y={1}}}", X, Y)
    End Function
End Structure

''' <summary>
''' Built from its left, top, right and bottom edges. Width and Height are Right - Left and
''' Bottom - Top, so for map bounds (top = north) Height is negative and Top + Height is the
''' bottom edge.
''' </summary>
Public Class RectangleD
    Public Property Left As Double
    Public Property Top As Double
    Public Property Right As Double
    Public Property Bottom As Double

    Public Sub New()
    End Sub

    Public Sub New(ByVal Left As Double, ByVal Top As Double, ByVal Right As Double, ByVal Bottom As Double)
        Me.Left = Left
        Me.Top = Top
        Me.Right = Right
        Me.Bottom = Bottom
    End Sub

    Public ReadOnly Property Width As Double
        Get
            Return Right - Left
        End Get
    End Property

    Public ReadOnly Property Height As Double
        Get
            Return Bottom - Top
        End Get
    End Property

    Public Function Contains(ByVal p As PointD) As Boolean
        Return p.X >= Math.Min(Left, Right) AndAlso p.X <= Math.Max(Left, Right) AndAlso
               p.Y >= Math.Min(Top, Bottom) AndAlso p.Y <= Math.Max(Top, Bottom)
    End Function
End Class
