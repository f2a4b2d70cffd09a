' Stand-in for CenterSpace.NMath.Core.FloatComplex (NMath, commercial): a single-precision
' complex number with settable Real and Imag parts.

Public Structure FloatComplex
    Public Real As Single
    Public Imag As Single

    Public Sub New(ByVal Real As Single, ByVal Imag As Single)
        Me.Real = Real
        Me.Imag = Imag
    End Sub
End Structure
