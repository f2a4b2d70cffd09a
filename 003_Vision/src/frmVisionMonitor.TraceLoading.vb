Option Explicit On
Option Infer On
Imports System.IO
Imports System.Data.SQLite
Imports System.Text
Imports System.Math
Imports System.Reflection
Imports ComponentOwl.BetterListView
Imports System.ComponentModel

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

#Region "Public Declarations"

#End Region
#Region "BaseStationListview methods"

    Friend Sub LoadAllTraces(boolClearMarker As Boolean)
        ' Invoke a separate thread if necessary
        If Me.InvokeRequired Then
            Dim dlg As New LoadTracesDelegate(AddressOf LoadAllTraces)
            Me.Invoke(dlg, New Object() {boolClearMarker})
        Else
            'Check if we have a monitor database
            If Not Check4MonitorDB() Then
                'Monitor DB not found
                blvBaseStations.Clear()
                TimerMonitor.Stop()
                Exit Sub
            End If

            OverFlowWarning = False

            Dim db As New SQLiteConnection()
            Dim cmd As New SQLiteCommand
            Dim rdr As SQLiteDataReader
            Dim strSQL As String
            Dim i As Integer
            Dim intMonitorIndex As Integer = 0
            Dim MinutesFromLastOK As Long
            Dim Monitor As MonitorInfo = Nothing
            Dim LastOK As DateTime
            Dim p As New Pen(Color.Black)
            Dim Result As New BetterListViewItem
            Dim result2 As New BetterListViewSubItem
            Dim b As Bitmap = New Bitmap(1, 1)
            Dim g As Graphics = Graphics.FromImage(b)
            Dim LastOnline As Boolean = False

            'Check if we have a traces database
            If IO.File.Exists(My.Settings.ActiveDBPath & "\BaseStationMonitor.db") Then
                Me.Enabled = True               'Tell me we can search all traces
            Else
                Me.Enabled = False              'Tell me we cannot search traces
                Exit Sub                        'Exit because there's no point in doing any work
            End If

            UpdateDataBase()

            If boolClearMarker = True Then
                lblTraceMarker.Text = ""
                TraceMarker.X = 0
                TraceMarker.Y = 0
            End If
            SelectedChannels.Clear()                               'No selected channels
            SelectedChannelTraceData = Nothing
            ActiveSubitem = Nothing                                 'No selected item
            CurrentMask = Nothing                                   'No mask
            UpdateGraphs()
            ShutDown = True                                         'We want to stop the timerPlot during load 
            TimerMonitor.Stop()                                     'So Stop the timer
            EnableParamFields(False)                                'No mask defined, so we turn off the threshold text boxes (external mask amp and freq)
            blvBaseStations.Clear()                                 'and we clear the listview

            ' Create a new connection
            db.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)

            ' Open the connection
            If OpenDB(db) = True Then

                'GEt the list of all groups, so we can put the BS in the correct group
                cmd = New SQLiteCommand("SELECT GroupName FROM Groups", db)
                Try
                    rdr = cmd.ExecuteReader
                    While rdr.Read()
                        Dim GroupName As String = CStr(rdr.GetValue(0))
                        blvBaseStations.Groups.Add(GroupName, GroupName)
                    End While
                    ' A reader left open keeps its lock on the file after the connection closes.
                    rdr.Close()
                Catch ex As Exception
                    Console.WriteLine("{0} - {1}", MethodBase.GetCurrentMethod(), ex.Message)
                    ' The load ends here (no Groups table in an older database), but the
                    ' connection is closed and the timer runs again.
                    db.Close()
                    ShutDown = False
                    TimerMonitor.Start()
                    Exit Sub
                End Try

                'Load the chart type from the settings table
                Dim ChartType As Integer
                ChartType = TimeChartTypes.Day_1 '(default)
                cmd = New SQLiteCommand("SELECT * FROM Settings", db)
                rdr = cmd.ExecuteReader
                If rdr.Read() Then
                    ChartType = rdr.GetValue(0)
                    MaxChannelsPerBS = rdr.GetValue(1)
                    If rdr.FieldCount > 2 Then
                        boolDontPing = rdr.GetValue(2)
                    End If
                End If
                rdr.Close()
                SetTimeChartSize(CType(ChartType, TimeChartTypes), False)

                'Then, create as many columns as necessary...
                blvBaseStations.Columns.Add("Base Station", 104)
                If MaxChannelsPerBS > 1 Then
                    Dim ColWidth As Integer
                    ColWidth = 336 \ MaxChannelsPerBS             'Integer division (without remainder)

                    If MaxChannelsPerBS < 18 Then
                        For i = 1 To MaxChannelsPerBS
                            blvBaseStations.Columns.Add(i.ToString, ColWidth)       'Add a column per channel with headers
                        Next
                        blvBaseStations.HeaderStyle = BetterListViewHeaderStyle.Nonclickable     'We don't want to show buttons
                    Else
                        For i = 1 To MaxChannelsPerBS                                    'No header
                            blvBaseStations.Columns.Add("", ColWidth)                    'Add a column per channel without header
                        Next
                        blvBaseStations.HeaderStyle = BetterListViewHeaderStyle.None     'We don't want to show header
                    End If

                    If MaxChannelsPerBS = 6 Then
                        BarWidth = 30
                    End If
                    If MaxChannelsPerBS = 12 Then
                        BarWidth = 10
                    End If
                    If MaxChannelsPerBS = 18 Then
                        BarWidth = 6
                    End If
                    If MaxChannelsPerBS = 24 Then
                        BarWidth = 4
                    End If
                    blvBaseStations.View = BetterListViewView.Details
                    blvBaseStations.MultiSelect = False
                Else
                    BarWidth = 60
                    blvBaseStations.View = BetterListViewView.LargeIcon
                    blvBaseStations.MultiSelect = True
                End If

                'First, load all the base stations
                strSQL = "SELECT BaseStationName, Description, Latitude, Longitude, URL, TracesDatabase, LastFail, Status, Contact, GroupName, Options, Height FROM BaseStations"
                cmd = New SQLiteCommand(strSQL, db)
                Try
                    rdr = cmd.ExecuteReader()
                Catch ex As Exception
                    Console.WriteLine("{0} - {1}", MethodBase.GetCurrentMethod(), ex.Message)
                    Exit Sub
                End Try

                blvBaseStations.BeginUpdate()                               'Don't refresh the ListView
                blvBaseStations.Items.Clear()

                'Create new bitmap to store the traces
                b = New Bitmap(BarWidth + 4, 12)
                g = Graphics.FromImage(b)
                g.Clear(blvBaseStations.BackColor)  'Fills background
                g.DrawRectangle(p, 0, 0, BarWidth + 1, 4)
                g.DrawRectangle(p, 0, 7, BarWidth + 1, 4)

                If rdr.HasRows Then

                    While rdr.Read()                                        'For each base station
                        Monitor = New MonitorInfo                           'Nothing is kept from the previous station
                        MinutesFromLastOK = 0
                        LastOnline = False
                        If Not rdr.IsDBNull(1) Then Monitor.Description = rdr.GetString(1)
                        If Not rdr.IsDBNull(2) Then Monitor.Latitude = rdr.GetValue(2)
                        If Not rdr.IsDBNull(3) Then Monitor.Longitude = rdr.GetValue(3)
                        If Not rdr.IsDBNull(4) Then Monitor.URL = rdr.GetString(4)
                        If Not rdr.IsDBNull(5) Then Monitor.TraceTable = rdr.GetString(5)

                        If Not rdr.IsDBNull(6) Then
                            Try
                                LastOK = CDate(rdr.GetString(6))
                                MinutesFromLastOK = DateDiff(DateInterval.Minute, LastOK, Now)
                            Catch ex As Exception
                                MinutesFromLastOK = 0
                            End Try
                        End If
                        If Not rdr.IsDBNull(7) Then LastOnline = (rdr.GetByte(7) = 0)

                        If Not rdr.IsDBNull(8) Then Monitor.Contact = rdr.GetString(8) Else Monitor.Contact = ""
                        If Not rdr.IsDBNull(9) Then Monitor.GroupName = rdr.GetString(9) Else Monitor.GroupName = ""
                        If Not rdr.IsDBNull(10) Then Monitor.Options = Decrypt(rdr.GetString(10)) Else Monitor.Options = ""
                        If Not rdr.IsDBNull(11) Then Monitor.Height = rdr.GetValue(11) Else Monitor.Height = Nothing

                        If Not IsNothing(Monitor.Latitude) Then
                            If Not IsNothing(Monitor.URL) Then
                                If Not IsNothing(Monitor.TraceTable) Then
                                    'First check if lat, long, URL and tracedb are present. If not, skip this BS

                                    'Then check if it matches 'visible on map' criterium, fail since criteriums, if needed
                                    If CurrentFilter = BSFilter.None OrElse (CurrentFilter = BSFilter.ByMap AndAlso MapBounds.Contains(New PointF(CType(Monitor.Latitude, Single), CType(Monitor.Longitude, Single)))) OrElse (CurrentFilter = BSFilter.ByFailLast AndAlso LastOnline) OrElse (CurrentFilter = BSFilter.ByFailHour AndAlso MinutesFromLastOK <= 60L) OrElse (CurrentFilter = BSFilter.ByFailDay AndAlso MinutesFromLastOK <= 1440) Then
                                        'Then just load a dummy trace into the tracebar column(s) and have the program run ForceCacheRebuild to generate real ones
                                        Monitor.Name = rdr.GetString(0)                 'Store the name for the BS
                                        SetMonitorToolstripLabelText(lblStatus, "Loading traces for " & Monitor.Name, Me.BackColor, Color.Black)
                                        Try
                                            If Not SplashScreen1.IsDisposed Then
                                                SplashScreen1.UpdateProgress("Loading traces for " & Monitor.Name)
                                            End If
                                        Catch ex As Exception
                                            Console.WriteLine("{0} - {1}", MethodBase.GetCurrentMethod(), ex.Message)
                                        End Try

                                        Application.DoEvents()

                                        Result = blvBaseStations.Items.Add(Monitor.Name, Monitor.Name, -1)             'Add the base station name to the listview
                                        Result.UseItemStyleForSubItems = False
                                        If Monitor.GroupName.Length > 0 Then
                                            Result.Group = blvBaseStations.Groups(Monitor.GroupName)
                                        End If
                                        Monitor.MonitorIndex = intMonitorIndex
                                        Result.Tag = Monitor
                                        intMonitorIndex += 1
                                        For tmp = 1 To MaxChannelsPerBS
                                            result2 = Result.SubItems.Add(CType(b, Image))               'Add the trace to the LV
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    End While
                End If
                rdr.Close()
                If MaxChannelsPerBS > 1 AndAlso MaxChannelsPerBS < 4 Then
                    'Now set (with few channels) the centre frequencies as Column Header
                    For i = 1 To MaxChannelsPerBS
                        cmd = New SQLiteCommand("SELECT Frequency FROM Ports WHERE PortNumber=" & i.ToString, db)
                        rdr = cmd.ExecuteReader
                        If rdr.Read Then
                            blvBaseStations.Columns(i).Text = i.ToString & ". (" & FormatFrequency(rdr.GetValue(0), "F4") & ")"
                        Else
                            blvBaseStations.Columns(i).Text = i.ToString
                        End If
                        rdr.Close()
                    Next
                End If
                rdr.Dispose()
                db.Close()
                LoadMaskList()

            End If
            blvBaseStations.EndUpdate()                           'Start updating the list view again
            g.Dispose()
            p.Dispose()
            cmd.Dispose()
            db.Dispose()
            Result.Dispose()
            result2.Dispose()

            GC.Collect()

            Dim ErrorList As New List(Of String)

            'Get last monitor options
            For Each Item In blvBaseStations
                Monitor = CType(Item.Tag, MonitorInfo)

                If Not (Monitor.Options.Contains("/400") OrElse Monitor.Options.Contains("/0400") OrElse Monitor.Options.Contains("/9400")) Then
                    'The stored options lack option 400, so we load the current options from the monitor
                    Dim LastOptions As String = ""

                    Try
                        If Not SplashScreen1.IsDisposed Then
                            SplashScreen1.UpdateProgress("Loading options for " & Monitor.Name)
                        End If
                    Catch ex As Exception
                        Console.WriteLine("{0} - {1}", MethodBase.GetCurrentMethod(), ex.Message)
                    End Try

                    SetMonitorToolstripLabelText(lblStatus, "Loading options for " & Monitor.Name, Me.BackColor, Color.Black)
                    Application.DoEvents()

                    If UpdateMonitorOptions(Monitor, LastOptions) Then
                        Item.Tag = Monitor
                        If Not (LastOptions.Contains("/400") OrElse LastOptions.Contains("/0400") OrElse LastOptions.Contains("/9400")) Then
                            Item.Text = String.Format("{0} {1}", ChrW(&H26A0), Monitor.Name)
                            ErrorList.Add(String.Format("{0}- {1} ({2})", vbCrLf, Monitor.Name, Monitor.URL))
                        End If
                    Else
                        Item.Text = String.Format("{0} {1}", ChrW(&H26A0), Monitor.Name)
                        ErrorList.Add(String.Format("{0}- {1} ({2})", vbCrLf, Monitor.Name, Monitor.URL))
                    End If
                End If
            Next

            If ErrorList.Count > 0 Then

                Dim strMsg As String = String.Format("The following monitors lack option 400, which is necessary to collect traces. Certain program features will be disabled for these monitors:{0}{1}", vbCrLf, Join(ErrorList.ToArray, ""))

                If Me.Visible AndAlso (SplashScreen1.IsDisposed OrElse SplashScreen1.Visible = False) Then
                    'Progress bar is not around, so nobody else will pop up a window
                    MsgBox(strMsg, MsgBoxStyle.Information, Me.Tag)
                Else
                    'The form is not shown yet or the splashScreen is still open, so the MSGBox would end up in the background
                    strLoadMsg = strMsg
                End If
            Else
                strLoadMsg = ""
            End If

            GPSSrc.Latitude = -1
            GPSSrc.Longitude = -1

            SetMonitorToolstripLabelText(lblStatus, "Database location: " & My.Settings.ActiveDBPath, Me.BackColor, Color.Black)
            Me.Text = "Trace Monitor - " & My.Settings.ActiveDBPath
            ShutDown = False                                    'We can now restart the timerPlot

            MapIsLoaded = False
            LoadMonitorMap(True)

            TimerMonitor.Interval = 500
            TimerMonitor.Start()
        End If
    End Sub

    Private Sub LoadMaskList()
        Dim dbLocal As New SQLiteConnection
        Dim cmd As New SQLiteCommand
        If Not Check4MonitorDB() Then
            Exit Sub                'Monitor DB not found
        End If
        ' Create a new connection
        dbLocal.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
        ' Open the connection
        If OpenDB(dbLocal) Then

            comboMaskList.Items.Clear()
            comboMaskList.Items.Add("[None]")

            Dim rdr As SQLiteDataReader
            Dim strSQL As String
            strSQL = "SELECT LimitLineName FROM LimitLines"
            cmd = New SQLiteCommand(strSQL, dbLocal)
            rdr = cmd.ExecuteReader

            While rdr.Read()
                comboMaskList.Items.Add(rdr.GetString(0))
            End While
            rdr.Close()

            dbLocal.Close()
        End If
    End Sub

    Private Sub SourceHunterToolStripButton_Click(sender As Object, e As EventArgs) Handles SourceHunterToolStripButton.Click
        If blvBaseStations.SelectedIndices.Count > 0 Then
            FindBaseStationInList(blvBaseStations.SelectedIndices(0) + 1)
        Else
            FindBaseStationInList(0)
        End If
    End Sub

    Private Sub ToolStripTextBox1_TextChanged(sender As Object, e As EventArgs) Handles ToolStripTextBox1.TextChanged
        FindBaseStationInList(0)
    End Sub

    Private Sub FindBaseStationInList(StartAt As Integer)
        Dim boolFound As Boolean = False
        For loopVar As Integer = StartAt To blvBaseStations.Items.Count - 1
            Dim mon As BetterListViewItem = blvBaseStations.Items.Item(loopVar)
            If mon.ToString.ToUpper.Contains(ToolStripTextBox1.Text.ToUpper()) Then
                blvBaseStations.SelectedItems.Clear()
                mon.Selected = True
                mon.EnsureVisible()
                boolFound = True
                Exit For
            End If
        Next
        If Not boolFound And StartAt > 0 Then
            FindBaseStationInList(0)
        End If
    End Sub

