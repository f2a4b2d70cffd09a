' Builds failure reports and a network health check from the base stations listed in
' blvBaseStations, each item's Tag holding its MonitorInfo. The two failure-report handlers open
' the SQLite database and visit every port from 1 to MaxChannelsPerBS of every station. Each reads
' that port's row from the Ports table and sorts it into a last-pass list and four elapsed-time
' lists, then writes them out as HTML or as delimited text. The health check starts one thread per
' station running HealthCheck, waits for all of them, then turns the lines collected in
' strHealthCheck into an HTML table. The Report Options dialog edits the shared settings the
' reports read, including the ReportInclude bit mask (1 last pass, 2 hour, 4 day, 8 week, 16
' month), and saves them.
Option Compare Text

Imports System.Data.SQLite
Imports System.Threading
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports ComponentOwl


Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

#Region "Generate Failure Report"

    ' This code generates a report as HTML in a window when the Generate Report
    ' menu item is clicked. 

    Private Sub GenerateFailureReportToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles GenerateFailureReportToolStripMenuItem1.Click
        ' strReportLines holds only ports whose stored Status is not a pass, while the four time
        ' lists take every port whose LastFail is recent enough, whatever its Status, so one port
        ' can appear in several lists.
        Dim strReportLines As New List(Of String)
        Dim strReportLines1Hour As New List(Of String)
        Dim strReportLines1Day As New List(Of String)
        Dim strReportLines1Week As New List(Of String)
        Dim strReportLines1Month As New List(Of String)

        ' DateTime.TryParse sets this to DateTime.MinValue when LastFail cannot be parsed, so the
        ' elapsed minutes become huge and the port falls into no time list.
        Dim DTPortLastFailure As DateTime
        Dim nFailRate As Single
        Dim nCenterFrequency As Long
        Dim objConnection As New SQLiteConnection
        Dim MySQLCmd As New SQLiteCommand
        Dim SQLReader As SQLiteDataReader
        Dim sHeader, strReportFile As String
        Dim bPassed As Boolean = False

        ' Check that the mdb file exists... if not, cancel (primarily for testing with no devices)...
        ' Create the database connection.    
        If Check4MonitorDB() = False Then Exit Sub
        ' The connection string template is filled with the active database folder from settings
        ' and DBName.
        objConnection.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)

        ' Open the connection... 
        If OpenDB(objConnection) = True Then
            Dim MonitorInfo As New MonitorInfo()
            Me.Cursor = Cursors.WaitCursor
            EnableUI(False)

            ' To generate the report, the program:
            '   Iterates through the main collection, updating the progress bar, and storing the base station's custom data.
            '   Loops thru each port number of the base station, and uses the custom data to match the DB.
            For Each BaseStationItem As BetterListView.BetterListViewItem In Me.blvBaseStations.Items
                Dim strSQL0 As String
                ' The item's zero-based index over the item count gives a fraction, e.g. item 5 of
                ' 20 gives 0.25; the last item gives (n-1)/n, and the final value is set after the
                ' report is written.
                UpdateProgress(caPercent(BaseStationItem.Index / blvBaseStations.Items.Count, 0).ToString)

                ' Cast the item's tag as MonitorInfo.
                MonitorInfo = BaseStationItem.Tag
                ' Port numbers double as sub-item indices, so each list item needs at least
                ' MaxChannelsPerBS + 1 sub-items; the SubItems lookup sits outside the Try.
                For nPortNumber As Integer = 1 To MaxChannelsPerBS
                    ' Pumps window messages so the form keeps repainting during a long walk, and
                    ' so the ShutDown flag checked after each station can change.
                    Application.DoEvents()
                    Dim PortItem As BetterListView.BetterListViewSubItem = BaseStationItem.SubItems(nPortNumber)

                    'Query the database...
                    strSQL0 = "SELECT LastFail, TraceCount, Status, FailRate, Frequency, MaskName FROM Ports " & _
                        "WHERE BaseStationName=@BaseStationName AND PortNumber=" & nPortNumber.ToString

                    ' A fresh command is made for every port on the one open connection.
                    MySQLCmd = New SQLite.SQLiteCommand(strSQL0, objConnection)
                    MySQLCmd.Parameters.AddWithValue("@BaseStationName", MonitorInfo.Name)
                    '  Choose the port... pass along the PortItem for now...it has some port-specific information before we start adding things.
                    Try
                        SQLReader = MySQLCmd.ExecuteReader()
                        If SQLReader.Read() = True Then
                            DateTime.TryParse(SQLReader.GetString(0), DTPortLastFailure)
                            ' Whole minutes from the last failure to now; a LastFail in the future
                            ' gives a negative value, which passes every "<" test below.
                            Dim nElapsedFailureTimeMinutes As Long = DateDiff(DateInterval.Minute, DTPortLastFailure, Now)
                            ' Status 1 means passed and any other value means failed; a NULL
                            ' Status counts as passed, so that port adds no last-pass line.
                            If SQLReader.IsDBNull(2) = False Then
                                bPassed = CInt(SQLReader.GetValue(2)) = 1
                            Else
                                bPassed = True
                            End If
                            If SQLReader.IsDBNull(3) = False Then
                                ' FailRate is converted implicitly from the column value; NULL
                                ' becomes 0.
                                nFailRate = SQLReader.GetValue(3)
                            Else
                                nFailRate = 0.0F
                            End If
                            ' Frequency has no NULL check, so a NULL here throws into the Catch
                            ' and the whole port is left out of every list.
                            nCenterFrequency = SQLReader.GetValue(4)
                            Dim mi As MonitorInfo = CType(BaseStationItem.Tag, MonitorInfo)
                            ' With traces off, a failed port becomes a table row. With traces on,
                            ' it becomes an image block from FormatReportWithImages, using traces
                            ' from GetTracesFromDB filtered by the Failed Only button and the
                            ' port's MaskName.
                            If ((bPassed = False) And (ReportIncludeTraces = False)) Then
                                strReportLines.Add(FormatReportLine(mi, nPortNumber, nCenterFrequency, nFailRate, DTPortLastFailure))
                            ElseIf (bPassed = False) Then
                                strReportLines.Add(FormatReportWithImages(mi, GetTracesFromDB(mi.Name, nPortNumber, Me.toolbttnFailedOnly.Checked, SQLReader.GetString(5), Nothing)))
                            End If
                            ' Thresholds are 60 minutes, 1440 (24 × 60), 10080 (7 days) and 43200
                            ' (30 days); e.g. a failure 2880 minutes ago lands only in the week
                            ' and month lists.
                            If nElapsedFailureTimeMinutes < 60 Then
                                strReportLines1Hour.Add(FormatReportLine(mi, nPortNumber, nCenterFrequency, nFailRate, DTPortLastFailure))
                            End If
                            If nElapsedFailureTimeMinutes < 1440 Then
                                strReportLines1Day.Add(FormatReportLine(mi, nPortNumber, nCenterFrequency, nFailRate, DTPortLastFailure))
                            End If
                            If nElapsedFailureTimeMinutes < 10080 Then
                                strReportLines1Week.Add(FormatReportLine(mi, nPortNumber, nCenterFrequency, nFailRate, DTPortLastFailure))
                            End If
                            If nElapsedFailureTimeMinutes < 43200 Then
                                strReportLines1Month.Add(FormatReportLine(mi, nPortNumber, nCenterFrequency, nFailRate, DTPortLastFailure))
                            End If
                        End If
                        ' Closing the reader before the next command reuses the connection; any
                        ' exception for this port is only written to the console and the loop
                        ' moves on.
                        SQLReader.Close()
                    Catch ex As Exception
                        Console.WriteLine("{0} - {1}", System.Reflection.MethodInfo.GetCurrentMethod, ex.Message)
                    End Try
                Next
                ' ShutDown is checked once per station, so a stop request still lets the current
                ' station's ports finish.
                If ShutDown = True Then Exit For
            Next

            ' Close the database...
            objConnection.Close()
        End If

        ' Six columns whose widths add up to 100% (18+40+6+10+6+20); every time-based section uses
        ' this header.
        sHeader = "<tr><th width=18%>Monitor Name</th><th width=40%>Description</th><th width=6%>Channel</th>"
        sHeader += "<th width=10%>Carrier Freq.</th><th width=6%>Fail Rate</th><th width=20%>Fail Time</th></tr>"

        strReportFile = "<HTML><style>H2 {background-color:lightgreen}</style>" & vbCrLf
        ' The header file's text is inserted as-is; if it is turned off or missing, a default
        ' title is written instead.
        If (PrependHeader = True) And (IO.File.Exists(ReportHeaderFile) = True) Then
            strReportFile += IO.File.ReadAllText(ReportHeaderFile) & vbCrLf
        Else
            strReportFile += "<h1>Vision Monitor Failure & Status Report</h1>" & vbCrLf
        End If
        strReportFile += "<h4>" & Now().ToString("G") & "</h4>" & vbCrLf
        ' The summary table always shows all five counts, whatever ReportInclude selects for the
        ' detail sections.
        strReportFile += "<table border=2 cellpadding=4>"
        strReportFile += "<tr><th>Last Pass</th><th>Past Hour</th><th>Past Day</th><th>Past Week</th><th>Past Month</th></tr>" & vbCrLf
        strReportFile += "<tr><td style='text-align:center'>" & strReportLines.Count.ToString & "</td><td style='text-align:center'>" & strReportLines1Hour.Count.ToString & "</td>"
        strReportFile += "<td style='text-align:center'>" & strReportLines1Day.Count.ToString & "</td><td style='text-align:center'>" & strReportLines1Week.Count.ToString & "</td>"
        strReportFile += "<td style='text-align:center'>" & strReportLines1Month.Count.ToString & "</td></tr></table>" & vbCrLf

        ' Each section is written only when its bit of ReportInclude is set; e.g. ReportInclude =
        ' 5 (1 + 4) gives the last-pass and past-day sections only.
        If (ReportInclude And 1) > 0 Then
            strReportFile += "<H2>Last Pass Failures</H2>" & vbCrLf
            strReportFile += "<table cellpadding=2 border=1>"
            ' With traces on, the last-pass lines are image blocks rather than rows, so the column
            ' header is left out.
            If ReportIncludeTraces = False Then
                strReportFile += sHeader
            End If
            For Each sLine As String In strReportLines
                strReportFile += sLine & vbCrLf
            Next
            strReportFile += "</table>" + vbCrLf
        End If
        If (ReportInclude And 2) > 0 Then
            strReportFile += "<H2>Past Hour Failures</H2>" & vbCrLf
            strReportFile += "<table cellpadding=2 border=1>" & sHeader
            For Each sLine As String In strReportLines1Hour
                strReportFile += sLine & vbCrLf
            Next
            strReportFile += "</table>" + vbCrLf
        End If
        If (ReportInclude And 4) > 0 Then
            strReportFile += "<H2>Past Day Failures</H2>" & vbCrLf
            strReportFile += "<table cellpadding=2 border=1>" & sHeader
            For Each sLine As String In strReportLines1Day
                strReportFile += sLine & vbCrLf
            Next
            strReportFile += "</table>" + vbCrLf
        End If
        If (ReportInclude And 8) > 0 Then
            strReportFile += "<H2>Past Week Failures</H2>" & vbCrLf
            strReportFile += "<table cellpadding=2 border=1>" & sHeader
            For Each sLine As String In strReportLines1Week
                strReportFile += sLine & vbCrLf
            Next
            strReportFile += "</table>" + vbCrLf
        End If
        If (ReportInclude And 16) > 0 Then
            strReportFile += "<H2>Past Month Failures</H2>" & vbCrLf
            strReportFile += "<table cellpadding=2 border=1>" & sHeader
            For Each sLine As String In strReportLines1Month
                strReportFile += sLine & vbCrLf
            Next
            strReportFile += "</table>" + vbCrLf
        End If
        If (AppendFooter = True) And (IO.File.Exists(ReportFooterFile) = True) Then
            strReportFile += IO.File.ReadAllText(ReportFooterFile) & vbCrLf
        End If
        strReportFile += "</HTML>"

        If Not System.IO.Directory.Exists(AppDataPath) Then
            System.IO.Directory.CreateDirectory(AppDataPath)
        End If
        ' The second check decides between writing the file and showing the error box.
        If System.IO.Directory.Exists(AppDataPath) Then
            Dim strReportFilePath As String
            strReportFilePath = AppDataPath & "\Vision Status.htm"
            ' Archiving writes a new file to ReportFolder named with a 12-hour time plus AM/PM,
            ' using dots because colons are not allowed in file names. Two reports in the same
            ' second share a name, so the later one replaces the earlier. Without archiving, the
            ' one fixed file is overwritten each time.
            If ReportArchiveReports = True Then
                strReportFilePath = ReportFolder & "\Vision Status " + Now.ToString("MM-dd-yyyy hh.mm.ss tt") & ".htm"
            End If
            System.IO.File.WriteAllText(strReportFilePath, strReportFile)
            OpenWithDesktop(strReportFilePath)
        Else
            MsgBox("Could not create the file." + vbCrLf + vbCrLf + "The Application Data folder is missing, or you do not have permission to write to it.", MsgBoxStyle.Critical, Me.Tag)
        End If
        UpdateProgress(blvBaseStations.Items.Count.ToString)
        Me.Cursor = Cursors.Default
        EnableUI(True)
        System.GC.Collect()
        TimerMonitor.Start()

    End Sub

