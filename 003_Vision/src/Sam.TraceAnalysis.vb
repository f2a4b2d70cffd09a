' Derives results from spectrum traces and GPS tracks. These are an AM modulation index from
' recent comma-separated sweeps, a list of channels grown around the peaks of one trace,
' moving-average track positions with a running distance, a KML document of the track, and the
' settings, occupied bandwidth and channel power of an RSM XML trace file. The track routines
' share the module-level Tracking list: SmoothTracks fills each entry's MeanLat, MeanLng and
' UsePoint, and TracksToKML reads those fields when given no track string, so smoothing must run
' first. Decimal text is moved between SystemDot and the period before parsing with ci or cinv and
' before writing KML. Smaller helpers copy a window region to the clipboard, pull values out of
' option and trace text, list instrument options, test internet reach and stamp an RSM file's
' creation time.
Option Compare Text
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net
Imports System.Text.Json
Partial Module Sam
    ''' <summary>
    ''' Compares the carrier peak within 300 Hz of Frequency with the highest sideband point 300 Hz
    ''' to 1 kHz away on either side. Each AM sideband has half the carrier amplitude times the
    ''' modulation index, so doubling the sideband-to-carrier amplitude ratio yields that index.
    ''' </summary>
    Friend Function AMModulation(Traces() As String, Frequency As Long, StartFreq As Long, StopFreq As Long) As Single

        AMModulation = -1
        ' The point count comes from the first trace only, and ptsAVG below is sized from it.
        Dim ptsCount As Integer = Traces(0).Split(",").Length
        ' 300 Hz must cover more than 3 points after rounding, or -1 stays as the result. For
        ' example, 1001 points over 50 kHz gives CInt(6.006) = 6 and the estimate proceeds, while
        ' 1001 points over 200 kHz gives 2.
        If CInt(300 * ptsCount / (StopFreq - StartFreq)) > 3 Then
            'set up empty array to hold the average of the last block of sweeps
            'this will smooth over some real simple fading and other noise.
            Dim ptsAVG(ptsCount - 1) As Single
            'determine the bin nearest the frequency of interest
            Dim FreqBin As Integer = CInt(ptsCount * ((Frequency - StartFreq) / (StopFreq - StartFreq)))
            'save the result of each trace in array
            Dim TraceValue As Single
            Dim p As String()
            ' Only the newest 200 traces count; Math.Max starts at 0 when there are fewer.
            For z = Math.Max(Traces.Length - 200, 0) To Traces.Length - 1
                ' Traces has one line per trace(in other words, lines are traces). Get the z'th (for last 200) line, and make it into a bunch of values.
                p = Traces(z).Split(",")
                ' Every point is read: the windows below reach up to 1 kHz either side of FreqBin (the
                ' point for the frequency of concern) and stop at the trace's ends near its edges.
                For i2 = 0 To p.Length - 1

                    ' Periods become SystemDot so the text parses under ci, and unparsable points
                    ' are skipped. ptsAVG ends up holding the per-point maximum across the traces,
                    ' with 0 meaning unset, so the first parsed value is kept even when negative.
                    If Single.TryParse(p(i2).Replace(".", SystemDot), Globalization.NumberStyles.Any, ci, TraceValue) Then

                        'this is the highest yet at this point *or* the first of the average
                        If TraceValue > ptsAVG(i2) OrElse ptsAVG(i2) = 0 Then ptsAVG(i2) = TraceValue
                    End If
                Next
            Next
            ' the bin 1 kHz below the frequency of interest
            Dim FreqBinActiveStart As Integer = FreqBin - CInt(1000 * ptsCount / (StopFreq - StartFreq))
            ' Example: 1001 points over 1,000,000 to 1,050,000 Hz with Frequency 1,025,000 gives
            ' FreqBin CInt(500.5) = 500 under banker's rounding. 1000 Hz is then 20 points and 300
            ' Hz is 6, so the windows are 480–494, 494–506 and 506–520. The shared edge points
            ' fall in both neighbouring windows.
            Dim FreqBinActiveStop As Integer = FreqBin - CInt(300 * ptsCount / (StopFreq - StartFreq))
            ' the bin 300 Hz above the frequency of interest
            Dim FreqBinActivePStart As Integer = FreqBin + CInt(300 * ptsCount / (StopFreq - StartFreq))
            Dim FreqBinActivePStop As Integer = FreqBin + CInt(1000 * ptsCount / (StopFreq - StartFreq))
            ' Both peaks start at -200, so a window that covers no points leaves -200 in place.
            Dim PeakActive As Single = -200
            Dim PeakActiveP As Single = -200
            ' The lower sideband window is clamped at the first point.
            For i3 = Math.Max(FreqBinActiveStart, 0) To FreqBinActiveStop
                If PeakActive < ptsAVG(i3) Then
                    PeakActive = ptsAVG(i3)
                End If
            Next
            ' The carrier window is clamped at both trace ends and feeds PeakActiveP.
            For i4 = Math.Max(FreqBinActiveStop, 0) To Math.Min(FreqBinActivePStart, ptsCount - 1)
                If PeakActiveP < ptsAVG(i4) Then
                    PeakActiveP = ptsAVG(i4)
                End If
            Next
            ' The upper sideband updates the same PeakActive, so the stronger of the two sidebands
            ' is used.
            For i5 = FreqBinActivePStart To Math.Min(FreqBinActivePStop, ptsCount - 1)
                If PeakActive < ptsAVG(i5) Then
                    PeakActive = ptsAVG(i5)
                End If
            Next
            ' Example: a carrier at -40 and a sideband at -46 differ by 6 dB, giving 2 ×
            ' 10^(-6/20) ≈ 1.0. A sideband 20 dB down gives 2 × 0.1 = 0.2.
            AMModulation = CSng(2 * Math.Pow(10, -(PeakActiveP - PeakActive) / 20))
        End If
    End Function
    ''' <summary>
    ''' Replaces each Tracking entry's mean with the average of the usable entries within
    ''' TrackingAverageMode positions either side. It then sums the distances between successive
    ''' means into TrackingDistance.
    ''' </summary>
    Friend Sub SmoothTracks()
        Dim lastLat As Double = 0
        Dim lastLng As Double = 0
        Dim TP As Integer = 0
        ' The distance restarts from zero, so repeated calls give the same total.
        TrackingDistance = 0
        For i = 0 To Tracking.Count - 1
            TP = 0
            Tracking(i).MeanLat = 0
            Tracking(i).MeanLng = 0
            ' With TrackingAverageMode 2, entry 0 averages entries 0 to 2 because out-of-range
            ' indexes are skipped, and entry 5 averages entries 3 to 7. Only entries with UsePoint
            ' set count in either case.
            For j = 0 - TrackingAverageMode To TrackingAverageMode
                If i + j >= 0 AndAlso
                    i + j < Tracking.Count AndAlso
                    Tracking(i + j).UsePoint Then
                    Tracking(i).MeanLat += Tracking(i + j).Latitude
                    Tracking(i).MeanLng += Tracking(i + j).Longitude
                    TP += 1
                End If
            Next
            ' An entry whose own UsePoint is False still gets a mean from usable neighbours and
            ' still adds to the distance.
            If TP > 0 Then
                Tracking(i).MeanLat /= TP
                Tracking(i).MeanLng /= TP
                ' A previous mean with either coordinate exactly 0 counts as no previous point, so
                ' the first mean adds no distance.
                If lastLat <> 0 AndAlso lastLng <> 0 Then
                    ' Each step is rounded by CInt before it is added, so the total is a sum of
                    ' whole units.
                    TrackingDistance += CInt(DistanceBetween(CSng(Tracking(i).MeanLat), CSng(Tracking(i).MeanLng), CSng(lastLat), CSng(lastLng)))
                End If
                lastLat = Tracking(i).MeanLat
                lastLng = Tracking(i).MeanLng
            Else
                ' Entries with no usable point in their window keep zeroed means and are flagged
                ' unusable for TracksToKML.
                Tracking(i).UsePoint = False
            End If
        Next

    End Sub
    ''' <summary>
    ''' Finds channels in one trace. Peaks are visited in the order myReverserClass sorts their
    ''' amplitudes, and each region grows over adjacent points within AbsoluteMinRSLDifference of
    ''' its peak. The caller's array is overwritten with -200 at every consumed point, since arrays
    ''' are passed by reference.
    ''' </summary>
    Friend Function ProcessTraceData(pts() As Single, StartFreq As Long, StopFreq As Long, RBW As Long, BWThreshold As Single) As Channels()
        Dim tmpChannels(1000) As Channels
        Dim ChanCount As Integer = 0
        ' Points more than this many dB below a peak end its channel; for example, BWThreshold 3
        ' stops at 6 dB down.
        Dim AbsoluteMinRSLDifference As Single = 3 + BWThreshold 'per user options
        Dim PeakCount As Integer = 0
        ' Sized with one spare slot; only the first PeakCount entries are filled.
        Dim PeakAmp(pts.Length) As Single
        Dim PeakBin(pts.Length) As Integer
        'find all peaks in trace
        For i As Integer = 2 To pts.Length - 3
            'if point higher than neighbor then store as a peak
            If pts(i) > (pts(i - 1) + pts(i - 2)) / 2 AndAlso pts(i) > (pts(i + 1) + pts(i + 2)) / 2 Then
                ' A point is a peak when it exceeds the mean of its two left neighbours and the
                ' mean of its two right neighbours. The loop bounds guarantee all four neighbours
                ' exist.
                PeakBin(PeakCount) = i
                PeakAmp(PeakCount) = pts(i)
                PeakCount += 1
                ' VB honours changes to the loop variable, so the next test is at i+3 and the two
                ' points after a peak cannot be peaks.
                i += 2  'skip past neighbor
            End If
        Next
        ' With no peaks, a one-element array of default Channels is returned, whereas peaks that
        ' yield no channel give an empty array at the end.
        If PeakCount = 0 Then
            ReDim tmpChannels(0)
            Return tmpChannels
        End If
        ' PeakAmp is trimmed so the sort sees only real peaks. Array.Sort with keys and items
        ' moves PeakBin's first PeakCount entries in step with it.
        ReDim Preserve PeakAmp(0 To PeakCount - 1)
        Dim mySorter As New myReverserClass
        Array.Sort(PeakAmp, PeakBin, mySorter)
        For pCount As Integer = 0 To PeakCount - 1
            ' Powers are summed in linear units, 10^(dB/10), and each consumed point is set to
            ' -200 to mark it taken.
            Dim chPower As Double = Math.Pow(10, pts(PeakBin(pCount)) / 10)
            pts(PeakBin(pCount)) = -200
            ' A peak lying inside an earlier region has a -200 neighbour on that side, so its walk
            ' stops there and it fails the boundary test below.
            Dim PeakL As Integer = PeakBin(pCount) - 1
            While PeakL >= 0
                If pts(PeakL) < PeakAmp(pCount) - AbsoluteMinRSLDifference Then Exit While
                chPower += Math.Pow(10, pts(PeakL) / 10)
                pts(PeakL) = -200
                PeakL -= 1
            End While
            Dim PeakH As Integer = PeakBin(pCount) + 1
            While PeakH < pts.Length
                If pts(PeakH) < PeakAmp(pCount) - AbsoluteMinRSLDifference Then Exit While
                chPower += Math.Pow(10, pts(PeakH) / 10)
                pts(PeakH) = -200
                PeakH += 1
            End While
            ' A region is kept only when both walks ended on unconsumed points away from the trace
            ' ends. Regions reaching an edge or touching a channel already taken add nothing.
            If PeakL > 0 AndAlso pts(PeakL) > -200 AndAlso PeakH < pts.Length - 1 AndAlso pts(PeakH) > -200 Then
                'found boundries of a channel
                chPower *= CDbl(StopFreq - StartFreq) / RBW * (1.128 / (pts.Length))
                chPower = 10 * Math.Log10(chPower)

                ' PeakL and PeakH are the first excluded points, so the centre is their midpoint.
                ' Example: start 100,000,000 Hz, span 1,000,000 Hz, 1000 points, PeakL 400 and
                ' PeakH 410 give a centre of 100,405,000 Hz and a bandwidth of 10,000 Hz.
                tmpChannels(ChanCount).CenterFrequency = CLng(StartFreq + ((StopFreq - StartFreq) * (PeakL + PeakH)) / (2 * pts.Length))
                tmpChannels(ChanCount).Bandwidth = CLng((StopFreq - StartFreq) * (PeakH - PeakL) / pts.Length)
                ' Each detection carries 1/ChannelSweepCount, which is one sweep's share of
                ' occupancy.
                tmpChannels(ChanCount).Occupancy = CSng(1 / ChannelSweepCount)
                tmpChannels(ChanCount).ChannelPower = CSng(chPower)
                ' Amplitude is the original peak reading, not the -200 now stored in pts.
                tmpChannels(ChanCount).Amplitude = PeakAmp(pCount)
                ChanCount += 1
            End If
        Next
        'redimension array to hold only the items (a bit of a memory waster, but stops the need to count twice everytime)
        ReDim Preserve tmpChannels(0 To ChanCount - 1)
        Return tmpChannels
    End Function
    ''' <summary>
    ''' Builds a KML Document holding a black 4-wide track line plus start and stop placemarks that
    ''' carry their times. With Trks empty it draws the usable Tracking means; otherwise Trks is
    ''' split on "|" into "time;latitude;longitude" records.
    ''' </summary>
    Friend Function TracksToKML(Optional Trks As String = "") As String
        Dim points As String = ""
        Dim StartPoint As Integer = -1
        Dim StopPoint As Integer = -1
        Dim TimeStart As String = ""
        Dim TimeStop As String = ""
        Dim LocStart As String = ""
        Dim LocStop As String = ""

        Dim s As String = "<Document>" & vbNewLine
        If Trks.Length = 0 Then
            ' An empty Tracking list gives a Document with no placemarks.
            If Tracking.Count < 1 Then
                s &= "</Document>"
                Return s
            End If

            For i As Integer = 0 To Tracking.Count - 1
                If Tracking(i).UsePoint Then
                    If points.Length > 0 Then points &= ","
                    ' KML coordinates are longitude,latitude,altitude; cinv forces a period as the
                    ' decimal separator, and F6 keeps six decimals.
                    points &= Tracking(i).MeanLng.ToString("F6", cinv) & "," & Tracking(i).MeanLat.ToString("F6", cinv) & ",0"
                    ' StartPoint is the first usable entry, and StopPoint the last usable entry
                    ' after it.
                    If StartPoint = -1 Then
                        StartPoint = i
                    Else
                        StopPoint = i
                    End If
                End If
            Next
            ' Times use the current culture's general "G" date pattern.
            TimeStart = Tracking(StartPoint).TimeStamp.ToString("G")
            TimeStop = Tracking(StopPoint).TimeStamp.ToString("G")
            LocStart = Tracking(StartPoint).MeanLng.ToString("F8") & "," & Tracking(StartPoint).MeanLat.ToString("F8")
            LocStop = Tracking(StopPoint).MeanLng.ToString("F8") & "," & Tracking(StopPoint).MeanLat.ToString("F8")
        Else
            Dim pts() As String = Trks.Split("|")
            For i = 0 To pts.Length - 1
                Dim pointSet() As String = pts(i).Split(";")
                ' A record needs exactly three fields; latitude text starting with "0.0" is
                ' treated as having no fix and skipped.
                If pointSet.Length = 3 AndAlso Not pointSet(1).StartsWith("0.0") Then
                    If points.Length > 0 Then points &= ","
                    ' SystemDot is swapped for a period because KML needs period decimals, and
                    ' longitude is written first.
                    points &= pointSet(2).Replace(SystemDot, ".") & "," & pointSet(1).Replace(SystemDot, ".") & ",0"
                    ' The first accepted record sets the start, and each later record overwrites
                    ' the stop, so the stop ends on the last record.
                    If TimeStart = "" Then
                        TimeStart = pointSet(0)
                        LocStart = pointSet(2).Replace(SystemDot, ".") & "," & pointSet(1).Replace(SystemDot, ".")
                    Else
                        TimeStop = pointSet(0)
                        LocStop = pointSet(2).Replace(SystemDot, ".") & "," & pointSet(1).Replace(SystemDot, ".")
                    End If
                End If
            Next
            If TimeStart.Length = 0 AndAlso TimeStop.Length > 0 Then
                s &= "</Document>"
                Return s
            End If
        End If

        s &= "  <Placemark>" & vbNewLine
        s &= "    <name>TDOA Tracking Line</name>" & vbNewLine
        s &= "    <description>TDOA Tracking Line</description>" & vbNewLine
        s &= "    <visibility>1</visibility>" & vbNewLine
        s &= "    <Style>" & vbNewLine
        s &= "    <LineStyle><width>4</width><color>ff000000</color></LineStyle>" & vbNewLine
        s &= "    </Style>" & vbNewLine
        s &= "    <LineString>" & vbNewLine
        s &= "      <coordinates>" & points & "</coordinates>" & vbNewLine
        s &= "    </LineString>" & vbNewLine
        s &= "  </Placemark>" & vbNewLine

        s &= " <Placemark>" & vbNewLine
        s &= "    <name>Tracking start</name>" & vbNewLine
        s &= vbTab & "<description>" & TimeStart & "</description>" & vbNewLine
        s &= "   <Point>" & vbNewLine
        s &= "     <coordinates >" & LocStart & "</coordinates>" & vbNewLine
        s &= "   </Point>" & vbNewLine
        s &= " </Placemark>" & vbNewLine

        s &= " <Placemark>" & vbNewLine
        s &= "    <name>Tracking stop</name>" & vbNewLine
        s &= vbTab & "<description>" & TimeStop & "</description>" & vbNewLine
        s &= "   <Point>" & vbNewLine
        s &= "     <coordinates >" & LocStop & "</coordinates>" & vbNewLine
        s &= "   </Point>" & vbNewLine
        s &= " </Placemark>" & vbNewLine

        s &= "</Document>"
        Return s
    End Function
    ''' <summary>
    ''' Copies Area from the window's device context into a 24-bit bitmap with BitBlt. The bitmap
    ''' goes to the clipboard and, when Filename is given, to that file.
    ''' </summary>
    Public Sub GetWindowImage(ByVal WindowHandle As IntPtr, ByVal Area As Rectangle, Optional Filename As String = "")
        Dim Cropped As New Bitmap(Area.Width, Area.Height, PixelFormat.Format24bppRgb)
        'Clipping a snapshot of DirectX drawing is more complicated, 
        'but much more efficient than using DX to draw a cropped screen on a bitmap.
        Using g2 As Graphics = Graphics.FromImage(Cropped)
            Dim hdc2 As IntPtr = g2.GetHdc
            Using g1 As Graphics = Graphics.FromHwnd(WindowHandle)
                Dim hdc1 As IntPtr = g1.GetHdc
                ' Area.X and Area.Y are source offsets inside the window, the copy lands at the
                ' bitmap's origin, and SourceCopy copies the pixels unchanged.
                BitBlt(hdc2, 0, 0, Area.Width, Area.Height, hdc1, Area.X, Area.Y, CopyPixelOperation.SourceCopy)
                ' Each HDC taken with GetHdc is released before its Using block disposes the
                ' Graphics.
                g1.ReleaseHdc()
            End Using
            g2.ReleaseHdc()
        End Using
        Clipboard.SetImage(Cropped)
        If Filename.Length > 0 Then
            ' Save failures are swallowed; the clipboard already holds the image.
            Try
                Cropped.Save(Filename)
            Catch
            End Try
        End If
        Cropped.Dispose()

    End Sub
    ''' <summary>
    ''' Reads one number per line from the first value="..." on each line that has one, keeping line
    ''' order.
    ''' </summary>
    Friend Function ParseOutTraceFromFile(FileContents As String) As Single()
        Dim ValuePrefix As String = "value=" & Chr(34)
        Dim lines As String() = FileContents.Split(vbLf)
        Dim Values As Single() = New Single(lines.Count - 1) {}
        Dim ValueCount As Integer = 0
        For Each s In lines
            If s.Contains(ValuePrefix) Then
                ' A line containing value="-87.5" yields -87.5, the text between the prefix and
                ' the next quote.
                s = s.Substring(s.IndexOf(ValuePrefix) + ValuePrefix.Length)
                s = s.Substring(0, s.IndexOf(""""))
                ' A failed parse leaves 0 in the slot but still advances the count, so positions
                ' stay aligned with the matching lines.
                Single.TryParse(s, Globalization.NumberStyles.Any, ci, Values(ValueCount))
                ValueCount += 1
            End If
        Next
        ' With no matching lines nothing is trimmed, so the result holds one zero per line rather
        ' than being empty.
        If ValueCount > 0 Then ReDim Preserve Values(0 To ValueCount - 1)
        Return Values
    End Function
    Friend Function ExtractOption(Name As String, strOpt As String) As String
        ' Example: for mode="FAST" and Name "mode", start is 0 + 4 + 2 = 6. The closing quote is
        ' found from position 9 at 10, so "FAST" is returned.
        Dim start As Integer = strOpt.IndexOf(Name) + Name.Length + 2 'allows for the " and =
        If start > -1 Then
            Dim fin As Integer = strOpt.IndexOf("""", start + 3)
            ' Quotes are removed and spaces trimmed; when no closing quote follows, "" is
            ' returned.
            If fin > start Then Return strOpt.Substring(start, fin - start).Replace(ChrW(34), "").Trim
        End If
        Return ""
    End Function
    Friend Function LoadRaptorOptions(URL As String) As Dictionary(Of String, String)
        Dim s As New Dictionary(Of String, String)
        ' The reply to the option catalog query is read as JSON into clsOptions, whose options
        ' list supplies number and description.
        Dim options = JsonSerializer.Deserialize(Of clsOptions)(SendSCPI("SYSTem:OPTIons:CATAlog?", URL, 5000)).options
        For Each item In options
            ' Entries without a number are skipped; a repeated number would make Add throw.
            If Not item.number Is Nothing Then s.Add(item.number, item.description)
        Next
        Return s
    End Function
    Friend Function LoadKnownOptionList() As Dictionary(Of String, String)
        Dim Options As New Dictionary(Of String, String)
        ' Fixed code-to-description table. Each 9-prefixed code repeats the 0-prefixed code with
        ' the same last three digits, marked as expiring. Keys must stay unique, since Add throws
        ' on duplicates.
        Options.Add("0019", "High Accuracy Power Meter")
        Options.Add("0024", "Interference Finder")
        Options.Add("0031", "GPS Receiver")
        Options.Add("0089", "Zero span If output")
        Options.Add("0090", "Gated Sweep")
        Options.Add("0103", "50 MHz analysis bandwidth")
        Options.Add("0104", "100 MHz analysis bandwidth")
        Options.Add("0124", "IQ Waveform Capture")
        Options.Add("0125", "IQ Waveform Streaming")
        Options.Add("0126", "IQ Waveform Capture")
        Options.Add("0127", "IQ Waveform Streaming")
        Options.Add("0128", "Vector modulation analysis")
        Options.Add("0199", "Real-time spectrum analyzer")
        Options.Add("0400", "Vision Monitor Enabled")
        Options.Add("0401", "Vision Locate Enabled")
        Options.Add("0407", "High-Speed Port Scanner")
        Options.Add("0421", "Pulse Analyzer")
        Options.Add("0444", "EMF Measurement")
        Options.Add("0445", "EMF Meter Enabled")
        Options.Add("0464", "TETRA Signal Analyzer")
        Options.Add("0467", "Channel Scanner")
        Options.Add("0471", "Satellite Signal Analyzer")
        Options.Add("0472", "Signal ID")
        Options.Add("0473", "Signal ID Advanced")
        Options.Add("0474", "Power Monitor")
        Options.Add("0479", "AM/FM Demodulation")
        Options.Add("0482", "Drone Detection And Tracking")
        Options.Add("0485", "Spectrum Occupancy")
        Options.Add("0486", "Coverage Mapping")
        Options.Add("0704", "9 kHz To 4 GHz")
        Options.Add("0706", "9 kHz To 6 GHz")
        Options.Add("0709", "9 kHz To 9 GHz")
        Options.Add("0714", "9 kHz To 14 GHz")
        Options.Add("0720", "9 kHz To 20 GHz")
        Options.Add("0726", "9 kHz To 26.5 GHz")
        Options.Add("0732", "9 kHz To 32 GHz")
        Options.Add("0743", "9 kHz To 43.5 GHz")
        Options.Add("0754", "9 kHz To 54 GHz")
        Options.Add("0883", "LTE FDD/TDD Measurements")
        Options.Add("0888", "5GNR FDD/TDD Measurements")
        Options.Add("9019", "High Accuracy Power Meter (expiring)")
        Options.Add("9024", "Interference Finder (expiring)")
        Options.Add("9031", "GPS Receiver (expiring)")
        Options.Add("9089", "Zero span If output (expiring)")
        Options.Add("9090", "Gated Sweep (expiring)")
        Options.Add("9103", "50 MHz analysis bandwidth (expiring)")
        Options.Add("9104", "100 MHz analysis bandwidth (expiring)")
        Options.Add("9124", "IQ Waveform Capture (expiring)")
        Options.Add("9125", "IQ Waveform Streaming (expiring)")
        Options.Add("9126", "IQ Waveform Capture (expiring)")
        Options.Add("9127", "IQ Waveform Streaming (expiring)")
        Options.Add("9128", "Vector modulation analysis (expiring)")
        Options.Add("9199", "Real-time spectrum analyzer (expiring)")
        Options.Add("9400", "Vision Monitor Enabled (expiring)")
        Options.Add("9401", "Vision Locate Enabled (expiring)")
        Options.Add("9407", "High-Speed Port Scanner (expiring)")
        Options.Add("9421", "Pulse Analyzer (expiring)")
        Options.Add("9444", "EMF Measurement (expiring)")
        Options.Add("9445", "EMF Meter Enabled (expiring)")
        Options.Add("9464", "TETRA Signal Analyzer (expiring)")
        Options.Add("9467", "Channel Scanner (expiring)")
        Options.Add("9471", "Satellite Signal Analyzer (expiring)")
        Options.Add("9472", "Signal ID (expiring)")
        Options.Add("9473", "Signal ID Advanced (expiring)")
        Options.Add("9474", "Power Monitor (expiring)")
        Options.Add("9479", "AM/FM Demodulation (expiring)")
        Options.Add("9482", "Drone Detection And Tracking (expiring)")
        Options.Add("9485", "Spectrum Occupancy (expiring)")
        Options.Add("9486", "Coverage Mapping (expiring)")
        Options.Add("9704", "9 kHz To 4 GHz (expiring)")
        Options.Add("9706", "9 kHz To 6 GHz (expiring)")
        Options.Add("9709", "9 kHz To 9 GHz (expiring)")
        Options.Add("9714", "9 kHz To 14 GHz (expiring)")
        Options.Add("9720", "9 kHz To 20 GHz (expiring)")
        Options.Add("9726", "9 kHz To 26.5 GHz (expiring)")
        Options.Add("9732", "9 kHz To 32 GHz (expiring)")
        Options.Add("9743", "9 kHz To 43.5 GHz (expiring)")
        Options.Add("9754", "9 kHz To 54 GHz (expiring)")
        Options.Add("9883", "LTE FDD/TDD Measurements (expiring)")
        Options.Add("9888", "5GNR FDD/TDD Measurements (expiring)")


        Return Options
    End Function
    Friend Function CheckForInternetConnection() As Boolean
        ' Returns True when an HTTP stream to a public site opens. Any exception, such as a name
        ' lookup or timeout failure, gives False, and the call blocks until one of the two
        ' happens.
        Try
            Using client = New WebClient()
                Using stream = client.OpenRead("http://www.google.com")
                    client.Dispose()
                    Return True
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fills a TraceDescription from RSM XML: settings, GPS position and trace points, then channel
    ''' power and occupied bandwidth from the linear point powers.
    ''' </summary>
    Friend Function ParseRSMTrace(strRSMFilecontents As String) As TraceDescription
        Dim RSMTrace As New TraceDescription
        ' Text before the first "<" is dropped so LoadXml starts at markup; text with no "<"
        ' returns an empty TraceDescription.
        If Not strRSMFilecontents.StartsWith("<") Then
            If strRSMFilecontents.IndexOf("<") > -1 Then
                strRSMFilecontents = strRSMFilecontents.Substring(strRSMFilecontents.IndexOf("<"))
            Else
                Return RSMTrace
            End If
        End If
        ' The timestamp is read before LoadXml, so it survives a parse failure.
        RSMTrace.TimeStamp = GetTimeStampFromXML(strRSMFilecontents)
        Dim xmlDoc As New Xml.XmlDocument
        Try
            xmlDoc.LoadXml(strRSMFilecontents)
            Dim nodes As Xml.XmlNodeList = xmlDoc.SelectNodes("//Model/@value")
            ' Each field comes from the first matching node; XmlNodeList returns Nothing for a
            ' missing index, so an absent node leaves its default.
            If Not IsNothing(nodes(0)) Then RSMTrace.Model = nodes(0).Value
            nodes = xmlDoc.SelectNodes("//Description/@value")
            If Not IsNothing(nodes(0)) Then RSMTrace.Description = nodes(0).Value
            nodes = xmlDoc.SelectNodes("//Latitude/@value")
            ' Latitude goes to GPS.Y and longitude to GPS.X, parsed with the period of cinv.
            If Not IsNothing(nodes(0)) Then Single.TryParse(nodes(0).Value, Globalization.NumberStyles.AllowDecimalPoint + Globalization.NumberStyles.AllowExponent + Globalization.NumberStyles.AllowLeadingSign + Globalization.NumberStyles.AllowTrailingSign + Globalization.NumberStyles.AllowThousands, cinv, RSMTrace.GPS.Y)
            nodes = xmlDoc.SelectNodes("//Longitude/@value")
            If Not IsNothing(nodes(0)) Then Single.TryParse(nodes(0).Value, Globalization.NumberStyles.AllowDecimalPoint + Globalization.NumberStyles.AllowExponent + Globalization.NumberStyles.AllowLeadingSign + Globalization.NumberStyles.AllowTrailingSign + Globalization.NumberStyles.AllowThousands, cinv, RSMTrace.GPS.X)
            nodes = xmlDoc.SelectNodes("//Setting[@id='SwitchAntennaMux']")
            If Not IsNothing(nodes(0)) AndAlso Not IsNothing(nodes(0).Attributes("value")) Then Long.TryParse(nodes(0).Attributes("value").Value, RSMTrace.Antenna)
            nodes = xmlDoc.SelectNodes("//Setting[@id='StartFrequency']")
            If Not IsNothing(nodes(0)) AndAlso Not IsNothing(nodes(0).Attributes("value")) Then Long.TryParse(nodes(0).Attributes("value").Value, RSMTrace.StartFreq)
            nodes = xmlDoc.SelectNodes("//Setting[@id='StopFrequency']")
            If Not IsNothing(nodes(0)) AndAlso Not IsNothing(nodes(0).Attributes("value")) Then Long.TryParse(nodes(0).Attributes("value").Value, RSMTrace.StopFreq)
            nodes = xmlDoc.SelectNodes("//Setting[@id='CenterFrequency']")
            If Not IsNothing(nodes(0)) AndAlso Not IsNothing(nodes(0).Attributes("value")) Then Long.TryParse(nodes(0).Attributes("value").Value, RSMTrace.CenterFreq)
            nodes = xmlDoc.SelectNodes("//Setting[@id='Span']")
            If Not IsNothing(nodes(0)) AndAlso Not IsNothing(nodes(0).Attributes("value")) Then Long.TryParse(nodes(0).Attributes("value").Value, RSMTrace.Span)
            nodes = xmlDoc.SelectNodes("//Setting[@id='RBW']")
            If Not IsNothing(nodes(0)) AndAlso Not IsNothing(nodes(0).Attributes("value")) Then Long.TryParse(nodes(0).Attributes("value").Value, RSMTrace.RBW)
            nodes = xmlDoc.SelectNodes("//Setting[@id='VBW']")
            If Not IsNothing(nodes(0)) AndAlso Not IsNothing(nodes(0).Attributes("value")) Then
                Dim t As Double
                ' VBW is read as Double so decimals and exponents are accepted, then rounded to
                ' Long by CLng.
                Double.TryParse(nodes(0).Attributes("value").Value, Globalization.NumberStyles.Any, cinv, t)
                RSMTrace.VBW = CLng(t)
            End If
            nodes = xmlDoc.SelectNodes("//Setting[@id='SenseAverageType']")
            If Not IsNothing(nodes(0)) AndAlso Not IsNothing(nodes(0).Attributes("value")) Then RSMTrace.TraceMode = nodes(0).Attributes("value").Value
            nodes = xmlDoc.SelectNodes("//Setting[@id='SweepMode']")
            If Not IsNothing(nodes(0)) AndAlso Not IsNothing(nodes(0).Attributes("value")) Then RSMTrace.SweepMode = nodes(0).Attributes("value").Value
            nodes = xmlDoc.SelectNodes("//Setting[@id='DisplayPointCount']")
            If Not IsNothing(nodes(0)) AndAlso Not IsNothing(nodes(0).Attributes("value")) Then Integer.TryParse(nodes(0).Attributes("value").Value, RSMTrace.TracePoints)
            nodes = xmlDoc.SelectNodes("//Setting[@id='DisplayReferenceLevel']")
            If Not IsNothing(nodes(0)) AndAlso Not IsNothing(nodes(0).Attributes("value")) Then Single.TryParse(nodes(0).Attributes("value").Value, Globalization.NumberStyles.Any, cinv, RSMTrace.RefLevel)
            ' TraceType is used only when SenseAverageType gave nothing.
            If IsNothing(RSMTrace.TraceMode) OrElse RSMTrace.TraceMode.Length = 0 Then
                nodes = xmlDoc.SelectNodes("//Setting[@id='TraceType']")
                If Not IsNothing(nodes(0)) AndAlso Not IsNothing(nodes(0).Attributes("value")) Then RSMTrace.TraceMode = nodes(0).Attributes("value").Value
            End If
            nodes = xmlDoc.SelectNodes("//TraceData/Point/@value")
            ' Paths are tried in turn until the point count equals TracePoints, and the last
            ' result is kept even if it still differs. This path matches a child element called
            ' name; the next matches a name attribute containing Trace1.
            If nodes.Count <> RSMTrace.TracePoints Then nodes = xmlDoc.SelectNodes("//Traces/Trace[name='Trace1']/TraceData/Point/@value")
            If nodes.Count <> RSMTrace.TracePoints Then nodes = xmlDoc.SelectNodes("//Traces/Trace[contains(@name,'Trace1')]/TraceData/Point/@value")
            ReDim RSMTrace.DataArray(0 To nodes.Count - 1)
            For i As Integer = 0 To nodes.Count - 1
                ' Values are parsed with style and cinv; failures leave 0.
                Single.TryParse(nodes(i).Value, style, cinv, RSMTrace.DataArray(i))
            Next
            If nodes.Count > 1 Then
                Dim MeanPower As Single = 0
                For i As Integer = 0 To RSMTrace.TracePoints - 1
                    ' The mean linear power over TracePoints, scaled by span/RBW, becomes
                    ' ChannelPower in dB below.
                    MeanPower += CSng(10 ^ (RSMTrace.DataArray(i) / 10))
                Next
                MeanPower /= RSMTrace.TracePoints
                MeanPower = MeanPower * (RSMTrace.StopFreq - RSMTrace.StartFreq) / RSMTrace.RBW
                Dim OBW As Single = 0
                ' Each band edge may leave out up to (1 - OBWPercent)/2 of MeanPower; with
                ' OBWPercent 0.99 that is 0.005 of it.
                Dim OBWThresh As Single = MeanPower * (1 - OBWPercent) / 2
                Dim lowestbin As Integer
                Dim highestbin As Integer
                ' lowestbin is the first point at which the running sum from the bottom exceeds
                ' the threshold; highestbin is found the same way from the top.
                For lowestbin = 0 To RSMTrace.TracePoints - 1
                    OBW += CSng(10 ^ (RSMTrace.DataArray(lowestbin) / 10))
                    If OBW > OBWThresh Then Exit For
                Next
                OBW = 0
                For highestbin = RSMTrace.TracePoints - 1 To 0 Step -1
                    OBW += CSng(10 ^ (RSMTrace.DataArray(highestbin) / 10))
                    If OBW > OBWThresh Then Exit For
                Next
                ' Bins map linearly onto Span: start 100,000,000 Hz, Span 1,000,000 Hz and 1000
                ' points put bin 250 at 100,250,000 Hz.
                RSMTrace.OBWStartFreq = CSng(RSMTrace.StartFreq + (lowestbin / RSMTrace.TracePoints) * RSMTrace.Span)
                RSMTrace.OBWStopFreq = CSng(RSMTrace.StartFreq + (highestbin / RSMTrace.TracePoints) * RSMTrace.Span)
                RSMTrace.OBW = RSMTrace.OBWStopFreq - RSMTrace.OBWStartFreq
                RSMTrace.ChannelPower = CSng(10 * Math.Log10(MeanPower))
            Else
                RSMTrace.OBWStartFreq = 0
                RSMTrace.OBWStopFreq = 0
                RSMTrace.OBW = 0
                RSMTrace.ChannelPower = 0
            End If
        Catch ex As Exception
            ' On any failure a message is shown and the fields filled so far are returned.
            MsgBox("Failed to parse the selected file." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
        Return RSMTrace
    End Function
    Friend Function GetRSMFileTime(strXMLFile As String) As Date
        'extracts the TimeStamp for RSM file
        GetRSMFileTime = Now
        If File.Exists(strXMLFile) Then
            Dim contents As String = File.ReadAllText(strXMLFile)
            ' Text before the first "<" is dropped so the timestamp reader sees XML.
            If contents.IndexOf("<") > 0 Then contents = contents.Substring(contents.IndexOf("<"))
            If contents.StartsWith("<") Then
                Dim lastindex = contents.IndexOf("<")
                If lastindex > 0 Then contents = contents.Substring(lastindex)
                GetRSMFileTime = GetTimeStampFromXML(contents)
                ' The parsed time is written back as the file's creation time, so the file on disk
                ' changes.
                File.SetCreationTime(strXMLFile, GetRSMFileTime)
            End If
        End If
    End Function


End Module
