Option Compare Text

Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports Ionic.Zip
Imports System.Globalization
Imports System.Management
Imports System.Security.Cryptography
Imports System.Text
Imports ComponentOwl.BetterListView
Imports System.Threading

Partial Public Class frmCreateDB
    Inherits System.Windows.Forms.Form

    Public Delegate Sub LoadDatabaseEventHandler(ByVal DatabasePath As String, ByVal ShowMonitor As Boolean)

#Region "Monitor Definitions"
    Public Structure ProbeInfo
        Dim Name As String
        Dim Description As String
        Dim TraceTable As String
        Dim Latitude As Double
        Dim Longitude As Double
        Dim Height As Long
        Dim URL As String
        Dim Contact As String
        Dim GroupName As String
        Dim Options As String
        Dim WebPort As Integer
        Dim Model As String
        Dim Channels() As ChannelDetails
    End Structure

    Public Structure ChannelDetails 'This structure defines the details of channels to measure
        Dim AntennaPort As Integer
        Dim StartFreq As Double
        Dim StopFreq As Double
        Dim RBW As Double
        Dim VBW As Double
        Dim RefLevel As Single
        Dim RefLevelOffset As Single
        Dim AttenuationLevel As Single
        Dim ScanStatus As Boolean
        Dim CarrierFreq As Double
        Dim Preamp As Boolean
        Dim FFT As Boolean
        Dim TimeOut As Integer
        Dim Sector As Integer
        Dim TraceMode As String
        Dim Averaging As Integer
        Dim TracePoints As Integer
        Dim MaskName As String
        Dim ChannelDelay As Integer
        Dim CableLoss As Single
        Dim ViewTop As Integer
        Dim ViewStep As Integer
        Dim Antenna As Integer
        Dim FailCount As Integer
    End Structure
    Public Enum MaskTypes
        Segmented
        TraceMask
    End Enum
    ''' <summary>
    ''' The isError values of LogIt: Warning is shown dark yellow, Error dark red.
    ''' </summary>
    Private Enum MessageType
        Warning = 1
        [Error] = 2
    End Enum

    Public Structure Segment
        Dim Freq1 As Single
        Dim Freq2 As Single
        Dim Amplitude As Single
        Dim Status As Boolean
    End Structure
    Public Structure MaskDefinition
        Dim MaskName As String
        Dim MaskType As MaskTypes
        Dim TraceMask As String
        Dim StartFreq As Single
        Dim StopFreq As Single
        Dim SegCount As Integer
        Dim Segments() As Segment
    End Structure
#End Region

#Region "Methods"
    Private Sub StoreChannelFromListview()
        'This method was written to reduce the code size on this class
        Dim iMonitor As Integer = CInt(blvChannels.Tag)

        For i As Integer = 0 To blvChannels.Items.Count - 1
            Integer.TryParse(blvChannels.Items(i).SubItems(vbcolNumber.Index).Text, MonitorList(iMonitor).Channels(i).AntennaPort)
            Double.TryParse(blvChannels.Items(i).SubItems(bcolStartFreq.Index).Text, Globalization.NumberStyles.Any, ci, MonitorList(iMonitor).Channels(i).StartFreq)
            Double.TryParse(blvChannels.Items(i).SubItems(bcolStopFreq.Index).Text, Globalization.NumberStyles.Any, ci, MonitorList(iMonitor).Channels(i).StopFreq)
            Double.TryParse(blvChannels.Items(i).SubItems(bcolRBW.Index).Text, MonitorList(iMonitor).Channels(i).RBW)
            Double.TryParse(blvChannels.Items(i).SubItems(bcolVBW.Index).Text, MonitorList(iMonitor).Channels(i).VBW)
            Single.TryParse(blvChannels.Items(i).SubItems(bcolRefLevel.Index).Text, Globalization.NumberStyles.Any, ci, MonitorList(iMonitor).Channels(i).RefLevel)
            Single.TryParse(blvChannels.Items(i).SubItems(bcolRefLevelOffset.Index).Text, Globalization.NumberStyles.Any, ci, MonitorList(iMonitor).Channels(i).RefLevelOffset)
            Single.TryParse(blvChannels.Items(i).SubItems(bcolAttenuationLevel.Index).Text, Globalization.NumberStyles.Any, ci, MonitorList(iMonitor).Channels(i).AttenuationLevel)
            Boolean.TryParse(blvChannels.Items(i).SubItems(bcolActive.Index).Text, MonitorList(iMonitor).Channels(i).ScanStatus)
            MonitorList(iMonitor).Channels(i).MaskName = blvChannels.Items(i).SubItems(bcolMask.Index).Text
            MonitorList(iMonitor).Channels(i).TraceMode = blvChannels.Items(i).SubItems(bcolTraceMode.Index).Text
            MonitorList(iMonitor).Channels(i).Averaging = 20
            Integer.TryParse(blvChannels.Items(i).SubItems(bcolSector.Index).Text, MonitorList(iMonitor).Channels(i).Sector)
            Double.TryParse(blvChannels.Items(i).SubItems(bcolFrequency.Index).Text, Globalization.NumberStyles.Any, ci, MonitorList(iMonitor).Channels(i).CarrierFreq)
            Boolean.TryParse(blvChannels.Items(i).SubItems(bcolPreamp.Index).Text, MonitorList(iMonitor).Channels(i).Preamp)
            Boolean.TryParse(blvChannels.Items(i).SubItems(bcolFFT.Index).Text, MonitorList(iMonitor).Channels(i).FFT)
        Next
    End Sub
#End Region

#Region "ping somthing"
    Private Function Ping(ByVal IP As String, ByVal Timeout As Integer) As Integer
        Dim RoundTripTime As Integer = -1
        'Create New Ping
        Dim objPing As New Net.NetworkInformation.Ping
        Dim strIP As String = IP
        Try
            'Remove port number if there is any
            If strIP.Contains(":") Then strIP = strIP.Substring(0, strIP.IndexOf(":"))
            'Return reply by sending The Ip address
            Dim r As Net.NetworkInformation.PingReply = objPing.Send(strIP, Timeout)
            'Set RoundtripTime if it is successful.
            If r.Status = Net.NetworkInformation.IPStatus.Success Then RoundTripTime = CInt(r.RoundtripTime)
        Catch ex As Exception
            'Do nothing and let the code return -1
        End Try
        'Dispose The Ping
        objPing.Dispose()
        'Return Result
        Return RoundTripTime
    End Function
#End Region

#Region "FileIsOpen"
    Private Function FileInUse(ByVal sFile As String) As Boolean
        If System.IO.File.Exists(sFile) Then
            Try
                Using f As FileStream = New FileStream(sFile, IO.FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                    f.Close()
                End Using
            Catch
                Return True
            End Try
        End If

        Return False
    End Function
#End Region

#Region "Pause"
    ''' <summary>
    ''' Wait for operation to complete
    ''' </summary>
    ''' <param name="TimeoutSeconds">Delay in seconds</param>
    Private Sub Pause(ByVal TimeoutSeconds As Single)
        Dim dt1 As DateTime = Now
        Dim dt2 As DateTime
        Do
            System.Windows.Forms.Application.DoEvents()
            dt2 = Now
        Loop Until ((dt2.Ticks - dt1.Ticks) / 10000000 > TimeoutSeconds)
    End Sub
#End Region

#Region "MonitorList XML"
    Private Sub SaveToXml(ByVal myXmlFilePath As String)
        Try
            If File.Exists(myXmlFilePath) Then File.Delete(myXmlFilePath)
            Dim myXmlSerializer As New XmlSerializer(MonitorList.GetType)
            Using myFileStream As IO.FileStream = File.OpenWrite(myXmlFilePath)
                'Store Monitor Definitions
                myXmlSerializer.Serialize(myFileStream, MonitorList)
                myFileStream.Close()
            End Using
        Catch ex As Exception
            MsgBox("Failed to write the file." & vbNewLine & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub LoadFromXML(ByVal myXmlFilePath As String)
        If File.Exists(myXmlFilePath) Then
            Dim myMySerObject As New XmlSerializer(GetType(ProbeInfo()))
            Dim myFileStream As IO.FileStream = File.OpenRead(myXmlFilePath)
            Try
                MonitorList = CType(myMySerObject.Deserialize(myFileStream), ProbeInfo())
            Catch ex As Exception
                MsgBox("Failed to read the specified file." & vbNewLine & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                Exit Sub
            Finally
                myFileStream.Close()
            End Try
            Dim allLines() As String = File.ReadAllLines(myXmlFilePath)
            For Each myLine As String In allLines
                If myLine.Contains("<!-- MaskFile") Then
                    Dim xmlMaskFile As String = myLine.Replace("-->", "").Replace("<!-- MaskFile", "").Trim
                    If Not File.Exists(xmlMaskFile) Then
                        MsgBox("A mask file is specified, but cannot be found." & vbNewLine & _
                               "Mask file has not been loaded." & vbNewLine & vbNewLine & xmlMaskFile, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                    Else
                        ImportMasks(xmlMaskFile)
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub
#End Region

#Region "Index [nn] in pattern"
    ''' <summary>
    ''' If the specified text has an index pattern like [nn] then replace it with the index value;
    ''' If the index pattern is [nn:xxx] then insert the index value plus the offset xxx
    ''' </summary>
    ''' <param name="strPattern">String pattern in the mask name template</param>
    ''' <param name="Index">Zero based index value</param>
    ''' <returns>[String]Formatted pattern string</returns>
    Private Function InsertIndex(ByVal strPattern As String, ByVal Index As Integer) As String
        'Start with simple replacements
        Dim strTemp As String = strPattern.Replace("[nn]", (Index + 1).ToString)
        strTemp = strTemp.Replace("[nnn]", (Index + 1).ToString("D3"))
        strTemp = strTemp.Replace("[nnnn]", (Index + 1).ToString("D4"))

        'Handles [nn:xxx] where xxx is the index offset
        Dim Offset As Integer = 1
        While strTemp.Contains("[nn:")
            Dim OffsetStartPos As Integer, OffsetEndPos As Integer
            OffsetStartPos = strTemp.IndexOf("[nn:")
            OffsetEndPos = strTemp.IndexOf("]", OffsetStartPos)
            If OffsetEndPos > OffsetStartPos And OffsetStartPos > -1 Then
                Integer.TryParse(strTemp.Substring(OffsetStartPos + 4, OffsetEndPos - (OffsetStartPos + 4)), Offset)
                Offset += Index
                strTemp = strTemp.Substring(0, OffsetStartPos) & Offset.ToString & strTemp.Substring(OffsetEndPos + 1)
            Else
                Exit While
            End If
        End While
        Return strTemp
    End Function
