' Stand-in for VisionAPI.SweepGraph of the maker's VisionAPI library: a control that draws the
' sweep trace it is given between its start and stop frequency, from the reference level down,
' raises MarkerClick with the frequency clicked, and (AllowChange) lets the user edit the trace
' with the mouse (drag a point, or the wheel over a point).
Imports System.ComponentModel
Imports System.Globalization

Public Class SweepGraph
    Inherits UserControl

    ''' <summary>Raised on a click in the graph, with the frequency under the mouse, e.g. "98.1000 MHz".</summary>
    Public Event MarkerClick(ByVal Frequency As String)

    Private Const Divisions As Integer = 10
    Private Const DbPerDivision As Single = 10

    Private m_Trace As Single() = {}
    Private m_Start As Long = 88000000
    Private m_Stop As Long = 108000000
    Private m_RefLevel As Single = -20
    Private m_ShowAmplitudes As Boolean = True
    Private m_ShowFrequencies As Boolean = False
    Private m_MarkerFrequency As Double = Double.NaN
    Private m_Editing As Boolean = False

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        BackColor = Color.Black
        ForeColor = Color.Yellow
    End Sub

    <DefaultValue(False)>
    Public Property AllowChange As Boolean

    Public Property ReferenceLevel As Single
        Get
            Return m_RefLevel
        End Get
        Set(value As Single)
            m_RefLevel = value
            Invalidate()
        End Set
    End Property

    Public Property ShowAmplitudes As Boolean
        Get
            Return m_ShowAmplitudes
        End Get
        Set(value As Boolean)
            m_ShowAmplitudes = value
            Invalidate()
        End Set
    End Property

    Public Property ShowFrequencies As Boolean
        Get
            Return m_ShowFrequencies
        End Get
        Set(value As Boolean)
            m_ShowFrequencies = value
            Invalidate()
        End Set
    End Property

    Public Property StartFrequency As Long
        Get
            Return m_Start
        End Get
        Set(value As Long)
            m_Start = value
            Invalidate()
        End Set
    End Property

    Public Property StopFrequency As Long
        Get
            Return m_Stop
        End Get
        Set(value As Long)
            m_Stop = value
            Invalidate()
        End Set
    End Property

    ''' <summary>The trace, one amplitude (dBm) per point, spread evenly from start to stop.</summary>
    Public Property TraceData As Single()
        Get
            Return m_Trace
        End Get
        Set(value As Single())
            m_Trace = If(value, New Single() {})
            Invalidate()
        End Set
    End Property

    ''' <summary>The trace as comma-separated numbers (invariant culture), e.g. "-80.5,-79.25".</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property strTraceData As String
        Get
            Return String.Join(",", m_Trace.Select(Function(v) v.ToString("F2", CultureInfo.InvariantCulture)))
        End Get
        Set(value As String)
            Dim list As New List(Of Single)
            If value IsNot Nothing Then
                For Each s As String In value.Split(","c)
                    Dim v As Single
                    If Single.TryParse(s.Trim, NumberStyles.Float, CultureInfo.InvariantCulture, v) Then list.Add(v)
                Next
            End If
            TraceData = list.ToArray
        End Set
    End Property

    ' The plot area, leaving room for the labels that are shown.
    Private Function PlotArea() As Rectangle
        Dim l As Integer = If(m_ShowAmplitudes, 40, 4)
        Dim b As Integer = If(m_ShowFrequencies, 18, 4)
        Dim r As Rectangle = ClientRectangle
        Return New Rectangle(r.Left + l, r.Top + 4, Math.Max(1, r.Width - l - 6), Math.Max(1, r.Height - b - 6))
    End Function

    Private Function BottomLevel() As Single
        Return m_RefLevel - Divisions * DbPerDivision
    End Function

    Private Function PointX(ByVal Index As Integer, ByVal area As Rectangle) As Single
        If m_Trace.Length < 2 Then Return area.Left
        Return area.Left + CSng(Index * area.Width / (m_Trace.Length - 1))
    End Function

    Private Function LevelY(ByVal Level As Single, ByVal area As Rectangle) As Single
        Dim y As Single = area.Top + (m_RefLevel - Level) * area.Height / (Divisions * DbPerDivision)
        Return Math.Max(area.Top, Math.Min(area.Bottom, y))
    End Function

    Private Function YLevel(ByVal Y As Integer, ByVal area As Rectangle) As Single
        Return m_RefLevel - CSng((Y - area.Top) * (Divisions * DbPerDivision) / area.Height)
    End Function

    Private Function XFrequency(ByVal X As Integer, ByVal area As Rectangle) As Double
        Dim f As Double = (X - area.Left) / CDbl(area.Width)
        f = Math.Max(0, Math.Min(1, f))
        Return m_Start + f * (m_Stop - m_Start)
    End Function

    Private Function TraceIndex(ByVal X As Integer, ByVal area As Rectangle) As Integer
        If m_Trace.Length = 0 Then Return -1
        Dim i As Integer = CInt(Math.Round((X - area.Left) * (m_Trace.Length - 1) / CDbl(area.Width)))
        Return Math.Max(0, Math.Min(m_Trace.Length - 1, i))
    End Function

    Private Shared Function FormatFrequency(ByVal Hz As Double) As String
        If Math.Abs(Hz) >= 1000000000.0 Then Return (Hz / 1000000000.0).ToString("F6") & " GHz"
        If Math.Abs(Hz) >= 1000000.0 Then Return (Hz / 1000000.0).ToString("F4") & " MHz"
        If Math.Abs(Hz) >= 1000.0 Then Return (Hz / 1000.0).ToString("F3") & " kHz"
        Return Hz.ToString("F0") & " Hz"
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        Dim area As Rectangle = PlotArea()
        Using gridPen As New Pen(Color.FromArgb(90, Color.Gray)), textBrush As New SolidBrush(If(BackgroundImage Is Nothing, Color.Silver, ForeColor))
            For i As Integer = 0 To Divisions
                Dim x As Single = area.Left + i * area.Width / CSng(Divisions)
                Dim y As Single = area.Top + i * area.Height / CSng(Divisions)
                g.DrawLine(gridPen, x, area.Top, x, area.Bottom)
                g.DrawLine(gridPen, area.Left, y, area.Right, y)
                If m_ShowAmplitudes AndAlso i Mod 2 = 0 Then
                    g.DrawString((m_RefLevel - i * DbPerDivision).ToString("F0"), Font, textBrush, 2,
                                  Math.Max(0, Math.Min(ClientSize.Height - Font.Height, y - Font.Height \ 2)))
                End If
            Next
            If m_ShowFrequencies Then
                g.DrawString(FormatFrequency(m_Start), Font, textBrush, area.Left, area.Bottom + 2)
                Dim s As String = FormatFrequency(m_Stop)
                g.DrawString(s, Font, textBrush, area.Right - g.MeasureString(s, Font).Width, area.Bottom + 2)
            End If
        End Using
        If m_Trace.Length > 1 Then
            Dim pts(m_Trace.Length - 1) As PointF
            For i As Integer = 0 To m_Trace.Length - 1
                pts(i) = New PointF(PointX(i, area), LevelY(m_Trace(i), area))
            Next
            Using tracePen As New Pen(ForeColor, 1.5F)
                g.DrawLines(tracePen, pts)
            End Using
        ElseIf m_Trace.Length = 1 Then
            Using tracePen As New Pen(ForeColor, 1.5F)
                Dim y As Single = LevelY(m_Trace(0), area)
                g.DrawLine(tracePen, area.Left, y, area.Right, y)
            End Using
        End If
        If Not Double.IsNaN(m_MarkerFrequency) AndAlso m_Stop <> m_Start Then
            Dim x As Single = area.Left + CSng((m_MarkerFrequency - m_Start) * area.Width / (m_Stop - m_Start))
            If x >= area.Left AndAlso x <= area.Right Then
                Using markerPen As New Pen(Color.Red)
                    g.DrawLine(markerPen, x, area.Top, x, area.Bottom)
                End Using
            End If
        End If
    End Sub

    Private Sub EditPoint(ByVal X As Integer, ByVal Level As Single)
        Dim area As Rectangle = PlotArea()
        Dim i As Integer = TraceIndex(X, area)
        If i < 0 Then Exit Sub
        m_Trace(i) = Level
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        If AllowChange AndAlso e.Button = MouseButtons.Left Then
            m_Editing = True
            EditPoint(e.X, YLevel(e.Y, PlotArea()))
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        If m_Editing Then EditPoint(e.X, YLevel(e.Y, PlotArea()))
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        m_Editing = False
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        If Not AllowChange AndAlso e.Button = MouseButtons.Left Then
            m_MarkerFrequency = XFrequency(e.X, PlotArea())
            Invalidate()
            RaiseEvent MarkerClick(FormatFrequency(m_MarkerFrequency))
        End If
        MyBase.OnMouseClick(e)
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        If AllowChange Then
            Dim area As Rectangle = PlotArea()
            Dim i As Integer = TraceIndex(e.X, area)
            If i >= 0 Then
                m_Trace(i) += Math.Sign(e.Delta) * 1.0F
                Invalidate()
            End If
        End If
        MyBase.OnMouseWheel(e)
    End Sub
End Class
