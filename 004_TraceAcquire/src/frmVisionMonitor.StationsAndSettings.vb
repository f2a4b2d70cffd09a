' Keeps the monitor database and user settings in step with the form. It prunes old traces from
' each base station's trace database and recounts traces per port. It loads the base station list
' into memory and rolls port failures up into base station status. It restores window, email and
' archive settings from the registry and from JSON files. Each database routine opens its own
' connection from the ConnectionString format, filled with MyDocs and a database name, so the
' MyDocs value set by LoadSettings decides which files later calls open.
#Region "Imports"

Imports System.IO
Imports Newtonsoft.Json
Imports System.Data.SQLite
Imports System.Globalization
Imports System.Threading

#End Region

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

#Region "Global Variable Declarations"

#End Region

    ''' <summary>
    ''' Returns False when the monitor database check fails or when any step inside the base station
    ''' loop throws. It returns True when OpenDB fails, because result starts True and is only
    ''' cleared in the Catch.
    ''' </summary>
    Private Function RemoveStaleTraces() As Boolean
        Dim result As Boolean = True
        Dim Monitorconnection As New SQLiteConnection
        Dim TracesConnection As New SQLiteConnection
        Dim query As SQLiteCommand = New SQLiteCommand
        Dim DeleteStaleTraces As New SQLiteCommand
        Dim UpdateTraceCount As New SQLiteCommand
        Dim DBReader As SQLiteDataReader

        If Not DatabaseManager.Check4MonitorDB Then
            Return False
        End If
        Monitorconnection.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
        If DatabaseManager.OpenDB(Monitorconnection) Then
            'Remove all traces older than SweepPeriod
            Dim MaxChannels As Integer = 12 'Should be in settings table
            'First get the total number of channels (MaxChannels in Monitor Settings table.)
            query = New SQLiteCommand("Select MaxChannels FROM Settings", Monitorconnection)
            ' If the Settings table has no row, MaxChannels keeps its default of 12, so ports 1 to
            ' 12 are recounted.
            DBReader = query.ExecuteReader
            If DBReader.Read Then
                ' GetValue returns an Object, which is converted to Integer implicitly; a
                ' non-numeric value would throw here, outside the Try block below.
                MaxChannels = DBReader.GetValue(0)
            End If
            DBReader.Close()
            'Second: Get each BaseStation's database then remove all traces older than Sweep Period
            Dim MaxTraceAge As Integer = (4 * SweepPeriod) 'x4 the Sweep period in seconds.

            ' Both sides of the comparison are turned into epoch seconds by strftime('%s'), so the
            ' filter compares plain second counts. For example, with SweepPeriod 300, MaxTraceAge
            ' is 1200, and a trace stamped 10:00:00 is deleted once the local time passes
            ' 10:20:00. The result holds only while TraceTime is stored in the same local
            ' yyyy-MM-dd HH:mm:ss form.
            Dim cmdtxt As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
            Dim qstr As String = "(strftime('%s','" & cmdtxt & "') - strftime('%s',TraceTime)) > " & MaxTraceAge.ToString
            Dim UpdateCountSQL As String = "UPDATE Ports Set TraceCount=@N WHERE BaseStationName=@BS And PortNumber=@P"

            query = New SQLiteCommand("SELECT BaseStationName, TracesDataBase FROM BaseStations", Monitorconnection)
            Try
                DBReader = query.ExecuteReader
                While DBReader.Read
                    Dim BaseStation As String = DBReader.GetString(0)
                    Dim TracesDBName As String = DBReader.GetString(1)

                    ' One connection object is reused for every base station, and ConnectionString
                    ' can only be changed while it is closed. The Close at the end of each pass,
                    ' and the one in the Catch, keep that true.
                    TracesConnection.ConnectionString = String.Format(ConnectionString, MyDocs, TracesDBName)
                    TracesConnection.Open()

                    DeleteStaleTraces = New SQLiteCommand("DELETE FROM Traces WHERE " & qstr, TracesConnection)
                    DeleteStaleTraces.ExecuteNonQuery()

                    'Update the TraceCount in port table
                    For i = 1 To MaxChannels
                        ' Every port from 1 to MaxChannels is recounted, so a port whose traces
                        ' were all deleted gets a TraceCount of 0 rather than keeping its old
                        ' count.
                        Dim cCount As Integer = CType(New SQLiteCommand("SELECT COUNT(*) FROM Traces WHERE PortNumber=" & i.ToString("D", CultureInfo.InvariantCulture), TracesConnection).ExecuteScalar, Integer)
                        UpdateTraceCount = New SQLiteCommand(UpdateCountSQL, Monitorconnection)
                        UpdateTraceCount.Parameters.AddWithValue("@N", cCount)
                        UpdateTraceCount.Parameters.AddWithValue("@BS", BaseStation)
                        UpdateTraceCount.Parameters.AddWithValue("@P", i)
                        UpdateTraceCount.ExecuteNonQuery()
                    Next
                    TracesConnection.Close()
                End While
                DBReader.Close()
            Catch ex As Exception
                LogMessage(ex.Message, Monitorconnection.Database, True)
                result = False
                TracesConnection.Close()
                If DBReader IsNot Nothing AndAlso Not DBReader.IsClosed Then DBReader.Close()
            End Try

            Monitorconnection.Close()

        End If
        Return result
    End Function

    ''' <summary>
    ''' Rebuilds the in-memory Monitors list from the BaseStations table. Returns False if the
    ''' folder, the database file, the monitor database check or the SELECT fails. Otherwise it
    ''' returns True, even when OpenDB fails and the list is left untouched.
    ''' </summary>
    Private Function LoadBaseStations() As Boolean
        'This method will read the basestations into memory
        'First check existence of the database file and mydocs folder
        Dim filename As String = MyDocs & "\" & DBName
        If Not Directory.Exists(MyDocs) Then
            Return False
        End If
        If Not File.Exists(filename) Then
            Return False
        End If

        Dim DBReader As SQLiteDataReader
        Dim Monitorconnection As New SQLiteConnection
        Dim query As SQLiteCommand = New SQLiteCommand

        If Not DatabaseManager.Check4MonitorDB Then
            Return False
        End If
        Monitorconnection.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
        If DatabaseManager.OpenDB(Monitorconnection) Then
            'Get the ping value.
            GetPingValue()

            'Read the BaseStation data into a class
            query = New SQLiteCommand("SELECT BaseStationName, Description, URL, TracesDatabase, Contact, GroupName, Options FROM BaseStations", Monitorconnection)
            Try
                DBReader = query.ExecuteReader
            Catch ex As Exception
                LogMessage(ex.Message, Monitorconnection.Database, True)
                Monitorconnection.Close()
                Return False
            End Try

            Dim CurrentMon As New BaseStation
            ' Monitors is created on first use so that Clear can run, and every call starts from
            ' an empty list.
            If IsNothing(Monitors) Then
                Monitors = New List(Of BaseStation)
            End If
            Monitors.Clear()
            If DBReader.HasRows Then
                While DBReader.Read
                    CurrentMon.Name = DBReader.GetString(0)
                    If DBReader.IsDBNull(1) Then
                        CurrentMon.Description = Nothing
                    Else
                        CurrentMon.Description = DBReader.GetString(1)
                    End If
                    If DBReader.IsDBNull(2) Then
                        CurrentMon.URL = Nothing
                    Else
                        CurrentMon.URL = DBReader.GetString(2)
                    End If
                    If DBReader.IsDBNull(3) Then
                        CurrentMon.TraceTable = Nothing
                    Else
                        CurrentMon.TraceTable = DBReader.GetString(3)
                    End If

                    ' Contact and GroupName fall back to empty strings, while the three columns
                    ' above fall back to Nothing, because only those three decide whether a row is
                    ' kept.
                    If DBReader.IsDBNull(4) Then
                        CurrentMon.Contact = ""
                    Else
                        CurrentMon.Contact = DBReader.GetString(4)
                    End If

                    If DBReader.IsDBNull(5) Then
                        CurrentMon.GroupName = ""
                    Else
                        CurrentMon.GroupName = DBReader.GetString(5)
                    End If

                    ' A row is added only when Description, URL and TracesDatabase are all
                    ' non-null, so a station without a trace database never reaches the sweep
                    ' list.
                    If Not IsNothing(CurrentMon.Description) AndAlso Not IsNothing(CurrentMon.URL) AndAlso Not IsNothing(CurrentMon.TraceTable) Then
                        Monitors.Add(CurrentMon)
                    End If
                End While

            End If
            DBReader.Close()

            Monitorconnection.Close()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Starting and stopping the sweep are both handled here. Checking the box arms
    ''' TimerGetAllTraces to fire one second later and resets the email and failure timers.
    ''' Unchecking stops the timer, sets StopProcessing and may mail pending violations.
    ''' </summary>
    Private Sub chkMonitoring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMonitoring.CheckedChanged
        Dim wasClicked As CheckBox = CType(sender, CheckBox)
        If chkMonitoring.Checked Then
            ' With a 1000 ms interval the first sweep fires one second after checking, and the
            ' status label below shows exactly that moment.
            TimerGetAllTraces.Interval = 1000
            If CanRunSweep() AndAlso VerifySweepTimes() Then
                lblProcessStatus.Text = "Will start at " & DateAdd(DateInterval.Second, (TimerGetAllTraces.Interval / 1000.0), Now).ToString("G", CultureInfo.InvariantCulture)
                LogMessage("======== Monitoring On ==========")
                ' Focused separates a user click from a programmatic change of Checked. Fail
                ' counts are cleared, and the status lights are greyed, only when the user toggled
                ' the box.
                If wasClicked.Focused Then
                    ClearFailCountOnAllPorts()
                End If
                ResetDailyEmailTime()
                ResetFailureInterval()
                TimerGetAllTraces.Start()
                chkMonitoring.BackColor = Color.LightGreen
                chkMonitoring.Text = "Stop Sweeping"
                chkMonitoring.ImageKey = "Stop"
            Else
                ' Setting Checked to False raises CheckedChanged again, so the stop branch runs
                ' and logs Monitoring Off even though monitoring never started.
                chkMonitoring.Checked = False
            End If
        Else
            lblProcessStatus.Text = "Process Status: Idle"
            StopProcessing = True
            LogMessage("======== Monitoring Off ==========")
            TimerGetAllTraces.Stop()
            chkMonitoring.BackColor = bttnTrimTraces.BackColor
            chkMonitoring.Text = "Sweep Monitors"
            chkMonitoring.ImageKey = "Play"
            If wasClicked.Focused Then
                lblOffLineLED.ForeColor = Color.LightGray
                lblInUseLED.ForeColor = Color.LightGray
            End If
            ' Violations collected during the sweep are mailed when monitoring stops, unless the
            ' send rate is Never.
            If MaskViolationList.Count > 0 AndAlso EmailSendRate <> MailRates.Never Then
                SendFailMail(True)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Only clicks on an item's subitem columns count (index above 0, the first column being the
    ''' address). Each click flips that cell between the checked and unchecked marker strings.
    ''' </summary>
    Private Sub emailAddressList_Click(sender As Object, e As EventArgs) Handles emailAddressList.Click
        Dim hti = emailAddressList.HitTest
        If (hti.Locations And ComponentOwl.BetterListView.BetterListViewHitTestLocations.Item) = ComponentOwl.BetterListView.BetterListViewHitTestLocations.Item AndAlso hti.SubItem.Index > 0 Then
            If hti.SubItem.Text = strUnChecked Then
                hti.SubItem.Text = strChecked
            Else
                hti.SubItem.Text = strUnChecked
            End If
        End If
    End Sub

    Private Sub bttnSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnSetup.Click
        EmailConfigDialog.Show()
    End Sub

    ''' <summary>
    ''' Settings are saved only when the dialog becomes hidden after an OK result, so cancelling or
    ''' merely opening it saves nothing.
    ''' </summary>
    Private Function EmailConfigDialog_VisibleChanged(sender As Object, e As EventArgs) Handles EmailConfigDialog.VisibleChanged
        If EmailConfigDialog.DialogResult = DialogResult.OK AndAlso
                Not (EmailConfigDialog.Visible) Then
            'Save the settings.
            SaveSettings()
        End If
    End Function

    Private Sub emailAddressList_KeyDown(sender As Object, e As KeyEventArgs) Handles emailAddressList.KeyDown
        ' Deletion needs exactly one selected contact and a Yes in the confirmation box.
        If e.KeyCode = Keys.Delete AndAlso emailAddressList.SelectedItems.Count = 1 AndAlso
                MsgBox("Delete: " & emailAddressList.SelectedItems.Item(0).Text & vbCrLf & vbCrLf & "Are you sure?",
                    vbYesNo Or vbQuestion) = MsgBoxResult.Yes Then
            emailAddressList.SelectedItems.Item(0).Remove()
        End If
    End Sub

    Private Sub emailAddressList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles emailAddressList.SelectedIndexChanged
        bttnDeleteContact.Enabled = emailAddressList.SelectedItems.Count > 0

    End Sub

    ''' <summary>
    ''' Writes the generated status report to the StatusReport path, creating its folder when
    ''' needed, and opens the file when Preview is True.
    ''' </summary>
    Private Sub CreateStatusReport(Preview As Boolean)
        If Not Directory.Exists(Path.GetDirectoryName(StatusReport)) Then
            Directory.CreateDirectory(Path.GetDirectoryName(StatusReport))
        End If
        ' The folder is checked again after the create attempt, so the error dialog appears only
        ' when the folder still does not exist.
        If Directory.Exists(Path.GetDirectoryName(StatusReport)) Then
            File.WriteAllText(StatusReport, ReportManager.GenerateStatusReport)
            If Preview Then
                ' Process.Start on a file path opens the report in the program associated with its
                ' extension (under Mono, whose shell open throws, xdg-open does that).
                If Type.GetType("Mono.Runtime") IsNot Nothing Then Process.Start("xdg-open", """" & StatusReport.Replace("\", "/") & """") Else System.Diagnostics.Process.Start(StatusReport)
            End If
        Else
            statusReportErrorDialog.Show()
        End If
        lblProcessStatus.Text = ""
    End Sub

    Private Function FormatReportLine(ByVal BS As BaseStation, ByVal Channel As Integer, ByVal Freq As Long, ByVal FailRate As Single, ByVal FailTime As DateTime) As String
        FormatReportLine = "<tr><td><a href=" & Chr(34) & "http://" & BS.URL & Chr(34) & ">" &
                        BS.Name & "</a></td><td>" &
                        BS.Description & "</td><td>" &
                        Channel.ToString("D", CultureInfo.InvariantCulture) & "</td><td>" &
                        FormatFrequency(Freq) & "</td>"
        FormatReportLine &= "<td>" & caPercent(FailRate, 2) & "</td>" &
                            "<td>" & FailTime.ToString("G", CultureInfo.InvariantCulture) & "</td></tr>"
    End Function

    Private Sub bttnCreateReport_Click(sender As Object, e As EventArgs) Handles bttnCreateReport.Click
        CreateStatusReport(True)
    End Sub

    ''' <summary>
    ''' Resets FailCount to 0 on every port row. The timeout is 2 seconds, and any error is caught
    ''' and dropped, so callers get no sign of failure.
    ''' </summary>
    Private Sub ClearFailCountOnAllPorts()
        Dim Monitorconnection As New SQLiteConnection
        Dim query As SQLiteCommand
        Dim i As Integer

        Monitorconnection.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
        If DatabaseManager.OpenDB(Monitorconnection) Then
            query = New SQLiteCommand("UPDATE Ports SET FailCount=0", Monitorconnection)
            query.CommandTimeout = 2
            Try
                i = query.ExecuteNonQuery
            Catch ex As Exception

            End Try
            Monitorconnection.Close()
            query.Dispose()
        End If
        Monitorconnection.Dispose()
    End Sub

    ''' <summary>
    ''' Rolls port data up to each base station in two steps, each in its own Try. A failure in the
    ''' LastFail copy does not skip the Status update, and a failure for one station does not stop
    ''' the loop.
    ''' </summary>
    Private Shared Sub SetBaseStationLastFail()
        'This sub will set the BaseStationName's LastFail field if there are any ports with a Failure.
        Dim Monitorconnection As New SQLiteConnection
        Dim query As SQLiteCommand = New SQLiteCommand
        Dim Statement As SQLiteCommand = New SQLiteCommand
        Dim DBReader As SQLiteDataReader
        Dim LatestFail As String
        Dim strCheck As String
        Dim strSet4Fail As String

        strCheck = "Select BaseStationName from BaseStations"

        Monitorconnection.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
        If DatabaseManager.OpenDB(Monitorconnection) Then
            DBReader = New SQLiteCommand(strCheck, Monitorconnection).ExecuteReader
            While DBReader.Read
                Try
                    Dim baseName As String = DBReader.GetString(0)
                    ' When a station has no non-null LastFail, the subquery yields NULL, the
                    ' equality matches no row, and the station's LastFail is left unchanged.
                    strCheck = "SELECT LastFail FROM Ports WHERE LastFail=(SELECT MAX(LastFail) FROM Ports WHERE BaseStationName=@BaseName)"
                    query = New SQLiteCommand(strCheck, Monitorconnection)
                    query.Parameters.AddWithValue("@BaseName", baseName)
                    Dim readLatest As SQLiteDataReader = query.ExecuteReader

                    If readLatest.Read Then
                        LatestFail = readLatest.GetString(0)
                        strSet4Fail = "UPDATE BaseStations SET LastFail=@LastFail WHERE BaseStationName=@BaseName"
                        Statement = New SQLiteCommand(strSet4Fail, Monitorconnection)
                        Statement.Parameters.AddWithValue("@LastFail", LatestFail)
                        Statement.Parameters.AddWithValue("@BaseName", baseName)
                        Statement.ExecuteNonQuery()
                        Statement.Dispose()
                    End If
                    readLatest.Close()
                    query.Dispose()
                Catch ex As Exception
                    LogMessage(ex.Message, Monitorconnection.Database, True)
                End Try

                Try
                    Dim Failed As Boolean = False
                    Dim baseName As String = DBReader.GetString(0)
                    query = New SQLiteCommand("SELECT Status FROM Ports WHERE BaseStationName=@BaseName", Monitorconnection)
                    query.Parameters.AddWithValue("@BaseName", baseName)
                    Dim readLatest As SQLiteDataReader = query.ExecuteReader

                    ' A station gets Status 0 if any of its ports has Status 0, and Status 1
                    ' otherwise, including when it has no ports. The loop stops reading at the
                    ' first failed port.
                    While readLatest.Read And Not Failed
                        If readLatest.GetValue(0) = 0 Then
                            Failed = True
                        End If
                    End While
                    If Failed Then
                        strSet4Fail = "UPDATE BaseStations SET Status=0 WHERE BaseStationName=@BaseName"
                    Else
                        strSet4Fail = "UPDATE BaseStations SET Status=1 WHERE BaseStationName=@BaseName"
                    End If
                    Statement = New SQLiteCommand(strSet4Fail, Monitorconnection)
                    Statement.Parameters.AddWithValue("@BaseName", baseName)
                    Statement.ExecuteNonQuery()
                    Statement.Dispose()
                    readLatest.Close()
                    query.Dispose()
                Catch ex As Exception
                    LogMessage(ex.Message, Monitorconnection.Database, True)
                End Try
            End While
            DBReader.Close()
            Monitorconnection.Close()
        End If
        Console.WriteLine("Operation complete.")
    End Sub

