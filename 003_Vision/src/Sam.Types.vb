Option Compare Text

Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Imports Utilities
Imports System.IO
Imports System.IO.Pipes
Imports System.Math
Imports ionic.zip

Partial Module Sam
#Region "Main Interface"

    ''' <summary>
    ''' Shared enums, structures and helpers for a spectrum-monitoring application, covering view
    ''' modes, menu command IDs, monitor, channel, mask and trace records, text formatting,
    ''' sweep-time estimation, spectrogram rendering and a client for a local acquire server.
    ''' CreateChannelSpectrogram turns delimited trace strings into a bitmap and also refills the
    ''' module-level MaxHold, MinHold and MeanTrace arrays, so anything reading those arrays sees
    ''' the last rendered data set. The Acquire class reaches the acquire server over a named pipe
    ''' with one request line, one parameter line and one reply line per call. Every public Acquire
    ''' member checks Connected first, which probes the pipe and can wait up to one second, and only
    ''' then calls SendToServer, which opens a fresh connection for that single exchange.
    ''' </summary>
    Friend Delegate Sub ProcessTextEventHandler(ByVal str As String)

    Public Enum ViewModes
        Trace
        Spectrogram
        TraceAndSpectrogram
        ThreeDSpectrogram
        BreadcrumbMap
        MonitorMap
        PowerVsTime
    End Enum

    ''' <summary>
    ''' Command IDs start at 1000 and are not contiguous: 1008, 1016–1019, 1021, 1023 and 1025–1029
    ''' are not used here, so code that loops over a range of IDs must skip those gaps.
    ''' </summary>
    Public Enum SystemMenus
        Sepbar = 1000
        LoadMask = 1001
        ClearMask = 1002
        StatusSummary = 1003
        Window2Clipboard = 1004
        ShowAsSpectrogram = 1005
        ShowAsTrace = 1006
        ShowAsLive = 1007
        SyncTraces = 1009
        TraceModeNormal = 1010
        TraceModeMinHold = 1011
        TraceModeMaxHold = 1012
        TraceModeAverage = 1013
        TraceModeTraceCount = 1014
        TraceModeTraceCounter = 1015
        LiveTrace = 1020
        TileWindows = 1022
        MakeTopMost = 1024
        SaveConfig = 1030
        SaveASConfig = 1031
        LoadConfig = 1032
    End Enum

    ''' <summary>
    ''' The values match the Win32 menu flag constants. MF_BYCOMMAND and MF_STRING are both zero, so
    ''' they act as defaults that can be ORed with the other flags without changing them.
    ''' </summary>
    Public Enum MenuFlags
        MF_BYCOMMAND = 0
        MF_BYPOSITION = &H400
        MF_CHECKED = &H8
        MF_REMOVE = &H1000
        MF_SEPARATOR = &H800
        MF_STRING = 0
    End Enum

    ''' <summary>
    ''' FormatPercent multiplies by 100 and appends a percent sign with the given number of
    ''' decimals, and then every "." is replaced by SystemDot. For example, 0.1234 with 2 digits
    ''' gives "12.34%" before the replacement when the culture uses a dot.
    ''' </summary>
    Public Function caPercent(ByVal value As Single, ByVal digits As Integer) As String
        Return FormatPercent(value, digits).Replace(".", SystemDot)
    End Function

    ''' <summary>
    ''' Same as the Single overload. Both exist so callers do not need to convert before calling.
    ''' </summary>
    Public Function caPercent(ByVal value As Double, ByVal digits As Integer) As String
        Return FormatPercent(value, digits).Replace(".", SystemDot)
    End Function

    ''' <summary>
    ''' Picks the largest unit whose threshold Bytes reaches and divides by it. Kilobytes get three
    ''' decimals, the larger units get two, and anything below KB, negatives included, is printed as
    ''' a whole byte count. If KB is 1024, then 1536 gives "1.500 kB".
    ''' </summary>
    Public Function FormatMemory(ByVal Bytes As Long) As String
        If Bytes >= TB Then
            Return (Bytes / TB).ToString("N2", ci) & " TB"
        ElseIf Bytes >= GB Then
            Return (Bytes / GB).ToString("N2", ci) & " GB"
        ElseIf Bytes >= MB Then
            Return (Bytes / MB).ToString("N2", ci) & " MB"
        ElseIf Bytes >= KB Then
            Return (Bytes / KB).ToString("N3", ci) & " kB"
        Else
            Return Bytes.ToString("N0", ci) & " B"
        End If
    End Function

    ''' <summary>
    ''' Uses the largest unit that bw reaches, formatted with N0, so fractions are dropped in the
    ''' display. For example, 1,500,000 Hz shows as a whole number of MHz, not 1.5 MHz. Values below
    ''' kHz, including zero and negatives, stay in Hz.
    ''' </summary>
    Friend Function FormatRBW_VBW(ByVal bw As Long) As String
        Dim strBW As String = bw.ToString & " Hz"
        If bw >= GHz Then
            strBW = (bw / GHz).ToString("N0", ci) & " GHz"
        ElseIf bw >= MHz Then
            strBW = (bw / MHz).ToString("N0", ci) & " MHz"
        ElseIf bw >= kHz Then
            strBW = (bw / kHz).ToString("N0", ci) & " kHz"
        Else
            strBW = bw.ToString("N0", ci) & " Hz"
        End If
        Return strBW
    End Function

    ''' <summary>
    ''' The model string picks one of three lookup tables: MS2710, or a model starting with "???";
    ''' models starting with MS2720; and everything else. In each table, RBW picks a divisor, and
    ''' the estimate is Span divided by that divisor. Span is passed ByVal, so the rounding below
    ''' never changes the caller's value.
    ''' </summary>
    Friend Function GetEstimatedSweepTimeMS(ByVal Span As Long, ByVal RBW As Long, ByVal VBW As Long, ByVal TraceMode As Integer, ByVal Averaging As Integer, ByVal Model As String) As Double
        Dim SweepTime As Double = 1
        If Model.Contains("MS2710") OrElse Model.StartsWith("???") Then
            ' Spans above the threshold are rounded up to a power of two. floor(log2(Span) +
            ' 0.9999) behaves like a ceiling unless log2 is within 0.0001 above an integer. For
            ' example, Span 1,000,000 gives log2 ≈ 19.93, which becomes 20, so Span becomes
            ' 1,048,576.
            If Span > 260000 Then
                Span = CLng(Math.Pow(2, Math.Floor(Math.Log(Span) / Math.Log(2) + 0.9999)))
            End If
            ' The cases are checked top to bottom, so each RBW lands in the first bucket it
            ' reaches. A larger RBW means a larger divisor and a shorter estimate.
            Select Case RBW
                Case Is >= 3000000
                    SweepTime = Span / 500000000000.0
                Case Is >= MHz
                    SweepTime = Span / 50000000000.0
                Case Is >= 300000
                    SweepTime = Span / 5000000000.0
                Case Is >= 100000
                    SweepTime = Span / 500000000.0
                Case Is >= 30000
                    SweepTime = Span / 50000000.0
                Case Is >= 10000
                    SweepTime = Span / 5000000.0
                Case Is >= 3000
                    SweepTime = Span / 500000.0
                Case Is >= kHz
                    SweepTime = Span / 45000.0
                Case Is >= 300
                    SweepTime = Span / 6500.0
                Case Is >= 100
                    SweepTime = Span / 560.0
                Case Is >= 30
                    SweepTime = Span / 60.0
                Case Else
                    SweepTime = Span / 5.32
            End Select
        ElseIf Model.StartsWith("MS2720") Then
            If Span > 780000 Then
                Span = CLng(Math.Pow(2, Math.Floor(Math.Log(Span) / Math.Log(2) + 0.9999)))
            End If
            Select Case RBW
                Case Is >= 3000000
                    SweepTime = Span / 3400000000.0
                Case Is >= MHz
                    SweepTime = Span / 740000000.0
                Case Is >= 300000
                    SweepTime = Span / 150000000.0
                Case Is >= 100000
                    SweepTime = Span / 32000000.0
                Case Is >= 30000
                    SweepTime = Span / 7350000.0
                Case Is >= 10000
                    SweepTime = Span / 1520000.0
                Case Is >= 3000
                    SweepTime = Span / 310000.0
                Case Is >= kHz
                    SweepTime = Span / 118000.0
                Case Is >= 300
                    SweepTime = Span / 12500.0
                Case Is >= 100
                    SweepTime = Span / 2300.0
                Case Is >= 30
                    SweepTime = Span / 270.0
                Case Is >= 10
                    SweepTime = Span / 19.0
                Case Is >= 3
                    SweepTime = Span / 2.4
                Case Else
                    SweepTime = Span / 0.28
            End Select
        Else
            If Span > 780000 Then
                Span = CLng(Math.Pow(2, Math.Floor(Math.Log(Span) / Math.Log(2) + 0.9999)))
            End If
            Select Case RBW
                Case Is >= 3000000
                    SweepTime = Span / 3400000000.0
                Case Is >= MHz
                    SweepTime = Span / 740000000.0
                Case Is >= 300000
                    SweepTime = Span / 150000000.0
                Case Is >= 100000
                    SweepTime = Span / 32000000.0
                Case Is >= 30000
                    SweepTime = Span / 7350000.0
                Case Is >= 10000
                    SweepTime = Span / 1520000.0
                Case Is >= 3000
                    SweepTime = Span / 310000.0
                Case Is >= kHz
                    SweepTime = Span / 118000.0
                Case Is >= 300
                    SweepTime = Span / 15200.0
                Case Is >= 100
                    SweepTime = Span / 2700.0
                Case Is >= 30
                    SweepTime = Span / 370.0
                Case Is >= 10
                    SweepTime = Span / 24.0
                Case Is >= 3
                    SweepTime = Span / 2.4
                Case Else
                    SweepTime = Span / 0.333
            End Select
        End If
        ' Any nonzero positive trace mode multiplies the estimate by the averaging count. An
        ' Averaging of zero or below counts as 1.
        If TraceMode > 0 Then
            SweepTime *= Math.Max(1, Averaging)
        End If
        ' The clamp to 1 runs before the RBW/VBW doubling, so the smallest possible result is 1,
        ' or 2 when the ratio test passes. For example, on an MS2720 with a 1,000,000 Span and a
        ' 30,000 RBW, 1,048,576 / 7,350,000 ≈ 0.14 is raised to 1, and a VBW of 3,000 then doubles
        ' it to 2.
        If SweepTime < 1 Then
            SweepTime = 1
        End If
        ' Long / Long here is floating-point division. A VBW of zero with a positive RBW gives
        ' infinity, which passes the test and doubles the time. If both are zero the result is
        ' NaN, which fails the test.
        If RBW / VBW > 4 Then
            SweepTime *= 2
        End If
        Return SweepTime
    End Function

#End Region
#Region "Group/Monitors"

    Public Structure MonitorInfo
        Dim Name As String
        Dim MonitorIndex As Integer
        Dim Description As String
        Dim TraceTable As String
        Dim Latitude As Double
        Dim Longitude As Double
        Dim Height As Long
        Dim URL As String
        Dim Contact As String
        Dim GroupName As String
        Dim Options As String
        Dim WebPort As Integer
        Dim PowerAtPoint As Single
        Dim IDN As String
    End Structure

    Public Enum BSFilter
        None
        ByMap
        ByFailLast
        ByFailHour
        ByFailDay
    End Enum

#End Region
#Region "Monitor Access"

    Friend Enum AcquireAction
        NoConflict
        Ignored
        Stopped
    End Enum

#Region "Monitor Item Settings"
    Public Structure LiveData
        Dim Traces() As String
        Dim Times() As DateTime
        Dim TraceCount As Integer
        Dim Power As Single
        Dim MaxHoldPwr As Single
        Dim StartFreq As Double
        Dim StopFreq As Double
        Dim RefLevel As Single
        Dim RBW As Single
        Dim strSweep As String
    End Structure
#End Region
#End Region

#Region "Realtime"

    Friend Enum AMFM
        AM
        FM
    End Enum

    Public Enum ConstellationTypes
        PBCH
        PDSCH
    End Enum

    Public Enum CyclicPrefix
        Normal
        Extended
        AutoDetect
    End Enum

    Public Enum ModulationTypes
        qpsk
        qam16
        qam64
        qam256
    End Enum

    ''' <summary>
    ''' Percent is 0 and xdB is explicitly 12, so the members are not consecutive. Integers cast to
    ''' this enum must use exactly these two values.
    ''' </summary>
    Public Enum OBWMethods
        Percent
        xdB = 12
    End Enum

#End Region
#Region "Archive"

    Public Enum FileModes
        RemoteRSM
        LocalFolder
        CPMFile
    End Enum

#End Region
#Region "Masking"

    ' Mask type definitions and structures

    Public Structure MaskDefinition
        Dim MaskName As String
        Dim MaskType As MaskTypes
        Dim TraceMask As String
        Dim StartFreq As Single
        Dim StopFreq As Single
        Dim SegCount As Integer
        Dim Segments() As Segment
    End Structure

    Public Structure Segment
        Dim Freq1 As Single
        Dim Freq2 As Single
        Dim Amplitude As Single
        Dim Lower As Boolean
        Dim Status As Boolean
    End Structure

#End Region

#Region "Screen Shot"

    Friend Enum ScreenShotDestinations
        Clipboard
        DiskFile
        Both
    End Enum

#End Region

#Region "Archive"

    Friend Structure HistogramData
        Dim Power() As Integer
        Dim TimeOfDayPass() As Single
        Dim TimeOfDayFail() As Single
    End Structure

    Public Structure TimeChartCell
        Dim Selected As Boolean
        ''' <summary>
        ''' Holds a ChannelState value. The enum is declared As Byte, so it converts to this field
        ''' without loss.
        ''' </summary>
        Dim State As Byte
        Dim TimeStamp As DateTime
        Dim TraceIndex As Integer
    End Structure

    ''' <summary>
    ''' TimeChartCell.State; NoData (0) is an empty cell.
    ''' </summary>
    Public Enum ChannelState As Byte
        NoData
        Cleared
        Detect_Occupancy
        Present
    End Enum

    Public Enum TimeChartTypes
        Hour_1
        Hour_3
        Hour_6
        Hour_12
        Day_1
        Day_2
        Day_7
        Day_14
        Day_30
        Day_60
        Day_90
    End Enum

    Friend Structure TimeMark
        Dim Stamp As String
        Dim Time As DateTime
        Dim Ticks As Integer
        Dim Index As Integer
    End Structure

