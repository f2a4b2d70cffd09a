Imports System.ComponentModel
Imports System.Globalization
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Text
Module modMonitor

    Public Const kHz As Long = 1000
    Public Const MHz As Long = 1000000 'Frequency constants for conversion between kHz, MHz, and GHz
    Public Const GHz As Long = 1000000000
    Public Const c4MHZ As Long = 4000000
    Public Const c25MHZ As Long = 25000000
    Public Const SpeedOfLight As Long = 299792458 'Speed of Light 299,792,458 m/s

#Region "Windows Functions for TextBox, ListBox, and TreeView"

    Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Int32, ByVal wMsg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As Int32
    Declare Function SetTabs Lib "user32" Alias "SendMessageA" (ByVal hWnd As System.IntPtr, ByVal wMsg As Int32, ByVal wParam As System.IntPtr, ByVal lParam As System.IntPtr) As Int32

    Friend Const EM_GETFIRSTVISIBLELINE As Int32 = &HCE
    Friend Const LB_SETTABSTOPS As Int32 = &H192

#End Region

#Region "Alarm Functions"


#End Region

#Region "Global Data Structures, Variables, and Classes"
    Public ProcessCount As Integer 'Number of processes checked in the current interval. This variable is incremented in the Monitor function and checked in the ProcessTimer_Tick event

    Public ProcessRunning As Boolean 'Flag that is set when a process thread is running
    Public StopProcessing As Boolean 'Flag that indicates to the process thread to stop looping through its task.

    Public MainForm As frmVisionMonitor

    Public sCurrentCulture As String = Threading.Thread.CurrentThread.CurrentCulture.Name

    Public ci As System.Globalization.CultureInfo = New CultureInfo(sCurrentCulture)

    Public SystemDot As String = ci.NumberFormat.NumberDecimalSeparator

    Public MonitorStatus As ErrorFlag = ErrorFlag.None

    Public boolIgnoreBusy As Boolean = False


    Public FailureCount As Integer = 0

    Public EmailDetailReport As Boolean = False   'true = detail report runs with daily report
    Public EmailFromAddress As String = "VisionMonitor@monitor.example" 'Read from Vision.config file
    Public ExecuteOnViolation As Boolean = False
    Public ExecuteAppPath As String = ""
    Public strAlarmFile As String = Application.StartupPath & "\Alarm.wav"
    Public boolPlayAlarm As Boolean = False     'Indicate that an alarm sound should be played on the MainTab Check Chart
    Public MaxChannelCount As Integer = 24      'This gets set while reading the monitor site data so it ends up being the
    'number of channels in the largest configured monitor site

    'Structures to hold site monitor info and site status data for the overview grid for each site.
    Public Structure MonitorInfo
        Public Name As String
        Public URL As String
        Public Latitude As Double
        Public Longitude As Double
        Public Description As String
    End Structure

    Public Structure TimeChartCell
        Public Selected As Boolean
        Public State As Byte
        Public TimeStamp As DateTime
        Public TraceIndex As Integer
    End Structure


    Public Structure ChannelData  'Structure that allows each channel to keep track of its own trace pass/fail status.
        Public MonitorName As String
        Public Latitude As Double
        Public Longitude As Double
        Public Channel As Integer
        Public TraceCount As Integer 'Number of traces
        Public TraceTable As String
        Public Traces() As String 'Array of trace data
        Public TraceIDs() As Long 'Trace ID in database. This can be used to retrieve more trace detail like Ref Level, RBW, VBW, Averaging,
        'Detection... See Database class TracePlot object.
        Public Times() As String 'Array of trace time strings returned from database. Can convert to more or less verbose formats.
        Public Status() As Boolean 'Array of values to determine if a specific trace violated the mask. 'True' = pass, 'False' = fail
        Public StartFreq() As Double 'Array of trace start frequencies Hz 
        Public StopFreq() As Double 'Array of trace stop frequencies Hz
        Public RefLevel() As Single 'Array of reference levels
        Public MaskName As String
        Public Mask() As MaskSegment
        Public Passed As Integer
        Public Failed As Integer
        Public URL As String
        Public CarrierFreq As Long      'The monitored carrier (center) frequency 

    End Structure
    Public Structure EmailRecipient
        Public Address As String
        Public DayNotification As Boolean       'True = send a daily report email to this recipient on failure.
        Public WeekNotification As Boolean      'True = send a weekly report email to this recipient on failure.
    End Structure

    Public ReportSweepCount As Integer = 0
    Public FailPercentThreshold As Single = 0.0
    Public boolFailThreshold As Boolean = False
    Friend MailRatesDescription = New Dictionary(Of MailRates, String) From {
        {MailRates.Sweep, "Every Sweep"},
        {MailRates.Hourly, "Every Hour"},
        {MailRates.FourHours, "Every 4 Hours"},
        {MailRates.Never, "Never"}
    }
    Friend EmailSendRate As MailRates = MailRates.Hourly
    Private LastFailInterval As DateTime = Now
    Friend DailyEmailTime As DateTime = DateTime.Now

