Imports System.Data.SQLite
Imports System.IO
Imports ComponentOwl.BetterListView
Imports System.IO.Pipes
Imports System.Threading

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Worker threads whose liveness answers the "Sweeping" pipe query; the array may be Nothing or
    ''' hold Nothing entries, and both count as not running.
    ''' </summary>
    Private Threads() As Thread

    ''' <summary>
    ''' Declared WithEvents; the "AutoArchive" and "ArchivePeriod" pipe commands read and set their
    ''' selected index through SetComboBox and GetComboBoxIndex.
    ''' </summary>
    Friend WithEvents comboArchivePeriod As ComboBox
    Friend WithEvents comboArchiveMode As ComboBox
    Friend WithEvents Panel2 As Panel


#Region "Named Pipes"
    ''' <summary>
    ''' Serves the named pipe "VisionAcquirePipe" one client at a time: each exchange reads a
    ''' command line and an argument line, applies the command to the form, writes one reply line
    ''' and disconnects. The loop blocks in WaitForConnection, and control access goes through the
    ''' Invoke helpers below, which marshal to the UI thread when called off it. Commands that never
    ''' assign a reply send "No Reply".
    ''' </summary>
    Private Sub Pipe()
        Dim PipeServer As New NamedPipeServerStream("VisionAcquirePipe", PipeDirection.InOut)
        Dim strRetVal As String = "No Reply"

        ' ReSharper disable once LoopVariableIsNeverChangedInsideLoop
        Do
            Try
                ' After Disconnect the server is no longer connected, so each pass blocks here
                ' until the next client arrives; StopListening is only tested again once an
                ' exchange has finished.
                If Not PipeServer.IsConnected Then PipeServer.WaitForConnection()
                ' Reset for each client so that a command which sets no reply does not echo the
                ' previous client's answer.
                strRetVal = "No Reply"
                Try
                    ' These wrap the pipe for this exchange only and are not disposed here;
                    ' disposing either would also close PipeServer, which the loop reuses.
                    Dim sReader As New StreamReader(PipeServer)
                    Dim sWriter As New StreamWriter(PipeServer)
                    ' AutoFlush pushes the reply through the pipe as soon as WriteLine runs,
                    ' before Disconnect ends the connection.
                    sWriter.AutoFlush = True

                    Dim boolRetVal As Boolean = False 'Return bool
                    Dim strRet As String = ""
                    Dim intRetVal As Integer = 0 'return int
                    RunningFromAPI = True

                    ' The client sends two lines, the command name and then its argument (possibly
                    ' empty); both are read before anything is answered.
                    Dim Query As String = sReader.ReadLine()
                    Dim [Optional] As String = sReader.ReadLine()

                    ' An unrecognised name matches no Case, so the reply stays "No Reply".
                    Select Case Query
                        ' The reply reads the checkbox after CheckaBox returns; Invoke waits for
                        ' the UI thread, so the new state is what gets reported.
                        Case "StartSweeping"
                            ' Start Sweeping

                            'update UI element
                            CheckaBox(Me.chkMonitoring, True)

                            'Return true or false
                            strRetVal = Me.chkMonitoring.Checked.ToString

                        Case "StopSweeping"
                            'Stop Sweeping

                            'update UI element
                            CheckaBox(Me.chkMonitoring, False)

                            'Return true or false
                            strRetVal = Me.chkMonitoring.Checked.ToString

                        ' An argument that Boolean.TryParse rejects leaves the box alone, so this
                        ' doubles as a query of the current state.
                        Case "SweepState"
                            If Boolean.TryParse([Optional], boolRetVal) Then
                                CheckaBox(Me.chkMonitoring, boolRetVal)
                            End If

                            'Return string
                            strRetVal = Me.chkMonitoring.Checked.ToString

                        Case "Sweeping"
                            'Return true or false (are any threads running)
                            Dim Sweeping As Boolean = False
                            ' If() substitutes an empty array while Threads is Nothing; OrElse
                            ' makes the answer True as soon as any live thread is seen.
                            For Each t As Thread In If(Threads, {})
                                Sweeping = Sweeping OrElse (t IsNot Nothing AndAlso t.IsAlive)
                            Next
                            strRetVal = Sweeping.ToString

                        ' The reply is "True" whatever the click handler does.
                        Case "SweepOnce"

                            'update UI element
                            PushAButton(Me.bttnSweepOnce)

                            'Return boolean
                            strRetVal = "True"

                        Case "SweepInterval"

                            ' A non-zero length counts as True; with an empty argument nothing is
                            ' changed and the current text is returned.
                            If [Optional].Length Then

                                ' Expects "<number> <unit>" split on one space, e.g. "5 min":
                                ' Number 5, unit "min" starts with "m", giving "5 Minute" and then
                                ' "5 Minutes". Only the unit's first letter counts and an unknown
                                ' unit falls back to seconds; "10" alone gives "10 Seconds", and
                                ' "5  min" (two spaces) splits into three parts and also gives "5
                                ' Seconds".
                                Dim parts = [Optional].Split(" ")
                                Dim Number As Integer = 0
                                If Integer.TryParse(parts(0), Number) Then
                                    If parts.Length = 2 Then
                                        strRet = parts(1).ToLower.Trim
                                        If strRet.StartsWith("s") Then
                                            strRet = " Second"
                                        ElseIf strRet.StartsWith("m") Then
                                            strRet = " Minute"
                                        ElseIf strRet.StartsWith("h") Then
                                            strRet = " Hour"
                                        Else
                                            strRet = " Second"
                                        End If
                                        strRet = Number.ToString & strRet
                                    Else
                                        strRet = Number.ToString & " Second"
                                    End If
                                    'Add an s if necessary...
                                    If Number > 1 Then
                                        strRet &= "s"
                                    End If
                                    ' FindString matches the start of an item's text without
                                    ' regard to case, so the built string must begin an entry such
                                    ' as "5 Minutes"; no match returns -1 and the selection is
                                    ' left unchanged.
                                    Dim Index As Integer = Me.comboSweepPeriod.FindString(strRet)

                                    'Update UI element
                                    If Index > -1 Then SetComboBox(Me.comboSweepPeriod, Index)
                                End If
                            End If
                            ' Replies with the text now shown, so the caller can see whether the
                            ' interval was accepted.
                            strRetVal = GetComboBoxText(Me.comboSweepPeriod)

                        ' SetUpDownValue drops values outside the control's Minimum..Maximum, so
                        ' the reply is the count actually in effect.
                        Case "ThreadCount"
                            'Set the threads to : Optional
                            If Integer.TryParse([Optional], intRetVal) Then
                                'Update the UI element for threads
                                SetUpDownValue(Me.updownThreadCount, intRetVal)
                            End If
                            'Return integer
                            strRetVal = GetUpDownValue(Me.updownThreadCount)

                        Case "AutoClear"
                            'Set auto remove traces to : Optional
                            If Boolean.TryParse([Optional], boolRetVal) Then
                                CheckaBox(Me.chkRemoveStaleTraces, boolRetVal)
                            End If

                            'Return string
                            strRetVal = Me.chkRemoveStaleTraces.Checked.ToString

                        Case "AutoArchive"

                            ' True selects index 1 and False index 0; the reply is that index, not
                            ' a boolean.
                            If Boolean.TryParse([Optional], boolRetVal) Then
                                SetComboBox(Me.comboArchiveMode, If(boolRetVal, 1, 0)) '0 for manual, 1 for auto
                            End If

                            'Return integer
                            strRetVal = GetComboBoxIndex(Me.comboArchiveMode).ToString


                        ' The argument is a raw index; SetComboBox ignores one outside
                        ' 0..Items.Count-1, and the reply is the index in effect.
                        Case "ArchivePeriod"

                            If Integer.TryParse([Optional], intRetVal) Then
                                SetComboBox(Me.comboArchivePeriod, intRetVal)
                            End If


                            'return Integer
                            strRetVal = GetComboBoxIndex(Me.comboArchivePeriod).ToString


                        ' Only these exact texts change the rate: "Sweep" gives Sweep, text
                        ' starting with "1" or exactly "True" gives Hourly, text starting with "4"
                        ' gives FourHours, "Never" or "False" gives Never. Any other value,
                        ' including "0" or "3", leaves EmailSendRate as it was, and the reply is
                        ' the enum name of the rate in force.
                        Case "SendNotifications"
                            '-------------------------------------------------------------------------
                            ' email notifications
                            ' 0-Never, 1-Hourly, 2-4h, 3-sweep (will email every time through fail processing) 
                            '-------------------------------------------------------------------------

                            'Accept either text or integer index
                            strRet = [Optional]

                            If strRet = "Sweep" Then
                                EmailSendRate = MailRates.Sweep
                            ElseIf strRet.StartsWith("1") OrElse strRet = "True" Then
                                EmailSendRate = MailRates.Hourly
                            ElseIf strRet.StartsWith("4") Then
                                EmailSendRate = MailRates.FourHours
                            ElseIf strRet = "Never" OrElse strRet = "False" Then
                                EmailSendRate = MailRates.Never
                            End If

                            'Return mail rate
                            strRetVal = EmailSendRate.ToString

                        Case "Trim"

                            'update UI element
                            PushAButton(Me.bttnTrimTraces)

                            'Return boolean
                            strRetVal = "True"

                        Case "Compress"

                            'update UI element
                            PushAButton(Me.bttnDBCompress)

                            'Return boolean
                            strRetVal = "True"

                        Case "Archive"
                            ' ArchiveDatabases is called directly rather than through a button or
                            ' Invoke; the reply is "False" when CanDoDBFunction refuses.
                            If CanDoDBFunction() Then
                                ArchiveDatabases(True)

                                'Return boolean
                                strRetVal = "True"
                            Else
                                'Return boolean
                                strRetVal = "False"
                            End If

                        Case "ViewLog"

                            'update UI element
                            PushAButton(Me.bttnViewLog)

                            'Return boolean
                            strRetVal = "True"


                        Case "GetEmails"

                            'Create return structure
                            ' email address \t bit settings \t SMTP Status
                            strRetVal = ""
                            ' Builds "entry|entry|..." where each entry is the item text, subitem
                            ' 1 and subitem 2 joined by tabs; an empty list replies "".
                            For Each item As BetterListViewItem In Me.emailAddressList.Items
                                If strRetVal.Length Then strRetVal &= "|"
                                If item.SubItems.Count > 2 Then
                                    strRetVal &= item.ToString & vbTab & item.SubItems(1).Text & vbTab & item.SubItems(2).Text
                                End If
                            Next

                        Case "AddEmail"

                            'Parse optional text into structure...
                            '   email address | bit settings

                            strRetVal = "Invalid input"
                            Dim Parts() As String = [Optional].Split("|")
                            Dim Flags As Integer
                            If Parts.Length = 2 AndAlso Integer.TryParse(Parts(1), Flags) Then
                                ' Flags is a bit set: "name|3" passes 1 and 2 (both settings on),
                                ' "name|2" passes 0 and 2. The reply is "" on success, or "Invalid
                                ' input" when there are not exactly two fields or the flags are
                                ' not an integer.
                                AddContact(Parts(0), Flags And 1, Flags And 2)
                                strRetVal = ""
                            End If

                        ' Only the text before the first "|" is used, so the same "address|flags"
                        ' string given to AddEmail also works here.
                        Case "GetEmailMode"

                            'Single email address passed
                            Dim Parts() As String = [Optional].Split("|")

                            'Return integer
                            strRetVal = GetContactMode(Parts(0)).ToString

                        Case "ChangeEmail"

                            'update contact in Email tab
                            strRetVal = "Invalid input"
                            Dim Parts() As String = [Optional].Split("|")
                            Dim Flags As Integer
                            ' Exit Select still reaches the WriteLine after End Select, so the
                            ' client receives "Invalid input".
                            If Parts.Length <> 2 OrElse Not Integer.TryParse(Parts(1), Flags) Then Exit Select

                            UpdateContact(Parts(0), Flags And 1, Flags And 2)
                            strRetVal = ""

                        Case "DeleteEmail"

                            DeleteContact([Optional])
                            strRetVal = ""

                        Case "ClearEmails"

                            Me.emailAddressList.Items.Clear()
                            strRetVal = ""

                        Case "EmailCount"
                            'Return integer
                            strRetVal = Me.emailAddressList.Items.Count.ToString

                        Case "ConfigureEmail"
                            '-------------------------------------------------------------------------
                            'Parse optional text into structured information
                            ' Client | port | Enable SSL | userName | password
                            '-------------------------------------------------------------------------

                            Dim strParts() As String = [Optional].Split("|")
                            ' Needs exactly five "|" fields: host, port, SSL flag, user name,
                            ' password; a password containing "|" changes the count and is
                            ' refused.
                            If strParts.Length <> 5 Then
                                strRetVal = "Invalid input"
                                Exit Select
                            End If
                            VisionSMTPClient = strParts(0)
                            ' A port that is not an integer sets VisionSMTPPort to 0, because
                            ' TryParse writes 0 on failure; on success the reply remains "No
                            ' Reply".
                            Integer.TryParse(strParts(1), VisionSMTPPort)
                            VisionSMTPAuthenticate = strParts(2)
                            VisionSMTPUser = strParts(3).Trim
                            VisionSMTPPassword = strParts(4).Trim

                        Case "SendTestEmail"

                            Dim Body As String = "<html><body>This is a test message from Rendalor Vision Acquire (unit testing).</body></html>"  'The body of the eMail
                            Dim strAddress As String = [Optional]
                            ' An empty argument sends nothing; otherwise the address is stored as
                            ' VisionSMTPTestAddress before the test mail is sent, and the reply
                            ' stays "No Reply" either way.
                            If strAddress.Length Then
                                VisionSMTPTestAddress = strAddress
                                SendMail(strAddress, Body, "Test", "")

                            End If

                        Case "SendEmail"
                            Dim strParts() As String = [Optional].Split("|")

                            ' The argument is "address|path of a file holding the body"; a wrong
                            ' field count or missing file sends nothing, and the reply is "No
                            ' Reply" in every case.
                            If strParts.Length <> 2 OrElse Not IO.File.Exists(strParts(1)) Then Exit Select

                            Dim Body = IO.File.ReadAllText(strParts(1))
                            Dim strAddress As String = strParts(0).Trim
                            If strAddress.Length Then
                                SendMail(strAddress, Body, "Database Status Report", "")
                            End If

                        ' Replies with MyDocs, the folder that is formatted into ConnectionString
                        ' together with DBName.
                        Case "DatabaseName"
                            'Return the full path to the database name as a string
                            strRetVal = MyDocs

                        Case "LoadDatabase"

                            ' Monitoring is stopped before the path is checked, so it stays off
                            ' even when the load fails.
                            CheckaBox(Me.chkMonitoring, False) 'Stop Monitoring at the same time

                            Dim NewPath As String = [Optional]

                            ' Accepts a folder or a path to a .db file: "C:\Data\x.db" is cut back
                            ' to "C:\Data", and DBName is then looked for in that folder, so the
                            ' file name given is discarded.
                            If NewPath.EndsWith(".db") AndAlso NewPath.LastIndexOf("\") > 0 Then
                                NewPath = NewPath.Substring(0, NewPath.LastIndexOf("\"))
                            End If
                            If IO.File.Exists(NewPath & "\" & DBName) Then

                                ' SetDB_API switches the location on the UI thread; the reply is
                                ' "" on success or a short error text.
                                If SetDB_API(NewPath) Then
                                    'Return string
                                    strRetVal = ""
                                Else
                                    'Return string
                                    strRetVal = "Could not set Location"
                                End If
                            Else
                                'Return string
                                strRetVal = "Missing database file."
                            End If


                        Case "AddGroup"

                            ' If the database check or OpenDB fails the reply stays "No Reply";
                            ' otherwise it is UpdateTable's "Ok" or its error text. The name is
                            ' bound as a parameter, so any text is stored literally.
                            If DatabaseManager.Check4MonitorDB = False Then
                                Exit Select
                            End If

                            Dim strGroupName As String = [Optional]
                            Dim connSQL As New SQLiteConnection
                            Dim cmdSQL As New SQLiteCommand

                            connSQL.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
                            If DatabaseManager.OpenDB(connSQL) = False Then
                                Exit Select
                            End If
                            '-------------------------------------------------------------------------------------
                            'Setup the Update command
                            '-------------------------------------------------------------------------------------
                            cmdSQL = New SQLiteCommand("INSERT INTO Groups (GroupName) VALUES (@val)", connSQL)
                            cmdSQL.Parameters.AddWithValue("@val", strGroupName)

                            '--------------------------------------------------------------------------
                            'Run the query to update the database Groups table
                            '--------------------------------------------------------------------------
                            strRetVal = UpdateTable(cmdSQL)

                            ' Closes the connection opened for this single command.
                            connSQL.Close()

                        Case "DeleteGroup"

                            ' Same flow as AddGroup; deleting a name that is not present removes
                            ' no rows and still replies "Ok".
                            If DatabaseManager.Check4MonitorDB = False Then
                                Exit Select
                            End If

                            Dim strGroupName As String = [Optional]
                            Dim connSQL As New SQLiteConnection
                            Dim cmdSQL As New SQLiteCommand

                            connSQL.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
                            If DatabaseManager.OpenDB(connSQL) = False Then
                                Exit Select
                            End If
                            '-------------------------------------------------------------------------------------
                            'Setup the Update command
                            '-------------------------------------------------------------------------------------
                            cmdSQL = New SQLiteCommand("Delete FROM Groups WHERE GroupName=@val", connSQL)
                            cmdSQL.Parameters.AddWithValue("@val", strGroupName)

                            '--------------------------------------------------------------------------
                            'Run the query to update the database Groups table
                            '--------------------------------------------------------------------------
                            strRetVal = UpdateTable(cmdSQL)

                            connSQL.Close()


                        Case "IgnoreInUse"
                            'Set auto (r)etry if systems are busy with something else
                            If Boolean.TryParse([Optional], boolRetVal) Then
                                ' This flag is also flipped from the menu by
                                ' DisregardBusyToolStripMenuItem_Click, so whichever changes it
                                ' last wins.
                                boolIgnoreBusy = boolRetVal
                            End If

                            'Return string
                            strRetVal = boolIgnoreBusy.ToString

                        Case "ShowWindow"
                            'Display the Acquire requested window
                            ShowTheWindow()

                        Case "Exit"

                            EndProgram()

                    End Select

                    ' Exactly one reply line is written per exchange, after whichever Case ran,
                    ' including those left by Exit Select.
                    sWriter.WriteLine(strRetVal)
                    RunningFromAPI = False
                Catch e As IOException
                    ' An I/O failure during the exchange is only logged; control still reaches
                    ' Disconnect so the next client can connect.
                    Console.WriteLine("Inner Error: {0}", e.Message)
                End Try
                ' Returns the server to a waiting state so the same instance can accept the next
                ' client.
                PipeServer.Disconnect()
            Catch e As Exception
                ' Any other failure discards this server instance and creates a fresh one with the
                ' same name, so the loop keeps serving.
                Console.WriteLine("Outer Error: {0}", e.Message)
                PipeServer.Close()
                PipeServer = New NamedPipeServerStream("VisionAcquirePipe", PipeDirection.InOut)
            End Try

        Loop Until StopListening
        Try
            ' Errors while closing at shutdown are ignored.
            PipeServer.Close()
        Catch ex As Exception

        End Try
    End Sub
    Private Delegate Function HideAcquireDelegate() As Boolean


    ''' <summary>
    ''' Runs a prepared non-query and turns the outcome into text for the pipe reply: "Ok", or a
    ''' fixed error message with the exception written to the console.
    ''' </summary>
    Private Function UpdateTable(ByVal cmdSQLite As SQLiteCommand) As String
        Dim strReturn As String = "Ok"

        Try
            cmdSQLite.ExecuteNonQuery()
        Catch e As Exception
            strReturn = "Error updating database table. Could not write value."
            Console.WriteLine(e.Message)
        End Try
        Return strReturn
    End Function

    ''' <summary>
    ''' Inserts one LimitLines row for Mask. Trace masks store name and trace as parameters plus
    ''' literal segment count 0, type 1 and Lower_1 0; other types store only name, segment count 0
    ''' and the enum's numeric value.
    ''' </summary>
    Private Sub AddMasktoDB(ByVal Mask As MaskDefinition)

        Dim connSQL As New SQLiteConnection
        Dim cmdSQL As New SQLiteCommand
        Dim strCmd As String = ""

        If Mask.MaskType = MaskTypes.TraceMask Then

            ' Frequencies are scaled by MHz and formatted with three decimals in the invariant
            ' culture, so the SQL literal always uses "." as the decimal point: a product of
            ' 1234.5 becomes 1234.500 even where the locale writes 1234,500.
            strCmd = "INSERT INTO LimitLines (LimitLineName, SegmentCount, MaskType, TraceMask, StartFreq_1, StopFreq_1, Lower_1) " &
                     "VALUES (@name, " &
                                "0, " &
                                "1, " &
                                "@trace, " &
                                (MHz * Mask.StartFreq).ToString("F3", System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                (MHz * Mask.StopFreq).ToString("F3", System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                "0" &
                                ")"


        Else
            strCmd = "INSERT INTO LimitLines (LimitLineName, SegmentCount, MaskType) " &
                     "VALUES (@name, " &
                                "0, " &
                                CInt(Mask.MaskType).ToString &
                                ")"
        End If


        connSQL.ConnectionString = String.Format(ConnectionString, MyDocs, DBName)
        ' If OpenDB fails nothing is inserted and no error is raised here; Close runs either way.
        If DatabaseManager.OpenDB(connSQL) Then
            cmdSQL = New SQLiteCommand(strCmd, connSQL)
            cmdSQL.Parameters.AddWithValue("@name", Mask.MaskName)
            If Mask.MaskType = MaskTypes.TraceMask Then cmdSQL.Parameters.AddWithValue("@trace", Mask.TraceMask)
            ' Unlike UpdateTable, a failure here propagates to the caller.
            cmdSQL.ExecuteNonQuery()
        End If

        connSQL.Close()

    End Sub

    Private Delegate Sub ShowTheWindowDelegate()

    ''' <summary>
    ''' Each helper in this region follows one pattern: off the UI thread it calls itself again
    ''' through Invoke, which blocks until the UI thread has run it, so a pipe command sees the
    ''' result before replying. This setter ignores an index outside 0..Items.Count-1, e.g. 5 on a
    ''' four-item list.
    ''' </summary>
    Public Sub SetComboBox(Combo As ComboBox, Value As Integer)
        If Me.InvokeRequired Then
            Invoke(New SetComboBoxDelegate(AddressOf SetComboBox), Combo, Value)
        Else
            If Value > -1 AndAlso Value < Combo.Items.Count Then
                Combo.SelectedIndex = Value
            End If
        End If
    End Sub
    Private Delegate Sub SetComboBoxDelegate(Combo As ComboBox, Value As Integer)

    ''' <summary>
    ''' Returns the displayed text, which is what the "SweepInterval" reply contains.
    ''' </summary>
    Public Function GetComboBoxText(Combo As ComboBox) As String
        If Me.InvokeRequired Then
            Return Invoke(New GetComboBoxTextDelegate(AddressOf GetComboBoxText), Combo)
        Else
            Return Combo.Text
        End If
    End Function
    Private Delegate Function GetComboBoxTextDelegate(Combo As ComboBox) As String

    ''' <summary>
    ''' Gives -1 when nothing is selected.
    ''' </summary>
    Public Function GetComboBoxIndex(Combo As ComboBox) As Integer
        If Me.InvokeRequired Then
            Return Invoke(New GetComboBoxIndexDelegate(AddressOf GetComboBoxIndex), Combo)
        Else
            Return Combo.SelectedIndex
        End If
    End Function
    Private Delegate Function GetComboBoxIndexDelegate(Combo As ComboBox) As Integer

    ''' <summary>
    ''' Compares as Decimal with the control's limits; a value outside them, e.g. 12 when Maximum is
    ''' 8, is dropped silently instead of letting the Value setter throw.
    ''' </summary>
    Public Sub SetUpDownValue(Control As NumericUpDown, Value As Integer)
        If Me.InvokeRequired Then
            Invoke(New SetUpDownDelegate(AddressOf SetUpDownValue), Control, Value)
        Else
            If New Decimal(Value) >= Control.Minimum AndAlso New Decimal(Value) <= Control.Maximum Then
                Control.Value = Value
            End If
        End If
    End Sub
    Private Delegate Sub SetUpDownDelegate(Control As NumericUpDown, Value As Integer)

    ''' <summary>
    ''' Returns the control's Decimal value converted to Integer.
    ''' </summary>
    Public Function GetUpDownValue(Control As NumericUpDown) As Integer
        If Me.InvokeRequired Then
            Return Invoke(New GetUpDownDelegate(AddressOf GetUpDownValue), Control)
        Else
            Return Control.Value
        End If
    End Function

    Private Delegate Function GetUpDownDelegate(Control As NumericUpDown) As String

    ''' <summary>
    ''' Setting Checked raises CheckedChanged only when the value actually changes, so sending the
    ''' current state again triggers nothing further.
    ''' </summary>
    Public Sub CheckaBox(Box As CheckBox, Value As Boolean)
        If Me.InvokeRequired Then
            Invoke(New CheckaBoxDelegate(AddressOf CheckaBox), Box, Value)
        Else
            Box.Checked = Value
        End If
    End Sub
    Private Delegate Sub CheckaBoxDelegate(Box As CheckBox, Value As Boolean)

    ''' <summary>
    ''' Lets a pipe command run the same click handler a user click would.
    ''' </summary>
    Public Sub PushAButton(bttn As Button)
        If Me.InvokeRequired Then
            Invoke(New PushaButtonBoxDelegate(AddressOf PushAButton), bttn)
        Else
            ' Under Mono the window in the tray (or started with /API) is hidden, and PerformClick
            ' ignores a hidden button: its click is raised directly.
            If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso bttn.Enabled Then InvokeOnClick(bttn, EventArgs.Empty) Else bttn.PerformClick()
        End If
    End Sub
    Private Delegate Sub PushaButtonBoxDelegate(bttn As Button)

    ''' <summary>
    ''' Runs SetDBLocation on the UI thread and passes its Boolean back through Invoke.
    ''' </summary>
    Public Function SetDB_API(NewDB As String) As Boolean
        If Me.InvokeRequired Then
            Return Invoke(New SetDBDelegate(AddressOf SetDB_API), NewDB)
        Else
            Return SetDBLocation(NewDB)
        End If
    End Function
    Private Delegate Function SetDBDelegate(NewDB As String) As Boolean

    ''' <summary>
    ''' Flips the same boolIgnoreBusy that the "IgnoreInUse" pipe command sets and reports.
    ''' </summary>
    Private Sub DisregardBusyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DisregardBusyToolStripMenuItem.Click

        'mark this state
        boolIgnoreBusy = Not boolIgnoreBusy
    End Sub

#End Region


#Region "Old style graphics"

    Private Sub Panel2_Paint(sender As Object, e As PaintEventArgs) Handles Panel2.Paint
        ' Draws the panel outline again on every repaint.
        OutlinePanel(e.Graphics, Me.Panel2, 2, 2, 2, 24)
    End Sub

    ''' <summary>
    ''' Dragging the title bar or its label moves the form: MouseDown records the form bounds and
    ''' the cursor's screen position, MouseMove offsets the form by the cursor's travel, and MouseUp
    ''' ends the drag.
    ''' </summary>
    Private Sub pnlTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown

        'MouseDown is used
        'The form may move in relation to the mouse location,
        'there for we need to track the form's location
        FormLocation = Bounds

        'store the location of the mouse on the screen
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y

        'Allow the mouse to move on the screen
        MouseMovement = True

    End Sub

    ''' <summary>
    ''' Screen coordinates are used because e.Location is relative to a control that moves with the
    ''' form. Example: form Left 100, pressed at screen X 300, cursor now at 350: Left = 100 - (300
    ''' - 350) = 150, so the form follows by the same 50 pixels without jumping.
    ''' </summary>
    Private Sub pnlTitleBar_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove

        'Calculate the position of the cursor on the screen
        Dim MouseLocation As New Point(Cursor.Position.X, Cursor.Position.Y)

        'ok to move?
        If MouseMovement Then

            'are we trying to move the window?
            'we shouldn't move a maximized form
            If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal

            'Compute and set the form's location on the screen to track it with the mouse
            'This implementation of the computation, anchors the position
            ' of the mouse on the screen, relative to the pushbutton.
            ' Therefore, the clicks act to move the form left/right/up/down
            ' based on the difference of the mouse's push and current location,
            ' instead of the form immediately jumping to the mouse's location.
            '  This method looks better as the form moves in relation to the mouse.
            Left = FormLocation.Left - (MouseDwnScreen.X - MouseLocation.X)
            Top = FormLocation.Top - (MouseDwnScreen.Y - MouseLocation.Y)
        End If
    End Sub

    ''' <summary>
    ''' Clearing the flag stops MouseMove from moving the form until the next MouseDown.
    ''' </summary>
    Private Sub pnlTitleBar_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        'reset the cursor on the screen
        Cursor = Cursors.Default

        'set the flag that allows the mouse to track on the screen
        MouseMovement = False

    End Sub

#End Region

End Class


''' <summary>
''' Orders strings by their text from the first "&gt;" after the first "href", so whatever comes
''' before it, such as the link target, plays no part; Nothing sorts before any string.
''' </summary>
Public Class FailComparer
    Implements IComparer(Of String)
    Public Function Compare(x As String, y As String) As Integer Implements IComparer(Of String).Compare
        If x Is Nothing Then
            If y Is Nothing Then
                ' If x is Nothing and y is Nothing, they're
                ' equal.
                Return 0
            Else
                ' If x is Nothing and y is not Nothing, y
                ' is greater.
                Return -1
            End If
        Else
            ' If x is not Nothing and y is Nothing, x is
            ' greater.
            If y Is Nothing Then
                Return 1

            Else
                'find the index of the first 'href'

                Dim start = x.IndexOf("href")
                ' Example: x "<a href='a'>Beta" and y "<a href='z'>Alpha" compare ">Beta" with
                ' ">Alpha", so y sorts first despite its later href. String.CompareTo is
                ' culture-sensitive.
                start = x.IndexOf(">", start)
                Dim other As Integer = y.IndexOf("href")
                other = y.IndexOf(">", other)

                Return x.Substring(start).CompareTo(y.Substring(other))

            End If
        End If


    End Function
End Class