#End Region

#Region "Channels"

    Public Structure ChannelData
        Dim MonitorName As String
        Dim Latitude As Double
        Dim Longitude As Double
        Dim Channel As Integer
        Dim TraceCount As Integer
        Dim TraceTable As String
        Dim Traces() As String
        Dim TraceIDs() As Long
        Dim Times() As String
        Dim Status() As Boolean
        Dim StartFreq() As Double
        Dim StopFreq() As Double
        Dim RefLevel() As Single
        Dim RBW() As Integer
        Dim Mask As MaskDefinition
        Dim Passed As Integer
        Dim Failed As Integer
        Dim URL As String
        Dim CarrierFreq As Long
        Dim Sector As Integer
        Dim CableLoss As Single
        Dim ViewTopdBm As Single
        Dim ViewdBmPerDiv As Integer
    End Structure

    Public Structure ChannelDetails
        Dim StartFreq As Long
        Dim StopFreq As Long
        Dim RBW As Long
        Dim VBW As Long
        Dim RefLevel As Single
        Dim RefLevelOffset As Single
        Dim AttenuationLevel As Single
        Dim CarrierFreq As Long
        Dim Preamp As Boolean
        Dim FFT As Boolean
        Dim TimeOut As Integer
        Dim Sector As Integer
        Dim TraceMode As Integer
        Dim Averaging As Integer
        Dim TracePoints As Integer
        Dim MaskName As String
        Dim ChannelDelay As Integer
        Dim CableLoss As Single
    End Structure

    Public Structure ChannelInfo
        Dim MonitorName As String
        Dim MonitorIndex As Integer
        Dim ChannelNumber As Integer
        Dim TraceCount As Integer
        Dim PassRate As Single
        Dim MaskName As String
        Dim Active As Boolean
        Dim Direction As Integer
        Dim CarrierFreq As Long
        Dim Antenna As Long
        Dim LocatorIndex As Integer
        Dim FailCount As Integer
    End Structure

    Friend Structure Channels
        Dim CenterFrequency As Long
        Dim Bandwidth As Long
        Dim Occupancy As Single
        Dim ChannelPower As Single
        Dim Amplitude As Single
    End Structure

    Friend Structure PasteDetails
        Dim SweepParams As Boolean
        Dim SweepTimeout As Boolean
        Dim SectorDirection As Boolean
        Dim Mask As Boolean
        Dim TraceMode As Boolean
        Dim CableLoss As Boolean
        Dim ChannelDelay As Boolean
    End Structure