#End Region

    Public Function caPercent(value As Single, digits As Integer) As String
        Return FormatPercent(value, digits).Replace(".", SystemDot)
    End Function

#Region "Cryptography Functions"

    Public Function Encrypt(plainText As String) As String
        Dim passPhrase As String = "PASSPHRASE_PLACEHOLDER"       ' can be any string
        ' salt can be any string. A salt is random data that can be used
        ' as an additional input to a one-way function that hashes a 
        ' password or passphrase. The main function of a salt is to 
        ' defend against dictionary attacks or against its hashed 
        ' equivalent, a pre-computed rainbow table attack.
        Dim saltValue As String = "SALT_PLACEHOLDER"        ' can be any string
        Dim hashAlgorithm As String = "IV_PLACEHOLDER_17"
        Dim passwordIterations As Integer = 3
        Dim keySize As Integer = 256 ' can be 128, 192, or 256

        ' Convert strings defining encryption key characteristics into byte
        ' arrays. Let us assume that strings only contain ASCII codes.
        ' If strings include Unicode characters, use Unicode, UTF7, or UTF8
        ' encoding.
        Dim initVectorBytes As Byte() = Encoding.ASCII.GetBytes(hashAlgorithm)

        Dim saltValueBytes As Byte() = Encoding.ASCII.GetBytes(saltValue)

        ' Convert our plaintext into a byte array. Let us assume that 
        ' plaintext contains UTF8-encoded characters.
        Dim plainTextBytes As Byte() = Encoding.UTF8.GetBytes(plainText)

        ' First, we must create a password, from which the key will be 
        ' derived. This password will be generated from the specified 
        ' passphrase and salt value. Password creation can be done in
        ' several iterations.
        Dim password As Rfc2898DeriveBytes = New Rfc2898DeriveBytes(
                    passPhrase, saltValueBytes, passwordIterations)

        ' Use the password to generate pseudo-random bytes for the encryption
        ' key. Specify the size of the key in bytes (instead of bits).
        Dim keyBytes As Byte() = password.GetBytes(keySize \ 8)

        ' Create uninitialized Rijndael encryption object.
        Dim symmetricKey As RijndaelManaged = New RijndaelManaged() With {
            .Mode = CipherMode.CBC}

        ' It is reasonable to set encryption mode to Cipher Block Chaining
        ' (CBC). Use default options for other symmetric key parameters.
        ' Generate encryptor from the existing key bytes and initialization 
        ' vector. Key size will be defined based on the number of the key 
        ' bytes.
        Dim encryptor As ICryptoTransform = symmetricKey.CreateEncryptor(
                    keyBytes, initVectorBytes)

        ' Define memory stream which will be used to hold encrypted data.
        Dim memoryStream As System.IO.MemoryStream =
                                    New System.IO.MemoryStream()

        ' Define memory stream which will be used to hold encrypted data.
        Dim cryptoStream As CryptoStream = New CryptoStream(memoryStream,
                                          encryptor,
                                          CryptoStreamMode.Write)

        ' Start encrypting.
        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)

        ' Finish encrypting.
        cryptoStream.FlushFinalBlock()

        ' Convert our encrypted data from a memory stream into a byte array.
        Dim cipherTextBytes As Byte() = memoryStream.ToArray()

        ' Close both streams.
        memoryStream.Close()
        cryptoStream.Close()
        Dim cipherText As String = Convert.ToBase64String(cipherTextBytes)
        memoryStream.Dispose()
        cryptoStream.Dispose()
        encryptor.Dispose()
        symmetricKey.Dispose()
        password.Dispose()

        ' Convert encrypted data into a base64-encoded string.
        Return cipherText
    End Function
    Public Function Decrypt(cipherText As String) As String
        ' This other key is used to decrypt the password later. 
        ' This allows us to use a hard-coded password for servers
        Dim passPhrase As String = "PASSPHRASE_PLACEHOLDER"
        ' (any string can be used here)
        ' salt can be any string. A salt is random data that can be used as an 
        ' additional input to a one-way function that hashes a password or 
        ' passphrase. The main function of a salt is to defend against
        ' dictionary attacks or against its hashed equivalent, a pre-computed 
        ' rainbow table attack.
        Dim saltValue As String = "SALT_PLACEHOLDER" ' can be any string
        Dim hashAlgorithm As String = "IV_PLACEHOLDER_17"
        ' passwordIterations specifies the number of passwords to generate
        '  before generating the key.
        Dim passwordIterations As Integer = 3
        ' keySize specifies the size of the key to generate in bit length.
        Dim keySize As Integer = 256
        ' Before we can decrypt any data, we need to create an instance and
        ' initialize it with the same parameters as those used to encrypt 
        ' our data. Let us convert parameters into byte format.
        Dim initVectorBytes As Byte() = Encoding.ASCII.GetBytes(hashAlgorithm)
        Dim saltValueBytes As Byte() = Encoding.ASCII.GetBytes(saltValue)
        ' Convert our ciphertext into a byte array.
        Dim cipherTextBytes As Byte() = Convert.FromBase64String(cipherText)
        ' First, we must create a password, from which the key will be derived.
        ' This password will be generated from the specified passphrase and salt
        ' value. Password creation can be done in several iterations.
        Dim password As Rfc2898DeriveBytes = New Rfc2898DeriveBytes(passPhrase, saltValueBytes, passwordIterations)
        ' Use the password to generate pseudo-random bytes for the encryption
        ' key. Specify the size of the key in bytes (instead of bits).
        Dim keyBytes As Byte() = password.GetBytes(keySize \ 8)
        ' Define buffer to hold the decrypted data.
        Dim plainTextBytes(-1) As Byte
        ' Define int to hold number of decrypted bytes
        Dim decryptedByteCount As Integer = 0
        ' Create uninitialized Rijndael encryption object.
        Dim symmetricKey As New RijndaelManaged()
        symmetricKey.Mode = CipherMode.CBC

        Try
            ' It is reasonable to set encryption mode to Cipher Block Chaining
            ' (CBC). Use default options for other symmetric key parameters.
            ' Generate decryptor from the existing key bytes and initialization 
            ' vector. Key size will be defined based on the number of the key 
            ' bytes.

            Dim decryptor As ICryptoTransform = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes)
            ' Define memory stream which will be used to hold encrypted data.
            Dim memoryStream As IO.MemoryStream = New IO.MemoryStream(cipherTextBytes)
            ' Define memory stream which will be used to hold encrypted data.
            Dim cryptoStream As CryptoStream = New CryptoStream(memoryStream,
                                    decryptor,
                                    CryptoStreamMode.Read)
            ' Since at this point we don't know what the size of decrypted data
            ' will be, allocate the buffer long enough to hold ciphertext;
            ' plaintext is never longer than ciphertext.
            ReDim plainTextBytes(cipherTextBytes.Length - 1)
            ' Start decrypting.    
            decryptedByteCount = cryptoStream.Read(plainTextBytes,
                                                        0,
                                                        plainTextBytes.Length)
            ' Close both streams.
            memoryStream.Close()
            cryptoStream.Close()
            memoryStream.Dispose()
            cryptoStream.Dispose()
            symmetricKey.Dispose()
            password.Dispose()
            decryptor.Dispose()
        Catch ex As Exception
            LogMessage(ex.Message, "", True)
        End Try
        ' Return decrypted string.
        Return Encoding.UTF8.GetString(plainTextBytes, 0, decryptedByteCount)
    End Function

