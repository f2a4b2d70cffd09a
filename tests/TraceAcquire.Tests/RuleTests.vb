Imports TraceAcquire
Imports Xunit

''' <summary>
''' The rules the jobs rest on: mask check, busy monitors, archive period and size, scheduler.
''' </summary>
Public Class RuleTests

    ''' <summary>Stores a flat -80 dBm trace from 100 to 200 MHz under the mask; returns its Status.</summary>
    Private Shared Function Check(folder As VisionFolder, mask As MaskDefinition) As Long
        ' Each call stores one more row, and the query reads the row with the highest ID, so every
        ' call in a test sees the Status of its own trace and not of an earlier one.
        Dim info As New ChannelInfo With {.StartFreq = 100000000, .StopFreq = 200000000, .Mask = mask,
                                          .TraceData = String.Join(",", Enumerable.Repeat("-80.00", 101))}
        Dim station As New BaseStation With {.Name = "Station1", .URL = "127.0.0.1:9001", .TraceTable = "Station1.db"}
        ' AddTrace2Table is private, so CallOn calls it by name. It stores the trace in the
        ' station's trace database and sets Status from the mask check.
        CallOn(New clsMonitorThreads(), "AddTrace2Table", info, station, 1)
        Return CLng(folder.Scalar("Station1.db", "SELECT Status FROM Traces ORDER BY ID DESC LIMIT 1"))
    End Function

    Private Shared Function Segment(level As Single, lower As Boolean) As MaskDefinition
        ' A single segment covers the whole 100 to 200 MHz span of the trace from Check, so every
        ' one of the 101 points is tested against the same level.
        Return New MaskDefinition("Seg", MaskTypes.Segmented, "", 100, 200, 1, {New MaskSegment(100, 200, level, lower, True)})
    End Function

    <Fact>
    Public Sub MaskCheck_SegmentFailsOnlyWhenCrossed_TraceMaskAlsoWhenTouched()
        Using folder As New VisionFolder()
            Assert.Equal(1L, Check(folder, Segment(-80, False)))           ' on an upper limit: pass
            Assert.Equal(0L, Check(folder, Segment(-85, False)))           ' above it: fail
            Assert.Equal(0L, Check(folder, Segment(-75, True)))            ' below a lower limit: fail
            ' Here the trace sits 5 dB above a lower limit at -85, so it passes. The four cases
            ' together show that a segment fails only on a strict crossing.
            Assert.Equal(1L, Check(folder, Segment(-85, True)))
            ' The trace mask takes its levels from a comma list. A trace equal to the mask fails
            ' here, unlike the equal upper segment on the first check. Raising the mask by 0.1 dB
            ' to -79.9 makes it pass.
            Dim traceMask As New MaskDefinition("Trace", MaskTypes.TraceMask, "-80,-80,-80", 100, 200, 0, {})
            Assert.Equal(0L, Check(folder, traceMask))                     ' touching a trace mask: fail
            traceMask.TraceMask = "-79.9,-79.9,-79.9"
            Assert.Equal(1L, Check(folder, traceMask))
        End Using
    End Sub

    <Fact>
    Public Sub MaskPreview_TraceMaskViolationIsFilledWhereItIs()
        ' 301 points over 100..103 MHz; the trace breaks the -60 dBm mask at points 140..160.
        Dim trace = Enumerable.Range(0, 301).Select(Function(i) If(i >= 140 AndAlso i <= 160, "-50", "-80")).ToArray()
        Dim mask As New MaskDefinition("Trace", MaskTypes.TraceMask, String.Join(",", Enumerable.Repeat("-60", 301)), 100, 103, 0, {})
        Using image = DrawTrace(trace, 100000000, 103000000, 0, 300, 212, mask, "")
            ' With 301 points drawn, pixel column 145 is taken as point 145, which lies inside the
            ' 140..160 stretch where the -50 trace is above the -60 mask.
            Dim fill = image.GetPixel(145, 165)                            ' point 145, below both lines
            ' Filled means strongly red with almost no green. The pixel's colour is passed as the
            ' failure message.
            Assert.True(fill.R > 30 AndAlso fill.G < 10, fill.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub Sweep_SkipsMonitorsHeldByAnotherMachineButTakesBackItsOwn()
        Using inst As New FakeInstrument()
            Using folder As New VisionFolder(inst.Url)
                Dim station As New BaseStation With {.Name = "Station1", .URL = inst.Url, .TraceTable = "Station1.db"}
                ' While another machine holds the instrument, a sweep stores no traces and leaves
                ' that claim in place.
                inst.Claim("OTHERPC")
                ' ThreadProc runs on the test thread here and not on a new thread, so the sweep
                ' has finished before the asserts read the database.
                Call New clsMonitorThreads(New List(Of BaseStation) From {station}, 0, 6).ThreadProc()
                Assert.Equal(0L, folder.Scalar("Station1.db", "SELECT COUNT(*) FROM Traces"))
                Assert.Equal("OTHERPC", inst.Owner)

                ' Once the claim names this machine, the same sweep stores its traces.
                inst.Claim(Environment.MachineName)
                Call New clsMonitorThreads(New List(Of BaseStation) From {station}, 0, 6).ThreadProc()
                Assert.Equal(2L, folder.Scalar("Station1.db", "SELECT COUNT(*) FROM Traces"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SweepCheck_PortWithoutFrequenciesTakesNoneOfThePreviousPort()
        Using inst As New FakeInstrument()
            Using folder As New VisionFolder(inst.Url), form As New frmVisionMonitor()
                ' Only port 2 loses its frequencies. The log line with "Span: 0 Hz" shows that it
                ' was checked with no span and did not take port 1's values.
                VisionFolder.Exec(folder.Db & "/BaseStationMonitor.db", "UPDATE Ports SET StartFrequency=NULL, StopFrequency=NULL WHERE PortNumber=2")
                Assert.True(CBool(CallOn(form, "VerifySweepTimes")))
                Assert.Contains("Station1 Channel 2.    Span: 0 Hz.", File.ReadAllText(Path.Combine(folder.AppData, "Vision.log")))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ArchivePeriod_NextPointFollowsThePeriod()
        Using form As New frmVisionMonitor()
            Dim from = #1/3/2024 2:20:00 PM#                                  ' a Wednesday
            ' The 3-hour point after 14:20 is 15:00, the next multiple of three hours from
            ' midnight. The other modes go to the next midnight, the next Sunday midnight and the
            ' next New Year.
            Assert.Equal(#1/3/2024 3:00:00 PM#, CallOn(form, "GetNextArchivePoint", 0, from))   ' 3 hours
            Assert.Equal(#1/4/2024#, CallOn(form, "GetNextArchivePoint", 3, from))              ' 24 hours
            Assert.Equal(#1/7/2024#, CallOn(form, "GetNextArchivePoint", 6, from))              ' weekly, on Sundays
            Assert.Equal(#1/1/2025#, CallOn(form, "GetNextArchivePoint", 11, from))             ' yearly
        End Using
    End Sub

    Private Shared Function Archived(folder As VisionFolder) As Integer
        ' Each archive shows up as one Databases_* folder in the database folder, so the count is
        ' the number of archives made.
        Return Directory.GetDirectories(folder.Db, "Databases_*").Length
    End Function

    <Fact>
    Public Sub AutoArchive_TimeBasedWaitsForTheNextPoint()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            SetOn(form, "CurrentArchiveMode", ArchiveMode.ArchiveModeEnum.TimeBased)
            ' A point five minutes ahead must not archive. A point five minutes past must archive
            ' once and move NextArchive into the future.
            SetOn(form, "NextArchive", Now.AddMinutes(5))
            CallOn(form, "ArchiveIfNeeded")
            Assert.Equal(0, Archived(folder))

            SetOn(form, "NextArchive", Now.AddMinutes(-5))
            CallOn(form, "ArchiveIfNeeded")
            Assert.Equal(1, Archived(folder))
            Assert.True(CDate(GetOn(form, "NextArchive")) > Now)
        End Using
    End Sub

    <Fact>
    Public Sub AutoArchive_SizeBasedCountsTraceDatabasesOnly()
        Using folder As New VisionFolder(), form As New frmVisionMonitor()
            ' The main database is asserted to be larger than the trace database. With a limit of
            ' traceSize + 1, counting it would archive, so no archive shows that only trace
            ' databases are summed.
            Dim traceSize = New FileInfo(Path.Combine(folder.Db, "Station1.db")).Length
            Assert.True(New FileInfo(Path.Combine(folder.Db, "BaseStationMonitor.db")).Length > traceSize)
            SetOn(form, "CurrentArchiveMode", ArchiveMode.ArchiveModeEnum.SizeBased)

            SetOn(form, "AutoArchiveSize", traceSize + 1)
            CallOn(form, "ArchiveIfNeeded")
            Assert.Equal(0, Archived(folder))

            ' A limit equal to the trace size archives, so reaching the limit is enough and
            ' exceeding it is not needed.
            SetOn(form, "AutoArchiveSize", traceSize)
            CallOn(form, "ArchiveIfNeeded")
            Assert.Equal(1, Archived(folder))
        End Using
    End Sub

    <Fact>
    Public Sub Scheduler_PicksTheLatestStartUnlessItsStopCameLater()
        Dim early As New ScheduleSetupObjectModel With {.Database = "early", .Active = True, .StartTime = #8:00:00 AM#, .StartSchedule = 2}
        Dim late As New ScheduleSetupObjectModel With {.Database = "late", .Active = True, .StartTime = #6:00:00 PM#, .StartSchedule = 2}
        Dim schedule As New List(Of ScheduleSetupObjectModel) From {early, late}
        Dim monday = #1/8/2024#

        ' At Monday 12:00 the latest start is early's 08:00. At 19:00 it is late's 18:00.
        Assert.Equal("early", DatabaseSchedulerService.GetClosestScheduleSetup(schedule, monday.AddHours(12)).Database)
        Assert.Equal("late", DatabaseSchedulerService.GetClosestScheduleSetup(schedule, monday.AddHours(19)).Database)
        ' Sunday noon: last week's Monday 18:00 is the latest start.
        Assert.Equal("late", DatabaseSchedulerService.GetClosestScheduleSetup(schedule, monday.AddDays(6).AddHours(12)).Database)

        ' At Monday noon, early's 10:00 stop follows its 08:00 start, so the result is null
        ' instead of falling back to another setup.
        early.ActiveStop = True
        early.StopTime = #10:00:00 AM#
        early.StopSchedule = 2
        Assert.Null(DatabaseSchedulerService.GetClosestScheduleSetup(schedule, monday.AddHours(12)))
        ' With late inactive, at 19:00 only early's stopped 08:00 start is left, so again nothing
        ' is chosen.
        late.Active = False
        Assert.Null(DatabaseSchedulerService.GetClosestScheduleSetup(schedule, monday.AddHours(19)))
    End Sub
End Class
