' Builds per-channel failure statistics from SQLite databases. A monitor database lists base
' stations and their ports, and each station names a trace database file. That file is looked for
' in every subdirectory of MyDocs and in MyDocs itself. Check4MonitorDB must pass and OpenDB must
' succeed before the monitor database is read. Then, for each port and each of four look-back
' windows, every matching trace file is queried for failed and total trace counts. Results with
' the same trace file name, channel and window are merged into one summed entry.
Imports System.Data
Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Threading.Thread

Module DatabaseManager

    ''' <summary>
    ''' Returns whether the configured database file exists under MyDocs. When it is missing, a
    ''' critical message box is shown, but the user's OK or Cancel choice is not read, so callers
    ''' act only on the Boolean.
    ''' </summary>
    Friend Function Check4MonitorDB() As Boolean

        Check4MonitorDB = System.IO.File.Exists(MyDocs & "\" & DBName)
        If Check4MonitorDB = False Then
            MsgBox("The database file you are trying to use is missing." & vbCrLf &
                   "Cannot continue without a valid database connection." & vbCrLf & vbCrLf &
                   "Use the Settings menu to select a valid Vision database.",
                   MsgBoxStyle.Critical + MsgBoxStyle.OkCancel)
        End If

    End Function

    ''' <summary>
    ''' Tries up to five times to open the given connection, returning True on the first success and
    ''' False once all five attempts have thrown. Each failure is logged with the connection's
    ''' database name, and Pause is called before the next try. The caller still owns the connection
    ''' and must close it.
    ''' </summary>
    Friend Function OpenDB(ByVal cnnSQLite As SQLiteConnection) As Boolean
        Dim i As Integer

        OpenDB = False

        For i = 1 To 5
            Try
                cnnSQLite.Open()
                OpenDB = True
                Exit For
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                LogMessage(ex.Message, cnnSQLite.Database, True)
                Pause(0.05)
            End Try
        Next

    End Function

    Friend Function GetStatusReportFailures() As List(Of ReportManager.StatusReportObject)
        Dim monitorCNN As New SQLiteConnection
        Dim baseCMD As New SQLiteCommand
        Dim monitorRDR As SQLiteDataReader = Nothing
        Dim traceCNN As New SQLiteConnection
        Dim traceCMD As New SQLiteCommand
        Dim traceRDR As SQLiteDataReader = Nothing
        Dim dataTime As DateTime = Now
        ' Each window starts at now minus one hour, day, week or month, written with the invariant
        ' culture as zero-padded "yyyy-MM-dd HH:mm:ss" text so that text order matches time order;
        ' e.g. at 14:30:00 the PastHour cutoff is 13:30:00 on the same day.
        Dim reportTimeBuckets As New Dictionary(Of ReportManager.StatusReportTimeBuckets, String) From {
            {ReportManager.StatusReportTimeBuckets.PastHour, DateAdd(DateInterval.Hour, -1, dataTime).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)},
            {ReportManager.StatusReportTimeBuckets.PastDay, DateAdd(DateInterval.Day, -1, dataTime).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)},
            {ReportManager.StatusReportTimeBuckets.PastWeek, DateAdd(DateInterval.Day, -7, dataTime).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)},
            {ReportManager.StatusReportTimeBuckets.PastMonth, DateAdd(DateInterval.Month, -1, dataTime).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)}
        }
        ' Candidate folders for trace databases: every immediate subdirectory of MyDocs, followed
        ' by MyDocs itself.
        Dim traceFiles As List(Of String) = Directory.GetDirectories(MyDocs).ToList()
        traceFiles.Add(MyDocs) 'add in the myDocs default location

        Dim statusReportFailures As New List(Of ReportManager.StatusReportObject)

        ' A missing monitor database yields Nothing, while one that exists but will not open
        ' yields an empty list, so callers must handle both.
        If Check4MonitorDB() = False Then
            Return Nothing
        End If

        monitorCNN.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
        If OpenDB(monitorCNN) = False Then
            Return statusReportFailures
        End If
        Try
            ' One row per port, carrying its station's name, description and trace database file
            ' name; a station with no ports gives no rows.
            monitorRDR = (New SQLiteCommand("select BaseStations.BaseStationName, BaseStations.Description, BaseStations.TracesDataBase, Ports.PortNumber, Ports.MaskName
                from Ports 
                join BaseStations on Ports.BaseStationName=BaseStations.BaseStationName;", monitorCNN)).ExecuteReader()
            While monitorRDR.Read
                Dim monitorName As String = monitorRDR.GetString(0)
                Dim monitorDescription As String = monitorRDR.GetString(1)
                Dim monitorHostName As String = monitorRDR.GetString(2)
                Dim monitorChannel As Object = monitorRDR.GetValue(3)
                Dim maskName As Object = monitorRDR.GetValue(4)

                ' Every folder holding the named trace file is queried, so copies in several
                ' folders add into the same entries below.
                For Each Item In traceFiles
                    If System.IO.File.Exists(Item & System.IO.Path.DirectorySeparatorChar & monitorHostName) Then
                        traceCNN.ConnectionString = String.Format(ConnectionString, Item, monitorHostName)
                        For Each tBucket In reportTimeBuckets
                            ' Returns one row in which FailCount counts Status=0 traces at or
                            ' after the cutoff, TraceCount counts all of them, and FailRate is
                            ' their ratio; e.g. 3 of 60 gives 0.05.
                            traceCMD = New SQLiteCommand("select PortNumber, FailCount, TraceCount, cast(FailCount as float) / cast(TraceCount as float) as FailRate
                            from(select count(*) as FailCount from Traces where PortNumber=@port and Status=0 and TraceTime>=@time)
                            join(select PortNumber, count(*) as TraceCount from Traces where PortNumber=@port and TraceTime>=@time)", traceCNN)
                            traceCMD.Parameters.AddWithValue("@port", monitorChannel)
                            traceCMD.Parameters.AddWithValue("@time", tBucket.Value)
                            Try
                                ' The one trace connection object is opened and closed once per
                                ' window, and its connection string is replaced per file.
                                traceCNN.Open()
                                traceRDR = traceCMD.ExecuteReader()
                                ' When no trace matches, SQLite returns NULL for the bare
                                ' PortNumber and for 0/0, so the loop body does not run and an
                                ' empty window adds no entry.
                                While traceRDR.Read AndAlso Not traceRDR.IsDBNull(0) AndAlso Not traceRDR.IsDBNull(1) AndAlso Not traceRDR.IsDBNull(2) AndAlso Not traceRDR.IsDBNull(3)
                                    Dim reportIndex As Integer
                                    ' Entries are keyed by trace file name (compared exactly),
                                    ' channel and window; the monitor name is not part of the key.
                                    reportIndex = statusReportFailures.FindIndex(Function(reportObject) ((String.Compare(reportObject.MonitorHostname, monitorHostName) = 0) AndAlso (reportObject.Channel = traceRDR.GetValue(0)) AndAlso (reportObject.ReportTimeBucket = tBucket.Key)))
                                    If reportIndex >= 0 Then
                                        Dim reportObject As ReportManager.StatusReportObject = statusReportFailures.ElementAt(reportIndex)
                                        ' Counts are summed and the rate is recomputed from the
                                        ' totals rather than averaged; e.g. 3/60 plus 2/40 gives
                                        ' 5/100 = 0.05.
                                        reportObject.DatabaseFailCount += traceRDR.GetValue(1)
                                        reportObject.DatabaseSweepCount += traceRDR.GetValue(2)
                                        reportObject.DatabaseFailRate = reportObject.DatabaseFailCount / reportObject.DatabaseSweepCount
                                        ' Putting the object back at the same index keeps the
                                        ' update if StatusReportObject is a value type, where
                                        ' ElementAt returns a copy.
                                        statusReportFailures.RemoveAt(reportIndex)
                                        statusReportFailures.Insert(reportIndex, reportObject)
                                    Else
                                        Dim reportObject As New ReportManager.StatusReportObject With
                                                     {.MonitorName = monitorName,
                                                     .MonitorHostname = monitorHostName,
                                                     .MonitorDescription = monitorDescription,
                                                     .MaskName = maskName,
                                                     .Channel = traceRDR.GetValue(0),
                                                     .DatabaseFailCount = traceRDR.GetValue(1),
                                                     .DatabaseSweepCount = traceRDR.GetValue(2),
                                                     .DatabaseFailRate = traceRDR.GetFloat(3),
                                                     .ReportTimeBucket = tBucket.Key
                                                     }
                                        statusReportFailures.Add(reportObject)
                                    End If
                                End While
                            Finally
                                ' The reader and connection close even when the query throws; the
                                ' exception then reaches the outer Finally, which closes the
                                ' monitor connection.
                                If traceRDR IsNot Nothing Then traceRDR.Close()
                                traceCNN.Close()
                            End Try
                        Next
                    End If
                Next
            End While
        Finally
            If monitorRDR IsNot Nothing Then monitorRDR.Close()
            monitorCNN.Close()
        End Try
        Return statusReportFailures
    End Function
End Module
