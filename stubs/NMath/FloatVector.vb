' Stand-in for CenterSpace.NMath.Core.FloatVector (NMath, commercial): a vector of Single with a
' default indexer and ResizeAndClear.

Public Class FloatVector
    Private m_Data As Single()

    Public Sub New(ByVal Length As Integer)
        m_Data = New Single(Math.Max(0, Length) - 1) {}
    End Sub

    Default Public Property Item(ByVal Index As Integer) As Single
        Get
            Return m_Data(Index)
        End Get
        Set(value As Single)
            m_Data(Index) = value
        End Set
    End Property

    Public ReadOnly Property Length As Integer
        Get
            Return m_Data.Length
        End Get
    End Property

    ''' <summary>Sets the length and every element to 0.</summary>
    Public Sub ResizeAndClear(ByVal Length As Integer)
        m_Data = New Single(Math.Max(0, Length) - 1) {}
    End Sub

    Public Function ToArray() As Single()
        Return CType(m_Data.Clone, Single())
    End Function
End Class