#End Region

#Region "Variables"


#End Region

#Region "Trace routines"

    Friend Structure TraceDescription
        Dim Description As String
        Dim Model As String
        Dim StartFreq As Long
        Dim StopFreq As Long
        Dim Span As Long
        Dim CenterFreq As Long
        Dim RBW As Long
        Dim VBW As Long
        Dim TraceMode As String
        Dim SweepMode As String
        Dim RefLevel As Single
        Dim TracePoints As Integer
        Dim DataArray() As Single
        Dim OBW As Single
        Dim OBWStartFreq As Single
        Dim OBWStopFreq As Single
        Dim TotalPower As Single
        Dim ChannelPower As Single
        Dim Marker As Long
        Dim DeltaMarker As Long
        Dim GPS As PointF
        Dim TimeStamp As DateTime
        Dim Antenna As Integer
    End Structure

    Public Enum TraceModes
        Normal
        RMinHold
        RMaxHold
        Averaging
        MinHold
        MaxHold
    End Enum

#End Region

#Region "Spectrogram"
Public Structure CPMSweepDefinition
    Dim Description As String
    Dim Hostname As String
    Dim Channel As Integer
    Dim StartFreq As Single
    Dim StopFreq As Single
    Dim RefLevel As Single
    Dim SweepCount As Integer
    Dim TraceCount As Integer
    Dim Traces As System.Collections.Generic.List(Of String)
    Dim ChnlPwr As System.Collections.Generic.List(Of Single)
    Dim TimeStamp As System.Collections.Generic.List(Of Date)
    Dim GPS As System.Collections.Generic.List(Of PointF)
