' Part of the file-viewer form and some helper classes. The main job is to merge a folder of
' instrument XML measurement files (.rsm or .fmspa) into one tab-separated Combined.cpm file. That
' file has one row per file, holding the estimated channel power and the trace levels. The
' live-trace mode works in order: the setup panel appears, the OK button sends one SCPI
' configuration string, and then a timer polls the trace and redraws it. The form state shared
' between these members includes Freqs, CurrentTrace, boolLockRemoteDelete and
' strDeleteRemotePassword. The remaining classes supply 3D point rotation and projection, a
' double-buffered form, user32 window-style imports and a ListView column comparer.
Option Compare Text

Imports System
Imports System.IO
Imports System.IO.Ports
Imports System.Text
Imports System.Threading
Imports System.Globalization
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Collections
Imports System.Security.Cryptography
Imports System.Xml

Partial Public Class frmFileViewer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses below, such as radioLiveTrace_CheckedChanged
    ''' and RefreshFileListToolStripMenuItem_Click, can attach to these controls.
    ''' </summary>
    Friend WithEvents txtRemoteHostName As System.Windows.Forms.TextBox
    Friend WithEvents pbCreateCPM As System.Windows.Forms.ProgressBar
    Friend WithEvents radioLiveTrace As System.Windows.Forms.RadioButton
    Friend WithEvents pnlLiveSetup As System.Windows.Forms.Panel
    Friend WithEvents updnLiveAntenna As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtLiveURL As System.Windows.Forms.TextBox
    Friend WithEvents RefreshFileListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Flag values passed to ModifyMenu. MF_BYCOMMAND finds the item by its command id rather than
    ''' its position, and OR-ing in MF_CHECKED also shows a check mark.
    ''' </summary>
    Enum MenuFlags
        MF_BYCOMMAND = &H0
        MF_BYPOSITION = &H400
        MF_CHECKED = &H8
        MF_REMOVE = &H1000
        MF_SEPARATOR = &H800
        MF_STRING = &H0
    End Enum
    ''' <summary>
    ''' Command ids of the system-menu entries; LockDelete is the id whose text the lock handler
    ''' rewrites.
    ''' </summary>
    Enum SystemMenus
        Sepbar = &H3E8
        LockDelete = &H3E9
    End Enum

    ''' <summary>
    ''' A start/stop frequency pair, in the same units as the StartFrequency and StopFrequency
    ''' settings. Files whose pairs match exactly count as the same channel.
    ''' </summary>
    Structure ChannelBand
        Dim StartFreq As Long, StopFreq As Long
    End Structure

    ''' <summary>
    ''' Prompts for the file type when both types are present. It then strips any bytes before the
    ''' first '&lt;' (rewriting the source files in place) and writes the header plus the encrypted
    ''' line. Next it parses each file into a row template and fills the template for the matching
    ''' channel. Finally it reports per-channel counts. A file that throws anywhere during parsing
    ''' is counted as skipped and produces no row.
    ''' </summary>
    Private Sub RSM2CPM(ByVal SrcFolder As String)
        If IO.Directory.Exists(SrcFolder) Then
            ' The output always lands in the source folder as Combined.cpm. Its extension matches
            ' neither search pattern, so later runs do not read it back as input.
            Dim DstFile As String = SrcFolder & "\Combined.cpm", strNotes As String = ""
            Dim FileArray As String() = IO.Directory.GetFiles(SrcFolder, "*.rsm")
            Dim FmspaArray As String() = IO.Directory.GetFiles(SrcFolder, "*.fmspa")
            Dim Files As String() = {}

            ' Yes picks .rsm; No asks again for .fmspa. Cancel, or No twice, leaves Files empty,
            ' so nothing is written and only the console message further down appears.
            If FileArray.Count > 0 AndAlso FmspaArray.Count > 0 Then
                Dim intAnswer As MsgBoxResult = MsgBox(
                    "The selected folder contains two different supported meaasurement types." & vbCr &
                    "    *.rsm:   " & vbTab & FileArray.Count.ToString & " Files" & vbCr &
                    "    *.fmspa: " & vbTab & FmspaArray.Count.ToString & " Files" & vbCr & vbCr &
                    "Do you want to use the '*.rsm' files?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel)
                If intAnswer = MsgBoxResult.Yes Then
                    Files = FileArray
                    FmspaArray = Nothing
                ElseIf intAnswer = MsgBoxResult.No Then
                    intAnswer = MsgBox("Do you want to use the '*.fmspa' files?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
                    If intAnswer = MsgBoxResult.Yes Then
                        Files = FmspaArray
                        FileArray = Nothing
                    End If
                End If
            ElseIf FileArray.Count > 0 Then
                Files = FileArray
                FmspaArray = Nothing
            ElseIf FmspaArray.Count > 0 Then
                Files = FmspaArray
                FileArray = Nothing
            End If
            If Files.Count > 0 Then
                ' Remove Header so file won't be read as XML and write a generic header for CPM-style files.
                For Each strFile In Files
                    ' When the file already starts with '<' (index 0), or has no '<' at all (-1),
                    ' it is not rewritten. A file with no '<' then fails XmlDocument.Load and is
                    ' skipped.
                    Dim content As String = IO.File.ReadAllText(strFile)
                    Dim headerLength As Integer = content.IndexOf("<") ' find <  (some instrument files contain extraneous data before XML)
                    If headerLength > 0 Then
                        content = content.Substring(Math.Max(0, headerLength)) ' strip extra header data
                        IO.File.WriteAllText(strFile, content)
                    End If
                Next

                Try
                    ' WriteAllText truncates any earlier Combined.cpm, so rows from a previous run
                    ' do not survive. Thirteen named columns follow, and each trace point later
                    ' adds another tab-separated value.
                    IO.File.WriteAllText(DstFile, "Description" & vbTab & "Hostname" & vbTab & "Antenna #" & vbTab &
                                         "TimeStamp" & vbTab & "Chnl Pwr" & vbTab & "Pass/Fail" & vbTab & "Latitude" & vbTab &
                                         "Longitude" & vbTab & "OBW" & vbTab & "Start Freq" & vbTab & "Stop Freq" & vbTab & "Ref Level" & vbTab &
                                         "Trace Data" & vbCr & vbLf)

                    ' The second line is the Base64 output of Encrypt on a constant text with a
                    ' constant passphrase. Every input is fixed, so the line is the same on each
                    ' run.
                    IO.File.AppendAllText(DstFile, Encrypt("<486></486>" & "RendalorVision" & "RendalorVision" & "RendalorVision" &
                                                       "RendalorVision" & "RendalorVision" & "RendalorVision", "ENCRYPTION_PASSPHRASE") & vbCr & vbLf)
                Catch ex As Exception
                    strNotes = "There was an error writing to the destination." & vbCr & vbLf &
                        "Please check that the output path exists." & vbCr & vbLf &
                        "Could not process the request."
                    MsgBox(strNotes, MsgBoxStyle.Critical)
                    Exit Sub
                End Try
                ' These values live outside the file loop. If a file lacks one of the settings, it
                ' keeps the value read from the previous file.
                Dim intPercent As Integer = 0, lngStartFreq As Long = 0, lngStopFreq As Long = 0
                Dim strRefLevel As String = "", lngRBW As Long, trace(0) As Single, intPoints As Integer
                Dim intFilesSkipped As Integer = 0, intFilesProcessed As Integer = 0
                ' Freqs is a form member and is not cleared here, so channels found by earlier
                ' calls still count. The array has at least one slot and grows below as new
                ' channels appear.
                Dim bandFiles(Math.Max(Freqs.Count - 1, 0)) As Integer
                For Each strFile In Files
                    intPercent += 1
                    ' For example, the 3rd of 12 files gives 100*3/12 = 25. Min keeps the value
                    ' within the progress bar's 100 maximum.
                    pbCreateCPM.Value = Math.Min(100, 100 * intPercent / Files.Count)
                    Dim intChannel As Integer = 0, skipFile As Boolean = False
                    Try
                        Dim xmlDoc As New XmlDocument()
                        xmlDoc.Load(strFile)
                        ' strNotes becomes a row template. The %HOST%, %CHPWR%, %OCCBW%,
                        ' %STARTFREQ% and %STOPFREQ% placeholders are replaced per channel when
                        ' the row is written.
                        strNotes = "%HOST%"
                        Dim XmlElements As XmlNodeList = xmlDoc.GetElementsByTagName("Model")
                        strNotes &= vbTab & XmlElements(0).Attributes.GetNamedItem("value").Value ' Model Name
                        XmlElements = xmlDoc.GetElementsByTagName("ExternalSerialNumber")
                        strNotes &= "-" & XmlElements(0).Attributes.GetNamedItem("value").Value ' Serial number
                        ' .fmspa rows get antenna 0 here; .rsm rows take the antenna from the
                        ' SwitchAntennaMux setting in the loop below.
                        If strFile.EndsWith(".fmspa") Then strNotes &= vbTab & "0" '  Antenna #

                        ' Counts recognised settings; once all six have been seen, the scan stops
                        ' early. A setting is matched by its quoted name appearing anywhere in its
                        ' markup, and the first matching branch wins.
                        Dim cntFlag As Integer = 0
                        ' loop through setting tags
                        XmlElements = xmlDoc.GetElementsByTagName("Setting")
                        For Each Setting As XmlNode In XmlElements
                            If Setting.OuterXml.Contains("""SwitchAntennaMux""") Then
                                strNotes &= vbTab & Setting.Attributes.GetNamedItem("value").Value
                                cntFlag += 1
                            ElseIf Setting.OuterXml.Contains("""StartFrequency""") Then
                                Long.TryParse(Setting.Attributes.GetNamedItem("value").Value, lngStartFreq)
                                cntFlag += 1
                            ElseIf Setting.OuterXml.Contains("""StopFrequency""") Then
                                Long.TryParse(Setting.Attributes.GetNamedItem("value").Value, lngStopFreq)
                                cntFlag += 1
                            ElseIf Setting.OuterXml.Contains("""RBW""") Then
                                Long.TryParse(Setting.Attributes.GetNamedItem("value").Value, lngRBW)
                                cntFlag += 1
                            ElseIf Setting.OuterXml.Contains("""DisplayReferenceLevel""") Then
                                strRefLevel = Setting.Attributes.GetNamedItem("value").Value
                                cntFlag += 1
                            ElseIf Setting.OuterXml.Contains("""DisplayPointCount""") Then
                                Integer.TryParse(Setting.Attributes.GetNamedItem("value").Value, intPoints)
                                ' A point count larger than the file's byte length cannot be
                                ' genuine. Throwing sends the file to the catch block as skipped,
                                ' before ReDim can allocate a huge array.
                                If intPoints > New IO.FileInfo(strFile).Length Then
                                    Throw New InvalidDataException("DisplayPointCount exceeds the size of the file.")
                                End If
                                ReDim trace(intPoints - 1)
                                cntFlag += 1
                            End If
                            If cntFlag = 6 Then Exit For
                        Next

                        ' The flag becomes True when the pair is already known. Only unseen pairs
                        ' are appended, so Freqs holds distinct pairs in first-seen order.
                        Dim NewChannelFlag As Boolean = False
                        For Each Chnl As ChannelBand In Freqs
                            If Chnl.StartFreq = lngStartFreq AndAlso Chnl.StopFreq = lngStopFreq Then
                                NewChannelFlag = True
                                Exit For
                            End If
                        Next
                        If NewChannelFlag = False Then
                            Dim newChannel As ChannelBand
                            newChannel.StartFreq = lngStartFreq
                            newChannel.StopFreq = lngStopFreq
                            Freqs.Add(newChannel)
                        End If

                        XmlElements = xmlDoc.GetElementsByTagName("TimeStamp")
                        ' An element missing from the list gives Nothing, so reading its
                        ' attributes throws and the file is skipped.
                        Dim dateString As String = String.Format("{0}-{1}-{2} {3}:{4}:{5}",
                                                         XmlElements(0).Attributes.GetNamedItem("year").Value,
                                                         XmlElements(0).Attributes.GetNamedItem("month").Value,
                                                         XmlElements(0).Attributes.GetNamedItem("day").Value,
                                                         XmlElements(0).Attributes.GetNamedItem("hour").Value,
                                                         XmlElements(0).Attributes.GetNamedItem("minute").Value,
                                                         XmlElements(0).Attributes.GetNamedItem("second").Value)
                        Dim DateNow As Date = Date.Now
                        ' If the assembled text does not parse, DateNow keeps the current local
                        ' time.
                        Date.TryParse(dateString, DateNow)    ' convert result into Date, program assumes time is in UTC
                        ' Only the hour component of the current local UTC offset is added. For
                        ' example, an offset of -5 turns 10:00 into 05:00.
                        strNotes &= vbTab & DateAdd(DateInterval.Hour, TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Hours, DateNow) _
                            .ToString("yyyy-MM-dd HH:mm:ss") ' timestamp

                        ' Pass/fail is always written as 1; the channel power is filled in per
                        ' channel later.
                        strNotes &= vbTab & "%CHPWR%" & vbTab & "1"             ' channel power and pass/fail
                        XmlElements = xmlDoc.GetElementsByTagName("Latitude")
                        strNotes &= vbTab & XmlElements(0).Attributes.GetNamedItem("value").Value
                        XmlElements = xmlDoc.GetElementsByTagName("Longitude")
                        strNotes &= vbTab & XmlElements(0).Attributes.GetNamedItem("value").Value
                        strNotes &= vbTab & "%OCCBW%"

                        ' remaining output data: 
                        strNotes &= vbTab & "%STARTFREQ%" & vbTab & "%STOPFREQ%" & vbTab & strRefLevel

                        ' Selects the value attribute of each Point under any Trace whose name
                        ' contains Trace1. If there are more points than the trace array holds,
                        ' the indexer throws and the file is skipped.
                        Dim Points As XmlNodeList = xmlDoc.SelectNodes("//Traces/Trace[contains(@name,'Trace1')]/TraceData/Point/@value")
                        For idx As Integer = 0 To Points.Count - 1
                            Single.TryParse(Points(idx).Value, Sam.style, Sam.cinv, trace(idx))   ' culture handles different decimal and thousandths separator characters
                        Next
                    Catch ex As Exception
                        ' Any parse failure lands here. This includes a missing element, a bad
                        ' point count or too many points.
                        Console.WriteLine("Error processing file (skipped): " & strFile)
                        intFilesSkipped += 1
                        skipFile = True
                    End Try
                    ' A new channel may have just been appended to Freqs. ReDim Preserve grows the
                    ' counters to match without losing the counts so far.
                    If UBound(bandFiles) < Me.Freqs.Count - 1 Then
                        ReDim Preserve bandFiles(Me.Freqs.Count - 1)
                    End If
                    If skipFile = False Then
                        intFilesProcessed += 1
                        ' Every channel is scanned, but only the one whose pair equals this file's
                        ' pair writes a row. Freqs pairs are distinct, so each processed file adds
                        ' at most one row.
                        For intChannel = 0 To Me.Freqs.Count - 1
                            Dim newline As String = strNotes
                            If Me.Freqs(intChannel).StartFreq = lngStartFreq And Me.Freqs(intChannel).StopFreq = lngStopFreq Then
                                Dim chnlPower As Double = 0             ' total energy in mW but converted to dBm before storage (as required for .CPM files)

                                For Count As Integer = 0 To trace.Count - 1 Step 1
                                    ' Converts each dBm level to milliwatts before summing; for
                                    ' example, -30 dBm adds 10^-3 = 0.001 mW.
                                    chnlPower += 10 ^ (trace(Count) / 10)
                                    newline &= vbTab & trace(Count).ToString("F2")       ' store trace level data in newline variable to write later
                                Next

                                ' convert Power in milliWatts to dBm
                                chnlPower *= (lngStopFreq - lngStartFreq) / lngRBW * (1.128 / trace.Count)     ' energy in channel based on spectrum analyzer to ...
                                chnlPower = 10 * Math.Log10(chnlPower)                  ' ... get AverageChannelPower for settings and results

                                ' The host label uses the zero-based channel index, so the first
                                ' channel is written as RSM_File_0, even for .fmspa input.
                                newline = newline.Replace("%HOST%", "RSM_File_" & intChannel.ToString)
                                newline = newline.Replace("%CHPWR%", chnlPower.ToString("F2"))
                                newline = newline.Replace("%STARTFREQ%", (lngStartFreq / MHz).ToString("F6"))   ' convert to MHz scale
                                newline = newline.Replace("%STOPFREQ%", (lngStopFreq / MHz).ToString("F6"))
                                newline = newline.Replace("%OCCBW%", "")

                                ' Each row is appended with its own open and close of the output
                                ' file.
                                IO.File.AppendAllText(DstFile, newline & vbCr & vbLf)
                                bandFiles(intChannel) += 1
                                intChannel += 1
                            End If
                        Next
                    End If
                    ' Cleared so that the next file starts a fresh template.
                    strNotes = ""
                Next
                strNotes = "Created file: " & DstFile & vbCr & vbLf &
                    "File processed:  " & intFilesProcessed & " of " & Files.Count.ToString & vbCr & vbLf
                strNotes &= "Files skipped:   " & intFilesSkipped & vbCr & vbLf
                ' Channels are numbered from 1 here, while the host labels above start at 0.
                ' Channels carried over from earlier calls are listed as well, with this run's
                ' count.
                For idx = 0 To Me.Freqs.Count - 1
                    strNotes &= "  Channel " & (idx + 1).ToString & " (" &
                        Sam.FormatFrequency(Me.Freqs(idx).StartFreq) & " - " & Sam.FormatFrequency(Me.Freqs(idx).StopFreq) &
                        "): " & bandFiles(idx) & vbCr & vbLf
                Next
                MsgBox(strNotes, MsgBoxStyle.Information)
            Else
                Console.WriteLine("Could not find any .RSM files in the specified folder.")
            End If
        Else
            Console.WriteLine("Specified folder does not exist.")
        End If
        ' Resets the progress bar on every path that reaches the end of the method.
        pbCreateCPM.Value = 0
    End Sub
    ''' <summary>
    ''' Derives a key from the passphrase and salt with Rfc2898DeriveBytes, encrypts the UTF-8 bytes
    ''' with Rijndael in CBC mode, and returns Base64. Every setting is fixed, so the same text and
    ''' passphrase always produce the same output.
    ''' </summary>
    Friend Function Encrypt(plainText As String, Optional ByVal passPhrase As String = "ENCRYPTION_PASSPHRASE") As String
        Dim saltValue As String = "SALT_PLACEHOLDER", initVector As String = "@4e5F6g1B2c3D7H8"
        Dim passwordIterations As Integer = 3, keySize As Integer = 256
        Dim initVectorBytes As Byte() = Encoding.ASCII.GetBytes(initVector)   ' Convert strings into byte arrays. Let us assume that strings only contain ASCII codes. If strings include Unicode characters,use Unicode,UTF7, or UTF8 encoding.
        Dim saltValueBytes As Byte() = Encoding.ASCII.GetBytes(saltValue)
        Dim plainTextBytes As Byte() = Encoding.UTF8.GetBytes(plainText) ' Convert our plaintext into a byte array.
        Dim password As New Rfc2898DeriveBytes(passPhrase, saltValueBytes, passwordIterations)    ' First, we must create a password,from which the key will be derived.
        ' keySize \ 8 = 32 bytes, the length of a 256-bit key.
        Dim keyBytes As Byte() = password.GetBytes(keySize \ 8)
        Dim symmetricKey As New RijndaelManaged() ' Create uninitialized Rijndael encryption object.
        symmetricKey.Mode = CipherMode.CBC '  It is reasonable to set encryption mode to Cipher Block Chaining (CBC). Use default options for other SymmetricAlgorithm parameters not specified here (e.g. padding mode).
        ' The IV must match the block size, which defaults to 128 bits. The IV text is 16 ASCII
        ' characters, giving exactly 16 bytes.
        Dim encryptor As ICryptoTransform = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes)
        Dim memoryStream As New MemoryStream() ' Define memory stream which will be used to hold encrypted data.
        Dim cryptoStream As New CryptoStream(memoryStream, encryptor, CryptoStreamMode.Write) ' Define cryptographic stream in write mode for encryption.
        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)    ' Start encrypting. 
        ' Writes the final padded block. Without this call, the last block would be missing from
        ' the memory stream before ToArray reads it.
        cryptoStream.FlushFinalBlock()    ' Finish encrypting.
        Dim cipherTextBytes As Byte() = memoryStream.ToArray()      ' Convert our encrypted data from a memory stream into a byte array.
        memoryStream.Close()    ' Close both streams.
        cryptoStream.Close()
        ' The ciphertext is the plaintext rounded up to the next 16-byte block. For example, 20
        ' bytes become 32, which encode to 44 Base64 characters.
        Dim cipherText As String = Convert.ToBase64String(cipherTextBytes)      ' Convert encrypted data into a base64-encoded string.
        ' Dispose and return cipher to calling function
        password.Dispose()
        symmetricKey.Dispose()
        encryptor.Dispose()
        memoryStream.Dispose()
        cryptoStream.Dispose()
        Return cipherText
    End Function

    ''' <summary>
    ''' One handler for all three display checkboxes. It redraws only CurrentTrace, and a running
    ''' live capture picks up the new flags on its next tick.
    ''' </summary>
    Private Sub chkDisplayMinHold_CheckedChanged(sender As Object, e As EventArgs) Handles chkDisplayMean.CheckedChanged, chkDisplayMaxHold.CheckedChanged, chkDisplayMinHold.CheckedChanged
        pctrTrace.BackgroundImage = DrawTrace(CurrentTrace, pctrTrace.ClientSize.Width, pctrTrace.ClientSize.Height,
                                          Color.Yellow, chkDisplayMaxHold.Checked, chkDisplayMinHold.Checked, chkDisplayMean.Checked)
    End Sub

    Private Sub radioLiveTrace_CheckedChanged(sender As Object, e As EventArgs) Handles radioLiveTrace.CheckedChanged
        ' Selecting live mode copies the remote host into the live URL and seeds the antenna from
        ' the selected list row before showing the setup panel. Leaving live mode stops polling.
        If radioLiveTrace.Checked Then
            txtLiveURL.Text = txtRemoteHostName.Text
            Dim selAntenna As Integer = 1
            ' The antenna is read from the second column's text only when exactly one row is
            ' selected and that text is an integer; otherwise it defaults to 1.
            If lvCPMFilelist.SelectedItems.Count = 1 AndAlso
                Integer.TryParse(lvCPMFilelist.SelectedItems(0).SubItems(1).Text, selAntenna) Then
                ' Clamped to the control's range, because setting Value outside Minimum..Maximum
                ' throws ArgumentOutOfRangeException.
                updnLiveAntenna.Value = Math.Min(Math.Max(selAntenna, updnLiveAntenna.Minimum), updnLiveAntenna.Maximum)
                UpDownSetValue(updnLiveAntenna, selAntenna)
            Else
                updnLiveAntenna.Value = 1
            End If
            pnlLiveSetup.Visible = True
        Else
            timerLiveCapture.Stop()
        End If
    End Sub

    Private Sub RefreshFileListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshFileListToolStripMenuItem.Click
        LoadLocalFileList(txtLocalFolder.Text)
    End Sub

    Private Sub FileToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles FileToolStripMenuItem.DropDownOpening
        ' Re-evaluated each time the File menu opens, so refreshing is offered only in
        ' local-folder mode.
        RefreshFileListToolStripMenuItem.Enabled = (comboFileLocation.SelectedIndex = Sam.FileModes.LocalFolder)
    End Sub

    Private Sub LockRemoteFileDeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LockRemoteFileDeleteToolStripMenuItem.Click
        ' The password is requested only while none is set. InputBox returns an empty string on
        ' Cancel, which leaves the feature unprotected.
        If strDeleteRemotePassword.Length = 0 Then
            Dim strPwd As String = InputBox("You may protect this feature from being activated." & vbCrLf & vbCrLf &
                                                "This is optional. Leave blank to leave unprotected." & vbCrLf & vbCrLf &
                                                "To control who can delete files from a Remote Spectrum Monitor, please enter a password.",
                                                "Enter Password")
            If strPwd.Length > 0 Then strDeleteRemotePassword = strPwd
        End If
        Dim hMenu As IntPtr = IntPtr.Zero
        ' Without user32 (Mono on Linux) there is no system menu to mark; the lock itself still works.
        Try : hMenu = GetSystemMenu(Me.Handle, False) : Catch ex As TypeLoadException : End Try
        ' Currently locked: unlock, with a password check if one is set. Currently unlocked: lock,
        ' and mark the system menu item as checked.
        If boolLockRemoteDelete = True Then
            If strDeleteRemotePassword.Length > 0 Then
                Dim strPwd As String = InputBox("This feature is password protected." & vbCrLf & vbCrLf &
                                                "Please enter the password to unlock Remote File Delete.",
                                                "Enter Password")
                ' Blank input or Cancel never unlocks. The comparison is ordinal and
                ' case-sensitive.
                If strPwd.Length > 0 AndAlso String.Equals(strPwd, strDeleteRemotePassword, StringComparison.Ordinal) Then boolLockRemoteDelete = False ' Password valid, able to unlock
            Else
                boolLockRemoteDelete = False
            End If
            ' The flags omit MF_CHECKED, so rewriting the item also clears its check mark.
            If boolLockRemoteDelete = False Then ' Password valid and unlocked > change 'menu item' text and enable the button
                Dim NewCmdText As String = "Lock Remote File Delete"
                If hMenu <> IntPtr.Zero Then ModifyMenu(hMenu, SystemMenus.LockDelete, MenuFlags.MF_BYCOMMAND, SystemMenus.LockDelete, NewCmdText)
                bttnDeleteRMS.Enabled = True
            End If
        Else
            boolLockRemoteDelete = True
            Dim NewCmdText As String = "Unlock Remote File Delete"
            If hMenu <> IntPtr.Zero Then ModifyMenu(hMenu, SystemMenus.LockDelete, MenuFlags.MF_BYCOMMAND Or MenuFlags.MF_CHECKED, SystemMenus.LockDelete, NewCmdText)
            bttnDeleteRMS.Enabled = False
        End If
        ' Makes the delete button follow the final lock state in every branch; for example, a
        ' wrong password leaves it disabled.
        bttnDeleteRMS.Enabled = Not boolLockRemoteDelete
    End Sub

    ''' <summary>
    ''' Each tick requests trace 1 with a 5000 timeout. The frequency settings are copied from
    ''' CurrentTrace, so the drawing keeps the scale of the loaded trace.
    ''' </summary>
    Private Sub timerLiveCapture_Tick(sender As Object, e As EventArgs) Handles timerLiveCapture.Tick
        ' Live results. Using CurrentTrace as source for frequency settings
        Dim strData As String = SendSCPI("trace? 1", txtLiveURL.Text, 5000)    ' Could be trace 2 or trace 3 instead.
        Dim tmpTrace As New TraceDescription With {.Antenna = CInt(updnLiveAntenna.Value),
                                                  .CenterFreq = CurrentTrace.CenterFreq,
                                                  .Description = "Live", .DeltaMarker = 0L,
                                                  .GPS = New PointF(0.0F, 0.0F),
                                                  .Marker = 0L, .Model = CurrentTrace.Model,
                                                  .RBW = CurrentTrace.RBW, .Span = CurrentTrace.Span,
                                                  .StartFreq = CurrentTrace.StartFreq, .StopFreq = CurrentTrace.StopFreq,
                                                  .RefLevel = CurrentTrace.RefLevel, .SweepMode = "Normal",
                                                  .TotalPower = 0.0F}
        Dim vc As Integer
        ' Handles a definite-length block header: '#', then one digit n giving how many length
        ' digits follow. Skipping n+2 characters removes the header; for example, "#3120..." has
        ' n=3 and the data starts after "#3120". If the digit fails to parse, the text is left
        ' unchanged.
        If strData.StartsWith("#") Then
            vc = 0
            If Integer.TryParse(strData.Substring(1, 1), vc) AndAlso vc + 2 < strData.Length Then strData = strData.Substring(vc + 2)
        End If
        Dim max As Single = Single.MinValue
        Dim SplitData As String() = strData.Split(",")
        ' One array entry per comma-separated field. A field that fails to parse stays 0, and an
        ' empty reply yields a single zero point.
        ReDim tmpTrace.DataArray(SplitData.Length - 1)
        For CTR = 0 To SplitData.Length - 1
            If Single.TryParse(SplitData(CTR), NumberStyles.Any, ci, tmpTrace.DataArray(CTR)) AndAlso tmpTrace.DataArray(CTR) > max Then
                max = tmpTrace.DataArray(CTR)
            End If
        Next
        GetOBWnChnlPwr(tmpTrace)
        tmpTrace.TracePoints = SplitData.Length
        pctrTrace.BackgroundImage = DrawTrace(tmpTrace, pctrTrace.ClientSize.Width, pctrTrace.ClientSize.Height,
                                                  Color.Yellow, chkDisplayMaxHold.Checked, chkDisplayMinHold.Checked, chkDisplayMean.Checked)
    End Sub

    ''' <summary>
    ''' Builds one semicolon-joined SCPI string: antenna route, normal trace, continuous sweep,
    ''' frequency range and bandwidths. It is sent once before the timer starts, so polling begins
    ''' only after configuration.
    ''' </summary>
    Private Sub bttnLiveOk_Click(sender As Object, e As EventArgs) Handles bttnLiveOk.Click
        pnlLiveSetup.Visible = False
        Dim sendCmd As String = String.Format(":ROUTe:INPut:CLOSe {0}", updnLiveAntenna.Text)      '  sendCmd is the string which will contain the corresponding SCPI commands as we modify it. The actual sending of SCPI commands happens at the 'SendSCPI(sendCmd...' statement below.
        sendCmd &= String.Format(";:TRACe1:TYPE NORMal")
        sendCmd &= String.Format(";:INITiate:CONTinuous 1")
        sendCmd &= String.Format(";:SENSe:FREQuency:STARt {0}", CurrentTrace.StartFreq)     ' Changes view (FreqStart and FreqStop)
        sendCmd &= String.Format(";:SENSe:FREQuency:STOP {0}", CurrentTrace.StopFreq)
        ' With RBW 0 (auto), RBW and VBW are chosen from the span, with VBW about a third of RBW
        ' in every branch. For example, a span of 5,000,000 falls in the second branch, giving 100
        ' kHz and 30 kHz. Because every test uses a strict >, a span of exactly 10,000,000 also
        ' lands there.
        If CurrentTrace.RBW = 0 Then        ' if setting auto-set RBW, the RBW value is 0.
            Dim tmpSpan As Double = CurrentTrace.StopFreq - CurrentTrace.StartFreq
            If tmpSpan > 10000000 Then
                sendCmd &= String.Format(";:SENSe:BANDwidth:RESolution 300 kHz")
                sendCmd &= String.Format(";:SENSe:BANDwidth:VIDeo 100 kHz")
            ElseIf tmpSpan > 3000000 Then
                sendCmd &= String.Format(";:SENSe:BANDwidth:RESolution 100 kHz")
                sendCmd &= String.Format(";:SENSe:BANDwidth:VIDeo 30 kHz")
            ElseIf tmpSpan > 2000000 Then
                sendCmd &= String.Format(";:SENSe:BANDwidth:RESolution 30 kHz")
                sendCmd &= String.Format(";:SENSe:BANDwidth:VIDeo 10 kHz")
            ElseIf tmpSpan > 500000 Then
                sendCmd &= String.Format(";:SENSe:BANDwidth:RESolution 10 kHz")
                sendCmd &= String.Format(";:SENSe:BANDwidth:VIDeo 3 kHz")
            ElseIf tmpSpan > 200000 Then
                sendCmd &= String.Format(";:SENSe:BANDwidth:RESolution 3 kHz")
                sendCmd &= String.Format(";:SENSe:BANDwidth:VIDeo 1 kHz")
            ElseIf tmpSpan > 30000 Then
                sendCmd &= String.Format(";:SENSe:BANDwidth:RESolution 1 kHz")
                sendCmd &= String.Format(";:SENSe:BANDwidth:VIDeo 300 Hz")
            ElseIf tmpSpan > 10000 Then
                sendCmd &= String.Format(";:SENSe:BANDwidth:RESolution 300 Hz")
                sendCmd &= String.Format(";:SENSe:BANDwidth:VIDeo 100 Hz")
            Else
                sendCmd &= String.Format(";:SENSe:BANDwidth:RESolution 10 Hz")
                sendCmd &= String.Format(";:SENSe:BANDwidth:VIDeo 3 Hz")
            End If
        Else
            ' The trace's own numbers are sent without a unit suffix.
            sendCmd &= String.Format(";:SENSe:BANDwidth:RESolution {0}", CurrentTrace.RBW)
            sendCmd &= String.Format(";:SENSe:BANDwidth:VIDeo {0}", CurrentTrace.VBW)
        End If
        SendSCPI(sendCmd, txtLiveURL.Text, 5000)
        timerLiveCapture.Start()
    End Sub

    Private Sub bttnLiveCancel_Click(sender As Object, e As EventArgs) Handles bttnLiveCancel.Click
        ' Hides the panel and stops polling, then returns the view to single-trace mode.
        pnlLiveSetup.Visible = False
        timerLiveCapture.Stop()
        RadioTraceSingle.Checked = True
    End Sub

End Class

''' <summary>
''' A mutable 3D point; the rotate and project methods return new points and leave this one
''' unchanged.
''' </summary>
Public Class Point3D
    Protected m_x As Double
    Protected m_y As Double
    Protected m_z As Double

    Public Sub New(x As Double, y As Double, z As Double)
        Me.X = x
        Me.Y = y
        Me.Z = z
    End Sub

    Public Property X() As Double
        Get
            Return Me.m_x
        End Get
        Set(value As Double)
            Me.m_x = value
        End Set
    End Property

    Public Property Y() As Double
        Get
            Return Me.m_y
        End Get
        Set(value As Double)
            Me.m_y = value
        End Set
    End Property

    Public Property Z() As Double
        Get
            Return Me.m_z
        End Get
        Set(value As Double)
            Me.m_z = value
        End Set
    End Property

    ''' <summary>
    ''' Rotates about the X axis by whole degrees. For example, (0,1,0) turned by 90 becomes about
    ''' (0,0,1).
    ''' </summary>
    Public Function RotateX(angle As Integer) As Point3D
        Dim rad As Double = angle * Math.PI / 180
        Dim cosa As Double = Math.Cos(rad)
        Dim sina As Double = Math.Sin(rad)
        Dim newY As Double = Me.Y * cosa - Me.Z * sina
        Dim newZ As Double = Me.Y * sina + Me.Z * cosa
        Return New Point3D(Me.X, newY, newZ)
    End Function

    ''' <summary>
    ''' Rotates about the Y axis; for example, (1,0,0) turned by 90 becomes about (0,0,-1).
    ''' </summary>
    Public Function RotateY(angle As Integer) As Point3D
        Dim rad As Double = angle * Math.PI / 180
        Dim cosa As Double = Math.Cos(rad)
        Dim sina As Double = Math.Sin(rad)
        Dim newZ As Double = Me.Z * cosa - Me.X * sina
        Dim newX As Double = Me.Z * sina + Me.X * cosa
        Return New Point3D(newX, Me.Y, newZ)
    End Function

    ''' <summary>
    ''' Rotates about the Z axis; for example, (1,0,0) turned by 90 becomes about (0,1,0).
    ''' </summary>
    Public Function RotateZ(angle As Integer) As Point3D
        Dim rad As Double = angle * Math.PI / 180
        Dim cosa As Double = Math.Cos(rad)
        Dim sina As Double = Math.Sin(rad)
        Dim newX As Double = Me.X * cosa - Me.Y * sina
        Dim newY As Double = Me.X * sina + Me.Y * cosa
        Return New Point3D(newX, newY, Me.Z)
    End Function

    ''' <summary>
    ''' Perspective projection: X and Y are scaled by fov/(viewDistance+Z) and centred in the view,
    ''' and Z passes through unchanged. The parameters are untyped, so the arithmetic is late-bound.
    ''' Example: width 200, height 100, fov 256, distance 4 and point (1,1,0) give factor 64 and the
    ''' point (164,114,0).
    ''' </summary>
    Public Function Project(viewWidth, viewHeight, fov, viewDistance) As Point3D
        Dim factor As Double = fov / (viewDistance + Me.Z)
        Dim newX As Double = Me.X * factor + viewWidth / 2
        Dim newY As Double = Me.Y * factor + viewHeight / 2
        Return New Point3D(newX, newY, Me.Z)
    End Function
End Class


''' <summary>
''' Sets double-buffered user painting so the form draws off-screen before display; UpdateStyles
''' applies the new styles to the existing window.
''' </summary>
Class TheForm : Inherits Form

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        UpdateStyles()
    End Sub
End Class

''' <summary>
''' P/Invoke declarations for reading and writing a window's extended style, which exist only where
''' user32.dll does.
''' </summary>
Public Class User32Wrappers
    Public Enum GWL As Integer
        ''' <summary>
        ''' -20 is the index that selects the extended window style.
        ''' </summary>
        ExStyle = (-20)
    End Enum

    Public Enum WS_EX As Integer
        Transparent = &H20
        Layered = &H80000
    End Enum

    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Public Shared Function GetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As GWL) As Integer
    End Function

    ''' <summary>
    ''' Returns the previous style value. To add a flag, OR it into the value read by GetWindowLong.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Public Shared Function SetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As GWL, ByVal dwNewLong As WS_EX) As Integer
    End Function
