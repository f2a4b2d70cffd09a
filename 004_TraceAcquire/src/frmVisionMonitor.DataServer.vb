' Persists the monitor's settings and runs a TCP request server from the main form. SaveSettings
' splits state across the current user's registry, a plain JSON config file and an encrypted JSON
' email file. BackgroundWorker1_DoWork accepts one client at a time, reads a single text request,
' dispatches on its first word and writes back either ASCII text or PNG bytes before closing the
' client. Each Get* helper opens its own SQLite connection built from ConnectionString, MyDocs and
' DBName and returns delimited text. GetTimeChart fills the shared TimeChart cell array from
' stored traces and only then calls RedrawTimeChart, which renders whatever that array holds.
Imports System.ComponentModel
Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports TraceAcquire.modMonitor
Imports Newtonsoft
Imports Newtonsoft.Json.Linq
Imports Microsoft.Win32
Imports System.Runtime.Remoting.Messaging
Imports System.Drawing.Imaging
Imports System.Net.Mail

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes every setting in three stages: registry values, the plain config JSON, then the
    ''' encrypted email JSON. Each stage overwrites what was stored before rather than merging with
    ''' it.
    ''' </summary>
    Private Sub SaveSettings()

        ' Nothing is written while LoadingSettings is True, so values are saved only outside the
        ' loading phase.
        If LoadingSettings Then Return

        Try

            Dim RegKey As RegistryKey
            Dim ConfigJson As Newtonsoft.Json.Linq.JObject
            Dim EmailJson As Newtonsoft.Json.Linq.JObject
            Dim EmailListJson As Newtonsoft.Json.Linq.JArray

            'Store primary monitor settings in the system registry
            Registry.CurrentUser.CreateSubKey("Software\Vision\Monitor")
            ' The CreateSubKey call just above guarantees the key exists, so this writable open
            ' returns it instead of Nothing.
            RegKey = Registry.CurrentUser.OpenSubKey("Software\Vision\Monitor", True)
            ' The window position is stored only for a visible window in the Normal state, so
            ' minimized or maximized bounds never replace the saved location.
            If Me.WindowState = FormWindowState.Normal Then
                If Me.Visible Then
                    RegKey.SetValue("Left", Me.Left)
                    RegKey.SetValue("Top", Me.Top)
                End If
            End If
            RegKey.SetValue("SendMail", EmailSendRate)
            RegKey.SetValue("UseFailThreshold", boolFailThreshold)
            RegKey.SetValue("FailPercentThreshold", FailPercentThreshold)
            RegKey.SetValue("TestAddress", VisionSMTPTestAddress)
            RegKey.SetValue("MaxThreads", Me.updownThreadCount.Value)
            ' The sweep period is saved as the combo's display text, whereas the archive combos
            ' below are saved by SelectedIndex, so each must be restored the same way.
            RegKey.SetValue("SweepPeriod", Me.comboSweepPeriod.Text)
            RegKey.SetValue("DetailsReport", EmailDetailReport)
            RegKey.SetValue("FromAddress", EmailFromAddress)
            RegKey.SetValue("ExecuteOnViolation", ExecuteOnViolation)
            RegKey.SetValue("ExecutePath", ExecuteAppPath)
            RegKey.SetValue("AlarmFile", strAlarmFile)
            RegKey.SetValue("PlayAlarm", boolPlayAlarm)
            ' This DBPath comes from MyDocs, while the email file stores the trimmed txtDBPath
            ' text under the same key name; the two values can differ.
            RegKey.SetValue("DBPath", MyDocs)
            RegKey.Close()

            'Store configuration settings in a JSON file
            ConfigJson = New Newtonsoft.Json.Linq.JObject()
            With ConfigJson
                .Add("CurrentArchiveMode", comboArchiveMode.SelectedIndex)
                .Add("AutoArchiveLog", chkAutoArchiveLog.Checked)
                .Add("AutoArchivePeriod", comboArchivePeriod.SelectedIndex)
                .Add("AutoArchiveSizeValue", updownAutoArchiveSizeValue.Value)
                .Add("AutoArchiveSizeUnit", comboAutoArchiveSizeUnit.SelectedIndex)
                .Add("DatabaseSchedulerActive", DatabaseSchedulerService.DatabaseSchedulerActive)
            End With
            ' WriteAllText creates or fully replaces the config file, so it only ever holds the
            ' six values added above.
            IO.File.WriteAllText(VisionConfigFile, ConfigJson.ToString())

            'Store SMTP Server and email address data in the encrypted JSON email file
            EmailJson = New Newtonsoft.Json.Linq.JObject
            With EmailJson
                .Add("SMTPClient", VisionSMTPClient)
                ' The port is written as invariant digits and the authenticate flag as the string
                ' "True" or "False", so the stored text does not depend on the machine's culture.
                .Add("SMTPPort", VisionSMTPPort.ToString("D", CultureInfo.InvariantCulture))
                .Add("SMTPUser", VisionSMTPUser)
                .Add("SMTPPassword", VisionSMTPPassword)
                .Add("SMTPAuthenticate", VisionSMTPAuthenticate.ToString)
                .Add("DBPath", txtDBPath.Text.Trim)
            End With

            EmailListJson = New JArray
            ' Each list row becomes one object; a row whose second subitem equals strChecked and
            ' whose third does not is saved with DailyNotification "True" and WeeklyNotification
            ' "False".
            For ItemIndex = 0 To Me.emailAddressList.Items.Count - 1
                EmailListJson.Add(New JObject(
                                  New JProperty("Address", Me.emailAddressList.Items(ItemIndex).Text),
                                  New JProperty("DailyNotification", (Me.emailAddressList.Items(ItemIndex).SubItems(1).Text = strChecked).ToString),
                                  New JProperty("WeeklyNotification", (Me.emailAddressList.Items(ItemIndex).SubItems(2).Text = strChecked).ToString)))
            Next
            EmailJson.Add("EmailList", EmailListJson)

            ' The whole JSON text is passed through Encrypt before writing, so whatever reads this
            ' file must decrypt it with the matching routine before parsing.
            IO.File.WriteAllText(VisionEmailFile, Encrypt(EmailJson.ToString))

        Catch ex As Exception
            ' Any failure stops the save at that step; registry values or files written before it
            ' keep their new contents.
            settingsSaveErrorDialog.Show()

        End Try

    End Sub

    ''' <summary>
    ''' A request is a command word, optionally followed by a space and comma-separated parameters,
    ''' such as "Channel: BS1, 3". Each client gets exactly one reply, and only the bytes returned
    ''' by a single Read are parsed.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        'This function will run as another thread to listen for TraceAcquire connections and serve some regularly requested data to the client

        Dim IPAddress As IPAddress

        'Get IP & Port Used To Listen For Connections
        Dim HostAddresses() As IPAddress = Dns.GetHostEntry(Dns.GetHostName).AddressList
        ' A host with a single address has no second entry; that one is used then.
        IPAddress = HostAddresses(Math.Min(1, HostAddresses.Length - 1))

        ' Create a TcpListener.
        Dim server As TcpListener
        ' The listener is bound to the one chosen host address, so it accepts connections only on
        ' that interface and PortNumber.
        server = New TcpListener(IPAddress, PortNumber)

        Dim bytes() As Byte
        Dim data As String = ""

        ' Listen for client requests
        server.Start()

        'Loop will execute until disposal of host form
        Do

            Try

                ' Reset for every request, so an unknown command, or a branch that never assigns
                ' bytes, replies with one zero byte.
                bytes = New Byte(0) {}

                'Process the request when it comes ...
                Dim Client As TcpClient = server.AcceptTcpClient()

                Dim ClientStream As NetworkStream = Client.GetStream()
                ' A VB array bound is its upper index, so this holds ReceiveBufferSize + 1 bytes;
                ' any part not filled by the Read stays zero.
                Dim buffer(Client.ReceiveBufferSize) As Byte
                ClientStream.Read(buffer, 0, Client.ReceiveBufferSize)

                Dim request As String = Encoding.ASCII.GetString(buffer)
                ' Removing the zero padding leaves only the bytes the client actually sent.
                request = request.Replace(vbNullChar, "").Trim

                ' Appending a space guarantees IndexOf finds one: for "Trace: BS1,2,-1" Command
                ' becomes "Trace:" and Parameters "BS1,2,-1"; for a bare "PING" Parameters is
                ' empty.
                Dim Command As String = request.Substring(0, (request & " ").IndexOf(" ", StringComparison.CurrentCultureIgnoreCase)).Trim
                Dim Parameters As String = request.Substring((request & " ").IndexOf(" ", StringComparison.CurrentCultureIgnoreCase)).Trim

                'handle the command
                Select Case Command

                    ' Command includes everything up to the first space, so parameterless PING
                    ' matches without a colon while every command that takes parameters must be
                    ' sent with its colon.
                    Case Is = "PING"
                        'Return 'OK' if client asks if connection is alive
                        data = "OK"
                        bytes = System.Text.Encoding.ASCII.GetBytes(data)

                    Case Is = "BaseStationList"
                        'Return list of base stations
                        data = GetBaseStationList()
                        bytes = System.Text.Encoding.ASCII.GetBytes(data)

                    Case Is = "ChannelList:"
                        'Return list of ports on a given base station
                        data = GetChannelList(Parameters)
                        bytes = System.Text.Encoding.ASCII.GetBytes(data)

                    Case Is = "SweepParams:"
                        'Return sweep parameters
                        Dim ParameterList() As String
                        Dim ChannelNumber As Integer
                        ' Expects "BaseStation,Channel"; a missing or non-numeric channel throws,
                        ' and the exception is handled by the loop's Catch below.
                        ParameterList = Parameters.Split(",")
                        ChannelNumber = Integer.Parse(ParameterList(1), CultureInfo.InvariantCulture)
                        data = GetSweepParams(ParameterList(0), ChannelNumber)
                        bytes = System.Text.Encoding.ASCII.GetBytes(data)

                    Case Is = "Trace:"
                        'Return most recent trace from given port
                        data = GetTrace(Parameters)
                        bytes = System.Text.Encoding.ASCII.GetBytes(data)

                    Case Is = "Channel:"
                        'Return information on given channel
                        'BS, PortNumber
                        Dim ParameterList() As String
                        Dim ChannelNumber As Integer

                        ParameterList = Parameters.Split(",")
                        ChannelNumber = Integer.Parse(ParameterList(1), CultureInfo.InvariantCulture)
                        data = GetChannelDetail(ParameterList(0), ChannelNumber)
                        bytes = System.Text.Encoding.ASCII.GetBytes(data)

                    Case Is = "TraceTime:"
                        'Return Trace closest to given time stamp
                        'BS, ChannelNumber, Date
                        Dim ParameterList() As String
                        Dim ChannelNumber As Integer
                        Dim TimeStamp As Date
                        Dim TraceData As ChannelData
                        Dim TraceIndex As Integer

                        data = ""
                        ParameterList = Parameters.Split(",")
                        ' Only a request with exactly three fields, an integer channel and a date
                        ' that parses under the current culture gets a trace; any other request
                        ' gets an empty reply.
                        If ParameterList.Length = 3 Then
                            If Integer.TryParse(ParameterList(1), ChannelNumber) Then
                                If Date.TryParse(ParameterList(2), TimeStamp) Then
                                    'Get traces from DB
                                    TraceData = GetTracesFromDB(ParameterList(0).Trim, ChannelNumber)

                                    'Find trace closest to time stamp
                                    TraceIndex = GetTraceAtTime(TraceData.Times, TimeStamp, 15)
                                    ' GetTraceAtTime returns -1 when no stored time matched, which
                                    ' leaves data empty.
                                    If TraceIndex > -1 Then
                                        data = TraceData.Traces(TraceIndex)
                                    End If
                                End If
                            End If
                        End If

                        'If request cannot be properly processed, return a blank line
                        bytes = System.Text.Encoding.ASCII.GetBytes(data)

                    Case Is = "TimeChart:"
                        'Return time chart for given channel as a PNG image
                        data = "Returning Time Chart ..."
                        ' The reply here is the PNG byte array; the text assigned to data is never
                        ' sent.
                        bytes = GetTimeChart(Parameters)

                    Case Is = "ClosestTraces:"
                        Dim ParameterList() As String
                        Dim ChannelNumber As Integer
                        ParameterList = Parameters.Split(",")
                        ' With the wrong field count or a non-numeric channel, bytes keeps its
                        ' default single zero byte.
                        If ParameterList.Length = 2 Then
                            If Integer.TryParse(ParameterList(1), ChannelNumber) Then
                                data = FindClosestChannels(ParameterList(0), ChannelNumber)
                                bytes = System.Text.Encoding.ASCII.GetBytes(data)
                            End If
                        End If

                End Select

                'Send String Back To Client 
                ClientStream.Write(bytes, 0, bytes.Length)

                'Close Client 
                Client.Close()

            Catch ex As Exception

                'Something went haywire, log the exception and go back to listening mode.
                LogMessage(ex.Message, IPAddress.ToString, True)

            End Try

        Loop

    End Sub


    ''' <summary>
    ''' Returns one record per base station as "Name,Latitude,Longitude,URL", each ending in vbCr.
    ''' Two stations give "A,1.5,2.5,u1" &amp; vbCr &amp; "B,3,4,u2" &amp; vbCr, including a
    ''' trailing vbCr. An empty string means no database, no rows or a failed open.
    ''' </summary>
    Private Function GetBaseStationList() As String

        Dim BS_Connection As New SQLiteConnection
        Dim BS_Command As New SQLiteCommand
        Dim SQLCmd As String
        Dim BS_Reader As SQLiteDataReader
        Dim ReturnString As String = ""

        If DatabaseManager.Check4MonitorDB = False Then
            Return ""
        End If

        BS_Connection.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
        If DatabaseManager.OpenDB(BS_Connection) = True Then

            SQLCmd = "SELECT BaseStationName, Latitude, Longitude, URL FROM BaseStations"
            BS_Command = New SQLiteCommand(SQLCmd, BS_Connection)

            Try
                BS_Reader = BS_Command.ExecuteReader()
            Catch ex As Exception
                ' On a failed query the connection is closed here and an error text is returned in
                ' place of the list, which the client receives as an ordinary reply.
                LogMessage(ex.Message, BS_Connection.Database, True)
                BS_Connection.Close()
                Return "Error: Could not read list."
            End Try

            If BS_Reader.HasRows = True Then

                'Step through list and create the comma separated values to be sent to client
                Do While BS_Reader.Read = True
                    'Base Station Name
                    ReturnString = String.Concat(ReturnString, BS_Reader.GetString(0), ",")
                    'Lat
                    ReturnString = String.Concat(ReturnString, BS_Reader.GetValue(1).ToString, ",")
                    'Lon
                    ReturnString = String.Concat(ReturnString, BS_Reader.GetValue(2).ToString, ",")
                    'URL
                    ReturnString = String.Concat(ReturnString, BS_Reader.GetString(3), vbCr)
                Loop

            End If

            BS_Reader.Close()
            BS_Connection.Close()

        End If

        Return ReturnString

    End Function

    ''' <summary>
    ''' Runs the same base station query as GetBaseStationList but returns MonitorInfo entries
    ''' instead of text; an empty list covers a missing database, a failed open and a failed query
    ''' alike.
    ''' </summary>
    Private Function GetBaseStationInfo() As List(Of MonitorInfo)

        Dim BS_Connection As New SQLiteConnection
        Dim BS_Command As New SQLiteCommand
        Dim MI As New List(Of MonitorInfo)
        Dim M_Info As MonitorInfo
        Dim SQLCmd As String
        Dim BS_Reader As SQLiteDataReader
        M_Info = New MonitorInfo

        If DatabaseManager.Check4MonitorDB = False Then
            Return MI
        End If

        BS_Connection.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
        If DatabaseManager.OpenDB(BS_Connection) = True Then

            SQLCmd = "SELECT BaseStationName, Latitude, Longitude, URL FROM BaseStations"
            BS_Command = New SQLiteCommand(SQLCmd, BS_Connection)

            Try
                BS_Reader = BS_Command.ExecuteReader()
            Catch ex As Exception
                LogMessage(ex.Message, BS_Connection.Database, True)
                BS_Connection.Close()
                Return MI
            End Try

            If BS_Reader.HasRows = True Then

                'Step through list and collect the base station information
                Do While BS_Reader.Read = True
                    M_Info.Name = BS_Reader.GetString(0)
                    M_Info.Latitude = BS_Reader.GetValue(1)
                    M_Info.Longitude = BS_Reader.GetValue(2)
                    M_Info.URL = BS_Reader.GetString(3)
                    MI.Add(M_Info)
                Loop
            End If

            BS_Reader.Close()
            BS_Connection.Close()

        End If

        Return MI
    End Function

    ''' <summary>
    ''' Lists the ports of one base station as
    ''' "PortNumber,StartFrequency,StopFrequency,Direction,Frequency" records, each ending in vbCr.
    ''' An unknown station name gives an empty string.
    ''' </summary>
    Private Function GetChannelList(ByVal BSName As String) As String

        Dim CH_Connection As New SQLiteConnection
        Dim CH_Command As New SQLiteCommand
        Dim SQLCmd As String
        Dim CH_Reader As SQLiteDataReader
        Dim ReturnString As String = ""

        If DatabaseManager.Check4MonitorDB = False Then
            Return ""
        End If

        CH_Connection.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
        If DatabaseManager.OpenDB(CH_Connection) = True Then

            SQLCmd = "SELECT PortNumber, StartFrequency, StopFrequency, Direction, Frequency " &
                     "FROM Ports " &
                     "WHERE BaseStationName=@BSName"
            CH_Command = New SQLiteCommand(SQLCmd, CH_Connection)
            ' The station name is bound as a parameter, so any text in it is matched literally
            ' instead of becoming part of the SQL.
            CH_Command.Parameters.AddWithValue("@BSName", BSName)

            Try
                CH_Reader = CH_Command.ExecuteReader()
            Catch ex As Exception
                LogMessage(ex.Message, BSName, True)
                Return "Error: Could not read list."
            End Try

            If CH_Reader.HasRows = True Then

                'Step through list and create the comma separated values to be sent to client
                Do While CH_Reader.Read = True
                    'Channel Number
                    ReturnString = String.Concat(ReturnString, CH_Reader.GetValue(0).ToString, ",")
                    'Start Frequency
                    ReturnString = String.Concat(ReturnString, CH_Reader.GetValue(1).ToString, ",")
                    'Stop Frequency
                    ReturnString = String.Concat(ReturnString, CH_Reader.GetValue(2).ToString, ",")
                    'Port Direction
                    ReturnString = String.Concat(ReturnString, CH_Reader.GetValue(3).ToString, ",")
                    'Channel Frequency
                    ReturnString = String.Concat(ReturnString, CH_Reader.GetValue(4).ToString, vbCr)
                Loop

            End If

            CH_Reader.Close()
            CH_Connection.Close()

        End If

        Return ReturnString

    End Function

    ''' <summary>
    ''' Builds "Latitude,Longitude,Direction,Frequency" for one port from two queries on the same
    ''' command object. A read error returns an error text instead of data.
    ''' </summary>
    Private Function GetChannelDetail(ByVal BSName As String, ByVal Channel As Integer) As String

        Dim CH_Connection As New SQLiteConnection
        Dim CH_Command As New SQLiteCommand
        Dim CH_Reader As SQLiteDataReader

        Dim ReturnString As String = ""

        If DatabaseManager.Check4MonitorDB = False Then
            Return ReturnString
        End If

        CH_Connection.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)

        If DatabaseManager.OpenDB(CH_Connection) = True Then

            Try

                CH_Command.Connection = CH_Connection
                ' The @BSName parameter is added once and stays on the command, so both queries
                ' below reuse it.
                CH_Command.Parameters.AddWithValue("@BSName", BSName)

                'Get location information from the base station table
                CH_Command.CommandText = "SELECT Latitude, Longitude FROM BaseStations WHERE BaseStationName=@BSName"
                CH_Reader = CH_Command.ExecuteReader()
                If CH_Reader.Read Then
                    'Lat, Lon
                    ReturnString = String.Concat(CH_Reader.GetValue(0).ToString, ",", CH_Reader.GetValue(1).ToString)
                End If
                CH_Reader.Close()

                'Get port information from the Ports table
                CH_Command.CommandText = "SELECT Direction, Frequency FROM Ports WHERE BaseStationName=@BSName AND PortNumber=" & Channel.ToString("D", CultureInfo.InvariantCulture)
                ' The channel is inlined as invariant digits, which an Integer always formats to,
                ' while the station name still comes from the bound parameter.
                CH_Reader = CH_Command.ExecuteReader()
                ' The port part is appended after a comma, so a missing base station row with an
                ' existing port yields ",Direction,Frequency", and a missing port leaves just
                ' "Latitude,Longitude".
                If CH_Reader.Read Then
                    'Direction, Frequency
                    ReturnString = String.Concat(ReturnString, ",", CH_Reader.GetValue(0).ToString, ",", CH_Reader.GetValue(1).ToString)
                End If
                CH_Reader.Close()

            Catch ex As Exception
                LogMessage(ex.Message, BSName & ": " & Channel.ToString("F0"), True)
                Return "Error: Could not read from DB."
            End Try

            CH_Command.Dispose()
            CH_Connection.Close()

        End If

        Return ReturnString

    End Function

    ''' <summary>
    ''' Returns eight comma-separated sweep values for one port: StartFrequency, StopFrequency, RBW,
    ''' VBW, ReferenceLevel, RefLevelOffset, TraceMode and Preamp. No matching row gives an empty
    ''' string.
    ''' </summary>
    Private Function GetSweepParams(ByVal BSName As String, ByVal Channel As Integer) As String

        Dim CH_Connection As New SQLiteConnection
        Dim CH_Command As New SQLiteCommand
        Dim CH_Reader As SQLiteDataReader

        Dim ReturnString As String = ""

        If DatabaseManager.Check4MonitorDB = False Then
            Return ReturnString
        End If

        CH_Connection.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)

        If DatabaseManager.OpenDB(CH_Connection) = True Then

            Try

                CH_Command.Connection = CH_Connection
                CH_Command.Parameters.AddWithValue("@BSName", BSName)

                'Get sweep settings from Port table
                CH_Command.CommandText = "SELECT * FROM Ports WHERE BaseStationName=@BSName AND PortNumber=" & Channel.ToString("D", CultureInfo.InvariantCulture)
                CH_Reader = CH_Command.ExecuteReader()
                If CH_Reader.Read Then
                    ' Columns are looked up by name with GetOrdinal, so the "SELECT *" result
                    ' works regardless of the table's column order.
                    ReturnString = String.Concat(CH_Reader.GetValue(CH_Reader.GetOrdinal("StartFrequency")).ToString, ",",
                                                 CH_Reader.GetValue(CH_Reader.GetOrdinal("StopFrequency")).ToString, ",",
                                                 CH_Reader.GetValue(CH_Reader.GetOrdinal("RBW")).ToString)
                    ReturnString = String.Concat(ReturnString, ",", CH_Reader.GetValue(CH_Reader.GetOrdinal("VBW")).ToString, ",",
                                                 CH_Reader.GetValue(CH_Reader.GetOrdinal("ReferenceLevel")).ToString, ",",
                                                 CH_Reader.GetValue(CH_Reader.GetOrdinal("RefLevelOffset")).ToString)
                    ReturnString = String.Concat(ReturnString, ",", CH_Reader.GetValue(CH_Reader.GetOrdinal("TraceMode")).ToString, ",", CH_Reader.GetValue(CH_Reader.GetOrdinal("Preamp")).ToString)
                End If
                CH_Reader.Close()

            Catch ex As Exception
                LogMessage(ex.Message, BSName & ": " & Channel.ToString("F0"), True)
                Return "Error: Could not read from DB."
            End Try

            CH_Command.Dispose()
            CH_Connection.Close()

        End If

        Return ReturnString

    End Function

    ''' <summary>
    ''' Parameters are "BaseStation,Channel,Index". The selected trace is returned as stored, or an
    ''' empty string when the field count, the channel or the index is not usable.
    ''' </summary>
    Private Function GetTrace(ByVal Parameters As String) As String

        Dim ParameterList() As String
        Dim ChannelNumber As Integer = 0
        Dim DateIndex As Integer

        Dim TraceData As ChannelData

        Dim ReturnString As String = ""

        'The request string consists of three parts:
        '   1)  Base Station Name
        '   2)  Channel Number
        '   3)  Date Index (Select trace, relative to reversed order since the most recent trace will be first)
        ParameterList = Parameters.Split(",")
        If ParameterList.Length = 3 Then
            If Integer.TryParse(ParameterList(1), ChannelNumber) Then
                'Get traces from DB
                TraceData = GetTracesFromDB(ParameterList(0).Trim, ChannelNumber)
                ' A non-numeric index makes Integer.Parse throw; the exception reaches the
                ' listener loop, which logs it.
                DateIndex = Integer.Parse(ParameterList(2).Trim, CultureInfo.InvariantCulture)
                ' -1 selects the last entry: with TraceCount 10 it becomes 9, while an index of 10
                ' or -2 fails the range check below and returns an empty string.
                If DateIndex = -1 Then
                    DateIndex = TraceData.TraceCount - 1
                End If

                'Read selected trace
                If TraceData.TraceCount > 0 AndAlso DateIndex >= 0 AndAlso DateIndex < TraceData.TraceCount Then
                    ReturnString = TraceData.Traces(DateIndex)
                End If
            End If
        End If

        Return ReturnString

    End Function

    ''' <summary>
    ''' Turns "BaseStation,Channel" into a PNG of the last 30 days in 15-minute slots. A malformed
    ''' request still returns a PNG, of the 1x1 default bitmap. A channel with no traces returns a
    ''' single zero byte instead of an image.
    ''' </summary>
    Private Function GetTimeChart(ByVal Parameters As String) As Byte()

        Dim ParameterList() As String
        Dim ChannelNumber As Integer = 0

        Dim StartDate As Date
        Dim TraceData As ChannelData

        ' These defaults are what a malformed request ends up returning: the 1x1 bitmap is encoded
        ' as PNG below.
        Dim img As Bitmap = New Bitmap(1, 1)
        Dim ReturnBytes() As Byte = New Byte(0) {}

        'The request string consists of two parts:
        '   1)  Base Station Name
        '   2)  Channel Number
        ParameterList = Parameters.Split(",")
        If ParameterList.Length = 2 Then
            If Integer.TryParse(ParameterList(1), ChannelNumber) Then
                'Get traces from DB
                TraceData = GetTracesFromDB(ParameterList(0).Trim, ChannelNumber)

                'Don't bother building the Time Chart if DB doesn't have traces for this channel
                If TraceData.TraceCount < 1 Then
                    ' This early return skips the PNG encoding, so the client receives one zero
                    ' byte instead of an image.
                    Return ReturnBytes
                End If

                ' Row Days is the calendar day Days days before today and column stamp is the
                ' quarter hour, giving 30 x 96 = 2880 cells addressed as Days * 96 + stamp.
                For Days = 0 To 29
                    ' DateSerial rolls a day of zero or below back into the previous month, so on
                    ' the 3rd, Days = 5 gives the 29th, 30th or 31st of the month before, at
                    ' midnight.
                    StartDate = DateSerial(Now.Year, Now.Month, Now.Day - Days)
                    For stamp = 0 To 95
                        TimeChart(Days * 96 + stamp).State = 0
                        TimeChart(Days * 96 + stamp).Selected = False
                        TimeChart(Days * 96 + stamp).TimeStamp = DateAdd(DateInterval.Minute, 15 * stamp, StartDate)
                        ' For Days = 2 and stamp = 5 the cell index is 197 and its time is 01:15
                        ' two days ago; the trace index found for that time is kept on the cell.
                        TimeChart(Days * 96 + stamp).TraceIndex = GetTraceAtTime(TraceData.Times, TimeChart(Days * 96 + stamp).TimeStamp, 15)
                        If TimeChart(Days * 96 + stamp).TraceIndex > -1 Then
                            ' State 2 marks a matched trace whose Status is True, 1 one whose
                            ' Status is False, and 0, set above, a slot with no matching trace.
                            If TraceData.Status(TimeChart(Days * 96 + stamp).TraceIndex) = True Then
                                TimeChart(Days * 96 + stamp).State = 2
                            Else
                                TimeChart(Days * 96 + stamp).State = 1
                            End If
                        End If
                    Next
                Next

                ' A block size of 6 gives a 636 x 210 pixel image.
                img = RedrawTimeChart(6)

            End If
        End If

        Using ms As MemoryStream = New MemoryStream()
            img.Save(ms, ImageFormat.Png)
            ReturnBytes = ms.ToArray()
        End Using

        img.Dispose()

        Return ReturnBytes

    End Function

    ''' <summary>
    ''' Draws the TimeChart cells as a grid of BlockSize-pixel squares, 96 per row, with
    ''' quarter-hour tics, hour labels and day labels. The returned bitmap belongs to the caller,
    ''' who must dispose it.
    ''' </summary>
    Public Function RedrawTimeChart(Optional ByVal BlockSize As Integer = 8) As Bitmap

        Dim XPos As Integer, YPos As Integer

        Dim GraphWidth As Integer, GraphHeight As Integer
        Dim Image As Bitmap
        Dim g As Graphics

        Dim BrushGood As SolidBrush
        Dim BrushBlack As SolidBrush
        Dim DateFont As Font
        Dim DrawPen As Pen

        'The time chart is 96 cells wide (1 for each 15 minutes in a 24 hour period)
        'and 30 cells high (1 for each day of the month)
        'The aspect ratio for this chart is 96/30.  The image's width and height
        'are set to reflect the aspect ratio of the chart plus room for the labels
        GraphWidth = 96 * BlockSize + 60
        ' The extra 60 pixels hold the day labels on the right and the extra 30 the hour labels
        ' below; the default BlockSize of 8 gives 828 x 270.
        GraphHeight = 30 * BlockSize + 30

        'Prepare the graph surface
        Image = New Bitmap(GraphWidth, GraphHeight)
        g = Graphics.FromImage(Image)
        g.Clear(Color.White)

        'Brushes and Pens for drawing the chart
        BrushGood = New SolidBrush(Color.Green)
        BrushBlack = New SolidBrush(Color.Black)
        ' Integer division makes the font 9 points at BlockSize 8, 8 at 6, 7 at 4 and 10 above 12.
        DateFont = New Font("Arial", 10 - 12 \ BlockSize)
        DrawPen = New Pen(Color.White)

        'Draw the Time Chart
        '   First, create a black rectangle slightly larger than the chart
        g.FillRectangle(New SolidBrush(Color.Black), 0, 0, 96 * BlockSize, 30 * BlockSize + 10)
        '   Draw a rectangle border in white
        g.DrawRectangle(New Pen(Color.White), 0, 0, Image.Width, Image.Height)

        'Next, draw the 15 minute markers between cells
        '   (only draw them as distinct tics, not as gridlines)
        Dim TicHeight As Integer = 240
        For Tic = 1 To 95
            XPos = BlockSize * Tic
            ' CInt(True) is -1 in VB, so odd tics are 3 pixels high, even ones 6 and every fourth,
            ' which is an hour, 9.
            TicHeight = 3 - 3 * CInt(Tic Mod 2 = 0) - 3 * CInt(Tic Mod 4 = 0)
            g.DrawLine(DrawPen, XPos, 30 * BlockSize - TicHeight + 10, XPos, 30 * BlockSize + 10)
        Next

        'Next, draw the hour markers underneath the time chart
        For Hour As Integer = 2 To 22 Step 2
            ' A label is placed two cells left of its hour tic: 02:00 starts at 6 * BlockSize,
            ' while its tic is at 8 * BlockSize.
            g.DrawString(Hour.ToString("00", CultureInfo.InvariantCulture) & ":00", DateFont, BrushBlack, 6 * BlockSize + (Hour - 2) * (4 * BlockSize), 30 * BlockSize + 14)
        Next

        'Next, draw day of the month markers on the right side of the time chart
        'First, create grid lines
        DrawPen.Color = Color.FromArgb(255, 32, 32, 32)
        For Days = 1 To 29
            g.DrawLine(DrawPen, 1, BlockSize * Days, 96 * BlockSize + 2, BlockSize * Days)
        Next
        'Next draw the day numbers, skipping every other cell
        '   so the days are centered vertically to the respective row.
        For Days = 2 To 30 Step 2
            ' Only even numbers are drawn, each half a block below the top of the row two above
            ' it, so every label sits across two rows.
            g.DrawString(Days.ToString("0"), DateFont, BrushBlack, 96 * BlockSize + 5, BlockSize \ 2 + (Days - 2) * BlockSize)
        Next
        g.DrawString("Days", DateFont, BrushBlack, 96 * BlockSize + 27, 12 * BlockSize)

        'Now Draw the TimeChart cells representing signals that have been seen and signals that have not been seen
        DrawPen.Width = 1
        DrawPen.Color = Color.White
        For CellIndex = 0 To TimeChart.Count - 1
            ' The cell at index 197 lands in row 2 and column 5, which at BlockSize 6 is X = 31, Y
            ' = 13; the +1 offset and BlockSize - 2 size leave a dark gap between cells.
            YPos = BlockSize * (CellIndex \ 96) + 1
            XPos = BlockSize * (CellIndex Mod 96) + 1

            If TimeChart(CellIndex).State = 2 Then
                'Signals Seen
                BrushGood.Color = Color.Green
                g.FillRectangle(BrushGood, XPos, YPos, BlockSize - 2, BlockSize - 2)
            ElseIf TimeChart(CellIndex).State = 1 Then
                'Signals NOT Seen
                BrushGood.Color = Color.Red
                g.FillRectangle(BrushGood, XPos, YPos, BlockSize - 2, BlockSize - 2)
            End If

            ' A selected cell gets a white outline over its fill; GetTimeChart clears Selected on
            ' every cell it fills, so its images carry no outlines.
            If TimeChart(CellIndex).Selected = True Then
                g.DrawRectangle(DrawPen, XPos - 1, YPos - 1, BlockSize - 2, BlockSize - 2)
            End If
        Next

        DrawPen.Dispose()
        BrushBlack.Dispose()
        BrushGood.Dispose()
        DateFont.Dispose()
        g.Dispose()

        ' Only the drawing tools are disposed here; the bitmap stays alive for the caller, and
        ' GetTimeChart disposes it after encoding.
        Return Image

    End Function


End Class