#Region "Load/Save Settings"

    ''' <summary>
    ''' LoadingSettings stays True from the first line to the last of this method. Settings are read
    ''' in order: registry, archive JSON, then the encrypted email JSON. Later sources overwrite
    ''' earlier ones, so the DBPath in the email file wins over the registry value for MyDocs.
    ''' </summary>
    Private Sub LoadSettings()
        LoadingSettings = True
        Dim RegSettings As Microsoft.Win32.RegistryKey
        Try
            ' CreateSubKey guarantees the key exists, so the read-only OpenSubKey on the next line
            ' does not return Nothing on first run.
            RegSettings = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Vision\Monitor")
            RegSettings = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Vision\Monitor", False)

            If Not boolHideUI Then
                ' Stored coordinates are clamped onto the primary screen. For example, a stored
                ' Left of -50 becomes 0, and a Left of 2000 for an 800-wide form on a 1920-wide
                ' screen becomes 1120.
                Left = Math.Min(Math.Max(CType(RegSettings.GetValue("Left", Left), Integer), 0), Screen.PrimaryScreen.Bounds.Width - Width)
                Top = Math.Min(Math.Max(CType(RegSettings.GetValue("Top", Top), Integer), 0), Screen.PrimaryScreen.Bounds.Height - Height)
            End If

            ' Enum.TryParse writes the enum's zero value into EmailSendRate when the stored text
            ' does not parse; it does not keep the previous value.
            [Enum].TryParse(CType(RegSettings.GetValue("SendMail", EmailSendRate), String), EmailSendRate)
            boolFailThreshold = RegSettings.GetValue("UseFailThreshold", boolFailThreshold)
            FailPercentThreshold = CType(RegSettings.GetValue("FailPercentThreshold", FailPercentThreshold), Single)
            VisionSMTPTestAddress = CType(RegSettings.GetValue("TestAddress", ""), String)
            MaxThreads = CType(RegSettings.GetValue("MaxThreads", MaxThreads), Integer)

            comboSweepPeriod.Text = RegSettings.GetValue("SweepPeriod", comboSweepPeriod.Text)
            EmailDetailReport = RegSettings.GetValue("DetailsReport", EmailDetailReport)
            EmailFromAddress = RegSettings.GetValue("FromAddress", EmailFromAddress)

            updownThreadCount.Value = MaxThreads
            ExecuteOnViolation = RegSettings.GetValue("ExecuteOnViolation", ExecuteOnViolation)
            ExecuteAppPath = CType(RegSettings.GetValue("ExecutePath", ExecuteAppPath), String)
            strAlarmFile = CType(RegSettings.GetValue("AlarmFile", strAlarmFile), String)
            boolPlayAlarm = RegSettings.GetValue("PlayAlarm", boolPlayAlarm)
            ' MyDocs may be replaced again by the email file below, so this registry value only
            ' holds when that file is absent or fails to load.
            MyDocs = RegSettings.GetValue("DBPath", MyDocs)

            RegSettings.Close()
        Catch ex As Exception
            LogMessage(ex.Message, "", True)
        End Try

        If File.Exists(VisionConfigFile) Then
            Try
                ' The JSON is parsed untyped and read by key. Each control property is passed
                ' ByRef, so VB writes the result back after each call, including 0 or False when
                ' parsing fails. An exception, such as a missing key, skips the remaining fields.
                Dim json = JsonConvert.DeserializeObject(File.ReadAllText(VisionConfigFile))
                [Enum].TryParse(Of ArchiveMode.ArchiveModeEnum)(CType(json("CurrentArchiveMode"), String), comboArchiveMode.SelectedIndex)
                Boolean.TryParse(CType(json("AutoArchiveLog"), String), chkAutoArchiveLog.Checked)
                [Enum].TryParse(Of ArchivePeriod.ArchivePeriodEnum)(CType(json("AutoArchivePeriod"), String), comboArchivePeriod.SelectedIndex)
                Integer.TryParse(CType(json("AutoArchiveSizeValue"), String), updownAutoArchiveSizeValue.Value)
                [Enum].TryParse(Of FileSizeUnit.FileSizeUnitEnum)(CType(json("AutoArchiveSizeUnit"), String), comboAutoArchiveSizeUnit.SelectedIndex)
                Boolean.TryParse(CType(json("DatabaseSchedulerActive"), String), DatabaseSchedulerService.DatabaseSchedulerActive)
            Catch ex As Exception
                LogMessage("There was an error loading the current settings. Some settings will not be updated.")
            End Try
        End If

        If File.Exists(VisionEmailFile) Then
            Try
                ' The email file is decrypted before parsing. A missing key makes ToString throw,
                ' which skips every field after it and the whole address list.
                Dim myEmailList = JsonConvert.DeserializeObject(Decrypt(File.ReadAllText(VisionEmailFile)))

                VisionSMTPClient = myEmailList("SMTPClient").ToString
                Integer.TryParse(myEmailList("SMTPPort").ToString, VisionSMTPPort)
                VisionSMTPUser = myEmailList("SMTPUser").ToString
                VisionSMTPPassword = myEmailList("SMTPPassword").ToString
                VisionSMTPAuthenticate = myEmailList("SMTPAuthenticate")
                MyDocs = myEmailList("DBPath").ToString

                'emailAddressList
                For Each emailItem As Newtonsoft.Json.Linq.JObject In myEmailList("EmailList")
                    Dim myItem = New ComponentOwl.BetterListView.BetterListViewItem(emailItem("Address").ToString)
                    ' Turning off UseItemStyleForSubItems lets the two notification cells use the
                    ' WingDing font and centred text while the address keeps the item style.
                    myItem.UseItemStyleForSubItems = False
                    ' Each flag becomes the checked or unchecked marker string, the same pair that
                    ' emailAddressList_Click toggles between.
                    Dim DailyNotification As ComponentOwl.BetterListView.BetterListViewSubItem = myItem.SubItems.Add(If(emailItem("DailyNotification"), strChecked, strUnChecked))
                    DailyNotification.AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Center
                    DailyNotification.Font = WingDing
                    Dim WeeklyNotification As ComponentOwl.BetterListView.BetterListViewSubItem = myItem.SubItems.Add(If(emailItem("WeeklyNotification"), strChecked, strUnChecked))
                    WeeklyNotification.AlignHorizontal = ComponentOwl.BetterListView.TextAlignmentHorizontal.Center
                    WeeklyNotification.Font = WingDing
                    emailAddressList.Items.Add(myItem)
                Next

            Catch ex As Exception
                LogMessage("There was an error loading the current settings. Some settings will not be updated.")
            End Try
        End If

        Try
            'Now check if the correct driver version is installed. If not, then install it.
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Vision\SQLite")
            ' The 64-Bit registry flag records that the installer was launched, so the prompt is
            ' not shown again on later starts.
            Dim rKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Vision\SQLite", False)
            Dim is64Version As Boolean = CType(rKey.GetValue("64-Bit", False), Boolean)
            rKey.Close()
            ' The installer is offered only when the flag is unset and the installer file exists
            ' relative to the current working directory.
            If Not is64Version AndAlso File.Exists("sqlite-netFx40-setup-x64-2010-1.0.109.0.exe") AndAlso
                MsgBox("A few files need to be installed before we can continue." & vbCrLf & "Install SQLite 64-bit file support?",
                        vbOKCancel Or vbInformation) = MsgBoxResult.Ok Then
                Dim sTool As System.Diagnostics.Process
                sTool = System.Diagnostics.Process.Start("sqlite-netFx40-setup-x64-2010-1.0.109.0.exe", "/silent")
                rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Vision\SQLite", True)
                ' The flag is written right after the process starts and before WaitForExit, so it
                ' is set even if the installer later fails.
                rKey.SetValue("64-Bit", True)
                rKey.Close()
                sTool.WaitForExit()
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        ' This runs after comboSweepPeriod.Text has been restored from the registry, so it sees
        ' the saved sweep period rather than the designer default.
        CalcSweepPeriod()

        LoadingSettings = False
    End Sub

#End Region

End Class
