''' <summary>
''' Serializable data holders for a trace mask. MaskDefinition carries a name, a type, a trace
''' identifier, a frequency range and an array of MaskSegment entries, each with a frequency pair,
''' an amplitude and two flags. Both classes pair an empty constructor with one that assigns every
''' field.
''' </summary>
<Serializable()> Public Class MaskDefinition
    Public MaskName As String = ""
    Public MaskType As MaskTypes
    Public TraceMask As String
    Public StartFreq As Single
    Public StopFreq As Single
    Public SegCount As Integer
    Public Segments() As MaskSegment

    Public Sub New()

    End Sub

    Public Sub New(MaskName As String, MaskType As MaskTypes, TraceMask As String, StartFreq As Single, StopFreq As Single, SegCount As Integer, Segments() As MaskSegment)
        Me.MaskName = MaskName
        Me.MaskType = MaskType
        Me.TraceMask = TraceMask
        Me.StartFreq = StartFreq
        Me.StopFreq = StopFreq
        ' SegCount is stored as given, and nothing here checks it against Segments.Length.
        Me.SegCount = SegCount
        ' The caller's array reference is stored, not a copy.
        Me.Segments = Segments
    End Sub
End Class

<Serializable()> Public Class MaskSegment
    Public Freq1 As Single
    Public Freq2 As Single
    Public Amplitude As Single
    Public Lower As Boolean
    Public Status As Boolean

    Public Sub New()

    End Sub

    Public Sub New(Freq1 As Single, Freq2 As Single, Amplitude As Single, Lower As Boolean, Status As Boolean)
        Me.Freq1 = Freq1
        Me.Freq2 = Freq2
        Me.Amplitude = Amplitude
        Me.Lower = Lower
        Me.Status = Status
    End Sub
End Class
