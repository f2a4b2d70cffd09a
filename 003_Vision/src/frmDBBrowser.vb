' Lists every BaseStationMonitor.db found under the configured browser root and fills in details
' about each. SetRootFolder stops any running background scan, rebuilds the list on the UI thread
' by walking the folder tree, then restarts BackgroundWorker1. The worker reads each listed
' database's base-station coordinates and trace counts and writes the station count, trace total
' and a city name into columns 4 to 6. The list view is shared between the UI thread and the
' worker, so the worker touches it only through the three Invoke-based helpers. Users can copy or
' delete the .db files in the folders of selected rows, sort by any column, open a row's folder,
' or double-click a row to raise FileSelected.
Imports System.Data.SQLite
Imports System.IO
Imports System.Runtime.InteropServices

Public Class frmDBBrowser


    ''' <summary>
    ''' Raised only on a left-button double-click with exactly one row selected; it passes the row's
    ''' full path and always True.
    ''' </summary>
    Public Event FileSelected(Filename As String, ShowTraceMonitor As Boolean)
    ''' <summary>
    ''' DoubleClick event args carry no button, so MouseDown records the button here for
    ''' lvDBBrowser_DoubleClick to check.
    ''' </summary>
    Private LastMouseButton As MouseButtons
    ''' <summary>
    ''' Starts at Descending so that the first column click toggles it to Ascending.
    ''' </summary>
    Private SortDirection As SortOrder = SortOrder.Descending

    ''' <summary>
    ''' These signatures match the three list-view helpers, so each helper can wrap itself and be
    ''' re-invoked on the UI thread.
    ''' </summary>
    Public Delegate Function GetListViewItemCountDelegate() As Integer
    Public Delegate Function GetListViewSubItemTextDelegate(ItemIndex As Integer, SubItemIndex As Integer) As String
    Public Delegate Sub SetListViewSubItemTextDelegate(ItemIndex As Integer, SubItemIndex As Integer, Text As String)


    Private Sub frmDBBrowser_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MenuStrip1.SendToBack()
        SetRootFolder()

    End Sub

    ''' <summary>
    ''' If the root folder does not exist, nothing happens and the list keeps its old rows.
    ''' </summary>
    Public Sub SetRootFolder()
        If Directory.Exists(My.Settings.BrowserRoot) Then
            ' The worker must be stopped before the list is cleared, because it reads items by
            ' index, and RunWorkerAsync throws if it is still busy. CancelAsync only sets a flag
            ' that DoWork checks once per row, so this wait can last as long as one row's queries.
            If BackgroundWorker1.IsBusy Then
                BackgroundWorker1.CancelAsync()
            End If
            Do While BackgroundWorker1.IsBusy
                Application.DoEvents()
            Loop

            lvDBBrowser.BeginUpdate()
            lvDBBrowser.Items.Clear()
            AddFiles2List(My.Settings.BrowserRoot)
            lvDBBrowser.EndUpdate()

            BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub
    Private Sub AddFiles2List(BaseFolder As String)
        Try
            ' Only this exact file name is matched, in this folder only; subfolders are reached by
            ' the recursion below. Columns 4 to 6 get placeholders that the background worker
            ' replaces later.
            Dim Files() As String = Directory.GetFiles(BaseFolder, "BaseStationMonitor.db", SearchOption.TopDirectoryOnly)

            If Files.Count > 0 Then
                Dim i As Integer
                Dim FI As FileInfo
                Dim lvi As ListViewItem
                For i = 0 To Files.Length - 1
                    FI = New FileInfo(Files(i))

                    lvi = lvDBBrowser.Items.Add(Files(i))
                    lvi.SubItems.Add(FI.CreationTime.ToString("G"))
                    lvi.SubItems.Add(FI.LastWriteTime.ToString("G"))
                    lvi.SubItems.Add(FormatMemory(FI.Length))
                    lvi.SubItems.Add("---")
                    lvi.SubItems.Add("--")
                    lvi.SubItems.Add("--")

                Next

            End If
            ' Pumps messages once per folder so the UI stays responsive during a long recursive
            ' scan.
            Application.DoEvents()

            Dim folders() As String = Directory.GetDirectories(BaseFolder)
            Dim Attr As FileAttributes
            For Each fld In folders
                If Directory.Exists(fld) Then
                    Attr = New DirectoryInfo(fld).Attributes
                    ' A folder with the ReadOnly or System attribute is skipped together with its
                    ' whole subtree. For example, ReadOnly|Directory And ReadOnly equals ReadOnly,
                    ' so that folder is not entered.
                    If Not (Attr And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                        If Not (Attr And FileAttributes.System) = FileAttributes.System Then
                            AddFiles2List(fld)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' An error here ends the scan of this folder only; rows already added stay, and a
            ' parent call continues with its next subfolder.
            Console.WriteLine(ex.Message & "(AddFiles2List)")
        End Try

    End Sub


    ''' <summary>
    ''' Returns an empty array if the file is missing, the database cannot be opened, or the query
    ''' fails. Latitude goes into X and Longitude into Y, one element per row.
    ''' </summary>
    Private Function GetBaseStationLocations(db As String) As PointF()
        Dim BaseStations() As System.Drawing.PointF = {}
        Dim SqlDBConnection As New SQLiteConnection
        Dim SqlCommand As New SQLiteCommand
        Dim SqlDataReader As SQLiteDataReader

        If File.Exists(db) = False Then Return BaseStations

        SqlDBConnection.ConnectionString = String.Format("Data Source={0};Version=3;", db)

        If OpenDB(SqlDBConnection) = False Then
            Return BaseStations
        End If

        SqlCommand = New SQLiteCommand("SELECT Latitude, Longitude FROM BaseStations", SqlDBConnection)

        Try
            SqlDataReader = SqlCommand.ExecuteReader()
        Catch ex As Exception
            LogMessage(ex.Message & "(" & db & ")", SqlDBConnection.Database, True)
            SqlDBConnection.Close()
            Return BaseStations
        End Try

        If SqlDataReader.HasRows Then

            Do While SqlDataReader.Read

                ' Raising the upper bound to the old length adds exactly one slot. For example,
                ' length 2 becomes bounds 0 to 2, so the new row is stored at index 2.
                ReDim Preserve BaseStations(BaseStations.Length)
                BaseStations(BaseStations.Length - 1).X = SqlDataReader.GetValue(0)
                BaseStations(BaseStations.Length - 1).Y = SqlDataReader.GetValue(1)
            Loop
        End If

        SqlDataReader.Close()
        SqlDBConnection.Close()

        Return BaseStations

    End Function

    ''' <summary>
    ''' Reads MaxChannels from Settings, keeping 12 if there is no row. Then, for each base station
    ''' whose traces database exists in Folder, it adds COUNT(*) of Traces for each port from 1 to
    ''' MaxPorts. Traces with port numbers outside that range are not counted.
    ''' </summary>
    Private Function CountTraces(Folder As String) As Integer

        Dim TotalTraces As Integer = 0

        Dim SqlControlConnection As New SQLiteConnection
        Dim SqlDatabaseConnection As New SQLiteConnection

        Dim SqlCommand As SQLiteCommand
        Dim SqlDataReader As SQLiteDataReader


        If IO.File.Exists(Folder & "\" & DBName) = False Then Return 0

        SqlControlConnection.ConnectionString = String.Format(ConnectionString, Folder, DBName)

        SqlControlConnection.Open()

        Dim MaxPorts As Integer = 12

        SqlCommand = New SQLiteCommand("SELECT MaxChannels FROM Settings", SqlControlConnection)
        Try
            SqlDataReader = SqlCommand.ExecuteReader
            If SqlDataReader.Read Then
                MaxPorts = SqlDataReader.GetValue(0)
            End If
            SqlDataReader.Close()
        Catch
            ' The error is rethrown to the caller. In DoWork, column 4 is already set by then, so
            ' only columns 5 and 6 keep their placeholders.
            SqlControlConnection.Close()
            Throw
        End Try

        ' get database list
        SqlCommand = New SQLiteCommand("SELECT BaseStationName, TracesDataBase FROM BaseStations", SqlControlConnection)
        Dim BSName As String
        Dim TrcDB As String

        Try

            SqlDataReader = SqlCommand.ExecuteReader

            Do While SqlDataReader.Read

                BSName = SqlDataReader.GetString(0)
                TrcDB = SqlDataReader.GetString(1)

                ' Stations whose traces file is missing add nothing to the total.
                If File.Exists(Folder & "\" & TrcDB) Then

                    SqlDatabaseConnection.ConnectionString = String.Format(ConnectionString, Folder, TrcDB)
                    SqlDatabaseConnection.Open()

                    Dim PortCount As Integer
                    For i = 1 To MaxPorts
                        PortCount = New SQLiteCommand("SELECT COUNT(*) FROM Traces WHERE PortNumber=" & i.ToString("D", cinv), SqlDatabaseConnection).ExecuteScalar
                        TotalTraces += PortCount
                    Next

                    SqlDatabaseConnection.Close()
                End If
            Loop

            SqlDataReader.Close()

        Catch ex As Exception
            ' An error while walking the stations returns whatever total had been summed so far.
            Console.WriteLine(vbCrLf & ex.Message)
            SqlDataReader.Close()
            SqlDatabaseConnection.Close()
        End Try

        SqlControlConnection.Close()

        Return TotalTraces

    End Function


    Private Sub CopyDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyDatabaseToolStripMenuItem.Click
        CopySelectedDatabases()
    End Sub

    ''' <summary>
    ''' Each selected row contributes every .db file in its folder, not only the listed file. The
    ''' clipboard file-drop list lets a paste in the shell copy these files; with no files found,
    ''' the clipboard is left unchanged.
    ''' </summary>
    Private Sub CopySelectedDatabases()

        Dim FileList As Specialized.StringCollection = New Specialized.StringCollection

        For Each lvi As ListViewItem In lvDBBrowser.SelectedItems
            Dim Files() As String = Directory.GetFiles(Path.GetDirectoryName(lvi.SubItems(0).Text), "*.db")

            For Each File In Files
                FileList.Add(File)
            Next

        Next
        If FileList.Count > 0 Then
            Clipboard.SetFileDropList(FileList)
        End If
    End Sub

    Private Sub DeleteDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteDatabaseToolStripMenuItem.Click
        DeleteSelectedDatabases()
    End Sub

    Private Sub DeleteSelectedDatabases()

        Dim index As Integer
        Dim FailedDeletes As Integer = 0

        If lvDBBrowser.SelectedItems.Count > 0 Then
            Dim Response = MsgBox("Delete the selected databases?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Delete Files?")
            If Response = MsgBoxResult.Yes Then

                FailedDeletes = 0
                ' The loop counts down because Remove shrinks SelectedItems, and going backward
                ' keeps the lower indices valid.
                For index = lvDBBrowser.SelectedItems.Count - 1 To 0 Step -1


                    ' Every .db file in the row's folder is deleted, not only the listed file. The
                    ' row is removed even if some deletes fail; FailedDeletes counts only those
                    ' failures.
                    Dim Files() As String = Directory.GetFiles(Path.GetDirectoryName(lvDBBrowser.SelectedItems(index).SubItems(0).Text), "*.db")

                    For Each File In Files
                        Try
                            System.IO.File.Delete(File)
                        Catch ex As Exception
                            FailedDeletes += 1
                        End Try
                    Next

                    lvDBBrowser.SelectedItems(index).Remove()
                Next

                If FailedDeletes > 0 Then
                    MsgBox("Not all of the files could be deleted." & vbCrLf & "Some files may be in use.", MsgBoxStyle.Information, "Deletion Error")
                End If

            End If
        End If
    End Sub

    Private Sub lvDBBrowser_KeyUp(sender As Object, e As KeyEventArgs) Handles lvDBBrowser.KeyUp

        ' Ctrl+Insert and Ctrl+C copy. Delete and Ctrl+X both delete after confirmation, and
        ' Ctrl+X copies nothing first.
        If (e.Control AndAlso e.KeyCode = Keys.Insert) Or (e.Control AndAlso e.KeyCode = Keys.C) Then
            CopySelectedDatabases()

        ElseIf e.KeyCode = Keys.Delete Or (e.Control AndAlso e.KeyCode = Keys.X) Then
            DeleteSelectedDatabases()
        End If

    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' Both actions need at least one selected row.
        DeleteDatabaseToolStripMenuItem.Enabled = lvDBBrowser.SelectedItems.Count > 0
        CopyDatabaseToolStripMenuItem.Enabled = lvDBBrowser.SelectedItems.Count > 0
    End Sub

    ''' <summary>
    ''' Called from the worker thread, InvokeRequired is true, so the helper wraps itself in a
    ''' delegate and runs synchronously on the UI thread. That second call finds InvokeRequired
    ''' false and reads the control directly.
    ''' </summary>
    Private Function GetListViewItemCount() As Integer
        If lvDBBrowser.InvokeRequired Then
            Dim Del As New GetListViewItemCountDelegate(AddressOf GetListViewItemCount)

            Return lvDBBrowser.Invoke(Del)
        Else
            Return lvDBBrowser.Items.Count
        End If
    End Function
    Private Function GetListViewSubItemText(ItemIndex As Integer, SubItemIndex As Integer) As String
        If lvDBBrowser.InvokeRequired Then
            Dim Del As New GetListViewSubItemTextDelegate(AddressOf GetListViewSubItemText)

            Return lvDBBrowser.Invoke(Del, ItemIndex, SubItemIndex)
        Else
            Return lvDBBrowser.Items(ItemIndex).SubItems(SubItemIndex).Text
        End If
    End Function

    ''' <summary>
    ''' Works the same way as the getters, through a synchronous Invoke onto the UI thread.
    ''' </summary>
    Private Function SetListViewSubItemText(ItemIndex As Integer, SubItemIndex As Integer, Text As String) As String
        If lvDBBrowser.InvokeRequired Then
            Dim Del As New SetListViewSubItemTextDelegate(AddressOf SetListViewSubItemText)
            lvDBBrowser.Invoke(Del, ItemIndex, SubItemIndex, Text)

        Else
            lvDBBrowser.Items(ItemIndex).SubItems(SubItemIndex).Text = Text

        End If
    End Function

    ''' <summary>
    ''' The item count is read once when the loop starts. Cancellation is checked before each row,
    ''' and rows whose database has no stations keep their placeholders.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim i As Integer
        Dim db As String
        Dim BaseStations() As System.Drawing.PointF
        Dim Location As Drawing.PointF
        For i = 0 To GetListViewItemCount() - 1
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            End If
            db = GetListViewSubItemText(i, 0)
            Try

                BaseStations = GetBaseStationLocations(db)
                If BaseStations.Length > 0 Then

                    ' The location is the plain mean of all station coordinates. For example,
                    ' stations (50,10) and (52,12) sum to (102,22), which divided by 2 gives
                    ' (51,11).
                    Location = New Drawing.PointF(BaseStations(0).X, BaseStations(0).Y)
                    For BS = 1 To BaseStations.Length - 1
                        Location.X += BaseStations(BS).X
                        Location.Y += BaseStations(BS).Y
                    Next

                    Location.X /= BaseStations.Count
                    Location.Y /= BaseStations.Count


                    SetListViewSubItemText(i, 4, BaseStations.Length.ToString("N0"))
                    SetListViewSubItemText(i, 5, CountTraces(Path.GetDirectoryName(db)).ToString("N0"))
                    ' The averaged latitude and longitude are passed to CityList.GetCity.
                    SetListViewSubItemText(i, 6, CityList.GetCity(Location.X, Location.Y))
                End If
            Catch ex As Exception
                Console.WriteLine(ex.Message & "(BackgroundWorker.DoWork)")
            End Try

        Next

    End Sub

    Private Sub lvDBBrowser_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvDBBrowser.MouseDown
        LastMouseButton = e.Button
    End Sub

    Private Sub lvDBBrowser_DoubleClick(sender As Object, e As System.EventArgs) Handles lvDBBrowser.DoubleClick
        ' Right-button double-clicks are ignored so they do not open a file.
        If LastMouseButton = System.Windows.Forms.MouseButtons.Left Then
            If lvDBBrowser.SelectedItems.Count = 1 Then
                RaiseEvent FileSelected(lvDBBrowser.SelectedItems(0).SubItems(0).Text, True)
            End If
        End If
    End Sub


    Private Sub RefreshDatabaseListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshDatabaseListToolStripMenuItem.Click
        SetRootFolder()
    End Sub

    Private Sub lvDBBrowser_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvDBBrowser.ColumnClick

        ' The direction flips on every click, whichever column is clicked, so switching to another
        ' column also reverses the order.
        Me.SortDirection = IIf(SortDirection = System.Windows.Forms.SortOrder.Ascending, System.Windows.Forms.SortOrder.Descending, System.Windows.Forms.SortOrder.Ascending)

        Me.lvDBBrowser.ListViewItemSorter = New ValueItemComparerDBBrowser(e.Column, SortDirection)

        Me.lvDBBrowser.Sort()
    End Sub

    Private Sub BrowseHereToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BrowseHereToolStripMenuItem.Click
        If lvDBBrowser.SelectedItems.Count > 0 Then
            ' Only the first selected row's folder is opened.
            OpenWithDesktop(IO.Path.GetDirectoryName(lvDBBrowser.SelectedItems(0).SubItems(0).Text))
        End If
    End Sub
End Class
