' Option Compare Text makes the string equality tests in this class, such as the ProgId check
' against "IE.HTTP", ignore case. The class restores copied channel settings into the edit
' controls, opens a base station's web page, and edits, renames, deletes and adds base stations.
' It also shows spectrogram row times under the mouse. Every base station handler starts from the
' single selected blvBaseStations item, whose Tag holds a MonitorInfo, and writes the edited
' MonitorInfo back to that Tag. After Check4MonitorDB passes, each handler opens the main database
' at My.Settings.ActiveDBPath. Each station also has its own trace database file in that folder,
' so rename, delete and add touch both the BaseStations and Ports tables and that file.
Option Compare Text

Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports ComponentOwl.BetterListView
Imports FrequencyInput
Imports Ionic.Zip
Imports VisionAPI
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports Microsoft.Win32

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

#Region "Channel clipboard functions"

    ''' <summary>
    ''' Each group of fields from MyClipboard(Index) is copied only when its PasteDetails flag is
    ''' set, so a caller can paste, for example, just the mask or just the cable loss. Frequencies
    ''' use the largest unit whose constant they reach. A value below MHz is divided by kHz and
    ''' shown with 3 decimals. A value below GHz is divided by MHz and shown with 4 decimals.
    ''' Anything else is divided by GHz and shown with 6 decimals, so a value of 1.5 times GHz
    ''' appears as 1.500000 with "GHz".
    ''' </summary>
    Private Sub SetChannelDetailsOnScreen(ByVal Index As Integer, ByRef PasteWhat As PasteDetails)
        If PasteWhat.SweepParams Then
            ' The units label's Tag stores the divisor used, so the label carries both the unit
            ' text and the number the text was scaled by.
            If MyClipboard(Index).StartFreq < MHz Then
                txtStartFreq.Text = (MyClipboard(Index).StartFreq / kHz).ToString("F3", Sam.ci)
                lblStartFrequencyUnits.Text = "kHz"
                lblStartFrequencyUnits.Tag = kHz
            ElseIf MyClipboard(Index).StartFreq < GHz Then
                txtStartFreq.Text = (MyClipboard(Index).StartFreq / MHz).ToString("F4", Sam.ci)
                lblStartFrequencyUnits.Text = "MHz"
                lblStartFrequencyUnits.Tag = MHz
            Else
                txtStartFreq.Text = (MyClipboard(Index).StartFreq / GHz).ToString("F6", Sam.ci)
                lblStartFrequencyUnits.Text = "GHz"
                lblStartFrequencyUnits.Tag = GHz
            End If
            If MyClipboard(Index).StopFreq < MHz Then
                txtStopFreq.Text = (MyClipboard(Index).StopFreq / kHz).ToString("F3", Sam.ci)
                lblStopFrequencyUnits.Text = "kHz"
                lblStopFrequencyUnits.Tag = kHz
            ElseIf MyClipboard(Index).StartFreq < GHz Then
                txtStopFreq.Text = (MyClipboard(Index).StopFreq / MHz).ToString("F4", Sam.ci)
                lblStopFrequencyUnits.Text = "MHz"
                lblStopFrequencyUnits.Tag = MHz
            Else
                txtStopFreq.Text = (MyClipboard(Index).StopFreq / GHz).ToString("F6", Sam.ci)
                lblStopFrequencyUnits.Text = "GHz"
                lblStopFrequencyUnits.Tag = GHz
            End If
            ' RBW and VBW are always shown in kHz, whatever their size, using the default
            ' fixed-point precision.
            txtRBW.Text = (MyClipboard(Index).RBW / kHz).ToString("F", Sam.ci)
            txtVBW.Text = (MyClipboard(Index).VBW / kHz).ToString("F", Sam.ci)
            txtReferenceLevel.Text = MyClipboard(Index).RefLevel.ToString("N1", Sam.ci)
            txtRefLevelOffset.Text = MyClipboard(Index).RefLevelOffset.ToString("N1", Sam.ci)
            txtAttenuationLevel.Text = MyClipboard(Index).AttenuationLevel.ToString("N1", Sam.ci)
            ' TracePoints and ChannelDelay are formatted without a format provider, so they follow
            ' the current thread culture, unlike the other fields.
            txtTracePoints.Text = MyClipboard(Index).TracePoints.ToString("F0")
            chkPreamp.Checked = MyClipboard(Index).Preamp
            chkFFT.Checked = MyClipboard(Index).FFT
            ' The carrier frequency uses the same three-way kHz/MHz/GHz choice as the start
            ' frequency, with the same decimals per unit.
            If MyClipboard(Index).CarrierFreq < MHz Then
                txtFrequency.Text = (MyClipboard(Index).CarrierFreq / kHz).ToString("F3", Sam.ci)
                lblFrequencyUnits.Text = "kHz"
                lblFrequencyUnits.Tag = kHz
            ElseIf MyClipboard(Index).CarrierFreq < GHz Then
                txtFrequency.Text = (MyClipboard(Index).CarrierFreq / MHz).ToString("F4", Sam.ci)
                lblFrequencyUnits.Text = "MHz"
                lblFrequencyUnits.Tag = MHz
            Else
                txtFrequency.Text = (MyClipboard(Index).CarrierFreq / GHz).ToString("F6", Sam.ci)
                lblFrequencyUnits.Text = "GHz"
                lblFrequencyUnits.Tag = GHz
            End If
        End If
        If PasteWhat.SectorDirection Then
            ' A degree sign is appended to the sector value, so the text box holds more than a
            ' bare number.
            txtSector.Text = MyClipboard(Index).Sector.ToString("F", Sam.ci) & "°"
        End If
        If PasteWhat.TraceMode Then
            ' The stored TraceMode is used directly as a combo index, so it must match the order
            ' of the combo's items.
            cmboTraceMode.SelectedIndex = MyClipboard(Index).TraceMode
            ' NumericUpDown throws if Value is outside Minimum..Maximum, so the averaging count is
            ' clamped first: an Averaging of 500 with a Maximum of 100 becomes 100.
            updnTraceCount.Value = Math.Min(updnTraceCount.Maximum, Math.Max(updnTraceCount.Minimum, CDec(MyClipboard(Index).Averaging)))
        End If
        If PasteWhat.Mask Then
            ' FindStringExact returns -1 when no item matches the stored mask name, and the code
            ' then falls back to the first entry. This requires the combo to hold at least one
            ' item.
            comboMaskList.SelectedIndex = comboMaskList.FindStringExact(MyClipboard(Index).MaskName)
            If comboMaskList.SelectedIndex = -1 Then comboMaskList.SelectedIndex = 0
        End If
        If PasteWhat.ChannelDelay Then
            txtChannelDelay.Text = MyClipboard(Index).ChannelDelay.ToString("F0")
        End If
        If PasteWhat.CableLoss Then
            txtCableLoss.Text = MyClipboard(Index).CableLoss.ToString("F1", Sam.ci)
        End If
    End Sub

    ''' <summary>
    ''' Slot 0 holds a single copied channel. It counts as stored only when its start is above zero
    ''' and its stop is above its start, so an all-zero entry reads as empty. Both sides of And are
    ''' evaluated.
    ''' </summary>
    Private Function ClipboardChannelIsStored() As Boolean
        Return MyClipboard(0).StartFreq > 0 And MyClipboard(0).StopFreq > MyClipboard(0).StartFreq
    End Function

    ''' <summary>
    ''' Slots 1 to Count-1 hold a whole monitor's channels, and a slot is counted under the same
    ''' start/stop test as slot 0. For example, slots of (100,200), (0,0) and (300,250) give 1. With
    ''' one slot or fewer, the loop does not run and the result is 0.
    ''' </summary>
    Private Function ClipboardMonitorChannelCount() As Integer
        Dim Ndx As Integer
        Dim Result As Integer = 0
        For Ndx = 1 To MyClipboard.Count - 1
            If MyClipboard(Ndx).StartFreq > 0 And MyClipboard(Ndx).StopFreq > MyClipboard(Ndx).StartFreq Then Result += 1
        Next
        Return Result
    End Function

