''' <summary>
''' Holds one mask-test failure: where it was seen, the mask, measured versus mask values, and the
''' sweep settings that produced it; instances sort by monitor name alone.
''' </summary>
Public Class Failures : Implements IComparable

   Property MonitorName As String
   Property Channel As Integer
   Property HostName As String
   Property MaskName As String
   Property mask As acqMaskDefinition

   Property Frequency As Long
   Property FailRate As Single
   Property Power As Single

   Property MaskValue As Single
   Property TraceValue As Single

   Property SweepStart As Long
   Property SweepStop As Long
   Property SweepRBW As Long
   Property SweepVBW As Long
   Property SweepRL As Single
   Property SweepTime As DateTime
   Property Count As Integer
   Property TraceData As String

   Property ExternalResponse As String


   Public Function CompareTo(o As Object) As Integer Implements IComparable.CompareTo
      Dim other As Failures = TryCast(o, Failures)
      ' A Nothing argument also lands here, because TryCast yields Nothing.
      If other Is Nothing Then
         Throw New ArgumentException("o is not a failure object.")
      End If
      ' The comparison is culture-sensitive, and records from the same monitor compare equal, so
      ' their relative order is not fixed.
      Return MonitorName.CompareTo(other.MonitorName)
   End Function

End Class
