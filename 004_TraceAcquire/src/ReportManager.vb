' Builds failure and status report text from resource templates by replacing %NAME% placeholders
' with values from the module-level failure lists, the settings and the database.
' GenerateFailureReport fills the header, then asks GenerateMaskViolationTable and
' GenerateNetworkFailureTable for row strings, threading one ByRef SendCount through both so the
' caller learns how many rows went out. GenerateStatusReport fetches per-monitor rows from
' DatabaseManager.GetStatusReportFailures and lets GenerateStatusReportTables sort them into four
' time sections. Both reports share GetAvailableDiskSpace for their disk-space line.
Imports System.IO

Module ReportManager
    ''' <summary>
    ''' Picks which of the four status report sections a row lands in.
    ''' </summary>
    Friend Enum StatusReportTimeBuckets
        PastHour
        PastDay
        PastWeek
        PastMonth
    End Enum

    Friend Structure StatusReportObject
        Dim MonitorName As String
        Dim MonitorHostname As String
        Dim MonitorDescription As String
        Dim MaskName As String
        Dim Channel As Integer
        Dim DatabaseFailCount As Integer
        Dim DatabaseSweepCount As Integer
        Dim DatabaseFailRate As Single
        Dim ReportTimeBucket As StatusReportTimeBuckets

        ''' <summary>
        ''' Gives a one-line dump of every field, in declaration order.
        ''' </summary>
        Public Function Print() As String
            Return String.Format("MonitorName: {0}, MonitorHostname: {1}, MonitorDescription: {2}, MaskName: {3}, Channel: {4}, DatabaseFailCount: {5}, DatabaseSweepCount: {6}, DatabaseFailRate: {7}, ReportTimeBucket: {8}", MonitorName, MonitorHostname, MonitorDescription, MaskName, Channel, DatabaseFailCount, DatabaseSweepCount, DatabaseFailRate, ReportTimeBucket)
        End Function
    End Structure

    Private Function GetAvailableDiskSpace() As String
        ' Reports the drive that holds MyDocs, which the reports also show as the database path
        ' (its root: Mono takes only a mount point as a drive name).
        Dim myDriveInfo As New DriveInfo(Path.GetPathRoot(MyDocs))
        ' The unit is chosen by size: at or below the MB value the result is in KB, at or below
        ' the GB value it is in MB, and above that it is in GB. For example, free space of 1.5
        ' times the MB value gives "1.500 MB".
        If myDriveInfo.AvailableFreeSpace <= FileSizeUnit.FileSizeUnitEnum.GB Then
            If myDriveInfo.AvailableFreeSpace <= FileSizeUnit.FileSizeUnitEnum.MB Then
                Return (myDriveInfo.AvailableFreeSpace / FileSizeUnit.FileSizeUnitEnum.KB).ToString("F2") & " KB"
            End If
            Return (myDriveInfo.AvailableFreeSpace / FileSizeUnit.FileSizeUnitEnum.MB).ToString("F3") & " MB"
        End If
        Return (myDriveInfo.AvailableFreeSpace / FileSizeUnit.FileSizeUnitEnum.GB).ToString("F3") & " GB"
    End Function

    Friend Function GenerateFailureReport(ByRef SendCount As Integer) As String
        ' The detail and summary templates share the same header placeholders, so the replacements
        ' below work for either.
        Dim numEmailDetailReport As String = If(EmailDetailReport, My.Resources.FailureDetailReport, My.Resources.FailureSummaryReport)
        Dim rateDescription As String = Nothing
        ' If EmailSendRate has no entry, rateDescription stays Nothing and the rate placeholder is
        ' replaced with an empty string.
        MailRatesDescription.TryGetValue(EmailSendRate, rateDescription)
        ' FailPercentThreshold is a fraction, so it is scaled by 100 and capped at 100 for
        ' display: 0.25 gives ", when report violation rate is >25%".
        numEmailDetailReport = numEmailDetailReport.Replace("%REPORT_TIMESTAMP%", Now.ToString("G")).Replace("%FAILURE_EMAIL_RATE%", rateDescription).Replace("%FAILURE_THRESHOLD%", If(boolFailThreshold, String.Format(", when report violation rate is >{0}%", Math.Min(100.0F * FailPercentThreshold, 100.0F)), ", on all failures")).Replace("%DATABASE_HOST%", Environment.MachineName).Replace("%DATABASE_PATH%", MyDocs).Replace("%AVAILABLE_DISK_SPACE%", GetAvailableDiskSpace())
        ' Each display placeholder is set from the list count, not from how many rows passed the
        ' threshold. An empty list hides the table ("none") and shows the no-violations block
        ' ("table").
        numEmailDetailReport = numEmailDetailReport.Replace("%MASK_VIOLATION_TABLE_ROWS%", GenerateMaskViolationTable(SendCount)).Replace("%MASK_VIOLATION_TABLE_DISPLAY%", If(MaskViolationList.Count = 0, "none", "table")).Replace("%NO_MASK_VIOLATIONS_DISPLAY%", If(MaskViolationList.Count = 0, "table", "none"))
        numEmailDetailReport = numEmailDetailReport.Replace("%NETWORK_FAILURE_TABLE_ROWS%", GenerateNetworkFailureTable(SendCount)).Replace("%NETWORK_FAILURE_TABLE_DISPLAY%", If(NetworkFailList.Count = 0, "none", "table")).Replace("%NO_NETWORK_FAILURES_DISPLAY%", If(NetworkFailList.Count = 0, "table", "none"))
        ' The external response section is shown only when ExecuteOnViolation is set.
        numEmailDetailReport = numEmailDetailReport.Replace("%EXTERNAL_RESPONSE_DISPLAY%", If(ExecuteOnViolation, "table", "none"))
        Return numEmailDetailReport
    End Function

    Private Function GenerateMaskViolationTable(ByRef SendCount As Integer) As String
        ' The row template follows the same detail or summary choice as the report body, so row
        ' and body placeholders match.
        Dim text As String = If(EmailDetailReport, My.Resources.FailureDetailMaskViolationTableItem, My.Resources.FailureSummaryMaskViolationTableItem)
        Dim strArray As String = Nothing
        For Each Failure As Failures In MaskViolationList
            ' With the threshold off, every violation is listed. With it on, a row needs
            ' ReportFailCount / ReportSweepCount at or above FailPercentThreshold: 3 failures in
            ' 10 sweeps gives 0.3, which passes a 0.25 threshold.
            If Not boolFailThreshold OrElse Failure.ReportFailCount / ReportSweepCount >= FailPercentThreshold Then
                Dim strLines As String = text
                strLines = strLines.Replace("%MONITOR_HOSTNAME%", Failure.HostName).Replace("%MONITOR_NAME%", Failure.MonitorName).Replace("%CHANNEL%", Failure.Channel.ToString("0"))
                strLines = strLines.Replace("%SWEEP_START%", FormatFrequency(Failure.SweepStart)).Replace("%SWEEP_STOP%", FormatFrequency(Failure.SweepStop)).Replace("%SWEEP_SPAN%", FormatFrequency(Failure.SweepStop - Failure.SweepStart)).Replace("%SWEEP_RBW%", FormatFrequency(Failure.SweepRBW)).Replace("%SWEEP_VBW%", FormatFrequency(Failure.SweepVBW)).Replace("%SWEEP_REFERENCE_LEVEL%", Failure.SweepRefLevel.ToString("F2")).Replace("%SWEEP_TIME%", Failure.SweepTime)
                strLines = strLines.Replace("%MASK_NAME%", Failure.MaskName).Replace("%MASK_LEVEL%", Failure.MaskValue.ToString("F2")).Replace("%TRACE_FREQUENCY%", FormatFrequency(Failure.TraceFrequency)).Replace("%TRACE_POWER%", Failure.TracePower.ToString("F2")).Replace("%VIOLATION_AMOUNT%", Failure.ViolationAmount.ToString("F2"))
                ' The shown rates are capped at 1, so they never display above 100%.
                strLines = strLines.Replace("%REPORT_VIOLATION_COUNT%", Failure.ReportFailCount.ToString("F0")).Replace("%REPORT_SWEEP_COUNT%", ReportSweepCount.ToString("F0")).Replace("%REPORT_VIOLATION_RATE%", caPercent(Math.Min(Failure.ReportFailCount / ReportSweepCount, 1.0), 1))
                strLines = strLines.Replace("%DATABASE_VIOLATION_COUNT%", Failure.DatabaseFailCount.ToString("F0")).Replace("%DATABASE_SWEEP_COUNT%", Failure.DatabaseSweepCount.ToString("F0")).Replace("%DATABASE_VIOLATION_RATE%", caPercent(Math.Min(Failure.DatabaseFailRate, 1), 1))
                strLines = strLines.Replace("%EXTERNAL_RESPONSE%", Failure.ExternalResponse)
                ' TraceData is a comma-separated list of points, drawn into a 300 by 212 bitmap.
                ' The Using blocks dispose the bitmap and the stream after each row.
                Using traceBitmap As Bitmap = DrawTrace(Failure.TraceData.Split(","c), Failure.SweepStart, Failure.SweepStop, Failure.SweepRefLevel, 300, 212, Failure.Mask, Failure.SweepTime.ToString("G"))
                    Using traceImage As New MemoryStream()
                        traceBitmap.Save(traceImage, Imaging.ImageFormat.Png)
                        ' The PNG bytes go into the row as Base64 text, so the image travels
                        ' inside the report string itself.
                        strLines = strLines.Replace("%SWEEP_IMAGE%", Convert.ToBase64String(traceImage.ToArray))
                    End Using
                End Using
                ' strArray starts as Nothing, and the first concatenation just yields strLines. If
                ' no row passes, Nothing is returned and String.Replace treats it as an empty
                ' string.
                strArray += strLines
                ' SendCount grows once per emitted row. It is not reset here, so it adds to
                ' whatever the caller passed in.
                SendCount += 1
            End If
        Next
        Return strArray
    End Function

    Private Function GenerateNetworkFailureTable(ByRef SendCount As Integer) As String
        Dim str As String
        Dim str1 As String = Nothing
        For Each networkFail As Failures In NetworkFailList
            ' Network rows always use the summary template, whatever EmailDetailReport says, and
            ' are never filtered by the threshold.
            str = My.Resources.FailureSummaryNetworkFailureTableItem
            str = str.Replace("%MONITOR_HOSTNAME%", networkFail.HostName).Replace("%MONITOR_NAME%", networkFail.MonitorName).Replace("%NETWORK_FAILURE_COUNT%", networkFail.ReportFailCount.ToString("F0"))
            str1 += str
            ' Each network failure adds one to the same SendCount that the mask violation rows
            ' increased.
            SendCount += 1
        Next
        Return str1
    End Function

    Friend Function GenerateStatusReport() As String
        ' Only the header placeholders are filled here. The four section placeholders are replaced
        ' once the rows have been sorted.
        Dim stringReport As String = My.Resources.StatusReport.Replace("%REPORT_TIMESTAMP%", Now.ToString("G")).Replace("%DATABASE_HOST%", Environment.MachineName).Replace("%DATABASE_PATH%", MyDocs).Replace("%AVAILABLE_DISK_SPACE%", GetAvailableDiskSpace())
        Dim pastHourViolations As String = Nothing
        Dim pastDayViolations As String = Nothing
        Dim pastWeekViolations As String = Nothing
        Dim pastMonthViolations As String = Nothing
        ' The four strings start as Nothing and come back filled through ByRef. A section with no
        ' rows stays Nothing and is replaced with an empty string.
        GenerateStatusReportTables(DatabaseManager.GetStatusReportFailures(), pastHourViolations, pastDayViolations, pastWeekViolations, pastMonthViolations)
        Return stringReport.Replace("%PAST_HOUR_VIOLATIONS%", pastHourViolations).Replace("%PAST_DAY_VIOLATIONS%", pastDayViolations).Replace("%PAST_WEEK_VIOLATIONS%", pastWeekViolations).Replace("%PAST_MONTH_VIOLATIONS%", pastMonthViolations)
    End Function

    ''' <summary>
    ''' Results come back only through the four ByRef strings. GenerateStatusReport ignores the
    ''' function's return value.
    ''' </summary>
    Private Function GenerateStatusReportTables(ByVal statusReportObjects As List(Of StatusReportObject), ByRef pastHourFailures As String, ByRef pastDayFailures As String, ByRef pastWeekFailures As String, ByRef pastMonthFailures As String)

        For Each report As StatusReportObject In statusReportObjects
            Dim rowTemplate As String

            ' Each row is built from a fresh copy of the template, with the rate capped at 1 as in
            ' the failure report.
            rowTemplate = My.Resources.StatusReportMaskViolationTableItem.
                Replace("%MONITOR_HOSTNAME%", report.MonitorHostname).
                Replace("%MONITOR_NAME%", report.MonitorName).
                Replace("%MONITOR_DESCRIPTION%", report.MonitorDescription).
                Replace("%CHANNEL%", report.Channel.ToString("0")).
                Replace("%MASK_NAME%", report.MaskName).
                Replace("%DATABASE_VIOLATION_COUNT%", report.DatabaseFailCount.ToString("F0")).
                Replace("%DATABASE_SWEEP_COUNT%", report.DatabaseSweepCount.ToString("F0")).
                Replace("%DATABASE_VIOLATION_RATE%", caPercent(Math.Min(report.DatabaseFailRate, 1), 1))

            ' A bucket value outside the four cases drops the row from every section.
            Select Case report.ReportTimeBucket
                Case StatusReportTimeBuckets.PastHour
                    pastHourFailures += rowTemplate
                Case StatusReportTimeBuckets.PastDay
                    pastDayFailures += rowTemplate
                Case StatusReportTimeBuckets.PastWeek
                    pastWeekFailures += rowTemplate
                Case StatusReportTimeBuckets.PastMonth
                    pastMonthFailures += rowTemplate
            End Select
        Next

    End Function

End Module