#End Region

#Region "Traces functions"

    Private Sub pctrTimeChart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctrTimeChart.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            'Get the status of the CTRL button
            Dim CTRLPressed As Boolean = (Control.ModifierKeys = Keys.Control)

            Dim clickedTrace As Integer = ((e.X - 1) \ TimeChartBlockSize) + (TimeChartBlocksPerRow * (((TimeChartRows - 0) * TimeChartBlockSize - (e.Y) - 1) \ TimeChartBlockSize))
            If clickedTrace >= 0 AndAlso clickedTrace < TimeChartRows * TimeChartBlocksPerRow AndAlso (e.X - 1) \ TimeChartBlockSize < TimeChartBlocksPerRow Then               'Did we click a valid block?
                If Not CTRLPressed Then
                    ClearTimeChartSelection()
                    'display this colour square's time
                    TimeChart(clickedTrace).Selected = True             'Store that this trace has been checked
                    RedrawSelectedTraces()
                End If
                'And we set the date and time on the box (if this trace didn't exist before, it will initially show 1/1/1900)
                If TimeChart(clickedTrace).TimeStamp > DateSerial(2010, 1, 1) Then
                    lblTraceTime.Text = TimeChart(clickedTrace).TimeStamp.ToString("F")
                Else
                    lblTraceTime.Text = "..."
                End If
            Else
                lblTraceTime.Text = "..."
            End If
        End If
    End Sub

    Private Sub pctrTimeChart_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctrTimeChart.MouseMove

        'Same as mouse-down, but with CTRL pressed we add to the selection, so we can select ranges
        If e.Button = Windows.Forms.MouseButtons.Left Then
            'The chart has no coördinates for the blocks, so we calculate them

            Dim CTRLPressed As Boolean = (Control.ModifierKeys = Keys.Control)      'We need this for both setting and not setting selection
            Dim clickedTrace As Integer = ((e.X - 1) \ TimeChartBlockSize) + (TimeChartBlocksPerRow * (((TimeChartRows - 0) * TimeChartBlockSize - (e.Y) - 1) \ TimeChartBlockSize))
            If clickedTrace >= 0 AndAlso clickedTrace < TimeChartRows * TimeChartBlocksPerRow AndAlso (e.X - 1) \ TimeChartBlockSize < TimeChartBlocksPerRow Then               'Did we click a valid block?
                'First erase the previous selection, but only if ctrl not pressed
                If CTRLPressed Then
                    If Not TimeChart(clickedTrace).Selected Then
                        TimeChart(clickedTrace).Selected = True             'Store that this trace from/up to the trace we want has been selected
                        RedrawSelectedTraces()
                    End If
                Else
                    ClearTimeChartSelection()
                    TimeChart(clickedTrace).Selected = True             'Store that this trace has been checked
                    RedrawSelectedTraces()
                End If
                'The status label shows the date and time of the block that's hovering
                If TimeChart(clickedTrace).TimeStamp > DateSerial(2010, 1, 1) Then          'If we had an erroneous previous record
                    lblTraceTime.Text = TimeChart(clickedTrace).TimeStamp.ToString("F")
                Else
                    lblTraceTime.Text = "..."
                End If
            Else
                lblTraceTime.Text = "..."
            End If
        End If
    End Sub


#End Region


End Class