End Structure


    ''' <summary>
    ''' Each trace becomes one pixel row, with the first trace at the top, and each column is one
    ''' sampled point coloured by ColorMap. TraceData arrives as a copy of the structure, so the
    ''' TraceCount written below stays local, while the Traces list inside it is shared with the
    ''' caller.
    ''' </summary>
    Friend Function CreateChannelSpectrogram(ByVal TraceData As CPMSweepDefinition, ByVal TraceDelimiter As Char) As Bitmap
        Dim Value As Single
        Dim intRow As Integer
        Dim cx As Integer
        Dim X As Integer

        ' An empty list returns a 1×1 bitmap and leaves MaxHold, MinHold and MeanTrace untouched.
        TraceData.TraceCount = TraceData.Traces.Count
        If TraceData.TraceCount < 1 Then
            Return New Bitmap(1, 1)
        End If
        ' Lets first get the image size based on largest trace point count
        cx = TraceData.Traces(0).Split(TraceDelimiter).Length
        ' The width comes from whichever trace splits into the most fields. Shorter traces are
        ' stretched later to fill that width.
        For intRow = 1 To TraceData.TraceCount - 1
            X = TraceData.Traces(intRow).Split(TraceDelimiter).Length
            If X > cx Then cx = X
        Next
        ' One field is dropped from the width, so traces "1,2,3" and "4,5,6,7" give cx = 3. A
        ' widest trace of a single field gives cx = 0, which returns the 1×1 bitmap.
        If cx > 0 Then cx -= 1
        If cx < 1 Then
            Return New Bitmap(1, 1)
        End If
        Dim mImage As New Bitmap(cx, TraceData.TraceCount)
        Dim g As Graphics = Graphics.FromImage(mImage)
        ' ReDim without Preserve discards the previous statistics. After this call the arrays
        ' always have exactly cx entries, matching the new image.
        ReDim MaxHold(cx - 1), MinHold(cx - 1), MeanTrace(cx - 1)

        ' Clear the spectrogram background
        g.Clear(Color.Black)

        ' Convert the spectrogram picturebox into a array of pixels 
        Dim ourFormat As System.Drawing.Imaging.PixelFormat = Imaging.PixelFormat.Format24bppRgb
        Dim rect As Rectangle = New Rectangle(0, 0, mImage.Width, mImage.Height)
        ' The bits are locked as 24bpp RGB, which gives three bytes per pixel. That is what the 3
        ' * intCol offset below relies on, whatever the bitmap's own format is.
        Dim bmpData As System.Drawing.Imaging.BitmapData = mImage.LockBits(rect, Imaging.ImageLockMode.ReadWrite, ourFormat)
        Dim ptr As IntPtr = bmpData.Scan0
        ' Stride can include padding at the end of each row, so the buffer size and every row
        ' offset use Stride, not 3 * width.
        Dim bytes As Integer = bmpData.Stride * mImage.Height
        ' A VB array declared with bound "bytes" holds bytes + 1 elements. Only the first "bytes"
        ' elements are copied in and out.
        Dim rgbValues(bytes) As Byte ' make it 1 bigger than ending array
        Marshal.Copy(ptr, rgbValues, 0, bytes)

        ' Create the bitmap of data for the background
        ' Initialize Max, Min, Average traces
        Dim Row As Integer = TraceData.TraceCount - 1
        Dim StepSize As Double = 1
        ' Starting from the extreme Single values lets the first parsed value replace both. A
        ' column where no value parses keeps Single.MinValue and Single.MaxValue.
        For intCol = 0 To cx - 1
            MaxHold(intCol) = Single.MinValue
            MinHold(intCol) = Single.MaxValue
            MeanTrace(intCol) = 0
        Next
        ' Process all rows and columns
        For intRow = 0 To TraceData.TraceCount - 1
            Dim Trace() As String = TraceData.Traces(intRow).Split(TraceDelimiter)
            ' Maps the cx columns onto field indices 0 through Trace.Length - 2 of this trace. For
            ' example, with cx = 4, a 5-field trace gives a step of 1 (indices 0,1,2,3), and a
            ' 3-field trace gives 1/3, so the indices are 0,0,1,1. When cx = 1 the step is 0, so
            ' only field 0 is read.
            StepSize = If(cx > 1, (Trace.Length - 2) / (cx - 1), 0.0)
            ' Process all columns for the trace
            For intCol = 0 To cx - 1
                ' CInt rounds halves to the nearest even integer, so 0.5 becomes 0 and 1.5 becomes
                ' 2.
                Dim xx As Integer = CInt(intCol * StepSize) ' xx = x index into array rounded to nearest integer
                ' The row offset uses intRow directly, so trace 0 lands in the top pixel row.
                Dim pos As Integer = intRow * bmpData.Stride + 3 * intCol
                ' Dots are swapped for SystemDot before parsing with ci. A field that fails to
                ' parse is painted with the ColorMap(-200) colour and adds nothing to the
                ' statistics.
                If Single.TryParse(Trace(xx).Replace(".", SystemDot), NumberStyles.Any, ci, Value) Then
                    If Value > MaxHold(intCol) Then MaxHold(intCol) = Value
                    If Value < MinHold(intCol) Then MinHold(intCol) = Value
                    ' MeanTrace holds a running sum until the division after the loop.
                    MeanTrace(intCol) += Value
                    Dim c As Color = ColorMap(Value)
                    rgbValues(pos) = c.R
                    rgbValues(pos + 1) = c.G
                    rgbValues(pos + 2) = c.B
                Else
                    Dim NoDataColor = ColorMap(-200)
                    rgbValues(pos) = NoDataColor.R
                    rgbValues(pos + 1) = NoDataColor.G
                    rgbValues(pos + 2) = NoDataColor.B
                End If
            Next
            Row -= 1
        Next
        For intCol = 0 To cx - 1
            ' Divides by the total trace count, so traces whose value failed to parse still count
            ' in the divisor and pull the mean toward zero. Max only guards the division, since
            ' TraceCount is at least 1 here.
            MeanTrace(intCol) /= Math.Max(TraceData.TraceCount, 1)
        Next

        ' copy the rgb array back into the image
        System.Runtime.InteropServices.Marshal.Copy(rgbValues, 0, ptr, bytes)

        ' Unlock the bits used to modify the image
        mImage.UnlockBits(bmpData)
        ' The Graphics object is released after the bits are unlocked. The caller owns the
        ' returned bitmap and must dispose it.
        g.Dispose()
        Return mImage
    End Function

    Public Enum TrackingState
        Idle
        Monitoring
        Detecting
        Identifying
        Tracking
        AddPoint = 6
        Stopped_Event = 10
        Stopped_NonEvent = 12
        Stopped_Stationary = 13
        Stopped_Error = 14
        Stopped_OffLine = 15
        Stopped_InUse = 16
        Stopped_ByUser = 17
        Stopped_SignalLoss = 18
        Mask_Iteration = 20
    End Enum

