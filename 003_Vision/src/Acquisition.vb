' Holds shared helpers for a monitoring and simulation program: a file logger, drawing routines
' for control borders, serializable mask definitions, double-buffered controls, and the
' simulator's global settings with a synthetic trace generator. LogMessage keeps a static cache of
' messages not yet written, trims the log file once it grows past a size cap, and tags entries
' with the calling method's name. The simulator module's public fields, such as Signal1Noise, are
' read by LoadTraceArrayFromCode, which turns the built-in BaseTrace into ten noisy trace strings
' in TraceArray. ParseFrequency and Export2KML are standalone conversions of text and point data.
Option Compare Text
Option Explicit On
Imports System.IO
Imports System.Globalization

Module modMonitor

    ''' <summary>
    ''' Compared in bytes against FileInfo.Length; once the file passes it, LogMessage drops the
    ''' oldest quarter of its lines before appending.
    ''' </summary>
    Private MaxLogFileSize As Long = 2500000  ' Make the log file smaller to improve performance
    Private VisionLogFile As String = Sam.AppDataPath & "\Vision.log"
    ''' <summary>
    ''' Writes one timestamped entry holding every message cached since the last successful write,
    ''' and appends the caller's method name when AppendCaller is True. All errors are swallowed, so
    ''' logging never throws to the caller.
    ''' </summary>
    Public Sub LogMessage(ByVal Message As String, Optional ByVal URL As String = "", Optional ByVal AppendCaller As Boolean = False)
        ' Static, so it lives across calls and is shared by every caller of this method.
        Static LogCache As String = ""

        ' Batched messages are separated by line breaks but share the single timestamp written
        ' below.
        If LogCache.Length > 0 Then LogCache &= vbCrLf
        LogCache &= Message
        Try
            Dim fi As FileInfo = My.Computer.FileSystem.GetFileInfo(VisionLogFile)
            Dim sf As New StackTrace
            ' Frame 0 is LogMessage itself, so frame 1 is the method that called it.
            Dim strFunc As String = sf.GetFrame(1).GetMethod.Name
            ' File.Exists is checked first because reading FileInfo.Length throws
            ' FileNotFoundException for a missing file.
            If File.Exists(VisionLogFile) AndAlso
                fi.Length > MaxLogFileSize Then
                Dim data() As String = File.ReadAllLines(VisionLogFile)
                ' The division yields a Double that is rounded on assignment to Integer. For
                ' example, 1000 lines gives 750 kept lines, and 2 lines gives 1.5, which rounds to
                ' 2.
                Dim skip As Integer = data.Length * 3 / 4
                Dim trimmedData(skip - 1) As String
                ' Copies the newest lines from index data.Length - skip. With 1000 lines, indexes
                ' 250 to 999 are kept and the oldest 250 are dropped.
                Array.Copy(data, data.Length - skip, trimmedData, 0, skip)
                File.WriteAllLines(VisionLogFile, trimmedData)
            End If
            Dim LogData As String = ""
            ' Callers whose names end in these suffixes never get their name appended, even when
            ' AppendCaller is True.
            If AppendCaller = False OrElse
                strFunc.EndsWith("_Load") OrElse
                strFunc.EndsWith("_Tick") OrElse
                strFunc.EndsWith("bttnSetDBPath_Click") OrElse
                strFunc.EndsWith("SetDBLocation") OrElse
                strFunc.EndsWith("chkMonitoring_CheckedChanged") Then
                ' "G" formats the time in the current culture, so the timestamp layout depends on
                ' the machine's regional settings.
                LogData = Date.Now.ToString("G") & " " & URL & " ...." & LogCache
            Else
                ' This form has no space before the dots, unlike the branch above, and adds the
                ' caller name in parentheses.
                LogData = Date.Now.ToString("G") & " " & URL & "...." & LogCache & " (" & strFunc & ")"
            End If

            ' The cache is cleared only after the write succeeds. If AppendAllText fails, this
            ' batch is kept.
            File.AppendAllText(VisionLogFile, LogData & vbCrLf)
            LogCache = ""
        Catch ex As Exception

        End Try
    End Sub

    Friend Enum MouseMovements
        None
        Moving
        SizeUpperLeft
        SizeUpperRight
        SizeLowerLeft
        SizeLowerRight
        SizeUp
        SizeRight
        SizeLeft
        SizeDown
    End Enum


    ''' <summary>
    ''' Draws a raised-look border: white left and top edges, gray bottom and right edges. Each
    ''' offset moves its edge inward by that many pixels.
    ''' </summary>
    Public Sub OutlineForm(ByVal g As Graphics, ByVal pnl As Form, Optional ByVal LeftOffset As Integer = 0, Optional ByVal TopOffset As Integer = 0, Optional ByVal RightOffset As Integer = 0, Optional ByVal BottomOffset As Integer = 0)
        ' The -1 is needed because the last visible pixel row and column are Height - 1 and Width
        ' - 1. Without it, the bottom and right lines would fall outside the surface.
        g.DrawLine(Pens.White, LeftOffset, TopOffset, LeftOffset, pnl.Height - BottomOffset - 1)
        g.DrawLine(Pens.White, LeftOffset, TopOffset, pnl.Width - RightOffset - 1, TopOffset)
        g.DrawLine(Pens.Gray, LeftOffset, pnl.Height - BottomOffset - 1, pnl.Width - RightOffset - 1, pnl.Height - BottomOffset - 1)
        g.DrawLine(Pens.Gray, pnl.Width - RightOffset - 1, TopOffset, pnl.Width - RightOffset - 1, pnl.Height - BottomOffset - 1)
    End Sub


    ''' <summary>
    ''' Same drawing as OutlineForm, but it accepts any Control.
    ''' </summary>
    Public Sub OutlinePanel(ByVal g As Graphics, ByVal pnl As Control, Optional ByVal LeftOffset As Integer = 0, Optional ByVal TopOffset As Integer = 0, Optional ByVal RightOffset As Integer = 0, Optional ByVal BottomOffset As Integer = 0)
        g.DrawLine(Pens.White, LeftOffset, TopOffset, LeftOffset, pnl.Height - BottomOffset - 1)
        g.DrawLine(Pens.White, LeftOffset, TopOffset, pnl.Width - RightOffset - 1, TopOffset)
        g.DrawLine(Pens.Gray, LeftOffset, pnl.Height - BottomOffset - 1, pnl.Width - RightOffset - 1, pnl.Height - BottomOffset - 1)
        g.DrawLine(Pens.Gray, pnl.Width - RightOffset - 1, TopOffset, pnl.Width - RightOffset - 1, pnl.Height - BottomOffset - 1)
    End Sub

    ''' <summary>
    ''' Paints the caption itself and then the same border as OutlinePanel.
    ''' </summary>
    Public Sub OutlineGroupBox(ByVal g As Graphics, ByVal gBox As GroupBox, Optional ByVal LeftOffset As Integer = 0, Optional ByVal TopOffset As Integer = 0, Optional ByVal RightOffset As Integer = 0, Optional ByVal BottomOffset As Integer = 0)
        Dim fb As New SolidBrush(gBox.BackColor)
        Dim f As New Font(gBox.Font.Name, gBox.Font.Size, FontStyle.Bold)
        ' Covers a 20-pixel strip across the top with the box's back color, so the caption is
        ' drawn on a clean background. Border lines drawn afterwards stay on top of it.
        g.FillRectangle(fb, 0, 0, gBox.Width, 20)
        g.DrawString(gBox.Text, f, Brushes.Black, 10, 2)
        ' The font and brush are used only for the caption, so they are disposed before the border
        ' lines, which use the shared Pens.
        f.Dispose()
        fb.Dispose()
        g.DrawLine(Pens.White, LeftOffset, TopOffset, LeftOffset, gBox.Height - BottomOffset - 1)
        g.DrawLine(Pens.White, LeftOffset, TopOffset, gBox.Width - RightOffset - 1, TopOffset)
        g.DrawLine(Pens.Gray, LeftOffset, gBox.Height - BottomOffset - 1, gBox.Width - RightOffset - 1, gBox.Height - BottomOffset - 1)
        g.DrawLine(Pens.Gray, gBox.Width - RightOffset - 1, TopOffset, gBox.Width - RightOffset - 1, gBox.Height - BottomOffset - 1)
    End Sub

End Module
#Region "acqMaskDefinition"
<Serializable()>
Public Class acqMaskDefinition
    Public MaskName As String = ""
    Public MaskType As MaskTypes
    Public TraceMask As String
    Public StartFreq As Single
    Public StopFreq As Single
    ''' <summary>
    ''' Kept separately from Segments; neither constructor checks that it matches Segments.Length.
    ''' </summary>
    Public SegCount As Integer
    Public Segments() As MaskSegment
    ''' <summary>
    ''' Lets the object be created empty and filled field by field.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(ByVal MaskName As String, ByVal MaskType As MaskTypes, ByVal TraceMask As String, ByVal StartFreq As Single, ByVal StopFreq As Single, ByVal SegCount As Integer, ByVal Segments() As MaskSegment)
        Me.MaskName = MaskName
        Me.MaskType = MaskType
        Me.TraceMask = TraceMask
        Me.StartFreq = StartFreq
        Me.StopFreq = StopFreq
        Me.SegCount = SegCount
        ' Stores the caller's array reference itself, so later changes to that array's elements
        ' are seen through this object.
        Me.Segments = Segments
    End Sub
