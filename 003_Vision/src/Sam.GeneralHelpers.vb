Option Compare Text

Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Math

Partial Module Sam

#Region "Member Variables"

#End Region

#Region "Functions and Subs"

    Public Function GetTraceAtTime(ByRef TraceTimes() As String, ByVal TimeOfSweep As Date, ByVal IntervalSeconds As Integer) As Integer

        ' Returns the index of the first trace in the Traces() array at or after the supplied time and
        ' within IntervalSeconds of it.  It returns -1 if
        '
        ' 1. The TimeOfSweep is earlier than the first trace or later than the last trace; or
        ' 2. No trace lies within IntervalSeconds of TimeOfSweep
        '
        ' Time values supplied by SA are UTC and your computer's clock is set to UTC

        ' This function optimizes for one of two  cases: random access (as on playback) and reading
        ' the spectrogram in time sequence.

        Static MaxTraceIndex As Integer = 0
        Static MaxSweepTime As Date = DateValue("1/1/2000")

        Dim i As Integer
        Dim Secs1 As Long
        Dim Secs2 As Long

        GetTraceAtTime = -1
        i = -1

        ' 1. We can short circuit the usual searching if the sweeptime is within the current frame
        Secs1 = DateDiff(DateInterval.Second, DateTime.Parse(TraceTimes(0)), TimeOfSweep)
        Secs2 = DateDiff(DateInterval.Second, DateTime.Parse(TraceTimes(TraceTimes.Count - 1)), TimeOfSweep)
        ' TraceTimes must hold at least one entry and be in ascending time order. A time outside
        ' the first-to-last span returns -1 and leaves the remembered position untouched.
        If Secs1 >= 0 AndAlso Secs2 <= 0 Then

            ' Guard in case the last index found lies beyond the end of the array
            If MaxTraceIndex > (TraceTimes.Length - 1) Then MaxTraceIndex = (TraceTimes.Length - 1)

            ' If the time requested is later than the last time requested, search forward from the
            ' maxtraceindex (last) and stop as soon as we find a trace within the interval
            If TimeOfSweep > MaxSweepTime Then

                ' Linear search for TOS given index of last request.
                For i = Math.Max(MaxTraceIndex, 0) To TraceTimes.Count - 1
                    Secs2 = DateDiff(DateInterval.Second, TimeOfSweep, DateTime.Parse(TraceTimes(i)))
                    ' A trace matches when it is at or after TimeOfSweep and less than
                    ' IntervalSeconds later. With a 5 second interval, a sweep at 12:00:00 matches
                    ' traces from 12:00:00 to 12:00:04 but not 12:00:05.
                    If Secs2 >= 0 And Secs2 < IntervalSeconds Then
                        GetTraceAtTime = i
                        Exit For
                    End If
                Next

                ' We haven't found a trace after the last one we traced here, so TOS is before
                ' maxtraceindex; repeat search from 0 (first sweep) to 1 less than (maxtraceindex)
                If GetTraceAtTime = -1 Then
                    For i = 0 To MaxTraceIndex - 1
                        Secs2 = DateDiff(DateInterval.Second, TimeOfSweep, DateTime.Parse(TraceTimes(i)))
                        If Secs2 >= 0 And Secs2 < IntervalSeconds Then
                            GetTraceAtTime = i
                            Exit For
                        End If
                    Next
                End If

            Else
                ' TOS is before the last sweep we traced here, so search backwards from MaxTraceIndex
                For i = Math.Max(MaxTraceIndex - 1, 0) To 0 Step -1
                    Secs2 = DateDiff(DateInterval.Second, TimeOfSweep, DateTime.Parse(TraceTimes(i)))
                    If Secs2 >= 0 And Secs2 < IntervalSeconds Then
                        GetTraceAtTime = i
                        Exit For
                    End If
                Next

                If GetTraceAtTime = -1 Then
                    ' Search the remaining array
                    For i = Math.Max(MaxTraceIndex, 0) To TraceTimes.Count - 1
                        Secs2 = DateDiff(DateInterval.Second, TimeOfSweep, DateTime.Parse(TraceTimes(i)))
                        If Secs2 >= 0 And Secs2 < IntervalSeconds Then
                            GetTraceAtTime = i
                            Exit For
                        End If
                    Next
                End If
            End If

            ' MaxSweepTime and MaxTraceIndex are Static, so every call shares them whatever array
            ' is passed. A miss stores -1 here, which is why the searches wrap the index in
            ' Math.Max.
            MaxSweepTime = TimeOfSweep
            MaxTraceIndex = GetTraceAtTime

        End If
        Return GetTraceAtTime

    End Function

    Public Function GetTracesAtTime(ByRef TraceTimes() As String, ByVal TimeOfSweep As Date, ByVal IntervalSeconds As Integer) As Integer()

        ' Returns the indexes of the traces in the Traces() array within IntervalSeconds of
        ' TimeOfSweep.  It returns an empty array if
        '
        ' 1. The TimeOfSweep is earlier than the first trace or later than the last trace; or
        ' 2. No trace lies within IntervalSeconds of TimeOfSweep
        '
        ' Time values supplied by SA are UTC and your computer's clock is set to UTC

        ' This is the simple version.  More complex would be a Log1 search forward and backward.

        Dim Results() As Integer = {}
        Dim i As Integer
        Dim Secs1 As Long
        Dim Secs2 As Long
        Dim Hits As Integer

        ' 1. We can short circuit the usual searching if the sweeptime is within the current frame
        Secs1 = DateDiff(DateInterval.Second, DateTime.Parse(TraceTimes(0)), TimeOfSweep)
        Secs2 = DateDiff(DateInterval.Second, DateTime.Parse(TraceTimes(TraceTimes.Count - 1)), TimeOfSweep)
        If Secs1 < 0 OrElse Secs2 > 0 Then Return Results

        ' 1. We need to run thru all of the traces, select those past the picture's sweeptime, etc
        Hits = 0
        For i = 0 To TraceTimes.Count - 1
            Secs2 = DateDiff(DateInterval.Second, TimeOfSweep, DateTime.Parse(TraceTimes(i)))
            If Secs2 >= 0 And Secs2 < IntervalSeconds Then
                ReDim Preserve Results(Hits)
                Results(Hits) = i
                Hits = Hits + 1
            Else
                ' Only the first contiguous run of matching traces is returned, which relies on
                ' TraceTimes being sorted ascending.
                If Hits > 0 Then Exit For ' We were in range, but are not any longer
            End If
        Next

        Return Results

    End Function

    Public Function ColorMap(ByVal Power As Single) As Color
        If Single.IsNaN(Power) = True Then Power = -120
        ' With limits -120 and -20 dBm, a Power of -70 gives 255 * 50 / 100 = 127.5, which CInt
        ' rounds to 128. Values outside the limits clamp to entry 0 or 255.
        Dim cIndex As Integer = CInt(255 * (Power - SpectrogramLowerLimit) / (SpectrogramUpperLimit - SpectrogramLowerLimit))
        cIndex = Math.Max(Math.Min(255, cIndex), 0)
        Return ColorTable(cIndex)
    End Function

    Public Sub GenerateColorTable()

        ' Generate a color table of 256 colors, running from gray through blue and red to yellow.
        Dim rComp As Integer = 0
        Dim gComp As Integer = 0
        Dim bComp As Integer = 0
        Dim Weight As Single = 1.0

        ' ColorTable must already hold at least 256 entries. The components accumulate from entry
        ' to entry, so changing one band shifts every later colour.
        For i As Integer = 0 To 255

            Dim x As Single = i / 255

            If x < 0.0 Then x = 0.0
            If x > 1.0 Then x = 1.0

            If x < 0.2 Then
                rComp += CInt(2 * Weight)
                gComp += CInt(2 * Weight)
                bComp += CInt(2 * Weight)
            ElseIf x < 0.4 Then
                bComp += CInt(3 * Weight)
            ElseIf x < 0.6 Then
                bComp -= CInt(3 * Weight)
                rComp += CInt(3 * Weight)
            ElseIf x < 0.8 Then
                gComp += CInt(2 * Weight)
                bComp -= CInt(2 * Weight)
            Else
                rComp -= CInt(3 * Weight)
                gComp += CInt(1 * Weight)
            End If

            ' These caps keep each component within the 255 ceiling that Color.FromArgb accepts.
            If rComp > 255 Then
                rComp = 255
            End If

            If gComp > 255 Then
                gComp = 255
            End If

            If bComp > 255 Then
                bComp = 255
            End If

            ColorTable(i) = Color.FromArgb(255, rComp, gComp, bComp)

        Next

    End Sub

    Public Function HeatMapLegend(ByVal Width As Integer, ByVal Height As Integer) As Bitmap

        Dim hmLegend As Bitmap = New Bitmap(Width, Height)
        Dim BarWidth As Integer = 32
        Dim XOffset As Integer = Math.Max(4, (Width - BarWidth) \ 2)
        Dim YOffset As Integer = 15
        Dim hmH As Integer = 125
        Dim hmSweepLowerLimit As Single = SpectrogramLowerLimit
        Dim hmSweepUpperLimit As Single = SpectrogramUpperLimit
        Dim g As Graphics = Graphics.FromImage(hmLegend)
        g.Clear(Color.Black)

        g.DrawRectangle(Pens.White, XOffset - 2, YOffset - 2, BarWidth + 4, hmH + 4)
        Dim p As Pen = New Pen(Color.White)
        Dim hmColor As Single
        ' One line is drawn per pixel row of the 125 pixel bar. Because i runs from 0 to 250, the
        ' top row uses 250/255 of the range rather than the upper limit.
        For i As Integer = 0 To 2 * hmH Step 2
            hmColor = hmSweepLowerLimit + i / 255 * (hmSweepUpperLimit - hmSweepLowerLimit)
            p.Color = ColorMap(hmColor)
            g.DrawLine(p, XOffset, YOffset + hmH - i \ 2, XOffset + BarWidth, YOffset + hmH - i \ 2)
        Next
        p.Dispose()

        Dim hmFont As Font = New Font("Arial", 8)
        Dim hmLabel As String
        Dim hmS As Single
        Dim hmSF As StringFormat = New StringFormat
        hmSF.Alignment = StringAlignment.Center

        ' The multipliers 0 and 1 put the upper limit above the bar and the lower limit below it.
        hmS = (hmSweepUpperLimit - 0 * (hmSweepUpperLimit - hmSweepLowerLimit))
        hmLabel = hmS.ToString("F1", ci) & " dBm"
        g.DrawString(hmLabel, hmFont, Brushes.White, XOffset + BarWidth \ 2, 0, hmSF)

        hmS = (hmSweepUpperLimit - 1 * (hmSweepUpperLimit - hmSweepLowerLimit))
        hmLabel = hmS.ToString("F1", ci) & " dBm"
        g.DrawString(hmLabel, hmFont, Brushes.White, XOffset + BarWidth \ 2, YOffset + hmH + 2, hmSF)

        hmFont.Dispose()
        hmSF.Dispose()
        g.Dispose()
        Return hmLegend

    End Function

    ''' <summary>
    ''' DGM is ByRef and is rewritten below, so the caller's string is left in the bar-separated
    ''' form.
    ''' </summary>
    Public Function DecimalFromDegreesMinutesSeconds(ByRef DGM As String) As Single

        ' In degrees (integer), minutes (integer), and seconds (decimal) determine the decimal number in degrees
        ' 37° 33.680' N
        '-122° 45.816' W

        Dim Parts() As String   ' An array containing Degrees, minutes, seconds and direction (if Wn or Sn)
        Dim Results As Single   ' The final answer in degrees

        ' 1. Use the DGM string as supplied with a bar separating parts
        DGM = DGM.Trim.Replace("°", "|").Replace("'", "|").Replace("’", "|").Replace("""", "|").Replace(" ", "|")
        ' A single pass turns each pair of bars into one, so 37° 33' 12" N becomes 37|33|12|N.
        DGM = DGM.Trim.Replace("||", "|")
        Parts = DGM.Split(CChar("|"))

        ' 2. Parse the various parts
        Results = Math.Abs(rVal(Parts(0)))
        If Parts.Length > 1 Then Results += rVal(Parts(1)) / 60
        If Parts.Length > 2 Then Results += rVal(Parts(2)) / 3600
        If Parts(0).StartsWith("-") Then Results *= -1
        ' The direction letter is read only from the fourth part, so it counts only when seconds
        ' are present.
        If Parts.Length > 3 AndAlso Parts(3).ToUpper = "W" Then Results *= -1
        If Parts.Length > 3 AndAlso Parts(3).ToUpper = "S" Then Results *= -1

        Return Results

    End Function

    Public Function DegreesMinutesSecondsFromDecimal(ByVal dblDecimal As Double, ByVal Mode As Integer, Optional Radians As Boolean = True) As String
        Dim dblAngle As Double
        Dim dblD As Double
        Dim dblM As Double
        Dim dblS As Double
        Dim sDegreeMarker As String
        Dim sMinuteMarker As String
        Dim sSecondMarker As String

        Dim sD As String
        Dim sM As String
        Dim sS As String

        Dim sDir As String

        dblAngle = dblDecimal

        sDir = ""
        ' Radians defaults to True, so callers passing degrees must set it to False.
        If Radians Then
            '   180 deg  blah
            '   pi       dblAngle
            dblAngle = 180 * dblAngle / PI
        End If

        ' Mode 1 labels a longitude with E/W, and any other value labels a latitude with N/S. The
        ' sign is dropped below and carried only by the letter.
        If Mode = 1 Then
            If dblAngle < 0 Then
                sDir = " W"
            Else
                sDir = " E"
            End If
        Else
            If dblAngle < 0 Then
                sDir = " S"
            Else
                sDir = " N"
            End If
        End If

        dblAngle = Math.Abs(dblAngle)

        ' These markers are among the separators DecimalFromDegreesMinutesSeconds splits on, so
        ' output made with Radians False parses back to the same degrees.
        sDegreeMarker = "°"
        sMinuteMarker = "’"     ' a single apostrophe, not a quotation mark
        sSecondMarker = Chr(34) ' a single quotation mark

        ' For example, 37.5 degrees gives 37, then 0.5 * 60 = 30 minutes and 0 seconds, printed as
        ' 37° 30’ .00" N because "##.00" drops a zero integer part.
        dblD = Math.Truncate(dblAngle)
        dblM = (dblAngle - dblD) * 60
        dblS = dblM - Math.Truncate(dblM)
        dblM = Math.Truncate(dblM)

        sD = dblD & sDegreeMarker
        sM = dblM & sMinuteMarker
        sS = String.Format("{0:##.00}", dblS * 60) & sSecondMarker

        DegreesMinutesSecondsFromDecimal = sD & " " & sM & " " & sS & sDir
    End Function

    Public Function ParseTraceData(ByRef TraceData As String, ByRef Section As String) As String()
        ' This is designed to parse XML data from a trace file.  This XML data is embedded
        ' in a specific format as a set of attributes, e.g. <section attr1="22,24,25" attr2="test" />
        ' This is done under the assumption that no attribute crosses a <> bracket (spans > and < )

        Dim iSectionStartIndex As Integer
        Dim iSectionEndIndex As Integer
        Dim strData As String = ""
        Dim strParts() As String = {""}

        ' A missing TraceData or section returns a one-element array holding an empty string,
        ' never an empty array.
        If IsNothing(TraceData) Then Return strParts

        iSectionStartIndex = TraceData.IndexOf("<" & Section)
        If iSectionStartIndex > -1 Then
            iSectionEndIndex = TraceData.IndexOf("/>", iSectionStartIndex)
            If iSectionStartIndex > -1 And iSectionEndIndex > iSectionStartIndex Then
                ' This skips "<" plus the section name and keeps everything up to "/>", so the tag
                ' must be self-closing, and commas inside quoted values also split. IndexOf
                ' matches the first tag whose name starts with Section.
                strData = TraceData.Substring(iSectionStartIndex + Section.Length + 1, iSectionEndIndex - (iSectionStartIndex + Section.Length + 1)).Trim
                strParts = strData.Split(CChar(","))
            Else
                ' We didn't find the section we were looking for
            End If
        Else
            ' We didn't find the section we were looking for
        End If

        Return strParts
    End Function

    Public Function rVal(t As String) As Single
        Dim s As String
        Dim i As Integer
        Dim strTemp As String = ""
        Dim r As Single
        ' Only the first space-separated token is read, so "12.5 dBm" gives 12.5. Text that does
        ' not parse gives 0.
        t = t.Trim.Split(CChar(" "))(0).Trim
        For i = 0 To t.Length - 1
            s = t.Substring(i, 1)
            If IsNumeric(s) OrElse s = "." OrElse s = "-" OrElse s = SystemDot Then
                If s <> "∞" Then strTemp += s
            End If
        Next

        r = 0
        Single.TryParse(FixDotCharacter(strTemp).Replace(".", SystemDot), NumberStyles.Any, ci, r)
        rVal = r
    End Function

    Public Function rlVal(ByVal t As String) As Long
        Dim s As String
        Dim i As Integer
        Dim strTemp As String = ""
        Dim r As Long
        t = t.Trim.Split(CChar(" "))(0).Trim
        For i = 0 To t.Length - 1
            s = t.Substring(i, 1)
            If IsNumeric(s) OrElse s = "-" Then
                strTemp += s
            ElseIf s = SystemDot OrElse s = "." Then
                Exit For
            End If
        Next

        r = 0
        Long.TryParse(FixDotCharacter(strTemp), r)
        Return r
    End Function

    ''' <summary>
    ''' Collects the numeric characters of t and parses them as a number
    ''' </summary>
    ''' <param name="t"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function rsVal(ByVal t As String) As Single
        Dim s As String
        Dim i As Integer
        Dim strTemp As String = ""
        Dim r As Single
        ' Unlike rVal, the whole string is scanned, so digits after a space are joined and "1 000"
        ' gives 1000.
        For i = 0 To t.Length - 1
            s = t.Substring(i, 1)
            If IsNumeric(s) OrElse s = "." OrElse s = "-" OrElse s = SystemDot Then
                strTemp += s
            End If
        Next

        r = 0
        Single.TryParse(FixDotCharacter(strTemp).Replace(".", SystemDot), NumberStyles.Any, ci, r)
        Return r
    End Function

    ''' <summary>
    ''' Force the decimal separator to match the system settings
    ''' </summary>
    ''' <param name="str">String to manipulate</param>
    ''' <returns>Manipulated string</returns>
    ''' <remarks></remarks>
    Friend Function FixDotCharacter(ByVal str As String) As String
        FixDotCharacter = str
        If SystemDot <> "." Then
            Dim i As Integer = FixDotCharacter.IndexOf(".")
            Dim j As Integer = FixDotCharacter.IndexOf(SystemDot)
            ' This branch runs only when '.' comes after the first system separator. For example,
            ' with SystemDot "," the text "1,234.5" becomes "1.234,5". The "~" placeholder keeps
            ' the two swaps apart, so the input must not contain "~".
            If i > j And j > -1 Then
                ' first reverse targets
                FixDotCharacter = FixDotCharacter.Replace(SystemDot, "~")
                FixDotCharacter = FixDotCharacter.Replace(".", SystemDot)
                FixDotCharacter = FixDotCharacter.Replace("~", ".")
            ElseIf i > -1 And j = -1 Then
                FixDotCharacter = FixDotCharacter.Replace(".", SystemDot)
            End If
        End If

    End Function

    ''' <summary>
    ''' Pause for the amount of time specified
    ''' </summary>
    ''' <param name="TimeoutSeconds">The requested delay time</param>
    ''' <remarks>This keeps the UI available while waiting</remarks>
    Public Sub Pause(ByVal TimeoutSeconds As Single)
        Dim sw As New Stopwatch
        Dim iStopTime As Integer = CInt(TimeoutSeconds * 1000)
        sw.Start()
        ' DoEvents processes pending UI messages during the wait, so event handlers can run, and
        ' re-enter this code, before Pause returns.
        Do
            If Threading.Thread.CurrentThread.GetApartmentState() = Threading.ApartmentState.STA Then Application.DoEvents()
        Loop Until sw.ElapsedMilliseconds >= iStopTime
    End Sub

    ''' <summary>
    ''' Pause for the amount of time specified
    ''' </summary>
    ''' <param name="TimeoutSeconds">The requested delay time</param>
    ''' <remarks>This gives the progress bar an appearance of animation</remarks>
    Public Sub ProgressPause(ByVal TimeoutSeconds As Single)
        Dim sw As New Stopwatch
        Dim iStopTime As Integer = CInt(TimeoutSeconds * 1000)
        sw.Start()
        Do
            ' Value runs from 0 to 100 over the wait, so the progress bar's Maximum must be at
            ' least 100, the value set below.
            frmWrapper.mainProgressBar.Value = CInt(100.0 * (sw.ElapsedMilliseconds / iStopTime))
            Pause(0.1)
        Loop Until sw.ElapsedMilliseconds >= iStopTime
        frmWrapper.mainProgressBar.Value = 100
        Pause(0.35)
        frmWrapper.mainProgressBar.Value = 0
    End Sub

    ''' <summary>
    ''' Display the given file in a browser window
    ''' </summary>
    ''' <param name="Filename">String containing the full path AND filename</param>
    ''' <remarks></remarks>
    Public Sub DisplayInBrowser(Filename As String)
        If File.Exists(My.Settings.PreferedBrowser) Then
            Process.Start(My.Settings.PreferedBrowser, Filename)
        Else
            ' Without the preferred browser, the file opens with whatever program Windows
            ' associates with it.
            OpenWithDesktop(Filename)
        End If
    End Sub

    ''' <summary>
    ''' Open a file, folder or page with the program the desktop associates with it. Mono 6.8 hands
    ''' none on to a desktop handler itself (its shell execute throws), so under Mono xdg-open gets it.
    ''' </summary>
    Public Sub OpenWithDesktop(Target As String)
        If Type.GetType("Mono.Runtime") IsNot Nothing Then Process.Start("xdg-open", """" & Target.Replace("\", "/") & """") Else Process.Start(Target)
    End Sub

    Public Function GetVisionLimitLIneFile(Optional InitFolder As String = "") As String

        Dim strFileName As String = ""

        Dim ofd As New OpenFileDialog
        ofd.CheckFileExists = True
        ofd.CheckPathExists = True
        ofd.Filter = "Vision Limit Line files (*.vll)|*.vll|All files (*.*)|*.*"
        ofd.FilterIndex = 1
        If InitFolder.Length > 0 Then
            ofd.InitialDirectory = InitFolder
        Else
            ofd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If
        ofd.Multiselect = False
        ofd.RestoreDirectory = False
        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
            strFileName = ofd.FileName
        Else
            ' nop
        End If
        ofd.Dispose()

        ' An empty string means the dialog was cancelled.
        Return strFileName

    End Function

#End Region

End Module
