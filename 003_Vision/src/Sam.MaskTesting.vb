' Looks up a base station's coordinates in SQLite, tests spectrum traces against masks, and
' renders a trace bitmap with a magnified inset. TestAllTraces runs TestTrace on each trace of a
' ChannelData and stores the counts and per-trace status back into it. TestTrace also writes each
' segment's Status into the mask it is given. DrawZoomedTrace calls DrawTrace twice and sets the
' shared ZoomBounds and ZoomUnitBounds for later use. GetMonitorCoords opens and closes its own
' connection on each call.
Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.Reflection
Imports System.Xml.Serialization
Imports System.Text.Json
Imports Vision.GPSDataClass
Imports System.Collections.Concurrent
Imports Vision.GPSDataClass.UserLocation
Partial Module Sam
  ' moving these outside the sql call allows called routines to not have to open
  ' and close the connection everytime.
  Public Function GetMonitorCoords(
                                    ByVal MonitorName As String
                                  ) As PointF
    ' Stays (0,0) when no row matches or a column is NULL; an early Exit Function also returns the
    ' default PointF, which is (0,0) too.
    Dim Coords As PointF = New PointF(0, 0)
    Dim srdr As SQLite.SQLiteDataReader = Nothing
    Dim sConn As SQLite.SQLiteConnection
    Dim sCmd As SQLite.SQLiteCommand
    sConn = New SQLite.SQLiteConnection
    sCmd = New SQLite.SQLiteCommand
    If Check4MonitorDB() = False Then Exit Function
    sConn.ConnectionString = String.Format(ConnectionString,
              My.Settings.ActiveDBPath, DBName)
    If OpenDB(sConn) = False Then Exit Function

    ' The query is parameterized, and only the first matching row is read.
    Dim sSQL As String = "SELECT Latitude, Longitude FROM BaseStations " +
              "WHERE BaseStationName=@MonitorName"
    sCmd = New SQLite.SQLiteCommand(sSQL, sConn)
    sCmd.Parameters.AddWithValue("@MonitorName", MonitorName)
    Try
      srdr = sCmd.ExecuteReader
      If srdr.Read() = True Then
        ' Latitude goes into Y and longitude into X, so the point reads as (lon, lat).
        If Not srdr.IsDBNull(0) Then Coords.Y = CSng(srdr.GetValue(0)) ' Latitude
        If Not srdr.IsDBNull(1) Then Coords.X = CSng(srdr.GetValue(1)) ' Longitude
      End If
    Catch ex As Exception
      ' Any read or conversion error gives (0,0), which callers cannot tell apart from a station
      ' with no coordinates.
      Coords = New PointF(0, 0)
    Finally
      If srdr IsNot Nothing Then srdr.Close()
      sCmd.Dispose()
      sConn.Close()
      sConn.Dispose()
    End Try
    Return Coords
  End Function

  ''' <summary>
  ''' Returns -1 when every trace passes, and otherwise the index of the last failing trace. For
  ''' example, if traces 1 and 3 fail out of 0..3, it returns 3 with Passed=2 and Failed=2. Status
  ''' must have at least as many entries as Traces.
  ''' </summary>
  Public Function TestAllTraces(ByRef TraceData As ChannelData) As Integer
    Dim ReturnCode As Integer = -1
    If IsNothing(TraceData.Traces) Then Return ReturnCode
    TraceData.TraceCount = 0
    TraceData.Passed = 0
    TraceData.Failed = 0
    '  test the traces
    If Not IsNothing(TraceData.Mask) AndAlso TraceData.Mask.SegCount > 0 Then
      For MyTrace As Integer = 0 To TraceData.Traces.Length - 1
        If TestTrace(TraceData.Traces(MyTrace),
                                       TraceData.StartFreq(MyTrace),
                                       TraceData.StopFreq(MyTrace),
                                       TraceData.Mask) Then
          TraceData.Passed += 1
          TraceData.Status(MyTrace) = True
        Else
          TraceData.Failed += 1
          TraceData.Status(MyTrace) = False
          ReturnCode = MyTrace
        End If
        TraceData.TraceCount += 1
      Next
    Else
      ' With no mask or zero segments, every trace is counted as passed.
      For MyTrace As Integer = 0 To TraceData.Traces.Length - 1
        TraceData.Passed += 1
        TraceData.Status(MyTrace) = True
        TraceData.TraceCount += 1
      Next
    End If
    Return ReturnCode
  End Function 'TestAllTraces

  '------------------------------------------------------------------------------
  'Function: TestTrace
  'Purpose:  Test a trace against a mask.  Returns TRUE if the trace 
  '       is outside the segments (pass) or FALSE if it is inside (fail).
  'Inputs:  TraceData - a long string containing the trace points with each 
  '             point separated by a comma.
  '       StartFreq - the frequency in Hz at the start of the trace
  '       StopFreq - the frequency in Hz at the end of the trace
  '       Mask - the segments or the trace mask to test against
  'Outputs: TestTrace - TRUE if the trace is outside the segments else FALSE
  '------------------------------------------------------------------------------
  Public Function TestTrace(ByRef TraceData As String, StartFreq As Double,  'Hz
                            StopFreq As Double,   'Hz
                            ByRef Mask As MaskDefinition) As Boolean
    Dim TraceArray() As String
    Dim DataLow As Long
    Dim DataHigh As Long
    Dim SegLow As Single
    Dim SegHigh As Single
    Dim Trace(0 To TraceData.Split(",").Length - 1) As Single
    ' Starts as a pass. A failing segment sets False, but the loop still visits every segment so
    ' each Status is refreshed.
    TestTrace = True ' assume valid
    '  change the trace data into an array
    TraceArray = TraceData.Split(",")
    For Pnt As Integer = 0 To TraceArray.Length - 1
      Trace(Pnt) = rVal(TraceArray(Pnt))
    Next
    '  Make fStop and Stop more significant
    SegLow = CSng(StartFreq / MHz)
    SegHigh = CSng(StopFreq / MHz)
    '  Make certain we have a control Segment and it is valid, else pass the trace regardless
    If Not (SegHigh > SegLow) Then Exit Function

    If Mask.MaskType = MaskTypes.Segmented AndAlso Mask.SegCount > 0 Then
      Dim Seg As Segment
      For SegmentCount As Integer = 0 To Mask.SegCount - 1
        Seg = Mask.Segments(SegmentCount)
        Mask.Segments(SegmentCount).Status = True
        ' Maps segment frequencies linearly onto trace indices. For example, with 101 points over
        ' 100–200 and a segment of 150–160, DataLow=50 and DataHigh=60.
        DataLow = CLng((((Seg.Freq1) - SegLow) / (SegHigh - SegLow)) * (Trace.Length - 1))
        DataHigh = CLng((((Seg.Freq2) - SegLow) / (SegHigh - SegLow)) * (Trace.Length - 1))
        ' A segment is tested if either end falls inside the trace or it spans the whole trace.
        If (DataLow >= 0 And DataLow < Trace.Length) Or
           (DataHigh >= 0 And DataHigh < Trace.Length) Or
           (DataLow < 0 And DataHigh >= Trace.Length) Then
          If DataLow < DataHigh Then
            ' The range is clamped to 1..Length-2, so the first and last points are never tested.
            ' The loop stops at the first violation.
            For A As Long = Math.Max(DataLow, 1) To Math.Min(DataHigh, Trace.Length - 2)
              ' With Lower False the trace must not exceed Amplitude; with Lower True it must not
              ' fall below it. Points equal to Amplitude pass.
              If (Trace(A) > Seg.Amplitude) And (Seg.Lower = False) Then
                Mask.Segments(SegmentCount).Status = False
                TestTrace = False
                Exit For
              ElseIf (Trace(A) < Seg.Amplitude) And Seg.Lower = True Then
                Mask.Segments(SegmentCount).Status = False
                TestTrace = False
                Exit For
              End If
            Next A
          End If
        End If
      Next SegmentCount
    ElseIf Mask.MaskType = MaskTypes.TraceMask AndAlso SegLow > 0 AndAlso Mask.TraceMask.Length > 0 AndAlso
           Mask.StopFreq > Mask.StartFreq Then
      ' This branch needs a positive start frequency and a mask with a nonempty, increasing range.
      Dim MaskStr() As String = Mask.TraceMask.Split(",")
      ' Check assumption that the two traces represent the same frequency range. 
      '   Probably should verify the start and stop frequencies...
      Dim maskValue As Single
      Dim maskIndex As Integer
      For A As Integer = 1 To Trace.Length - 2
        ' Converts point A's frequency into the nearest mask index. For example, a trace of 101
        ' points over 100–200 gives 150 at A=50, and a mask over 100–200 with 11 values gives
        ' index 5.
        maskIndex = CInt(((SegLow + (SegHigh - SegLow) * A / (Trace.Length - 1)) - Mask.StartFreq) / (Mask.StopFreq - Mask.StartFreq) * (MaskStr.Length - 1))
        ' Indices out of range and unparseable mask values are skipped, not failed. The dot is
        ' normalized before parsing with ci.
        If maskIndex >= 0 AndAlso maskIndex < MaskStr.Length AndAlso Single.TryParse(FixDotCharacter(MaskStr(maskIndex)).Replace(".", SystemDot), NumberStyles.Any, ci, maskValue) Then
          ' The trace must be strictly below the mask, so equality fails. Unlike the segmented
          ' branch, this returns at the first failure.
          If Not (Trace(A) < maskValue) Then
            Return False
          End If
        End If
      Next
    End If
  End Function
  '
  Public Function DrawZoomedTrace(
                           TraceData() As String,
                           ByVal StartFreq As Double,
                           ByVal StopFreq As Double,
                           ByVal RefLevel As Single,
                           ByVal Width As Integer,
                           ByVal Height As Integer,
                           ByVal GraphLeft As Integer,
                           ByVal GraphRightMargin As Integer,
                           Optional ByRef Mask As MaskDefinition = Nothing,
                           Optional ByVal Frequency As Double = -1,
                           Optional TimeStamp As String = "",
                           Optional Selected As Boolean = False,
                           Optional PowerAtPoint As String = "",
                           Optional MarkerText As String = "",
                           Optional StoreBounds As Boolean = True,
                           Optional OccBW As Single = 0,
                           Optional XmitterLine As Integer = -1,
                           Optional dBmPerDivision As Integer = -1,
                           Optional ZoomOnMouse As Boolean = True,
                           Optional ZF As Double = 0
                                 ) As Bitmap
    ' Renders the normal view at the requested size with zoom off.
    Dim Area As Bitmap = DrawTrace(TraceData, StartFreq, StopFreq, RefLevel, Width, Height, GraphLeft,
                                   GraphRightMargin, Mask, Frequency, TimeStamp, Selected,
                                   PowerAtPoint, MarkerText, StoreBounds, OccBW, XmitterLine, dBmPerDivision,
                                   False, 0, Nothing, Nothing, Nothing, "")
    Dim GraphWidth As Integer = Width - GraphLeft - GraphRightMargin
    ' The inset is drawn only when there are more points than graph pixels, meaning the main view
    ' has compressed the trace.
    If ZoomOnMouse AndAlso TraceData.Length > GraphWidth Then
      Dim GraphHeight As Integer = Height - 40
      Dim dBmperDivision2 As Integer = 10
      ' dB per division defaults to 10 and is capped at 20. The zoom bottom is ten divisions below
      ' RefLevel, so RefLevel -20 at 10 dB gives -120.
      If Not dBmPerDivision = -1 Then dBmperDivision2 = Math.Min(20, dBmPerDivision)
      Dim ZoomStopLevel As Single = RefLevel - 10 * dBmperDivision2
      Dim PointsPerFrequency As Double = (StopFreq - StartFreq) / (TraceData.Length)
      ' Second render is one pixel per trace point, so source X offsets equal point indices.
      Dim ZoomImage As Bitmap = DrawTrace(TraceData, StartFreq, StopFreq, RefLevel,
                                          GraphLeft + TraceData.Length + GraphRightMargin, Height,
                                          GraphLeft, GraphRightMargin,
                                          Mask, Frequency, TimeStamp, Selected, PowerAtPoint, MarkerText,
                                          StoreBounds, OccBW, XmitterLine, dBmPerDivision, True, ZF,
                                          Nothing, Nothing, Nothing, "")
      ' TraceX is ZF's point index and DestX is its pixel in the main graph. For example, 2000
      ' points on a 500-pixel graph with ZF at mid-span give TraceX 1000 and DestX 250.
      Dim TraceX As Integer = CInt(TraceData.Length * (ZF - StartFreq) / (StopFreq - StartFreq))
      Dim DestX As Integer = CInt((GraphWidth * (TraceX / TraceData.Length)))
      Dim g As Graphics = Graphics.FromImage(Area)
      Dim BrushA As SolidBrush = New SolidBrush(Color.FromArgb(162, 32, 32, 43))
      ' The screen and unit-space extents of the inset are kept in shared state; the unit extent
      ' spans ±99 points around ZF.
      ZoomBounds = New Rectangle(GraphLeft + DestX - 99, GraphTop, 200,
                                                GraphHeight)
      ZoomUnitBounds = New RectangleD(ZF - 99 * PointsPerFrequency, RefLevel, ZF + 99 * PointsPerFrequency,
                                     ZoomStopLevel)
      ' Dims the whole graph with a translucent brush before the unshaded inset is copied over it.
      g.FillRectangle(BrushA, GraphLeft, GraphTop, GraphWidth, GraphHeight)
      Dim SrcX As Integer = GraphLeft + TraceX - 99
      Dim SrcW As Integer = 199
      Dim DestX2 As Integer = GraphLeft + DestX - 99
      Dim DestW2 As Integer = 199
      Dim DestRect As Rectangle = New Rectangle(DestX2, GraphTop, DestW2, GraphHeight)
      Dim SrcRect As Rectangle = New Rectangle(SrcX, GraphTop, SrcW, GraphHeight)
      ' Clipping to GraphBounds keeps an inset near either edge inside the plot.
      g.SetClip(New Rectangle(GraphBounds.Left, GraphBounds.Top, GraphBounds.Width, GraphBounds.Height))
      g.DrawImage(ZoomImage, DestRect, SrcRect, GraphicsUnit.Pixel)
      ' The full-resolution image and the GDI objects are released once the slice is copied.
      ZoomImage.Dispose()
      BrushA.Dispose()
      g.Dispose()
    End If
    Return Area
  End Function
End Module
