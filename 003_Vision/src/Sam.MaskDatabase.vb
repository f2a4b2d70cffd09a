' Reads and writes the monitor database through SQLite. It covers per-port active flags and mask
' assignments, LimitLines mask definitions, monitor groups and tower heights, and Settings values
' such as the map file, time frame and autocorrect flag. Every database method except
' SaveTraceMaskToDB first calls Check4MonitorDB, builds its connection string from
' ConnectionString, My.Settings.ActiveDBPath and DBName, and opens a connection of its own with
' OpenDB, so no connection is shared between calls. Most writes go through UpdateTable.
' SaveTraceMaskToDB, the schema changes, and SetMapFileName before VisionMainForm exists run their
' commands directly. Masks are stored either as segment columns or as brace-delimited TraceMask
' text, and GetMaskList and LoadMaskFromDB turn both forms into MaskDefinition segments, while
' InTime is a stand-alone duration formatter.
Option Compare Text

Imports System.Globalization
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports BetterListViewExpress
Imports Ionic.Zip
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Data.SQLite

Partial Module Sam

    ''' <summary>
    ''' Stores a port's Active flag as 1 or 0; the monitor name is bound as a parameter, while the
    ''' channel number is written into the SQL text.
    ''' </summary>
    Public Sub SetActiveFlagInDB(ByVal MonitorName As String, ByVal Channel As Integer, ByVal Active As Boolean)
        Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand
        Dim sCmd As String, MyActive As Integer

        If Check4MonitorDB() Then
            conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(conn) Then
                ' Converting the Boolean gives -1 for True and 0 for False, so negating it below
                ' yields 1 or 0; e.g. Active=True gives MyActive=-1 and the text "Active=1".
                MyActive = Active
                sCmd = "UPDATE Ports SET Active=" & (-MyActive).ToString & " WHERE " & _
                    "BaseStationName=@MonitorName" & " AND " & _
                    "PortNumber=" & Channel.ToString

                cmdSQL = New SQLiteCommand(sCmd, conn)
                cmdSQL.Parameters.AddWithValue("@MonitorName", MonitorName)
                UpdateTable(cmdSQL)
                conn.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Formats a duration in seconds with a unit picked from its absolute value while keeping the
    ''' sign; e.g. 0.0025 gives "2.5 ms", 90 gives "1.5 min." and -7200 gives "-2.0 hours".
    ''' Interpolation uses the current culture's decimal separator.
    ''' </summary>
    Public Function InTime(ByVal seconds As Double) As String

        Dim absSec As Double = Math.Abs(seconds)
        ' The bounds are strict: exactly 0.001 s lands in the millisecond branch as "1.0 ms",
        ' exactly 60 s gives "1.0 min.", and 0 gives "0.00 ns".
        If absSec < 0.000001 Then
            InTime = $"{seconds * 1_000_000_000:F2} ns"
        ElseIf absSec < 0.001 Then
            InTime = $"{seconds * 1_000_000:F2} µs"
        ElseIf absSec < 1 Then
            InTime = $"{seconds * 1000:F1} ms"
        ElseIf absSec < 60 Then
            InTime = $"{seconds:F1} sec"
        ElseIf absSec < 3600 Then
            InTime = $"{seconds / 60:F1} min."
        Else
            InTime = $"{seconds / 3600:F1} hours"
        End If

    End Function

    ''' <summary>
    ''' Reports whether a monitor's ports face different directions by comparing each row's
    ''' Direction with the row read just before it. It returns False with no database, no open
    ''' connection or no ports.
    ''' </summary>
    Public Function GetSectoredFromDB(ByVal MonitorName As String) As Boolean
        Dim Sectored As Boolean = False
        Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand

        If Not Check4MonitorDB() Then Return False

        conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
        If OpenDB(conn) Then
            Dim reader As SQLiteDataReader
            ' The comparison starts from 0, so the first row already counts as a change when its
            ' Direction is non-zero; directions 0,0,0 give False, while 120,120 give True.
            Dim Direction As Integer = 0
            Dim LastDirection As Integer = 0

            cmdSQL = New SQLiteCommand("SELECT Direction FROM Ports WHERE BaseStationName=@MonitorName", conn)
            cmdSQL.Parameters.AddWithValue("@MonitorName", MonitorName)
            reader = cmdSQL.ExecuteReader()
            While reader.Read()
                LastDirection = Direction
                Direction = CInt(reader.GetValue(0))
                ' Once True, the Or keeps it True for the remaining rows; rows arrive in whatever
                ' order SQLite returns them, as the query has no ORDER BY.
                Sectored = Sectored Or Not (Direction = LastDirection)
            End While
            reader.Close()
            conn.Close()
            cmdSQL.Dispose()
            conn.Dispose()
        End If
        Return Sectored
    End Function

    ''' <summary>
    ''' Looks up the mask name assigned to one port of a monitor; it returns "" when the database
    ''' check or the open fails.
    ''' </summary>
    Public Function GetMaskNameFromDB(ByVal MonitorName As String, ByVal Channel As Integer) As String
        Dim MaskName As String = ""
        Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand

        If Not Check4MonitorDB() Then Return MaskName

        conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
        If OpenDB(conn) Then
            Dim cmdSelect As New SQLiteCommand("SELECT MaskName FROM Ports WHERE BaseStationName=@MonitorName AND PortNumber=" & Channel.ToString, conn)
            cmdSelect.Parameters.AddWithValue("@MonitorName", MonitorName)
            Dim reader As SQLiteDataReader = cmdSelect.ExecuteReader()
            ' A channel with no matching port or no mask name gives "".
            If reader.Read() AndAlso Not reader.IsDBNull(0) Then
                MaskName = reader.GetString(0)
            End If
            reader.Close()
            conn.Close()
            cmdSelect.Dispose()
            conn.Dispose()
        End If
        Return MaskName
    End Function

    ''' <summary>
    ''' Builds a MaskDefinition for every LimitLines row, reading columns by position: 1 name, 2
    ''' SegmentCount, 3 MaskType, 4 TraceMask, then four columns per segment from 5, and per-segment
    ''' Lower flags from column 89. It returns an empty list if the database is missing or does not
    ''' open.
    ''' </summary>
    Public Function GetMaskList() As List(Of MaskDefinition)
        Dim MaskList As New List(Of MaskDefinition)
        Dim Mask As MaskDefinition
        Mask = Nothing
        Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand

        If Not Check4MonitorDB() Then Return MaskList

        conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
        If OpenDB(conn) Then
            Dim reader As SQLiteDataReader
            Dim SegCount As Integer = 0
            Dim sCmd As String = "SELECT * FROM LimitLines"

            reader = New SQLiteCommand(sCmd, conn).ExecuteReader()
            While reader.Read()
                ' A null SegmentCount or MaskType reads as 0, so the row is listed with no segments.
                SegCount = If(reader.IsDBNull(2), 0, CInt(reader.GetValue(2)))
                ' Negative counts are clamped to 0 so no segment array is sized from them.
                If SegCount < 0 Then
                    SegCount = 0
                End If
                Mask.MaskName = reader.GetValue(1).ToString()
                Mask.SegCount = SegCount
                ' A null MaskType defaults to Segmented; otherwise the stored integer is cast to
                ' MaskTypes.
                Mask.MaskType = If(reader.IsDBNull(3), MaskTypes.Segmented, CType(reader.GetValue(3), MaskTypes))
                If reader.IsDBNull(4) Then
                    Mask.TraceMask = ""
                Else
                    Mask.TraceMask = reader.GetString(4)
                End If

                ' Trace text holds brace-wrapped segments such as
                ' "{f1;f2;amp;lower}{f1;f2;amp;lower}". Only text containing "}{", meaning two or
                ' more segments, takes this path, and it then wins over SegmentCount; a single
                ' "{...}" segment falls through to the column branch.
                If Mask.TraceMask.Contains("}{") Then
                    ' Turning each "}{" into a tab and stripping the outer braces leaves
                    ' tab-separated segments; e.g. "{1;2;3;0}{4;5;6;1}" becomes "1;2;3;0" and
                    ' "4;5;6;1".
                    Mask.TraceMask = Mask.TraceMask.Replace("}{", vbTab)
                    Mask.TraceMask = Mask.TraceMask.Replace("{", "").Replace("}", "")
                    Dim Value As Single = 0
                    Dim Segs() As String = Mask.TraceMask.Split(ControlChars.Tab)
                    ReDim Mask.Segments(Segs.Length - 1)
                    For Index As Integer = 0 To Segs.Length - 1
                        Dim Parts() As String = Segs(Index).Split(";"c)
                        ' Stored numbers use "." as the decimal mark, which is swapped for
                        ' SystemDot before parsing with ci. Frequencies are divided by MHz and
                        ' amplitude by 100, and a field that fails to parse leaves that member at
                        ' 0 from the fresh ReDim array.
                        If Single.TryParse(Parts(0).Replace(".", SystemDot), NumberStyles.Any, ci, Value) Then
                            Mask.Segments(Index).Freq1 = Value / MHz
                        End If
                        If Single.TryParse(Parts(1).Replace(".", SystemDot), NumberStyles.Any, ci, Value) Then
                            Mask.Segments(Index).Freq2 = Value / MHz
                        End If
                        If Single.TryParse(Parts(2).Replace(".", SystemDot), NumberStyles.Any, ci, Value) Then
                            Mask.Segments(Index).Amplitude = Value / 100
                        End If
                        ' Boolean.TryParse accepts only "True" or "False" text, ignoring case; any
                        ' other fourth field, such as "1", leaves Lower False.
                        Boolean.TryParse(Parts(3).Replace(".", SystemDot), Mask.Segments(Index).Lower)
                    Next
                    Mask.StartFreq = Mask.Segments(0).Freq1
                    Mask.StopFreq = Mask.Segments(Segs.Length - 1).Freq2
                ElseIf SegCount > 0 Then
                    ' Segment Index reads Freq1 from column 4*Index+5, Amplitude from 4*Index+6
                    ' and Freq2 from 4*Index+7, leaving the fourth column of each group unread.
                    ' For example, Index 2 uses columns 13, 14 and 15, with its Lower flag in
                    ' column 91, and null columns leave the member at 0.
                    ReDim Mask.Segments(SegCount - 1)
                    For Index As Integer = 0 To SegCount - 1
                        If Not IsDBNull(reader(4 * Index + 5)) Then
                            Mask.Segments(Index).Freq1 = CSng(reader.GetValue(4 * Index + 5)) / MHz
                        End If
                        If Not IsDBNull(reader(4 * Index + 7)) Then
                            Mask.Segments(Index).Freq2 = CSng(reader.GetValue(4 * Index + 7)) / MHz
                        End If
                        If Not IsDBNull(reader(4 * Index + 6)) Then
                            Mask.Segments(Index).Amplitude = CSng(reader.GetValue(4 * Index + 6)) / 100
                        End If
                        ' A table without the Lower columns loads every segment as an upper limit.
                        If 89 + Index < reader.FieldCount AndAlso Not IsDBNull(reader(89 + Index)) Then
                            ' Any non-zero integer marks the segment as a lower limit.
                            Mask.Segments(Index).Lower = CInt(reader.GetValue(89 + Index)) <> 0
                        End If
                    Next
                End If
                ' On both paths, start and stop come from columns 5 and 7, as a trace mask keeps its
                ' range there. StopFreq is therefore the first segment's stop column, even when there
                ' are more segments.
                If Not IsDBNull(reader(5)) Then
                    Mask.StartFreq = CSng(reader.GetValue(5)) / MHz
                End If
                If Not IsDBNull(reader(7)) Then
                    Mask.StopFreq = CSng(reader.GetValue(7)) / MHz
                End If
                MaskList.Add(Mask)
            End While
            reader.Close()
            conn.Close()
        End If
        Return MaskList
    End Function

    ''' <summary>
    ''' Returns the raw TraceMask text of the mask assigned to the channel. Returns "" if the port,
    ''' its mask name or the mask row is not found, or the mask has no TraceMask text (a segmented
    ''' mask kept in its segment columns).
    ''' </summary>
    Public Function LoadTraceMaskFromDB(ByVal MonitorName As String, ByVal Channel As Integer) As String
        Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand
        Dim reader As SQLiteDataReader
        Dim TraceMask As String = ""

        If Not Check4MonitorDB() Then Return TraceMask

        conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
        If OpenDB(conn) Then
            Dim sCmd As String = "SELECT MaskName FROM Ports WHERE BaseStationName=@MonitorName AND PortNumber=" & Channel.ToString
            cmdSQL = New SQLiteCommand(sCmd, conn)
            cmdSQL.Parameters.AddWithValue("@MonitorName", MonitorName)
            reader = cmdSQL.ExecuteReader()
            ' A port row whose MaskName is null still goes on to the second query, which then
            ' searches LimitLines for an empty name.
            If reader.Read() Then
                Dim MaskName As String = If(reader.IsDBNull(0), "", reader.GetString(0))
                ' The first reader is closed before the second command runs on the same
                ' connection.
                reader.Close()
                cmdSQL = New SQLiteCommand("SELECT TraceMask FROM LimitLines WHERE LimitLineName=@MaskName", conn)
                cmdSQL.Parameters.AddWithValue("@MaskName", MaskName)
                reader = cmdSQL.ExecuteReader()
                If reader.Read() AndAlso Not reader.IsDBNull(0) Then
                    TraceMask = reader.GetString(0)
                End If
                reader.Close()
            End If
            conn.Close()
        End If
        Return TraceMask
    End Function

    ''' <summary>
    ''' Loads the first LimitLines row named MaskName into a MaskDefinition. The result keeps its
    ''' default value if the database is missing or does not open, if no row matches, or if the row
    ''' has a null SegmentCount or MaskType; that last case also shows a critical message box.
    ''' </summary>
    Public Function LoadMaskFromDB(ByVal MaskName As String) As MaskDefinition
        Dim Mask As MaskDefinition
        Mask = Nothing
        Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand

        If Not Check4MonitorDB() Then Return Mask

        conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
        If OpenDB(conn) Then
            Dim reader As SQLiteDataReader
            Dim SegCount As Integer = 0
            Dim sCmd As String = "SELECT * FROM LimitLines WHERE LimitLineName=@MaskName"

            cmdSQL = New SQLiteCommand(sCmd, conn)
            cmdSQL.Parameters.AddWithValue("@MaskName", MaskName)
            reader = cmdSQL.ExecuteReader()
            If reader.HasRows Then
                reader.Read()
                ' Unlike GetMaskList, a null SegmentCount or MaskType rejects the mask here
                ' instead of defaulting to 0 or Segmented.
                If IsDBNull(reader(2)) OrElse IsDBNull(reader(3)) Then
                    MsgBox("Selected mask is not valid." & vbCrLf & "It cannot be applied.", MsgBoxStyle.Critical, "Invalid Mask")
                Else
                    SegCount = CInt(reader.GetValue(2))
                    If SegCount < 0 Then
                        SegCount = 0
                    End If
                    Mask.MaskName = MaskName
                    Mask.SegCount = SegCount
                    Mask.MaskType = CType(reader.GetValue(3), MaskTypes)
                    If reader.IsDBNull(4) Then
                        Mask.TraceMask = ""
                    Else
                        Mask.TraceMask = reader.GetString(4)
                    End If

                    ' Same brace-delimited format as in GetMaskList, but here TryParse writes
                    ' straight into each segment field, so a field that fails to parse is set to
                    ' 0. The range comes only from columns 5 and 7 below, not from the segments.
                    If Mask.TraceMask.Contains("}{") Then
                        Mask.TraceMask = Mask.TraceMask.Replace("}{", vbTab)
                        Mask.TraceMask = Mask.TraceMask.Replace("{", "").Replace("}", "")
                        Dim Segs() As String = Mask.TraceMask.Split(ControlChars.Tab)
                        ReDim Mask.Segments(Segs.Length - 1)
                        For Index As Integer = 0 To Segs.Length - 1
                            Dim Parts() As String = Segs(Index).Split(";"c)
                            If Single.TryParse(Parts(0).Replace(".", SystemDot), NumberStyles.Any, ci, Mask.Segments(Index).Freq1) Then
                                Mask.Segments(Index).Freq1 /= MHz
                            End If
                            If Single.TryParse(Parts(1).Replace(".", SystemDot), NumberStyles.Any, ci, Mask.Segments(Index).Freq2) Then
                                Mask.Segments(Index).Freq2 /= MHz
                            End If
                            If Single.TryParse(Parts(2).Replace(".", SystemDot), NumberStyles.Any, ci, Mask.Segments(Index).Amplitude) Then
                                Mask.Segments(Index).Amplitude /= 100
                            End If
                            ' Any fourth field other than "0" marks a lower limit, so "1" and
                            ' "True" both do.
                            Mask.Segments(Index).Lower = Parts(3) <> "0"
                        Next
                    ElseIf SegCount > 0 Then
                        ReDim Mask.Segments(SegCount - 1)
                        For Index As Integer = 0 To SegCount - 1
                            If Not IsDBNull(reader(4 * Index + 5)) Then
                                Mask.Segments(Index).Freq1 = CSng(reader.GetValue(4 * Index + 5)) / MHz
                            End If
                            If Not IsDBNull(reader(4 * Index + 7)) Then
                                Mask.Segments(Index).Freq2 = CSng(reader.GetValue(4 * Index + 7)) / MHz
                            End If
                            If Not IsDBNull(reader(4 * Index + 6)) Then
                                Mask.Segments(Index).Amplitude = CSng(reader.GetValue(4 * Index + 6)) / 100
                            End If
                            ' Reading past the last column throws, and the catch makes a table
                            ' without Lower columns load every segment as an upper limit, the same
                            ' result GetMaskList reaches by checking FieldCount.
                            Try
                                If Not IsDBNull(reader(89 + Index)) Then
                                    Mask.Segments(Index).Lower = CInt(reader.GetValue(89 + Index)) <> 0
                                End If
                            Catch ex As Exception
                                Mask.Segments(Index).Lower = False
                            End Try
                        Next
                    End If
                    ' As in GetMaskList, StartFreq and StopFreq come from columns 5 and 7 for both
                    ' storage forms and stay 0 when those columns are null.
                    If Not IsDBNull(reader(5)) Then
                        Mask.StartFreq = CSng(reader.GetValue(5)) / MHz
                    End If
                    If Not IsDBNull(reader(7)) Then
                        Mask.StopFreq = CSng(reader.GetValue(7)) / MHz
                    End If
                End If
            Else
                MaskName = ""
            End If
            reader.Close()
            conn.Close()
        End If
        Return Mask
    End Function

    ''' <summary>
    ''' Creates or overwrites a trace-type mask row: the existence count picks INSERT or UPDATE,
    ''' SegmentCount becomes 0, and the text and range go into TraceMask, StartFreq_1 and
    ''' StopFreq_1. Unlike the other database methods, it does not call Check4MonitorDB first.
    ''' </summary>
    Friend Sub SaveTraceMaskToDB(ByVal MaskName As String, ByVal MaskData As String, ByVal StartFreq As Double, ByVal StopFreq As Double)
        Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand

        conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
        If OpenDB(conn) Then
            cmdSQL = New SQLiteCommand("SELECT COUNT(*) FROM LimitLines WHERE LimitLineName=@MaskName", conn)
            cmdSQL.Parameters.AddWithValue("@MaskName", MaskName)
            ' A new name gets MaskType as the literal 1 and Lower_1 as 0, while an existing row
            ' gets MaskType from MaskTypes.TraceMask and keeps its Lower_1 and other segment
            ' columns.
            If CInt(cmdSQL.ExecuteScalar()) = 0 Then
                Dim sCmd As String = "INSERT INTO LimitLines (LimitLineName, SegmentCount, MaskType, TraceMask, StartFreq_1, StopFreq_1, Lower_1) "
                ' Frequencies are written into the SQL text with six decimals formatted by cinv;
                ' the load methods divide these columns by MHz when reading them back.
                sCmd = sCmd & "VALUES (@MaskName, 0, 1, @MaskData, " & StartFreq.ToString("F6", cinv)
                sCmd = sCmd & ", " & StopFreq.ToString("F6", cinv) & ", 0)"
                cmdSQL = New SQLiteCommand(sCmd, conn)
            Else
                Dim sSet As String = "SegmentCount=0"
                sSet = sSet & ", MaskType = " & CInt(MaskTypes.TraceMask).ToString()
                sSet = sSet & ", TraceMask = @MaskData"
                sSet = sSet & ", StartFreq_1=" & StartFreq.ToString("F6", cinv)
                sSet = sSet & ", StopFreq_1=" & StopFreq.ToString("F6", cinv)
                cmdSQL = New SQLiteCommand("UPDATE LimitLines SET " & sSet & " WHERE LimitLineName=@MaskName", conn)
            End If
            cmdSQL.Parameters.AddWithValue("@MaskName", MaskName)
            cmdSQL.Parameters.AddWithValue("@MaskData", MaskData)
        End If
        ' The command runs directly, not through UpdateTable, and outside the OpenDB check. Any
        ' exception, including one from the empty command left when the connection did not open,
        ' is written to the console and not raised.
        Try
            cmdSQL.ExecuteNonQuery()
        Catch ex As Exception
            Console.WriteLine("{0} - {1}", MethodBase.GetCurrentMethod(), ex.Message)
        End Try
        conn.Close()
    End Sub

    ''' <summary>
    ''' Returns up to MAX_GROUP_COUNT group names, trimmed to the number read; e.g. 3 rows give a
    ''' 3-element array. If the database check or the open fails, the full-size array of Nothing
    ''' entries is returned instead.
    ''' </summary>
    Public Function GetGroupListFromDB() As String()
        Dim GroupList(MAX_GROUP_COUNT - 1) As String
        Dim Count As Integer = 0

        If Not Check4MonitorDB() Then Return GroupList

        Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand
        conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
        If OpenDB(conn) Then
            Dim reader As SQLiteDataReader
            Dim sCmd As String = "SELECT GroupName FROM Groups"
            reader = New SQLiteCommand(sCmd, conn).ExecuteReader()
            While reader.Read()
                GroupList(Count) = CStr(reader.GetValue(0))
                Count += 1
                ' Rows past the limit are ignored, since the array is not grown.
                If Count = MAX_GROUP_COUNT Then
                    Exit While
                End If
            End While
            reader.Close()
            conn.Close()
            ' Trimming to Count - 1 drops the unused slots; with Count 0 this gives a zero-length
            ' array.
            ReDim Preserve GroupList(Count - 1)
        End If
        Return GroupList
    End Function

    ''' <summary>
    ''' Deletes only the Groups row; BaseStations rows whose GroupName holds that name are left
    ''' unchanged.
    ''' </summary>
    Public Sub DeleteGroupFromDB(ByVal GroupName As String)
        If Check4MonitorDB() Then
            Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand
            conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(conn) Then
                cmdSQL = New SQLiteCommand("Delete FROM Groups WHERE GroupName=@GroupName", conn)
                cmdSQL.Parameters.AddWithValue("@GroupName", GroupName)
                UpdateTable(cmdSQL)
                conn.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a row to Groups with no duplicate check here, so a repeated name is handled only by the
    ''' table's own constraints.
    ''' </summary>
    Public Sub AddGroup2DB(ByVal GroupName As String)
        If Check4MonitorDB() Then
            Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand
            conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(conn) Then
                cmdSQL = New SQLiteCommand("INSERT INTO Groups (GroupName) VALUES (@GroupName)", conn)
                cmdSQL.Parameters.AddWithValue("@GroupName", GroupName)
                UpdateTable(cmdSQL)
                conn.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes pInfo.GroupName to the BaseStations row named pInfo.Name; a name with no row changes
    ''' nothing.
    ''' </summary>
    Public Sub SetMonitorGroup(ByVal pInfo As MonitorInfo)
        If Check4MonitorDB() Then
            Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand
            conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(conn) Then
                cmdSQL = New SQLiteCommand("UPDATE BaseStations Set GroupName=@GroupName WHERE BaseStationName=@MonitorName", conn)
                cmdSQL.Parameters.AddWithValue("@GroupName", pInfo.GroupName)
                cmdSQL.Parameters.AddWithValue("@MonitorName", pInfo.Name)
                UpdateTable(cmdSQL)
                conn.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the map file path in Settings, first adding the MapFile column as NOT NULL with
    ''' default '' when the table lacks it.
    ''' </summary>
    Public Sub SetMapFileName(ByVal Filename As String)
        If Check4MonitorDB() Then
            Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand
            conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(conn) Then
                If CInt(New SQLiteCommand("SELECT COUNT(*) AS CNTREC FROM pragma_table_info('Settings') WHERE name='MapFile'", conn).ExecuteScalar()) = 0 Then
                    Call New SQLiteCommand("ALTER TABLE Settings ADD COLUMN MapFile TEXT NOT NULL DEFAULT ''", conn).ExecuteNonQuery()
                End If
                ' With no WHERE clause, every Settings row gets the same path.
                cmdSQL = New SQLiteCommand("UPDATE Settings Set MapFile=@MapFile", conn)
                cmdSQL.Parameters.AddWithValue("@MapFile", Filename)
                ' UpdateTable writes nothing until the Trace Monitor has loaded; a map chosen in the
                ' shell before it is opened is kept with the database too.
                If VisionMainForm Is Nothing Then cmdSQL.ExecuteNonQuery() Else UpdateTable(cmdSQL)
                conn.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns MapFile from the first Settings row. It returns "" when the database is missing or
    ''' does not open, when the value is null, or when the query fails, e.g. because SetMapFileName
    ''' never added the column.
    ''' </summary>
    Public Function GetMapFileName() As String
        Dim MapFile As String = ""

        If Not Check4MonitorDB() Then Return MapFile

        Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand
        conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
        If OpenDB(conn) Then
            cmdSQL = New SQLiteCommand("SELECT MapFile FROM Settings", conn)
            Try
                Dim reader As SQLiteDataReader = cmdSQL.ExecuteReader()
                If reader.Read() AndAlso Not reader.IsDBNull(0) Then
                    MapFile = reader.GetString(0)
                End If
                reader.Close()
            Catch ex As Exception
            End Try
            conn.Close()
        End If
        conn.Dispose()
        cmdSQL.Dispose()
        Return MapFile
    End Function

    ''' <summary>
    ''' Stores the enum's integer value as TimeFrame in every Settings row.
    ''' </summary>
    Public Sub SetTimeFrameInDB(ByVal Frame As TimeChartTypes)
        If Check4MonitorDB() Then
            Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand
            conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(conn) Then
                UpdateTable(New SQLiteCommand("UPDATE Settings Set TimeFrame=" & CInt(Frame).ToString, conn))
                conn.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes pInfo.Height to the BaseStations row named pInfo.Name.
    ''' </summary>
    Public Sub SetTowerHeight(ByVal pInfo As MonitorInfo)
        If Check4MonitorDB() Then
            Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand
            conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(conn) Then
                cmdSQL = New SQLiteCommand("UPDATE BaseStations Set Height=@Height WHERE BaseStationName=@MonitorName", conn)
                cmdSQL.Parameters.AddWithValue("@Height", pInfo.Height)
                cmdSQL.Parameters.AddWithValue("@MonitorName", pInfo.Name)
                UpdateTable(cmdSQL)
                conn.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Assigns a mask by name to one port; GetMaskNameFromDB and LoadTraceMaskFromDB read this
    ''' MaskName back, and MaskUseCount counts it.
    ''' </summary>
    Public Sub SetChannelMask(ByVal MonitorName As String, ByVal Channel As Integer, ByVal MaskName As String)
        If Check4MonitorDB() Then
            Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand
            conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(conn) Then
                cmdSQL = New SQLiteCommand("UPDATE Ports Set MaskName=@MaskName WHERE BaseStationName=@MonitorName AND PortNumber=" & Channel.ToString, conn)
                cmdSQL.Parameters.AddWithValue("@MaskName", MaskName)
                cmdSQL.Parameters.AddWithValue("@MonitorName", MonitorName)
                UpdateTable(cmdSQL)
                conn.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counts the ports whose MaskName equals the given name, or returns 0 when the database is
    ''' missing or does not open.
    ''' </summary>
    Public Function MaskUseCount(ByVal Maskname As String) As Integer
        If Not Check4MonitorDB() Then Return 0

        Dim UseCount As Integer = 0
        Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand
        conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
        If OpenDB(conn) Then
            cmdSQL = New SQLiteCommand("SELECT COUNT(*) FROM Ports WHERE MaskName=@MaskName", conn)
            cmdSQL.Parameters.AddWithValue("@MaskName", Maskname)
            UseCount = CInt(cmdSQL.ExecuteScalar())
            conn.Close()
        End If
        Return UseCount
    End Function

    ''' <summary>
    ''' Clears the mask from every port that uses it, then deletes its LimitLines row, so once both
    ''' commands run no port still names the removed mask.
    ''' </summary>
    Public Sub RemoveAMaskFromDB(ByVal Maskname As String)
        If Check4MonitorDB() Then
            Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand
            conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(conn) Then
                ' Ports get '' rather than null, the same value GetMaskNameFromDB returns for a
                ' port with no mask.
                cmdSQL = New SQLiteCommand("UPDATE ports set MaskName='' Where MaskName=@MaskName", conn)
                cmdSQL.Parameters.AddWithValue("@MaskName", Maskname)
                UpdateTable(cmdSQL)
                cmdSQL = New SQLiteCommand("DELETE FROM LimitLines WHERE LimitLineName=@MaskName", conn)
                cmdSQL.Parameters.AddWithValue("@MaskName", Maskname)
                UpdateTable(cmdSQL)
                conn.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Makes the same write as SetActiveFlagInDB with its arguments in another order, picking one
    ''' of two fixed statements to store 1 or 0.
    ''' </summary>
    Public Sub SetActiveFlag(ByVal Status As Boolean, ByVal MonitorName As String, ByVal Channel As Integer)
        If Check4MonitorDB() Then
            Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand
            conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(conn) Then
                If Status Then
                    cmdSQL = New SQLiteCommand("UPDATE Ports SET Active=1 WHERE BaseStationName=@MonitorName AND PortNumber=" & Channel.ToString, conn)
                Else
                    cmdSQL = New SQLiteCommand("UPDATE Ports SET Active=0 WHERE BaseStationName=@MonitorName AND PortNumber=" & Channel.ToString, conn)
                End If
                cmdSQL.Parameters.AddWithValue("@MonitorName", MonitorName)
                UpdateTable(cmdSQL)
                conn.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads DoAutoCorrect from the first Settings row and treats any non-zero value as True. The
    ''' result is True when the database is missing or does not open, and whenever the read fails.
    ''' </summary>
    Friend Function DoAutocorrect() As Boolean
        Dim Result As Boolean = True
        Dim conn As New SQLiteConnection(), cmdSQL As New SQLiteCommand

        If Check4MonitorDB() Then
            conn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
            If OpenDB(conn) Then
                Dim AddColumn As Boolean = False
                cmdSQL = New SQLiteCommand("SELECT DoAutoCorrect FROM Settings", conn)
                Try
                    Dim reader As SQLiteDataReader = cmdSQL.ExecuteReader()
                    reader.Read()
                    Result = CInt(reader.GetValue(0)) <> 0
                    reader.Close()
                Catch ex As Exception
                    ' A failed read is taken as a missing column, which is then added with default
                    ' 1. If that ALTER also fails, for instance because the column exists but held
                    ' null or Settings has no rows, the result stays True.
                    Result = True
                    AddColumn = True
                End Try
                If AddColumn Then
                    Try
                        ' SQLite column names ignore case, so DOAutoCorrect here is the same
                        ' DoAutoCorrect column read above.
                        cmdSQL = New SQLiteCommand("ALTER TABLE Settings ADD COLUMN DOAutoCorrect INTEGER DEFAULT 1", conn)
                        cmdSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        Result = True
                    End Try
                End If
                conn.Close()
                cmdSQL.Dispose()
                conn.Dispose()
            End If
        End If
        Return Result
    End Function

End Module
