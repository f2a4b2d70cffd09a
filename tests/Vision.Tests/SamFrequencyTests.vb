Imports Xunit

' WinForms under Mono crashes when controls are made on several threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class SamFrequencyTests

    <Fact>
    Public Sub FormatFrequencyPicksTheUnitAboveItsStepAndKeepsItsDecimals()
        Dim d As String = Vision.Sam.SystemDot
        Assert.Equal("145" & d & "500 MHz", Vision.Sam.FormatFrequency(145500000))
        ' Exactly 1 MHz is not above the MHz step, so it stays in kHz.
        Assert.Equal("1000" & d & "0 kHz", Vision.Sam.FormatFrequency(1000000))
        Assert.Equal("2" & d & "4 GHz", Vision.Sam.FormatFrequency(2400000000, "F3"))
        Assert.Equal("999 Hz", Vision.Sam.FormatFrequency(999))
    End Sub

    ' The list comparers sort frequency columns by reading back the text FormatFrequency wrote.
    <Fact>
    Public Sub FrequencyValueReadsFormattedFrequenciesBackInHertz()
        For Each f As Long In {145500000L, 25000L, 1850000000L}
            Assert.Equal(CDbl(f), Vision.Sam.FrequencyValue(Vision.Sam.FormatFrequency(f), Nothing))
        Next
        ' Without a unit the number is taken as it is.
        Assert.Equal(433.92, Vision.Sam.FrequencyValue("433.92", Nothing))
    End Sub

    ' Transmitter positions are read as degrees and decimal minutes; a west longitude or south
    ' latitude may be written with a minus sign instead of a letter.
    <Fact>
    Public Sub DegreesAndMinutesKeepTheSignOfNegativeDegrees()
        Assert.Equal(-122.7636, Vision.Sam.DecimalFromDegreesMinutesSeconds("-122° 45.816' W"), 4)
        Assert.Equal(37.56133, Vision.Sam.DecimalFromDegreesMinutesSeconds("37° 33.680' N"), 4)
    End Sub

    ' Channel detection of the Trace Monitor's signal list: three signals, each a peak bin 10 dB
    ' over three bins either side, on a flat floor. Each is found at its peak, and its power is the
    ' sum of its own bins times span / RBW * 1.128 / points (1.128 here).
    <Fact>
    Public Sub ProcessTraceDataFindsEachSignalAtItsPeakWithItsPower()
        Dim pts(100) As Single
        For i = 0 To 100
            pts(i) = -100
        Next
        For Each s In {(5, -10.0F), (30, -35.0F), (60, -40.0F)}
            For i = s.Item1 - 3 To s.Item1 + 3
                pts(i) = s.Item2 - 10
            Next
            pts(s.Item1) = s.Item2
        Next
        Dim found = Vision.Sam.ProcessTraceData(pts, 100000000, 101010000, 10000, 10)
        Assert.Equal(3, found.Length)
        For Each s In {(0, -10.0, 5), (1, -35.0, 30), (2, -40.0, 60)}
            Dim c = found(s.Item1)
            Assert.Equal(CSng(s.Item2), c.Amplitude)
            Assert.Equal(10 * Math.Log10((10 ^ (s.Item2 / 10) + 6 * 10 ^ ((s.Item2 - 10) / 10)) * 1.128), c.ChannelPower, 3)
            ' The edges are the floor bins next to the signal.
            Assert.Equal(CLng(100000000 + 10000 * s.Item3), c.CenterFrequency)
        Next
    End Sub

    ' A trace added to the preview and its trace mask are drawn to the same dB range: at 8 dB per
    ' division the graph spans 80 dB, so the -40 dBm mask sits half way down and the -60 dBm trace
    ' three quarters.
    <Fact>
    Public Sub AddATraceDrawsTheTraceToTheMasksDbRange()
        Vision.Sam.GraphBounds = New Drawing.Rectangle(80, 4, 500, 300)
        Dim trace = Enumerable.Repeat("-60", 101).ToArray()
        Dim mask As New Vision.Sam.MaskDefinition With {.MaskType = MaskTypes.TraceMask, .StartFreq = 100, .StopFreq = 110,
                                                        .TraceMask = String.Join(",", Enumerable.Repeat("-40", 101))}
        Using bmp As New Drawing.Bitmap(600, 320)
            Vision.Sam.AddATrace(bmp, trace, 100000000, 110000000, 600, 80, 320, 0, mask, 8)
            Dim rows = Function(c As Drawing.Color) Enumerable.Range(0, 320).Where(Function(y) bmp.GetPixel(330, y).ToArgb() = c.ToArgb()).ToArray()
            Assert.Equal({4 + 225}, rows(Drawing.Color.Yellow))
            Assert.Equal({4 + 150}, rows(Drawing.Color.White))
        End Using
    End Sub

    ' The mask list reads every LimitLines row: a segmented mask from a table made before the
    ' Lower columns, a row with no segment count or type, and a trace mask with its range in Hz.
    <Fact>
    Public Sub GetMaskListReadsAnOldTableARowWithNullsAndATraceMask()
        Dim masks = OnMaskDb(Function() Vision.Sam.GetMaskList())
        Assert.Equal({"Wide", "Blank", "Shape"}, masks.Select(Function(m) m.MaskName).ToArray())
        Assert.Equal(-30.0F, masks(0).Segments(0).Amplitude)
        Assert.False(masks(0).Segments(0).Lower)
        Assert.Equal(0, masks(1).SegCount)
        Assert.Equal({400.0F, 410.0F}, {masks(2).StartFreq, masks(2).StopFreq})
    End Sub

    ' A channel's trace mask text: the segmented mask stored in its columns has no TraceMask, and a
    ' port with no mask name has no mask; each gives "", as a port with no row does.
    <Fact>
    Public Sub LoadTraceMaskFromDBGivesEmptyForASegmentedMaskOrNoMaskName()
        Dim got = OnMaskDb(Function() {Vision.Sam.LoadTraceMaskFromDB("Hill", 1), Vision.Sam.LoadTraceMaskFromDB("Hill", 2),
                                       Vision.Sam.LoadTraceMaskFromDB("Hill", 3), Vision.Sam.GetMaskNameFromDB("Hill", 2)})
        Assert.Equal({"", "", "-50,-40,-50", ""}, got)
    End Sub

    ' Runs read on a monitor database whose LimitLines holds a segmented mask from a table made
    ' before the Lower columns, a row with no segment count or type, and a trace mask with its
    ' range in Hz; station Hill's ports 1 to 3 use the first, no mask and the last.
    Private Shared Function OnMaskDb(Of T)(read As Func(Of T)) As T
        Dim folder = Path.Combine(Path.GetTempPath(), "masklist-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        MonitorUi.Exec(Path.Combine(folder, "BaseStationMonitor.db"),
             "CREATE TABLE Settings (Version INTEGER)",
             "CREATE TABLE LimitLines (ID INTEGER PRIMARY KEY, LimitLineName TEXT, SegmentCount INTEGER, MaskType INTEGER, TraceMask TEXT, StartFreq_1 REAL, StartPwr_1 REAL, StopFreq_1 REAL, StopPwr_1 REAL)",
             "INSERT INTO LimitLines (LimitLineName, SegmentCount, MaskType, StartFreq_1, StartPwr_1, StopFreq_1, StopPwr_1) VALUES ('Wide', 1, 0, 100000000, -3000, 110000000, -3000)",
             "INSERT INTO LimitLines (LimitLineName) VALUES ('Blank')",
             "INSERT INTO LimitLines (LimitLineName, SegmentCount, MaskType, TraceMask, StartFreq_1, StopFreq_1) VALUES ('Shape', 0, 1, '-50,-40,-50', 400000000, 410000000)",
             "CREATE TABLE Ports (BaseStationName TEXT, PortNumber INTEGER, MaskName TEXT)",
             "INSERT INTO Ports VALUES ('Hill', 1, 'Wide'), ('Hill', 2, NULL), ('Hill', 3, 'Shape')")
        Dim before = Vision.My.MySettings.Default.ActiveDBPath
        Try
            Vision.My.MySettings.Default.ActiveDBPath = folder
            Return read()
        Finally
            Vision.My.MySettings.Default.ActiveDBPath = before
            Directory.Delete(folder, True)
        End Try
    End Function

    ' The preview drawings judge a mask segment that runs past both ends of the trace, as the
    ' monitor's own test does: the -20 dBm spur breaks a -30 dBm limit from 95 to 120 MHz.
    <Fact>
    Public Sub PreviewDrawingsJudgeASegmentWiderThanTheTrace()
        Dim m As New Vision.Sam.MaskDefinition With {.MaskType = MaskTypes.Segmented, .SegCount = 1}
        ReDim m.Segments(0)
        m.Segments(0) = New Vision.Sam.Segment With {.Freq1 = 95, .Freq2 = 120, .Amplitude = -30}
        Dim spur = MonitorUi.MakeTrace(True).Split(","c)
        Vision.Sam.DrawTrace(spur, 100000000, 110000000, 0, 600, 320, 80, 20, m).Dispose()
        Assert.False(m.Segments(0).Status)
        m.Segments(0).Status = True
        Using bmp As New Drawing.Bitmap(600, 320)
            Vision.Sam.AddATrace(bmp, spur, 100000000, 110000000, 600, 80, 320, 0, m)
        End Using
        Assert.False(m.Segments(0).Status)
    End Sub
End Class