#End Region

#Region "AddChannels"
    Private Sub AddChannels(ByVal Count As Integer, ByVal frm As frmNewChannels, ByVal Overwrite As Boolean)
        For i As Integer = 0 To MonitorList.Count - 1
            Dim CurrentChannels As Integer = 0
            If Not IsNothing(MonitorList(i).Channels) Then CurrentChannels = MonitorList(i).Channels.Count
            If Overwrite Then
                CurrentChannels = Count - 1
            Else
                CurrentChannels += (Count - 1)
            End If
            Dim StartIndex As Integer = 1
            ReDim Preserve MonitorList(i).Channels(CurrentChannels)
            Dim StartPosition As Integer = CurrentChannels - Count + 1
            For j As Integer = StartPosition To CurrentChannels
                MonitorList(i).Channels(j).AntennaPort = frm(StartIndex)
                MonitorList(i).Channels(j).StartFreq = frm.StartFrequency
                MonitorList(i).Channels(j).StopFreq = frm.StopFrequency
                MonitorList(i).Channels(j).RBW = frm.RBW
                MonitorList(i).Channels(j).VBW = frm.VBW
                MonitorList(i).Channels(j).RefLevel = frm.ReferenceLevel
                MonitorList(i).Channels(j).RefLevelOffset = frm.RefLevelOffset
                MonitorList(i).Channels(j).AttenuationLevel = 0
                MonitorList(i).Channels(j).ScanStatus = True 'Check box is checked by default
                MonitorList(i).Channels(j).MaskName = ""
                MonitorList(i).Channels(j).TraceMode = frm.TraceMode
                MonitorList(i).Channels(j).Averaging = 20
                If Count = 1 Then
                    MonitorList(i).Channels(j).Sector = 0 'Default Sector for single channel selection
                Else
                    MonitorList(i).Channels(j).Sector = frm.Sector(StartIndex)
                End If
                MonitorList(i).Channels(j).CarrierFreq = frm.CarrierFrequency
                MonitorList(i).Channels(j).Preamp = frm.Preamp
                MonitorList(i).Channels(j).FFT = frm.FFT
                MonitorList(i).Channels(j).TimeOut = frm.TimeOut
                MonitorList(i).Channels(j).TracePoints = frm.DisplayPoints
                StartIndex += 1
            Next
        Next

        If blvBaseStations.SelectedItems.Count = 1 Then
            DisplayChannels(blvBaseStations.SelectedItems(0).Index)
        Else
            If blvBaseStations.Items.Count > 0 Then
                blvBaseStations.Items(0).Selected = True
                DisplayChannels(0)
            End If
        End If
    End Sub