#End Region

    Public EmailList As List(Of EmailRecipient) = New List(Of EmailRecipient)
    Public MaskViolationList As List(Of Failures) = New List(Of Failures)
    Public NetworkFailList As List(Of Failures) = New List(Of Failures)
    Public AppDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Vision"
    Public VisionConfigFile As String = AppDataPath & "\CommonConfig"
    Public VisionEmailFile As String = AppDataPath & "\Vision.vel"

    Public MyDocs As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\VisionMonitor"
    Public ArchiveFolderPath As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\VisionMonitor"
    Public ConnectionString As String = "Data Source={0}\{1};Version=3;"
    Public DBName As String = "BaseStationMonitor.db"
    Public VisionSMTPClient As String = ""
    Public VisionSMTPPort As Integer = 25
    Public VisionSMTPUser As String = ""
    Public VisionSMTPPassword As String = ""
    Public VisionSMTPAuthenticate As Boolean = False
    Public VisionSMTPTestAddress As String = ""
    Public boolDontPing As Boolean = False

    Private noHelpFilesDialog As Object = New Hydra.Controls.Dialog("Help files could not be found. Nothing to show.", MessageBoxIcon.Information, "Vision Acquire")
    Private MaxLogFileSize As Object = 2500000
    Private VisionLogFile As String = AppDataPath & "\Vision.log"
    Friend frmViewLog As frmLogViewer = New frmLogViewer()

    Public strChecked As String = "þ"
    Public strUnChecked As String = "o"
    Public Sub SendMail(ByVal Recipients As String, ByVal Report As String, ByVal EmailType As String, Optional ByVal Filename As String = "")

        Dim SmtpMail As New System.Net.Mail.SmtpClient(VisionSMTPClient, VisionSMTPPort)
        Try
            Dim Addresses() As String = Recipients.Trim.Split(";"c)
            Dim Recipient As String = Addresses(0)
            If Recipient.Length > 0 Then
                Dim MailMessage As System.Net.Mail.MailMessage = New System.Net.Mail.MailMessage(EmailFromAddress, Recipient)
                If Addresses.Length > 1 Then
                    For I As Integer = 1 To Addresses.Length - 1
                        If Addresses(I).Trim.Length > 0 Then
                            MailMessage.CC.Add(Addresses(I).Trim)
                        End If
                    Next
                End If
                MailMessage.IsBodyHtml = True
                MailMessage.Subject = "Vision Notification (" & Environment.MachineName & ")"
                If Report.Length = 0 Then
                    MailMessage.Body = "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf
                    MailMessage.Body &= "<HTML><BODY><p>" & "This is a test of the Vision E-mail notification system." & "</p></BODY></HTML>" & vbCrLf
                Else
                    Dim PlainView As AlternateView = AlternateView.CreateAlternateViewFromString(Report, Nothing, System.Net.Mime.MediaTypeNames.Text.Plain)
                    Dim HTMLView As AlternateView = AlternateView.CreateAlternateViewFromString("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf & Report & vbCrLf & "</HTML>", Nothing, System.Net.Mime.MediaTypeNames.Text.Html)
                    If Filename.Length > 0 Then
                        Dim ConverImage As LinkedResource = New LinkedResource(Filename)
                        ConverImage.ContentId = "traceimage"
                        HTMLView.LinkedResources.Add(ConverImage)
                    End If
                    MailMessage.AlternateViews.Add(PlainView)
                    MailMessage.AlternateViews.Add(HTMLView)
                End If
                If VisionSMTPAuthenticate Then
                    SmtpMail.UseDefaultCredentials = False
                    SmtpMail.Credentials = New System.Net.NetworkCredential(VisionSMTPUser, VisionSMTPPassword)
                    SmtpMail.EnableSsl = True
                End If
                LogMessage(String.Format("Sending {0} email to: {1}", EmailType, Recipients))
                SmtpMail.Timeout = 20000
                SmtpMail.Send(MailMessage)
                SmtpMail.Dispose()
                MailMessage.Dispose()
            Else
                LogMessage(String.Format("There are no email addresses in the Notifications list. No recipients for {0} email.", EmailType))
            End If
        Catch ex As Exception
            SmtpMail.Dispose()
            LogMessage(String.Format("Error encountered sending email from {0} to {1}", EmailFromAddress, Recipients))
            LogMessage(ex.Message)
            If Not IsNothing(ex.InnerException) Then
                LogMessage(ex.InnerException.Message)
            End If
        End Try
    End Sub

    Public Function FormatFrequency(ByVal Freq As Int64) As String
        Dim freqHz As Double = CDbl(Freq)
        Dim freqStr As String = Freq.ToString & " Hz"

        If Math.Abs(freqHz) > GHz Then
            freqStr = (freqHz / GHz).ToString("F9")
            freqStr = RemoveZeros(freqStr, 6)
            freqStr = freqStr + " GHz"
        ElseIf Math.Abs(freqHz) > MHz Then
            freqStr = (freqHz / MHz).ToString("F6")
            freqStr = RemoveZeros(freqStr, 3)
            freqStr = freqStr + " MHz"
        ElseIf Math.Abs(freqHz) > kHz Then
            freqStr = (freqHz / kHz).ToString("F3")
            freqStr = RemoveZeros(freqStr, 2)
            freqStr = freqStr + " kHz"
        Else
            freqStr = Freq.ToString() & " Hz"
        End If
        Return freqStr
    End Function

    Private Function RemoveZeros(ByVal inString As String, ByVal MaxRemove As Integer) As String
        Dim cnt = 0
        Dim retString = inString
        While retString.EndsWith("0") And cnt < MaxRemove
            retString = retString.Substring(0, retString.Length - 1)
            cnt = cnt + 1
        End While
        Return retString
    End Function

    Public Function Ping(ByVal IP As String, ByVal Timeout As Integer) As Integer

        If boolDontPing Then
            Return 0
        Else
            Dim result As Integer = -1
            Try
                Dim pinger As New System.Net.NetworkInformation.Ping
                Dim PingIP As String = IP
                If PingIP.Contains(":") Then
                    PingIP = PingIP.Substring(0, PingIP.IndexOf(":"))
                End If
                Dim pinging As System.Net.NetworkInformation.PingReply = pinger.Send(PingIP, Timeout)

                If (pinging.Status = System.Net.NetworkInformation.IPStatus.Success) Then
                    result = CInt(pinging.RoundtripTime)
                End If
                pinger.Dispose()
            Catch ex As Exception    'The errors are already suppressed
                LogMessage(ex.Message, IP.ToString, True)
            End Try

            Return result
        End If
    End Function

    Public Function DrawTrace(TraceData() As String, StartFreq As Double, StopFreq As Double, RefLevel As Single, Width As Integer, Height As Integer, Mask As MaskDefinition, TimeStamp As String) As Bitmap
        'Create drawing context graphics
        Dim traceImage As New Bitmap(Width, Height)
        If TraceData.Length < 10 Then Return traceImage
        Dim tImage As Graphics = Graphics.FromImage(traceImage)
        tImage.Clear(Color.Black)
        Dim DrawFont As New Font("Arial", 9)
        If IsNothing(TraceData) OrElse TraceData.Length < 8 Then
            tImage.DrawString("No trace data", DrawFont, Brushes.White, 10, 10)
            DrawFont.Dispose()
            tImage.Dispose()
            Return traceImage
        End If

        Dim dBPerDevision As Integer = 10
        Dim StartFreqString As String = FormatFrequency(CLng(StartFreq))
        Dim StopFreqString As String = FormatFrequency(CLng(StopFreq))
        Dim CenterFreqString As String = FormatFrequency(CLng((StopFreq + StartFreq) / 2))
        Dim MinLine = RefLevel - (dBPerDevision * 10)
        Dim LinePen As Pen = New Pen(Color.Yellow)
        Dim GridPen As Pen = New Pen(Color.Gray)
        Dim YPos As Single = 0
        Dim LastYpos As Single = 999
        Dim XPos As Integer = 0
        Dim LastXpos As Integer
        Dim MaxY As Integer = Height - 40
        Dim MinY As Integer = 4
        Dim MaxX As Integer = Width - 8
        Dim MinX As Integer = 4

        ' Associate format with StringAlignment.Far
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Far

        Dim sfc As New StringFormat
        sfc.Alignment = StringAlignment.Center

        'Draw Grid Lines
        For Y As Integer = 0 To 10
            YPos = MinY + (Y * MaxY) \ 10
            tImage.DrawLine(GridPen, MinX, YPos, MinX + MaxX, YPos)
        Next Y

        'Draw Vertical Lines 
        For X As Integer = 0 To 10
            XPos = MinX + (X * MaxX) \ 10
            tImage.DrawLine(GridPen, XPos, MinY, XPos, MinY + MaxY)
        Next X
        tImage.DrawString(StartFreqString, DrawFont, Brushes.White, MinX, MinY + MaxY + 2)
        tImage.DrawString(StopFreqString, DrawFont, Brushes.White, MinX + MaxX, MinY + MaxY + 2, sf)
        tImage.DrawString(CenterFreqString, DrawFont, Brushes.White, MinX + (MaxX \ 2), MinY + MaxY + 2, sfc)
        tImage.DrawString(RefLevel.ToString("#0.0 dBm"), DrawFont, Brushes.White, MinX + 2, MinY + 2)
        tImage.DrawString(TimeStamp, DrawFont, Brushes.White, MinX + MaxX - 2, MinY + MaxY + 18, sf)
        For X As Integer = 0 To TraceData.Length - 1
            If IsNumeric(TraceData(X).Replace(".", SystemDot)) Then
                XPos = MinX + (X * MaxX) \ (TraceData.Length - 1)
                YPos = MinY + (MaxY * (RefLevel - Single.Parse(TraceData(X).Replace(".", SystemDot))) / 100)
                If YPos <= MinY Then YPos = MinY + 1
                If YPos >= MinY + MaxY Then YPos = MinY + MaxY - 1
                If LastYpos < 999 Then
                    tImage.DrawLine(LinePen, LastXpos, LastYpos, XPos, YPos)
                End If
                LastYpos = YPos
                LastXpos = XPos
            End If
        Next X

        If Not IsNothing(Mask) Then
            ' Draw a trace mask from either the older (on the device) Mask or the newer TraceMask based Mask.
            Dim SweepStart As Single = CSng(StartFreq / MHz)
            Dim SweepStop As Single = CSng(StopFreq / MHz)
            Dim X1, X2 As Integer
            If SweepStop > SweepStart Then
                If Mask.MaskType = MaskTypes.Segmented AndAlso Mask.SegCount > 0 Then
                    For S As Integer = 0 To Mask.SegCount - 1
                        Dim Seg As MaskSegment = Mask.Segments(S)
                        Mask.Segments(S).Status = True
                        X1 = CInt(((Seg.Freq1 - SweepStart) / (SweepStop - SweepStart)) * (TraceData.Length - 1))
                        X2 = CInt(((Seg.Freq2 - SweepStart) / (SweepStop - SweepStart)) * (TraceData.Length - 1))
                        If ((X1 >= 0 And X1 < TraceData.Length) Or (X2 >= 0 And X2 < TraceData.Length)) And X1 < X2 Then
                            For X As Integer = Math.Max(X1, 1) To Math.Min(X2, TraceData.Length - 2)
                                If Single.Parse(TraceData(X).Replace(".", SystemDot)) > Seg.Amplitude Then
                                    Mask.Segments(S).Status = False
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                    'Draw the segments
                    For Each Segment As MaskSegment In Mask.Segments
                        If Segment.Status Then GridPen.Color = Color.Green Else GridPen.Color = Color.Red
                        X1 = CInt(MinX + (((Segment.Freq1 - SweepStart) / (SweepStop - SweepStart)) * MaxX))
                        X2 = CInt(MinX + (((Segment.Freq2 - SweepStart) / (SweepStop - SweepStart)) * MaxX))
                        YPos = MinY + (((RefLevel - Segment.Amplitude) / (RefLevel - MinLine)) * MaxY)
                        tImage.DrawLine(GridPen, X1, YPos, X2, YPos)
                    Next
                Else
                    If Mask.MaskType = MaskTypes.TraceMask AndAlso Mask.TraceMask.Length > 0 AndAlso Mask.StopFreq > Mask.StartFreq Then
                        Dim tMask() As String = Mask.TraceMask.Split(","c)
                        LastYpos = 1000
                        Dim Amp As Single
                        Dim TraceValue As Single
                        Dim MaskFreq As Single
                        Dim FillBrush As New SolidBrush(Color.FromArgb(60, 255, 0, 0))
                        For X = 1 To Math.Min(tMask.Length - 1, TraceData.Length - 2)
                            If Single.TryParse(tMask(X).Replace(".", SystemDot), NumberStyles.Any, ci, Amp) AndAlso Single.TryParse(TraceData(X).Replace(".", SystemDot), NumberStyles.Any, ci, TraceValue) Then
                                LinePen.Color = Color.White
                                MaskFreq = Mask.StartFreq + ((Mask.StopFreq - Mask.StartFreq) * X) / (tMask.Length - 1)
                                XPos = CInt(MinX + ((MaskFreq - SweepStart) / (SweepStop - SweepStart)) * MaxX)
                                YPos = MinY + (MaxY * (RefLevel - Single.Parse(tMask(X).Replace(".", SystemDot))) / 100)
                                If YPos <= MinY Then YPos = MinY + 1
                                If YPos >= MinY + MaxY Then YPos = MinY + MaxY - 1
                                If LastYpos < 999 Then
                                    tImage.DrawLine(LinePen, LastXpos, LastYpos, XPos, YPos)
                                    If TraceValue > Amp Then
                                        LinePen.Color = Color.Red
                                        tImage.FillRectangle(FillBrush, LastXpos, MinY + 1, XPos - LastXpos, MaxY - 1)
                                    End If
                                End If
                                LastYpos = YPos
                                LastXpos = XPos
                            End If
                        Next
                        FillBrush.Dispose()
                    End If
                End If
            End If
        End If

        sf.Dispose()
        sfc.Dispose()
        DrawFont.Dispose()
        tImage.Dispose()
        LinePen.Dispose()
        GridPen.Dispose()
        Return traceImage
    End Function

    'Messages are appended to the message string, which is then written to the log file
    Public Sub LogMessage(Message As String, Optional URL As String = "", Optional AppendCaller As Boolean = False)
        Static MessageString As String = ""
        Dim CallerName As String

        If MessageString.Length > 0 Then
            MessageString = MessageString & vbCrLf
        End If
        MessageString = MessageString & Message
        Try
            'Puts limit on log file size to prevent too many log files
            Dim LogFileInfo As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(VisionLogFile)
            CallerName = New System.Diagnostics.StackTrace().GetFrame(1).GetMethod().Name
            If IO.File.Exists(VisionLogFile) AndAlso LogFileInfo.Length > MaxLogFileSize Then
                Dim LogTextLines() As String = IO.File.ReadAllLines(VisionLogFile)
                Dim KeepLines As Integer = (3 * LogTextLines.Length) / 4
                Dim SaveLines(KeepLines - 1) As String
                Array.Copy(LogTextLines, LogTextLines.Length - KeepLines, SaveLines, 0, KeepLines)
                IO.File.WriteAllLines(VisionLogFile, SaveLines)
            End If
            Dim LogString = ""
            If Not AppendCaller OrElse CallerName.EndsWith("_Load") OrElse CallerName.EndsWith("_Tick") OrElse CallerName.EndsWith("bttnSetDBPath_Click") OrElse CallerName.EndsWith("SetDBLocation") OrElse CallerName.EndsWith("chkMonitoring_CheckedChanged") Then
                LogString = Now.ToString("G") & " " & URL & " ...." & MessageString
            Else
                LogString = Now.ToString("G") & " " & URL & "...." & MessageString & " (" & CallerName & ")"
            End If
            MessageString = ""
            IO.File.AppendAllText(VisionLogFile, LogString & vbCrLf)
            If Not IsNothing(frmViewLog) AndAlso Not frmViewLog.IsDisposed Then SetLogText(LogString)
        Catch ex As Exception    'If unable to write to log, don't generate a message
        End Try
    End Sub

    Private Delegate Sub SetLogDelegate(ByVal Text As String)
    Public Function SetLogText(ByVal Text As String) As Boolean
        If frmViewLog.InvokeRequired Then
            Return frmViewLog.Invoke(New SetLogDelegate(AddressOf SetLogText), Text)
        Else
            frmViewLog.AddText(Text)
            Return True
        End If
    End Function


    'Simple delay function 
    Public Sub Pause(ByVal TimeoutSeconds As Single)
        Dim StartTicks As DateTime = Now
        Dim NowTicks As DateTime

        Do
            Application.DoEvents()
            NowTicks = Now
        Loop Until (NowTicks.Ticks - StartTicks.Ticks) / 10000000 > TimeoutSeconds
    End Sub

    Friend Function GetDateAndTime(DayOfWeek As Integer, TimeOfDay As DateTime, RightNow As DateTime) As DateTime
        Dim NextDate As DateTime = RightNow
        If DayOfWeek > RightNow.DayOfWeek Then
            NextDate = DateSerial(RightNow.Year, RightNow.Month, RightNow.Day + (DayOfWeek - RightNow.DayOfWeek))
            NextDate = NextDate.Add(TimeOfDay.TimeOfDay)
        ElseIf DayOfWeek < RightNow.DayOfWeek Then
            NextDate = DateSerial(RightNow.Year, RightNow.Month, RightNow.Day + (DayOfWeek - RightNow.DayOfWeek) + 7)
            NextDate = NextDate.Add(TimeOfDay.TimeOfDay)
        Else
            If RightNow.TimeOfDay > TimeOfDay.TimeOfDay Then
                NextDate = DateSerial(RightNow.Year, RightNow.Month, RightNow.Day + 7)
                NextDate = NextDate.Add(TimeOfDay.TimeOfDay)
            Else
                NextDate = DateSerial(RightNow.Year, RightNow.Month, RightNow.Day)
                NextDate = NextDate.Add(TimeOfDay.TimeOfDay)
            End If
        End If
        NextDate = DateAdd(DateInterval.Day, -7, NextDate)
        Return NextDate
    End Function

    Public Function GetFirstVisibleLineIndex(instance As System.Windows.Forms.TextBox) As Integer
        Return SendMessage(instance.Handle.ToInt32(), EM_GETFIRSTVISIBLELINE, 0, 0)
    End Function

    Public Function GetLastVisibleLineIndex(instance As System.Windows.Forms.TextBox) As Integer
        Dim lineHeight As Integer = instance.CreateGraphics().MeasureString("0123456789y", instance.Font, instance.Width).Height
        Using gfx As Graphics = instance.CreateGraphics()
            lineHeight = TextRenderer.MeasureText(gfx, "Hy", instance.Font).Height
        End Using
        Dim rValue As Integer = instance.ClientSize.Height \ lineHeight + SendMessage(instance.Handle.ToInt32(), EM_GETFIRSTVISIBLELINE, 0, 0)
        If (rValue > instance.Lines.GetUpperBound(0)) Then
            Return instance.Lines.GetUpperBound(0)
        Else
            Return rValue
        End If
    End Function


    Friend Function FrequencyValue(ByVal Freq As String) As Single
        Dim retval As Single = 0
        Dim strgs() As String = Freq.Split(" "c)
        If strgs.Length > 1 Then
            If Single.TryParse(strgs(0), NumberStyles.Any, ci, retval) Then
                Select Case strgs(strgs.Length - 1).Trim.ToLower
                    Case "ghz"
                        retval = retval * GHz
                    Case "mhz"
                        retval = retval * MHz
                    Case "khz"
                        retval = retval * kHz
                End Select
            End If
        Else 'try just the first one, assume hz
            Single.TryParse(strgs(0), NumberStyles.Any, ci, retval)
        End If
        Return retval
    End Function

    Friend Function GetEstimatedSweepTimeMS(Span As Long, RBW As Long, VBW As Long, TraceMode As Integer, Averaging As Integer, Model As String) As Double
        Dim SweepTime As Double = 1
        If Model.Contains("MS2710") Then
            If Span > 260000 Then
                Span = Math.Pow(2, Math.Floor(Math.Log(Span) / Math.Log(2) + 0.9999))
            End If
            Select Case RBW
                Case Is >= 3000000
                    SweepTime = Span / 500000000000.0
                Case Is >= MHz
                    SweepTime = Span / 50000000000.0
                Case Is >= 300000
                    SweepTime = Span / 5000000000.0
                Case Is >= 100000
                    SweepTime = Span / 500000000.0
                Case Is >= 30000
                    SweepTime = Span / 50000000.0
                Case Is >= 10000
                    SweepTime = Span / 5000000.0
                Case Is >= 3000
                    SweepTime = Span / 500000.0
                Case Is >= kHz
                    SweepTime = Span / 45000.0
                Case Is >= 300
                    SweepTime = Span / 6500.0
                Case Is >= 100
                    SweepTime = Span / 560.0
                Case Is >= 30
                    SweepTime = Span / 60.0
                Case Else
                    SweepTime = Span / 5.32
            End Select
        ElseIf Model.StartsWith("MS2720") Then
            If Span > 780000 Then
                Span = Math.Pow(2, Math.Floor(Math.Log(Span) / Math.Log(2) + 0.9999))
            End If
            Select Case RBW
                Case Is >= 3000000
                    SweepTime = Span / 3400000000.0
                Case Is >= MHz
                    SweepTime = Span / 740000000.0
                Case Is >= 300000
                    SweepTime = Span / 150000000.0
                Case Is >= 100000
                    SweepTime = Span / 32000000.0
                Case Is >= 30000
                    SweepTime = Span / 7350000.0
                Case Is >= 10000
                    SweepTime = Span / 1520000.0
                Case Is >= 3000
                    SweepTime = Span / 310000.0
                Case Is >= kHz
                    SweepTime = Span / 118000.0
                Case Is >= 300
                    SweepTime = Span / 12500.0
                Case Is >= 100
                    SweepTime = Span / 2300.0
                Case Is >= 30
                    SweepTime = Span / 270.0
                Case Is >= 10
                    SweepTime = Span / 19.0
                Case Is >= 3
                    SweepTime = Span / 2.4
                Case Else
                    SweepTime = Span / 0.28
            End Select
        Else    'SiteMaster
            If Span > 780000 Then
                Span = Math.Pow(2, Math.Floor(Math.Log(Span) / Math.Log(2) + 0.9999))
            End If
            Select Case RBW
                Case Is >= 3000000
                    SweepTime = Span / 3400000000.0
                Case Is >= MHz
                    SweepTime = Span / 740000000.0
                Case Is >= 300000
                    SweepTime = Span / 150000000.0
                Case Is >= 100000
                    SweepTime = Span / 32000000.0
                Case Is >= 30000
                    SweepTime = Span / 7350000.0
                Case Is >= 10000
                    SweepTime = Span / 1520000.0
                Case Is >= 3000
                    SweepTime = Span / 310000.0
                Case Is >= kHz
                    SweepTime = Span / 118000.0
                Case Is >= 300
                    SweepTime = Span / 15200.0
                Case Is >= 100
                    SweepTime = Span / 2700.0
                Case Is >= 30
                    SweepTime = Span / 370.0
                Case Is >= 10
                    SweepTime = Span / 24.0
                Case Is >= 3
                    SweepTime = Span / 2.4
                Case Else
                    SweepTime = Span / 0.333
            End Select
        End If
        If TraceMode > 0 Then
            SweepTime = SweepTime * Averaging
        End If
        If RBW / VBW > 4 Then
            SweepTime = SweepTime * 2
        End If
        Return SweepTime
    End Function

    Friend Sub ShowHelp()
        Dim CurrentPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase).Substring(6)
        If IO.File.Exists(CurrentPath & "\Help\Index.html") Then
            System.Diagnostics.Process.Start(CurrentPath & "\Help\Index.html")
        Else
            noHelpFilesDialog.Show()
        End If
    End Sub

    Friend Sub OutlinePanel(g As Graphics, pnl As Object, Optional LeftOffset As Integer = 0, Optional TopOffset As Integer = 0, Optional RightOffset As Integer = 0, Optional BottomOffset As Integer = 0)
        'Mess with the coordinates of the panel and it manifests as just a white line all around the panel. 
        'Suspect not enough contrast to show up or some other phenomenon. This works in VB6, but not here.
        Const adjust As Integer = 1
        g.DrawLine(Pens.White, LeftOffset, TopOffset, LeftOffset, pnl.height - BottomOffset - adjust)
        g.DrawLine(Pens.White, LeftOffset, TopOffset, pnl.Width - RightOffset - adjust, TopOffset)
        g.DrawLine(Pens.Gray, LeftOffset, pnl.Height - BottomOffset - adjust, pnl.Width - RightOffset - adjust, pnl.Height - BottomOffset - adjust)
        g.DrawLine(Pens.Gray, pnl.Width - RightOffset - adjust, TopOffset, pnl.Width - RightOffset - adjust, pnl.Height - BottomOffset - adjust)
    End Sub

    Friend Sub SaveLog(Auto As Boolean, Optional ByVal customPath As String = "")
        Dim Folder As String
        Dim filename As String = String.Format("Log_{0}.txt", Now.ToString("yyMMdd_HHmmss"))
        If IO.Directory.Exists(ArchiveFolderPath) Then Folder = ArchiveFolderPath Else If Not String.IsNullOrEmpty(customPath) Then Folder = customPath Else Folder = MyDocs
        Dim Fullname As String
        If Not Auto Then
            Dim LocationDialog As New FolderBrowserDialog() With {
                .Description = "Select a location to backup the log file.",
                .RootFolder = Environment.SpecialFolder.MyComputer,
                .SelectedPath = Folder
            }
            If LocationDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Folder = LocationDialog.SelectedPath
            Else
                LocationDialog.Dispose()
                Exit Sub
            End If
            LocationDialog.Dispose()
        End If
        If Not IO.Directory.Exists(Folder) Then IO.Directory.CreateDirectory(Folder)
        Fullname = Folder & IO.Path.DirectorySeparatorChar & filename
        LogMessage(String.Format("Saving log to {0}", Fullname))
        IO.File.WriteAllText(Fullname, IO.File.ReadAllText(VisionLogFile))
    End Sub

    Friend Sub ClearLog()
        System.IO.File.WriteAllText(VisionLogFile, "")
    End Sub

    Friend Function LogContents() As String
        Return System.IO.File.ReadAllText(VisionLogFile)
    End Function

    Friend Function ResetDailyEmailTime()
        DailyEmailTime = Now
        Dim DailyTimeStr As String = DailyEmailTime.ToString("hh:mm tt")
        LogMessage(String.Format("Expect next daily status report email at {0}. Expect next weekly status report email at {1} on Monday.", DailyTimeStr, DailyTimeStr))
    End Function

    Friend Function ResetFailureInterval()
        MaskViolationList.Clear()
        LastFailInterval = Now
        ReportSweepCount = 0
        Dim EmailType As String
        MailRatesDescription.TryGetValue(EmailSendRate, EmailType)
        LogMessage(String.Format("Sweep Count Resetting on Violation Email Rate: {0}", EmailType))
    End Function

    Friend Function GetHoursSinceLastFailInterval() As Integer
        Return DateDiff(DateInterval.Hour, LastFailInterval, Now)
    End Function

    Friend Enum MailRates  'User can pick to have an email sent when one or more failed sweeps occur and they want to be notified as often as each sweep or less often.
        Sweep
        Hourly
        FourHours
        Never
    End Enum
End Module
