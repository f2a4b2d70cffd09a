' Loads a monitoring layout from an existing SQLite file into MonitorList, the list views and
' MaskList, and writes a new database file from that in-memory state. OpenMDB4Definition reads
' BaseStations, then each station's Ports rows, then LimitLines, and ends by calling
' DisplayMonitors. CreateDB makes the six tables. InsertBS then writes each monitor's row and
' channel rows and calls CreateTraceDB, which builds a separate trace file per monitor and fills
' it with generated rows from trace text files. The loader reads Ports and LimitLines columns by
' position, so it depends on the column order that CreateDB lays down.
Option Compare Text

Imports System.IO
Imports System.Data.SQLite
Imports ComponentOwl.BetterListView
Imports System.ComponentModel


Partial Public Class frmCreateDB
    Inherits Form

#Region "UI- Declarations and Event Handlers"

#End Region


#Region " Database Definition "

    ''' <summary>
    ''' Rebuilds MonitorList from the BaseStations and Ports tables of the file at Filename, and
    ''' fills blvmasks and MaskList from LimitLines. If OpenDB reports failure, the method returns
    ''' before any list is cleared, so the current display stays as it was. MaskList is appended to
    ''' here and is not cleared.
    ''' </summary>
    Private Sub OpenMDB4Definition(ByVal Filename As String)

        ' The index is the TraceMode integer stored in Ports column 16; for example, a stored 2
        ' loads as "Rolling Max Hold". InsertBS maps the text back to the same codes, so this
        ' array and those checks must stay in step.
        Dim ScanMode() As String = {"Normal", "Rolling Min Hold", "Rolling Max Hold",
                                    "Average", "Min Hold", "Max Hold"}
        ' 0                           1                   2                   
        '  3         4                5
        'Trace has to be last in the list
        'begin open the new database
        '******************************************

        Dim con As SQLiteConnection = New SQLiteConnection(String.Format(ConnectionString, Path.GetDirectoryName(Filename), Path.GetFileName(Filename)))
        Dim cmd As SQLiteCommand
        Dim dr As SQLiteDataReader
        Dim ChannelCmd As SQLiteCommand
        Dim ChannelReader As SQLiteDataReader
        Dim LL As SQLiteCommand
        Dim LLReader As SQLiteDataReader

        ' Row counter for MonitorList; the segment loops reuse it once the station loop is done.
        Dim i As Integer = 0

        If OpenDB(con) = False Then Return

        blvBaseStations.Items.Clear()
        blvChannels.Items.Clear()
        blvmasks.Items.Clear()
        blvMaskData.Items.Clear()
        ' Setting this to Nothing lets the ReDim Preserve below start a fresh array; a file with
        ' no BaseStations rows leaves MonitorList as Nothing.
        MonitorList = Nothing

        'Add Base Station parameters
        cmd = New SQLiteCommand("Select * FROM BaseStations", con)
        dr = cmd.ExecuteReader
        If dr.HasRows Then
            While dr.Read
                ' Grows the array by one element per station row and keeps the earlier entries.
                ReDim Preserve MonitorList(i)
                ' Base station columns are matched by name, so their order in the table does not
                ' matter, unlike Ports below. A NULL column leaves its field at the default.
                For j As Integer = 0 To dr.FieldCount - 1
                    If dr.IsDBNull(j) = False Then
                        Select Case dr.GetName(j)
                            Case "BaseStationName" : MonitorList(i).Name = dr.GetString(j)
                            Case "Description" : MonitorList(i).Description = dr.GetString(j)
                            Case "Latitude" : MonitorList(i).Latitude = CDbl(dr.GetValue(j))
                            Case "Longitude" : MonitorList(i).Longitude = CDbl(dr.GetValue(j))
                            Case "URL" : MonitorList(i).URL = dr.GetString(j)
                            Case "GroupName" : MonitorList(i).GroupName = dr.GetString(j)
                            Case "Contact" : MonitorList(i).Contact = dr.GetString(j)
                            Case "Height" : MonitorList(i).Height = CInt(dr.GetValue(j))
                            Case "Port" : MonitorList(i).WebPort = CInt(dr.GetValue(j))
                        End Select
                    End If
                Next
                'set up channels
                Dim k As Integer = 0
                ' Channels are selected per station by name; a station whose name is NULL is
                ' queried with an empty string.
                ChannelCmd = New SQLiteCommand("Select * FROM Ports Where BaseStationName=@BaseStationName", con)
                ChannelCmd.Parameters.AddWithValue("@BaseStationName", If(MonitorList(i).Name, ""))
                ChannelReader = ChannelCmd.ExecuteReader

                While ChannelReader.Read
                    ' Ports columns are read by position in the order CreateDB writes them: 1
                    ' BaseStationName, 2 PortNumber, 3-4 start/stop frequency, up to 30
                    ' AttenuationLevel. Rows with a NULL column 1 are not loaded, and k counts
                    ' only the loaded rows.
                    If ChannelReader.IsDBNull(1) = False Then 'Skip the port if there is no frequency information
                        ReDim Preserve MonitorList(i).Channels(k)
                        If ChannelReader.IsDBNull(2) = False Then MonitorList(i).Channels(k).AntennaPort = CInt(ChannelReader.GetValue(2))
                        ' Stored values are divided by MHz, and RBW/VBW by kHz below, reversing
                        ' the multiplication in InsertBS; a start stored as 2.5*MHz loads back as
                        ' 2.5.
                        If ChannelReader.IsDBNull(3) = False Then MonitorList(i).Channels(k).StartFreq = CLng(ChannelReader.GetValue(3)) / MHz
                        If ChannelReader.IsDBNull(4) = False Then MonitorList(i).Channels(k).StopFreq = CLng(ChannelReader.GetValue(4)) / MHz
                        If ChannelReader.IsDBNull(5) = False Then MonitorList(i).Channels(k).RBW = CLng(ChannelReader.GetValue(5)) / kHz  ' For kHz
                        If ChannelReader.IsDBNull(6) = False Then MonitorList(i).Channels(k).VBW = CLng(ChannelReader.GetValue(6)) / kHz 'For kHz
                        If ChannelReader.IsDBNull(7) = False Then MonitorList(i).Channels(k).RefLevel = CSng(ChannelReader.GetValue(7))
                        If ChannelReader.IsDBNull(8) = False Then MonitorList(i).Channels(k).RefLevelOffset = CSng(ChannelReader.GetValue(8))
                        ' AttenuationLevel is the last Ports column, at index 30, so the
                        ' FieldCount guard lets files with fewer columns load without it.
                        If ChannelReader.FieldCount > 30 AndAlso ChannelReader.IsDBNull(30) = False Then MonitorList(i).Channels(k).AttenuationLevel = CSng(ChannelReader.GetValue(30))
                        If ChannelReader.IsDBNull(14) = False Then MonitorList(i).Channels(k).ScanStatus = CBool(ChannelReader.GetValue(14))
                        If ChannelReader.IsDBNull(15) = False Then MonitorList(i).Channels(k).MaskName = ChannelReader.GetString(15)
                        ' A stored code outside 0 to 5 raises an index error here.
                        If ChannelReader.IsDBNull(16) = False Then MonitorList(i).Channels(k).TraceMode = ScanMode(CInt(ChannelReader.GetValue(16)))
                        If ChannelReader.IsDBNull(17) = False Then MonitorList(i).Channels(k).Sector = CInt(ChannelReader.GetValue(17))
                        If ChannelReader.IsDBNull(18) = False Then MonitorList(i).Channels(k).CarrierFreq = CLng(ChannelReader.GetValue(18)) / MHz
                        If ChannelReader.IsDBNull(19) = False Then MonitorList(i).Channels(k).Preamp = CBool(ChannelReader.GetValue(19))
                        If ChannelReader.IsDBNull(20) = False Then MonitorList(i).Channels(k).Averaging = CInt(ChannelReader.GetValue(20))
                        If ChannelReader.IsDBNull(21) = False Then MonitorList(i).Channels(k).TracePoints = CInt(ChannelReader.GetValue(21))
                        If ChannelReader.IsDBNull(22) = False Then MonitorList(i).Channels(k).FFT = CBool(ChannelReader.GetValue(22))
                        ' Columns 23 to 29 use the same guard, so a file whose Ports table ends
                        ' earlier loads with those fields left at their defaults.
                        If ChannelReader.FieldCount > 23 Then
                            If ChannelReader.IsDBNull(23) = False Then MonitorList(i).Channels(k).TimeOut = CInt(ChannelReader.GetValue(23))
                        End If
                        If ChannelReader.FieldCount > 24 Then
                            If ChannelReader.IsDBNull(24) = False Then MonitorList(i).Channels(k).ChannelDelay = CInt(ChannelReader.GetValue(24))
                        End If
                        ' PowerOffset
                        If ChannelReader.FieldCount > 25 Then
                            If ChannelReader.IsDBNull(25) = False Then MonitorList(i).Channels(k).CableLoss = CInt(ChannelReader.GetValue(25))
                        End If
                        ' ViewTop
                        If ChannelReader.FieldCount > 26 Then
                            If ChannelReader.IsDBNull(26) = False Then MonitorList(i).Channels(k).ViewTop = CInt(ChannelReader.GetValue(26))
                        End If
                        ' ViewStep
                        If ChannelReader.FieldCount > 27 Then
                            If ChannelReader.IsDBNull(27) = False Then MonitorList(i).Channels(k).ViewStep = CInt(ChannelReader.GetValue(27))
                        End If
                        ' Antenna: InsertBS writes the antenna port here and the channel's position to PortNumber.
                        If ChannelReader.FieldCount > 28 Then
                            If ChannelReader.IsDBNull(28) = False Then MonitorList(i).Channels(k).AntennaPort = CInt(ChannelReader.GetValue(28))
                        End If
                        ' FailCount
                        If ChannelReader.FieldCount > 29 Then
                            If ChannelReader.IsDBNull(29) = False Then MonitorList(i).Channels(k).FailCount = CInt(ChannelReader.GetValue(29))
                        End If
                        k += 1
                    End If
                End While
                ' The station reader stays open on the same connection while each channel reader
                ' runs; closing it here keeps only one channel reader open at a time.
                ChannelReader.Close()
                ChannelCmd.Dispose()
                i += 1
            End While
        End If
        dr.Close()
        cmd.Dispose()

        'Add Limit Lines
        LL = New SQLiteCommand("Select * FROM LimitLines", con)
        ' LimitLines columns are also read by position: 1 LimitLineName, 2 SegmentCount, 3
        ' MaskType, 4 TraceMask. Then come four per segment n (StartFreq_n at 1+4n, then
        ' StartPwr_n, StopFreq_n, StopPwr_n), and Lower_n at 88+n.
        LLReader = LL.ExecuteReader
        If LLReader.HasRows Then
            Do While LLReader.Read
                ' Rows without a name or a mask type are skipped and get no list item.
                If LLReader.IsDBNull(1) = False Then
                    If LLReader.IsDBNull(3) = False Then
                        Dim MaskName As String = LLReader.GetString(1)
                        Dim MaskType As Integer = CInt(LLReader.GetValue(3))
                        Dim SegmentCount As Integer = 0
                        Dim MaskData As String = ""
                        ' The item is added before its type is checked; a MaskType that is neither
                        ' segmented nor trace mask gets no sub-items and an empty Tag.
                        Dim item As BetterListViewItem = blvmasks.Items.Add(MaskName)

                        If MaskType = MaskTypes.Segmented Then
                            'segmented
                            SegmentCount = CInt(LLReader.GetValue(2))
                            item.SubItems.Add("Segmented")
                            item.SubItems.Add(SegmentCount.ToString)
                            item.SubItems(1).Tag = 2  'sub item's are reset after the masks are drawn
                            If LLReader.IsDBNull(4) = False Then
                                MaskData &= LLReader.GetString(4) & ","  'Get the trace mask
                            Else
                                MaskData &= ","
                            End If
                            'Get the limit line data values
                            If LLReader.FieldCount > 100 Then
                                ' A full table has 110 columns (Lower_21 is index 109), so a count
                                ' above 100 means the Lower columns exist. For segment 1 the loop
                                ' reads indexes 5, 7, 8 and 89; for segment 21 it reads 85, 87, 88
                                ' and 109. StartPwr_n (FieldIdx+1) is never read.
                                Dim FieldIdx As Integer = 0
                                ' Reuses the method-level i, which the station loop no longer
                                ' needs.
                                For i = 1 To 21
                                    FieldIdx = 1 + 4 * i
                                    ' Each value is written with a leading comma and NULL values
                                    ' are skipped, so missing segments leave no empty slots in the
                                    ' list.
                                    If LLReader.IsDBNull(FieldIdx) = False Then MaskData &= "," & LLReader.GetValue(FieldIdx).ToString() ' StartFreq_1
                                    If LLReader.IsDBNull(FieldIdx + 2) = False Then MaskData &= "," & LLReader.GetValue(FieldIdx + 2).ToString()  'StopFreq_1
                                    If LLReader.IsDBNull(FieldIdx + 3) = False Then MaskData &= "," & LLReader.GetValue(FieldIdx + 3).ToString() 'Limit
                                    If LLReader.IsDBNull(88 + i) = False Then MaskData &= "," & LLReader.GetValue(88 + i).ToString() 'Lower Line
                                Next
                                ' With a NULL TraceMask, MaskData starts as ",", and the loop
                                ' appends ",a,b", giving ",,a,b"; this Substring and the
                                ' StartsWith check below reduce that to "a,b".
                                MaskData = MaskData.Substring(1) ' remove the first comma
                                If MaskData.StartsWith(",") Then
                                    MaskData = MaskData.Substring(1)
                                End If
                            Else
                                ' Layout without Lower columns: the same StartFreq, StopFreq and
                                ' StopPwr triplet is read per segment.
                                Dim FieldIdx As Integer = 0
                                For i = 1 To 21
                                    FieldIdx = 1 + 4 * i
                                    If LLReader.IsDBNull(FieldIdx) = False Then MaskData &= "," & LLReader.GetValue(FieldIdx).ToString()
                                    If LLReader.IsDBNull(FieldIdx + 2) = False Then MaskData &= "," & LLReader.GetValue(FieldIdx + 2).ToString()
                                    If LLReader.IsDBNull(FieldIdx + 3) = False Then MaskData &= "," & LLReader.GetValue(FieldIdx + 3).ToString()
                                Next
                                MaskData = MaskData.Substring(1) ' remove the first comma
                            End If
                        ElseIf MaskType = MaskTypes.TraceMask Then
                            If LLReader.IsDBNull(4) = False Then
                                'trace mask
                                item.SubItems.Add("Trace Mask")
                                item.SubItems.Add("")
                                ' For a trace mask, the data is StartFreq_1, StopFreq_1, then the
                                ' TraceMask text. If TraceMask is NULL, the item gets no sub-items
                                ' and MaskData stays empty.
                                MaskData &= LLReader.GetValue(5).ToString() & "," & LLReader.GetValue(7).ToString() & "," & LLReader.GetString(4)

                            End If
                        End If

                        ' Each MaskList line holds the name, the type, the segment count (0 unless
                        ' segmented) and the comma-separated data, joined by ", ".
                        item.Tag = MaskData
                        ' Add all masks to the cache file for editing and for future use in applications.
                        MaskList.Add(MaskName & ", " & MaskType.ToString & ", " & SegmentCount.ToString & ", " & MaskData)

                    End If
                End If

            Loop
        End If
        LLReader.Close()
        LL.Dispose()

        ' DisplayMonitors runs after the connection is closed, once MonitorList is complete.
        con.Close()
        DisplayMonitors()

    End Sub

    ''' <summary>
    ''' Creates a new database file at DBPath\DBName with six tables. Unless CreateMT is True, it
    ''' then fills the file from MonitorList through InsertBS, InsertGroups and InsertMasks;
    ''' DefaultSettings runs in both cases. An existing file is never overwritten: the method logs a
    ''' message and returns.
    ''' </summary>
    Private Sub CreateDB(Optional CreateMT As Boolean = False)
        Dim Fields As New List(Of String)
        Dim con As SQLiteConnection

        'Build Table Name
        '
        DatabaseName = DBPath & "\" & DBName
        If File.Exists(DatabaseName) Then
            LogIt("Database already exists.  No action taken.", 0)
            Exit Sub
        End If

        ' TableNames(i) pairs with Fields(i), so both lists must keep the same order; Fields is
        ' filled below in exactly this order.
        Dim TableNames() As String = {"BaseStations", "LimitLines", "Ports",
                                      "Groups", "Settings", "Tracking"}
        '
        ' Extand the size of each field when adding or changing a field.
        '
        Dim Str As String = ""
        ' BaseStations is loaded by column name, so new columns can go anywhere in it.
        Dim FieldStr As String = " (ID INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT UNIQUE, BaseStationName TEXT, Description TEXT, Longitude REAL, Latitude REAL"
        FieldStr &= ", Height REAL, TracesDataBase TEXT, URL TEXT, Contact TEXT, LastFail TEXT, Status INTEGER, GroupName TEXT"
        FieldStr &= ", Options TEXT, Port INTEGER, ErrorCount INTEGER, OffLine INTEGER)"
        Fields.Add(FieldStr)
        ' LimitLines has five fixed columns, then 21 groups of
        ' StartFreq/StartPwr/StopFreq/StopPwr, then 21 Lower columns, 110 in all.
        ' OpenMDB4Definition reads these by position, so inserting a column before the Lower block
        ' shifts every index it uses.
        FieldStr = " (ID INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT UNIQUE, LimitLineName TEXT NOT NULL, SegmentCount INTEGER, MaskType INTEGER, TraceMask TEXT"
        For i = 1 To 21
            Str = i.ToString
            FieldStr &= ", StartFreq_" & Str & " REAL, StartPwr_" & Str & " REAL, StopFreq_" & Str & " REAL, StopPwr_" & Str & " REAL"
        Next
        For i = 1 To 21
            Str = i.ToString
            FieldStr &= ", Lower_" & Str & " REAL"
        Next
        FieldStr &= ")"
        Fields.Add(FieldStr)
        ' The column positions here are the indexes OpenMDB4Definition reads. New columns belong
        ' at the end, after AttenuationLevel (index 30), with a matching FieldCount guard in the
        ' loader.
        FieldStr = " (ID INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT UNIQUE, BaseStationName TEXT, PortNumber INTEGER, StartFrequency REAL, StopFrequency REAL, RBW REAL, VBW REAL"
        FieldStr &= ", ReferenceLevel REAL, RefLevelOffset REAL, TraceCount INTEGER, LastSweep TEXT, LastFail TEXT, Status INTEGER, FailRate REAL, Active INTEGER"
        FieldStr &= ", MaskName TEXT, TraceMode INTEGER, Direction INTEGER, Frequency REAL, Preamp INTEGER, Averaging INTEGER, TracePoints INTEGER"
        FieldStr &= ", FFT INTEGER, TimeOut INTEGER, ChannelDelay INTEGER, PowerOffset REAL, ViewTop REAL, ViewStep REAL, Antenna INTEGER, FailCount INTEGER, AttenuationLevel REAL)"
        Fields.Add(FieldStr)
        FieldStr = " (ID INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT UNIQUE, GroupName TEXT)"
        Fields.Add(FieldStr)
        ' Settings and Tracking have no ID column.
        FieldStr = " (TimeFrame INTEGER, MaxChannels INTEGER, Ping INTEGER, Version INTEGER, DoAutoCorrect INTEGER)"
        Fields.Add(FieldStr)
        FieldStr = " (TimeStamp TEXT, Duration INTEGER, Frequency INTEGER, ReportFile TEXT, TrackCount INTEGER, TrackMonitor TEXT, Channel INTEGER, Distance INTEGER, SigID TEXT)"
        Fields.Add(FieldStr)

        Try

            ' If the file cannot be created, the method returns silently and nothing after this
            ' step runs.
            SQLiteConnection.CreateFile(DatabaseName)
            LogIt(vbCrLf & "Database Created Successfully", 0)
        Catch ex As Exception
            Exit Sub
        End Try

        con = New SQLiteConnection(String.Format(ConnectionString, DBPath, DBName))
        con.Open()

        For i = 0 To TableNames.Length - 1
            ' The table name is concatenated into the SQL text, which works here because the names
            ' come from the fixed array above.
            Using cmd = New SQLiteCommand("CREATE TABLE IF NOT EXISTS " & TableNames(i) & Fields(i), con)
                cmd.ExecuteNonQuery()
            End Using
        Next

        con.Close()

        ' When CreateMT is False, MonitorList must not be Nothing, since For Each over Nothing
        ' raises a NullReferenceException.
        If CreateMT = False Then
            ' Now add Base Stations and LimitLine information from BV
            For Each Monitor As ProbeInfo In MonitorList
                InsertBS(Monitor)
            Next

            InsertGroups()
            InsertMasks() ' Limit Lines
        End If

        DefaultSettings()
    End Sub
    ''' <summary>
    ''' Writes one BaseStations row for Monitor and one Ports row per channel, then creates the
    ''' monitor's trace database. Name, URL, GroupName and Contact are trimmed and so must not be
    ''' Nothing; Description, TraceTable and Options fall back to "".
    ''' </summary>
    Private Sub InsertBS(Monitor As ProbeInfo)
        Dim SQry As String
        ' The file name made here is stored in TracesDataBase and is also the file that
        ' CreateTraceDB creates at the end.
        Monitor.TraceTable = FileUtil.FormatDataBaseFileName(Monitor.Name)
        SQry = "INSERT INTO BaseStations (BaseStationName, Description, Latitude, Longitude, TracesDataBase, URL, GroupName, Contact, Height, Port, Options, OffLine)"

        Dim Vals As String = "@BaseStationName, @Description, "
        ' Numeric values are written into the SQL text rather than bound. "F6" with Sam.cinv gives
        ' six decimals, so a latitude of 45.5 becomes 45.500000. Height uses "F0", so a fractional
        ' height is rounded.
        Vals &= Monitor.Latitude.ToString("F6", Sam.cinv) & ", "
        Vals &= Monitor.Longitude.ToString("F6", Sam.cinv) & ", "
        Vals &= "@TracesDataBase, "
        Vals &= "@URL, "
        Vals &= "@GroupName, "
        Vals &= "@Contact, "
        Vals &= Monitor.Height.ToString("F0") & ", "
        Vals &= Monitor.WebPort & ", "
        Vals &= "@Options, "
        ' OffLine starts at 0 for every new station.
        Vals &= "0"

        SQry &= " VALUES (" & Vals & ")"

        Dim cmd As SQLiteCommand
        Dim con As SQLiteConnection = New SQLiteConnection(String.Format(ConnectionString, DBPath, DBName))
        cmd = New SQLiteCommand(SQry, con)
        cmd.Parameters.AddWithValue("@BaseStationName", Monitor.Name.Trim())
        cmd.Parameters.AddWithValue("@Description", If(Monitor.Description, ""))
        cmd.Parameters.AddWithValue("@TracesDataBase", If(Monitor.TraceTable, ""))
        cmd.Parameters.AddWithValue("@URL", Monitor.URL.Trim)
        cmd.Parameters.AddWithValue("@GroupName", Monitor.GroupName.Trim)
        cmd.Parameters.AddWithValue("@Contact", Monitor.Contact.Trim)
        cmd.Parameters.AddWithValue("@Options", If(Monitor.Options, ""))

        ' If OpenDB fails, nothing is written, but CreateTraceDB below still runs.
        If OpenDB(con) = True Then
            Try
                cmd.ExecuteNonQuery()
                Dim j As Integer = 0
                ' Declared outside the loop, so a TraceMode that matches none of the checks keeps
                ' the previous channel's code, or "0" for the first channel.
                Dim TraceModeCode As String = "0"

                For Each Port As ChannelDetails In Monitor.Channels
                    j += 1
                    ' The order matters: "Rolling Min Hold" and "Min Hold" both contain "Min", so
                    ' the rolling forms are tested first through "g Min" and "g Max".
                    ' String.Contains is case-sensitive, regardless of Option Compare Text. For
                    ' example, "Max Hold" fails the first four checks and gets 5.
                    If Port.TraceMode.StartsWith("Nor", StringComparison.CurrentCultureIgnoreCase) Then
                        TraceModeCode = "0"
                    ElseIf Port.TraceMode.Contains("g Min") Then
                        TraceModeCode = "1"
                    ElseIf Port.TraceMode.Contains("g Max") Then
                        TraceModeCode = "2"
                    ElseIf Port.TraceMode.Contains("Ave") Then
                        TraceModeCode = "3"
                    ElseIf Port.TraceMode.Contains("Min") Then
                        TraceModeCode = "4"
                    ElseIf Port.TraceMode.Contains("Max") Then
                        TraceModeCode = "5"
                    End If

                    ' These 30 names match the 30 values built below in order, so the two strings
                    ' must change together; the table's own column order does not matter for this
                    ' insert.
                    Dim FieldStr As String = "BaseStationName, PortNumber, StartFrequency, StopFrequency, RBW, VBW, ReferenceLevel, RefLevelOffset"
                    FieldStr &= ", AttenuationLevel, TraceCount, LastSweep, LastFail, Status, FailRate, Active, MaskName, TraceMode, Direction, Frequency, Preamp"
                    FieldStr &= ", FFT, TimeOut, Averaging, TracePoints, ChannelDelay, PowerOffset, ViewTop, ViewStep, Antenna, FailCount"


                    ' PortNumber is the channel's 1-based position in Monitor.Channels; the
                    ' antenna port goes to the Antenna column.
                    Vals = "@BaseStationName, " & j.ToString("F0")
                    ' Frequencies are multiplied by MHz and bandwidths by kHz, the inverse of the
                    ' load; RBW and VBW use "F0", so fractions are rounded.
                    Vals &= ", " & (MHz * Port.StartFreq).ToString("F6", Sam.cinv) & ", " & (MHz * Port.StopFreq).ToString("F6", Sam.cinv)
                    Vals &= ", " & (kHz * Port.RBW).ToString("F0") & ", " & (kHz * Port.VBW).ToString("F0") & ", " & Port.RefLevel.ToString("F2", Sam.cinv)
                    Vals &= ", " & Port.RefLevelOffset.ToString("F2", Sam.cinv) & ", " & Port.AttenuationLevel.ToString("F0")
                    ' A VB True converts to -1, so -CInt(ScanStatus) stores 1 for True and 0 for
                    ' False; Preamp and FFT below use the same conversion. TraceCount, Status and
                    ' FailRate start at zero.
                    Vals &= ", 0, " & Chr(39) & "1/1/2000" & Chr(39) & ", " & Chr(39) & "1/1/2000" & Chr(39) & ", 0, 0.0, " & (-CInt(Port.ScanStatus)).ToString("F0")
                    Vals &= ", @MaskName, " & TraceModeCode & ", " & Port.Sector.ToString("F0") & ", " & (MHz * Port.CarrierFreq).ToString("F6", Sam.cinv)
                    ' TimeOut is fixed at 10, and ChannelDelay and PowerOffset at 0, whatever the
                    ' channel holds; ViewTop and ViewStep take NoUserDefinedRL and
                    ' NoUserDefineddBmStep.
                    Vals &= ", " & (-CInt(Port.Preamp)).ToString("F0") & ", " & (-CInt(Port.FFT)).ToString("F0") & ", " & "10"
                    Vals &= ", " & Port.Averaging.ToString("F0") & ", " & Port.TracePoints.ToString("F0") & ", 0, 0, " & NoUserDefinedRL.ToString()
                    Vals &= ", " & NoUserDefineddBmStep.ToString() & ", " & Port.AntennaPort.ToString("F0") & ", 0" 'add fail count

                    SQry = "INSERT INTO Ports (" & FieldStr & ") VALUES (" & Vals & ")"

                    ' A new command is built per channel on the open connection; only the station
                    ' name and mask name are bound as parameters.
                    cmd = New SQLiteCommand(SQry, con)
                    cmd.Parameters.AddWithValue("@BaseStationName", Monitor.Name.Trim())
                    cmd.Parameters.AddWithValue("@MaskName", If(Port.MaskName, ""))
                    cmd.ExecuteNonQuery()

                Next

            Catch ex As Exception
                ' Any failure, including in the station insert, stops the remaining channel
                ' inserts; the message is shown and the connection still closes below.
                MsgBox("An Error occurred trying To create the database files.  Process terminated unsuccessfully." & vbCrLf & vbCrLf &
                       "Error Message: " & ex.Message, vbCritical)
            End Try

            con.Close()

        End If

        CreateTraceDB(Monitor.TraceTable, Monitor.Name)

    End Sub

    ''' <summary>
    ''' Replaces the SQLite file TraceName under DBPath with a new one holding a Traces table. It
    ''' then fills the table with generated history for each usable PortList entry, tagged with
    ''' BSName. If the old file cannot be deleted, the user is told and nothing is created.
    ''' </summary>
    Private Sub CreateTraceDB(TraceName As String, BSName As String)
        Try
            If File.Exists(DBPath & "\" & TraceName) Then File.Delete(DBPath & "\" & TraceName)
        Catch ex As Exception
            LogIt(vbCrLf & "File operation could not complete." & vbCrLf & TraceName & " is already in use.", 0)
            MsgBox("File operation could not complete." & vbCrLf & TraceName & " is already in use.", MsgBoxStyle.Critical)
            Exit Sub
        End Try

        SQLiteConnection.CreateFile(DBPath & "\" & TraceName)
        Dim Fields As String
        Fields = "(ID INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT UNIQUE, PortNumber INTEGER, " &
            "BaseStationName TEXT, TraceTime TEXT, StartFrequency REAL, StopFrequency REAL, RBW REAL, VBW REAL, ReferenceLevel REAL, " &
            "RefLevelOffset REAL, TraceData TEXT, Status INTEGER, FailFrequency REAL, FailOverPower REAL, AttenuationLevel REAL)"

        Using con As New SQLiteConnection(String.Format(ConnectionString, DBPath, TraceName))
            con.Open()

            Using cmd = New SQLiteCommand("CREATE TABLE IF NOT EXISTS Traces " & Fields, con)
                cmd.ExecuteNonQuery()
            End Using

            ' Every PortList entry with exactly 14 comma-separated fields and an existing source
            ' file is written, with no check against BSName. The fields used are: 0 port number,
            ' 1-2 start/stop frequency, 3-4 RBW/VBW, 5-6 reference level and offset, and 13 the
            ' source file under StartUpPath.
            For Each mon In PortList
                Dim aryMon = mon.Split(",")
                If aryMon.Length = 14 Then

                    If File.Exists(StartUpPath & "\" & aryMon(13).Trim) Then
                        ' Create data base monitor data
                        ' The line gives MHz and kHz as for the channel; the Traces table holds Hz.
                        ' string aryMon at this point is split and has these values
                        ' The aryMon(13) contains the revised file name for trace source
                        Dim TraceSource = File.ReadAllLines(StartUpPath & "\" & aryMon(13).Trim)
                        ' The highest valid line index; the file's lines are the pool from which
                        ' trace data is drawn.
                        Dim TraceLen As Integer = TraceSource.Length - 1
                        ' Seeds Rnd from the system timer, so each run produces different timings
                        ' and picks.
                        Randomize()
                        Dim testDate As Date = DateAdd(DateInterval.Day, -30, Now)
                        Dim Vals As String = "@TraceTime, @StartFrequency, @StopFrequency, @RBW, @VBW, @ReferenceLevel, @RefLevelOffset, @TraceData"

                        ' The loop runs at least once and stops once testDate reaches the current
                        ' minute or later.
                        Do
                            ' Each step adds 840 to 960 seconds, because Rnd is in [0,1). Rows are
                            ' therefore about 14 to 16 minutes apart, starting 30 days back, which
                            ' gives roughly 2,900 rows per port.
                            testDate = DateAdd(DateInterval.Second, Math.Round(840 + 120 * Rnd()), testDate)

                            Dim SqlCmd As String = "Insert Into Traces "
                            SqlCmd &= "(PortNumber, BaseStationName, TraceTime, StartFrequency, StopFrequency, RBW, VBW, ReferenceLevel, RefLevelOffset, TraceData, Status) "
                            SqlCmd &= "Values (@PortNumber, @BaseStationName, " & Vals & ", 1)"
                            Dim cmd = New SQLiteCommand(SqlCmd, con)
                            cmd.Parameters.AddWithValue("@PortNumber", aryMon(0).Trim)
                            cmd.Parameters.AddWithValue("@BaseStationName", BSName)
                            cmd.Parameters.AddWithValue("@TraceTime", testDate.ToString("yyyy-MM-dd HH:mm:ss"))
                            ' Val reads the leading number with a period as the decimal separator,
                            ' whatever the culture, and returns 0 for text that does not start
                            ' with a number; for example, "2400.5" becomes 2400.5 times MHz.
                            cmd.Parameters.AddWithValue("@StartFrequency", MHz * Val(aryMon(1)))
                            cmd.Parameters.AddWithValue("@StopFrequency", MHz * Val(aryMon(2)))
                            cmd.Parameters.AddWithValue("@RBW", kHz * Val(aryMon(3)))
                            cmd.Parameters.AddWithValue("@VBW", kHz * Val(aryMon(4)))
                            cmd.Parameters.AddWithValue("@ReferenceLevel", aryMon(5).Trim)
                            cmd.Parameters.AddWithValue("@RefLevelOffset", aryMon(6).Trim)
                            ' CInt rounds Rnd()*TraceLen, so any index from 0 to TraceLen can be
                            ' chosen, with the two end indexes half as likely as the others.
                            cmd.Parameters.AddWithValue("@TraceData", TraceSource(CInt(Rnd() * TraceLen)))
                            cmd.ExecuteNonQuery()

                        Loop Until DateDiff(DateInterval.Minute, testDate, Now) <= 0

                    End If
                End If
            Next
            con.Close()
        End Using

    End Sub


#End Region

End Class