End Class

''' <summary>
''' Sorts ListView rows by one column. Column 0 compares text with integers zero-padded, column 3
''' compares frequency values, and any other column compares numbers.
''' </summary>
Class ListViewItemComparerFileViewer
    Implements IComparer
    Private col As Integer

    Public Sub New()
        col = 0
    End Sub

    Public Sub New(ByVal column As Integer)
        col = column
    End Sub
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim returnVal As Integer = -1
        ' If either row lacks the column, -1 is returned and x sorts first.
        If col >= CType(x, ListViewItem).SubItems.Count Then Return -1
        If col >= CType(y, ListViewItem).SubItems.Count Then Return -1
        If col = 0 Then
            Dim str1 As String = FixIntegers(CType(x, ListViewItem).SubItems(col).Text)
            Dim str2 As String = FixIntegers(CType(y, ListViewItem).SubItems(col).Text)
            ' String.Compare here is culture-aware and case-sensitive.
            returnVal = String.Compare(str1, str2)
        ElseIf col = 3 Then     ' channel column
            Dim val1 As Single = FrequencyValue(CType(x, ListViewItem).SubItems(col).Text, Nothing)
            Dim val2 As Single = FrequencyValue(CType(y, ListViewItem).SubItems(col).Text, Nothing)
            Return Math.Sign(val1 - val2)
        Else
            Dim val1 As Single, val2 As Single
            ' Text that fails to parse counts as 0, so such rows sort with zero values.
            Single.TryParse(CType(x, ListViewItem).SubItems(col).Text, NumberStyles.Any, ci, val1)
            Single.TryParse(CType(y, ListViewItem).SubItems(col).Text, NumberStyles.Any, ci, val2)
            Return Math.Sign(val1 - val2)
        End If
        Return returnVal
    End Function

    ''' <summary>
    ''' Pads each space-separated integer token to eight digits so that plain text order matches
    ''' numeric order. For example, "File 9" versus "File 10" becomes "File 00000009" versus "File
    ''' 00000010". Tokens longer than eight digits keep their width.
    ''' </summary>
    Private Function FixIntegers(str As String) As String
        Dim strArray As String() = str.Split(" ")
        Dim retval As String = "", IntVal As Integer = 0
        For Each item In strArray
            If IsNumeric(item) AndAlso Integer.TryParse(item, IntVal) Then item = IntVal.ToString("D8")
            retval &= item & " "
        Next
        Return retval.Trim
    End Function
End Class