#End Region

#Region "Encrypt"
    ''' <summary>
    ''' Encrypt a plain text to STD ciphertext
    ''' </summary>
    ''' <param name="plainText">This is the text that needs to be encrypted</param>
    ''' <returns>Encrypted text</returns>
    ''' <remarks>This is based on AES256 encryption</remarks>
    Private Function Encrypt(ByVal plainText As String) As String
        ' Passphrase from which a pseudo-random password will be derived.
        Dim passPhrase As String = "PASSPHRASE_PLACEHOLDER"
        ' Salt value used along with passphrase to generate password    
        Dim saltValue As String = "SALT_PLACEHOLDER"

        ' Initialization vector.
        Dim initVector As String = "IV_PLACEHOLDER16"

        ' Size of password value to derive.
        Dim passwordSize As Integer = 256

        ' Convert strings defining encryption key characteristics into byte arrays.
        Dim initVectorBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(initVector)
        Dim saltValueBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(saltValue)

        ' Convert our plaintext into a byte array.
        Dim plainTextBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(plainText)
        Dim password As New Rfc2898DeriveBytes(passPhrase, _
                                               saltValueBytes, _
                                               3)
        Dim keyBytes As Byte() = password.GetBytes(passwordSize \ 8)
        ' Create uninitialized Rijndael encryption object.
        Dim symmetricKey As New RijndaelManaged
        ' It is reasonable to set encryption mode to Cipher Block Chaining
        ' (CBC). Use default options for other symmetric key parameters.
        symmetricKey.Mode = CipherMode.CBC
        ' Generate encryptor from the existing key bytes and initialization 
        ' vector. Key size will be defined based on the number of the key 
        ' bytes.
        Dim encryptor As ICryptoTransform = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes)
        ' Define memory stream which will be used to hold encrypted data.
        Dim memoryStream As New MemoryStream
        ' Define crypto stream which writes encrypted data into the memory stream.
        Dim cryptoStream As New CryptoStream(memoryStream, _
                                             encryptor, _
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

        ' Convert encrypted data into a base64-encoded string.
        Dim cipherText As String = Convert.ToBase64String(cipherTextBytes)

        ' Return encrypted string.
        Encrypt = cipherText
    End Function
#End Region

#Region "Format Helpers"
    Private Function FixDotCharacter(ByVal str As String) As String
        Dim strTemp As String = str
        If SystemDot <> "." Then
            Dim DotPos As Integer = strTemp.IndexOf(".")
            Dim SysDotPos As Integer = strTemp.IndexOf(SystemDot)
            If DotPos > SysDotPos And SysDotPos > -1 Then
                'Swap the system decimal character and the dot
                strTemp = strTemp.Replace(SystemDot, "~")
                strTemp = strTemp.Replace(".", SystemDot)
                strTemp = strTemp.Replace("~", ".")
            ElseIf DotPos > -1 And SysDotPos = -1 Then
                strTemp = strTemp.Replace(".", SystemDot)
            End If
        End If
        Return strTemp
    End Function

    Private Function FixTraceModeFromSCPI(ByVal TrcMode As String) As String
        Dim strMode As String = TrcMode
        If TrcMode.StartsWith("norm") Then
            strMode = "Normal"
        ElseIf TrcMode.StartsWith("min") Then
            strMode = "Min Hold"
        ElseIf TrcMode.StartsWith("max") Then
            strMode = "Max Hold"
        ElseIf TrcMode.StartsWith("aver") Then
            strMode = "Average"
        ElseIf TrcMode.StartsWith("rmax") Then
            strMode = "Rolling Max Hold"
        ElseIf TrcMode.StartsWith("rmin") Then
            strMode = "Rolling Min Hold"
        End If
        Return strMode
    End Function

    Private Function FormatFrequency(ByVal Freq As Long, Optional ByVal Format As String = "") As String
        Dim dFreq As Double = Freq
        Dim strFreq As String = Freq.ToString & " Hz"
        If Math.Abs(dFreq) > GHz Then
            If Format.Length = 0 Then Format = "F9"
            strFreq = (dFreq / GHz).ToString(Format, ci)
            strFreq = RemoveZeros(strFreq, 6)
            strFreq &= " GHz"
        ElseIf Math.Abs(dFreq) > MHz Then
            If Format.Length = 0 Then Format = "F6"
            strFreq = (dFreq / MHz).ToString(Format, ci)
            strFreq = RemoveZeros(strFreq, 3)
            strFreq &= " MHz"
        ElseIf Math.Abs(dFreq) > kHz Then
            If Format.Length = 0 Then Format = "F3"
            strFreq = (dFreq / kHz).ToString(Format, ci)
            strFreq = RemoveZeros(strFreq, 2)
            strFreq &= " kHz"
        Else
            strFreq = Freq.ToString & " Hz"
        End If
        Return strFreq
    End Function
#End Region

End Class