End Class 'acqMaskDefinition

<Serializable()>
Public Class MaskSegment
    Public Freq1 As Single
    Public Freq2 As Single
    Public Amplitude As Single
    Public Lower As Boolean
    Public Status As Boolean
    Public Sub New()
    End Sub
    Public Sub New(ByVal Freq1 As Single, ByVal Freq2 As Single, ByVal Amplitude As Single, ByVal Lower As Boolean, ByVal Status As Boolean)
        Me.Freq1 = Freq1
        Me.Freq2 = Freq2
        Me.Amplitude = Amplitude
        Me.Lower = Lower
        Me.Status = Status
    End Sub

End Class 'MaskSegment

#End Region

Public Class BufferedListview

    Inherits System.Windows.Forms.ListView
    Public Sub New()
        ' DoubleBuffered is protected on Control, so a subclass is needed to turn it on for a
        ' ListView and reduce flicker when it redraws.
        DoubleBuffered = True
    End Sub

End Class

Public Class ThePanel

    Inherits Panel

    Public Sub New()
        ' Together, these three styles make the panel paint fully inside WM_PAINT into an
        ' off-screen buffer, which avoids the flicker of a separate background erase.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        ' Applies the styles set above to the already created control.
        Me.UpdateStyles()
    End Sub
End Class
Module modSimulator
    Public LibraryTraces(,) As Single
    ''' <summary>
    ''' Ten slots (0 to 9), each filled by LoadTraceArrayFromCode with a comma-separated trace.
    ''' </summary>
    Friend TraceArray(9) As String
    ''' <summary>
    ''' Pairs a trace name with its comma-separated trace text.
    ''' </summary>
    Friend Structure BaseTraces
        Dim TraceName As String
        Dim strTrace As String
        Public Sub New(ByVal Name As String, ByVal Trace As String)
            TraceName = Name
            strTrace = Trace
        End Sub
    End Structure

    Public OptionString As String = "/400/401/407"                      ' String containing options
    Public Signal1Noise As Integer = 0
    Public Signal2Noise As Integer = 0
    Public Signal1Shape As Integer = 0
    Public Signal2Shape As Integer = 0
    Public DutyCycle1 As Integer = 100
    Public DutyCycle2 As Integer = 100
    Public AdvanceGPS As Boolean = True
    Public Interferer1Lat As Single = 0
    Public Interferer2Lat As Single = 0
    Public Interferer1Lng As Single = 0
    Public Interferer2Lng As Single = 0
    Public Interferer1Alt As Single = 0
    Public Interferer2Alt As Single = 0
    Public Interferer1Pwr As Single = 0
    Public Interferer2Pwr As Single = 0
    Public Interferer1Width As Long = 0
    Public Interferer2Width As Long = 0
    Public Interferer1Freq As Long = 0
    Public Interferer2Freq As Long = 0
    Public boolFreqHopper As Boolean = False
    Public OmniMonitors As Boolean = True
    Public AMSignals As Boolean = False

    ''' <summary>
    ''' 264 entries (0 to 263).
    ''' </summary>
    Public CommandHistory(263) As String
    Public CommandPointer As Integer = 0
    ''' <summary>
    ''' 24 entries (0 to 23).
    ''' </summary>
    Public PortStatus(23) As Boolean
    Public DroneControl As Integer = 0
    Friend TraceList As New List(Of BaseTraces)
    ''' <summary>
    ''' Comma-separated Single values that always use "." as the decimal mark.
    ''' LoadTraceArrayFromCode adjusts the mark to the local one before parsing.
    ''' </summary>
    Friend BaseTrace As String = "-111.446,-111.324,-111.213,-111.152,-111.219,-111.281,-111.205,-111.167,-111.245,-111.296,-111.051,-110.005,-108.664,-108.353,-109.725,-111.273,-111.885,-111.821,-111.656,-111.374,-110.792,-110.134,-109.951,-110.416,-110.895,-111.047,-111.208,-111.386,-111.528,-111.56,-111.363,-111.164,-111.111,-111.19,-111.313,-111.33,-111.225,-111.022,-111.081,-111.357,-110.987,-109.855,-109.319,-109.617,-110.108,-110.638,-111.343,-111.746,-111.344,-110.539,-109.913,-109.991,-110.56,-111.026,-111.19,-111.047,-110.406,-109.468,-108.602,-107.975,-107.601,-107.497,-107.455,-107.476,-108.055,-109.048,-109.611,-109.944,-110.593,-111.401,-111.34,-109.622,-107.962,-107.255,-107.718,-109.098,-110.202,-110.797,-111.264,-111.558,-111.619,-111.433,-110.891,-110.482,-110.656,-110.594,-108.734,-105.791,-104.126,-104.187,-105.794,-108.396,-109.371,-109.425,-108.939,-107.604,-106.91,-107.336,-108.673,-109.941,-110.345,-108.503,-105.62,-103.939,-101.037,-94.8448,-89.8536,-86.887,-86.0999,-87.7687,-91.3357,-97.1251,-103.483,-107.033,-109.322,-109.132,-107.912,-107.806,-108.722,-108.52,-107.929,-108.174,-108.478,-107.072,-105.509,-106.098,-108.237,-110.36,-111.402,-111.346,-110.891,-110.057,-108.41,-107.105,-107.236,-108.509,-108.433,-106.877,-105.023,-103.866,-103.547,-104.158,-105.983,-107.482,-107.468,-107.382,-108.084,-109.197,-109.604,-108.916,-108.388,-107.553,-105.915,-104.765,-104.994,-106.309,-106.942,-105.652,-101.56,-94.1702,-87.3881,-82.4302,-79.2434,-78.4227,-79.7491,-83.5752,-90.3394,-98.7883,-107.808,-110.532,-110.669,-109.841,-108.51,-107.943,-108.048,-107.242,-105.919,-105.3,-105.172,-105.113,-105.036,-105.609,-106.833,-107.317,-107.625,-108.942,-109.976,-109.378,-108.431,-108.516,-108.983,-108.351,-107.504,-105.925,-104.094,-103.641,-104.254,-104.253,-104.517,-105.5,-105.316,-103.905,-102.155,-101.797,-103.434,-106.358,-107.957,-106.194,-104.615,-104.51,-105.157,-105.309,-105.581,-106.14,-106.588,-107.027,-106.906,-106.213,-106.405,-108.238,-110.569,-110.993,-110.538,-110.432,-110.333,-109.549,-108.216,-107.418,-107.627,-108.962,-110.336,-109.792,-108.359,-107.738,-108.563,-109.884,-111.189,-112.113,-112.29,-111.285,-109.108,-107.112,-106.298,-107.085,-107.876,-106.814,-105.392,-105.806,-108.054,-110.571,-109.869,-108.157,-106.459,-105.727,-106.449,-108.115,-109.493,-108.539,-106.656,-104.843,-102.724,-100.357,-98.6026,-98.3771,-100.46,-104.041,-107.893,-109.754,-110.186,-110.246,-109.567,-108.849,-108.697,-108.597,-107.901,-106.311,-103.673,-100.803,-100.031,-101.733,-105.683,-108.757,-107.854,-106.879,-107.693,-109.01,-109.742,-110.401,-110.906,-111.051,-111.041,-110.17,-108.829,-108.308,-108.839,-109.377,-109.957,-110.759,-110.945,-110.22,-108.896,-107.73,-106.921,-105.635,-99.5132,-92.2642,-87.529,-84.6296,-83.9908,-85.3756,-89.2314,-95.8798,-102.747,-106.935,-108.841,-108.453,-107.132,-106.857,-107.946,-109.23,-109.957,-109.353,-108.101,-107.015,-106.531,-106.982,-107.792,-107.955,-107.207,-106.61,-105.882,-103.848,-102.036,-101.818,-103.186,-105.212,-106.583,-107.65,-108.006,-107.604,-107.457,-108.093,-109.371,-110.408,-110.031,-107.565,-104.8,-103.202,-103.715,-105.591,-107.746,-108.041,-106.543,-105.72,-106.118,-107.523,-109.074,-110.082,-109.758,-107.559,-103.968,-100.241,-98.114,-97.8455,-99.5014,-102.858,-105.852,-107.337,-107.877,-107.477,-107.076,-107.816,-108.96,-109.006,-108.493,-108.64,-108.504,-107.261,-106.754,-107.789,-108.86,-108.438,-106.466,-104.804,-104.524,-106.205,-108.446,-108.934,-108.868,-109.404,-110.079,-110.349,-110.197,-110.064,-109.689,-108.321,-106.904,-106.213,-105.935,-105.987,-106.322,-106.841,-107.132,-106.701,-106.07,-105.975,-106.951,-107.834,-107.881,-108.132,-108.549,-108.613,-108.353,-107.896,-107.04,-105.544,-104.408,-103.891,-103.565,-103.792,-104.822,-106.447,-108.242,-108.867,-108.435,-107.977,-107.945,-108.004,-108.097,-108.47,-108.356,-107.077,-105.533,-105.458,-106.56,-107.119,-107.27,-107.938,-108.499,-109.04,-109.924,-110.43,-110.514,-110.476,-110.455,-109.983,-109.198,-109.025,-109.473,-110.381,-110.862,-109.725,-108.058,-108.037,-109.282,-110.382,-111.002,-111.1,-107.726,-98.0618,-90.5679,-86.0282,-83.297,-82.7138,-84.0768,-87.3645,-93.4078,-101.733,-105.543,-105.898,-106.86,-108.393,-109.49,-109.972,-110.469,-110.686,-109.967,-109.533,-110.231,-111.333,-111.559,-110.599,-108.95,-108.08,-108.954,-109.985,-110.168,-110.569,-111.061,-110.955,-110.382,-110.144,-110.435,-111.146,-111.714,-111.652,-110.897,-109.985,-109.769,-110.443,-110.431"
    ''' <summary>
    ''' Takes BaseTrace's value at module start-up. Because strings are immutable, later assignments
    ''' to BaseTrace leave it unchanged.
    ''' </summary>
    Friend ResetTrace As String = BaseTrace
    Friend intNetworkDelay As Integer = 3000
    ''' <summary>
    ''' Converts text such as "2.4 GHz" to a whole-number string, scaling by the GHz, MHz or kHz
    ''' constant. Input without a space after its first character is returned trimmed and unchanged.
    ''' </summary>
    Public Function ParseFrequency(ByVal Arg As String) As String
        Dim strResult As String = Arg.Trim
        Arg = Arg.ToLower.Trim
        Dim intIndex As Integer = Arg.IndexOf(" ")
        If intIndex > 0 Then
            Dim dblFreq As Double = 0.0
            Dim strNum As String = Arg.Substring(0, intIndex).Trim
            Dim strUnit As String = Arg.Substring(intIndex).Trim
            ' Parses with Sam.ci and NumberStyles.Any. If parsing fails, dblFreq stays 0 and the
            ' result is "0".
            If Double.TryParse(strNum, NumberStyles.Any, Sam.ci, dblFreq) Then
                ' The unit is lowercased above, and Option Compare Text also makes these
                ' comparisons case-insensitive. An unknown unit such as "hz" leaves the number
                ' unscaled, so "100 Hz" returns "100".
                If strUnit = "ghz" Then
                    dblFreq *= GHz
                ElseIf strUnit = "mhz" Then
                    dblFreq *= MHz
                ElseIf strUnit = "khz" Then
                    dblFreq *= kHz
                End If
            End If
            ' "F0" rounds to a whole number with no decimals.
            strResult = dblFreq.ToString("F0")
        End If
        Return strResult
    End Function

    ''' <summary>
    ''' Builds ten randomized copies of BaseTrace in TraceArray, using Signal1Noise to scale the
    ''' noise. Nothing happens if BaseTrace has 10 values or fewer.
    ''' </summary>
    Friend Sub LoadTraceArrayFromCode()
        Dim DataArray() As String = BaseTrace.Split(CChar(","))
        If DataArray.Length > 10 Then
            Dim TraceData(DataArray.Count - 1) As Single
            For Cntr As Integer = 0 To DataArray.Length - 1
                ' Replacing "." with Sam.SystemDot lets Single.Parse, which uses the current
                ' culture, read the text on systems whose decimal mark is a comma.
                TraceData(Cntr) = Single.Parse(DataArray(Cntr).Replace(".", Sam.SystemDot))
            Next
            ' With the default Signal1Noise of 0, this is 3; each noise step adds 10.
            Dim DCOffset As Single = (10 * Signal1Noise) + 3
            For Cntr As Integer = 0 To TraceArray.Length - 1
