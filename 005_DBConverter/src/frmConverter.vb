' Converts the Access (.mdb) configuration database in a chosen folder, and optionally those in
' its direct subfolders, into SQLite. For each folder it creates a fresh .db configuration file
' and an empty .db trace file beside every other .mdb, copies the rows across, and can then zip
' and delete the old .mdb files. The convert click drives CreateTables, InsertData and
' ArchiveOldDatabase per folder in that order: InsertData writes into what CreateTables made, and
' archiving deletes the files InsertData reads. All SQL is built as literal text from ToString
' values, which relies on the en-US culture set at load. Long loops keep the form responsive
' through Application.DoEvents, and the fields share file names, connection patterns, the Escape
' flag and the auto-close flag.
Imports System.IO
Imports System.Data.SQLite
Imports System.Data.OleDb
Imports System.Threading
Imports Ionic.Zip
Imports Microsoft.Win32


Public Class frmConverter

    ''' <summary>
    ''' Name of the SQLite configuration file written into each processed folder, replacing any
    ''' earlier one.
    ''' </summary>
    Private ConfigDb As String = "BaseStationMonitor.db"
    ''' <summary>
    ''' The Access file whose presence marks a folder for conversion; it is also the one .mdb
    ''' skipped when the others are treated as trace databases.
    ''' </summary>
    Private OldDb As String = "BaseStationMonitor.mdb"
    ''' <summary>
    ''' Formatted with a folder and a file name, so {0}\{1} yields the configuration database path;
    ''' TraceConnectionString instead takes a full path, used for trace .db files derived from .mdb
    ''' paths.
    ''' </summary>
    Private ConnectionString As String = "Data Source={0}\{1};Version=3;"
    Private TraceConnectionString As String = "Data Source={0};Version=3;"
    ''' <summary>
    ''' Set by the form's KeyDown handler and polled after every copied trace row; InsertData resets
    ''' it to False before trace copying starts.
    ''' </summary>
    Private EscapeButton As Boolean = False
    ''' <summary>
    ''' True only when the command line named an existing folder; any folder's failure clears it, so
    ''' the form stays open to show the outcome.
    ''' </summary>
    Private AutoClose As Boolean = False

    ''' <summary>
    ''' Jet 4.0 OLE DB pattern with the same {0} folder and {1} file layout; the trace copy builds
    ''' its own Jet string from a full file path instead.
    ''' </summary>
    Public AccessConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0}\{1}"

    Private Sub bttnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnConvert.Click

        bttnConvert.Enabled = False ' Prevent multiple clicks.

        Dim ProcessFolders As String() = {} ' Create an empty array.

        ' The chosen folder itself counts only when it directly holds the old configuration
        ' database.
        If File.Exists(txtDatabasePath.Text & "\" & OldDb) Then ProcessFolders = {txtDatabasePath.Text}

        ' Only the direct subfolders that hold the old configuration database are added, the
        ' folders UpdatesubdirectoryCount counts.
        If chkConvertSubfolders.Checked Then
            Dim SizeBefore As Integer = ProcessFolders.Count
            Dim Folders As String() = Directory.GetDirectories(txtDatabasePath.Text).Where(Function(f) File.Exists(f & "\" & OldDb)).ToArray

            ' Grows the array to hold both parts; the argument is the upper bound, so with the
            ' root included (SizeBefore 1) and three matching subfolders it becomes 3, four slots,
            ' and with nothing found anywhere it becomes -1, an empty array.
            ReDim Preserve ProcessFolders(Folders.Length - 1 + SizeBefore)

            For I As Integer = 0 To Folders.Length - 1
                ProcessFolders(SizeBefore + I) = Folders(I)
            Next

        End If

        ' An empty list only reports; no file is created or touched.
        If ProcessFolders.Count > 0 Then

            For x As Integer = 0 To ProcessFolders.Count - 1
                Dim FullFileName As String = String.Format("{0}\{1}", ProcessFolders(x), ConfigDb)

                Me.lblProcessing.Text = "Processing: " & ProcessFolders(x)
                Me.lblFolders.Text = "Folders: " & (x + 1).ToString & " of " & ProcessFolders.Count.ToString
                ' Each folder has its own Try, so a failure reports and the loop moves on to the
                ' next folder. CreateTables traps and reports its own errors, so those never reach
                ' here; InsertData and ArchiveOldDatabase have no handler, and their errors land
                ' in the Catch below.
                Try

                    ' Must come first: CreateTables opens this file through the connection string
                    ' and InsertData fills it.
                    SQLiteConnection.CreateFile(FullFileName) ' Create a new database. Overwrite if it already exists.

                    CreateTables(ProcessFolders(x))

                    InsertData(ProcessFolders(x))

                    ' Runs only after InsertData, because archiving deletes the .mdb files
                    ' InsertData reads.
                    If chkArchiveOldFiles.Checked = True Then ArchiveOldDatabase(ProcessFolders(x))

                    ProgressBar1.Value = 100 ' Set the first progress bar to maximum.
                    ProgressBar2.Value = 100 ' Set the 2nd progress bar to maximum.

                    ' The refresh and the short message-pumping wait let the full bars paint
                    ' before the two-second Thread.Sleep, during which the UI thread is blocked
                    ' and the form does not respond.
                    Me.Refresh()
                    Sleep(250)

                    Thread.Sleep(2000)
                    ProgressBar1.Value = 0 ' Reset progress bars.
                    ProgressBar2.Value = 0 ' Reset progress bars.
                    ' Re-enabled on this path, reached when the folder completed without an
                    ' exception.
                    bttnConvert.Enabled = True

                Catch ex As Exception
                    MsgBox("Database creation failed to complete." & vbNewLine & ex.Message, vbOKOnly + vbCritical)
                    AutoClose = False ' Don't close the window if there was an error.
                End Try

            Next

            Me.lblProcessing.Text = "Complete. All tables have been created."

            ' After the last folder, a command-line run closes the form unless some folder failed.
            If AutoClose = True Then Me.Close()

        Else
            MsgBox("No databases were found to convert.", vbInformation + vbOKOnly, "Nothing to do")
            Me.lblProcessing.Text = "No databases were found to convert."
        End If

    End Sub

    ''' <summary>
    ''' Builds the schema for one folder: six tables in the configuration database, then a fresh
    ''' trace database with a Traces table for every other .mdb in the folder. Any exception shows a
    ''' message and the method returns normally, so the caller still goes on to InsertData.
    ''' </summary>
    Sub CreateTables(ByVal Folder As String)
        Dim FullFileName As String
        Dim CreateCount As Integer

        ProgressBar1.Value = 0 ' Set the first progress bar to zero.

        FullFileName = String.Format(ConnectionString, Folder, ConfigDb)

        Dim SQL1 As String = "CREATE TABLE IF NOT EXISTS BaseStations ("
        SQL1 = SQL1 & "ID INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT UNIQUE,"
        SQL1 = SQL1 & "BaseStationName TEXT NOT NULL, Description TEXT,"
        SQL1 = SQL1 & "Longitude REAL, Latitude REAL, Height INTEGER,"
        SQL1 = SQL1 & "TracesDataBase TEXT,URL TEXT, Contact TEXT,"
        SQL1 = SQL1 & "LastFail TEXT, Status INTEGER,"
        SQL1 = SQL1 & "GroupName TEXT, Options TEXT, Port Integer,"
        SQL1 = SQL1 & "ErrorCount INTEGER, OffLine INTEGER)"

        Dim SQL2 As String = "CREATE TABLE IF NOT EXISTS Groups ("
        SQL2 = SQL2 & "ID INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT UNIQUE, GroupName TEXT NOT NULL)"

        ' Up to 21 segments of four values each (84 columns) plus 21 Lower columns: the 105 values
        ' InsertData's loop over source positions 5 to 109 supplies.
        Dim SQL3 As String = "CREATE TABLE IF NOT EXISTS LimitLines ("
        SQL3 = SQL3 & "ID INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT UNIQUE,"
        SQL3 = SQL3 & "LimitLineName TEXT NOT NULL,"
        SQL3 = SQL3 & "SegmentCount INTEGER, MaskType INTEGER,"
        SQL3 = SQL3 & "TraceMask TEXT,"
        SQL3 = SQL3 & "StartFreq_1 REAL, StartPwr_1 REAL, StopFreq_1 REAL, StopPwr_1 REAL, "
        SQL3 = SQL3 & "StartFreq_2 REAL, StartPwr_2 REAL, StopFreq_2 REAL, StopPwr_2 REAL, "
        SQL3 = SQL3 & "StartFreq_3 REAL, StartPwr_3 REAL, StopFreq_3 REAL, StopPwr_3 REAL, "
        SQL3 = SQL3 & "StartFreq_4 REAL, StartPwr_4 REAL, StopFreq_4 REAL, StopPwr_4 REAL, "
        SQL3 = SQL3 & "StartFreq_5 REAL, StartPwr_5 REAL, StopFreq_5 REAL, StopPwr_5 REAL, "
        SQL3 = SQL3 & "StartFreq_6 REAL, StartPwr_6 REAL, StopFreq_6 REAL, StopPwr_6 REAL, "
        SQL3 = SQL3 & "StartFreq_7 REAL, StartPwr_7 REAL, StopFreq_7 REAL, StopPwr_7 REAL, "
        SQL3 = SQL3 & "StartFreq_8 REAL, StartPwr_8 REAL, StopFreq_8 REAL, StopPwr_8 REAL, "
        SQL3 = SQL3 & "StartFreq_9 REAL, StartPwr_9 REAL, StopFreq_9 REAL, StopPwr_9 REAL, "
        SQL3 = SQL3 & "StartFreq_10 REAL, StartPwr_10 REAL, StopFreq_10 REAL, StopPwr_10 REAL, "
        SQL3 = SQL3 & "StartFreq_11 REAL, StartPwr_11 REAL, StopFreq_11 REAL, StopPwr_11 REAL, "
        SQL3 = SQL3 & "StartFreq_12 REAL, StartPwr_12 REAL, StopFreq_12 REAL, StopPwr_12 REAL, "
        SQL3 = SQL3 & "StartFreq_13 REAL, StartPwr_13 REAL, StopFreq_13 REAL, StopPwr_13 REAL, "
        SQL3 = SQL3 & "StartFreq_14 REAL, StartPwr_14 REAL, StopFreq_14 REAL, StopPwr_14 REAL, "
        SQL3 = SQL3 & "StartFreq_15 REAL, StartPwr_15 REAL, StopFreq_15 REAL, StopPwr_15 REAL, "
        SQL3 = SQL3 & "StartFreq_16 REAL, StartPwr_16 REAL, StopFreq_16 REAL, StopPwr_16 REAL, "
        SQL3 = SQL3 & "StartFreq_17 REAL, StartPwr_17 REAL, StopFreq_17 REAL, StopPwr_17 REAL, "
        SQL3 = SQL3 & "StartFreq_18 REAL, StartPwr_18 REAL, StopFreq_18 REAL, StopPwr_18 REAL, "
        SQL3 = SQL3 & "StartFreq_19 REAL, StartPwr_19 REAL, StopFreq_19 REAL, StopPwr_19 REAL, "
        SQL3 = SQL3 & "StartFreq_20 REAL, StartPwr_20 REAL, StopFreq_20 REAL, StopPwr_20 REAL, "
        SQL3 = SQL3 & "StartFreq_21 REAL, StartPwr_21 REAL, StopFreq_21 REAL, StopPwr_21 REAL, "
        SQL3 = SQL3 & "Lower_1 REAL, Lower_2  REAL, Lower_3  REAL, Lower_4 REAL,"
        SQL3 = SQL3 & "Lower_5 REAL, Lower_6  REAL, Lower_7  REAL, Lower_8 REAL,"
        SQL3 = SQL3 & "Lower_9 REAL, Lower_10  REAL, Lower_11  REAL, Lower_12 REAL,"
        SQL3 = SQL3 & "Lower_13 REAL, Lower_14  REAL, Lower_15  REAL, Lower_16 REAL,"
        SQL3 = SQL3 & "Lower_17 REAL, Lower_18  REAL, Lower_19  REAL, Lower_20 REAL,"
        SQL3 = SQL3 & "Lower_21)"

        Dim SQL4 As String = "CREATE TABLE IF NOT EXISTS Ports ("
        SQL4 = SQL4 & "ID INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT UNIQUE, BaseStationName TEXT NOT NULL,"
        SQL4 = SQL4 & "PortNumber INTEGER, StartFrequency REAL, StopFrequency REAL,"
        SQL4 = SQL4 & "RBW REAL, VBW REAL, ReferenceLevel REAL, RefLevelOffset REAL,"
        SQL4 = SQL4 & "TraceCount INTEGER, LastSweep TEXT, LastFail TEXT, Status INTEGER, "
        SQL4 = SQL4 & "FailRate REAL, Active INTEGER, MaskName TEXT, TraceMode INTEGER, "
        SQL4 = SQL4 & "Direction INTEGER, Frequency REAL, Preamp INTEGER, Averaging INTEGER, "
        SQL4 = SQL4 & "TracePoints INTEGER, FFT INTEGER, TimeOut INTEGER, ChannelDelay INTEGER, "
        SQL4 = SQL4 & "PowerOffset REAL, ViewTop REAL, ViewStep REAL, Antenna INTEGER, FailCount INTEGER)"

        Dim SQL5 As String = "CREATE TABLE IF NOT EXISTS Settings ("
        SQL5 = SQL5 & "TimeFrame INTEGER, MaxChannels INTEGER, Ping INTEGER, Version INTEGER, DoAutoCorrect INTEGER)"

        ' InsertData copies no rows into Tracking, so this table starts empty.
        Dim SQL6 As String = "CREATE TABLE IF NOT EXISTS Tracking ("
        SQL6 = SQL6 & "TimeStamp TEXT, Duration INTEGER, Frequency INTEGER, ReportFile TEXT,"
        SQL6 = SQL6 & "TrackCount INTEGER, TrackMonitor TEXT, Channel INTEGER, Distance INTEGER, SigID TEXT)"

        ' Listed before any table is made; it includes the configuration .mdb itself, which the
        ' loop below skips but still counts in the progress figures.
        Dim Files() As String = System.IO.Directory.GetFiles(Folder, "*.mdb") ' Get a list of all .mdb files in the selected Folder.

        ' The single table of each trace database, filled by InsertData's trace copy when that
        ' option is checked.
        Dim SQL7 As String = "CREATE TABLE IF NOT EXISTS Traces ("
        SQL7 = SQL7 & "ID INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT UNIQUE,"
        SQL7 = SQL7 & "PortNumber INTEGER, BaseStationName TEXT, TraceTime TEXT,"
        SQL7 = SQL7 & "StartFrequency REAL, StopFrequency REAL, RBW REAL, VBW REAL,"
        SQL7 = SQL7 & "ReferenceLevel REAL, RefLevelOffset REAL, TraceData TEXT,"
        SQL7 = SQL7 & "Status INTEGER, FailFrequency REAL, FailOverPower REAL)"

        ProgressBar2.Value = 0 ' Set the 2nd progress bar to zero.

        Try

            ' One connection creates all six configuration tables in turn, advancing both bars
            ' after each; IF NOT EXISTS makes each statement a no-op if the table is already
            ' present.
            Using DBC As SQLiteConnection = New SQLiteConnection(FullFileName)
                DBC.Open()

                Me.lblProcessing.Text = "Creating base station table ..."
                Using SQC As SQLiteCommand = New SQLiteCommand(SQL1, DBC)
                    SQC.ExecuteNonQuery()
                End Using
                ProgressBar1.Value = 2 ' Set the first progress bar to 2 out of 12.
                ProgressBar2.Value = 20 ' Set the 2nd progress bar to 20%.
                Me.lblProcessing.Text = "Creating Groups table ..."
                Using SQC As SQLiteCommand = New SQLiteCommand(SQL2, DBC)
                    SQC.ExecuteNonQuery()
                End Using
                ProgressBar1.Value = 4
                ProgressBar2.Value = 40
                Me.lblProcessing.Text = "Creating Mask table ..."
                Using SQC As SQLiteCommand = New SQLiteCommand(SQL3, DBC)
                    SQC.ExecuteNonQuery()
                End Using
                ProgressBar1.Value = 6
                ProgressBar2.Value = 60
                Me.lblProcessing.Text = "Creating Channel table ..."
                Using SQC As SQLiteCommand = New SQLiteCommand(SQL4, DBC)
                    SQC.ExecuteNonQuery()
                End Using
                ProgressBar1.Value = 8
                ProgressBar2.Value = 80
                Me.lblProcessing.Text = "Creating Settings table ..."
                Using SQC As SQLiteCommand = New SQLiteCommand(SQL5, DBC)
                    SQC.ExecuteNonQuery()
                End Using
                ProgressBar1.Value = 10
                ProgressBar2.Value = 90
                Me.lblProcessing.Text = "Creating Tracking table ..."
                Using SQC As SQLiteCommand = New SQLiteCommand(SQL6, DBC)
                    SQC.ExecuteNonQuery()
                End Using
                ProgressBar1.Value = 12
                ProgressBar2.Value = 100

                DBC.Close()
            End Using

            If Files.Length > 0 Then
                CreateCount = 0
                Dim Status As Integer
                Me.lblProcessing.Text = "Creating trace tables ..."
                For Each FileName In Files
                    Dim TraceFileName As String = Path.ChangeExtension(FileName, ".db") ' Change the extension to .db

                    CreateCount = CreateCount + 1 ' Update the progress of creating trace databases.

                    ' The match is on the end of the full path, so any file whose name ends with
                    ' the configuration file's name is skipped as well.
                    If FileName.EndsWith(OldDb, StringComparison.CurrentCultureIgnoreCase) = False Then ' Skip if it is the configuration file.
                        FullFileName = String.Format(TraceConnectionString, TraceFileName) ' Database file name.

                        ' An earlier .db is removed so the new file starts empty, e.g. Site1.db
                        ' made from Site1.mdb.
                        If File.Exists(TraceFileName) = True Then
                            File.Delete(TraceFileName) ' Delete the current database.
                        End If
                        SQLiteConnection.CreateFile(TraceFileName) ' Create a new database. Overwrite if it already exists.

                        Using DBC As SQLiteConnection = New SQLiteConnection(FullFileName)
                            DBC.Open()
                            Using SQC As SQLiteCommand = New SQLiteCommand(SQL7, DBC) 'Create a table.
                                SQC.ExecuteNonQuery()
                            End Using
                            DBC.Close()
                        End Using
                    End If
                    ' Adds 10 divided by the file count, at least 1, rounded when stored in the
                    ' integer Value: with four files each step is 2.5, so from 12 the bar goes 14,
                    ' 16, 18, 20, since 14.5 rounds to 14 and 16.5 to 16 under banker's rounding.
                    ProgressBar1.Value = ProgressBar1.Value + Math.Max(10 / Files.Length, 1)

                    ' Share of files handled so far, capped at 100: the third of four files gives
                    ' 75.
                    ProgressBar2.Value = Math.Min(100 * (CreateCount / Files.Length), 100)
                Next

            End If

        Catch ex As Exception
            MsgBox("Create table failed." & vbNewLine & ex.Message, vbOKOnly + vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Copies rows from the folder's Access configuration database into the SQLite one, table by
    ''' table (BaseStations, Groups, LimitLines, Ports, Settings), then, if trace copying is
    ''' checked, each other .mdb's Traces table into its matching .db. Rows come from SELECT * and
    ''' are addressed by position; position 0 is skipped everywhere but Settings, so new IDs are
    ''' assigned. Nulls and columns missing from older files get defaults, and each row is committed
    ''' in its own transaction. Exceptions propagate to the convert click.
    ''' </summary>
    Sub InsertData(ByVal Folder As String)
        Dim SQL As String, FLDList As String, FullFileName As String
        Dim CurrentStep As Integer

        ' Access connection to the old configuration file, shared by every SELECT until it is
        ' closed before trace copying.
        Dim AcCn As New OleDb.OleDbConnection(String.Format(AccessConnectionString, Folder, OldDb))
        Dim AccessCommand As New OleDb.OleDbCommand
        Dim AccessReader As OleDb.OleDbDataReader

        FullFileName = String.Format(ConnectionString, Folder, ConfigDb)

        Dim SQLiteDBC As New SQLiteConnection(FullFileName)
        Dim SQLiteCommand As New SQLiteCommand(SQLiteDBC)

        AcCn.Open()
        SQLiteDBC.Open()

        FLDList = "(BaseStationName, Description, Longitude, Latitude, Height, TracesDataBase, URL, Contact, LastFail, Status, GroupName, Options, Port, ErrorCount, OffLine)"
        SQL = ""

        'Create a sql statement for each row in access database
        'The rows or framed in brackets () and each column header in the SQL list is matched to a value in the row below

        AccessCommand = New OleDb.OleDbCommand("SELECT * FROM BaseStations", AcCn)
        AccessReader = AccessCommand.ExecuteReader

        ' Counts rows read, starting at 1; it is used only to name rows whose name or description
        ' is null, e.g. the third row gets RSM_3 and RSM 3.
        Dim BaseStationID As Integer = 1

        If AccessReader.HasRows Then

            While AccessReader.Read
                If AccessReader.IsDBNull(1) Then 'The AccessReader.GetValue(1).ToString" etc is reading the filed lists
                    SQL = "('RSM_" & BaseStationID.ToString & "',"
                Else
                    ' Text values are wrapped in single quotes with embedded quotes doubled, as
                    ' SQL string literals require; numeric columns are pasted unquoted from
                    ' ToString, so their decimal separator comes from the en-US culture set at
                    ' load.
                    SQL = "('" & AccessReader.GetValue(1).ToString.Replace("'", "''") & "',"
                End If

                If AccessReader.IsDBNull(2) Then
                    SQL = SQL & "'RSM " & BaseStationID.ToString & "',"
                Else
                    SQL = SQL & "'" & AccessReader.GetValue(2).ToString.Replace("'", "''") & "',"
                End If

                If AccessReader.IsDBNull(3) Then SQL = SQL & "0.0," Else SQL = SQL & AccessReader.GetValue(3).ToString & ","

                If AccessReader.IsDBNull(4) Then SQL = SQL & "0.0," Else SQL = SQL & AccessReader.GetValue(4).ToString & ","

                If AccessReader.IsDBNull(5) Then SQL = SQL & "0," Else SQL = SQL & AccessReader.GetValue(5).ToString & ","

                ' This points TracesDataBase at the .db file that CreateTables made next to each
                ' trace .mdb, whatever the case of ".mdb".
                If AccessReader.IsDBNull(6) Then SQL = SQL & "''," Else SQL = SQL & "'" & System.Text.RegularExpressions.Regex.Replace(AccessReader.GetValue(6).ToString, "\.mdb", ".db", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Replace("'", "''") & "',"

                If AccessReader.IsDBNull(7) Then SQL = SQL & "''," Else SQL = SQL & "'" & AccessReader.GetValue(7).ToString.Replace("'", "''") & "',"

                If AccessReader.IsDBNull(8) Then SQL = SQL & "''," Else SQL = SQL & "'" & AccessReader.GetValue(8).ToString.Replace("'", "''") & "',"

                ' A non-null date is written through ToString under en-US, giving month/day/year
                ' with an AM/PM time, the same pattern as the null default.
                If AccessReader.IsDBNull(9) Then SQL = SQL & "'1/1/1970 12:00:00 AM'," Else SQL = SQL & "'" & AccessReader.GetValue(9).ToString & "',"

                If AccessReader.IsDBNull(10) Then SQL = SQL & "1," Else SQL = SQL & AccessReader.GetValue(10).ToString & ","

                If AccessReader.IsDBNull(11) Then SQL = SQL & "''," Else SQL = SQL & "'" & AccessReader.GetValue(11).ToString.Replace("'", "''") & "',"

                If AccessReader.IsDBNull(12) Then SQL = SQL & "''," Else SQL = SQL & "'" & AccessReader.GetValue(12).ToString.Replace("'", "''") & "',"

                ' Sources with fewer than 14, 15 or 16 columns lack Port, ErrorCount or OffLine;
                ' those get 80, 0 and 0, and the last value closes the row's parentheses.
                If AccessReader.FieldCount < 14 OrElse AccessReader.IsDBNull(13) Then SQL = SQL & "80," Else SQL = SQL & AccessReader.GetValue(13).ToString & ","

                If AccessReader.FieldCount < 15 OrElse AccessReader.IsDBNull(14) Then SQL = SQL & "0," Else SQL = SQL & AccessReader.GetValue(14).ToString & ","

                If AccessReader.FieldCount < 16 OrElse AccessReader.IsDBNull(15) Then SQL = SQL & "0)" Else SQL = SQL & AccessReader.GetValue(15).ToString & ")"

                ' Each row is committed before the next read; the shared command is reused by
                ' pointing it at the new transaction and replacing its text.
                Using myTransaction = SQLiteDBC.BeginTransaction()
                    SQLiteCommand.Transaction = myTransaction
                    SQLiteCommand.CommandText = "INSERT INTO BaseStations " & FLDList & " VALUES " & SQL
                    SQLiteCommand.ExecuteNonQuery()
                    myTransaction.Commit()
                End Using
                BaseStationID = BaseStationID + 1
            End While
            AccessReader.Close()
        End If

        ' Math.Max keeps the bar from moving backwards when trace-table creation already pushed it
        ' past 24; the same guard recurs at 28, 32, 36 and 40.
        ProgressBar1.Value = Math.Max(24, ProgressBar1.Value)
        ProgressBar2.Value = 20

        'Groups----------------------------------------------------------------------------

        FLDList = "(GroupName)"

        AccessCommand = New OleDb.OleDbCommand("SELECT * FROM Groups", AcCn)
        AccessReader = AccessCommand.ExecuteReader

        If AccessReader.HasRows Then
            While AccessReader.Read
                If Not AccessReader.IsDBNull(1) Then 'Write transaction if column is not empty.
                    SQL = "('" & AccessReader.GetValue(1).ToString.Replace("'", "''") & "')"

                    Using myTransaction = SQLiteDBC.BeginTransaction()
                        SQLiteCommand.Transaction = myTransaction
                        SQLiteCommand.CommandText = "INSERT INTO Groups (GroupName) VALUES " & SQL
                        SQLiteCommand.ExecuteNonQuery()
                        myTransaction.Commit()
                    End Using
                End If
            End While
            AccessReader.Close()
        End If

        ProgressBar1.Value = Math.Max(28, ProgressBar1.Value)
        ProgressBar2.Value = 40

        'Create sql statement for a mask
        FLDList = "(LimitLineName, SegmentCount, MaskType, TraceMask, "
        FLDList = FLDList & "StartFreq_1, StartPwr_1, StopFreq_1, StopPwr_1, StartFreq_2, StartPwr_2, StopFreq_2, StopPwr_2, "
        FLDList = FLDList & "StartFreq_3, StartPwr_3, StopFreq_3, StopPwr_3, StartFreq_4, StartPwr_4, StopFreq_4, StopPwr_4, "
        FLDList = FLDList & "StartFreq_5, StartPwr_5, StopFreq_5, StopPwr_5, StartFreq_6, StartPwr_6, StopFreq_6, StopPwr_6, "
        FLDList = FLDList & "StartFreq_7, StartPwr_7, StopFreq_7, StopPwr_7, StartFreq_8, StartPwr_8, StopFreq_8, StopPwr_8, "
        FLDList = FLDList & "StartFreq_9, StartPwr_9, StopFreq_9, StopPwr_9, StartFreq_10, StartPwr_10, StopFreq_10, StopPwr_10, "
        FLDList = FLDList & "StartFreq_11, StartPwr_11, StopFreq_11, StopPwr_11, StartFreq_12, StartPwr_12, StopFreq_12, StopPwr_12, "
        FLDList = FLDList & "StartFreq_13, StartPwr_13, StopFreq_13, StopPwr_13, StartFreq_14, StartPwr_14, StopFreq_14, StopPwr_14, "
        FLDList = FLDList & "StartFreq_15, StartPwr_15, StopFreq_15, StopPwr_15, StartFreq_16, StartPwr_16, StopFreq_16, StopPwr_16, "
        FLDList = FLDList & "StartFreq_17, StartPwr_17, StopFreq_17, StopPwr_17, StartFreq_18, StartPwr_18, StopFreq_18, StopPwr_18, "
        FLDList = FLDList & "StartFreq_19, StartPwr_19, StopFreq_19, StopPwr_19, StartFreq_20, StartPwr_20, StopFreq_20, StopPwr_20, "
        FLDList = FLDList & "StartFreq_21, StartPwr_21, StopFreq_21, StopPwr_21, "
        FLDList = FLDList & "Lower_1, Lower_2, Lower_3, Lower_4, Lower_5, Lower_6, Lower_7, Lower_8, Lower_9, Lower_10, Lower_11, "
        FLDList = FLDList & "Lower_12, Lower_13, Lower_14, Lower_15, Lower_16, Lower_17, Lower_18, Lower_19, Lower_20, Lower_21)"

        AccessCommand = New OleDb.OleDbCommand("SELECT * FROM LimitLines", AcCn)
        AccessReader = AccessCommand.ExecuteReader

        If AccessReader.HasRows Then
            While AccessReader.Read
                ' A mask row with no name at position 1 is skipped entirely.
                If Not AccessReader.IsDBNull(1) Then
                    SQL = "('" & AccessReader.GetValue(1).ToString.Replace("'", "''") & "',"
                    'Mask Description
                    If AccessReader.IsDBNull(2) Then SQL = SQL & "0," Else SQL = SQL & AccessReader.GetValue(2).ToString & ","
                    'SegmentCount
                    If AccessReader.IsDBNull(3) Then SQL = SQL & "0," Else SQL = SQL & AccessReader.GetValue(3).ToString & ","
                    'MaskType
                    If AccessReader.IsDBNull(4) Then SQL = SQL & "''" Else SQL = SQL & "'" & AccessReader.GetValue(4).ToString.Replace("'", "''") & "'"
                    'TraceMask
                    For I As Integer = 5 To 109
                        ' Positions 5 to 109 give 105 values for the 84 segment columns and 21
                        ' Lower columns; positions past the source's last column and null cells
                        ' become 0, so the 4 leading values plus 105 always match the 109 names in
                        ' FLDList.
                        If AccessReader.FieldCount > I Then
                            If AccessReader.IsDBNull(I) Then SQL = SQL & ",0" Else SQL = SQL & "," & AccessReader.GetValue(I).ToString
                        Else
                            SQL = SQL & ",0"
                        End If

                    Next

                    SQL = SQL & ")"

                    'Read the row, buid the SQL statement and write the transaction

                    Using myTransaction = SQLiteDBC.BeginTransaction()
                        SQLiteCommand.Transaction = myTransaction
                        SQLiteCommand.CommandText = "INSERT INTO LimitLines " & FLDList & " VALUES " & SQL
                        SQLiteCommand.ExecuteNonQuery()
                        myTransaction.Commit()
                    End Using

                End If
            End While
            AccessReader.Close()
        End If

        ProgressBar1.Value = Math.Max(32, ProgressBar1.Value)
        ProgressBar2.Value = 60

        'Create sql statement for a channel
        FLDList = "(BaseStationName, PortNumber, StartFrequency, StopFrequency, RBW, VBW, ReferenceLevel, RefLevelOffset, "
        FLDList = FLDList & "TraceCount, LastSweep, LastFail, Status, FailRate, Active, MaskName, TraceMode, Direction, Frequency, "
        FLDList = FLDList & "Preamp, Averaging, TracePoints, FFT, TimeOut, ChannelDelay, PowerOffset, ViewTop, ViewStep, Antenna, FailCount)"
        'In 2.0 there is a new field called BaseStationName added

        AccessCommand = New OleDb.OleDbCommand("SELECT * FROM Ports", AcCn)
        AccessReader = AccessCommand.ExecuteReader

        If AccessReader.HasRows Then
            While AccessReader.Read
                ' Channel rows are never skipped: a null base station name becomes 'Missing' and a
                ' null port number becomes 1.
                If AccessReader.IsDBNull(1) Then
                    SQL = "('Missing',"
                Else
                    SQL = "('" & AccessReader.GetValue(1).ToString.Replace("'", "''") & "',"
                End If
                ' BaseStationName, PortNumber" 'here we read a channel record 
                If AccessReader.IsDBNull(2) Then SQL = SQL & "1," Else SQL = SQL & AccessReader.GetValue(2).ToString & ","

                If AccessReader.IsDBNull(3) Then SQL = SQL & "0.0," Else SQL = SQL & AccessReader.GetValue(3).ToString & ","   '"StartFrequency, StopFrequency"
                If AccessReader.IsDBNull(4) Then SQL = SQL & "0.0," Else SQL = SQL & AccessReader.GetValue(4).ToString & ","    '"StartFrequency, StopFrequency"
                If AccessReader.IsDBNull(5) Then SQL = SQL & "0," Else SQL = SQL & AccessReader.GetValue(5).ToString & ","    '"RBW, VBW"
                If AccessReader.IsDBNull(6) Then SQL = SQL & "0," Else SQL = SQL & AccessReader.GetValue(6).ToString & ","     '"RBW, VBW"
                If AccessReader.IsDBNull(7) Then SQL = SQL & "-40," Else SQL = SQL & AccessReader.GetValue(7).ToString & ","    '"ReferenceLevel, RefLevelOffset"
                If AccessReader.IsDBNull(8) Then SQL = SQL & "0," Else SQL = SQL & AccessReader.GetValue(8).ToString & ","    '"ReferenceLevel, RefLevelOffset"

                If chkCopyTraceData.Checked = False Then ' Don't carry over trace data and timers.
                    ' Without trace copying the channel starts fresh: zero traces, fixed default
                    ' sweep and fail times, status 1 and fail rate 0.
                    SQL = SQL & "0,'1970-1-1 00:00:00','1970-01-01 00:00:00',1,0," ' TraceCount, LastSweep, LastFail, Status, FailRate,

                Else
                    If AccessReader.IsDBNull(9) Then SQL = SQL & "0," Else SQL = SQL & AccessReader.GetValue(9).ToString & "," 'TraceCount, LastSweep, LastFail, Status, FailRate,

                    ' CDate followed by an explicit yyyy-MM-dd HH:mm:ss pattern stores copied
                    ' times in sortable form, unlike BaseStations' LastFail, which keeps the
                    ' culture's format.
                    If AccessReader.IsDBNull(10) Then SQL = SQL & "'1970-01-01 00:00:00'," Else SQL = SQL & "'" & CDate(AccessReader.GetValue(10)).ToString("yyyy-MM-dd HH:mm:ss") & "'," ' LastSweep)

                    If AccessReader.IsDBNull(11) Then SQL = SQL & "'1970-01-01 00:00:00'," Else SQL = SQL & "'" & CDate(AccessReader.GetValue(11)).ToString("yyyy-MM-dd HH:mm:ss") & "'," 'LastFail)

                    If AccessReader.IsDBNull(12) Then SQL = SQL & "1," Else SQL = SQL & AccessReader.GetValue(12).ToString & "," 'Status,

                    If AccessReader.IsDBNull(13) Then SQL = SQL & "0," Else SQL = SQL & AccessReader.GetValue(13).ToString & "," 'FailRate,
                End If

                If AccessReader.IsDBNull(14) Then SQL = SQL & "1," Else SQL = SQL & AccessReader.GetValue(14).ToString & ","   'Active, 
                If AccessReader.IsDBNull(15) Then SQL = SQL & "''," Else SQL = SQL & "'" & AccessReader.GetValue(15).ToString.Replace("'", "''") & "',"   'MaskName, 
                If AccessReader.IsDBNull(16) Then SQL = SQL & "0," Else SQL = SQL & AccessReader.GetValue(16).ToString & ","   'TraceMode,
                If AccessReader.IsDBNull(17) Then SQL = SQL & "0," Else SQL = SQL & AccessReader.GetValue(17).ToString & ","   'Direction,

                If AccessReader.IsDBNull(18) Then SQL = SQL & "0," Else SQL = SQL & AccessReader.GetValue(18).ToString & ","   'Frequency, 
                If AccessReader.IsDBNull(19) Then SQL = SQL & "1," Else SQL = SQL & AccessReader.GetValue(19).ToString & ","   'Preamp, 
                If AccessReader.IsDBNull(20) Then SQL = SQL & "20," Else SQL = SQL & AccessReader.GetValue(20).ToString & ","   'Averaging,

                ' Positions 21 to 29 may be absent in older files; each missing or null one gets
                ' the default shown, so every row ends with exactly 29 values for FLDList's 29
                ' names.
                If AccessReader.FieldCount < 22 OrElse AccessReader.IsDBNull(21) Then SQL = SQL & "501," Else SQL = SQL & AccessReader.GetValue(21).ToString & "," 'TracePoints, 

                If AccessReader.FieldCount < 23 OrElse AccessReader.IsDBNull(22) Then SQL = SQL & "1," Else SQL = SQL & AccessReader.GetValue(22).ToString & "," 'FFT, 

                If AccessReader.FieldCount < 24 OrElse AccessReader.IsDBNull(23) Then SQL = SQL & "10," Else SQL = SQL & AccessReader.GetValue(23).ToString & "," 'TimeOut, 

                If AccessReader.FieldCount < 25 OrElse AccessReader.IsDBNull(24) Then SQL = SQL & "0," Else SQL = SQL & AccessReader.GetValue(24).ToString & "," 'ChannelDelay, 
                If AccessReader.FieldCount < 26 OrElse AccessReader.IsDBNull(25) Then SQL = SQL & "0," Else SQL = SQL & AccessReader.GetValue(25).ToString & "," 'PowerOffset, 
                If AccessReader.FieldCount < 27 OrElse AccessReader.IsDBNull(26) Then SQL = SQL & "-9999," Else SQL = SQL & AccessReader.GetValue(26).ToString & "," 'ViewTop, 
                If AccessReader.FieldCount < 28 OrElse AccessReader.IsDBNull(27) Then SQL = SQL & "-1," Else SQL = SQL & AccessReader.GetValue(27).ToString & "," 'ViewStep, 
                If AccessReader.FieldCount < 29 OrElse AccessReader.IsDBNull(28) Then SQL = SQL & "1," Else SQL = SQL & AccessReader.GetValue(28).ToString & "," 'Antenna, 

                If AccessReader.FieldCount < 30 OrElse AccessReader.IsDBNull(29) Then SQL = SQL & "0)" Else SQL = SQL & AccessReader.GetValue(29).ToString & ")" 'FailCount, 

                Using myTransaction = SQLiteDBC.BeginTransaction()
                    SQLiteCommand.Transaction = myTransaction
                    SQLiteCommand.CommandText = "INSERT INTO Ports " & FLDList & " VALUES " & SQL
                    SQLiteCommand.ExecuteNonQuery()
                    myTransaction.Commit()
                End Using
            End While

            AccessReader.Close()
        End If

        'Create sql statement for user settings
        ProgressBar1.Value = Math.Max(36, ProgressBar1.Value)
        ProgressBar2.Value = 80

        FLDList = "(TimeFrame, MaxChannels, Ping, Version, DoAutoCorrect)"

        AccessCommand = New OleDb.OleDbCommand("SELECT * FROM Settings", AcCn)
        AccessReader = AccessCommand.ExecuteReader

        If AccessReader.HasRows Then
            While AccessReader.Read
                If Not AccessReader.IsDBNull(1) Then
                    'Write transaction if column is not empty.
                    SQL = "(" & AccessReader.GetValue(0).ToString & ","
                    SQL = SQL & AccessReader.GetValue(1).ToString & ","
                    ' Ping defaults to 1 and Version to 7 when the column is absent or null;
                    ' DoAutoCorrect is always written as 1.
                    If AccessReader.FieldCount < 3 OrElse AccessReader.IsDBNull(2) Then SQL = SQL & "1," Else SQL = SQL & AccessReader.GetValue(2).ToString & ","
                    If AccessReader.FieldCount < 4 OrElse AccessReader.IsDBNull(3) Then SQL = SQL & "7," Else SQL = SQL & AccessReader.GetValue(3).ToString & "," 'Version
                    'Tag on DoAutoCorrect (Field 4) (1).
                    SQL = SQL & "1)"

                    'Write the transaction.

                    Using myTransaction = SQLiteDBC.BeginTransaction()
                        SQLiteCommand.Transaction = myTransaction
                        SQLiteCommand.CommandText = "INSERT INTO Settings " & FLDList & " VALUES " & SQL
                        SQLiteCommand.ExecuteNonQuery()
                        myTransaction.Commit()
                    End Using
                End If
            End While
            AccessReader.Close()
        End If

        ProgressBar1.Value = Math.Max(40, ProgressBar1.Value) ' Set the firsts progress bar to 40 out of 90.
        ProgressBar2.Value = 100 ' Set the 2nd progress bar t0 100%.

        'Should close all database objects at this time
        AcCn.Close()
        ' Both connections close here; the trace copy below assigns new connections to the same
        ' variables for each trace file.
        SQLiteDBC.Close()

        If chkCopyTraceData.Checked Then ' Copy trace data into the new database.
            EscapeButton = False ' Set to True to cancel the process.
            Dim LoopCount As Integer = 0
            ' Includes the configuration .mdb, which is skipped but still counted in LoopCount, so
            ' the first bar reaches 90 only as the last file is passed.
            Dim MdbFiles() As String = System.IO.Directory.GetFiles(Folder, "*.mdb")

            FLDList = "(PortNumber, BaseStationName, TraceTime, StartFrequency, StopFrequency, RBW, VBW, ReferenceLevel, RefLevelOffset, TraceData, Status, FailFrequency, FailOverPower)"
            For Each FileName In MdbFiles
                If FileName.EndsWith(OldDb, StringComparison.CurrentCultureIgnoreCase) = False Then ' Skip if it is the configuration file.

                    lblProcessing.Text = "Copying traces from  " & IO.Path.GetFileName(FileName) & " ..."
                    Application.DoEvents()

                    ' The Jet string is built from the full path rather than from
                    ' AccessConnectionString's folder and file pattern; the target is the .db
                    ' CreateTables made next to this file.
                    AcCn = New OleDb.OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0}", FileName)) ' Access Database Connection
                    SQLiteDBC = New SQLiteConnection(String.Format(TraceConnectionString, Path.ChangeExtension(FileName, ".db"))) 'Sqlite Connection
                    SQLiteCommand = New SQLiteCommand(SQLiteDBC)
                    AcCn.Open()
                    SQLiteDBC.Open()

                    AccessCommand = New OleDb.OleDbCommand("SELECT count(*) FROM Traces", AcCn)
                    ' Used only for the second bar; a table with no rows skips the loop, so the
                    ' division by TotalRecords below is never reached with zero.
                    Dim TotalRecords As Integer = CInt(AccessCommand.ExecuteScalar)

                    CurrentStep = 0
                    AccessCommand = New OleDb.OleDbCommand("SELECT * FROM Traces", AcCn)
                    AccessReader = AccessCommand.ExecuteReader

                    If AccessReader.HasRows Then
                        While AccessReader.Read
                            ' FieldCount is the same for every row of one reader, so a Traces
                            ' table with 11 or fewer columns copies nothing, though the loop still
                            ' walks and counts its rows.
                            If AccessReader.FieldCount > 11 Then
                                SQL = "(" & AccessReader.GetValue(1).ToString & "," 'PortNumber
                                SQL = SQL & "'" & AccessReader.GetValue(2).ToString.Replace("'", "''") & "'," ' BaseStationName
                                SQL = SQL & "'" & CDate(AccessReader.GetValue(3)).ToString("yyyy-MM-dd HH:mm:ss") & "'," 'TraceTime
                                SQL = SQL & AccessReader.GetValue(4).ToString & "," 'StartFrequency
                                SQL = SQL & AccessReader.GetValue(5).ToString & "," 'StopFrequency
                                SQL = SQL & AccessReader.GetValue(6).ToString & "," 'RBW
                                SQL = SQL & AccessReader.GetValue(7).ToString & "," 'VBW
                                SQL = SQL & AccessReader.GetValue(8).ToString & "," 'ReferenceLevel
                                SQL = SQL & AccessReader.GetValue(9).ToString & "," 'RefLevelOffset
                                ' Double quotes, carriage returns and line feeds are stripped from
                                ' the trace text before the single quotes are doubled.
                                SQL = SQL & "'" & AccessReader.GetValue(10).ToString.Replace(Chr(34), "").Replace(vbCr, "").Replace(vbLf, "").Replace("'", "''") & "'," 'TraceData
                                '"Status, FailFrequency, FailOverPower"

                                SQL = SQL & AccessReader.GetValue(11).ToString & "," ' Status,
                                ' FailFrequency and FailOverPower are read only when there are at
                                ' least 14 columns; blank or whitespace-only values, including
                                ' nulls, become 0, so no empty slot is left between commas.
                                If AccessReader.FieldCount > 13 Then
                                    Dim SubData As String = AccessReader.GetValue(12).ToString.Trim
                                    If SubData.Length = 0 Then SubData = "0"

                                    SQL = SQL & SubData & "," ' FailFrequency,

                                    SubData = AccessReader.GetValue(13).ToString.Trim
                                    If SubData.Length = 0 Then SubData = "0"
                                    SQL = SQL & SubData & ")" ' FailOverPower)"
                                Else
                                    SQL = SQL & "0,0)" ' FailFrequency, FailOverPower)"
                                End If

                                Using myTransaction = SQLiteDBC.BeginTransaction()
                                    SQLiteCommand.Transaction = myTransaction
                                    SQLiteCommand.CommandText = "INSERT INTO Traces " & FLDList & " VALUES " & SQL
                                    SQLiteCommand.ExecuteNonQuery()
                                    myTransaction.Commit()
                                End Using
                            End If
                            CurrentStep = CurrentStep + 1
                            ' Percentage of this file's rows passed, e.g. row 30 of 120 gives 25.
                            ProgressBar2.Value = Math.Min(100 * CurrentStep / TotalRecords, 100)

                            ProgressBar2.Refresh()
                            ' The quarter-second message-pumping wait after every row lets a
                            ' pressed Escape reach KeyDown and also sets the pace: 1,000 rows take
                            ' at least 250 seconds.
                            Sleep(250)

                            ' Escape leaves this file's loop; the connections are still closed
                            ' before the outer loop also exits, leaving later trace files with
                            ' empty tables.
                            If EscapeButton = True Then Exit While

                        End While
                        AccessReader.Close()
                    End If

                    AcCn.Close()
                    SQLiteDBC.Close()
                    AccessCommand.Dispose()
                    If EscapeButton = True Then Exit For
                End If
                LoopCount = LoopCount + 1
                ' Spreads 40 to 90 over all .mdb files: with five files, two passed gives 40 + 50
                ' * 2 / 5 = 60.
                ProgressBar1.Value = Math.Max(40 + 50 * LoopCount / MdbFiles.Length, ProgressBar1.Value)
                ProgressBar1.Refresh()
            Next

        End If

        ' Makes the bar reach 90 even when trace copying is off or Escape ended it early.
        ProgressBar1.Value = Math.Max(90, ProgressBar1.Value) ' Set the first progress bar to at least 90.

        AccessReader.Dispose()
        SQLiteCommand.Dispose()
        AcCn.Dispose()
        SQLiteDBC.Dispose()

    End Sub

    ''' <summary>
    ''' Lets the user pick a folder, then shows the no-database label only when a path is set and
    ''' neither it nor, if enabled, its direct subfolders hold the old configuration file.
    ''' UpdatesubdirectoryCount also refreshes the folder count and the convert button.
    ''' </summary>
    Private Sub llblDatabasePath_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblDatabasePath.LinkClicked

        Dim FolderBrowser As New FolderBrowserDialog

        ' Set default Dialog options
        FolderBrowser.Description = "Locate the database folder to convert."
        FolderBrowser.RootFolder = Environment.SpecialFolder.MyComputer
        FolderBrowser.SelectedPath = Environment.SpecialFolder.MyDocuments

        ' Show the folder browser dialog
        If FolderBrowser.ShowDialog() = DialogResult.OK Then
            txtDatabasePath.Text = FolderBrowser.SelectedPath
        End If
        lblNoDatabase.Visible = (txtDatabasePath.Text.Length > 0) AndAlso (UpdatesubdirectoryCount() = 0)

    End Sub

    Private Sub bttnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Also bound to the path box's TextChanged; it only ever hides the warning, leaving LostFocus
    ''' and the link click to show it.
    ''' </summary>
    Private Sub chkConvertSubfolders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConvertSubfolders.CheckedChanged, txtDatabasePath.TextChanged
        If UpdatesubdirectoryCount() > 0 Then lblNoDatabase.Visible = False
    End Sub

    Private Sub txtDatabasePath_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDatabasePath.LostFocus
        ' Leaving the path box re-counts and shows the warning when nothing convertible is found.
        lblNoDatabase.Visible = UpdatesubdirectoryCount() = 0
    End Sub

    ''' <summary>
    ''' Counts the folders the convert click would process: the chosen folder plus its direct
    ''' subfolders holding the old configuration file, not deeper ones. It updates the folder label
    ''' and enables the convert button only when the count is above zero; a path that is not an
    ''' existing directory counts 0.
    ''' </summary>
    Private Function UpdatesubdirectoryCount() As Integer
        Dim x As Integer = 0
        If Directory.Exists(txtDatabasePath.Text) Then
            If File.Exists(txtDatabasePath.Text & "\" & OldDb) Then x = x + 1
            If chkConvertSubfolders.Checked Then
                Dim Folders() As String = Directory.GetDirectories(txtDatabasePath.Text)

                For Each DB In Folders

                    If File.Exists(DB & "\" & OldDb) Then x = x + 1
                Next
            End If

            lblFolders.Text = "Folders: " & x.ToString
        Else
            lblFolders.Text = "Folders: 0"
        End If
        bttnConvert.Enabled = x > 0
        Return x
    End Function

    ''' <summary>
    ''' Packs every .mdb in the folder, the configuration file included, into a fresh archive at the
    ''' folder root, then deletes the originals.
    ''' </summary>
    Private Sub ArchiveOldDatabase(ByVal Folder As String)
        Dim FullFileName As String

        lblProcessing.Text = "Archiving old files ..."
        Application.DoEvents()

        FullFileName = Folder & "\" & "VisionDB_Old.zip"

        If File.Exists(FullFileName) = True Then
            File.Delete(FullFileName) ' Delete the current zip file.
        End If

        Dim Files() As String = System.IO.Directory.GetFiles(Folder, "*.mdb") ' Get a list of all .mdb files in the selected Folder.

        Using zipFile As ZipFile = New ZipFile(FullFileName)
            For Each FileName In Files 'Add each file to the zip file.
                ' An empty directory name stores each file at the archive root; the archive is
                ' saved after every addition.
                zipFile.AddFile(FileName, "")
                zipFile.Save()
                Application.DoEvents()
            Next
        End Using

        ' Deletion follows the Using block, so originals are removed only if every file was added
        ' and saved without an exception.
        For Each FileName In Files
            File.Delete(FileName)
        Next

        ' Added on top of wherever InsertData left the first bar, which is at least 90.
        ProgressBar1.Value += 10

    End Sub

    ''' <summary>
    ''' Waits without blocking the message loop by pumping messages until more than the given
    ''' seconds have passed; ticks are 100-nanosecond units, so dividing by 10,000,000 gives
    ''' seconds, e.g. 1.5 waits until over 15,000,000 ticks elapse.
    ''' </summary>
    Sub Pause(ByVal TimeoutSeconds As Single)
        Dim T As Date
        Dim TimeStart As Date
        TimeStart = Now()
        Do
            Application.DoEvents()
            T = Now()
        Loop Until (T.Ticks - TimeStart.Ticks) / 10000000 > TimeoutSeconds

    End Sub

    Private Sub frmConverter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Any key press rewrites the flag, so Escape followed by another key before the next check
        ' clears the cancel request.
        EscapeButton = (e.KeyCode = Keys.Escape)
    End Sub

    ''' <summary>
    ''' Waits the given milliseconds while pumping messages, so the form keeps painting and KeyDown
    ''' can set the cancel flag during long copies; it loops continuously rather than sleeping.
    ''' </summary>
    Private Sub Sleep(ByVal SleepTimeMS As Integer)
        Dim SW As New System.Diagnostics.Stopwatch
        SW.Start()
        Do
            Application.DoEvents()
        Loop While SW.ElapsedMilliseconds < SleepTimeMS
    End Sub

    Private Sub frmConverter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Fixing en-US makes ToString write numbers with a dot separator and dates in US order,
        ' which the SQL text built in InsertData depends on.
        Dim ci As New System.Globalization.CultureInfo("en-US")
        Thread.CurrentThread.CurrentCulture = ci
        Thread.CurrentThread.CurrentUICulture = ci

        Dim CmdLine As String

        Try

            ' CreateSubKey makes the key if missing, so the read-only open below succeeds; a
            ' missing 32-Bit value reads as False.
            Dim SQLiteReg = Registry.CurrentUser.CreateSubKey("Software\Vision\SQLite")

            SQLiteReg = Registry.CurrentUser.OpenSubKey("Software\Vision\SQLite", False)
            Dim SQLiteInstalled As Boolean = SQLiteReg.GetValue("32-Bit", False)
            SQLiteReg.Close()

            If SQLiteInstalled = False Then 'Install the 32-bit version.
                ' The installer is looked for in the current working directory; without it, or if
                ' the user cancels, loading continues without installing.
                If File.Exists("sqlite-netFx40-setup-x86-2010-1.0.109.0.exe") Then
                    If MsgBox("A few files need to be installed before we can continue." & vbNewLine & "Install SQLite 32-bit file support?", vbOKCancel + vbInformation) = vbOK Then
                        Dim SQLInstallProc = Process.Start("sqlite-netFx40-setup-x86-2010-1.0.109.0.exe", "/silent")

                        ' The flag is recorded before waiting, so it is set even if the installer
                        ' later fails.
                        SQLiteReg = Registry.CurrentUser.OpenSubKey("Software\Vision\SQLite", True)
                        SQLiteReg.SetValue("32-Bit", True)
                        SQLiteReg.Close()

                        SQLInstallProc.WaitForExit()
                    End If
                End If
            End If

        Catch ex As Exception
            ' Registry or installer errors are only written to the console and do not stop
            ' loading.
            System.Console.WriteLine(ex.Message)
        End Try

        ' The trailing space lets a switch at the very end match its "/t " form; switches match
        ' anywhere, in either case. For example "/s /t Sites" becomes "/s /t Sites ", checks both
        ' boxes, and leaves "Sites" as the folder.
        CmdLine = Command().Trim & " "
        chkCopyTraceData.Checked = CmdLine.Contains("/t ") OrElse CmdLine.Contains("/T ")
        chkArchiveOldFiles.Checked = CmdLine.Contains("/a ") OrElse CmdLine.Contains("/A ")
        chkConvertSubfolders.Checked = CmdLine.Contains("/s ") OrElse CmdLine.Contains("/S ")

        CmdLine = CmdLine.Replace("/a ", "").Replace("/A ", "").Replace("/t ", "").Replace("/T ", "").Replace("/s ", "").Replace("/S ", "")


        ' A remaining folder that exists fills the path box and arms AutoClose; the conversion
        ' itself still waits for the convert click.
        If Directory.Exists(CmdLine.Trim) Then
            txtDatabasePath.Text = CmdLine.Trim
            AutoClose = True
        End If

        ' Re-counts with the command-line path and hides the warning when something was found.
        If txtDatabasePath.MaxLength > 0 Then
            If UpdatesubdirectoryCount() > 0 Then lblNoDatabase.Visible = False
        End If

    End Sub
End Class
