' Browses and previews spectrum trace files, either on a networked instrument or in a local
' folder, and turns downloaded traces into a combined file. For the remote side, the host is
' checked by ping and an identity query through Sam.SendSCPI, and the third field of that identity
' becomes the FTP password for user "ftp". A recursive FTP directory listing then builds the
' folder tree, and selecting a folder lists its .rsm and .fmspa files parsed from the listing
' lines. Selecting a file fetches its contents over SCPI, stores the parsed result in the shared
' Sam.CurrentTrace, and computes band power and occupied bandwidth before drawing and describing
' it. Downloads write the checked files to disk, and download-and-convert can then delete them
' remotely, switch to the local folder, run RSM2CPM and switch to the combined-file source.
Option Compare Text

Imports System
Imports System.IO
Imports System.Threading
Imports Ionic

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D

Imports BetterListViewExpress
Imports System.ComponentModel


Partial Public Class frmFileViewer
    Inherits System.Windows.Forms.Form

#Region " Setup menu events "
    ''' <summary>
    ''' Both marker toggles are cleared before SetViewMode, so the power-versus-time view starts
    ''' without markers.
    ''' </summary>
    Private Sub ToolStripButtonPowerVsTime_Click(sender As Object, e As EventArgs) Handles ToolStripButtonPowerVsTime.Click
        Sam.ViewMode = Sam.ViewModes.PowerVsTime
        lblTraceDeltaMarker.Checked = False
        lblTraceViewMarker.Checked = False
        SetViewMode()
    End Sub

    Private Sub comboFileLocation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboFileLocation.SelectedIndexChanged
        If comboFileLocation.SelectedIndex > -1 Then
            ' The list order must match the Sam.FileModes values. Elsewhere in this form the index
            ' is set from a Sam.FileModes value.
            Sam.FileMode = CType(comboFileLocation.SelectedIndex, Sam.FileModes)
        End If
        ' Runs even when the index is -1. It restores the marker table and the bandwidth and
        ' channel-power labels, and clears the markers before SetFileMode switches the source.
        pnlMarkerTable.Visible = True
        lblTraceDeltaMarker.Checked = False
        lblTraceViewMarker.Checked = False
        lblTraceChnlPwr.Visible = True
        lblTraceChnlPwrCaption.Visible = True
        lblTraceOBW.Visible = True
        lblTraceOBWCaption.Visible = True
        SetFileMode()
    End Sub