#End Region

#Region "Export Failure Report"

    ''' <summary>
    ''' Walks the stations and ports the same way as the HTML report, but always writes delimited
    ''' text to a timestamped .txt file in ReportFolder. It has no trace images, and the cursor and
    ''' UI are left as they are.
    ''' </summary>
    Private Sub ExportFailureReportToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ExportFailureReportToolStripMenuItem1.Click
        Dim strReportLines As New List(Of String)
        Dim strReportLines1Hour As New List(Of String)
        Dim strReportLines1Day As New List(Of String)
        Dim strReportLines1Week As New List(Of String)
        Dim strReportLines1Month As New List(Of String)

        Dim DTPortLastFailure As DateTime
        Dim nFailRate As Single
        Dim nCenterFrequency As Long
        Dim MonitorInfo As New MonitorInfo
        Dim strSQL As String
        Dim objConnection As New SQLiteConnection
        Dim MySQLCmd As New SQLiteCommand
        Dim SQLReader As SQLiteDataReader
        Dim sReportFile As String
        Dim bPassed As Boolean

        ' Check that the mdb file exists... if not, cancel (primarily for testing with no devices)...
        ' Create the database connection.    
        If Check4MonitorDB() = False Then Exit Sub
        objConnection.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)

        ' Open the connection... 
        If OpenDB(objConnection) = True Then
            ' Iterate through the main collection, updating the progress bar and storing the base station's custom data.
            For Each BaseStationItem As BetterListView.BetterListViewItem In Me.blvBaseStations.Items
                UpdateProgress(caPercent(BaseStationItem.Index / blvBaseStations.Items.Count, 0).ToString)
                '  Cast the item's tag as MonitorInfo.
                MonitorInfo = BaseStationItem.Tag
                '  For each BaseStationItem, there is an index of PortItems...we loop thru those.
                For nPortNumber As Integer = 1 To MaxChannelsPerBS
                    Application.DoEvents()
                    ' Choose the port... pass along the PortItem for now...it has some port-specific information before we start adding things.
                    Dim PortItem As BetterListView.BetterListViewSubItem = BaseStationItem.SubItems(nPortNumber)

                    'Query the database...
                    strSQL = "SELECT LastFail, TraceCount, Status, FailRate, Frequency FROM Ports " & _
                        "WHERE BaseStationName=@BaseStationName AND PortNumber=" & nPortNumber.ToString

                    MySQLCmd = New SQLite.SQLiteCommand(strSQL, objConnection)
                    MySQLCmd.Parameters.AddWithValue("@BaseStationName", MonitorInfo.Name)

                    Try
                        SQLReader = MySQLCmd.ExecuteReader()
                        If SQLReader.Read() = True Then
                            DateTime.TryParse(SQLReader.GetString(0), DTPortLastFailure)
                            ' Rows whose LastFail is on or before 1 Jan 2010, including
                            ' unparseable dates that became DateTime.MinValue, are skipped
                            ' entirely. So, unlike the HTML report, such a port is not counted
                            ' even in the last-pass list.
                            If DTPortLastFailure > DateSerial(2010, 1, 1) Then
                                Dim nElapsedFailureTimeMinutes As Long = DateDiff(DateInterval.Minute, DTPortLastFailure, Now)
                                ' None of these three reads checks for NULL, so a NULL Status,
                                ' FailRate or Frequency throws into the Catch and the port is
                                ' skipped.
                                bPassed = CInt(SQLReader.GetValue(2)) = 1
                                nFailRate = CSng(SQLReader.GetValue(3))
                                ' Frequency is stored in Hz, as in the HTML report.
                                nCenterFrequency = CLng(SQLReader.GetValue(4))

                                Dim MI As MonitorInfo = CType(BaseStationItem.Tag, MonitorInfo)
                                ' As in the HTML report, only the last-pass list depends on
                                ' bPassed; the time lists depend only on elapsed minutes.
                                If bPassed = False Then
                                    strReportLines.Add(FormatExportLine(MI, nPortNumber, nCenterFrequency, nFailRate, DTPortLastFailure))
                                End If
                                If nElapsedFailureTimeMinutes < 60 Then
                                    strReportLines1Hour.Add(FormatExportLine(MI, nPortNumber, nCenterFrequency, nFailRate, DTPortLastFailure))
                                End If
                                If nElapsedFailureTimeMinutes < 1440 Then
                                    strReportLines1Day.Add(FormatExportLine(MI, nPortNumber, nCenterFrequency, nFailRate, DTPortLastFailure))
                                End If
                                If nElapsedFailureTimeMinutes < 10080 Then
                                    strReportLines1Week.Add(FormatExportLine(MI, nPortNumber, nCenterFrequency, nFailRate, DTPortLastFailure))
                                End If
                                If nElapsedFailureTimeMinutes < 43200 Then
                                    strReportLines1Month.Add(FormatExportLine(MI, nPortNumber, nCenterFrequency, nFailRate, DTPortLastFailure))
                                End If
                            End If
                        End If
                        SQLReader.Close()
                    Catch ex As Exception
                        Console.WriteLine("{0} - {1}", System.Reflection.MethodInfo.GetCurrentMethod, ex.Message)
                    End Try
                Next
                If ShutDown = True Then Exit For
            Next

            ' Close the database...
            objConnection.Close()
        End If

        ' The first line holds the title and timestamp, split by the chosen delimiter. Then come
        ' five label-and-count lines, e.g. "Past Hour,3" with a comma delimiter.
        sReportFile = "Vision Monitor Failure & Status Report" & ReportExportDelimiter & Now.ToString("G") & vbCrLf
        sReportFile += "Last Pass" & ReportExportDelimiter & strReportLines.Count.ToString & vbCrLf
        sReportFile += "Past Hour" & ReportExportDelimiter & strReportLines1Hour.Count.ToString & vbCrLf
        sReportFile += "Past Day" & ReportExportDelimiter & strReportLines1Day.Count.ToString & vbCrLf
        sReportFile += "Past Week" & ReportExportDelimiter & strReportLines1Week.Count.ToString & vbCrLf
        sReportFile += "Past Month" & ReportExportDelimiter & strReportLines1Month.Count.ToString & vbCrLf


        ' Sections follow the same ReportInclude bits as the HTML report, each ending with a blank
        ' line.
        If (ReportInclude And 1) > 0 Then
            sReportFile += "Last Pass Failures" & vbCrLf
            For Each sLine As String In strReportLines
                sReportFile += sLine & vbCrLf
            Next
            sReportFile += vbCrLf
        End If
        If (ReportInclude And 2) > 0 Then
            sReportFile += "Past Hour Failures" & vbCrLf
            For Each sLine As String In strReportLines1Hour
                sReportFile += sLine & vbCrLf
            Next
            sReportFile += vbCrLf
        End If
        If (ReportInclude And 4) > 0 Then
            sReportFile += "Past Day Failures" & vbCrLf
            For Each sLine As String In strReportLines1Day
                sReportFile += sLine & vbCrLf
            Next
            sReportFile += vbCrLf
        End If
        If (ReportInclude And 8) > 0 Then
            sReportFile += "Past Week Failures" & vbCrLf
            For Each sLine As String In strReportLines1Week
                sReportFile += sLine & vbCrLf
            Next
            sReportFile += vbCrLf
        End If
        If (ReportInclude And 16) > 0 Then
            sReportFile += "Past Month Failures" & vbCrLf
            For Each sLine As String In strReportLines1Month
                sReportFile += sLine & vbCrLf
            Next
            sReportFile += vbCrLf
        End If

        ' The same-second naming rule as the archived HTML report applies, so a second export
        ' within one second overwrites the first.
        System.IO.File.WriteAllText(ReportFolder + "\Vision Status " + Now.ToString("MM-dd-yyyy hh.mm.ss tt") & ".txt", sReportFile)
        UpdateProgress(blvBaseStations.Items.Count.ToString)
        TimerMonitor.Start()
    End Sub

#End Region

#Region "Network Health Check"

    Private Sub NetworkHealthCheckToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles NetworkHealthCheckToolStripMenuItem1.Click
        ' HealthCheck threads are expected to add their results to strHealthCheck, which is
        ' cleared first so only this run's lines are parsed.
        strHealthCheck = ""
        ' The array is sized to the item count; with no items it is empty, the wait loop ends at
        ' once and the report has only its header row.
        Dim thrPing(blvBaseStations.Items.Count - 1) As System.Threading.Thread
        Dim iItem As Integer
        Dim MI As MonitorInfo
        Dim bAlive As Boolean

        For iItem = 0 To blvBaseStations.Items.Count - 1
            MI = CType(blvBaseStations.Items.Item(iItem).Tag, MonitorInfo)
            thrPing(iItem) = New System.Threading.Thread(AddressOf HealthCheck)
            ' Each thread gets a two-element array holding the station's URL and then its Name.
            thrPing(iItem).Start(New String() {MI.URL, MI.Name})
        Next

        bAlive = False
        ' The loop waits while pumping messages, resetting bAlive each pass and OR-ing IsAlive
        ' over all threads, so it ends only when no thread is running.
        Do
            Application.DoEvents()
            bAlive = False
            For iItem = 0 To thrPing.Count - 1
                If IsNothing(thrPing(iItem)) = False Then
                    Try
                        bAlive = (bAlive Or thrPing(iItem).IsAlive)
                    Catch ex As Exception
                    End Try
                End If
            Next
        Loop While bAlive = True

        ' The SCPIError text is replaced with "Error" before the result is split into one line per
        ' station.
        Dim sBaseStationSummary As String() = strHealthCheck.Replace(SCPIError, "Error").Split(vbCrLf)
        Dim sReport As String = "<html><head><style> td {text-align: center;}</style></head><body><h2>Vision Health Check Report - " & Now.ToString("G", cinv) & "</h2>" & vbCrLf
        sReport += "<table border=1 width=960px cellpadding=4><tr><th>Monitor Name</th><th>Model/Options</th><th>Serial #</th>"
        sReport += "<th>Firmware Version</th><th>GPS</th><th>Response Time</th><th>Busy</th></tr>" & vbCrLf
        If sBaseStationSummary.Count > 0 Then
            For Each sLine As String In sBaseStationSummary
                ' Name, response time, identification, GPS and busy state.
                Dim sFields As String() = sLine.Split(vbTab)
                ' Lines with fewer than five tab-separated fields, such as an empty trailing line,
                ' are skipped.
                If sFields.Length > 4 Then
                    sReport += "<tr><td>" & sFields(0) & "</td>"
                    ' The identification reply is split on commas, so for a reply
                    ' "Maker,Model,SerialNo,Firmware" the cells show Model, SerialNo and Firmware;
                    ' a shorter reply fills the missing cells with "No response" or " - ".
                    Dim sIDN As String() = sFields(2).Split(",")
                    If sIDN.Length > 1 Then
                        sReport += "<td>" & sIDN(1) & "</td>"
                    Else
                        sReport += "<td>No response</td>"
                    End If
                    If sIDN.Length > 2 Then
                        sReport += "<td>" & sIDN(2) & "</td>"
                    Else
                        sReport += "<td> - </td>"
                    End If
                    If sIDN.Length > 3 Then
                        sReport += "<td>" & sIDN(3) & "</td>"
                    Else
                        sReport += "<td> - </td>"
                    End If
                    ' Only the text before the first comma of the GPS field is shown.
                    sReport += "<td>" & sFields(3).Split(",")(0) & "</td>"
                    ' A response time of "-1" is shown as N/A; any other value is shown as
                    ' milliseconds.
                    If sFields(1).Trim = "-1" Then
                        sReport += "<td>N/A</td>"
                    Else
                        sReport += "<td>" & sFields(1) & " ms</td>"
                    End If
                    ' The busy field "0" shows Open, "1" shows Busy, and anything else shows
                    ' Error.
                    If sFields(4) = "0" Then
                        sReport += "<td>Open</td></tr>" & vbCrLf
                    ElseIf sFields(4) = "1" Then
                        sReport += "<td>Busy</td></tr>" & vbCrLf
                    Else
                        sReport += "<td>Error</td></tr>" & vbCrLf
                    End If
                End If
            Next
        End If
        sReport += "</table></body></html>"
        ' Health reports go to the user's Documents folder under a timestamped name, not to
        ' ReportFolder.
        Dim sFilename As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Monitor Health - " & Now.ToString("MM-dd-yyyy hh.mm.ss tt") & ".htm"
        System.IO.File.WriteAllText(sFilename, sReport)
        OpenWithDesktop(sFilename)
    End Sub


#End Region

#Region "Browse Report Archive"
    '
    '   Sub To launch windows explorer and show the report archive folder.
    '
    Private Sub BrowseReportArchiveToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles BrowseReportArchiveToolStripMenuItem1.Click
        ' Only an existing folder is opened; otherwise an error box is shown.
        If System.IO.Directory.Exists(ReportFolder) = True Then
            OpenWithDesktop(ReportFolder)
        Else
            MsgBox("Report archive folder is not valid." + vbCrLf + "Nothing to show.", MsgBoxStyle.Critical, Me.Tag)
        End If
    End Sub
#End Region

#Region "Report Options"

    Private Sub ReportOptionsToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ReportOptionsToolStripMenuItem1.Click
        ' The dialog is pre-filled from the current settings, and values are copied back only when
        ' it closes with OK.
        With frmReportOptions
            .txtArchiveFolder.Text = ReportFolder
            .chkhLastSweep.Checked = ((ReportInclude And 1) <> 0)
            .chkPastHour.Checked = ((ReportInclude And 2) <> 0)
            .chkPastDay.Checked = ((ReportInclude And 4) <> 0)
            .chkPastWeek.Checked = ((ReportInclude And 8) <> 0)
            .chkPastMonth.Checked = ((ReportInclude And 16) <> 0)
            .chkArchiveReport.Checked = ReportArchiveReports
            .chkIncludeTrace.Checked = ReportIncludeTraces
            ' Character codes 44, 59 and 9 are comma, semicolon and tab; a delimiter that is none
            ' of these leaves all three buttons clear.
            .radioDelimComma.Checked = (ReportExportDelimiter = Chr(44))
            .radioDelimSemicolon.Checked = (ReportExportDelimiter = Chr(59))
            .radioDelimTab.Checked = (ReportExportDelimiter = Chr(9))

            ' The start and stop frequency texts and their units are copied from this form's own
            ' fields for display only.
            .txtStartFreq.Text = txtStartFreq.Text
            .lblStartFreqUnits.Text = lblStartFrequencyUnits.Text
            .txtStopFreq.Text = txtStopFreq.Text
            .lblStopFreqUnits.Text = lblStopFrequencyUnits.Text
            ' Channel width uses three decimals and the usage threshold two, both formatted with
            ' ci, the same culture used to parse them back.
            .txtChannelWidth.Text = ReportUsageChannelWidth.ToString("F3", ci)
            .txtUsageThreshold.Text = ReportUsageThreshold.ToString("F2", ci)
            .chkHeader.Checked = PrependHeader
            .chkFooter.Checked = AppendFooter
            .txtHeaderFile.Text = ReportHeaderFile
            .txtFooterFile.Text = ReportFooterFile

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' A folder that does not exist is ignored without any message, and the previous
                ' ReportFolder is kept.
                If System.IO.Directory.Exists(.txtArchiveFolder.Text.Trim) Then
                    ReportFolder = .txtArchiveFolder.Text.Trim()
                End If
                ' CShort(True) is -1, so negating it gives 1 for each checked box. E.g. Past Hour
                ' and Past Week checked give 2 + 8 = 10, and the largest mask is 31.
                ReportInclude = CByte((-CShort(.chkhLastSweep.Checked) * 1) + (-CShort(.chkPastHour.Checked) * 2))
                ReportInclude += CByte((-CShort(.chkPastDay.Checked) * 4) + (-CShort(.chkPastWeek.Checked) * 8) + (-CShort(.chkPastMonth.Checked) * 16))
                ReportArchiveReports = .chkArchiveReport.Checked
                ReportIncludeTraces = .chkIncludeTrace.Checked
                ' If no delimiter button is checked, the existing delimiter is kept.
                If .radioDelimComma.Checked = True Then
                    ReportExportDelimiter = Chr(44)
                ElseIf .radioDelimSemicolon.Checked = True Then
                    ReportExportDelimiter = Chr(59)
                ElseIf .radioDelimTab.Checked = True Then
                    ReportExportDelimiter = Chr(9)
                End If
                ' Single.TryParse writes 0 on failure, so text that cannot be parsed resets the
                ' setting to 0 instead of keeping the old value.
                Single.TryParse(.txtChannelWidth.Text, NumberStyles.Any, ci, ReportUsageChannelWidth)
                Single.TryParse(.txtUsageThreshold.Text, NumberStyles.Any, ci, ReportUsageThreshold)
                PrependHeader = .chkHeader.Checked
                AppendFooter = .chkFooter.Checked
                ReportHeaderFile = .txtHeaderFile.Text.Trim
                ReportFooterFile = .txtFooterFile.Text.Trim
                ' Everything set above is saved once all dialog values have been copied back.
                SaveSettings()
            End If
        End With
    End Sub

#End Region

End Class
