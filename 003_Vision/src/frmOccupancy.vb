Option Compare Text

Imports System.Data.SQLite
Imports System.IO
Imports VisionAPI
Imports System.Text
Imports ComponentOwl.BetterListView

Public Class frmOccupancy
    ''' <summary>
    ''' One database's traces for one port, as parallel arrays: entry i of Traces, Times, StartFreq
    ''' and StopFreq describes the same row, and only indices below TraceCount are valid. StartFreq
    ''' and StopFreq are in Hz; the report divides them by 1,000,000 to compare with the MHz text
    ''' boxes.
    ''' </summary>
    Public Structure ChannelData
        Dim TraceCount As Integer
        Dim TraceTable As String
        Dim Traces() As String
        Dim Times() As String
        Dim StartFreq() As Long
        Dim StopFreq() As Long
    End Structure

    ''' <summary>
    ''' Carries a percentage from 0 to 100; 0 also resets the bar, and bttnCapture_Click raises -1
    ''' before an I/Q capture.
    ''' </summary>
    Public Event ShowProgress(ByVal Status As Integer)
    ''' <summary>
    ''' 0 for ascending and 1 for descending; passed to ValueItemComparer when a report column
    ''' header is clicked.
    ''' </summary>
    Private SortOrder% = 0
    ''' <summary>
    ''' The last owner file loaded or saved; GenerateOccupancyReport reapplies it to the new rows
    ''' when the file still exists.
    ''' </summary>
    Private strOwnersFile$ = ""

    ''' <summary>
    ''' Upper limit on traces read from one database by GetTracesFromDB; later rows in TraceTime
    ''' order are dropped.
    ''' </summary>
    Private MaxRows As Integer = 10000

    Private LastModulationPlayed As AMFM = AMFM.FM

    ''' <summary>
    ''' Declared WithEvents so that a click on a recent-folder entry reaches m_MruList_OpenFile.
    ''' </summary>
    Private WithEvents m_MruList As New clsMRU

    ''' <summary>
    ''' One monitor object serves capture, AM/FM playback and saving, so the samples from the last
    ''' capture stay in it until the next capture.
    ''' </summary>
    Private monitor As New RSM

    Friend Sub frmOccupancy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblCursorLocation.BorderStyle = BorderStyle.None
        ' Restores the threshold that FormClosing stores under the same keys; on first run the
        ' default is an empty box.
        txtUsageThreshold.Text = GetSetting("VisonReportGen", "Settings", "PowerThreshold", "")

        'Initialize the Most Recently Used File list object.
        m_MruList.Init( _
            "VisonReportGen", _
            RecentDatabaseLocationsToolStripMenuItem, 10, RecentDatabaseLocationsToolStripMenuItem.Image)

        lblRootFolder.Text = "Vision Occupancy Report Generator - Version: " & Application.ProductVersion & " - " & My.Application.Info.Copyright

        MenuStrip1.SendToBack()
    End Sub

    Private Sub frmOccupancy_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' StopListening is raised before closing, and DoEvents lets pending messages run before
        ' the threshold is written to the settings store.
        StopListening = True
        Application.DoEvents()
        SaveSetting("VisonReportGen", "Settings", "PowerThreshold", txtUsageThreshold.Text)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Sorts the folder names oldest first by the folder creation time, using a bubble sort that
    ''' swaps names and times together so that each name stays paired with its time. Times 3, 1, 2
    ''' become 1, 2, 3 after two passes.
    ''' </summary>
    Private Sub SortFolders(ByRef Folders() As String)
        'Sort the folders in chronological order, by the create time stamp.
        Dim strTemp As String
        Dim x As Integer = 0
        ' Times is parallel to Folders. An empty Folders gives an empty Times array, and the outer
        ' loop then does not run.
        Dim Times(0 To Folders.Length - 1) As Date
        Dim tm As Date
        For Each strFolder As String In Folders
            Times(x) = Directory.GetCreationTime(strFolder)
            x += 1
        Next

        ' Each pass carries the latest remaining time up to position Top, so the tail of the array
        ' is already sorted.
        For Top As Integer = Folders.Length - 1 To 1 Step -1
            For Inner As Integer = 1 To Top
                ' Only a strictly later time is swapped, so folders created at the same moment
                ' keep their order.
                If Times(Inner - 1) > Times(Inner) Then
                    tm = Times(Inner)
                    Times(Inner) = Times(Inner - 1)
                    Times(Inner - 1) = tm

                    strTemp = Folders(Inner)
                    Folders(Inner) = Folders(Inner - 1)
                    Folders(Inner - 1) = strTemp
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Adds up the size in bytes of every .db file under path, subfolders included; other files are
    ''' not counted. OpenArchiveFolder divides the result by 1024 twice to show MiB.
    ''' </summary>
    Private Function GetDirectorySize(ByVal path As String) As Long
        Dim arr() As String = Directory.GetFiles(path, "*.db", SearchOption.AllDirectories)
        Dim FileSize As Long = 0
        For Each Filename As String In arr
            Dim file As New FileInfo(Filename)

            FileSize += file.Length
        Next

        Return FileSize
    End Function

    Friend Sub GenerateOccupancyReport()
        ' The cursor is saved and the settings panel is disabled for the whole run, and both are
        ' restored at the end whatever branch is taken.
        Dim crsrPrev As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
        pnlSettings.Enabled = False

        Dim AllTraces As ChannelData
        ' Port numbers are 1-based. With no channel selected SelectedIndex is -1, Channel becomes
        ' 0, and the whole report is skipped while the list stays cleared.
        Dim Channel As Integer = ComboChannel.SelectedIndex + 1
        blvReport.Items.Clear()
        Dim TraceString As String
        Dim DBFile As String
        Dim intIntervals As Integer
        Dim Power(,) As Single
        Dim HistoPower(,) As Integer
        Dim FailTimes(,) As Integer
        Dim PassTimes(,) As Integer
        Dim PassPoints() As Integer
        Dim Freq As Double
        Dim sglPower As Single
        Dim PointPower() As Single
        Dim Point As Integer, Bin As Integer
        Dim TimeBin As Integer
        Dim Power_Index As Integer
        Dim start_time As Date
        Dim freq_lo, freq_hi As Double
        Dim PowerBin As Integer

        If Channel > 0 Then
            blvReport.BeginUpdate()
            ' A failed TryParse sets its result to 0, which the range test below rejects. Start
            ' and stop are in MHz and the channel width is in kHz.
            Double.TryParse(txtStartFreq.Text, Globalization.NumberStyles.Any, ci, FreqStart)
            Double.TryParse(txtStopFreq.Text, Globalization.NumberStyles.Any, ci, FreqStop)
            Double.TryParse(txtChannelWidth.Text, Globalization.NumberStyles.Any, ci, ChannelWidth)
            If FreqStart > 0 AndAlso FreqStop > FreqStart AndAlso ChannelWidth > 0 Then

                ' The threshold is read only when the range is valid; an unreadable threshold
                ' becomes 0 dBm.
                Single.TryParse(txtUsageThreshold.Text, Globalization.NumberStyles.Any, ci, PowerThreshold)

                ' Number of channel bins, counting both ends: 450 to 451 MHz at 12.5 kHz gives
                ' 1000 * 1 / 12.5 + 1 = 81 bins, centred at 450.0000, 450.0125, up to 451.0000.
                intIntervals = CInt(1000 * (FreqStop - FreqStart) / ChannelWidth) + 1

                ' Per bin: 0 = number of traces that reached the bin, 1 = minimum, 2 = maximum, 3
                ' = power sum (later the mean), 4 = number of power points summed.
                ReDim Power(0 To intIntervals - 1, 0 To 4)
                ' 75 power classes 2 dB wide per bin, index (130 + dBm) / 2 clamped to 0..74, so
                ' -130 dBm falls in 0, -80 dBm in 25 and anything from about +18 dBm up in 74.
                ReDim HistoPower(0 To intIntervals - 1, 0 To 74)
                ' 96 quarter-hour slots of the day per bin, counting points above the threshold
                ' (Fail) and at or below it (Pass).
                ReDim FailTimes(0 To intIntervals - 1, 0 To 95)
                ReDim PassTimes(0 To intIntervals - 1, 0 To 95)
                ' Number of in-range traces per quarter hour, across all bins.
                ReDim PassPoints(0 To 95)

                ' Bin width in MHz: 12.5 kHz gives 0.0125.
                Dim BinFactor As Double = ChannelWidth / 1000

                ' The minimum starts at Single.MaxValue and the maximum at -200 so that the first
                ' real sample replaces both.
                For Bin = 0 To intIntervals - 1
                    Power(Bin, 0) = 0   'Sample count
                    Power(Bin, 1) = Single.MaxValue   'Min
                    Power(Bin, 2) = -200  'Max
                    Power(Bin, 3) = 0   'Sum of samples for average
                    Power(Bin, 4) = 0   'Number of samples for average
                Next

                RaiseEvent ShowProgress(0)
                ' GPS is cleared so that the loop below looks up the location from the first
                ' database that yields one.
                GPS = ""
                Dim intProgress As Integer = 0
                For Each itm As Object In ListView1.CheckedItems
                    ' A rooted name is the root folder itself, which
                    ' OpenArchiveFolder lists as a full path. Every other name is relative to
                    ' RootFolder.
                    If Path.IsPathRooted(itm.text) Then
                        DBFile = itm.text & "\" & ComboFilename.Text
                    Else
                        DBFile = RootFolder & "\" & itm.text & "\" & ComboFilename.Text
                    End If

                    lblFilename.Text = itm.text

                    ' A folder without the chosen file is skipped but still counts toward the
                    ' progress percentage.
                    If File.Exists(DBFile) Then
                        'Find most recent BaseStationMonitor database
                        If GPS.Length = 0 Then GPS = GetGPSFromDB(DBFile)

                        ' A database that cannot be read contributes no traces. The structure is
                        ' reused from the previous folder, so TraceCount is set to 0 to keep old
                        ' arrays from being read.
                        Try
                            AllTraces = GetTracesFromDB(DBFile, Channel)
                        Catch ex As Exception
                            Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
                            AllTraces.TraceCount = 0
                        End Try

                        For Trace As Integer = 0 To AllTraces.TraceCount - 1
                            'Make sure trace overlaps the requested frequency window
                            If FreqStart < AllTraces.StopFreq(Trace) / 1000000 AndAlso FreqStop > AllTraces.StartFreq(Trace) / 1000000 Then   'Within range
                                'Get the snapshot start hour and minute
                                start_time = TimeValue(AllTraces.Times(Trace))
                                freq_lo = AllTraces.StartFreq(Trace) / 1000000
                                freq_hi = AllTraces.StopFreq(Trace) / 1000000

                                ' Minutes since midnight divided by 15: 13:47 gives 827 \ 15 = 55.
                                ' Math.Min keeps the slot within 0..95.
                                TimeBin = Math.Min((60 * start_time.Hour + start_time.Minute) \ 15, 95)
                                PassPoints(TimeBin) += 1
                                ' TraceData is comma-separated text; quotes are removed before
                                ' splitting.
                                TraceString = AllTraces.Traces(Trace).Replace("""", "")
                                Dim TraceArray() As String = TraceString.Split(","c)
                                ' Points run from low to high frequency, so bins only increase
                                ' along a trace; LastBin makes each trace count once in Power(Bin,
                                ' 0), however many of its points fall in that bin.
                                Dim LastBin As Integer = -1

                                ReDim PointPower(0 To TraceArray.Length - 1)
                                For Point = 0 To PointPower.Length - 1
                                    ' Each stored '.' is replaced with SystemDot before parsing
                                    ' with ci. A point that does not parse is skipped.
                                    If Single.TryParse(TraceArray(Point).Replace(".", SystemDot), Globalization.NumberStyles.Any, ci, sglPower) Then
                                        ' Points are spread evenly from freq_lo to freq_hi: with
                                        ' 401 points from 450 to 451 MHz, point 200 lies at 450 +
                                        ' 1 * 200 / 400 = 450.5 MHz.
                                        Freq = freq_lo + (freq_hi - freq_lo) * (Point / (PointPower.Length - 1))
                                        ' Rounds to the nearest bin centre, so each bin covers
                                        ' half a width on each side: with 12.5 kHz, 450.006 MHz
                                        ' gives 0.48 and bin 0, and 450.007 MHz gives 0.56 and bin
                                        ' 1.
                                        Bin = CInt((Freq - FreqStart) / BinFactor)
                                        ' A power of exactly 0 is treated as no data, and points
                                        ' whose bin lies outside the window are dropped.
                                        If sglPower <> 0 AndAlso Bin >= 0 AndAlso Bin < intIntervals Then
                                            If Bin > LastBin Then
                                                Power(Bin, 0) += 1 'Sample counter
                                                LastBin = Bin
                                            End If
                                            If sglPower < Power(Bin, 1) Then Power(Bin, 1) = sglPower 'power for minimum
                                            If sglPower > Power(Bin, 2) Then Power(Bin, 2) = sglPower 'power for maximum
                                            Power(Bin, 3) += sglPower 'Power for average
                                            Power(Bin, 4) += 1   'Counter to keep track of how many hits we update

                                            ' Example: -87 dBm gives (130 - 87) / 2 = 21.5, which
                                            ' CInt rounds to 22; the Min and Max clamp it to
                                            ' 0..74.
                                            PowerBin = CInt(Math.Min(Math.Max((130 + sglPower) / 2, 0), 74))
                                            HistoPower(Bin, PowerBin) += 1

                                            ' Only a power strictly above the threshold counts as
                                            ' fail; a power equal to the threshold counts as pass.
                                            If sglPower > PowerThreshold Then
                                                FailTimes(Bin, TimeBin) += 1
                                            Else
                                                PassTimes(Bin, TimeBin) += 1
                                            End If
                                        End If
                                    End If
                                Next 'Point
                                ' DoEvents after each trace keeps the window repainting and
                                ' answering input during long runs.
                                System.Windows.Forms.Application.DoEvents() 'Make sure the PC is responsive, even if this takes a long time.
                            End If
                        Next
                    End If
                    intProgress += 1
                    ' Integer percent of checked folders done: 3 of 8 gives 37.
                    RaiseEvent ShowProgress((100 * intProgress) \ ListView1.CheckedItems.Count)

                    Application.DoEvents()
                Next

                'Now that the power levels have been determined, calculate average and draw bar graph.
                lblFilename.Text = "Creating graphs ..."
                RaiseEvent ShowProgress(0)
                Application.DoEvents()

                ' One 300 x 16 bitmap and one Graphics are reused for every row; each row gets a
                ' clone of the finished drawing.
                Dim ChartHeight As Integer = 16
                Dim BMP As New Bitmap(300, ChartHeight)
                Dim BlackPen As New Pen(Color.Black, 2)
                Dim GDI As Graphics = Graphics.FromImage(BMP)
                Dim BarBrush As New SolidBrush(Color.LightBlue)
                Dim Item As BetterListViewItem
                For Bin = 0 To intIntervals - 1
                    Application.DoEvents()
                    ' Math.Max keeps the divisor at 1 or more when there is only one bin.
                    RaiseEvent ShowProgress(CInt(100 * (Bin / Math.Max(intIntervals - 1, 1))))
                    ' Bins with no samples get no row, so the row numbers (Bin + 1) can have gaps.
                    If Power(Bin, 0) > 0 Then
                        ' Turns the sum into the mean. Column 4 is above 0 whenever column 0 is,
                        ' because both are raised under the same test.
                        Power(Bin, 3) /= Power(Bin, 4)

                        ' Frequency of the bin centre in MHz, shown with five decimals.
                        Freq = FreqStart + Bin * BinFactor

                        Item = blvReport.Items.Add((Bin + 1).ToString("F0"))   'Item number
                        Item.AlignHorizontal = TextAlignmentHorizontal.Center
                        Item.SubItems.Add(Freq.ToString("N5")).AlignHorizontal = TextAlignmentHorizontal.Center
                        'Sub Item Freq
                        Item.SubItems.Add(Power(Bin, 0).ToString).AlignHorizontal = TextAlignmentHorizontal.Center 'Sub Item count
                        Item.SubItems.Add(Power(Bin, 1).ToString).AlignHorizontal = TextAlignmentHorizontal.Center 'Sub Item Min Power
                        Item.SubItems.Add(Power(Bin, 3).ToString).AlignHorizontal = TextAlignmentHorizontal.Center 'Sub Item Mean Power
                        Item.SubItems.Add(Power(Bin, 2).ToString).AlignHorizontal = TextAlignmentHorizontal.Center 'Sub Item Max Power

                        'Determine the color for the graph
                        GDI.Clear(Color.White)
                        ' Chooses colour and group from the selected statistic: group 0 green,
                        ' group 1 yellow, group 2 red. If no statistic button is checked, the row
                        ' gets no group and the bar keeps the previous brush colour.
                        If radioMax.Checked Then
                            If Power(Bin, 2) < PowerThreshold Then
                                BarBrush.Color = Color.Green
                                Item.Group = blvReport.Groups(0)
                            Else
                                BarBrush.Color = Color.Red
                                Item.Group = blvReport.Groups(2)
                            End If
                        ElseIf radioMean.Checked Then
                            ' Mean mode first tests the maximum: a bin whose max is below the
                            ' threshold is green, one whose max reaches it but whose mean is below
                            ' it is yellow, and the rest are red.
                            If Power(Bin, 2) < PowerThreshold Then
                                BarBrush.Color = Color.Green
                                Item.Group = blvReport.Groups(0)
                            ElseIf Power(Bin, 3) < PowerThreshold Then
                                BarBrush.Color = Color.Yellow
                                Item.Group = blvReport.Groups(1)
                            Else
                                BarBrush.Color = Color.Red
                                Item.Group = blvReport.Groups(2)
                            End If
                        ElseIf radioMin.Checked Then
                            If Power(Bin, 1) < PowerThreshold Then
                                BarBrush.Color = Color.Green
                                Item.Group = blvReport.Groups(0)
                            Else
                                BarBrush.Color = Color.Red
                                Item.Group = blvReport.Groups(2)
                            End If
                        End If

                        'Draw pass/marginal/fail status
                        Power_Index = 2 * CInt(140 + Power(Bin, 2)) 'Max
                        GDI.FillRectangle(BarBrush, 0, 0, Power_Index, ChartHeight)
                        BarBrush.Color = Color.Black
                        GDI.DrawLine(BlackPen, Power_Index, 0, Power_Index, ChartHeight)

                        Power_Index = 2 * CInt(140 + Power(Bin, 1)) 'Min
                        GDI.DrawLine(BlackPen, Power_Index, 0, Power_Index, ChartHeight)

                        Power_Index = 2 * CInt(140 + Power(Bin, 3)) 'Mean
                        GDI.DrawLine(BlackPen, Power_Index, 0, Power_Index, ChartHeight)

                        ' A clone is stored because BMP is cleared and redrawn for the next row.
                        Item.SubItems.Add(CType(BMP.Clone, Bitmap))

                        'Add Tag to hold power level statistics
                        Item.SubItems.Add("").AlignHorizontal = TextAlignmentHorizontal.Left
                        ' The Tag carries this bin's histograms for UpdateHistogram and the HTML
                        ' export. Stats.Power has 100 entries but only 0..74 are filled; the rest
                        ' stay 0.
                        Dim Stats As HistogramData
                        ReDim Stats.TimeOfDayPass(0 To 95)
                        ReDim Stats.TimeOfDayFail(0 To 95)
                        ReDim Stats.Power(0 To 99)
                        For x As Integer = 0 To 74
                            Stats.Power(x) = HistoPower(Bin, x)
                        Next
                        For x As Integer = 0 To 95
                            Stats.TimeOfDayFail(x) = FailTimes(Bin, x)
                            Stats.TimeOfDayPass(x) = PassTimes(Bin, x)
                        Next

                        Item.Tag = Stats
                        GC.Collect()
                    End If
                Next
                blvReport.EndUpdate()
            Else
                ' EndUpdate also runs on this path so that the list is repainted before the
                ' message appears.
                blvReport.EndUpdate()
                MsgBox("The frequency range or channel width is not valid. Cannot process.", MsgBoxStyle.Critical, "Invalid entry")
            End If
            ' Owner names are reapplied to the new rows whenever the last owner file still exists,
            ' including after an invalid range, when there are no rows.
            If File.Exists(strOwnersFile) Then LoadOwnerList(strOwnersFile)
        End If

        ' These reset steps run on every path, including when no channel was selected.
        lblFilename.Text = ""

        RaiseEvent ShowProgress(0)
        Application.DoEvents()

        Me.Cursor = crsrPrev
        pnlSettings.Enabled = True
    End Sub

    ''' <summary>
    ''' Finds the monitor address in two steps. The traces file in Folder gives the BaseStationName
    ''' of the first row with this port; then the DBName database in the same folder is searched by
    ''' that name, then by Description, then by TracesDataBase equal to Filename, and the first
    ''' non-empty URL wins. Without a base station name the second database is not opened and "" is
    ''' returned; any exception shows a message and also returns what was found so far.
    ''' </summary>
    Friend Function GetURLFromName(ByVal Folder As String, ByVal Filename As String, ByVal Port As String) As String
        'Returns the URL from the monitor in the given traces file located in the given folder.
        Dim Connection As New SQLiteConnection
        Dim Command As New SQLiteCommand
        Dim URL As String = ""
        Dim BaseStationName As String = ""

        Try
            ' ConnectionString is a format string: {0} takes the folder and {1} the file name.
            Connection.ConnectionString = String.Format(ConnectionString, Folder, Filename)
            If OpenDB(Connection) Then
                ' Port is the channel text, passed as a parameter.
                Command = New SQLiteCommand("SELECT BaseStationName FROM Traces WHERE PortNumber=@Port", Connection)
                Command.Parameters.AddWithValue("@Port", Port)
                Dim Reader As SQLiteDataReader = Command.ExecuteReader
                If Reader.Read Then
                    BaseStationName = Reader.GetString(0)
                End If
                Connection.Close()
            End If

            If BaseStationName.Length > 0 Then
                Connection.ConnectionString = String.Format(ConnectionString, Folder, DBName)
                If OpenDB(Connection) Then
                    Command = New SQLiteCommand("SELECT URL FROM BaseStations WHERE BaseStationName=@Name", Connection)
                    Command.Parameters.AddWithValue("@Name", BaseStationName)
                    Dim Reader As SQLiteDataReader = Command.ExecuteReader
                    If Reader.Read Then
                        URL = Reader.GetString(0)
                    End If

                    ' URL is still empty when the name lookup found no row, so the Description
                    ' column is tried with the same name.
                    If URL.Length = 0 Then  'Not yet resolved
                        Command = New SQLiteCommand("SELECT URL FROM BaseStations WHERE Description=@Name", Connection)
                        Command.Parameters.AddWithValue("@Name", BaseStationName)
                        Reader = Command.ExecuteReader
                        If Reader.Read Then
                            URL = Reader.GetString(0)
                        End If
                    End If

                    ' The last fallback matches the base station row by the traces file name.
                    If URL.Length = 0 Then  'Not yet resolved
                        Command = New SQLiteCommand("SELECT URL FROM BaseStations WHERE TracesDataBase=@TracesDatabase", Connection)
                        Command.Parameters.AddWithValue("@TracesDatabase", Filename)
                        Reader = Command.ExecuteReader
                        If Reader.Read Then
                            URL = Reader.GetString(0)
                        End If
                    End If
                    Connection.Close()
                End If
            End If

        Catch ex As Exception
            Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
            MsgBox("Database access failed.", MsgBoxStyle.Critical)
        End Try

        Command.Dispose()
        Connection.Dispose()

        Return URL
    End Function

    ''' <summary>
    ''' Opens DBName in the folder of the traces file and reads the BaseStations row whose
    ''' TracesDatabase equals the traces file name. It sets MonitorDescription and GPS, either in
    ''' degrees, minutes and seconds or as decimals with five places (45.123456 becomes
    ''' "45.12346°"). With no row or on error, GPS is returned as it was.
    ''' </summary>
    Public Function GetGPSFromDB(ByVal Filename As String) As String
        'Function queries the BaseStationMonitor file for the most recent GPS coordinates.
        Dim Connection As New SQLiteConnection
        Dim Command As New SQLiteCommand
        Dim Query As String
        Dim Reader As SQLiteDataReader

        Try
            Connection.ConnectionString = String.Format(ConnectionString, Path.GetDirectoryName(Filename), DBName)
            Connection.Open()

            Query = "SELECT Description, Latitude, Longitude FROM BaseStations WHERE TracesDatabase=@TracesDatabase"
            Command = New SQLiteCommand(Query, Connection)
            Command.Parameters.AddWithValue("@TracesDatabase", Path.GetFileName(Filename))
            Reader = Command.ExecuteReader

            If Reader.Read Then
                MonitorDescription = Reader.GetValue(0)
                ' Latitude and longitude are joined with ", " in degree-minute-second form and
                ' with "; " in decimal form; the CSV export quotes the value either way.
                If My.Settings.DegMinSec Then
                    GPS = DegreesMinutesSecondsFromDecimal(Reader.GetValue(1), 0, False)
                    GPS &= ", " & DegreesMinutesSecondsFromDecimal(Reader.GetValue(2), 0, False)
                Else
                    GPS = CDbl(Reader.GetValue(1)).ToString("F5") & "°; " & CDbl(Reader.GetValue(2)).ToString("F5") & "°"
                End If
            End If
            Reader.Close()
            Connection.Close()

        Catch ex As Exception
            Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
        End Try

        Command.Dispose()
        Connection.Dispose()

        Return GPS
    End Function

    ''' <summary>
    ''' Reads up to MaxRows traces for one port, oldest first. Errors in opening or querying are not
    ''' caught here and reach the caller, while the Finally still disposes the command and
    ''' connection. Channel is an Integer, so only digits are joined into the SQL text.
    ''' </summary>
    Public Function GetTracesFromDB(ByRef Filename As String, ByVal Channel As Integer) As ChannelData
        'Queries the database file for time-of-day traces matching the specific channel.
        Dim Connection As New SQLiteConnection
        Dim Command As New SQLiteCommand
        Dim Reader As SQLiteDataReader
        Dim AllTraces As New ChannelData : AllTraces.TraceCount = 0
        Dim Query As String

        Application.DoEvents()
        Try
        Connection.ConnectionString = String.Format(ConnectionString, Path.GetDirectoryName(Filename), Path.GetFileName(Filename))
        Connection.Open()

        Query = "SELECT TraceTime, StartFrequency, StopFrequency, TraceData FROM Traces WHERE PortNumber=" & Channel.ToString & " ORDER BY TraceTime ASC"

        Command = New SQLiteCommand(Query, Connection)
        Reader = Command.ExecuteReader

        AllTraces.TraceCount = 0
        ' Arrays are allocated for MaxRows entries and trimmed to TraceCount after reading; zero
        ' rows gives empty arrays.
        ReDim AllTraces.Traces(0 To MaxRows - 1)
        ReDim AllTraces.Times(0 To MaxRows - 1)
        ReDim AllTraces.StartFreq(0 To MaxRows - 1)
        ReDim AllTraces.StopFreq(0 To MaxRows - 1)

        While Reader.Read
            ' A row whose values cannot be converted is logged and skipped; TraceCount is not
            ' raised, so the next row overwrites the partly filled slot.
            Try
                AllTraces.Times(AllTraces.TraceCount) = Reader.GetValue(0)
                AllTraces.StartFreq(AllTraces.TraceCount) = Reader.GetValue(1)
                AllTraces.StopFreq(AllTraces.TraceCount) = Reader.GetValue(2)
                AllTraces.Traces(AllTraces.TraceCount) = Reader.GetValue(3) 'String representing the power trace
                AllTraces.TraceCount += 1
                ' Stops at MaxRows; later rows are never read.
                If AllTraces.TraceCount >= MaxRows Then Exit While
            Catch ex As Exception
                Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
            End Try
        End While
        Reader.Close()
        ' ReDim Preserve keeps the first TraceCount entries and drops the unused tail.
        ReDim Preserve AllTraces.Traces(0 To AllTraces.TraceCount - 1)
        ReDim Preserve AllTraces.Times(0 To AllTraces.TraceCount - 1)
        ReDim Preserve AllTraces.StartFreq(0 To AllTraces.TraceCount - 1)
        ReDim Preserve AllTraces.StopFreq(0 To AllTraces.TraceCount - 1)

        Connection.Close()
        Finally
            Command.Dispose()
            Connection.Dispose()
        End Try

        Return AllTraces
    End Function

    ''' <summary>
    ''' Reads the start and stop frequency of the first Traces row for the port and writes them in
    ''' MHz: 450000000 Hz becomes 450. Errors are only logged.
    ''' </summary>
    Private Sub LoadFrequencies(ByVal filename As String, ByVal Channel As Integer)
        'Loads the start and stop frequency from the given file.  If not available, the text boxes are not changed.
        Dim Drr As SQLiteDataReader
        Dim Cmd As New SQLiteCommand
        Dim Cnxn As New SQLiteConnection
        Dim Str As String
        Try
            Cnxn.ConnectionString = String.Format(ConnectionString, Path.GetDirectoryName(filename), Path.GetFileName(filename))
            Cnxn.Open()

            Str = "SELECT StartFrequency, StopFrequency FROM Traces WHERE PortNumber=" & Channel.ToString
            Cmd = New SQLiteCommand(Str, Cnxn)
            Drr = Cmd.ExecuteReader
            If Drr.Read() Then
                ' Each value is checked for null on its own, so a row with only a start frequency
                ' still updates the start box.
                If Not Drr.IsDBNull(0) Then txtStartFreq.Text = (Drr.GetValue(0) / 1000000).ToString
                If Not Drr.IsDBNull(1) Then txtStopFreq.Text = (Drr.GetValue(1) / 1000000).ToString
            End If
            Drr.Close()

        Catch ex As Exception
            Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
        End Try

        Cmd.Dispose()
        Cnxn.Dispose()
    End Sub

    Private Sub blvReport_ColumnClick(ByVal sender As Object, ByVal eventArgs As ComponentOwl.BetterListView.BetterListViewColumnClickEventArgs) Handles blvReport.ColumnClick
        ' The list's current sort order for the clicked column, as an integer; 0 or 2 maps to
        ' ascending and anything else to descending.
        Dim Order As Integer = CInt(blvReport.SortList.GetSortOrder(eventArgs.ColumnHeader.Index))

        If Order = 0 OrElse Order = 2 Then
            SortOrder = 0 'Ascending
        Else
            SortOrder = 1 'Descending
        End If
        ' The comparer is replaced on every click, so the chosen column and direction take effect
        ' together.
        blvReport.ItemComparer = New ValueItemComparer(eventArgs.ColumnHeader.Index, SortOrder)
    End Sub

    Private Sub blvReport_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles blvReport.SelectedIndexChanged
        UpdateHistogram()
    End Sub

    Friend Sub UpdateHistogram()
        'Graph modes: 0 = Power, 1 = Time-of-day, 2 = I/Q
        bttnCapture.Visible = GraphMode = 2
        bttnPlayAM.Visible = GraphMode = 2
        bttnPlayFM.Visible = GraphMode = 2
        bttnSave.Visible = GraphMode = 2
        ' On the plot, where their Bottom|Left anchor keeps them: Mono does not move these hidden
        ' buttons when the window is scaled and sized, and inside Vision they stayed behind the folders.
        Dim dy As Integer = pctrDistribution.Top + 7 - bttnCapture.Top
        For Each b As Button In {bttnCapture, bttnPlayAM, bttnPlayFM, bttnSave} : b.Top += dy : Next

        ' Draws only when exactly one report row is selected; otherwise the old image stays.
        If blvReport.SelectedItems.Count = 1 Then
            ' The Tag is the HistogramData stored by GenerateOccupancyReport. The I/Q mode does
            ' not use it and draws the last captured samples.
            Dim Stats As HistogramData = blvReport.SelectedItems(0).Tag
            If GraphMode = 0 Then
                pctrDistribution.Image = DrawPowerHistogram(Stats.Power)
            ElseIf GraphMode = 1 Then
                pctrDistribution.Image = DrawTimeOfDayHistogram(Stats)
            ElseIf GraphMode = 2 Then
                ' Before any capture Input_I is Nothing and the I/Q view keeps its previous image.
                If Not IsNothing(Input_I) Then
                    pctrDistribution.Image = Nothing
                    ' Play and save are enabled only when the capture holds samples.
                    bttnPlayAM.Enabled = Input_I.Length > 0
                    bttnPlayFM.Enabled = Input_I.Length > 0
                    bttnSave.Enabled = Input_I.Length > 0
                    pctrDistribution.Image = DrawDataPolar(Input_I, Input_Q, pctrDistribution)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Filters keys in the numeric boxes. Digits pass; Enter moves to the next control and is
    ''' swallowed; Backspace and other control keys pass; a minus sign passes only when the box has
    ''' none and the caret is at the start; SystemDot passes only once; every other key is blocked.
    ''' Typing a second "." into "450.1" is refused.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStartFreq.KeyPress, txtStopFreq.KeyPress, txtUsageThreshold.KeyPress, txtChannelWidth.KeyPress
        Dim txtbox As TextBox = CType(sender, TextBox)


        If Not IsNumeric(e.KeyChar) Then
            If e.KeyChar = vbCr Then
                SelectNextControl(CType(sender, TextBox), True, True, False, True)
                e.Handled = True
            ElseIf e.KeyChar <> ControlChars.Back AndAlso Not Char.IsControl(e.KeyChar) Then
                If Not (e.KeyChar = "-" AndAlso txtbox.Text.IndexOf("-") = -1 AndAlso txtbox.SelectionStart = 0) Then
                    If Not (e.KeyChar = SystemDot AndAlso txtbox.Text.IndexOf(SystemDot) = -1) Then e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws 75 power classes on a 305 x 200 image with the bottom 20 pixels kept for labels. Bars
    ''' are 3 pixels wide every 4 pixels from x = 2, scaled so the largest count is 170 pixels tall.
    ''' Report rows exist only for bins with samples, and each sample adds to a class, so a row's
    ''' counts are never all zero.
    ''' </summary>
    Private Function DrawPowerHistogram(ByVal PwrData() As Integer) As Bitmap
        'Draws the power distribution in the power zone.
        Dim BMP As New Bitmap(305, 200)
        Dim GDI As Graphics = Graphics.FromImage(BMP)
        Dim HistoBrush As New SolidBrush(Color.DeepSkyBlue)
        Dim WhitePen As New Pen(Color.White, 1)
        Dim MaxPwr As Integer, Pwr As Integer

        ' The threshold is read again so a change in the box shows on the next redraw.
        Single.TryParse(txtUsageThreshold.Text, Globalization.NumberStyles.Any, ci, PowerThreshold)
        MaxPwr = PwrData(0)
        'Get maximum number of counts.
        GDI.Clear(Color.White)
        GDI.FillRectangle(Brushes.Black, 0, 0, BMP.Width, BMP.Height - 20)
        For x As Integer = 1 To 74
            If PwrData(x) > MaxPwr Then MaxPwr = PwrData(x)
        Next
        ' Threshold position: -80 dBm gives 4 * 50 / 2 + 2 = 102. The left part of the plot is
        ' tinted dark green and the right part dark red.
        Pwr = CInt((4 * (130 + PowerThreshold) / 2) + 2)

        Dim bg As New SolidBrush(Color.FromArgb(255, 0, 32, 0))
        GDI.FillRectangle(bg, 1, 1, Pwr, BMP.Height - 20)
        bg.Dispose()
        bg = New SolidBrush(Color.FromArgb(255, 32, 0, 0))
        GDI.FillRectangle(bg, Pwr, 1, BMP.Width - Pwr, BMP.Height - 20)

        For x As Integer = 0 To 74
            Pwr = CInt(170 * PwrData(x) / MaxPwr)
            ' A class with any count is drawn at least 2 pixels tall so it stays visible next to a
            ' large peak.
            If Pwr < 2 AndAlso PwrData(x) > 0 Then Pwr = 2
            GDI.FillRectangle(HistoBrush, (x * 4) + 2, BMP.Height - Pwr - 20, 3, Pwr)
        Next

        'Add dividing line at the edge of the PASS range.
        Pwr = CInt((4 * (130 + PowerThreshold) / 2) + 2)
        GDI.DrawLine(WhitePen, Pwr, 0, Pwr, BMP.Height - 20)

        'Add x-axis
        GDI.DrawLine(WhitePen, 0, BMP.Height - 20, BMP.Width, BMP.Height - 20)

        'Label the axis
        GDI.DrawString("-100 dBm", Font, Brushes.Black, 4, BMP.Height - 16)
        GDI.DrawString("-50 dBm", Font, Brushes.Black, 134, BMP.Height - 16)
        GDI.DrawString("0 dBm", Font, Brushes.Black, 266, BMP.Height - 16)

        bg.Dispose()
        HistoBrush.Dispose()
        WhitePen.Dispose()
        GDI.Dispose()

        Return BMP
    End Function

    ''' <summary>
    ''' Draws 96 quarter-hour columns 3 pixels apart from x = 2. Each column stacks pass counts in
    ''' green at the bottom and fail counts in red above them, scaled so the largest pass plus fail
    ''' total is 170 pixels; slots with no data are filled dark gray to the top.
    ''' </summary>
    Private Function DrawTimeOfDayHistogram(ByVal TimeData As HistogramData) As Bitmap
        'Draws the distribution for the time-of-day.
        Dim BMP As New Bitmap(305, 200)
        Dim GDI As Graphics = Graphics.FromImage(BMP)
        Dim HistoBrush As New SolidBrush(Color.FromArgb(34, 34, 34))
        Dim WhitePen As New Pen(Color.White, 1)
        ' The largest pass plus fail total of any slot.
        Dim MaxPwr As Single 'MaxPwr is the maximum value for any pixel, times the number of channels for the given time.
        Dim PassPwr, FailPwr As Integer

        Single.TryParse(txtUsageThreshold.Text, Globalization.NumberStyles.Any, ci, PowerThreshold)
        'Get maximum number of counts.
        GDI.Clear(Color.White)
        GDI.FillRectangle(Brushes.Black, 0, 0, BMP.Width, BMP.Height - 20)
        MaxPwr = TimeData.TimeOfDayFail(0) + TimeData.TimeOfDayPass(0)
        For x As Integer = 1 To 95
            If TimeData.TimeOfDayFail(x) + TimeData.TimeOfDayPass(x) > MaxPwr Then MaxPwr = TimeData.TimeOfDayFail(x) + TimeData.TimeOfDayPass(x)
        Next
        ' A floor of 1 keeps the divisions below defined when no slot has data.
        If MaxPwr = 0 Then MaxPwr = 1

        If MaxPwr = 0 Then
            'Instrument has no data for the day - draw green bar across screen for day or warm-up period.
            For x As Integer = 0 To 95
                GDI.FillRectangle(Brushes.Green, (x * 3) + 2, BMP.Height - PassPwr - 20, 2, PassPwr)
            Next
        Else
            For x As Integer = 0 To 95
                ' Slot with no samples: a full-height gray column marks the gap.
                If TimeData.TimeOfDayFail(x) + TimeData.TimeOfDayPass(x) = 0 Then
                    'No data for this time.

                    GDI.FillRectangle(HistoBrush, (x * 3) + 2, 0, 3, BMP.Height - 20)
                Else
                    PassPwr = CInt(170 * TimeData.TimeOfDayPass(x) / MaxPwr)
                    GDI.FillRectangle(Brushes.Green, (x * 3) + 2, BMP.Height - PassPwr - 20, 2, PassPwr) 'Draw the PASS portion
                    FailPwr = CInt(170 * TimeData.TimeOfDayFail(x) / MaxPwr)
                    ' A red part rounded to a single pixel is drawn 2 pixels tall so it stays
                    ' visible.
                    If FailPwr = 1 Then FailPwr = 2 'Make sure fail pixels are visible
                    GDI.FillRectangle(Brushes.Red, (x * 3) + 2, BMP.Height - PassPwr - FailPwr - 20, 2, FailPwr) 'Draw the FAIL percentage
                End If
            Next
        End If

        'Add vertical gridlines
        WhitePen.DashStyle = Drawing2D.DashStyle.DashDotDot
        ' Width / 6 rounds to 51, so the five dashed lines fall at x = 51, 102, 153, 204 and 255.
        PassPwr = CInt(BMP.Width / 6) 'width between gridlines
        GDI.DrawLine(WhitePen, 1 * PassPwr, 0, 1 * PassPwr, BMP.Height - 20)
        GDI.DrawLine(WhitePen, 2 * PassPwr, 0, 2 * PassPwr, BMP.Height - 20)
        GDI.DrawLine(WhitePen, 3 * PassPwr, 0, 3 * PassPwr, BMP.Height - 20)
        GDI.DrawLine(WhitePen, 4 * PassPwr, 0, 4 * PassPwr, BMP.Height - 20)
        GDI.DrawLine(WhitePen, 5 * PassPwr, 0, 5 * PassPwr, BMP.Height - 20)
        WhitePen.DashStyle = Drawing2D.DashStyle.Solid

        'Add x-axis
        GDI.DrawLine(WhitePen, 0, BMP.Height - 20, BMP.Width, BMP.Height - 20)

        'Label the axis
        GDI.DrawString("4:00", Font, Brushes.Black, 38, BMP.Height - 16)
        GDI.DrawString("8:00", Font, Brushes.Black, 90, BMP.Height - 16)
        GDI.DrawString("Noon", Font, Brushes.Black, 136, BMP.Height - 16)
        GDI.DrawString("4:00", Font, Brushes.Black, 192, BMP.Height - 16)
        GDI.DrawString("8:00", Font, Brushes.Black, 244, BMP.Height - 16)

        HistoBrush.Dispose()
        WhitePen.Dispose()
        GDI.Dispose()

        Return BMP
    End Function

    Private Sub bttnCopy2Clipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCopy2Clipboard.Click
        ' Tries up to 21 times and stops after the first success, letting messages run between
        ' attempts while the clipboard is busy.
        For intCount As Integer = 0 To 20
            Try
                Clipboard.SetImage(pctrDistribution.Image)
                Exit For
            Catch ex As Exception
                Application.DoEvents()
            End Try
        Next
    End Sub

    Private Sub radioTimeOfDayGraph_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioTimeOfDayGraph.CheckedChanged
        ' GraphMode is set on every change, but only the button becoming checked redraws.
        GraphMode = 1 'Time-of-day
        If radioTimeOfDayGraph.Checked Then UpdateHistogram()
    End Sub

    Private Sub radioPower_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioPower.CheckedChanged
        GraphMode = 0 'Power
        If radioPower.Checked Then UpdateHistogram()
    End Sub

    Private Sub radioIQ_CheckedChanged(sender As Object, e As System.EventArgs) Handles radioIQ.CheckedChanged
        GraphMode = 2 'I/Q
        If radioIQ.Checked Then UpdateHistogram()
    End Sub

    Private Sub m_MruList_OpenFile(ByVal file_name As String) _
        Handles m_MruList.OpenFile
        ' Opens a recent root folder the same way as the folder dialog.
        RootFolder = file_name
        OpenArchiveFolder()
    End Sub

    Private Sub OpenFolderLocationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFolderLocationToolStripMenuItem.Click
        Dim dlgFolder As New FolderBrowserDialog
        dlgFolder.Description = "Select Root folder for the Auto-archive you want to process."
        dlgFolder.RootFolder = Environment.SpecialFolder.MyComputer
        ' The dialog starts at the current root folder.
        dlgFolder.SelectedPath = RootFolder
        If dlgFolder.ShowDialog = Windows.Forms.DialogResult.OK Then
            RootFolder = dlgFolder.SelectedPath
            OpenArchiveFolder()
        End If
    End Sub

    ''' <summary>
    ''' Loads a root folder. Every folder under it that holds DBName is listed, sorted by creation
    ''' time, with its .db size in MiB; .db names without "BaseStationMonitor" fill the file combo
    ''' once each. The frequency boxes are then loaded from the first listed folder and all folders
    ''' are checked, ready for GenerateOccupancyReport.
    ''' </summary>
    Friend Sub OpenArchiveFolder()
        ' Stops only when RootFolder is not a folder and holds no DBName file.
        If Not Directory.Exists(RootFolder) AndAlso Not File.Exists(RootFolder & "\" & DBName) Then
            MsgBox("File not found.  Could not load the database.", MsgBoxStyle.Critical)
        Else
            ' Recent-folder entries are added only for interactive use.
            If Not RunningFromAPI Then m_MruList.Add(RootFolder)
            pctrDistribution.Image = Nothing
            ListView1.Items.Clear()
            ComboFilename.Items.Clear()
            lblRootFolder.Text = RootFolder
            ' Each DBName file found at any depth is turned into its parent folder, so a folder
            ' appears once per DBName file it holds.
            Dim strArray() As String = Directory.GetFiles(RootFolder, DBName, SearchOption.AllDirectories)
            Dim DBFilename As String
            For x As Integer = 0 To strArray.Length - 1
                strArray(x) = Directory.GetParent(strArray(x)).FullName
            Next

            SortFolders(strArray)

            For Each strFolder As String In strArray
                ' Only the top level of each folder is searched for traces databases.
                Dim strFileArray() As String = Directory.GetFiles(strFolder, "*.db") 'Table files
                For Each Fn As String In strFileArray
                    DBFilename = Path.GetFileName(Fn)
                    ' String.Contains is case-sensitive despite Option Compare Text.
                    If Not Fn.Contains("BaseStationMonitor") Then
                        ' FindString matches a case-insensitive prefix, so a name is added only
                        ' when no item in the combo starts with it.
                        If ComboFilename.FindString(DBFilename) <= -1 Then ComboFilename.Items.Add(DBFilename)
                    End If
                Next

                ' The root folder is listed as a full path, which the rooted-path tests elsewhere rely on.
                ' Subfolders are listed relative to it, so Root\Site1 is shown as Site1.
                If strFolder.Trim.ToUpper = RootFolder.Trim.ToUpper Then
                    With ListView1.Items.Add(strFolder).SubItems
                        ' Size in MiB with three decimals: 5,242,880 bytes gives 5.000.
                        .Add((GetDirectorySize(strFolder) / 1024 / 1024).ToString("F3"))
                    End With

                Else
                    With ListView1.Items.Add(strFolder.Substring(RootFolder.Length + 1)).SubItems

                        .Add((GetDirectorySize(strFolder) / 1024 / 1024).ToString("F3"))
                    End With
                End If
            Next
            ' Changing SelectedIndex here also runs ComboChannel_SelectedIndexChanged, which
            ' handles both combos and reloads the frequencies.
            If ComboFilename.Items.Count > 0 Then ComboFilename.SelectedIndex = 0
            ComboChannel.Text = CStr(1)

            If ListView1.Items.Count > 0 Then
                If Path.IsPathRooted(ListView1.Items(0).Text) Then
                    ' The first listed folder supplies the frequency boxes, with the same
                    ' rooted-or-relative rule as GenerateOccupancyReport.
                    LoadFrequencies(ListView1.Items(0).Text & "\" & ComboFilename.Text, ComboChannel.SelectedIndex + 1)
                Else
                    LoadFrequencies(RootFolder & "\" & ListView1.Items(0).Text & "\" & ComboFilename.Text, ComboChannel.SelectedIndex + 1)
                End If
            End If

            ' Every folder is checked, so a report covers the whole archive unless the user
            ' unchecks some.
            For Each itm As Object In ListView1.Items
                itm.checked = True
            Next
        End If
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' Clicking the first column header checks all folders when any is unchecked, and unchecks
        ' all when every one is checked: 3 of 5 checked becomes 5 of 5.
        If e.Column = 0 Then
            Dim bolAllChecked As Boolean = (ListView1.CheckedItems.Count < ListView1.Items.Count)
            For Each itm As Object In ListView1.Items
                itm.checked = bolAllChecked
            Next
        End If
    End Sub

    Private Sub GenerateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerateToolStripMenuItem.Click
        ' Explains why nothing happens: no folder loaded, or none checked.
        If ListView1.CheckedItems.Count = 0 Then
            Dim strMessage As String = ""
            If ListView1.Items.Count = 0 Then
                strMessage = "You must load one or more databases from the File menu before a report can be generated."
            Else
                strMessage = "No databases are selected.  Nothing to do."
            End If
            MsgBox(strMessage, MsgBoxStyle.Information)
        Else
            GenerateOccupancyReport()
        End If
    End Sub

    Private Sub ExportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToolStripMenuItem.Click
        Dim dlgSaveFile As New SaveFileDialog
        dlgSaveFile.AddExtension = True
        dlgSaveFile.CheckPathExists = True
        dlgSaveFile.Filter = "HTML files (*.html)|*.html"
        dlgSaveFile.FilterIndex = 1
        dlgSaveFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        dlgSaveFile.OverwritePrompt = True
        If dlgSaveFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            CreateHTMLReport(dlgSaveFile.FileName)
            ' The file is opened with the desktop's default program only if it was written.
            If File.Exists(dlgSaveFile.FileName) Then OpenWithDesktop(dlgSaveFile.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Writes the HTML report in pieces. The header overwrites the file, then rows collect in
    ''' strHTML and are appended, in flat mode when it passes 32000 characters and in grouped mode
    ''' after each row, with a final append at the end. Images are embedded as base64 PNG data URIs,
    ''' so the file needs nothing else to display.
    ''' </summary>
    Friend Sub CreateHTMLReport(ByVal Filename As String)
        Dim strHTML As String
        strHTML = "<html><body>" & vbNewLine
        strHTML &= "<h1>Vision Occupancy Report</h1>" & vbNewLine
        strHTML &= "<h4>Generated: " & Now.ToString("G") & "<br>" & vbNewLine
        strHTML &= "Root folder: " & RootFolder & "<br>" & vbNewLine
        strHTML &= "Power Threshold: " & txtUsageThreshold.Text & " dBm<br>" & vbNewLine
        strHTML &= "Monitor Description: " & MonitorDescription & "</br>" & vbNewLine
        ' The degree sign is written as a character reference in the HTML.
        strHTML &= "Monitor Location: " & GPS.Replace("°", "&#176;") & "</h4>" & vbNewLine

        File.WriteAllText(Filename, strHTML)
        strHTML = ""

        ' Flat mode: one table with every row in list order.
        If ShowGroupsToolStripMenuItem.Checked = False Then
            strHTML &= "<Table border=1 cellpadding=6>" & vbNewLine
            strHTML &= "<tr>"
            For x As Integer = 0 To blvReport.Columns.Count - 1
                strHTML &= "<th>" & blvReport.Columns(x).Text & "</th>"
            Next

            strHTML &= "</tr>" & vbNewLine

            For Each itm As BetterListViewItem In blvReport.Items
                strHTML &= "<tr>"
                For Each sub_itm As BetterListViewSubItem In itm.SubItems
                    ' The bar graph cell is an image; every other cell is its text.
                    If Not IsNothing(sub_itm.Image) Then
                        Dim Stream As New MemoryStream
                        sub_itm.Image.Save(Stream, System.Drawing.Imaging.ImageFormat.Png)
                        strHTML &= "<td><img src=""data:image/png;base64," & Convert.ToBase64String(Stream.ToArray) & """></td>"
                        Stream.Close()
                    Else
                        strHTML &= "<td>" & sub_itm.Text & "</td>"
                    End If
                Next

                strHTML &= "</tr>" & vbNewLine

                ' Optional detail row under each report row: the power histogram across 5 columns
                ' and the time-of-day histogram across 3, both redrawn from the row's Tag.
                If IncludeDetailGraphsInWebReportToolStripMenuItem.Checked Then
                    Dim Stats As HistogramData = itm.Tag
                    Dim Stream As New MemoryStream

                    strHTML &= "<tr>"

                    'Add power distribution graph
                    DrawPowerHistogram(Stats.Power).Save(Stream, System.Drawing.Imaging.ImageFormat.Png)
                    strHTML &= "<td colspan=5><img src=""data:image/png;base64," & Convert.ToBase64String(Stream.ToArray) & """></td>" & vbNewLine
                    Stream.Close()

                    'Add time-of-day distribution
                    Stream = New MemoryStream
                    DrawTimeOfDayHistogram(Stats).Save(Stream, System.Drawing.Imaging.ImageFormat.Png)
                    strHTML &= "<td colspan=3><img src=""data:image/png;base64," & Convert.ToBase64String(Stream.ToArray) & """></td>"
                    Stream.Close()

                    strHTML &= "</tr>" & vbNewLine

                    'Release memory
                    Stream.Dispose()
                    GC.Collect()
                End If
                ' Progress from the row's position in the list.
                RaiseEvent ShowProgress(CInt(100 * (itm.Index / blvReport.Items.Count)))
                Application.DoEvents()

                ' Appends in chunks so the string does not grow over the whole report.
                If strHTML.Length > 32000 Then
                    File.AppendAllText(Filename, strHTML)
                    strHTML = ""
                End If
            Next
            strHTML &= "</Table></body></html>"

        Else
            Dim Grp As BetterListViewGroup

            ' Grouped mode writes the three groups in order, skipping any that are collapsed or
            ' empty, each with its own heading and table.
            For x As Integer = 0 To 2

                Grp = blvReport.Groups(x)
                If Grp.IsExpanded AndAlso Grp.Items.Count > 0 Then
                    strHTML &= "<H2>" & blvReport.Groups(x).Header & "</H2>" & vbNewLine
                    strHTML &= "<Table border=1 cellpadding=6>" & vbNewLine

                    strHTML &= "<tr>"
                    For y As Integer = 0 To blvReport.Columns.Count - 1
                        strHTML &= "<th>" & blvReport.Columns(y).Text & "</th>"
                    Next

                    strHTML &= "</tr>" & vbNewLine

                    For Each itm As BetterListViewItem In blvReport.Items
                        ' A row goes in the table of the group it belongs to, so each row is
                        ' written once.
                        If itm.Group.Equals(blvReport.Groups(x)) Then
                            strHTML &= "<tr>"
                            For Each sub_itm As BetterListViewSubItem In itm.SubItems
                                If Not IsNothing(sub_itm.Image) Then
                                    Dim Stream As New MemoryStream
                                    sub_itm.Image.Save(Stream, System.Drawing.Imaging.ImageFormat.Png)
                                    strHTML &= "<td><img src=""data:image/png;base64," & Convert.ToBase64String(Stream.ToArray) & """></td>"
                                    Stream.Close()
                                Else
                                    strHTML &= "<td>" & sub_itm.Text & "</td>"
                                End If
                            Next
                            strHTML &= "</tr>" & vbNewLine

                            strHTML &= "</tr>" & vbNewLine

                            If IncludeDetailGraphsInWebReportToolStripMenuItem.Checked Then
                                Dim Stats As HistogramData = itm.Tag
                                Dim Stream As New MemoryStream

                                strHTML &= "<tr>"

                                'Add power distribution graph
                                DrawPowerHistogram(Stats.Power).Save(Stream, System.Drawing.Imaging.ImageFormat.Png)
                                strHTML &= "<td colspan=5><img src=""data:image/png;base64," & Convert.ToBase64String(Stream.ToArray) & """></td>" & vbNewLine
                                Stream.Close()

                                'Add time-of-day distribution
                                Stream = New MemoryStream
                                DrawTimeOfDayHistogram(Stats).Save(Stream, System.Drawing.Imaging.ImageFormat.Png)
                                strHTML &= "<td colspan=3><img src=""data:image/png;base64," & Convert.ToBase64String(Stream.ToArray) & """></td>"
                                Stream.Close()

                                strHTML &= "</tr>" & vbNewLine

                                'Release memory
                                Stream.Dispose()
                                GC.Collect()
                            End If
                            RaiseEvent ShowProgress(CInt(100 * (itm.Index / blvReport.Items.Count)))
                            File.AppendAllText(Filename, strHTML)
                            strHTML = ""

                            System.Windows.Forms.Application.DoEvents()
                        End If
                    Next
                    strHTML &= "</Table></body></html>"
                End If
            Next
        End If

        ' Writes whatever is left; the closing tags are in this last piece.
        File.AppendAllText(Filename, strHTML)
        RaiseEvent ShowProgress(100)
        ' Holds the bar at 100 for half a second before resetting it.
        Pause(0.5)
        RaiseEvent ShowProgress(0)
    End Sub

    Private Sub ExportToCSVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToCSVToolStripMenuItem.Click
        Dim dlgSaveFile As New SaveFileDialog
        dlgSaveFile.AddExtension = True
        dlgSaveFile.CheckPathExists = True
        dlgSaveFile.Filter = "CSV files (*.csv)|*.csv"
        dlgSaveFile.FilterIndex = 1
        dlgSaveFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        dlgSaveFile.OverwritePrompt = True
        If dlgSaveFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            CreateCSVReport(dlgSaveFile.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Builds the whole CSV text in memory and writes it once as UTF-8. When ExportDelimiter equals
    ''' SystemSeparater, a tab is used instead. Errors in writing are shown in a message box.
    ''' </summary>
    Friend Sub CreateCSVReport(ByVal Filename As String)
        Dim strReport As String
        Dim strSep As String
        strSep = ExportDelimiter
        If strSep = SystemSeparater Then strSep = vbTab
        strReport = "Vision Occupancy Report" & vbNewLine
        strReport &= "Generated: " & Now.ToString("G") & vbNewLine
        strReport &= "Root folder: " & RootFolder & vbNewLine
        strReport &= "Power Threshold: " & txtUsageThreshold.Text & " dBm" & vbNewLine
        strReport &= "Monitor Description: " & MonitorDescription & vbNewLine
        ' The location is quoted with inner quotes doubled, so the separators inside GPS stay in
        ' one field.
        strReport &= """Monitor Location: " & GPS.Replace("""", """""") & """" & vbNewLine

        If ShowGroupsToolStripMenuItem.Checked = False Then
            strReport &= vbNewLine & blvReport.Columns(0).Text

            For x As Integer = 1 To blvReport.Columns.Count - 1
                ' The header leaves out the column titled "Power" and the rows leave out cells
                ' holding an image, so header and values line up when the image column is the one
                ' titled "Power".
                If blvReport.Columns(x).Text <> "Power" Then
                    strReport &= strSep & blvReport.Columns(x).Text
                End If
            Next
            strReport &= vbNewLine
            For Each itm As BetterListViewItem In blvReport.Items
                strReport &= itm.SubItems(0).Text
                For i As Integer = 1 To itm.SubItems.Count - 1         '.children (Sub items)
                    If IsNothing(itm.SubItems(i).Image) Then strReport &= strSep & itm.SubItems(i).Text
                Next
                strReport &= vbNewLine
            Next
        Else
            Dim Grp As BetterListViewGroup
            ' Unlike the HTML export, every expanded group is written, including empty ones, which
            ' get a heading and column line only.
            For x As Integer = 0 To blvReport.Groups.Count - 1
                Grp = blvReport.Groups(x)
                If Grp.IsExpanded Then
                    strReport &= vbNewLine & blvReport.Groups(x).Header & vbNewLine
                    strReport &= blvReport.Columns(0).Text
                    For y As Integer = 1 To blvReport.Columns.Count - 1
                        If blvReport.Columns(y).Text <> "Power" Then
                            strReport &= strSep & blvReport.Columns(y).Text
                        End If
                    Next
                    strReport &= vbNewLine
                    For Each itm As BetterListViewItem In blvReport.Items
                        If itm.Group.Equals(blvReport.Groups(x)) Then
                            strReport &= itm.SubItems(0).Text
                            For y As Integer = 1 To itm.SubItems.Count - 1 '.children (Sub items)
                                If IsNothing(itm.SubItems(y).Image) Then strReport &= strSep & itm.SubItems(y).Text
                            Next
                            strReport &= vbNewLine
                        End If
                    Next
                End If
            Next
        End If

        Try
            File.WriteAllText(Filename, strReport, Encoding.UTF8)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub ImportFrequencyOwnersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportFrequencyOwnersToolStripMenuItem.Click
        Dim dlgOpen As New OpenFileDialog
        dlgOpen.CheckPathExists = True
        dlgOpen.Filter = "CSV files (*.csv)|*.csv"
        dlgOpen.FilterIndex = 1
        dlgOpen.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If dlgOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
            LoadOwnerList(dlgOpen.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Each line is "frequency,owner", or "frequency<Tab>owner" as Save writes it. Lines without
    ''' exactly two fields, or with an unreadable frequency, are skipped. An owner goes to the first
    ''' row within half a channel width; with 150 kHz, 450.03 matches a row at 450.00000. Returns
    ''' Filename if any line matched, and an empty string otherwise. The file is remembered either
    ''' way so that Generate reapplies it.
    ''' </summary>
    Friend Function LoadOwnerList(ByVal Filename As String) As String
        ' Removing carriage returns lets files with CRLF or LF line ends split into the same
        ' lines.
        Dim OwnerList() As String = File.ReadAllText(Filename).Replace(ControlChars.Cr, "").Split(ControlChars.Lf)
        ' The owner name goes in the last column of the report.
        Dim intColumn As Integer = blvReport.Columns.Count - 1

        Single.TryParse(txtChannelWidth.Text, Globalization.NumberStyles.Any, ci, ChannelWidth)

        ' Half a channel width in MHz, since the width is in kHz and the frequencies in MHz.
        Dim delta_freq As Single = CSng(ChannelWidth / 2000)
        Dim TestFreq As Single = 0, ListFreq As Single = 0
        Dim Result As String = ""

        For x As Integer = 0 To OwnerList.Length - 1
            ' The separator is chosen per line: a tab when the line holds one, otherwise a comma.
            ' "450,5" followed by a tab and an owner splits into two fields, but "450,5,Owner"
            ' splits into three and is skipped.
            Dim pts() As String = OwnerList(x).Split(If(OwnerList(x).Contains(vbTab), ControlChars.Tab, ","c))
            If pts.Length = 2 AndAlso Single.TryParse(pts(0), Globalization.NumberStyles.Any, ci, TestFreq) Then
                For Each itm As BetterListViewItem In blvReport.Items
                    ' The bounds are strict, so a frequency exactly half a width from a row's
                    ' frequency matches neither neighbour; the test is in single precision.
                    If Single.TryParse(itm.SubItems(1).Text, Globalization.NumberStyles.Any, ci, ListFreq) AndAlso
                      TestFreq > ListFreq - delta_freq AndAlso
                      TestFreq < ListFreq + delta_freq Then
                        itm.SubItems(intColumn).Text = pts(1).Trim
                        Result = Filename
                        ' Only the first matching row takes the owner. When several lines match
                        ' the same row, the last one read wins.
                        Exit For
                    End If
                Next
            End If
        Next

        strOwnersFile = Filename

        Return Result
    End Function

    ''' <summary>
    ''' Writes each row with a non-empty owner as frequency, tab, owner, with CRLF line ends, in the
    ''' format LoadOwnerList reads. Tabs are removed from the owner so every line splits into
    ''' exactly two fields.
    ''' </summary>
    Private Sub SaveFrequencyOwnersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveFrequencyOwnersToolStripMenuItem.Click
        'Exports the owners list.
        Dim dlgSaveFile As New SaveFileDialog
        dlgSaveFile.AddExtension = True
        dlgSaveFile.CheckPathExists = True
        dlgSaveFile.Filter = "CSV files (*.csv)|*.csv"
        dlgSaveFile.FilterIndex = 1
        dlgSaveFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        dlgSaveFile.OverwritePrompt = True
        If dlgSaveFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' A tab never stands in a frequency, whatever the culture's decimal and group marks.
            Dim Delimiter As String = vbTab
            Dim Text As String = ""
            Dim Index As Integer = blvReport.Columns.Count - 1
            For Each itm As BetterListViewItem In blvReport.Items
                If itm.SubItems(Index).Text.Trim.Length > 0 Then
                    Text &= itm.SubItems(1).Text & Delimiter & itm.SubItems(Index).Text.Replace(Delimiter, "").Trim & vbCrLf
                End If
            Next
            File.WriteAllText(dlgSaveFile.FileName, Text)

            'Track the location of this data.
            strOwnersFile = dlgSaveFile.FileName
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub


    Private Sub txtUsageThreshold_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUsageThreshold.LostFocus
        ' Redraws the histograms with the new threshold; report groups and bar colours change only
        ' on the next Generate.
        UpdateHistogram()
    End Sub

    Private Sub pctrDistribution_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctrDistribution.MouseLeave
        lblCursorLocation.Text = ""
    End Sub

    Private Sub pctrDistribution_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctrDistribution.MouseMove
        If Not IsNothing(pctrDistribution.Image) Then
            If GraphMode = 0 Then
                ' Inverse of the power histogram's x = 2 * (130 + dBm) + 2: x = 102 shows -80.00
                ' dBm.
                lblCursorLocation.Text = CSng(((2 * (e.X - 2)) / 4) - 130).ToString("N2") & " dBm"
            Else 'time-of-day
                Dim TimeText As String
                Dim TimeMinutes As Integer
                ' Any mode other than 0 maps x to minutes of the day across the image width. On a
                ' 305-pixel image, x = 152 gives 1440 * 153 / 305 = 722.
                TimeMinutes = CInt((1440 * ((e.X + 1) / pctrDistribution.Image.Width)))
                ' Minutes are shown rounded down to the quarter hour. 720 to 779 shows hour 12
                ' with PM, and later times subtract 12 hours: 722 becomes 12:00 PM and 827 becomes
                ' 01:45 PM.
                If TimeMinutes < 720 Then
                    TimeText = (TimeMinutes \ 60).ToString("D2") & ":" & (15 * ((TimeMinutes Mod 60) \ 15)).ToString("D2") & " AM"
                ElseIf TimeMinutes < 780 Then
                    TimeText = (TimeMinutes \ 60).ToString("D2") & ":" & (15 * ((TimeMinutes Mod 60) \ 15)).ToString("D2") & " PM"
                Else
                    TimeText = ((TimeMinutes - 720) \ 60).ToString("D2") & ":" & (15 * ((TimeMinutes Mod 60) \ 15)).ToString("D2") & " PM"
                End If
                lblCursorLocation.Text = TimeText
            End If
        End If
    End Sub

    Private Sub ShowGroupsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowGroupsToolStripMenuItem.Click
        'Show items by Group
        ShowGroupsToolStripMenuItem.Checked = Not ShowGroupsToolStripMenuItem.Checked
        ' The menu check and the list's group display are kept in step.
        blvReport.ShowGroups = ShowGroupsToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Captures I/Q samples at the selected row's frequency. It needs exactly one report row
    ''' selected and exactly one database checked, finds the monitor address from that database,
    ''' lets the user edit it, and captures only if the address is an IP that answers a ping. On
    ''' success the samples are stored for the I/Q plot and the play and save buttons.
    ''' </summary>
    Private Sub bttnCapture_Click(sender As Object, e As EventArgs) Handles bttnCapture.Click
        Dim Address As String = ""

        If blvReport.SelectedItems.Count <> 1 Then
            MsgBox("You need to select one row in the table to capture data from.", MsgBoxStyle.Information, "Occupancy Report")
        ElseIf ListView1.CheckedItems.Count <> 1 Then
            MsgBox("Select (Check) one database in the database table to capture data from.", MsgBoxStyle.Information, "Occupancy Report")
        Else
            'Locate the IP address to use.
            If Path.IsPathRooted(ListView1.CheckedItems(0).Text) Then
                ' The channel text is passed as the port to look up in the checked database.
                Address = GetURLFromName(ListView1.CheckedItems(0).Text, ComboFilename.Text, ComboChannel.Text)
            Else
                Address = GetURLFromName(RootFolder & "\" & ListView1.CheckedItems(0).Text, ComboFilename.Text, ComboChannel.Text)
            End If

            ' InputBox returns "" on Cancel, which leads to the no-response message below.
            Address = InputBox("Capture IQ data at the selected frequency?" & vbCrLf & vbCrLf &
                               "This is necessary to get audio output." & vbCrLf &
                               "I/Q capture will take about 15 seconds." & vbCrLf &
                               "This requires a live connection to the instrument." & vbCrLf &
                               "Please enter or verify the hostname (IP Address): ", "Capture I/Q", Address)

            ' IsAddressValid accepts only an IP address that answers a ping; host names are
            ' refused.
            If Address.Length > 0 AndAlso IsAddressValid(Address) Then
                bttnPlayAM.Enabled = False
                bttnPlayFM.Enabled = False
                bttnSave.Enabled = False

                monitor.URL = Address
                ' The row's frequency text is in MHz, as written by GenerateOccupancyReport.
                monitor.CenterFrequency = blvReport.SelectedItems(0).SubItems(1).Text & " MHz"
                Dim refon As Single = -30 'dBm
                ' The reference level is the row's maximum power (cell 5) plus 20 dB: -62.4 dBm
                ' becomes -42.4. Rows with fewer cells keep -30 dBm, and a cell that does not
                ' parse yields 0 + 20 = 20.
                If blvReport.SelectedItems(0).SubItems.Count > 5 Then
                    Single.TryParse(blvReport.SelectedItems(0).SubItems(5).Text, refon)
                    refon += 20
                End If

                monitor.ReferenceLevel = refon.ToString("F1") 'dBm   REF parameter

                ' Models whose name contains "MS2710" get a narrower span and I/Q bandwidth.
                If monitor.Model.Contains("MS2710") Then
                    monitor.FrequencySpan = "200 khz"
                    monitor.IQBandwidth = "133 KHz"
                Else
                    monitor.FrequencySpan = "360 khz"
                    monitor.IQBandwidth = "280 KHz"
                End If

                monitor.IQBitDepth = RSM.BitDepth.bits16
                monitor.IQCaptureLength = 5000

                ' -1 tells the progress display that a capture of unknown length has started.
                RaiseEvent ShowProgress(-1)

                If monitor.CaptureIQ Then
                    Input_I = monitor.I : Input_Q = monitor.Q : RMSiq = monitor.RMS    ' the samples the I/Q plot draws
                    bttnPlayAM.Enabled = True
                    bttnPlayFM.Enabled = True
                    bttnSave.Enabled = True
                    ' Redraws so the I/Q view shows the new samples.
                    UpdateHistogram()

                Else
                    MsgBox("IQ Capture failed.", MsgBoxStyle.Critical, "Capture Failure")
                End If

                RaiseEvent ShowProgress(100)
                Pause(0.5)
                RaiseEvent ShowProgress(0)
            Else
                MsgBox("No response from the remote monitor." & vbCrLf & "Please verify the IP address in use.", MsgBoxStyle.Critical, "No Response")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when addrString parses as an IP address and a ping answers with Success
    ''' within 3000 ms. Any exception from the ping gives False.
    ''' </summary>
    Public Function IsAddressValid(ByVal addrString As String) As Boolean
        'Returns True if the address is responding, False otherwise.
        Dim retVal As Boolean = False, Reply As Net.NetworkInformation.PingReply
        Dim address As System.Net.IPAddress = Nothing

        If System.Net.IPAddress.TryParse(addrString, address) Then
            Dim pingSender As New System.Net.NetworkInformation.Ping()
            Try
                Reply = pingSender.Send(address, 3000)
                If Reply.Status = Net.NetworkInformation.IPStatus.Success Then
                    retVal = True
                End If
            Catch ex As Exception
                'Error Raised
            End Try
            pingSender.Dispose()
        End If

        Return retVal
    End Function

    Private Function DrawDataPolar(ByRef Eyes() As Integer, ByRef Qs() As Integer, ByRef pctr As PictureBox) As Bitmap
        'Graph I/Q data on a polar plot.
        Dim intX As Integer, intY As Integer
        Dim bmpPolar As New Bitmap(pctr.Width, pctr.Height)
        Dim gdiPolar As Graphics = Graphics.FromImage(bmpPolar)

        gdiPolar.Clear(Color.Black)

        If IsNothing(Eyes) Then Return bmpPolar
        If Eyes.Length < 100 OrElse Qs.Length < 100 Then Return bmpPolar

        Dim maxsamples As Integer = Eyes.Length, s As Integer
        intX = 0
        intY = 0

        ' Side of the square: the smaller of the image height and the space left of the buttons,
        ' minus 20. With a 400 x 300 image and the button at x = 350: side 280, top 8, left 35.
        Dim ctrlX As Integer = Math.Min(bmpPolar.Height, bttnCapture.Left - 8) - 20
        Dim ctrlY As Integer = (bmpPolar.Height - ctrlX) \ 2 - 2
        Dim IQoffset As Integer = (bttnCapture.Left - ctrlX) \ 2
        Dim prgrss As Single = 0.05
        Dim Peak As Single = Math.Max(Eyes.Max, Qs.Max)

        If Peak = 0 Then Return bmpPolar
        If Eyes.Length = 0 Then Return bmpPolar

        Dim GrayPen As New Pen(Color.Gray, 1)
        Dim YellowPen As New Pen(Color.Yellow)
        Dim GreenPen As New Pen(Color.Green)

        'Draw the cross-hair and circle

        gdiPolar.DrawLine(GrayPen, IQoffset + ctrlX \ 2, ctrlY, IQoffset + ctrlX \ 2, ctrlY + ctrlX)
        gdiPolar.DrawLine(GrayPen, IQoffset, ctrlY + ctrlX \ 2, IQoffset + ctrlX, ctrlY + ctrlX \ 2)
        GrayPen.Dispose()

        'Draw the Constellation

        Dim MinRadius As Integer = CInt(CInt(Math.Sqrt(2) * RMSiq) / Peak * ctrlX / 2)
        'number of samples
        maxsamples = Math.Min(Eyes.Length, 100000)
        For x As Integer = 1 To maxsamples - 1
            ' Samples are picked at random with repetition, so a long capture is thinned rather
            ' than cut off at the start.
            s = CInt(Rnd() * (Eyes.Length - 1))
            intX = CInt(IQoffset + (1 + Eyes(s) / Peak) * ctrlX / 2)
            intY = CInt(ctrlY + ctrlX / 2 - (Qs(s) / Peak) * ctrlX / 2)
            gdiPolar.DrawEllipse(YellowPen, intX, intY, 1, 1)

            If x / maxsamples > prgrss Then
                prgrss += 0.1
            End If
        Next

        'Draw the center circle
        intX = CInt(IQoffset + ctrlX / 2 - MinRadius)
        intY = CInt(ctrlY + (ctrlX / 2) - MinRadius)
        gdiPolar.DrawEllipse(GreenPen, intX, intY, 2 * MinRadius, 2 * MinRadius)

        GrayPen.Dispose()
        YellowPen.Dispose()
        GreenPen.Dispose()
        gdiPolar.Dispose()

        Return bmpPolar
    End Function

    Private Sub bttnPlayAM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnPlayAM.Click
        ' Plays the last captured samples through the monitor as AM audio.
        monitor.PlayIQ_AM()
    End Sub

    Private Sub bttnPlayFM_Click(sender As Object, e As EventArgs) Handles bttnPlayFM.Click
        ' Plays the last captured samples through the monitor as FM audio.
        monitor.PlayIQ_FM()
    End Sub

    Private Sub bttnSave_Click(sender As Object, e As EventArgs) Handles bttnSave.Click
        Dim dlgSave As New SaveFileDialog
        dlgSave.CheckPathExists = True
        dlgSave.DefaultExt = ".wav"
        dlgSave.Filter = "Audio file (*.wav)|*.wav|I/Q data capture (*.bin)|*.bin"
        dlgSave.FilterIndex = 1
        dlgSave.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyMusic
        dlgSave.OverwritePrompt = True

        If dlgSave.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The first filter saves audio through SaveIQ_FM and the second saves the raw samples
            ' as a binary I/Q file; the path is shown in the status label.
            If dlgSave.FilterIndex = 1 Then
                monitor.SaveIQ_FM(dlgSave.FileName)
                lblRootFolder.Text = "Audio saved to file: " & dlgSave.FileName
            Else
                monitor.SaveIQ(dlgSave.FileName, RSM.IQ_File_Mode.BinaryIQ_File)
                lblRootFolder.Text = "Data saved to file: " & dlgSave.FileName
            End If
        End If
    End Sub

    Private Sub IncludeDetailGraphsInWebReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncludeDetailGraphsInWebReportToolStripMenuItem.Click
        ' The check state is read by CreateHTMLReport to decide whether detail graph rows are
        ' written.
        IncludeDetailGraphsInWebReportToolStripMenuItem.Checked = Not IncludeDetailGraphsInWebReportToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Handles both combos: a new port or file reloads the start and stop frequencies from the
    ''' first listed folder, replacing what was typed.
    ''' </summary>
    Private Sub ComboChannel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboChannel.SelectedIndexChanged, ComboFilename.SelectedIndexChanged
        If ListView1.Items.Count > 0 Then
            If Path.IsPathRooted(ListView1.Items(0).Text) Then
                LoadFrequencies(ListView1.Items(0).Text & "\" & ComboFilename.Text, ComboChannel.SelectedIndex + 1)
            Else
                LoadFrequencies(RootFolder & "\" & ListView1.Items(0).Text & "\" & ComboFilename.Text, ComboChannel.SelectedIndex + 1)
            End If
        End If
    End Sub

    Private Sub ReportToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportToolStripMenuItem.DropDownOpening
        ' Generate needs a checked folder, and the exports need report rows.
        GenerateToolStripMenuItem.Enabled = ListView1.CheckedItems.Count > 0
        ExportToolStripMenuItem.Enabled = blvReport.Items.Count > 0
        ExportToCSVToolStripMenuItem.Enabled = blvReport.Items.Count > 0
    End Sub

    Private Sub panel_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlSettings.Paint, pnlChartCtrl.Paint
        ' Outlines the settings and chart panels with no offsets; the file and results panels pass
        ' their own values below.
        Call OutlinePanel(e.Graphics, sender, 0, 0, 0, 0)
    End Sub

    Private Sub pnlFiles_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlFiles.Paint
        Call OutlinePanel(e.Graphics, sender, 0, 4, 0, 4)
    End Sub

    Private Sub pnlResultsList_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlResultsList.Paint
        Call OutlinePanel(e.Graphics, sender, 2, 2, 2, 2)
    End Sub
End Class