#End Region

#Region "Open Base Stations in Browser"

    ''' <summary>
    ''' The handler does nothing unless exactly one base station is selected. It launches the
    ''' station's URL in the preferred browser if that file exists. Otherwise it falls back to the
    ''' system default, asking first when that default is Internet Explorer.
    ''' </summary>
    Private Sub OpenBaseStationInBrowserToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenBaseStationInBrowserToolStripMenuItem.Click
        Dim SelectedBaseStation As MonitorInfo
        If blvBaseStations.SelectedItems.Count <> 1 Then Exit Sub
        SelectedBaseStation = blvBaseStations.SelectedItems(0).Tag
        ' A missing or invalid stored browser path triggers the browser chooser dialog, and its
        ' selection is saved straight into settings.
        If Not File.Exists(My.Settings.PreferedBrowser) Then
            Dim frmBrowsers As New frmWebBrowsers
            frmBrowsers.ShowDialog()
            My.Settings.PreferedBrowser = frmBrowsers.BrowserSelection
            frmBrowsers.Dispose()
        End If

        Dim PortNum As Integer = GetBSWebPort(SelectedBaseStation.Name)
        Dim PortText As String = ""
        If PortNum > 0 AndAlso PortNum <> 80 Then
            PortText = ":" & PortNum.ToString("F0")
        End If
        ' This is checked again because the chooser may have returned a path that does not exist,
        ' or no path at all.
        If File.Exists(My.Settings.PreferedBrowser) Then
            Process.Start(My.Settings.PreferedBrowser, "http://" & SelectedBaseStation.URL & PortText)
            Exit Sub
        End If

        ' When the default browser is Internet Explorer, the user must press OK before the URL is
        ' opened through the shell. Cancel leaves the handler with nothing opened.
        If DefaultBrowserISIE() = True Then
            Select Case MsgBox("Your default Windows web browser (Internet Explorer) is not support by the Rendalor Monitor." & vbCrLf & vbCrLf &
                            "If you have other browsers installed, you can choose which to use with Vision from the configuration menu." & vbCrLf & vbCrLf &
                            "Do you want to continue with Internet Explorer?", CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Question, MsgBoxStyle), "Browser Check")
                Case Microsoft.VisualBasic.MsgBoxResult.Ok
                    Process.Start("http://" & SelectedBaseStation.URL & PortText)
                Case Else
            End Select
        Else
            OpenWithDesktop("http://" & SelectedBaseStation.URL & PortText)
        End If
    End Sub


    ''' <summary>
    ''' The ProgId under the current user's UserChoice key for http names the default browser. A
    ''' missing value reads as "", which gives False.
    ''' </summary>
    Private Function DefaultBrowserISIE() As Boolean

        Dim RegKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\Shell\Associations\UrlAssociations\http\UserChoice", False)
        ' Without that key (no Windows shell) no default browser is recorded.
        If RegKey Is Nothing Then Return False
        Dim Browser As String = RegKey.GetValue("ProgId", "")
        RegKey.Close()
        Return Browser = "IE.HTTP"
    End Function


#End Region

#Region "Edit base station"

    ''' <summary>
    ''' InputBox returns an empty string when the user cancels, so Cancel and an empty entry both
    ''' leave the description unchanged.
    ''' </summary>
    Private Sub EditDescriptionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditDescriptionToolStripMenuItem.Click
        Dim NewDescription As String
        Dim SelectedBaseStation As MonitorInfo
        Dim DBConnection As SQLiteConnection
        Dim CMD As SQLiteCommand
        Dim RDR As SQLiteDataReader
        Dim MonitorID As Long
        If blvBaseStations.SelectedItems.Count <> 1 Then Exit Sub
        SelectedBaseStation = DirectCast(blvBaseStations.SelectedItems(0).Tag, MonitorInfo)
        NewDescription = InputBox("Enter new description for this base station", "Edit Base Station Description", SelectedBaseStation.Description)
        If NewDescription.Length <= 0 Then Exit Sub
        SelectedBaseStation.Description = NewDescription
        ' The status label and list item Tag are updated before the database check, so the screen
        ' shows the new description even when the database write is skipped or fails.
        SetMonitorToolstripLabelText(lblStatus, NewDescription, Me.BackColor, Color.Black)
        ' Reassigning Tag makes the change stick whether MonitorInfo is a structure, where a copy
        ' was edited, or a class.
        blvBaseStations.SelectedItems(0).Tag = SelectedBaseStation
        If Not Check4MonitorDB() Then Exit Sub
        DBConnection = New SQLiteConnection
        CMD = New SQLiteCommand
        Try
            DBConnection.ConnectionString = String.Format(Sam.ConnectionString, My.Settings.ActiveDBPath, Sam.DBName)
            If OpenDB(DBConnection) = True Then
                ' The row ID is looked up by name and the update targets that ID. If no row has
                ' this name, nothing is written and no error is shown.
                CMD = New SQLiteCommand("SELECT ID FROM BaseStations WHERE BaseStationName=@BaseStationName", DBConnection)
                CMD.Parameters.AddWithValue("@BaseStationName", SelectedBaseStation.Name)
                RDR = CMD.ExecuteReader
                If RDR.Read Then
                    MonitorID = CInt(RDR.GetValue(0))
                    CMD = New SQLiteCommand("UPDATE BaseStations SET Description=@Description WHERE ID=" & MonitorID.ToString, DBConnection)
                    CMD.Parameters.AddWithValue("@Description", NewDescription)
                    CMD.ExecuteNonQuery()
                End If
                RDR.Close()
                DBConnection.Close()
            End If
        Catch ex As Exception
            ' Failures are written to the console with the current method's name and reported to
            ' the user with the form's Tag as the caption.
            Console.WriteLine("{0} - {1}", MethodInfo.GetCurrentMethod, ex.Message)
            MsgBox("Database access failed.", MsgBoxStyle.Critical, Tag)
        End Try
    End Sub

    ''' <summary>
    ''' The flow is the same as the description edit, except the status label is not touched. The
    ''' in-memory contact is trimmed, while the database receives the text as entered.
    ''' </summary>
    Private Sub AddContactEmailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddContactEmailToolStripMenuItem.Click
        Dim NewContactEmail As String
        Dim SelectedBaseStation As MonitorInfo
        Dim DBConnection As SQLiteConnection
        Dim CMD As SQLiteCommand
        Dim RDR As SQLiteDataReader
        Dim MonitorID As Long
        If blvBaseStations.SelectedItems.Count <> 1 Then Exit Sub
        SelectedBaseStation = DirectCast(blvBaseStations.SelectedItems(0).Tag, MonitorInfo)
        NewContactEmail = InputBox("Enter contact email for this base station", "Edit Base Station Contact", SelectedBaseStation.Contact)
        If NewContactEmail.Length <= 0 Then Exit Sub
        SelectedBaseStation.Contact = NewContactEmail.Trim
        blvBaseStations.SelectedItems(0).Tag = SelectedBaseStation
        If Not Check4MonitorDB() Then Exit Sub
        DBConnection = New SQLiteConnection
        CMD = New SQLiteCommand
        Try
            DBConnection.ConnectionString = String.Format(Sam.ConnectionString, My.Settings.ActiveDBPath, Sam.DBName)
            If OpenDB(DBConnection) = True Then
                CMD = New SQLiteCommand("SELECT ID FROM BaseStations WHERE BaseStationName=@BaseStationName", DBConnection)
                CMD.Parameters.AddWithValue("@BaseStationName", SelectedBaseStation.Name)
                RDR = CMD.ExecuteReader
                If RDR.Read Then
                    MonitorID = CInt(RDR.GetValue(0))
                    CMD = New SQLiteCommand("UPDATE BaseStations SET Contact=@Contact WHERE ID=" & MonitorID.ToString, DBConnection)
                    CMD.Parameters.AddWithValue("@Contact", NewContactEmail)
                    CMD.ExecuteNonQuery()
                End If
                RDR.Close()
                DBConnection.Close()
            End If
        Catch ex As Exception
            Console.WriteLine("{0} - {1}", MethodInfo.GetCurrentMethod, ex.Message)
            MsgBox("Database access failed.", MsgBoxStyle.Critical, Tag)
        End Try
    End Sub

    ''' <summary>
    ''' The rename runs in a fixed order: the trace file is renamed first, then the BaseStations row
    ''' (name and trace file column) and Ports rows, then the Traces rows inside the renamed file.
    ''' The in-memory name and list text change last, so an exception at any step leaves the list
    ''' showing the old name.
    ''' </summary>
    Private Sub RenameBaseStationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenameBaseStationToolStripMenuItem.Click
        Dim NewName As String
        Dim SelectedBaseStation As MonitorInfo
        Dim DBConnection As SQLiteConnection
        Dim CMD As SQLiteCommand
        If Me.blvBaseStations.SelectedItems.Count <> 1 Then Exit Sub
        SelectedBaseStation = DirectCast(blvBaseStations.SelectedItems(0).Tag, MonitorInfo)
        NewName = InputBox("Enter new name for this base station", "Edit Base Station Name", SelectedBaseStation.Name)
        If NewName.Length <= 0 Then Exit Sub
        blvBaseStations.SelectedItems(0).Tag = SelectedBaseStation
        If Not Check4MonitorDB() Then Exit Sub
        DBConnection = New SQLiteConnection
        CMD = New SQLiteCommand
        Try
            ' The trace file name is derived from the station name, so the file is renamed before
            ' any table points at the new name.
            FileUtil.RenameFile(My.Settings.ActiveDBPath, FileUtil.FormatDataBaseFileName(SelectedBaseStation.Name), FileUtil.FormatDataBaseFileName(NewName))
            DBConnection.ConnectionString = String.Format(Sam.ConnectionString, My.Settings.ActiveDBPath, Sam.DBName)
            If Sam.OpenDB(DBConnection) Then
                Dim CMD1 As New SQLiteCommand(DBConnection)
                CMD1.CommandText = "UPDATE BaseStations SET BaseStationName=@NewBaseStationName, TracesDataBase=@NewTracesDataBase WHERE BaseStationName=@OldBaseStationName"
                CMD1.Parameters.AddWithValue("@NewBaseStationName", NewName)
                CMD1.Parameters.AddWithValue("@NewTracesDataBase", FileUtil.FormatDataBaseFileName(NewName))
                CMD1.Parameters.AddWithValue("@OldBaseStationName", SelectedBaseStation.Name)
                CMD1.ExecuteNonQuery()
                Dim CMD3 As New SQLiteCommand(DBConnection)
                CMD3.CommandText = "UPDATE Ports SET BaseStationName=@NewBaseStationName WHERE BaseStationName=@OldBaseStationName"
                CMD3.Parameters.AddWithValue("@NewBaseStationName", NewName)
                CMD3.Parameters.AddWithValue("@OldBaseStationName", SelectedBaseStation.Name)
                CMD3.ExecuteNonQuery()
                DBConnection.Close()
            End If
            ' The same connection object is reused, pointed at the renamed trace file.
            DBConnection.ConnectionString = String.Format(Sam.ConnectionString, My.Settings.ActiveDBPath, FileUtil.FormatDataBaseFileName(NewName))
            If Sam.OpenDB(DBConnection) Then
                Dim Cmd2 As New SQLiteCommand(DBConnection)
                ' This update has no WHERE clause, so every row in the station's own trace file
                ' receives the new name.
                Cmd2.CommandText = "UPDATE Traces SET BaseStationName=@NewBaseStationName"
                Cmd2.Parameters.AddWithValue("@NewBaseStationName", NewName)
                Cmd2.ExecuteNonQuery()
                DBConnection.Close()
            End If
            SelectedBaseStation.Name = NewName
            blvBaseStations.SelectedItems(0).Text = NewName
            blvBaseStations.SelectedItems(0).Tag = SelectedBaseStation
        Catch ex As Exception
            Console.WriteLine("{0}:{1}{2}", MethodInfo.GetCurrentMethod, vbCrLf, ex.Message)
            MsgBox(String.Format("Monitor rename failed.{0}{1}{2}", vbCrLf, vbCrLf, ex.Message), MsgBoxStyle.Critical, Tag)
        End Try
    End Sub

    ''' <summary>
    ''' The wait cursor is reset both on the early exit after a failed database check and after the
    ''' try block, so every path that sets it also restores it.
    ''' </summary>
    Private Sub EditBaseStationURLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditBaseStationURLToolStripMenuItem.Click
        Dim NewURL As String
        Dim SelectedBaseStation As MonitorInfo
        Dim DBConnection As SQLiteConnection
        Dim CMD As SQLiteCommand
        If blvBaseStations.SelectedItems.Count <> 1 Then Exit Sub
        SelectedBaseStation = DirectCast(blvBaseStations.SelectedItems(0).Tag, MonitorInfo)
        NewURL = InputBox("Enter new URL for this base station", "Edit Base Station URL", SelectedBaseStation.URL)
        If NewURL.Length <= 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        SelectedBaseStation.URL = NewURL
        blvBaseStations.SelectedItems(0).Tag = SelectedBaseStation
        If Not Check4MonitorDB() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Dim password As String = ""
        ' UpdateMonitorOptions receives the edited station with an empty password before the URL
        ' is stored. The station it may have altered is then written back to the list item's Tag.
        UpdateMonitorOptions(SelectedBaseStation, password)
        blvBaseStations.SelectedItems(0).Tag = SelectedBaseStation
        DBConnection = New SQLiteConnection
        CMD = New SQLiteCommand
        Try
            DBConnection.ConnectionString = String.Format(Sam.ConnectionString, My.Settings.ActiveDBPath, Sam.DBName)
            If OpenDB(DBConnection) = True Then
                CMD = New SQLiteCommand("UPDATE BaseStations SET URL=@URL WHERE BaseStationName=@BaseStationName", DBConnection)
                CMD.Parameters.AddWithValue("@URL", NewURL)
                CMD.Parameters.AddWithValue("@BaseStationName", SelectedBaseStation.Name)
                CMD.ExecuteNonQuery()
                DBConnection.Close()
            End If
        Catch ex As Exception
            Console.WriteLine("{0} - {1}", MethodInfo.GetCurrentMethod, ex.Message)
            MsgBox("Database access failed.", MsgBoxStyle.Critical, Tag)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The handler asks for confirmation and checks the database before it reads the selection.
    ''' </summary>
    Private Sub DeleteBaseStationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteBaseStationToolStripMenuItem.Click
        Dim SelectedBaseStation As MonitorInfo
        If Me.blvBaseStations.SelectedItems.Count <> 1 Then Exit Sub
        If MsgBox("Delete current base station? Are you sure?", CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Question, MsgBoxStyle), "Delete Base Station") <> MsgBoxResult.Ok Then Exit Sub
        If Not Check4MonitorDB() Then Exit Sub
        SelectedBaseStation = DirectCast(blvBaseStations.SelectedItems(0).Tag, MonitorInfo)
        Dim DBConnection As New SQLiteConnection
        Dim CMD As New SQLiteCommand
        Try
            DBConnection.ConnectionString = String.Format(Sam.ConnectionString, My.Settings.ActiveDBPath, Sam.DBName)
            If OpenDB(DBConnection) = True Then
                ' The trace file name must be read before the BaseStations row is deleted, because
                ' that row is the only place it is taken from here.
                CMD = New SQLiteCommand("SELECT TracesDatabase FROM BaseStations WHERE BaseStationName=@BaseStationName", DBConnection)
                CMD.Parameters.AddWithValue("@BaseStationName", SelectedBaseStation.Name)
                Dim TraceDB As String = ""
                Dim RDR As SQLiteDataReader = CMD.ExecuteReader
                If RDR.Read Then
                    TraceDB = RDR.GetString(0)
                End If
                RDR.Close()
                CMD = New SQLiteCommand("DELETE FROM BaseStations WHERE BaseStationName=@BaseStationName", DBConnection)
                CMD.Parameters.AddWithValue("@BaseStationName", SelectedBaseStation.Name)
                CMD.ExecuteNonQuery()
                CMD = New SQLiteCommand("DELETE FROM Ports WHERE BaseStationName=@BaseStationName", DBConnection)
                CMD.Parameters.AddWithValue("@BaseStationName", SelectedBaseStation.Name)
                CMD.ExecuteNonQuery()
                DBConnection.Close()
                ' The file is deleted only after the connection closes. If no row was found,
                ' TraceDB stays "", the path names the folder itself, and File.Exists returns
                ' False for a directory, so nothing is deleted.
                If File.Exists(My.Settings.ActiveDBPath & "\" & TraceDB) Then File.Delete(My.Settings.ActiveDBPath & "\" & TraceDB)
            End If
            ' The list item is removed even when OpenDB returns False. The map is then reloaded
            ' whatever the outcome.
            blvBaseStations.SelectedItems(0).Remove()
        Catch ex As Exception
            Console.WriteLine("{0} - {1}", MethodInfo.GetCurrentMethod, ex.Message)
            MsgBox("Database access failed.", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, Tag)
        End Try
        LoadMonitorMap(True)
    End Sub


#End Region

#Region "Add new base station"

    ''' <summary>
    ''' A base station is created only when the dialog returns OK. The station gets one BaseStations
    ''' row, one Ports row per channel and a fresh trace database file.
    ''' </summary>
    Private Sub AddNewBaseStationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewBaseStationToolStripMenuItem.Click
        Dim NewBaseStation As Sam.MonitorInfo
        If Not Check4MonitorDB() Then Exit Sub
        Dim frmNewBaseStation As New frmNewBS
        If frmNewBaseStation.ShowDialog() = Windows.Forms.DialogResult.OK Then
            NewBaseStation = New Sam.MonitorInfo
            NewBaseStation.Name = frmNewBaseStation.txtBSName.Text
            NewBaseStation.Contact = frmNewBaseStation.txtBSContact.Text
            NewBaseStation.Description = frmNewBaseStation.txtBSDescription.Text
            ' Latitude and longitude are parsed only when the text is numeric. Otherwise those
            ' fields keep whatever a new MonitorInfo holds.
            If IsNumeric(frmNewBaseStation.txtBSLatitude.Text) Then NewBaseStation.Latitude = Double.Parse(frmNewBaseStation.txtBSLatitude.Text)
            If IsNumeric(frmNewBaseStation.txtBSLongitude.Text) Then NewBaseStation.Longitude = Double.Parse(frmNewBaseStation.txtBSLongitude.Text)
            ' The trace file name is the station name with spaces and / \ ' # . ; removed, plus
            ' ".db". For example, "North St. #2" becomes "NorthSt2.db".
            NewBaseStation.TraceTable = NewBaseStation.Name.Replace(" ", "").Replace("/", "").Replace("\", "").Replace("'", "").Replace("#", "").Replace(".", "").Replace(";", "") & ".db"
            NewBaseStation.URL = frmNewBaseStation.txtBSURL.Text
            If blvBaseStations.SelectedItems.Count > 0 Then blvBaseStations.SelectedItems(0).Tag = NewBaseStation
            Dim DBConnection As New SQLiteConnection
            Dim CMD As New SQLiteCommand
            Try
                DBConnection.ConnectionString = String.Format(Sam.ConnectionString, My.Settings.ActiveDBPath, Sam.DBName)
                If OpenDB(DBConnection) = True Then
                    Dim BaseStationSQL As String = "Insert Into BaseStations "
                    BaseStationSQL &= "(BaseStationName, Description, Latitude, Longitude, TracesDatabase, URL, Contact, LastFail, Status, OffLine) Values ("
                    BaseStationSQL &= "@BaseStationName, @Description, @Latitude, @Longitude"
                    ' LastFail is a fixed literal, Status starts at 1 and OffLine at 0.
                    BaseStationSQL &= ", @TracesDatabase, @URL, @Contact, '2000-01-01', 1, 0)"
                    CMD = New SQLiteCommand(BaseStationSQL, DBConnection)
                    CMD.Parameters.AddWithValue("@BaseStationName", NewBaseStation.Name)
                    CMD.Parameters.AddWithValue("@Description", NewBaseStation.Description)
                    ' Coordinates are stored as text with six decimals.
                    CMD.Parameters.AddWithValue("@Latitude", NewBaseStation.Latitude.ToString("F6", Sam.cinv))
                    CMD.Parameters.AddWithValue("@Longitude", NewBaseStation.Longitude.ToString("F6", Sam.cinv))
                    CMD.Parameters.AddWithValue("@TracesDatabase", NewBaseStation.TraceTable)
                    CMD.Parameters.AddWithValue("@URL", NewBaseStation.URL)
                    CMD.Parameters.AddWithValue("@Contact", NewBaseStation.Contact)
                    CMD.ExecuteNonQuery()
                    ' These default values are positional, matching the Ports column list from
                    ' StartFrequency through ViewStep. Adding or removing a column means editing
                    ' both lists at the same position. Each port starts with Active 0, and its
                    ' Antenna is set to its own port number.
                    Dim PortSQL As String = ", 1000000000, 2000000000, 1000000, 300000, -20.0, 0.0, 0.0, 0, '2000-01-01', '2000-01-01', 1, 0, 0, '', "
                    PortSQL &= "0, 0, 1500000000, 0, 1, 10, 20, 501, 0, 0, " & Sam.NoUserDefinedReferenceLevel.ToString & ", " & Sam.NoUserDefineddBmStep.ToString
                    ' Ports are numbered from 1 to Sam.MaxChannelsPerBS, and the port number fills
                    ' both PortNumber and Antenna.
                    For I As Integer = 1 To Sam.MaxChannelsPerBS
                        BaseStationSQL = "Insert Into Ports "
                        BaseStationSQL &= "(BaseStationName, PortNumber, StartFrequency, StopFrequency, RBW, VBW, ReferenceLevel, RefLevelOffset, AttenuationLevel, TraceCount, LastSweep, LastFail, Status, FailRate, Active, "
                        BaseStationSQL &= " MaskName, TraceMode, Direction, Frequency, Preamp, FFT, TimeOut, Averaging, TracePoints, ChannelDelay, PowerOffset, ViewTop, ViewStep, Antenna, FailCount) "
                        BaseStationSQL &= "Values (@BaseStationName, " & I.ToString("0") & PortSQL & ", " & I.ToString("0") & ", 0)"
                        CMD = New SQLiteCommand(BaseStationSQL, DBConnection)
                        CMD.Parameters.AddWithValue("@BaseStationName", NewBaseStation.Name)
                        CMD.ExecuteNonQuery()
                    Next
                    ' The trace file is created in the active database folder under the name
                    ' stored in TracesDatabase, so rename and delete can find it later.
                    CreateTraceDB(My.Settings.ActiveDBPath & "\" & NewBaseStation.TraceTable)
                    DBConnection.Close()
                End If
                ' The station list is rebuilt through LoadAllTraces after the insert, even when
                ' OpenDB returned False.
                LoadAllTraces(False)
                blvBaseStations.FindItemsWithText(NewBaseStation.Name)
            Catch ex As Exception
                Console.WriteLine("{0} - {1}", MethodInfo.GetCurrentMethod, ex.Message)
                MsgBox("Database access failed.", MsgBoxStyle.Critical, Tag)
            End Try
        End If
        frmNewBaseStation.Dispose()
    End Sub

    ''' <summary>
    ''' Any existing file at the path is deleted first. If that delete throws, for example because
    ''' the file is locked, the method returns without creating anything and leaves the old file in
    ''' place.
    ''' </summary>
    Private Sub CreateTraceDB(ByVal TraceName As String)
        Dim CreateString As String

        Try
            If File.Exists(TraceName) Then File.Delete(TraceName)
        Catch ex As Exception
            Exit Sub
        End Try

        SQLiteConnection.CreateFile(TraceName)
        ' SQLite maps declared types such as BYTE, MEMO and SINGLE to its own type affinities, so
        ' these names are accepted as written.
        CreateString = "(ID INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT UNIQUE, PortNumber BYTE, BaseStationName TEXT(255), TraceTime DATETIME, StartFrequency DOUBLE, StopFrequency DOUBLE, RBW LONG, VBW LONG, ReferenceLevel SINGLE, RefLevelOffset SINGLE, TraceData MEMO, Status BYTE, FailFrequency DOUBLE, FailOverPower SINGLE, AttenuationLevel REAL)"
        Using SQLConnection As New SQLiteConnection(String.Format("Data Source={0};Version=3;", TraceName))
            SQLConnection.Open()
            Using CMD As New SQLiteCommand("CREATE TABLE IF NOT EXISTS Traces " & CreateString, SQLConnection)
                CMD.ExecuteNonQuery()
            End Using
            SQLConnection.Close()
        End Using
        GC.Collect()
    End Sub

#End Region

#Region "Spectrogram"

    Private Sub pctrSpectrogram_MouseEnter(sender As Object, e As EventArgs) Handles pctrSpectrogram.MouseEnter

    End Sub

    Private Sub pctrSpectrogram_MouseLeave(sender As Object, e As EventArgs) Handles pctrSpectrogram.MouseLeave
        ' The marker text is cleared when the pointer leaves, so a stale time is not left on
        ' screen.
        lblSpectrogramMarker.Text = ""
    End Sub

    Private Sub pctrSpectrogram_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctrSpectrogram.MouseMove
        Dim TimeNdx As Integer
        Dim RowDate As Date
        Dim RowTime As Date
        ' The pointer's Y pixel is used directly as the trace row index and clamped to
        ' 0..HScrollBarPreview.Maximum. For example, Y = -3 becomes 0.
        TimeNdx = e.Y
        TimeNdx = Math.Max(Math.Min(TimeNdx, HScrollBarPreview.Maximum), 0)

        ' Only a loaded channel with at least one trace gets a time. The row is shown as weekday,
        ' month/day/year and a 12-hour time, each on its own line.
        If Not IsNothing(SelectedChannelTraceData) AndAlso SelectedChannelTraceData.TraceCount > 0 Then
            RowDate = DateValue(SelectedChannelTraceData.Times(TimeNdx))
            RowTime = TimeValue(SelectedChannelTraceData.Times(TimeNdx))
            lblSpectrogramMarker.Text = RowDate.ToString("dddd") & vbCrLf & RowDate.ToString("MM/dd/yyyy") & vbCrLf & RowTime.ToString("hh:mm:ss tt")
        Else
            lblSpectrogramMarker.Text = ""
        End If
    End Sub

#End Region

End Class
