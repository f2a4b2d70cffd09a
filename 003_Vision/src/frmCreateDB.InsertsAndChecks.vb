' Writes the contents of a new SQLite database (limit-line masks, monitoring groups and one
' settings row) and loads a definition file into the form's list views and monitor channel arrays.
' It also runs the checks made before a database is created: folder readiness and archiving of
' existing .db files. Each insert method opens its own connection from ConnectionString, DBPath
' and DBName through OpenDB and closes it when done. The methods share MaskList: OpenDBDefinition
' reads comma-delimited mask lines from it into blvmasks, and InsertMasks later rebuilds it in a
' tab-delimited form from that view. ToSqlNumber and GetFirstParam are the parsing helpers that
' all of them use.
Option Compare Text

Imports System.ComponentModel
Imports System.IO
Imports System.Collections.ObjectModel
Imports System.Data.SQLite
Imports System.IO.Ports
Imports System.Text.RegularExpressions
Imports Ionic.Zip
Imports System.Threading
Imports VisionAPI
Imports System.Globalization
Imports Vision.clsVisionCAB
Imports ComponentOwl.BetterListView
Imports BetterListViewExpress
Imports System.Timers
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices.Marshal


Partial Public Class frmCreateDB
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Turns each row of blvmasks into one LimitLines row, storing segmented masks as per-segment
    ''' columns and other masks as a start/stop pair plus the raw remaining text.
    ''' </summary>
    Private Sub InsertMasks()
        Dim clsDb As New SQLiteConnection(String.Format(ConnectionString, DBPath, DBName))


        ' Each rebuilt line is name, tab, " 0" or " 1" for the type, tab, the third column, tab,
        ' the Tag. For example, a Segmented row "M1" with count 2 and Tag
        ' "100,200,-30,400,500,-40" gives "M1\t 0\t 2\t 100,200,-30,400,500,-40".
        MaskList.Clear()
        For Each itm In blvmasks.Items
            Dim mask = itm.Text
            If itm.SubItems(1).Text = "Segmented" Then
                mask &= vbTab & " 0"
            Else
                mask &= vbTab & " 1"
            End If


            mask &= vbTab & " " & itm.SubItems(2).Text.Trim()
            mask &= vbTab & " " & itm.Tag.ToString()
            MaskList.Add(mask)
        Next


        ' The Finally closes the connection even when a failed conversion or insert throws, but
        ' such an exception stops the remaining masks from being written and propagates to the
        ' caller.
        If OpenDB(clsDb) Then
            Try
            LogIt(vbCrLf & "Inserting masks ...", 0)
            For Each mask In MaskList
                ' Commas are turned into tabs so the Tag data splits into fields too: params(0) is
                ' the name, (1) the type, (2) the count, and params(3) onward are the mask data
                ' fields.
                Dim params = mask.Replace(",", vbTab).Split(vbTab)
                If params.Length > 3 Then
                    If CInt(params(1)) = MaskTypes.Segmented Then
                        Dim segCount As Integer = 0
                        ' A count that is not an integer skips the mask after nothing more than
                        ' the type test, and nothing is logged for it.
                        If Integer.TryParse(params(2).Trim, segCount) Then
                            LogIt("    Adding mask: " & params(0), 0)
                            Dim sql As String = ""
                            Dim traceMask As String = Nothing
                            ' Numeric values go through ToSqlNumber into named parameters, and the
                            ' column and placeholder lists are built to match them name for name.
                            Dim numericParams As New List(Of SQLiteParameter)
                            numericParams.Add(New SQLiteParameter("@MaskType", ToSqlNumber(params(1))))
                            numericParams.Add(New SQLiteParameter("@SegmentCount", ToSqlNumber(params(2))))


                            ' A count above 21 stores no segment columns. Only params(3), the
                            ' first data field, is kept, and it is wrapped in braces if they are
                            ' missing.
                            If segCount > 21 Then
                                params(3) = params(3).Trim()
                                If Not params(3).StartsWith("{") Then params(3) = "{" & params(3)
                                If Not params(3).EndsWith("}") Then params(3) &= "}"
                                traceMask = params(3)
                                Dim columns As String = "LimitLineName, MaskType, SegmentCount, TraceMask"
                                Dim values As String = "@LimitLineName, @MaskType, @SegmentCount,@TraceMask"
                                sql = "INSERT INTO LimitLines (" & columns & ") VALUES (" & values & ")"
                            Else
                                Dim columns As String = "LimitLineName, MaskType, SegmentCount"
                                Dim values As String = "@LimitLineName, @MaskType, @SegmentCount"
                                ' When the data fields split evenly into three per segment they
                                ' are read as start frequency, stop frequency and one power level;
                                ' otherwise each segment takes four fields. params(2) is the
                                ' segment count, and a count of zero skips the three-field test.
                                If segCount <> 0 AndAlso (params.Length - 3) \ segCount = 3 Then
                                    ' In the three-field layout, with count 2 and nine fields,
                                    ' segment 1 reads params 3, 4 and 5 and segment 2 reads params
                                    ' 6, 7 and 8. The single power value fills both StartPwr and
                                    ' StopPwr, and Lower is 0.
                                    For i As Integer = 1 To Math.Min(segCount, (params.Length - 3) \ 3)
                                        Dim n As String = i.ToString()
                                        columns &= ", StartFreq_" & n & ",StartPwr_" & n & ",StopFreq_" & n & ", StopPwr_" & n & ", Lower_" & n
                                        values &= ",@StartFreq_" & n & ",@StartPwr_" & n & ",@StopFreq_" & n & ",@StopPwr_" & n & ",@Lower_" & n
                                        numericParams.Add(New SQLiteParameter("@StartFreq_" & n, ToSqlNumber(params(i * 3))))
                                        numericParams.Add(New SQLiteParameter("@StartPwr_" & n, ToSqlNumber(params(i * 3 + 2))))
                                        numericParams.Add(New SQLiteParameter("@StopFreq_" & n, ToSqlNumber(params(i * 3 + 1))))
                                        numericParams.Add(New SQLiteParameter("@StopPwr_" & n, ToSqlNumber(params(i * 3 + 2))))
                                        numericParams.Add(New SQLiteParameter("@Lower_" & n, 0L))
                                    Next
                                Else
                                    ' In the four-field layout, segment i reads start at 4i-1,
                                    ' stop at 4i, power at 4i+1 and lower at 4i+2, so segment 1
                                    ' uses params 3 to 6. Math.Min keeps every index inside the
                                    ' array when fewer fields exist than the count asks for.
                                    For i As Integer = 1 To Math.Min(segCount, (params.Length - 3) \ 4)
                                        Dim n As String = i.ToString()
                                        columns &= ", StartFreq_" & n & ",StartPwr_" & n & ",StopFreq_" & n & ", StopPwr_" & n & ", Lower_" & n
                                        values &= ",@StartFreq_" & n & ",@StartPwr_" & n & ",@StopFreq_" & n & ",@StopPwr_" & n & ",@Lower_" & n
                                        numericParams.Add(New SQLiteParameter("@StartFreq_" & n, ToSqlNumber(params(i * 4 - 1))))
                                        numericParams.Add(New SQLiteParameter("@StartPwr_" & n, ToSqlNumber(params(i * 4 + 1))))
                                        numericParams.Add(New SQLiteParameter("@StopFreq_" & n, ToSqlNumber(params(i * 4 + 0))))
                                        numericParams.Add(New SQLiteParameter("@StopPwr_" & n, ToSqlNumber(params(i * 4 + 1))))
                                        numericParams.Add(New SQLiteParameter("@Lower_" & n, ToSqlNumber(params(i * 4 + 2))))
                                    Next
                                End If
                                sql = "INSERT INTO LimitLines (" & columns & ") VALUES (" & values & ")"
                            End If
                            If sql.Length > 0 Then
                                ' @TraceMask is bound only when the over-21 branch set it, which
                                ' is also the only branch whose SQL names that placeholder.
                                Dim clsCmd As New SQLiteCommand(sql, clsDb)
                                clsCmd.Parameters.AddWithValue("@LimitLineName", params(0).Trim)
                                If traceMask IsNot Nothing Then clsCmd.Parameters.AddWithValue("@TraceMask", traceMask)
                                For Each p In numericParams
                                    clsCmd.Parameters.Add(p)
                                Next
                                clsCmd.ExecuteNonQuery()
                            End If
                        End If
                    Else
                        ' Any other mask type is taken apart with GetFirstParam instead of the
                        ' split array.
                        LogIt("    Adding mask: " & params(0), 0)
                        Dim columns As String = "LimitLineName, MaskType, SegmentCount, StartFreq_1, StopFreq_1, TraceMask"
                        ' GetFirstParam takes mask ByRef, so each call strips one tab field from
                        ' the loop variable. For "T\t 1\t 5\t 10,20,rest" the three calls yield
                        ' "T", "1" and "5", leaving " 10,20,rest".
                        Dim maskName As String = GetFirstParam(mask, vbTab).Trim
                        Dim maskType As String = GetFirstParam(mask, vbTab).Trim
                        Dim segmentCount As String = GetFirstParam(mask, vbTab).Trim
                        If maskType.Length = 0 Then maskType = "0"
                        If segmentCount.Length = 0 Then segmentCount = "0"
                        Dim values As String = "@LimitLineName, @MaskType, @SegmentCount"
                        Dim startFrq As Long, stopFrq As Long
                        ' Both of the next two comma fields must parse as whole numbers. If either
                        ' fails, no row is written for this mask, although "Adding mask" has
                        ' already been logged.
                        If Long.TryParse(GetFirstParam(mask, ",").Trim, System.Globalization.NumberStyles.Any, cinv, startFrq) AndAlso
                            Long.TryParse(GetFirstParam(mask, ",").Trim, System.Globalization.NumberStyles.Any, cinv, stopFrq) Then
                            values = values & ", @StartFreq_1, @StopFreq_1, @TraceMask"
                            Dim clsCmd As New SQLiteCommand("INSERT INTO LimitLines (" & columns & ") VALUES (" & values & ")", clsDb)
                            clsCmd.Parameters.AddWithValue("@LimitLineName", maskName)
                            clsCmd.Parameters.AddWithValue("@MaskType", ToSqlNumber(maskType))
                            clsCmd.Parameters.AddWithValue("@SegmentCount", ToSqlNumber(segmentCount))
                            clsCmd.Parameters.AddWithValue("@StartFreq_1", startFrq)
                            clsCmd.Parameters.AddWithValue("@StopFreq_1", stopFrq)
                            ' By this point mask holds only the text after the start and stop
                            ' fields, and that remainder is stored as the trace mask.
                            clsCmd.Parameters.AddWithValue("@TraceMask", mask.Trim())
                            clsCmd.ExecuteNonQuery()
                        End If
                    End If
                End If
            Next
            Finally
            clsDb.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Writes one Groups row for each distinct, non-empty group name in column 5 of the
    ''' base-station list.
    ''' </summary>
    Private Sub InsertGroups()
        Dim clsDb As New SQLiteConnection(String.Format(ConnectionString, DBPath, DBName))
        If OpenDB(clsDb) Then
            'Add groups to table
            LogIt(vbCrLf & "Creating table for monitoring groups ...", 0)
            Dim grplist As New List(Of String)
            For Each itm In blvBaseStations.Items
                Dim grpname = itm.SubItems(5).Text.Trim
                ' List.Contains compares ordinally, ignoring Option Compare Text, so names
                ' differing only in case are inserted as separate groups.
                If grpname.Length > 0 AndAlso Not grplist.Contains(grpname) Then
                    grplist.Add(grpname)
                    LogIt("    Adding group: " & grpname, 0)
                    Dim sql As String = "INSERT INTO Groups (GroupName) VALUES (@GroupName)"
                    ' A failed insert is logged and the loop carries on with the next station.
                    Try
                        Dim clsCmd As New SQLiteCommand(sql, clsDb)
                        clsCmd.Parameters.AddWithValue("@GroupName", grpname)
                        clsCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        LogIt(ex.Message, 0)
                    End Try
                End If
            Next
            clsDb.Close()
        End If
    End Sub


    ''' <summary>
    ''' Writes the single Settings row, taken either from the form or from the first line of
    ''' SettingList.
    ''' </summary>
    Private Sub DefaultSettings()
        Dim clsDb As New SQLiteConnection(String.Format(ConnectionString, DBPath, DBName))
        If OpenDB(clsDb) Then
            Dim maxchs As Integer = 1
            ' A Nothing MonitorList counts as empty, and the channel count never goes below 1.
            For Each mon In If(MonitorList, New ProbeInfo() {})
                If mon.Channels.Count > maxchs Then maxchs = mon.Channels.Count
            Next

            'Time-frame, Max Channel Count, Ping-port try, DB Version
            Dim SettingsString As String = ""
            ' With sweep-period index 2 and a largest monitor of 4 channels, this gives "2, 4, 1,
            ' 7, 1", mapped in order to TimeFrame, MaxChannels, Ping, Version and DoAutoCorrect.
            SettingsString = cmboSweepPeriod.SelectedIndex.ToString & ", " & maxchs.ToString & ", 1, 7, 1"
            ' A loaded settings line replaces the computed one entirely, including the channel
            ' count.
            If SettingList.Count > 0 Then
                SettingsString = SettingList(0)
            End If
            ' A four-value line is given a fifth value of 1 so it fills the DoAutoCorrect column.
            If SettingsString.Split(",").Count = 4 Then
                SettingsString &= ", 1"
            End If

            Try
                LogIt(vbCrLf & "Loading database settings (Time Frame, Channel Count): " & SettingsString & vbCrLf, 0)
                Dim settingValues = SettingsString.Split(","c)
                Dim settingNames As New List(Of String)
                Dim clsCmd As New SQLiteCommand(clsDb)
                ' One parameter is made per value. Any count other than five makes the insert
                ' fail, and a non-numeric value makes ToSqlNumber throw; both are only logged.
                For i As Integer = 0 To settingValues.Length - 1
                    Dim paramName As String = "@Setting" & i.ToString()
                    settingNames.Add(paramName)
                    clsCmd.Parameters.AddWithValue(paramName, ToSqlNumber(settingValues(i)))
                Next
                clsCmd.CommandText = "INSERT INTO Settings (TimeFrame, MaxChannels, Ping, Version, DoAutoCorrect) VALUES (" & String.Join(", ", settingNames) & ")"
                clsCmd.ExecuteNonQuery()
            Catch ex As Exception
                LogIt(ex.Message, 0)
            End Try
            clsDb.Close()
        End If
    End Sub

    ''' <summary>
    ''' Loads a definition file: fills blvBaseStations and the monitors from it, gives every monitor
    ''' the same channel set, and lists the masks in blvmasks.
    ''' </summary>
    Private Sub OpenDBDefinition(Filename As String)
        DBImportFile = Filename
        ' The code after this call reads BaseStationList, PortList and MaskList.
        ReadBaseStationList()

        blvBaseStations.BeginUpdate()
        blvBaseStations.Items.Clear()
        ' Every row gets eight sub-items whatever the line's length. Missing fields become empty,
        ' except the last two, which default to "0" and "80"; fields past the ninth are ignored.
        For Each stn In BaseStationList
            Dim details = stn.Split(",")
            Dim itm = blvBaseStations.Items.Add(details(0))
            If details.Length > 1 Then itm.SubItems.Add(details(1)) Else itm.SubItems.Add("")
            If details.Length > 2 Then itm.SubItems.Add(details(2)) Else itm.SubItems.Add("")
            If details.Length > 3 Then itm.SubItems.Add(details(3)) Else itm.SubItems.Add("")
            If details.Length > 4 Then itm.SubItems.Add(details(4)) Else itm.SubItems.Add("")
            If details.Length > 5 Then itm.SubItems.Add(details(5)) Else itm.SubItems.Add("")
            If details.Length > 6 Then itm.SubItems.Add(details(6)) Else itm.SubItems.Add("")
            If details.Length > 7 Then itm.SubItems.Add(details(7)) Else itm.SubItems.Add("0")
            If details.Length > 8 Then itm.SubItems.Add(details(8)) Else itm.SubItems.Add("80")
        Next
        blvBaseStations.EndUpdate()

        ' The port loop below writes into MonitorList(0), so this step must leave at least one
        ' monitor in MonitorList.
        StoreMonitorFromListView()

        'Add defined ports to every monitor
        Dim col As Integer = 0
        ' Each port line becomes one channel. An empty PortList leaves the monitor with a
        ' zero-length channel array.
        ReDim MonitorList(0).Channels(0 To PortList.Count - 1)
        For Each port In PortList
            Dim params = port.Split(",")
            ' A TryParse that fails leaves its field at 0 or False. Boolean.TryParse accepts only
            ' "True" or "False", so a "1" in a flag field reads as False.
            Integer.TryParse(params(0), MonitorList(0).Channels(col).AntennaPort)
            If params.Length > 1 Then Double.TryParse(params(1), System.Globalization.NumberStyles.Any, cinv, MonitorList(0).Channels(col).StartFreq) Else MonitorList(0).Channels(col).StartFreq = 0
            If params.Length > 2 Then Double.TryParse(params(2), System.Globalization.NumberStyles.Any, cinv, MonitorList(0).Channels(col).StopFreq) Else MonitorList(0).Channels(col).StopFreq = 0
            If params.Length > 3 Then Long.TryParse(params(3), MonitorList(0).Channels(col).RBW) Else MonitorList(0).Channels(col).RBW = 0
            If params.Length > 4 Then Long.TryParse(params(4), MonitorList(0).Channels(col).VBW) Else MonitorList(0).Channels(col).VBW = 0
            If params.Length > 5 Then Single.TryParse(params(5), System.Globalization.NumberStyles.Any, cinv, MonitorList(0).Channels(col).RefLevel) Else MonitorList(0).Channels(col).RefLevel = 0
            If params.Length > 6 Then Single.TryParse(params(6), System.Globalization.NumberStyles.Any, cinv, MonitorList(0).Channels(col).RefLevelOffset) Else MonitorList(0).Channels(col).RefLevelOffset = 0
            If params.Length > 7 Then Boolean.TryParse(params(7), MonitorList(0).Channels(col).ScanStatus) Else MonitorList(0).Channels(col).ScanStatus = True
            If params.Length > 8 Then MonitorList(0).Channels(col).MaskName = params(8).Trim() Else MonitorList(0).Channels(col).MaskName = ""
            If params.Length > 9 Then MonitorList(0).Channels(col).TraceMode = params(9).Trim() Else MonitorList(0).Channels(col).TraceMode = ""
            If params.Length > 10 Then Integer.TryParse(params(10), MonitorList(0).Channels(col).Sector) Else MonitorList(0).Channels(col).Sector = 0
            If params.Length > 11 Then Long.TryParse(params(11), MonitorList(0).Channels(col).CarrierFreq) Else MonitorList(0).Channels(col).CarrierFreq = 0
            If params.Length > 12 Then Boolean.TryParse(params(12), MonitorList(0).Channels(col).Preamp) Else MonitorList(0).Channels(col).Preamp = True
            If params.Length > 13 Then Boolean.TryParse(params(13), MonitorList(0).Channels(col).FFT) Else MonitorList(0).Channels(col).FFT = True
            ' These two assignments override the file: TracePoints is always 501, and ScanStatus
            ' is always True whatever field 7 held.
            MonitorList(0).Channels(col).TracePoints = 501
            MonitorList(0).Channels(col).ScanStatus = True
            col += 1
        Next
        'Copy the first monitor channel settings to changes for every other monitor
        For mon As Integer = 1 To MonitorList.Count - 1
            ' Every other monitor is given a fresh array and the first monitor's channel values,
            ' field by field, so all monitors share one channel layout.
            ReDim MonitorList(mon).Channels(0 To PortList.Count - 1)
            For col = 0 To PortList.Count - 1
                MonitorList(mon).Channels(col).AntennaPort = MonitorList(0).Channels(col).AntennaPort
                MonitorList(mon).Channels(col).StartFreq = MonitorList(0).Channels(col).StartFreq
                MonitorList(mon).Channels(col).StopFreq = MonitorList(0).Channels(col).StopFreq
                MonitorList(mon).Channels(col).RBW = MonitorList(0).Channels(col).RBW
                MonitorList(mon).Channels(col).VBW = MonitorList(0).Channels(col).VBW
                MonitorList(mon).Channels(col).RefLevel = MonitorList(0).Channels(col).RefLevel
                MonitorList(mon).Channels(col).RefLevelOffset = MonitorList(0).Channels(col).RefLevelOffset
                MonitorList(mon).Channels(col).ScanStatus = MonitorList(0).Channels(col).ScanStatus
                MonitorList(mon).Channels(col).MaskName = MonitorList(0).Channels(col).MaskName
                MonitorList(mon).Channels(col).TraceMode = MonitorList(0).Channels(col).TraceMode
                MonitorList(mon).Channels(col).Averaging = MonitorList(0).Channels(col).Averaging
                MonitorList(mon).Channels(col).Sector = MonitorList(0).Channels(col).Sector
                MonitorList(mon).Channels(col).CarrierFreq = MonitorList(0).Channels(col).CarrierFreq
                MonitorList(mon).Channels(col).Preamp = MonitorList(0).Channels(col).Preamp
                MonitorList(mon).Channels(col).FFT = MonitorList(0).Channels(col).FFT
                MonitorList(mon).Channels(col).TracePoints = MonitorList(0).Channels(col).TracePoints
                MonitorList(mon).Channels(col).ScanStatus = MonitorList(0).Channels(col).ScanStatus
            Next
        Next


        blvmasks.Items.Clear()
        blvMaskData.Clear()
        ' The index matches the type encoding InsertMasks writes: 0 is "Segmented" and 1 is "Trace
        ' Data". Any other number or a non-number throws here.
        Dim MaskTypeNames As String() = {"Segmented", "Trace Data"}
        For Each mask In MaskList
            ' Three GetFirstParam calls consume name, type and third field from the loop variable,
            ' so the Tag keeps only the remaining comma-separated data that InsertMasks appends
            ' later.
            Dim itm = blvmasks.Items.Add(GetFirstParam(mask, ","))
            Dim masktype = CInt(GetFirstParam(mask, ","))
            itm.SubItems.Add(MaskTypeNames(masktype))
            itm.SubItems.Add(GetFirstParam(mask, ","))
            itm.Tag = mask
        Next

    End Sub

    ''' <summary>
    ''' Gives the database a numeric value: a trimmed text that parses as a whole number becomes
    ''' Long, otherwise one that parses as a float becomes Double, using invariant culture. " 12 "
    ''' gives 12L and "1.5e3" gives 1500.0, while "1,000" fails both tries and throws
    ''' FormatException.
    ''' </summary>
    Private Function ToSqlNumber(Value As String) As Object
        Dim text As String = Value.Trim()
        Dim lng As Long
        If Long.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, lng) Then Return lng
        Dim dbl As Double
        If Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, dbl) Then Return dbl
        Throw New FormatException("Invalid numeric value: " & text)
    End Function

    ''' <summary>
    ''' Returns the text before the first Delimiter and cuts that text and the delimiter off Source.
    ''' For "a,b,c" it returns "a" and leaves "b,c". With no delimiter it returns the whole string
    ''' and leaves Source unchanged, so repeated calls return the same last field.
    ''' </summary>
    Private Function GetFirstParam(ByRef Source As String, ByVal Delimiter As Char) As String
        Dim dpos As Integer = Source.IndexOf(Delimiter)
        Dim retv As String = Source
        If dpos > -1 Then
            retv = Source.Substring(0, dpos)
            Source = Source.Substring(dpos + 1)
        End If
        Return retv
    End Function

    ''' <summary>
    ''' Checks write access by creating and deleting a probe file. Any failure is reported in a
    ''' message box and gives False.
    ''' </summary>
    Private Function CanWrite2Folder(Write2Path As String) As Boolean
        'This assumes that the path exists (SHOULD BE VERIFIED BY CALLER
        Dim CanWrite As Boolean = True
        Try
            ' The probe is a file named "Test" joined with a backslash, so an existing file of
            ' that name in the folder is overwritten and then deleted.
            File.WriteAllText(Write2Path & "\" & "Test", "Testing")
            File.Delete(Write2Path & "\" & "Test")
        Catch ex As Exception
            MsgBox("There is a problem writing to the output folder." & vbCrLf & vbCrLf &
                   "Check that you have permission to write to this location." & vbCrLf & vbCrLf &
                   ex.Message, MsgBoxStyle.Critical, "Cannot Creaste Database")
            CanWrite = False
        End Try
        Return CanWrite
    End Function

    ''' <summary>
    ''' Returns True only when the destination is set, writable as far as the read-only attribute
    ''' shows, exists or could be created, and at least one monitor exists with every monitor having
    ''' at least one channel.
    ''' </summary>
    Private Function VerifyDBCreationPrerequisites() As Boolean
        Dim retval As Boolean
        If DBPath.Length = 0 Then
            MsgBox("Please set a destination folder for the new database.", vbExclamation)
            retval = False

        ElseIf Directory.Exists(DBPath) AndAlso (My.Computer.FileSystem.GetDirectoryInfo(DBPath).Attributes And FileAttributes.ReadOnly) > 0 Then
            ' The read-only test applies only to a folder that already exists; a missing folder
            ' goes on to be created.
            MsgBox("The target folder is Read-Only. Cannot create database here.", vbCritical, "Vision DB Creator - Invalid Destination")
            retval = False

        Else
            ' The folder is created before the monitor checks run, so it stays in place even when
            ' those checks then fail.
            If Not Directory.Exists(DBPath) Then
                Try
                    Directory.CreateDirectory(DBPath)
                Catch ex As Exception
                    MsgBox("A system error occurred trying to write to the destination folder." & vbCrLf &
                           "Please check the destination drive and path are reachable." & vbCrLf & vbCrLf &
                           ex.Message & vbCrLf & vbCrLf &
                           "Process failed. The database has not been created.", vbCritical, Application.ProductName)
                    Return False
                End Try
            End If

            If blvBaseStations.Items.Count = 0 Then
                MsgBox("You must have at least one monitor defined in order to create a database.", vbExclamation)
                retval = False
            Else
                ' The row-count test looks at the list view, but this per-monitor test walks
                ' MonitorList.
                For Each Mon In MonitorList
                    If IsNothing(Mon.Channels) OrElse Mon.Channels.Count < 1 Then
                        MsgBox("You must have at least one channel defined for each monitor in order to create a database.", vbExclamation)
                        Return False
                    End If
                Next
                retval = True
            End If
        End If

        Return retval
    End Function

    ''' <summary>
    ''' Returns True when no database file exists yet, or when the user agreed to archive and every
    ''' top-level .db file was moved. Declining, a locked file or a failed move gives False.
    ''' </summary>
    Private Function ExistingDatabasesArchived() As Boolean
        Dim retval As Boolean = True
        Dim dbFile As String = DBPath & "\" & DBName
        ' The panel is disabled while the prompt and the moves run, and is enabled again before
        ' returning.
        Panel1.Enabled = False
        If File.Exists(dbFile) Then
            If MsgBox("Database already exists. Archive the existing database and create a new one?", MsgBoxStyle.YesNo Or
                      MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                ' Every .db file at the top of the folder is archived, not only the one named
                ' DBName.
                Dim PossibleBlockers As ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(DBPath, FileIO.SearchOption.SearchTopLevelOnly, "*.db")
                Dim FilesInUse As Boolean = False
                ' A run at 14:05:09 on 3 March 2024 gives a folder named Databases_240303_140509
                ' under DBPath.
                Dim saveLoc As String = DBPath & System.IO.Path.DirectorySeparatorChar & "Databases_" & Now.ToString("yyMMdd_HHmmss") & System.IO.Path.DirectorySeparatorChar

                'TestLock files
                For Each fn In PossibleBlockers
                    ' OrElse short-circuits, so once one file is found in use FileInUse is not
                    ' called for the files after it.
                    FilesInUse = FilesInUse OrElse FileInUse(fn)
                Next

                If Not FilesInUse Then
                    For Each fn In PossibleBlockers
                        Try
                            LogIt("Archiving file: " & fn, 0)
                            ' A failed move is logged and marks the result False, but the
                            ' remaining files are still moved.
                            My.Computer.FileSystem.MoveFile(fn, saveLoc & fn.Split(System.IO.Path.DirectorySeparatorChar).Last)
                        Catch ex As Exception
                            LogIt("Failed to archive file: " & fn & vbCrLf & ex.Message, 0)
                            retval = False
                        End Try
                    Next
                Else
                    MsgBox("Some files are still in use and could not be replaced. If Vision Acquire is open, close Vision Acquire and try again.", MsgBoxStyle.Information)
                    LogIt($"Some files are still in use and could not be replaced.{vbCr}If Vision Acquire is open, close Vision Acquire and try again.", 0)
                    retval = False
                End If
            Else
                ' Declining the prompt leaves the existing files untouched and returns False.
                retval = False
            End If
        End If
        Panel1.Enabled = True
        Return retval
    End Function


End Class
