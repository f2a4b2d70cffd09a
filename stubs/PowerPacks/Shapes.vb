' Stand-in for Microsoft.VisualBasic.PowerPacks (Shape, LineShape, ShapeContainer), which is not
' to be had here: a container control that draws the shapes it holds; a LineShape is a line from
' (X1, Y1) to (X2, Y2) in the container's coordinates.

Public MustInherit Class Shape
    Public Property Name As String = ""
    Public Property Parent As ShapeContainer

    Private m_Visible As Boolean = True
    Public Property Visible As Boolean
        Get
            Return m_Visible
        End Get
        Set(value As Boolean)
            m_Visible = value
            Invalidate()
        End Set
    End Property

    Private m_BorderColor As Color = SystemColors.WindowText
    Public Property BorderColor As Color
        Get
            Return m_BorderColor
        End Get
        Set(value As Color)
            m_BorderColor = value
            Invalidate()
        End Set
    End Property

    Protected Sub Invalidate()
        If Parent IsNot Nothing Then Parent.Invalidate()
    End Sub

    Friend MustOverride Sub Draw(ByVal g As Graphics)
End Class

Public Class LineShape
    Inherits Shape

    Private m_X1, m_Y1, m_X2, m_Y2 As Integer

    Public Property X1 As Integer
        Get
            Return m_X1
        End Get
        Set(value As Integer)
            m_X1 = value
            Invalidate()
        End Set
    End Property

    Public Property Y1 As Integer
        Get
            Return m_Y1
        End Get
        Set(value As Integer)
            m_Y1 = value
            Invalidate()
        End Set
    End Property

    Public Property X2 As Integer
        Get
            Return m_X2
        End Get
        Set(value As Integer)
            m_X2 = value
            Invalidate()
        End Set
    End Property

    Public Property Y2 As Integer
        Get
            Return m_Y2
        End Get
        Set(value As Integer)
            m_Y2 = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' This stub always draws with a one-pixel solid pen, while the PowerPacks LineShape also has
    ''' BorderWidth and BorderStyle properties, which this stub lacks.
    ''' </summary>
    Friend Overrides Sub Draw(ByVal g As Graphics)
        Using p As New Pen(BorderColor)
            g.DrawLine(p, m_X1, m_Y1, m_X2, m_Y2)
        End Using
    End Sub
End Class

Public Class ShapeCollection
    Inherits System.Collections.ObjectModel.Collection(Of Shape)

    Private ReadOnly m_Owner As ShapeContainer

    Friend Sub New(ByVal Owner As ShapeContainer)
        m_Owner = Owner
    End Sub

    Public Sub AddRange(ByVal Shapes As Shape())
        For Each s As Shape In Shapes
            Add(s)
        Next
    End Sub

    Protected Overrides Sub InsertItem(index As Integer, item As Shape)
        MyBase.InsertItem(index, item)
        item.Parent = m_Owner
        m_Owner.Invalidate()
    End Sub

    Protected Overrides Sub RemoveItem(index As Integer)
        Me(index).Parent = Nothing
        MyBase.RemoveItem(index)
        m_Owner.Invalidate()
    End Sub
End Class

Public Class ShapeContainer
    Inherits UserControl

    Public ReadOnly Property Shapes As ShapeCollection

    Public Sub New()
        Shapes = New ShapeCollection(Me)
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    ''' <summary>
    ''' This stub only draws the visible shapes and does no hit-testing, so no shape here raises its
    ''' own mouse events, unlike PowerPacks shapes, which raise events such as Click.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        For Each s As Shape In Shapes
            If s.Visible Then s.Draw(e.Graphics)
        Next
    End Sub
End Class