#Disable Warning BC42016 ' Conversion from 'Single' to 'String' is not allowed when Option Strict Is On.
                ' The first point gets symmetric noise, because the cube of (Rnd - 0.5) lies from
                ' -0.125 to 0.125. For -111.446 and offset 3, the shift is at most about 3 × 1.114
                ' × 0.125 ≈ 0.42.
                TraceArray(Cntr) = (TraceData(0) + (DCOffset * Math.Abs(TraceData(0) / 100) * ((Rnd() - 0.5) ^ 3))).ToString("F1", cinv)
#Enable Warning BC42016 ' Conversion from 'Single' to 'String' is not allowed when Option Strict Is On.
                For I As Integer = 1 To TraceData.Length - 1
#Disable Warning BC42016 ' Conversion from 'Single' to 'String' is not allowed when Option Strict Is On.
#Disable Warning BC42016 ' Conversion from 'Single' to 'String' is not allowed when Option Strict Is On.
                    ' The remaining points get noise that is never negative, because the square
                    ' lies from 0 to 0.25, and it grows with the fourth power of the level. For
                    ' -111.446 and offset 3, the shift is up to about 3 × 1.543 × 0.25 ≈ 1.16. For
                    ' -78.42, it is only about 0.28.
                    TraceArray(Cntr) += "," & (TraceData(I) + (DCOffset * (Math.Abs(TraceData(I) / 100) ^ 4) * ((Rnd() - 0.5) ^ 2))).ToString("F1", cinv)