#End Region

    Public Structure DronePoint
        Dim Index As Integer      ' Index into file
        Dim Time As DateTime      ' timestamp
        Dim GPS As PointF        ' GPS coordinates
    End Structure

#Region "CPM Masking"

    Public Structure MaskViolation
        Dim Frequency As Long
        Dim Width As Long
        Dim PoALatitude As Double
        Dim PoALongitude As Double
        Dim TDOALatitude As Double
        Dim TDOALongitude As Double
        Dim StartTime As DateTime
        Dim EndTime As DateTime
        Dim Tracks As System.Collections.Generic.List(Of PointF)
        Dim Channels As System.Collections.Generic.List(Of ChannelInfo)
    End Structure

#End Region

#Region "Point-Of-Arrival"

    Public Structure MyPoints
        Dim Power As Double
        Dim Latitude As Double
        Dim Longitude As Double
        Dim PositionX As Integer
        Dim PositionY As Integer
    End Structure

    Friend Enum XmitterColorTypes
        White
        Red
        Blue
        Green
        Orange
        Brown
    End Enum

    Friend Structure XmitterDef
        Dim Name As String
        Dim Owner As String
        Dim CenterFrequency As Double
        Dim FreqSpan As Single
        Dim Power As String
        Dim Latitude As Single
        Dim Longitude As Single
        Dim Comments As String
        Dim Distance As Integer
    End Structure

