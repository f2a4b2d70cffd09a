' Holds one failure record per monitor channel. It carries the monitor's identity, the mask and
' how far a trace exceeded it, and the trace and sweep settings. It also keeps fail counts and
' rates taken from the database and an external response string. Every property is a plain get and
' set over its own private field, with no validation or derived values. Failures implements
' IComparable by monitor name so lists of records can be sorted. FailureSearch wraps a name so
' that its Matches method can act as a predicate selecting one monitor's records.
Imports System.Threading.Thread
Imports NewtonSoft.Json

Public Class Failures
    Implements IComparable
    ''' <summary>
    ''' Backing fields, one per property; until set they hold Nothing, zero or Date.MinValue.
    ''' </summary>
    Private _MonitorName As String
    Private _HostName As String
    Private _Channel As Integer
    Private _Mask As MaskDefinition
    Private _MaskName As String
    Private _MaskValue As Single
    Private _ViolationAmount As Single
    Private _TraceData As String
    Private _TraceFrequency As Long
    Private _TracePower As Single
    Private _SweepStart As Long
    Private _SweepStop As Long
    Private _SweepRBW As Long
    Private _SweepVBW As Long
    Private _SweepRefLevel As Single
    Private _SweepTime As Date
    Private _ReportFailCount As Integer
    ''' <summary>
    ''' The counts are Single rather than Integer, so dividing the fail count by the sweep count
    ''' gives a fractional rate with no conversion.
    ''' </summary>
    Private _DatabaseFailCount As Single
    Private _DatabaseSweepCount As Single
    Private _DatabaseFailRate As Single
    Private _ExternalResponse As String


    Public Property MonitorName() As String
        Get
            Return _MonitorName
        End Get
        Set(ByVal value As String)
            _MonitorName = value
        End Set
    End Property

    Public Property HostName() As String
        Get
            Return _HostName
        End Get
        Set(ByVal value As String)
            _HostName = value
        End Set
    End Property

    Public Property Channel() As Integer
        Get
            Return _Channel
        End Get
        Set(ByVal value As Integer)
            _Channel = value
        End Set
    End Property

    Public Property Mask() As MaskDefinition
        Get
            Return _Mask
        End Get
        Set(ByVal value As MaskDefinition)
            _Mask = value
        End Set
    End Property

    Public Property MaskName() As String
        Get
            Return _MaskName
        End Get
        Set(ByVal value As String)
            _MaskName = value
        End Set
    End Property

    Public Property MaskValue() As Single
        Get
            Return _MaskValue
        End Get
        Set(ByVal value As Single)
            _MaskValue = value
        End Set
    End Property

    Public Property ViolationAmount() As Single
        Get
            Return _ViolationAmount
        End Get
        Set(ByVal value As Single)
            _ViolationAmount = value
        End Set
    End Property

    Public Property TraceData() As String
        Get
            Return _TraceData
        End Get
        Set(ByVal value As String)
            _TraceData = value
        End Set
    End Property

    Public Property TraceFrequency() As Long
        Get
            Return _TraceFrequency
        End Get
        Set(ByVal value As Long)
            _TraceFrequency = value
        End Set
    End Property

    Public Property TracePower() As Single
        Get
            Return _TracePower
        End Get
        Set(ByVal value As Single)
            _TracePower = value
        End Set
    End Property

    Public Property SweepStart() As Long
        Get
            Return _SweepStart
        End Get
        Set(ByVal value As Long)
            _SweepStart = value
        End Set
    End Property

    Public Property SweepStop() As Long
        Get
            Return _SweepStop
        End Get
        Set(ByVal value As Long)
            _SweepStop = value
        End Set
    End Property

    Public Property SweepRBW() As Long
        Get
            Return _SweepRBW
        End Get
        Set(ByVal value As Long)
            _SweepRBW = value
        End Set
    End Property

    Public Property SweepVBW() As Long
        Get
            Return _SweepVBW
        End Get
        Set(ByVal value As Long)
            _SweepVBW = value
        End Set
    End Property

    Public Property SweepRefLevel() As Single
        Get
            Return _SweepRefLevel
        End Get
        Set(ByVal value As Single)
            _SweepRefLevel = value
        End Set
    End Property

    Public Property SweepTime() As Date
        Get
            Return _SweepTime
        End Get
        Set(ByVal value As Date)
            _SweepTime = value
        End Set
    End Property

    Public Property ReportFailCount() As Integer
        Get
            Return _ReportFailCount
        End Get
        Set(ByVal value As Integer)
            _ReportFailCount = value
        End Set
    End Property

    Public Property DatabaseFailCount() As Single
        Get
            Return _DatabaseFailCount
        End Get
        Set(ByVal value As Single)
            _DatabaseFailCount = value
        End Set
    End Property

    Public Property DatabaseSweepCount() As Single
        Get
            Return _DatabaseSweepCount
        End Get
        Set(ByVal value As Single)
            _DatabaseSweepCount = value
        End Set
    End Property

    Public Property DatabaseFailRate() As Single
        Get
            Return _DatabaseFailRate
        End Get
        Set(ByVal value As Single)
            _DatabaseFailRate = value
        End Set
    End Property

    Public Property ExternalResponse() As String
        Get
            Return _ExternalResponse
        End Get
        Set(ByVal value As String)
            _ExternalResponse = value
        End Set
    End Property

    ''' <summary>
    ''' Orders records by MonitorName using String.CompareTo, which is culture-sensitive. When the
    ''' other record's name is Nothing, this record sorts after it.
    ''' </summary>
    Public Function CompareTo(o As Object) As Integer Implements IComparable.CompareTo
        Dim f As Failures
        f = TryCast(o, Failures)
        ' Nothing, and any object that is not a Failures, is rejected with ArgumentException
        ' rather than ordered.
        If f Is Nothing Then
            Throw New ArgumentException("o is not a failure object.")
        End If
        Return Me.MonitorName.CompareTo(f.MonitorName)
    End Function

    Public Function FailureInfo() As String
        ' Produces three CrLf-terminated lines, with numbers turned into text by concatenation
        ' under the current culture. For example, a rate of 0.05 and a count of 3 give
        ' "DatabaseFailRate: 0.05" and "ReportFailCount: 3"; some cultures use a comma decimal.
        FailureInfo = "MonitorName: " & MonitorName & vbCrLf &
                     "DatabaseFailRate: " & DatabaseFailRate & vbCrLf &
                     "ReportFailCount: " & ReportFailCount & vbCrLf
    End Function
End Class

''' <summary>
''' Wraps a monitor name so that Matches can be passed as a predicate, for example to List.Find or
''' FindAll over Failures records.
''' </summary>
Public Class FailureSearch
    Private _s As String

    Sub New(ByVal s As String)
        _s = s
    End Sub

    ''' <summary>
    ''' True when the record's MonitorName equals the stored name, ignoring case under the invariant
    ''' culture, so "Site A" matches "SITE A". A Nothing record never matches. A record with no name
    ''' matches only when the stored name is also Nothing.
    ''' </summary>
    Public Function Matches(ByVal e As Failures) As Boolean
        If IsNothing(e) Then Return False
        Return (String.Equals(e.MonitorName, _s, StringComparison.InvariantCultureIgnoreCase))

    End Function
End Class
