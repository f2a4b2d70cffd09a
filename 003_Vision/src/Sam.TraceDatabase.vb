' Reads and writes monitor settings and recorded spectrum traces held in SQLite files under
' My.Settings.ActiveDBPath. A main database (DBName) holds the BaseStations and Ports tables, and
' each base station row names a separate trace database file in the same folder whose Traces table
' holds the sweeps. GetTracesFromDB joins both sources into a ChannelData, and while it runs it
' disables parts of VisionMainForm and then restores them; at its end it calls CheckRBWSpanRatio,
' which reads port settings through GetChannelDetails. GetMaxTraceFromDB builds a smoothed
' envelope of recent traces, GetMaximumChannelAtFrequency reads one level from the nearest trace
' in time, and SaveChannelDetails writes selected Ports fields back. Each database method opens
' and closes its own connection.
Imports System.Collections.Concurrent
Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Net.Mail
Imports System.Threading
Imports ComponentOwl.BetterListView
Imports Ionic.Zip


Partial Module Sam


#Region "   Declarations"

#End Region

    ''' <summary>
    ''' Loads every stored trace for one monitor port, with its station and port settings and its
    ''' mask, into a new ChannelData. When Check4MonitorDB fails, it returns that empty ChannelData
    ''' at once, before any UI state is touched. Otherwise the cursor and the enabled state of the
    ''' controls are saved here and restored near the end on every path that reaches the end,
    ''' including a missing trace file.
    ''' </summary>
    Public Function GetTracesFromDB(MonitorName As String, Channel As Integer, FailedOnly As Boolean, MaskName As String, Optional LoadProgress As ProgressBar = Nothing) As ChannelData
        Dim cnTraces As New SQLiteConnection
        Dim cmd As New SQLiteCommand
        Dim datAdapter As SQLiteDataAdapter
        Dim dbReader As SQLiteDataReader
        Dim SQLStr As String
        Dim FreqStart As Integer
        Dim FreqStop As Integer
        Dim PowerCal As Integer
        Dim PowerOffset As Integer
        Dim GotOverFlow As Boolean = False
        Dim TraceStr As String = ""
        Dim TracesData As New ChannelData
        Dim SweepRate As Double
        Dim RecordCount As Integer
        Dim StrArr() As String

        If Not Check4MonitorDB() Then Return TracesData

        ' The saved toolbar state is later reused to restore the lock control and the monitor
        ' list, so those two take the toolbar's prior state, not their own.
        Dim SavedCursor As System.Windows.Forms.Cursor = VisionMainForm.GetMonitorMouseCursor()
        Dim SavedToolbarEnabledState As Boolean = VisionMainForm.GetToolbarEnabled()
        VisionMainForm.SetMonitorMouseCursor(Cursors.WaitCursor)
        VisionMainForm.SetToolbarEnabled(False)
        VisionMainForm.SetLockEnabled(False)
        VisionMainForm.SetMonitorListEnabled(False)

        ' Channel 0 is treated as port 1 for the queries and in the returned ChannelData.Channel.
        If Channel = 0 Then Channel = 1

        cnTraces.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)

        If OpenDB(cnTraces) Then

            TracesData.TraceCount = 0
            TracesData.MonitorName = MonitorName
            TracesData.Channel = Channel
            TracesData.Mask.MaskName = MaskName

            TracesData.Passed = 0
            TracesData.Failed = 0

            ' LoadMaskFromDB replaces the whole Mask object, including the MaskName set a few
            ' lines above.
            TracesData.Mask = LoadMaskFromDB(MaskName)

            VisionMainForm.SetMonitorToolstripLabelText(VisionMainForm.lblStatus, "Loading data for " & MonitorName & " (" & Channel.ToString & ") ...", VisionMainForm.BackColor, Color.Black)
            ' Lets the status label repaint before the blocking queries start.
            Application.DoEvents()

            SQLStr = "SELECT TracesDatabase, Longitude, Latitude, URL FROM BaseStations WHERE BaseStationName=@MonitorName"

            cmd = New SQLiteCommand(SQLStr, cnTraces)
            cmd.Parameters.AddWithValue("@MonitorName", MonitorName)
            ' Only the first matching BaseStations row is used. When there is none, control goes
            ' to the Else branch that closes the reader and the connection, and TraceTable stays
            ' unset.
            dbReader = cmd.ExecuteReader

            If dbReader.HasRows Then
                dbReader.Read()
                TracesData.TraceTable = dbReader.GetString(0)
                TracesData.Longitude = dbReader.GetValue(1)
                TracesData.Latitude = dbReader.GetValue(2)
                TracesData.URL = dbReader.GetString(3)

                dbReader.Close()

                SQLStr = "SELECT Frequency, Direction, PowerOffset, ViewTop, ViewStep FROM Ports WHERE BaseStationName=@MonitorName And PortNumber=" & Channel.ToString

                cmd = New SQLiteCommand(SQLStr, cnTraces)
                cmd.Parameters.AddWithValue("@MonitorName", MonitorName)
                dbReader = cmd.ExecuteReader

                ' If the port has no Ports row, the carrier, sector, cable loss and view fields
                ' keep their defaults. Each null column is replaced by 0 or by the NoUserDefined
                ' sentinels below.
                If dbReader.Read Then
                    If Not dbReader.IsDBNull(0) Then
                        TracesData.CarrierFreq = dbReader.GetValue(0)
                    Else
                        TracesData.CarrierFreq = 0
                    End If

                    If Not dbReader.IsDBNull(1) Then
                        TracesData.Sector = dbReader.GetValue(1)
                    Else
                        TracesData.Sector = 0
                    End If

                    If Not dbReader.IsDBNull(2) Then
                        TracesData.CableLoss = dbReader.GetValue(2)
                    Else
                        TracesData.CableLoss = 0
                    End If

                    If Not dbReader.IsDBNull(3) Then
                        TracesData.ViewTopdBm = dbReader.GetValue(3)
                    Else
                        TracesData.ViewTopdBm = NoUserDefinedReferenceLevel
                    End If

                    If Not dbReader.IsDBNull(4) Then
                        TracesData.ViewdBmPerDiv = dbReader.GetValue(4)
                    Else
                        TracesData.ViewdBmPerDiv = NoUserDefineddBmStep
                    End If

                End If
                ' The main database is closed here because the same connection object is reused
                ' for the trace file below.
                dbReader.Close()
                cnTraces.Close()

                ' The trace file name comes from BaseStations.TracesDatabase and is resolved
                ' against ActiveDBPath. If the name is blank or the file is absent, a message box
                ' is shown and no trace arrays are allocated.
                If TracesData.TraceTable.Length > 0 AndAlso File.Exists(My.Settings.ActiveDBPath & "\" & TracesData.TraceTable) Then

                    cnTraces.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, TracesData.TraceTable)
                    cnTraces.Open()

                    Dim RowCount As Integer = -1

                    ' The COUNT query uses the same filter as the SELECT that follows, so RowCount
                    ' matches the rows the reader will return. With FailedOnly, only rows with
                    ' Status=0 are counted and read.
                    If FailedOnly Then
                        RowCount = New SQLiteCommand("SELECT COUNT(*) FROM traces WHERE PortNumber=" & Channel.ToString & " AND Status=0", cnTraces).ExecuteScalar
                        SQLStr = "SELECT ID, TraceTime, StartFrequency, StopFrequency, ReferenceLevel, RBW, Status, TraceData FROM Traces WHERE PortNumber=" & Channel.ToString & " AND Status=0 ORDER BY TraceTime ASC"
                    Else
                        RowCount = New SQLiteCommand("SELECT COUNT(*) FROM traces WHERE PortNumber=" & Channel.ToString, cnTraces).ExecuteScalar
                        SQLStr = "SELECT ID, TraceTime, StartFrequency, StopFrequency, ReferenceLevel, RBW, Status, TraceData FROM Traces WHERE PortNumber=" & Channel.ToString & " ORDER BY TraceTime ASC"
                    End If

                    ' The progress maximum is the full row count, even when only the newest
                    ' MaxRows rows end up loaded.
                    If Not (IsNothing(LoadProgress)) AndAlso RowCount > 0 Then LoadProgress.Maximum = 1 * RowCount

                    dbReader = New SQLiteCommand(SQLStr, cnTraces).ExecuteReader

                    TracesData.TraceCount = 0

                    ' TraceArrayFile is read as lines so that a trace stored as a plain number can
                    ' be taken from it by index in the loop below.
                    Dim InfoLines() As String = System.IO.File.ReadAllLines(TraceArrayFile)

                    ' All eight arrays are sized to MaxRows up front and trimmed to TraceCount
                    ' after the loop, so each index refers to the same trace in every array.
                    ReDim TracesData.Traces(MaxRows - 1)
                    ReDim TracesData.Times(MaxRows - 1)
                    ReDim TracesData.Status(MaxRows - 1)
                    ReDim TracesData.StartFreq(MaxRows - 1)
                    ReDim TracesData.StopFreq(MaxRows - 1)
                    ReDim TracesData.TraceIDs(MaxRows - 1)
                    ReDim TracesData.RefLevel(MaxRows - 1)
                    ReDim TracesData.RBW(MaxRows - 1)

                    ' Rows come oldest first, so skipping the surplus keeps the newest ones. For
                    ' example, with RowCount 1200 and MaxRows 1000, the first 200 rows are read
                    ' and dropped.
                    If RowCount > MaxRows Then
                        While (RowCount > MaxRows) AndAlso dbReader.Read()
                            RowCount -= 1
                        End While
                    End If

FetchRows:
                    While dbReader.Read

                        ' Math.Min keeps Value within Maximum, so the progress bar setter never
                        ' receives a value above its maximum.
                        If Not (IsNothing(LoadProgress)) Then LoadProgress.Value = Math.Min(TracesData.TraceCount, LoadProgress.Maximum)

                        ' Workaround hack to try to solve frnow blocking problem
                        Application.DoEvents()

                        Try

#Region "Autoincrement Disabled"

#Disable Warning BC42016
#Disable Warning BC42016

                            ' Column indexes follow the SELECT list: 0 ID, 1 TraceTime, 2 and 3
                            ' start and stop frequency, 4 reference level, 5 RBW, 6 Status, 7
                            ' TraceData.
                            TracesData.TraceIDs(TracesData.TraceCount) = dbReader.GetValue(0)
                            TracesData.Times(TracesData.TraceCount) = dbReader.GetValue(1)
                            TraceStr = dbReader.GetValue(7)
                            ' A value containing a comma is a full comma-separated trace and is
                            ' kept as text; any other value is taken as an integer index into the
                            ' InfoLines.
                            If TraceStr.IndexOf(",") > -1 Then
                                TracesData.Traces(TracesData.TraceCount) = TraceStr
                            Else
                                ' The index wraps modulo Count-1. For example, with 10 lines, the
                                ' value 23 gives 23 Mod 9 = 5, so the sixth line is used. Because
                                ' of the wrap, the index stays between 0 and Count-2.
                                TracesData.Traces(TracesData.TraceCount) = InfoLines(CType(TraceStr, Integer) Mod (InfoLines.Count - 1))
                            End If

                            TracesData.StartFreq(TracesData.TraceCount) = dbReader.GetValue(2)
                            TracesData.StopFreq(TracesData.TraceCount) = dbReader.GetValue(3)
                            TracesData.RefLevel(TracesData.TraceCount) = dbReader.GetValue(4)
                            TracesData.RBW(TracesData.TraceCount) = dbReader.GetValue(5)

                            ' A null Status leaves the slot at its default value.
                            If Not dbReader.IsDBNull(6) Then TracesData.Status(TracesData.TraceCount) = dbReader.GetValue(6)

                            ' TraceCount advances only after a row is fully stored. If a row
                            ' throws, its partial values are overwritten by the next row.
                            TracesData.TraceCount += 1

                            ' Reaching MaxRows stops the load and raises GotOverFlow. This also
                            ' happens when exactly MaxRows rows remain after the skip above, so
                            ' the flag is set whenever MaxRows rows are read.
                            If TracesData.TraceCount >= MaxRows Then
                                GotOverFlow = True
                                Exit While
                            End If

#End Region

                        Catch ex As Exception
                            ' A bad row is logged to the console and skipped, and the loading loop
                            ' goes on.
                            Console.WriteLine("{0} - {1}", System.Reflection.MethodInfo.GetCurrentMethod, ex.Message)
                        End Try

                    End While
                    dbReader.Close()

#Disable Warning BC42016
#Disable Warning BC42016


                    ' Trims every array to the rows actually loaded. When TraceCount is 0, ReDim
                    ' to -1 leaves zero-length arrays rather than Nothing.
                    ReDim Preserve TracesData.Traces(TracesData.TraceCount - 1)
                    ReDim Preserve TracesData.Times(TracesData.TraceCount - 1)
                    ReDim Preserve TracesData.Status(TracesData.TraceCount - 1)
                    ReDim Preserve TracesData.StartFreq(TracesData.TraceCount - 1)
                    ReDim Preserve TracesData.StopFreq(TracesData.TraceCount - 1)
                    ReDim Preserve TracesData.TraceIDs(TracesData.TraceCount - 1)
                    ReDim Preserve TracesData.RefLevel(TracesData.TraceCount - 1)
                    ReDim Preserve TracesData.RBW(TracesData.TraceCount - 1)
                    cnTraces.Close()
                Else
                    MsgBox("Error opening database file. The file cannot be found." & vbNewLine & "   " & TracesData.TraceTable, vbCritical + vbOKOnly, "Missing File - Vision Monitor")
                End If
            Else
                ' No station row was found, so the trace query is skipped and the open reader and
                ' connection are released.
                dbReader.Close()
                cnTraces.Close()
            End If

            ' Runs whenever the main database opened, whether or not traces were loaded, so a span
            ' warning can replace the loading text in the status label.
            CheckRBWSpanRatio()

            Pause(0.01F)
        End If
        If Not (IsNothing(LoadProgress)) Then LoadProgress.Value = LoadProgress.Maximum
        Application.DoEvents()

        VisionMainForm.SetMonitorMouseCursor(SavedCursor)
        VisionMainForm.SetToolbarEnabled(SavedToolbarEnabledState)
        VisionMainForm.SetLockEnabled(SavedToolbarEnabledState)
        VisionMainForm.SetMonitorListEnabled(SavedToolbarEnabledState)

        ' On the first overflow, frmRemoveRows is shown. If it returns OK, the whole load is
        ' repeated with the same arguments and that result is returned instead. OverFlowWarning is
        ' set afterwards, so later overflows return the truncated data without asking.
        If GotOverFlow AndAlso Not OverFlowWarning Then
            Dim RemoveRows As New frmRemoveRows
            If RemoveRows.ShowDialog = DialogResult.OK Then
                TracesData = GetTracesFromDB(MonitorName, Channel, FailedOnly, MaskName, LoadProgress)
            End If
            OverFlowWarning = True
            RemoveRows.Dispose()
        End If

        If Not (IsNothing(LoadProgress)) Then LoadProgress.Value = 0

        Return TracesData
    End Function

    ''' <summary>
    ''' Shows a red status warning when the selected port's frequency span is too large for its RBW.
    ''' It needs a selected base station in blvBaseStations and an ActiveSubitem whose Tag holds a
    ''' ChannelInfo; otherwise it does nothing.
    ''' </summary>
    Friend Sub CheckRBWSpanRatio()
        If ActiveSubitem IsNot Nothing AndAlso ActiveSubitem.Tag IsNot Nothing AndAlso VisionMainForm.blvBaseStations.SelectedItems.Count > 0 Then
            Dim MonitorInfo As MonitorInfo = VisionMainForm.blvBaseStations.SelectedItems.Item(0).Tag
            Dim ChnlInfo As ChannelInfo = ActiveSubitem.Tag
            Dim ChnlDetails As ChannelDetails = GetChannelDetails(MonitorInfo.Name, ChnlInfo.ChannelNumber)
            ' Chooses which span column of SweepLimits applies: column 2 by default, column 1 when
            ' the monitor's IDN text contains "MS2710".
            Dim MaxSpanIndex As Integer = 2 - If(MonitorInfo.IDN IsNot Nothing AndAlso MonitorInfo.IDN.Contains("MS2710"), 1, 0)
            Dim Span As Long = ChnlDetails.StopFreq - ChnlDetails.StartFreq
            ' The first SweepLimits row whose column 0 is at least the port RBW decides the
            ' result. A span within that row's limit ends the search silently, and a larger span
            ' posts the warning. If no row qualifies, nothing is shown. For example, with RBW 300
            ' and a first row of 1000 in column 0 and 5,000,000 in the span column, a span of
            ' 10,000,000 triggers the warning.
            For Index As Integer = 0 To UBound(SweepLimits)
                If SweepLimits(Index, 0) >= ChnlDetails.RBW Then
                    If Span <= SweepLimits(Index, MaxSpanIndex) Then Exit For
                    Dim Message As String = "  WARNING: Frequency span is too large for the selected RBW. Sweeping will be blocked."
                    VisionMainForm.SetMonitorToolstripLabelText(VisionMainForm.lblStatus, Message, Color.Red, Color.White)
                    Return
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns a peak-hold envelope of the newest Count traces of one port, widened and smoothed,
    ''' with OffsetValue added. If the trace file does not exist, or it has no rows, the result is
    ''' an empty array.
    ''' </summary>
    Public Function GetMaxTraceFromDB(TraceTable As String, Channel As Integer, Count As Integer, OffsetValue As Integer) As Single()

        Dim cnTraces As New SQLiteConnection
        Dim cmd As New SQLiteCommand
        Dim dbReader As SQLiteDataReader

        Dim MaxArr() As Single = {}
        Dim MaxSmooth() As Single = {}
        Dim sa() As String
        Dim WS As Integer = 3
        Dim WA As Integer
        Dim n As Integer = 0
        Dim z As Integer = 0

        If System.IO.File.Exists(My.Settings.ActiveDBPath & "\" & TraceTable) Then
            Dim tmp As Single = 0

            cnTraces.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, TraceTable)
            cnTraces.Open()

            cmd = New SQLiteCommand("SELECT TraceData FROM Traces WHERE PortNumber=" & Channel.ToString & " ORDER BY TraceTime DESC LIMIT " & Count.ToString, cnTraces)
            dbReader = cmd.ExecuteReader

            While dbReader.Read()

                ' Line feeds and double quotes are removed before the split on commas, so quoted
                ' or wrapped trace text still gives one value per point.
                sa = dbReader.GetString(0).Replace(vbLf, "").Replace(Chr(34), "").Trim.Split(Chr(44))

                ' The first trace fixes the envelope length. Later traces update only as many
                ' points as both lengths share. Values that fail to parse stay 0 in the first
                ' trace and keep the previous maximum in later ones.
                If z = 0 Then
                    ReDim MaxArr(sa.Length - 1)

                    For n = 0 To sa.Length - 1
                        ' Stored numbers use "." as the decimal point; it is swapped for SystemDot
                        ' so that the parse with ci reads them correctly.
                        If Single.TryParse(sa(n).Replace(".", SystemDot), NumberStyles.Any, ci, tmp) Then
                            MaxArr(n) = tmp
                        End If
                    Next
                Else
                    For n = 0 To Math.Min(MaxArr.Length - 1, sa.Length - 1)
                        If Single.TryParse(sa(n).Replace(".", SystemDot), NumberStyles.Any, ci, tmp) Then
                            If tmp > MaxArr(n) Then
                                MaxArr(n) = tmp
                            End If
                        End If
                    Next
                End If
                z += 1
            End While
            dbReader.Close()
            cnTraces.Close()
            dbReader.Dispose()

            ReDim MaxSmooth(MaxArr.Length - 1)
            ' Sliding maximum over a window of WS points on each side, so up to 7 points. This
            ' widens every peak by three samples in each direction.
            For w = 0 To MaxArr.Length - 1
                MaxSmooth(w) = MaxArr(w)
                For ia = Math.Max(w - WS, 0) To Math.Min(w + WS, MaxArr.Length - 1)
                    If MaxArr(ia) > MaxSmooth(w) Then MaxSmooth(w) = MaxArr(ia)
                Next
            Next

            ReDim MaxArr(MaxArr.Length - 1)
            ' Averages the widened curve over the same window. WA starts at 1 and the centre point
            ' is added twice, once before the loop and once inside it. At w=0 with at least four
            ' points, five values are summed and divided by 5.
            For w = 0 To MaxArr.Length - 1
                MaxArr(w) = MaxSmooth(w)
                WA = 1
                For ia = Math.Max(w - WS, 0) To Math.Min(w + WS, MaxArr.Length - 1)
                    MaxArr(w) += MaxSmooth(ia)
                    WA += 1
                Next
                If WA > 0 Then MaxArr(w) /= WA
                ' The result is never below the widened maximum. For example, with a flat -50
                ' curve and OffsetValue 3, the average plus the offset is -47 and wins; with
                ' OffsetValue -3 it would be -53, so -50 is kept.
                MaxArr(w) = Math.Max(MaxSmooth(w), MaxArr(w) + OffsetValue)
            Next
        End If
        cnTraces.Dispose()
        cmd.Dispose()
        Return MaxArr
    End Function

    'Returns the level at the given frequency from the trace whose time is closest to TraceTime
    Public Function GetMaximumChannelAtFrequency(ByRef ChnlDetails As ChannelDetails, MonitorName As String, Channel As Integer, TraceTime As String, Frequency As Double, FailedOnly As Boolean) As Single
        Dim Cnn As New SQLiteConnection
        Dim Cmd As New SQLiteCommand
        Dim SQLStr As String
        Dim datAdapter As SQLiteDataAdapter
        Dim dbReader As SQLiteDataReader

        Dim InfoReturned As Boolean = False
        Dim TracesDatabase As String = ""
        Dim TraceStr As String = ""
        Dim MaxChannelLevel As Single = -999
        Dim Pos As Single

        If Not Check4MonitorDB() Then Return -1
        ' Pos is the frequency's fraction of the port span. For example, start 900 MHz, stop 910
        ' MHz and a frequency of 905 MHz give 0.5.
        Pos = (Frequency - ChnlDetails.StartFreq) / (ChnlDetails.StopFreq - ChnlDetails.StartFreq)

        Cnn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)

        If OpenDB(Cnn) Then

            SQLStr = "SELECT TracesDatabase FROM BaseStations WHERE BaseStationName=@MonitorName"

            Cmd = New SQLiteCommand(SQLStr, Cnn)
            Cmd.Parameters.AddWithValue("@MonitorName", MonitorName)
            dbReader = Cmd.ExecuteReader

            If dbReader.HasRows Then
                dbReader.Read()
                TracesDatabase = dbReader.GetString(0)
                dbReader.Close()

            End If
        End If
        Cnn.Close()

        If System.IO.File.Exists(My.Settings.ActiveDBPath & "\" & TracesDatabase) Then

            Cnn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, TracesDatabase)
            Cnn.Open()


            If FailedOnly Then
                ' Ordering by the absolute difference in julianday values puts the trace nearest
                ' in time to TraceTime first, so only the first row is read. FailedOnly limits the
                ' search to rows with Status=0.
                SQLStr = "SELECT TraceData FROM Traces WHERE PortNumber=" & Channel.ToString(cinv) & "  AND Status=0 Order By ABS(julianday(TraceTime) - julianday(@TraceTime))"
            Else
                SQLStr = "SELECT TraceData FROM Traces WHERE PortNumber=" & Channel.ToString(cinv) & " Order By ABS(julianday(TraceTime) - julianday(@TraceTime))"
            End If

            Cmd = New SQLiteCommand(SQLStr, Cnn)
            Cmd.Parameters.AddWithValue("@TraceTime", TraceTime)
            dbReader = Cmd.ExecuteReader


            If dbReader.Read Then

                Dim SingleTrace As String
                Dim StringArray() As String
                Dim Level As Single

                Try
                    SingleTrace = dbReader.GetValue(0)
                    StringArray = SingleTrace.Split(New [Char]() {","})

                    If StringArray.Length > 1 Then

                        ' Maps Pos onto the trace points with CInt rounding. For example, 0.5 over
                        ' 501 values gives index 250. An index outside the array, from a frequency
                        ' outside the span, throws inside the Try and leaves -999.
                        Dim SampleIndex As Integer = CInt(Pos * (StringArray.Length - 1))

                        If Single.TryParse(StringArray(SampleIndex).Replace(".", SystemDot), NumberStyles.Any, ci, Level) Then
                            MaxChannelLevel = Level
                        End If
                    End If

                Catch ex As Exception
                    Console.WriteLine("{0} - {1}", System.Reflection.MethodInfo.GetCurrentMethod, ex.Message)
                End Try
            End If

            dbReader.Close()
            Cnn.Close()
        End If
        Return MaxChannelLevel
    End Function

    ''' <summary>
    ''' Reads the full Ports row for one station and port into a new ChannelDetails. Columns are
    ''' found by name, so their order in the table does not matter. A null column, or a missing row,
    ''' leaves the field at its default. When MaxChannelsPerBS is 1, every request reads port 1.
    ''' </summary>
    Public Function GetChannelDetails(MonitorName As String, Channel As Integer) As ChannelDetails

        If MaxChannelsPerBS = 1 Then Channel = 1

        Dim ChnlDetails As New ChannelDetails
        Dim Cnn As New SQLiteConnection
        Dim Cmd As New SQLiteCommand
        Dim SQLStr As String
        Dim datAdapter As SQLiteDataAdapter
        Dim dbReader As SQLiteDataReader

        If Not Check4MonitorDB() Then Return ChnlDetails

        Cnn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)

        If OpenDB(Cnn) Then

            SQLStr = "SELECT * FROM Ports WHERE BaseStationName=@MonitorName AND PortNumber=" & Channel.ToString

            Cmd = New SQLiteCommand(SQLStr, Cnn)
            Cmd.Parameters.AddWithValue("@MonitorName", MonitorName)
            dbReader = Cmd.ExecuteReader

            If dbReader.HasRows Then
                dbReader.Read()

                If Not dbReader.IsDBNull(dbReader.GetOrdinal("StartFrequency")) Then ChnlDetails.StartFreq = dbReader.GetValue(dbReader.GetOrdinal("StartFrequency"))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("StopFrequency")) Then ChnlDetails.StopFreq = dbReader.GetValue(dbReader.GetOrdinal("StopFrequency"))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("RBW")) Then ChnlDetails.RBW = dbReader.GetValue(dbReader.GetOrdinal("RBW"))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("VBW")) Then ChnlDetails.VBW = dbReader.GetValue(dbReader.GetOrdinal("VBW"))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("ReferenceLevel")) Then ChnlDetails.RefLevel = dbReader.GetValue(dbReader.GetOrdinal("ReferenceLevel"))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("RefLevelOffset")) Then ChnlDetails.RefLevelOffset = dbReader.GetValue(dbReader.GetOrdinal("RefLevelOffset"))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("AttenuationLevel")) Then ChnlDetails.AttenuationLevel = dbReader.GetValue(dbReader.GetOrdinal("AttenuationLevel"))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("Direction")) Then ChnlDetails.Sector = dbReader.GetValue(dbReader.GetOrdinal("Direction"))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("Frequency")) Then ChnlDetails.CarrierFreq = dbReader.GetValue(dbReader.GetOrdinal("Frequency"))
                ' Preamp and FFT go through CByte, so a stored value outside 0 to 255 throws here.
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("Preamp")) Then ChnlDetails.Preamp = CByte(dbReader.GetValue(dbReader.GetOrdinal("Preamp")))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("TraceMode")) Then ChnlDetails.TraceMode = dbReader.GetValue(dbReader.GetOrdinal("TraceMode"))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("MaskName")) Then ChnlDetails.MaskName = dbReader.GetString(dbReader.GetOrdinal("MaskName"))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("Averaging")) Then ChnlDetails.Averaging = dbReader.GetValue(dbReader.GetOrdinal("Averaging"))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("TracePoints")) Then ChnlDetails.TracePoints = dbReader.GetValue(dbReader.GetOrdinal("TracePoints"))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("FFT")) Then ChnlDetails.FFT = CByte(dbReader.GetValue(dbReader.GetOrdinal("FFT")))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("TimeOut")) Then ChnlDetails.TimeOut = dbReader.GetValue(dbReader.GetOrdinal("TimeOut"))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("ChannelDelay")) Then ChnlDetails.ChannelDelay = dbReader.GetValue(dbReader.GetOrdinal("ChannelDelay"))
                If Not dbReader.IsDBNull(dbReader.GetOrdinal("PowerOffset")) Then ChnlDetails.CableLoss = CSng(dbReader.GetValue(dbReader.GetOrdinal("PowerOffset")))
            End If
            dbReader.Close()
            Cnn.Close()
        End If
        Return ChnlDetails
    End Function

    ''' <summary>
    ''' Writes back only the groups of ChnlDetails fields selected in PasteWhat, as one UPDATE on
    ''' the Ports row for the station and port. UpdateTable runs the finished command.
    ''' </summary>
    Public Sub SaveChannelDetails(MonitorName As String, Channel As Integer, ChnlDetails As ChannelDetails, PasteWhat As PasteDetails)
        Dim Cnn As New SQLiteConnection
        Dim Cmd As New SQLiteCommand
        Dim SQLStr As String
        Dim SQLOptions As String
        Dim datAdapter As SQLiteDataAdapter
        Dim dbReader As SQLiteDataReader

        If Not Check4MonitorDB() Then Exit Sub

        Cnn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)

        If OpenDB(Cnn) Then

            SQLStr = "UPDATE Ports SET"
            SQLOptions = ""

            If PasteWhat.SweepParams Then
                ' Numbers are written into the SQL text with cinv, so decimals always use "."
                ' whatever the local culture.
                SQLOptions &= " StartFrequency=" & ChnlDetails.StartFreq.ToString(cinv)
                SQLOptions &= ", StopFrequency=" & ChnlDetails.StopFreq.ToString(cinv)
                SQLOptions &= ", RBW=" & ChnlDetails.RBW.ToString(cinv)
                SQLOptions &= ", VBW=" & ChnlDetails.VBW.ToString(cinv)
                SQLOptions &= ", ReferenceLevel=" & ChnlDetails.RefLevel.ToString(cinv)
                SQLOptions &= ", RefLevelOffset=" & ChnlDetails.RefLevelOffset.ToString(cinv)
                SQLOptions &= ", AttenuationLevel=" & ChnlDetails.AttenuationLevel.ToString(cinv)
                SQLOptions &= ", Frequency=" & ChnlDetails.CarrierFreq.ToString(cinv)
                SQLOptions &= ", TracePoints=" & ChnlDetails.TracePoints.ToString(cinv)
                ' Preamp and FFT are stored as the negation of their integer value.
                SQLOptions &= ", Preamp=" & (-CInt(ChnlDetails.Preamp)).ToString("F0", cinv)
                SQLOptions &= ", FFT=" & (-CInt(ChnlDetails.FFT)).ToString("F0", cinv)
            End If

            If PasteWhat.SectorDirection Then
                ' Each later group adds a comma only if something came before it, so any mix of
                ' PasteWhat flags gives a valid SET list as long as at least one flag is set.
                If SQLOptions.Length > 0 Then SQLOptions &= ", "
                SQLOptions &= "Direction=" & ChnlDetails.Sector.ToString(cinv)
            End If

            If PasteWhat.TraceMode Then
                If SQLOptions.Length > 0 Then SQLOptions &= ", "
                SQLOptions &= "TraceMode=" & ChnlDetails.TraceMode.ToString("F0", cinv)
                SQLOptions &= ", Averaging=" & ChnlDetails.Averaging.ToString("F0", cinv)
            End If

            If PasteWhat.Mask Then
                If SQLOptions.Length > 0 Then SQLOptions &= ", "
                ' The mask name goes in as a parameter, added below only under the same flag, so
                ' the placeholder and its value always appear together.
                SQLOptions &= "MaskName=@MaskName"
            End If

            If PasteWhat.ChannelDelay Then
                If SQLOptions.Length > 0 Then SQLOptions &= ", "
                SQLOptions &= "ChannelDelay=" & ChnlDetails.ChannelDelay.ToString("F0", cinv)
            End If

            If PasteWhat.SweepTimeout Then
                If SQLOptions.Length > 0 Then SQLOptions &= ", "
                SQLOptions &= "TimeOut=" & ChnlDetails.TimeOut.ToString("F0", cinv)
            End If

            If PasteWhat.CableLoss Then
                If SQLOptions.Length > 0 Then SQLOptions &= ", "
                ' Cable loss is rounded to two decimals, so 3.456 is stored as 3.46.
                SQLOptions &= "PowerOffset=" & ChnlDetails.CableLoss.ToString("F2", cinv)
            End If

            ' Math.Max maps channel 0 to port 1, matching how GetTracesFromDB treats channel 0.
            SQLStr &= SQLOptions & " WHERE BaseStationName=@MonitorName AND PortNumber=" & Math.Max(Channel, 1).ToString(cinv)

            Cmd = New SQLiteCommand(SQLStr, Cnn)
            Cmd.Parameters.AddWithValue("@MonitorName", MonitorName)
            If PasteWhat.Mask Then Cmd.Parameters.AddWithValue("@MaskName", ChnlDetails.MaskName)

            Sam.UpdateTable(Cmd)

            Cnn.Close()
        End If
    End Sub


End Module