#End Region
End Module

    ''' <summary>
    ''' Edges are stored exactly as given, with no reordering. Width and Height are absolute
    ''' differences, so they stay non-negative when Right &lt; Left or Bottom &lt; Top, as with map
    ''' coordinates where Top is the larger latitude. For example, Top 45 and Bottom 44 give Height
    ''' 1.
    ''' </summary>
    Friend Class RectangleD
        Private dblLeft As Double = 0
        Private dblTop As Double = 0
        Private dblBottom As Double = 0
        Private dblRight As Double = 0

        Friend Sub New(ByVal Left As Double, ByVal Top As Double, ByVal Right As Double, ByVal Bottom As Double)
            dblLeft = Left
            dblTop = Top
            dblRight = Right
            dblBottom = Bottom
        End Sub

        Friend Property Left() As Double
            Get
                Return dblLeft
            End Get
            Set(value As Double)
                dblLeft = value
            End Set
        End Property

        Friend Property Top() As Double
            Get
                Return dblTop
            End Get
            Set(value As Double)
                dblTop = value
            End Set
        End Property

        Friend Property Right() As Double
            Get
                Return dblRight
            End Get
            Set(value As Double)
                dblRight = value
            End Set
        End Property

        Friend Property Bottom() As Double
            Get
                Return dblBottom
            End Get
            Set(value As Double)
                dblBottom = value
            End Set
        End Property

        Friend ReadOnly Property Width() As Double
            Get
                Return Math.Abs(dblRight - dblLeft)
            End Get
        End Property

        Friend ReadOnly Property Height() As Double
            Get
                Return Math.Abs(dblBottom - dblTop)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A single plot point, with X kept at Double precision and Y as Single.
    ''' </summary>
    Friend Class tracePoint
        Private dblX As Double = 0
        Private sngY As Single = 0

        Friend Sub New(ByVal X As Double, ByVal Y As Single)
            dblX = X
            sngY = Y
        End Sub

        Friend Property X() As Double
            Get
                Return dblX
            End Get
            Set(value As Double)
                dblX = value
            End Set
        End Property

        Friend Property Y() As Single
            Get
                Return sngY
            End Get
            Set(value As Single)
                sngY = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries a clicked map position and its label to event handlers. All three values are set
    ''' only through the constructor or the public setters.
    ''' </summary>
    Friend Class LocationClickEventArgs
        Inherits EventArgs

        Public Property Latitude As Double
        Public Property Longitude As Double
        Public Property Text As String

        Public Sub New(ByVal wLatitude As Double, ByVal wLongitude As Double, ByVal wText As String)
            Latitude = wLatitude
            Longitude = wLongitude
            Text = wText
        End Sub
    End Class

    ''' <summary>
    ''' A track point. The constructor sets UsePoint to True, so new points are included until
    ''' cleared, and every other property starts at its default (zero or DateTime.MinValue).
    ''' </summary>
    Friend Class Tracks
        Friend Property Latitude As Double
        Friend Property Longitude As Double
        Friend Property TimeStamp As DateTime
        Public Property Index As Integer
        Friend Property MeanLat As Double
        Friend Property MeanLng As Double
        Friend Property UsePoint As Boolean

        Public Sub New()
            UsePoint = True
        End Sub
    End Class

    ' reverse sort class

    Public Class myReverserClass
        Implements IComparer
        ' Calls CaseInsensitiveComparer.Compare with y and x;
        ' passing y,x instead of x,y reverses the sort order.
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements IComparer.Compare
            Return New CaseInsensitiveComparer().Compare(y, x)
        End Function
    End Class

    ' acquire class

#Region "Acquire Class"

    ''' <summary>
    ''' Client side of the acquire server. Each member checks Connected first and does nothing
    ''' useful when the pipe is absent, returning False or "NoAcquire" instead of throwing.
    ''' </summary>
    Friend Class Acquire

        ''' <summary>
        ''' The server must listen on this exact pipe name on the local machine (".").
        ''' </summary>
        Private strPipeName As String = "VisionAcquirePipe"

        ''' <summary>
        ''' Win32 WaitNamedPipe. VBByRefStr passes the VB string by reference as a native string,
        ''' and SetLastError lets Marshal.GetLastWin32Error read the failure code afterward.
        ''' </summary>
        <DllImport("Kernel32.dll", EntryPoint:="WaitNamedPipe", CharSet:=CharSet.Auto, SetLastError:=True)>
        Public Shared Function WaitNamedPipe(
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef sPipeName As String, ByVal nTimeOut As Integer) As Boolean
        End Function

        Private Delegate Sub CheckaBoxDelegate(ByVal Box As CheckBox, ByVal Value As Boolean)
        ''' <summary>
        ''' Returns True only when the server answers "Ok". Option Compare Text makes the "="
        ''' comparison case-insensitive, so "OK" or "ok" also count.
        ''' </summary>
        Friend Function NotifyAcquire(Msg As String, Args As String) As Boolean
            If Me.Connected Then
                Return SendToServer(Msg, Args) = "Ok"
            End If
            Return False
        End Function

        ''' <summary>
        ''' Determine if acquire server is collecting data.
        ''' </summary>
        ''' <returns>True if acquire server is collecting data</returns>
        ''' <remarks></remarks>
        Friend Function IsSweeping() As Boolean

            ' The reply is compared as text, case-insensitively under Option Compare Text. Any
            ' reply other than "True", including an empty or null one, means not sweeping.
            If Me.Connected Then
                Return SendToServer("Sweeping", Nothing) = "True"
            End If
            Return False

        End Function
        ''' <summary>
        ''' Get returns the server's reply line, which is Nothing if the server closes without
        ''' answering, or "NoAcquire" when no pipe is found. Set sends LoadDatabase only when
        ''' connected, ignores the reply, and silently does nothing otherwise.
        ''' </summary>
        Friend Property Database() As String
            Get
                If Connected Then
                    Return SendToServer("DatabaseName", Nothing)
                End If
                Return "NoAcquire"
            End Get
            Set(value As String)
                If Connected Then
                    SendToServer("LoadDatabase", value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Not cached: every read probes the pipe again, and each probe can block for up to a
        ''' second when the server is absent.
        ''' </summary>
        Friend ReadOnly Property Connected() As Boolean
            Get
                Return NamedPipeDoesExist(strPipeName)
            End Get
        End Property

        ''' <summary>
        ''' Opens a new connection for each command, writes the command line and then the parameter
        ''' line, and returns the first line the server sends back. Connect() with no timeout waits
        ''' until a server instance accepts, so a server that exists but never accepts blocks the
        ''' caller.
        ''' </summary>
        Private Function SendToServer(ByVal Command As String, ByVal Parameter As Object) As String
            ' Note: Set bi-directional communication
            Using PipeClient As New System.IO.Pipes.NamedPipeClientStream(
                    ".", strPipeName,
                    PipeDirection.InOut, PipeOptions.None)

                ' Connect to server and send the two strings
                PipeClient.Connect()
                Dim PipeReader = New StreamReader(PipeClient)
                Dim PipeWriter = New StreamWriter(PipeClient)
                With PipeWriter
                    ' AutoFlush pushes each line onto the pipe immediately. Without it, the
                    ' request could sit in the writer's buffer while ReadLine waits for a reply,
                    ' and both ends would stall.
                    .AutoFlush = True
                    .WriteLine(Command)
                    .WriteLine(Parameter)
                End With

                'Receive response
                Return PipeReader.ReadLine
            End Using
        End Function

        ''' <summary>
        ''' Reports whether a server instance becomes available within one second. Any exception,
        ''' including the timeout from the non-Windows probe connect, is caught and reported as
        ''' False.
        ''' </summary>
        Private Function NamedPipeDoesExist(sPipeName As String) As Boolean
            Try
                Const nNamedPipeTimeoutMilliSeconds As Integer = 1000 'Maximum time to wait for the named pipe, in milliseconds.
                If Environment.OSVersion.Platform <> PlatformID.Win32NT Then
                    ' No kernel32 here: a connect that waits as long is the probe (the server sees an empty exchange).
                    Using probe As New NamedPipeClientStream(".", sPipeName, PipeDirection.InOut)
                        probe.Connect(nNamedPipeTimeoutMilliSeconds)
                    End Using
                    Return True
                End If
                ' The name is expanded to the full \\.\pipe\ form that the Win32 call expects.
                ' WaitNamedPipe returns False when no instance becomes available within the
                ' timeout.
                Dim bNamedPipeExists As Boolean = WaitNamedPipe(Path.GetFullPath(String.Format("\\.\pipe\{0}", sPipeName)), nNamedPipeTimeoutMilliSeconds)
                If Not bNamedPipeExists Then
                    Dim nLastError As Integer = Marshal.GetLastWin32Error()
                    If nLastError = 0 Then
                        Return False
                    Else
                        Return False
                    End If
                End If

                Return True
            Catch ex As Exception
                ' The failure is written to the console, and the caller sees the server as not
                ' connected.
                Console.WriteLine("Failure in WaitNamedPipe() " & ex.Message)
                Return False
            End Try
        End Function

    End Class

#End Region