#End Region
#Region " Remote file access -- tab page "
    ''' <summary>
    ''' Tag holds the host whose folders are in the tree. The tree is rebuilt only when the text
    ''' differs, which avoids a full recursive FTP listing every time focus is lost.
    ''' </summary>
    Private Sub txtRemoteHostName_LostFocus(sender As Object, e As EventArgs) Handles txtRemoteHostName.LostFocus
        If CType(treeRemoteFolders.Tag, String) <> txtRemoteHostName.Text Then
            GetFolderListTree()
        End If
    End Sub

    Private Sub txtRemoteHostName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtRemoteHostName.KeyPress
        ' Setting Handled keeps the Enter key out of the text box. After a rebuild, the root node
        ' is selected so that AfterSelect lists its files.
        If e.KeyChar = vbCr Then
            e.Handled = True
            If CType(treeRemoteFolders.Tag, String) <> txtRemoteHostName.Text Then
                GetFolderListTree()
                If treeRemoteFolders.Nodes.Count > 0 Then
                    treeRemoteFolders.SelectedNode = treeRemoteFolders.Nodes(0)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Always rebuilds the tree. It then asks the instrument for its current directory and builds
    ''' the node key the same way GetFolderList does: host "H" with reply "/2024/05" gives "H
    ''' Internal/2024/05", which becomes "H Internal 2024 05". If no node has that key, the root is
    ''' selected instead.
    ''' </summary>
    Private Sub bttnRefreshRemoteFileList_Click(sender As Object, e As EventArgs) Handles bttnRefreshRemoteFileList.Click
        GetFolderListTree()
        If treeRemoteFolders.Nodes.Count > 0 Then
            Dim CurrentFolder As String
            Dim FoundNodes As TreeNode()

            CurrentFolder = txtRemoteHostName.Text & " Internal" & Sam.SendSCPI(":MMEMory:CDIRectory?", txtRemoteHostName.Text, 5000)
            CurrentFolder = CurrentFolder.Replace("/", " ")
            FoundNodes = treeRemoteFolders.Nodes.Find(CurrentFolder.Trim, True)
            If Not IsNothing(FoundNodes) AndAlso FoundNodes.Count > 0 Then
                treeRemoteFolders.SelectedNode = FoundNodes(0)
            Else
                treeRemoteFolders.SelectedNode = treeRemoteFolders.Nodes(0)
            End If
            ' Setting SelectedNode has already raised AfterSelect, which filled the file list, so
            ' this only expands the node and moves focus to it.
            treeRemoteFolders.SelectedNode.Expand()
            treeRemoteFolders.Focus()
        End If
    End Sub

    Private Sub treeRemoteFolders_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles treeRemoteFolders.AfterSelect
        updateRSMFileList()
    End Sub

    ''' <summary>
    ''' A ping that gets no reply within 1500 ms (a negative result) or an identity reply equal to
    ''' Sam.SCPIError ends the method with the tree left empty and Tag unchanged.
    ''' </summary>
    Private Sub GetFolderListTree()
        Dim Instrument As String
        Dim RemoteFolder As String
        Dim PW As String
        Dim Identity As String

        DisableEnableUI(False)
        lvRSMFileList.Items.Clear()
        treeRemoteFolders.Nodes.Clear()
        Instrument = txtRemoteHostName.Text
        RemoteFolder = Instrument & "/Internal"
        PW = ""
        Identity = ""

        If Sam.Ping(Instrument, 1500) >= 0 Then
            Identity = Sam.SendSCPI("*IDN?", Instrument, 5000)
            If Identity = Sam.SCPIError Then
                DisableEnableUI(True)
                Exit Sub
            End If
        Else
            DisableEnableUI(True)
            Exit Sub
        End If

        ' Tag is set before the listing starts, so the host counts as listed even if the FTP calls
        ' below fail.
        treeRemoteFolders.Tag = txtRemoteHostName.Text
        Dim IdnFields As String()
        ' The password comes from the identity only when it has exactly four comma fields:
        ' "A,B,C,D" gives "C". Any other count leaves it empty.
        IdnFields = Identity.Split(CType(",", Char))
        If IdnFields.Length = 4 Then
            PW = IdnFields(2)
        End If

        ' The root node has text but no key, and its FullPath "Internal" is the first segment that
        ' the download, delete and file-preview code strip or read as the storage name.
        Dim tn As TreeNode = treeRemoteFolders.Nodes.Add("Internal")
        GetFolderList(RemoteFolder, PW, tn)
        DisableEnableUI(True)
    End Sub

    ''' <summary>
    ''' Makes one FTP detail listing per folder and calls itself for each subfolder, so the tree
    ''' depth follows the folder depth. Any failure is caught inside the call for that folder, which
    ''' leaves only that branch without children.
    ''' </summary>
    Private Sub GetFolderList(RemoteFolder As String, PW As String, ByRef tn As TreeNode)
        ' Obtain a 'FtpWebRequest' object with the target URI. 
        Dim ftpRequest As System.Net.FtpWebRequest = Net.WebRequest.Create("ftp://" & RemoteFolder & "/")

        'username and password required for this operation.
        ftpRequest.Credentials = New System.Net.NetworkCredential("ftp", PW)
        ' Specify the command to be executed. 
        ftpRequest.Method = System.Net.WebRequestMethods.Ftp.ListDirectoryDetails

        Try
            ' The "GetResponse" method connects to and logs into the server.
            Dim ftpResponse As System.Net.FtpWebResponse = ftpRequest.GetResponse()
            Dim responseStream As Stream = ftpResponse.GetResponseStream()
            Dim reader As New StreamReader(responseStream)
            Dim line As String
            Dim DirName As String = ""
            Dim strSegments() As String
            Dim lstFolders As List(Of String) = New List(Of String)

            'Read each line until you have the last line.
            Do
                line = reader.ReadLine()
                ' Len of Nothing is 0, so both the end of the stream and a blank line stop the
                ' reading.
                If (Len(line) < 1) Then
                    Exit Do
                Else
                    ' ReadLine already removes the line ending, so this split normally yields a
                    ' single segment.
                    strSegments = Split(line, Chr(13) & Chr(10))
                    For cnt As Int32 = 0 To UBound(strSegments)
                        ' Lines longer than 57 characters that start with "d" are folders. The
                        ' name is read as in the file list, 22 characters after the offset that
                        ' GetSizeOffset finds from the month, whatever the widths of the columns
                        ' before it (column 56 in one layout, 62 in another, 55 in others).
                        If Len(strSegments(cnt)) > 57 Then
                            If strSegments(cnt).StartsWith("d") Then
                                ' Example: a month match at position 43 gives an offset of 35, so
                                ' the folder name is read from position 57 to the end and trimmed.
                                DirName = strSegments(cnt).Substring(GetSizeOffset(strSegments(cnt)) + 22).Trim
                                lstFolders.Add(DirName)
                            End If
                        End If
                    Next
                End If
            Loop
            reader.Close()
            ftpResponse.Close()
            ' Node keys are the path words joined by spaces: "H/Internal" gives PathTo "H
            ' Internal", so subfolder "2024" gets the key "H Internal 2024". The refresh button
            ' searches for these keys.
            Dim PathTo As String = RemoteFolder.Replace("/", " ")
            For Each folder As String In lstFolders
                ' Nodes.Add takes the key first and the display text second.
                Dim coNode As TreeNode = tn.Nodes.Add((PathTo & " " & folder).Trim, folder)
                GetFolderList(RemoteFolder & "/" & folder, PW, coNode)
            Next
        Catch ex As Exception
            ' Errors are only written to the console. The user sees a tree or a branch with
            ' nothing in it.
            Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the .rsm and .fmspa files of the selected folder. The node FullPath "Internal\2024"
    ''' becomes the URL path "Internal/2024". The identity is queried again on every call, without a
    ''' ping, only to get the password.
    ''' </summary>
    Private Sub updateRSMFileList()
        Dim Instrument As String
        Dim RemoteFolder As String
        Dim PW As String
        Dim Identity As String

        Instrument = txtRemoteHostName.Text
        RemoteFolder = ""

        DisableEnableUI(False)
        lvRSMFileList.Items.Clear()
        If Not IsNothing(treeRemoteFolders.SelectedNode) Then
            RemoteFolder = RemoteFolder & treeRemoteFolders.SelectedNode.FullPath.Replace("\", "/")
        Else
            DisableEnableUI(True)
            Exit Sub
        End If

        Identity = Sam.SendSCPI("*IDN?", Instrument, 5000)
        If Identity = Sam.SCPIError Then
            DisableEnableUI(True)
            Exit Sub
        End If
        Dim IdnFields As String()
        IdnFields = Identity.Split(CType(",", Char))
        PW = ""
        If IdnFields.Length = 4 Then
            PW = IdnFields(2)
        End If

        ' Obtain a 'FtpWebRequest' object with the target URI. 
        Dim ftpRequest As System.Net.FtpWebRequest = Net.WebRequest.Create("ftp://" & Instrument & "/" & RemoteFolder)

        'username and password required for this operation.
        ftpRequest.Credentials = New System.Net.NetworkCredential("ftp", PW)
        ' Specify the command to be executed. 
        ftpRequest.Method = System.Net.WebRequestMethods.Ftp.ListDirectoryDetails

        Try
            ' The "GetResponse" method connects to and logs into the server.
            Dim ftpResponse As System.Net.FtpWebResponse = ftpRequest.GetResponse()
            Dim responseStream As Stream = ftpResponse.GetResponseStream()
            Dim reader As New StreamReader(responseStream)
            Dim line As String
            Dim FileName As String = ""
            Dim strSegments() As String

            Dim dtStamp As DateTime = Now
            Dim intFileSize As Integer = 0

            'Read each line until you have the last line.
            Do
                line = reader.ReadLine()
                If (Len(line) < 1) Then
                    Exit Do
                Else
                    strSegments = Split(line, Chr(13) & Chr(10))
                    For cnt As Int32 = 0 To UBound(strSegments)
                        ' The same line parsing as GetFolderList is used: the size sits in the 8
                        ' characters before the offset plus 8, and the name starts at the offset
                        ' plus 22.
                        If Len(strSegments(cnt)) > 57 Then
                            Dim intOffset As Int32 = 0
                            intOffset = GetSizeOffset(strSegments(cnt))
                            FileName = strSegments(cnt).Substring(intOffset + 22).Trim
                            ' String.EndsWith is case-sensitive here. Option Compare Text affects
                            ' only the VB comparison operators and functions, not this method.
                            If FileName.EndsWith(".rsm") OrElse FileName.EndsWith(".fmspa") Then
                                Dim LVI As ListViewItem = lvRSMFileList.Items.Add(FileName)
                                ' When TryParse fails, the size is set to 0 rather than keeping
                                ' the previous file's value.
                                Int32.TryParse(strSegments(cnt).Substring(intOffset, 8).Trim, intFileSize)
                                LVI.SubItems.Add(Sam.FormatMemory(intFileSize))
                                ' Listing lines with no colon show a year instead of a time, so 12
                                ' characters are parsed as the date. Lines with a time parse a
                                ' 6-character month and day, then add the hours and minutes read
                                ' at the offset plus 16 and plus 19.
                                If strSegments(cnt).IndexOf(":") = -1 Then
                                    DateTime.TryParse(strSegments(cnt).Substring(intOffset + 9, 12).Trim, dtStamp)
                                    LVI.SubItems.Add(dtStamp.ToString("M/dd/yyyy"))
                                Else
                                    DateTime.TryParse(strSegments(cnt).Substring(intOffset + 9, 6).Trim, dtStamp)
                                    Dim intHr As Int32 = 1
                                    Dim intMin As Int32 = 1
                                    Int32.TryParse(strSegments(cnt).Substring(intOffset + 16, 2).Trim, intHr)
                                    Int32.TryParse(strSegments(cnt).Substring(intOffset + 19, 2).Trim, intMin)

                                    ' Example: a time of "10:30" adds 10 hours and 30 minutes to
                                    ' midnight of the parsed day, and the result is then shifted
                                    ' from UTC to local time.
                                    dtStamp = DateAdd(DateInterval.Hour, intHr, dtStamp)
                                    dtStamp = DateAdd(DateInterval.Minute, intMin, dtStamp)

                                    ' Linux FTP server returns UTC date-time
                                    dtStamp = DateTime.SpecifyKind(dtStamp, DateTimeKind.Utc).ToLocalTime
                                    LVI.SubItems.Add(dtStamp.ToString("M/dd/yy h:mm tt"))
                                End If
                            End If
                        End If
                    Next
                End If
            Loop
            reader.Close()
            ftpResponse.Close()
        Catch ex As Exception
            Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod, ex.Message)
        End Try
        ' Setting the box to False raises CheckedChanged only when it was True. In that case the
        ' handler unchecks every newly listed item.
        chkSelectAllRMS.Checked = False
        DisableEnableUI(True)
    End Sub

    ''' <summary>
    ''' Walks Months in order, and the first entry found anywhere in the line wins. The match
    ''' position minus 8 marks the start of the size field: a match at 43 returns 35. If no month
    ''' matches, the result is 0.
    ''' </summary>
    Private Function GetSizeOffset(FileDescription As String) As Integer
        Dim offSet As Integer = 0
        Dim foundOffset As Integer
        For Each strMonth As String In Months
            foundOffset = FileDescription.IndexOf(strMonth)
            If foundOffset > -1 Then
                offSet = foundOffset - 8
                Exit For
            End If
        Next
        Return offSet
    End Function

    ''' <summary>
    ''' Runs only for a single selection. "Internal\2024" plus "x.rsm" becomes "Internal/2024/x.rsm"
    ''' and is cut at the first slash to "/2024/x.rsm". The root folder gives "/x.rsm". A reply of 3
    ''' characters or fewer is treated as no data.
    ''' </summary>
    Private Sub lvRSMFileList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvRSMFileList.SelectedIndexChanged
        If lvRSMFileList.SelectedItems().Count = 1 Then
            Dim Instrument As String = ""
            Dim RemoteFolder As String = ""

            Instrument = txtRemoteHostName.Text
            RemoteFolder = treeRemoteFolders.SelectedNode.FullPath.Replace("\", "/") & "/" & lvRSMFileList.SelectedItems(0).Text
            RemoteFolder = RemoteFolder.Substring(RemoteFolder.IndexOf("/"))

            Dim strRSM As String = Sam.SendSCPI(":MMEMory:DATA? """ & RemoteFolder & """, ""Internal""", Instrument, 6000)
            If strRSM.Length > 3 Then
                Sam.CurrentTrace = Sam.ParseRSMTrace(strRSM)
                If RemoteFolder.ToLower.EndsWith(".rsm") OrElse RemoteFolder.ToLower.EndsWith(".fmspa") Then
                    ' GetOBWnChnlPwr must run before DisplayTraceInfo, because the OBW and
                    ' ChannelPower fields it writes appear in the labels.
                    GetOBWnChnlPwr(Sam.CurrentTrace)
                    DisplayTraceInfo(Sam.CurrentTrace)
                    pctrTrace.BackgroundImage = Sam.DrawTrace(Sam.CurrentTrace, pctrTrace.ClientSize.Width, pctrTrace.ClientSize.Height, Color.Yellow, False, False, False)
                Else
                    DisplayTraceInfo(Sam.CurrentTrace)
                    pctrTrace.BackgroundImage = Nothing
                    Sam.CurrentTrace = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the description list with tab-separated label and value rows. The GPS row shows Y
    ''' before X with five decimals, and the fixed-format numbers use Sam.ci so the decimal
    ''' separator does not follow the local culture.
    ''' </summary>
    Private Sub DisplayTraceInfo(ByRef Trace As Sam.TraceDescription)
        Dim strInfo As String

        lstRSMFileDescription.Items.Clear()
        strInfo = "Filename" & vbTab & Trace.Description
        lstRSMFileDescription.Items.Add(strInfo)
        strInfo = "Model" & vbTab & Trace.Model
        lstRSMFileDescription.Items.Add(strInfo)
        strInfo = "GPS Coordinates" & vbTab & Trace.GPS.Y.ToString("F5", Sam.ci) & ", " & Trace.GPS.X.ToString("F5", Sam.ci)
        lstRSMFileDescription.Items.Add(strInfo)
        strInfo = "Time stamp" & vbTab & Trace.TimeStamp.ToString("G")
        lstRSMFileDescription.Items.Add(strInfo)
        strInfo = "Start frequency" & vbTab & Sam.FormatFrequency(Trace.StartFreq)
        lstRSMFileDescription.Items.Add(strInfo)
        strInfo = "Stop frequency" & vbTab & Sam.FormatFrequency(Trace.StopFreq)
        lstRSMFileDescription.Items.Add(strInfo)
        strInfo = "Center frequency" & vbTab & Sam.FormatFrequency(Trace.CenterFreq)
        lstRSMFileDescription.Items.Add(strInfo)
        strInfo = "Frequency span" & vbTab & Sam.FormatFrequency(Trace.Span)
        lstRSMFileDescription.Items.Add(strInfo)
        strInfo = "RBW" & vbTab & Sam.FormatRBW_VBW(Trace.RBW)
        lstRSMFileDescription.Items.Add(strInfo)
        strInfo = "VBW" & vbTab & Sam.FormatRBW_VBW(Trace.VBW)
        lstRSMFileDescription.Items.Add(strInfo)
        strInfo = "Trace mode" & vbTab & Trace.TraceMode
        lstRSMFileDescription.Items.Add(strInfo)
        strInfo = "Sweep mode" & vbTab & Trace.SweepMode
        lstRSMFileDescription.Items.Add(strInfo)
        strInfo = "Reference level" & vbTab & Trace.RefLevel.ToString("F2", Sam.ci) & " dBm"
        lstRSMFileDescription.Items.Add(strInfo)
        strInfo = "Trace points" & vbTab & Trace.TracePoints
        lstRSMFileDescription.Items.Add(strInfo)
        strInfo = "Antenna port" & vbTab & Trace.Antenna.ToString("F0")
        lstRSMFileDescription.Items.Add(strInfo)

        ' FormatFrequency is given a Long, so OBW is converted with CLng, which rounds to the
        ' nearest whole number.
        lblTraceOBW.Text = Sam.FormatFrequency(CLng(Trace.OBW))
        lblTraceChnlPwr.Text = Trace.ChannelPower.ToString("F2", Sam.ci) & " dBm"

        lblDateTime.Text = Trace.TimeStamp.ToString("d") & vbCrLf & Trace.TimeStamp.ToString("hh:mm:ss tt")

    End Sub


    ''' <summary>
    ''' Skipped while the form is minimized, when the client area has no usable size. In the
    ''' trace-and-spectrogram mode, each half gets CInt(height / 2): a height of 601 gives
    ''' CInt(300.5), which rounds to even as 300 for both panels.
    ''' </summary>
    Private Sub pnlTraceViewer_Resize(sender As Object, e As EventArgs) Handles pnlTraceViewer.Resize
        If Me.WindowState <> FormWindowState.Minimized Then
            pnlPreview.Dock = DockStyle.Top
            pnlSpectrogram.Dock = DockStyle.Bottom
            If Sam.ViewMode = Sam.ViewModes.TraceAndSpectrogram Then
                pnlSpectrogram.Visible = True
                pnlPreview.Height = CInt(pnlTraceViewer.ClientSize.Height / 2)
                pnlSpectrogram.Height = CInt(pnlTraceViewer.ClientSize.Height / 2)
                pctrSpectrogram.Width = pnlSpectrogram.ClientSize.Width - pctrSpectrogramMarker.Width
            Else
                pnlSpectrogram.Visible = False
                pnlPreview.Height = pnlTraceViewer.ClientSize.Height
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the box onto every listed item. The same handler also runs when updateRSMFileList
    ''' resets the box.
    ''' </summary>
    Private Sub chkSelectAllRMS_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectAllRMS.CheckedChanged
        For Each itm As ListViewItem In lvRSMFileList.Items
            itm.Checked = chkSelectAllRMS.Checked
        Next
    End Sub

    Private Sub bttnDownloadAndConvert_Click(sender As Object, e As EventArgs) Handles bttnDownloadAndConvert.Click
        Dim LocalFolder As String

        ' Setting the box raises CheckedChanged only if it was unchecked, so the loop below makes
        ' sure every item is checked either way.
        chkSelectAllRMS.Checked = True
        For Each itm As ListViewItem In lvRSMFileList.Items
            itm.Checked = True
        Next
        LocalFolder = DownloadSelected()

        ' DownloadSelected returns "" on cancel or with no monitor folder chosen, so nothing below
        ' runs in that case.
        If Directory.Exists(LocalFolder) Then
            ' The remote delete happens before the conversion and uses the still-selected folder
            ' node. DeleteRemoteFolderAndFiles then rebuilds the remote tree.
            If boolLockRemoteDelete = False AndAlso MsgBox("Files have been downloaded." & vbCr & "Delete from remote instrumnent?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                DeleteRemoteFolderAndFiles()
            End If

            txtLocalFolder.Text = LocalFolder
            ' Each change of SelectedIndex raises comboFileLocation_SelectedIndexChanged, which
            ' calls SetFileMode. The CPM filename is set before the second change, so that mode
            ' switch already sees the new path.
            comboFileLocation.SelectedIndex = Sam.FileModes.LocalFolder ' set file selecttion to local
            RSM2CPM(LocalFolder)
            txtCPMFilename.Text = LocalFolder & "\" & "Combined.cpm"
            comboFileLocation.SelectedIndex = Sam.FileModes.CPMFile ' set file source to cpm - from RSM
            If lvCPMFilelist.Items.Count > 0 Then
                lvCPMFilelist.Items(0).Selected = True
            End If
            RadioTraceSingle.Checked = True
            chkDisplayMinHold.Checked = True
            chkDisplayMaxHold.Checked = True
            ' After the combined file is chosen, the display is set to a single trace with min and
            ' max hold, and the scroll bar is moved to its last position.
            HScrollBar1.Value = HScrollBar1.Maximum
        End If
    End Sub

    Private Sub bttnDownloadRMS_Click(sender As Object, e As EventArgs) Handles bttnDownloadRMS.Click
        DownloadSelected()
    End Sub

    Private Sub bttnDeleteRMS_Click(sender As Object, e As EventArgs) Handles bttnDeleteRMS.Click
        DeleteSelected()
    End Sub

    ''' <summary>
    ''' Returns the chosen folder, or "" when the dialog is cancelled or no folder node is selected.
    ''' A time-stamped default folder is created under My Documents first, with colons turned into
    ''' dots and slashes into dashes, because neither is allowed in Windows folder names.
    ''' </summary>
    Private Function DownloadSelected() As String
        Dim strLocalFolder As String = ""
        Dim strTimeStamped As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Rendalor Log Files"
        Dim fbd As New FolderBrowserDialog
        fbd.Description = "Select the target folder for file download"
        fbd.ShowNewFolderButton = True
        fbd.RootFolder = Environment.SpecialFolder.MyComputer
        If Not Directory.Exists(strTimeStamped) Then
            Directory.CreateDirectory(strTimeStamped)
        End If
        strTimeStamped = strTimeStamped & "\" & Now.ToString("G").Replace(":", ".").Replace("/", "-")
        If Not Directory.Exists(strTimeStamped) Then
            Directory.CreateDirectory(strTimeStamped)
        End If

        fbd.SelectedPath = strTimeStamped
        fbd.ShowNewFolderButton = True
        If fbd.ShowDialog(Me) = DialogResult.OK AndAlso Not IsNothing(treeRemoteFolders.SelectedNode) Then
            If Not Directory.Exists(fbd.SelectedPath) Then
                Directory.CreateDirectory(fbd.SelectedPath)
            End If

            Dim Instrument As String
            Dim RemoteFolder As String = ""
            Dim Storage As String
            Dim NodePath As String

            Instrument = txtRemoteHostName.Text

            ' Handle the workaround for access to internal directory structure
            Storage = """Internal"""
            ' Splits the node path into a storage name and a folder. "Internal/2024/05" gives
            ' Storage = "Internal" (quoted) and RemoteFolder = "/2024/05". The root node alone gives
            ' an empty folder, so files are requested as "/name".
            NodePath = treeRemoteFolders.SelectedNode.FullPath.Replace("\", "/")
            ' The search starts at index 1, so a slash in the first character is not taken as the
            ' split point.
            If NodePath.IndexOf("/", 1) > -1 Then
                Storage = """" & NodePath.Substring(0, NodePath.IndexOf("/", 1)) & """"
                Storage = Storage.Replace("/", "")
                RemoteFolder = NodePath.Substring(NodePath.IndexOf("/", 1))
            Else
                Storage = """" & NodePath & """"
                Storage = Storage.Replace("/", "")
                RemoteFolder = ""
            End If

            ProgressBar1.Value = 0
            Dim intCnt As Int32 = 0

            For Each itm As ListViewItem In lvRSMFileList.CheckedItems
                ' A file is written only when the reply has more than 3 characters and its target
                ' path stays inside the chosen folder.
                Dim strTrace As String = Sam.SendSCPI(":MMEMory:DATA? """ & RemoteFolder & "/" & itm.Text & """, " & Storage, Instrument, 5000)
                If strTrace.Length > 3 AndAlso IsInsideFolder(fbd.SelectedPath, fbd.SelectedPath & "\" & itm.Text) Then
                    Dim strFile As String = fbd.SelectedPath & "\" & itm.Text
                    ' Anything before the first "<" is dropped. A reply that already starts with
                    ' "<" is kept as it is.
                    If strTrace.IndexOf("<") > 0 Then
                        strTrace = strTrace.Substring(strTrace.IndexOf("<"))
                    End If
                    File.WriteAllText(strFile, strTrace)
                    ' The file's last-write time is set from the time stamp Sam.GetRSMFileTime
                    ' reads from the saved file.
                    File.SetLastWriteTime(strFile, Sam.GetRSMFileTime(strFile))
                End If
                intCnt += 1
                ' The progress value is a percentage of the checked items: the 3rd of 4 gives
                ' CInt(75.0), which is 75.
                ProgressBar1.Value = CInt(100 * (intCnt / lvRSMFileList.CheckedItems.Count))
            Next
            ProgressBar1.Value = 0
            strLocalFolder = fbd.SelectedPath
        End If

        Dim Results() As FileInfo
        ' The default time-stamped folder is removed if it ended up holding no files at any depth,
        ' so folders that were never used do not pile up.
        Results = New DirectoryInfo(strTimeStamped).GetFiles("*.*", SearchOption.AllDirectories)
        If Results.Length = 0 Then
            Directory.Delete(strTimeStamped)
        End If

        Return strLocalFolder
    End Function

    ''' <summary>
    ''' GetFullPath resolves ".." segments, and the base is given exactly one trailing separator. So
    ''' "D:\out\..\x.rsm" becomes "D:\x.rsm" and fails, and "D:\out2\x" also fails against "D:\out".
    ''' The comparison ignores case, as Windows paths do.
    ''' </summary>
    Private Shared Function IsInsideFolder(baseFolder As String, candidate As String) As Boolean
        Dim basePath As String = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim fullPath As String = Path.GetFullPath(candidate)
        Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Does nothing without confirmation. With items listed but none checked, it only shows a
    ''' prompt. The folder "Internal/2024" becomes "/2024/", while the root gives "", so file names
    ''' are sent without a folder. The storage name is always "Internal".
    ''' </summary>
    Private Sub DeleteSelected()
        Dim Instrument As String
        Dim RemoteFolder As String

        If lvRSMFileList.CheckedItems.Count > 0 Then
            If MsgBox("Delete the checked items for the Remote Spectrum Monitor?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question) = MsgBoxResult.Ok Then
                Instrument = txtRemoteHostName.Text
                RemoteFolder = treeRemoteFolders.SelectedNode.FullPath.Replace("\", "/")
                If RemoteFolder.IndexOf("/") > 0 Then
                    RemoteFolder = RemoteFolder.Substring(RemoteFolder.IndexOf("/"))
                Else
                    RemoteFolder = ""
                End If

                If RemoteFolder.Length > 0 AndAlso Not RemoteFolder.EndsWith("/") Then
                    RemoteFolder = RemoteFolder & "/"
                ElseIf RemoteFolder = "/" Then
                    RemoteFolder = ""
                End If

                For Each itm As ListViewItem In lvRSMFileList.CheckedItems
                    Sam.SendSCPI(":MMEMory:DELete:FILe """ & RemoteFolder & itm.Text & """, ""Internal""", Instrument, 5000)
                Next
                ' The file list is reloaded so that deleted files disappear from it.
                updateRSMFileList()
            End If
        ElseIf lvRSMFileList.Items.Count > 0 Then
            MsgBox("Please check the items that you wish to delete.", MsgBoxStyle.Information)
        End If

    End Sub

    ''' <summary>
    ''' Deletes the whole remote folder when its last segment is numeric: "Internal/2024/05" becomes
    ''' "/2024/05/", which splits into "", "2024", "05", "", and "05" is tested. The root folder and
    ''' non-numeric folders go to DeleteSelected, with its confirmation, for the checked files only.
    ''' </summary>
    Private Sub DeleteRemoteFolderAndFiles()
        Dim Instrument As String
        Dim RemoteFolder As String

        Instrument = txtRemoteHostName.Text
        RemoteFolder = treeRemoteFolders.SelectedNode.FullPath.Replace("\", "/")
        If RemoteFolder.IndexOf("/") > -1 Then
            RemoteFolder = RemoteFolder.Substring(RemoteFolder.IndexOf("/"))
        Else
            RemoteFolder = ""
        End If

        If RemoteFolder.Length > 0 AndAlso Not RemoteFolder.EndsWith("/") Then
            RemoteFolder = RemoteFolder & "/"
        ElseIf RemoteFolder = "/" Then
            RemoteFolder = ""
        End If
        Dim Folders As String() = RemoteFolder.Split(CType("/", Char))
        If Folders.Length > 1 AndAlso IsNumeric(Folders(Folders.Length - 2)) Then
            Sam.SendSCPI(":MMEMory:DELete:DIRectory """ & RemoteFolder & """, ""Internal""", Instrument, 5000)
        Else
            DeleteSelected()
        End If
        ' The pauses surround a refresh that rebuilds the tree and reselects the instrument's
        ' current directory.
        Sam.Pause(2)
        bttnRefreshRemoteFileList.PerformClick()
        Sam.Pause(1)
    End Sub
#End Region

#Region " Local file access -- tab page "

    Private Sub bttnLocalFolder_Click(sender As Object, e As EventArgs) Handles bttnLocalFolder.Click
        Dim fbd As New FolderBrowserDialog
        fbd.Description = "Select the file folder to load from"
        fbd.ShowNewFolderButton = True
        fbd.RootFolder = Environment.SpecialFolder.MyComputer
        fbd.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If fbd.ShowDialog() = DialogResult.OK Then
            txtLocalFolder.Text = fbd.SelectedPath
            LoadLocalFileList(fbd.SelectedPath)
        End If
    End Sub

    Private Sub txtLocalFolder_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtLocalFolder.KeyPress
        If e.KeyChar = vbCr Then
            e.Handled = True
            ' Enter reloads the list only for a folder that exists. Other text is ignored without
            ' a message.
            If Directory.Exists(txtLocalFolder.Text) Then
                LoadLocalFileList(txtLocalFolder.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Three passes list .rsm, .fmspa and .stp files, each placed in the list group whose key is
    ''' given. Sizes get thousands separators, and each file's time comes from Sam.GetRSMFileTime.
    ''' </summary>
    Private Sub LoadLocalFileList(strPath As String)
        DisableEnableUI(False)
        lvLocalFileList.SuspendLayout()
        lvLocalFileList.Items.Clear()
        For Each strFile As String In Directory.GetFiles(strPath, "*.rsm")
            Dim lvi As ListViewItem = lvLocalFileList.Items.Add(Path.GetFileName(strFile))
            lvi.Group = lvLocalFileList.Groups("grpRSMTraces")
            Dim fi As New FileInfo(strFile)
            lvi.SubItems.Add(fi.Length.ToString("N0"))
            lvi.SubItems.Add(Sam.GetRSMFileTime(strFile).ToString("g"))
        Next
        For Each strFile As String In Directory.GetFiles(strPath, "*.fmspa")
            Dim lvi As ListViewItem = lvLocalFileList.Items.Add(Path.GetFileName(strFile))
            lvi.Group = lvLocalFileList.Groups("grpSPATraces")
            Dim fi As New FileInfo(strFile)
            lvi.SubItems.Add(fi.Length.ToString("N0"))
            lvi.SubItems.Add(Sam.GetRSMFileTime(strFile).ToString("g"))
        Next
        For Each strFile As String In Directory.GetFiles(strPath, "*.stp")
            Dim lvi As ListViewItem = lvLocalFileList.Items.Add(Path.GetFileName(strFile))
            lvi.Group = lvLocalFileList.Groups("grpSetup")
            Dim fi As New FileInfo(strFile)
            lvi.SubItems.Add(fi.Length.ToString("N0"))
            lvi.SubItems.Add(Sam.GetRSMFileTime(strFile).ToString("g"))
        Next
        lvLocalFileList.ResumeLayout()
        DisableEnableUI(True)
    End Sub

    Private Sub lvLocalFileList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvLocalFileList.SelectedIndexChanged
        If lvLocalFileList.SelectedItems.Count = 1 Then
            Dim strFileName As String = txtLocalFolder.Text & "\" & lvLocalFileList.SelectedItems(0).Text
            If File.Exists(strFileName) Then
                DisableEnableUI(False)
                Dim strRSM As String = File.ReadAllText(strFileName)
                If strRSM.Length > 3 Then
                    Sam.CurrentTrace = Sam.ParseRSMTrace(strRSM)
                    ' Only .rsm and .fmspa files are shown as traces. Any other listed file clears
                    ' the current trace and the description, and the previous picture stays.
                    If strFileName.EndsWith(".rsm") OrElse strFileName.EndsWith(".fmspa") Then
                        GetOBWnChnlPwr(Sam.CurrentTrace)
                        pctrTrace.BackgroundImage = Sam.DrawTrace(Sam.CurrentTrace, pctrTrace.ClientSize.Width, pctrTrace.ClientSize.Height, Color.Yellow, False, False, False)
                        DisplayTraceInfo(Sam.CurrentTrace)
                    Else
                        Sam.CurrentTrace = Nothing
                        lstRSMFileDescription.Items.Clear()
                    End If
                End If
                DisableEnableUI(True)
            Else
                MsgBox("File not found." & vbCrLf & strFileName, MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Converts each dBm point to linear power, averages the values, and scales by span over RBW to
    ''' get the band power. Example: 100 points at -30 dBm, a 1 MHz span and 10 kHz RBW give 0.001 ×
    ''' 100 = 0.1, which is -10 dBm of channel power.
    ''' </summary>
    Private Sub GetOBWnChnlPwr(ByRef Trace As Sam.TraceDescription)
        Dim intIndex As Int32
        Dim intStart As Int32
        Dim intEnd As Int32

        Dim MeanPower As Single = 0
        ' Returns with the bandwidth and power fields unchanged when there are no points or no
        ' data array.
        If Trace.TracePoints < 1 OrElse IsNothing(Trace.DataArray) Then Exit Sub
        ' A data array shorter than TracePoints is replaced by a zero-filled array of that length,
        ' so the loops below stay in range.
        If Trace.DataArray.Length < Trace.TracePoints Then ReDim Trace.DataArray(Trace.TracePoints - 1)
        For intIndex = 0 To Trace.TracePoints - 1
            MeanPower += 10 ^ (Trace.DataArray(intIndex) / 10.0!)
        Next
        MeanPower = MeanPower / Trace.TracePoints
        MeanPower = MeanPower * ((Trace.StopFreq - Trace.StartFreq) / Trace.RBW)

        Dim PowerSum As Single = 0
        ' Each edge loop adds point powers from its own side until the running sum passes this
        ' threshold. The indices where they stop mark the band.
        Dim ThresholdLine As Single = MeanPower * (1 - Sam.OBWPercent) / 2
        For intStart = 0 To Trace.TracePoints - 1
            PowerSum += 10 ^ (Trace.DataArray(intStart) / 10.0!)
            If PowerSum > ThresholdLine Then Exit For
        Next
        PowerSum = 0
        For intEnd = Trace.TracePoints - 1 To 0 Step -1
            PowerSum += 10 ^ (Trace.DataArray(intEnd) / 10.0!)
            If PowerSum > ThresholdLine Then Exit For
        Next

        ' Index i maps to StartFreq plus i/TracePoints times Span: with 100 points, a 100 MHz
        ' start and a 10 MHz span, index 25 gives 102.5 MHz.
        Trace.OBWStartFreq = CSng(Trace.StartFreq + intStart / Trace.TracePoints * Trace.Span)
        Trace.OBWStopFreq = CSng(Trace.StartFreq + intEnd / Trace.TracePoints * Trace.Span)
        Trace.OBW = Trace.OBWStopFreq - Trace.OBWStartFreq

        Trace.ChannelPower = CSng(10 * Math.Log10(MeanPower))
    End Sub

    Private Sub txtCPMFilename_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCPMFilename.KeyPress
        ' Enter opens the combined file only if the typed path exists.
        If e.KeyChar = vbCr AndAlso File.Exists(txtCPMFilename.Text) Then
            OpenCPMFile(txtCPMFilename.Text)
        End If
    End Sub

#End Region

End Class
