' Stand-in for CenterSpace.NMath.Core.FloatComplexForward1DFFT (NMath, commercial): a forward
' 1-D FFT of any length on single-precision complex data, X(k) = s * sum x(n) e^(-2 pi i k n / N),
' with s = ForwardScaleFactor. The transform itself is done by MathNet.Numerics.
Imports MathNet.Numerics
Imports MathNet.Numerics.IntegralTransforms

Public Class FloatComplexForward1DFFT
    Private ReadOnly m_Length As Integer

    Public Sub New(ByVal Length As Integer)
        m_Length = Length
    End Sub

    Public ReadOnly Property Length As Integer
        Get
            Return m_Length
        End Get
    End Property

    Public Property ForwardScaleFactor As Single = 1.0F

    ''' <summary>Transforms the first Length elements of Data in place; any further elements are left as they are.</summary>
    Public Sub FFTInPlace(ByVal Data As FloatComplex())
        If m_Length <= 0 Then Exit Sub
        If Data.Length < m_Length Then Throw New ArgumentException("The array is shorter than the FFT length.", NameOf(Data))
        Dim buffer(m_Length - 1) As Complex32
        For i As Integer = 0 To m_Length - 1
            buffer(i) = New Complex32(Data(i).Real, Data(i).Imag)
        Next
        Fourier.Forward(buffer, FourierOptions.NoScaling)
        For i As Integer = 0 To m_Length - 1
            Data(i).Real = buffer(i).Real * ForwardScaleFactor
            Data(i).Imag = buffer(i).Imaginary * ForwardScaleFactor
        Next
    End Sub
End Class