#Enable Warning BC42016 ' Conversion from 'Single' to 'String' is not allowed when Option Strict Is On.
#Enable Warning BC42016 ' Conversion from 'Single' to 'String' is not allowed when Option Strict Is On.
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes the points as one KML LineString placemark, replacing any existing file.
    ''' </summary>
    Friend Sub Export2KML(ByVal Filename As String, ByVal Tracks() As PointF)
        Dim strKML As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf
        strKML &= "<kml xmlns=""http://earth.google.com/kml/2.0"">" & vbCrLf
        ' Tracks must hold at least one point, since index 0 is read before the loop. KML lists
        ' longitude first, so X must hold longitude and Y latitude, with altitude fixed at 0.
        Dim TrackData As String = Tracks(0).X.ToString("F6", cinv) & "," & Tracks(0).Y.ToString("F6", cinv) & ",0"
        For I As Integer = 1 To Tracks.Count - 1
            Dim Heading As Double = I * Math.PI / 9
            ' Points are separated by spaces and written with six decimals using cinv.
            TrackData &= " " & Tracks(I).X.ToString("F6", cinv) & "," & Tracks(I).Y.ToString("F6", cinv) & ",0"
        Next
        strKML &= "  <Placemark>" & vbCrLf
        strKML &= "    <name>Vision Simulator source path</name>" & vbCrLf
        strKML &= "    <description>Vision Simulator source path</description>" & vbCrLf
        strKML &= "    <visibility>1</visibility>" & vbCrLf
        strKML &= "    <Style>" & vbCrLf
        strKML &= "    <geomColor>ffffffff</geomColor>" & vbCrLf
        strKML &= "    <LineStyle><width>3</width></LineStyle>" & vbCrLf
        strKML &= "    </Style>" & vbCrLf
        strKML &= "    <LineString>" & vbCrLf
        strKML &= "      <coordinates>" & vbCrLf
        strKML &= "        " & TrackData & vbCrLf
        strKML &= "      </coordinates>" & vbCrLf
        strKML &= "    </LineString>" & vbCrLf
        strKML &= "  </Placemark>" & vbCrLf
        strKML &= "</kml>"
        ' WriteAllText's default encoding is UTF-8 without a byte-order mark, which matches the
        ' encoding declared in the XML header.
        File.WriteAllText(Filename, strKML)
    End Sub

    Public Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure
End Module
