Imports System.Globalization
Imports Vision
Imports Xunit

''' <summary>
''' The rules the Trace Monitor's jobs rest on: the mask test of a trace, the time-frame selection
''' of traces, the .msk file and the .spa checksum.
''' </summary>
<Collection("Trace Monitor")>
Public Class TraceMonitorRuleTests
    Private ReadOnly Ui As MonitorUi = MonitorUi.Current

    Private Shared Function Mask(level As Single, Optional lower As Boolean = False) As Sam.MaskDefinition
        Dim m As New Sam.MaskDefinition With {.MaskName = "T", .MaskType = MaskTypes.Segmented, .SegCount = 2}
        ReDim m.Segments(1)
        ' Two segments in MHz: 100-102 and 102-110 at the same level.
        m.Segments(0) = New Sam.Segment With {.Freq1 = 100, .Freq2 = 102, .Amplitude = level, .Lower = lower}
        m.Segments(1) = New Sam.Segment With {.Freq1 = 102, .Freq2 = 110, .Amplitude = level, .Lower = lower}
        Return m
    End Function

    <Fact>
    Public Sub MaskTest_PassesBelowTheLimitAndFailsInTheSegmentOfTheViolation()
        Dim clean As String = MonitorUi.MakeTrace(False)
        Dim spur As String = MonitorUi.MakeTrace(True)
        Dim m = Mask(-30)
        Assert.True(Sam.TestTrace(clean, 100000000, 110000000, m))
        ' The -20 dBm spur at 102.5 MHz breaks only the second segment (102-110 MHz).
        Assert.False(Sam.TestTrace(spur, 100000000, 110000000, m))
        Assert.True(m.Segments(0).Status)
        Assert.False(m.Segments(1).Status)
        ' A lower limit fails where the trace drops below it: the -100 dBm floor under -90 dBm.
        Dim floor = Mask(-90, True)
        Assert.False(Sam.TestTrace(clean, 100000000, 110000000, floor))
        Assert.False(floor.Segments(0).Status)
        ' A trace with no span passes whatever the mask.
        Assert.True(Sam.TestTrace(spur, 100000000, 100000000, m))
    End Sub

    <Fact>
    Public Sub MaskTest_ASegmentWiderThanTheTraceIsTestedOverTheWholeTrace()
        Dim m As New Sam.MaskDefinition With {.MaskName = "T", .MaskType = MaskTypes.Segmented, .SegCount = 1}
        ReDim m.Segments(0)
        ' 95-120 MHz covers the whole 100-110 MHz trace: neither end falls inside it.
        m.Segments(0) = New Sam.Segment With {.Freq1 = 95, .Freq2 = 120, .Amplitude = -30}
        Assert.True(Sam.TestTrace(MonitorUi.MakeTrace(False), 100000000, 110000000, m))
        Assert.False(Sam.TestTrace(MonitorUi.MakeTrace(True), 100000000, 110000000, m))
        Assert.False(m.Segments(0).Status)
    End Sub

    ' Signal ID's FM deviation: the first trace moves from the clicked point to the signal's peak,
    ' the later ones give how far the peak wanders; the widest reach over them is the result.
    <Fact>
    Public Sub FMDeviation_SpansThePeakPositionsOfTheScannedTraces()
        ' 501 points over 100-102 MHz, a peak falling 2 dB per point; the clicked point, 240, is on
        ' the left flank of the first trace's peak at 250.
        Dim traces = {250, 245, 255, 250}.Select(Function(p) String.Join(",", Enumerable.Range(0, 501).Select(Function(i) (-20 - 2 * Math.Abs(i - p)).ToString(CultureInfo.InvariantCulture)))).ToArray()
        Dim centre As Long
        Dim dev As Single = Sam.FMDeviation(traces, 100000000L + CLng(240 * 2000000.0 / 501), 100000000L, 102000000L, centre, 3)
        ' The peak wanders from 245 to 255: the walks stop one point past it, at 244 and 256.
        Assert.Equal(12 * 2000000.0 / 1002, dev, 0)
        Assert.Equal(CLng(500 * 2000000.0 / 1002 + 100000000L), centre)
    End Sub

    ' The Trace Monitor's load brings an old monitor database up to version 9 first.
    <Fact>
    Public Sub UpdateDataBase_UpgradesAVersion1Database()
        Dim folder As String = Path.Combine(Ui.Root, "v1")
        Directory.CreateDirectory(folder)
        ' Version 1: no Version column in Settings and no Lower_ columns in LimitLines.
        MonitorUi.Exec(Path.Combine(folder, "BaseStationMonitor.db"),
             "CREATE TABLE Settings (TimeFrame INTEGER, MaxChannels INTEGER)",
             "CREATE TABLE BaseStations (ID INTEGER PRIMARY KEY, BaseStationName TEXT, TracesDataBase TEXT)",
             "CREATE TABLE Ports (ID INTEGER PRIMARY KEY, BaseStationName TEXT, PortNumber INTEGER)",
             "CREATE TABLE LimitLines (ID INTEGER PRIMARY KEY, LimitLineName TEXT, MaskType INTEGER, SegmentCount INTEGER)",
             "INSERT INTO Settings VALUES (4, 2)",
             "INSERT INTO LimitLines (LimitLineName, MaskType, SegmentCount) VALUES ('Old', 0, 1)")
        MonitorUi.Exec(Path.Combine(folder, "Hill.db"), "CREATE TABLE Traces (ID INTEGER PRIMARY KEY, PortNumber INTEGER, TraceTime TEXT, Status INTEGER, TraceData TEXT)")
        Try
            Vision.My.MySettings.Default.ActiveDBPath = folder
            Ui.Run(Sub() Sam.UpdateDataBase())
        Finally
            Vision.My.MySettings.Default.ActiveDBPath = Ui.Db
        End Try
        Dim one = Function(file As String, sql As String) Ui.Rows(Path.Combine(folder, file), sql)(0)(0)
        Assert.Equal(9L, CLng(one("BaseStationMonitor.db", "SELECT Version FROM Settings")))
        Assert.Equal(0L, CLng(one("BaseStationMonitor.db", "SELECT Lower_21 FROM LimitLines")))
        Assert.Equal(0L, CLng(one("BaseStationMonitor.db", "SELECT COUNT(AttenuationLevel) FROM Ports")))
        Assert.Equal(0L, CLng(one("Hill.db", "SELECT COUNT(AttenuationLevel) FROM Traces")))
    End Sub

    <Fact>
    Public Sub TimeFrame_SetsTheChartGridAndPicksTheTracesOfACell()
        Ui.Run(Sub()
                   Dim m = Ui.Monitor
                   CallOn(m, "SetTimeChartSize", Sam.TimeChartTypes.Hour_3, False)
                   Assert.Equal(72, CInt(GetOn(m, "TimeChartBlocksPerRow")))
                   Assert.Equal(30, CInt(GetOn(m, "TimeChartRows")))
                   Assert.Equal(5, CInt(GetOn(m, "TimeCellWidthInSecs")))
                   CallOn(m, "SetTimeChartSize", Sam.TimeChartTypes.Day_30, False)
                   Assert.Equal(900, CInt(GetOn(m, "TimeCellWidthInSecs")))
                   CallOn(m, "SetTimeChartSize", Sam.TimeChartTypes.Day_1, False)
               End Sub)
        Dim t0 As New DateTime(2024, 3, 1, 12, 0, 0)
        Dim times() As String = {t0.ToString(), t0.AddSeconds(30).ToString(), t0.AddSeconds(50).ToString(), t0.AddSeconds(130).ToString()}
        ' A 40 s cell from t0 holds the first two traces, the next cell the third.
        Assert.Equal({0, 1}, Sam.GetTracesAtTime(times, t0, 40))
        Assert.Equal({2}, Sam.GetTracesAtTime(times, t0.AddSeconds(40), 40))
        ' Before the first or after the last trace nothing is picked.
        Assert.Empty(Sam.GetTracesAtTime(times, t0.AddSeconds(-10), 40))
        Assert.Empty(Sam.GetTracesAtTime(times, t0.AddSeconds(200), 40))
    End Sub

    <Fact>
    Public Sub SpaChecksum_SumsFourCharacterWordsModulo2To32()
        Dim m = Ui.Monitor
        Assert.Equal("1094844416", CStr(CallOn(m, "CalcChecksum", "AB")))
        Assert.Equal("0000000000", CStr(CallOn(m, "CalcChecksum", "")))
        ' "ABCD" is one word, 0x41424344; two of them add up.
        Assert.Equal((&H41424344L * 2).ToString("0000000000"), CStr(CallOn(m, "CalcChecksum", "ABCDABCD")))
        ' Three words of "~~~~" (0x7E7E7E7E) pass 2^32 on the third addition and wrap below it.
        Assert.Equal("2071690106", CStr(CallOn(m, "CalcChecksum", New String("~"c, 12))))
    End Sub
End Class
