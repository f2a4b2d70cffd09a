Option Compare Text
#Region "Imports statements"
Imports System
Imports System.Threading
Imports System.Math
Imports System.Array
Imports VB = Microsoft.VisualBasic
#End Region


''' <summary>
''' Each instance captures one block from the unit at HostUrl over its own persistent connection. It
''' leaves the results in I, Q, GPS and CaptureTimes.
''' </summary>
Public Class clsCaptureIQBlock
    Friend I() As Integer                               ' these are the arrays used to store the I and Q samples
    Friend Q() As Integer
    Friend GPS As String = ""
    Friend StartTime As Long = 0
    Friend EndTime As Long = 0
    Friend DeltaTime As Long = 0
    Friend CaptureTimes(100) As Sam.TimeMark
    Friend RMS As Single = 0
    Friend IsSleepy As Boolean = True

    Private ThreadID As Integer = -1
    Private CaptureBytes() As Byte                      ' byte array for live raw binary data from pulling out of the Sam unit before conversion to int arrays
    Private CapLength As Integer = 0
    Private Bits As Integer = 0
    Private HostUrl As String = ""
    Private ParentForm As frmLocator                    ' need to know how to call back

    ' Add this variable to make connections persistent - one per clsCaptureIQBlock instance
    Private ConnectionManager As New HfComm.HfConnectionManager

    '****************************************************
    '            Constructor
    '****************************************************

    Public Sub New(ByVal ID As Integer, ByVal Bits As Integer, ByVal CapTime As Integer, ByVal CapBW As Double,
                   ByVal URL As String, ByVal Parent As Form, ByVal IsSleepy As Boolean)
        ThreadID = ID       ' simply serves as an ID for debugging
        Me.Bits = Bits      ' number of bits in all 3 IQ words
        HostUrl = URL       ' needed for the TCP client
        Me.IsSleepy = IsSleepy

        ' calculate the max sample rate that at least meets or exceeds the requested bandwidth
        ' assume that Bits can only be one of following: 8, 10, 16, 24
        Dim CSR As Double = 3.8125 * 10 ^ 6 'defaults to 3.8125MHz
        ' Sleepy rates are multiples or fractions of 953125; a 3 MHz bandwidth selects 4 * 953125
        ' = 3,812,500. The other table picks 5 * 5 * 125000 = 3,125,000 for the same bandwidth.
        ' Bandwidths at or below the lowest threshold keep the 3.8125 MHz default.
        If IsSleepy Then
            If CapBW > 15000000 Then
                ' 953125 * 80 / 3 is 25,416,666.67, not a whole number.
                CSR = 953125 * 80 / 3
            ElseIf CapBW > 10000000 Then
                CSR = 5 * 4 * 953125
            ElseIf CapBW > 5000000 Then
                CSR = 5 * 2 * 953125
            ElseIf CapBW > 2000000 Then
                CSR = 4 * 953125
            ElseIf CapBW > 1000000 Then
                CSR = 2 * 953125
            ElseIf CapBW > 500000 Then
                CSR = 953125
            ElseIf CapBW > 200000 Then
                CSR = 4.0 / 10.0 * 953125
            ElseIf CapBW > 100000 Then
                CSR = 4.0 / 20.0 * 953125
            ElseIf CapBW > 50000 Then
                CSR = 4.0 / 40.0 * 953125
            ElseIf CapBW > 20000 Then
                CSR = 4.0 / 100.0 * 953125
            ElseIf CapBW > 10000 Then
                CSR = 4.0 / 200.0 * 953125
            End If
        Else
            If CapBW > 105000000 Then 'max rate
                CSR = 5 * 8 * 5000000
            ElseIf CapBW > 90000000 Then
                CSR = 5 * 6 * 4096000
            ElseIf CapBW > 76000000 Then
                CSR = 5 * 5 * 4000000
            ElseIf CapBW > 65000000 Then
                CSR = 5 * 9 * 2048000
            ElseIf CapBW > 45000000 Then
                CSR = 5 * 3 * 4096000
            ElseIf CapBW > 38000000 Then
                CSR = 5 * 10 * 1000000
            ElseIf CapBW > 30000000 Then
                CSR = 5 * 9 * 1024000
            ElseIf CapBW > 22000000 Then
                CSR = 5 * 6 * 1024000
            ElseIf CapBW > 19000000 Then
                CSR = 5 * 5 * 1000000
            ElseIf CapBW > 15000000 Then
                CSR = 5 * 9 * 512000
            ElseIf CapBW > 11000000 Then
                CSR = 5 * 6 * 512000
            ElseIf CapBW > 8000000 Then
                CSR = 5 * 5 * 500000
            ElseIf CapBW > 5500000 Then
                CSR = 5 * 3 * 512000
            ElseIf CapBW > 4000000 Then
                CSR = 5 * 5 * 250000
            ElseIf CapBW > 2750000 Then
                CSR = 5 * 3 * 256000
            ElseIf CapBW > 2000000 Then
                CSR = 5 * 5 * 125000
            ElseIf CapBW > 1350000 Then
                CSR = 5 * 3 * 128000
            ElseIf CapBW > 1000000 Then
                CSR = 5 * 5 * 62500
            ElseIf CapBW > 100000 Then
                CSR = 5 * 9 * 8000
            ElseIf CapBW > 0 Then
                CSR = 5 * 5 * 1800
            End If
        End If

        ' use the total count for the size of the byte array
        ' GPS, 0x0a, ChannelData, timestamp, timeStamp
        Dim ReceiveLength As Integer = CInt(Min(2 * Round(3 * (Bits / 4) * CSR * CapTime / 1000), 67108864))
        ' 67108864 is 64 * 1024 * 1024.
        If ReceiveLength > 67108864 Then
            ReceiveLength = 67108864        ' don't let the capture size exceed 64 MBytes
        End If
        ' ReDim with an upper bound gives ReceiveLength + 1 bytes. Received data beyond that is
        ' read and discarded.
        ReDim CaptureBytes(ReceiveLength)
    End Sub


    ''' <summary>
    ''' The order is fixed: reset the port, wait for the capture to finish, then read and parse the
    ''' block. INIT:CONT ON is sent last in every case, even after an error.
    ''' </summary>
    Public Sub ThreadProc()                             ' called every time a channel count is exeeded
        Dim OperStatus As Integer = 0
        Dim SysStatResultStr As String = ""

        Call Sam.ResetSCPIPort(HostUrl)

        'set sleep(advanced) mode
        If IsSleepy Then
            Call Sam.SendSCPI("ROUTe:INPut:CLOSe:MODE STATic" + vbLf, HostUrl, 5000)
        End If

        ' poll the operation status until the capture bit clears or the unit reports an error

        Do
            ' Polling continues while bit &H200 stays set and the reply is not SCPIError, with no
            ' limit on the number of polls. A non-numeric reply leaves OperStatus at its previous
            ' value.
            SysStatResultStr = Sam.SendSCPI("STATus:OPERation?", HostUrl, 5000).Replace(vbLf, "")
            If IsNumeric(SysStatResultStr) Then
                Integer.TryParse(SysStatResultStr, OperStatus)
            End If
            Call Sam.Pause(0.25)
        Loop While ((OperStatus And &H200) <> 0 AndAlso SysStatResultStr <> Sam.SCPIError)

        ' The block is fetched only if the last status reply was not SCPIError.
        If SysStatResultStr <> Sam.SCPIError Then
            Call SendSCPI4Bytes("TRAC:IQ:DATA?", HostUrl)

            ' throw away everything before the first zero and shorten the length accordingly
            ' save the GPS string for reporting later
            Call ExtractTimeStamps()

            ' convert from byte stream into arrays
            Call Convert2Arrays()
        End If

        Sam.SendSCPI("INIT:CONT ON", HostUrl, 5000)         ' restart the SAM unit and get ready for new capture. Don't do anything if timeout occurs
    End Sub

    Private Sub SendSCPI4Bytes(ByVal Cmd As String, ByVal URL As String)
        ' A command without a trailing LF gets CR LF appended.
        If Not Cmd.EndsWith(vbLf) Then Cmd &= vbCrLf
        System.Windows.Forms.Application.DoEvents() ' need to make sure GPS string is updated in text window

        Try
            ' Get a persistent connection instead of creating a new one each time
            Dim ConnectionHandler As HfComm.HfTcpEngine = ConnectionManager.GetConnection(URL)
            ' The client and stream belong to the shared connection and are not closed here, so
            ' the next capture reuses them.
            Dim TcpClient As Net.Sockets.TcpClient = ConnectionHandler._tcpClient
            Dim TcpStream As IO.Stream = ConnectionHandler._stream

            Dim SendBuffer() As Byte = System.Text.Encoding.ASCII.GetBytes(Cmd)
            ' This buffer is sized before ReceiveBufferSize is set to 65536 below, so it takes the
            ' socket's current size plus one byte.
            Dim ReceiveBuffer(TcpClient.ReceiveBufferSize) As Byte
            Dim GetBytes As Integer = 0
            Dim SamStatus As String = ""
            Dim TotalReceivedBytes As Integer = 0

            ' Set the TcpClient.ReceiveTimeout to 20 seconds (20,000 milliseconds)
            TcpClient.ReceiveBufferSize = 65536
            ' A read that waits longer than this throws, and the Catch then skips the CapLength
            ' update, so CapLength keeps its previous value.
            TcpClient.ReceiveTimeout = 20000                            ' 20 seconds based upon tests

            If (TcpStream.CanWrite And TcpStream.CanRead) Then
                ' Write the request, using the persistent stream
                TcpStream.Write(SendBuffer, 0, SendBuffer.Length)

                ' Get the response, using the persistent stream
                GetBytes = TcpStream.Read(ReceiveBuffer, 0, ReceiveBuffer.Length)
                ' Convert to string
                SamStatus = System.Text.Encoding.ASCII.GetString(ReceiveBuffer).Replace(vbNullChar, "")

                '  determine how many bytes are allocated to the ASCII string
                '  then extract that string and convert it to a Integer to get the count of total data bytes being transmitted down from SAM
                Dim NumBytes4Length As Integer = 0
                Dim DataLength As Integer = 0
                ' The reply is an IEEE 488.2 definite-length block: "#", one digit giving the
                ' number of length digits, those digits, then the data. For "#41024" that digit is
                ' 4, DataLength is 1024 and the header takes 4 + 2 = 6 bytes.
                If Integer.TryParse(SamStatus.Substring(1, 1), NumBytes4Length) Then
                    '  extract that string and convert it to a Integer to get the count of total data bytes being transmitted down from SAM
                    Dim AlreadyReadCnt As Integer = NumBytes4Length + 2
                    ' The first read may already hold data after the header, and only those bytes
                    ' count toward DataLength.
                    TotalReceivedBytes = Max(GetBytes - AlreadyReadCnt, 0)
                    ' pop off the first few bytes so the remaining data lines up correctly in the buffer
                    Array.Copy(ReceiveBuffer, AlreadyReadCnt, CaptureBytes, 0, Min(TotalReceivedBytes, CaptureBytes.Length))
                    If Integer.TryParse(SamStatus.Substring(2, NumBytes4Length), DataLength) Then
                        While (TotalReceivedBytes < DataLength) AndAlso TcpStream.CanRead
                            ' Read the response, using the persistent stream
                            GetBytes = TcpStream.Read(ReceiveBuffer, 0, ReceiveBuffer.Length)
                            ' Read returns 0 when the peer has closed the connection.
                            If GetBytes <= 0 Then Exit While
                            ' keep only what fits in the capture buffer, but drain the rest of the block from the stream
                            If TotalReceivedBytes < CaptureBytes.Length Then
                                Array.Copy(ReceiveBuffer, 0, CaptureBytes, TotalReceivedBytes, Min(GetBytes, CaptureBytes.Length - TotalReceivedBytes))
                            End If
                            TotalReceivedBytes += GetBytes
                        End While
                    End If
                End If
                ' CapLength never exceeds CaptureBytes.Length, even when DataLength is larger.
                CapLength = Min(TotalReceivedBytes, CaptureBytes.Length)
            End If

            ' Don't close the connection when the parent form is closing
            '(None of this equipment should die as long as the parent form is running)

        Catch ex As Exception
            Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod, ex.Message)
        End Try
    End Sub

    Private Sub ExtractTimeStamps()
        Dim CapIndex As Integer = 0
        For CapIndex = 0 To CapLength - 1               ' look for the end of the GPS String
            If CaptureBytes(CapIndex) = 10 Then
                Exit For
            End If
        Next
        ' Remember that the string always starts with Latitude=+####.#####,Longitude=-###.#####,Elevation +####.###,GPSLock=1, 
        If CapIndex < 7 Then
            Exit Sub    ' something is wrong with the GPS data. this could never happen
        End If
        GPS = Text.ASCIIEncoding.ASCII.GetString(CaptureBytes, 0, CapIndex)
        CapIndex += 1                   ' index to the byte right after the GPS-0A terminator
        ' The samples are moved to the start of CaptureBytes so the 8-byte sets line up from
        ' offset 0.
        Array.Copy(CaptureBytes, CapIndex, CaptureBytes, 0, CapLength - CapIndex)
        CapLength -= CapIndex                           ' effectively delete the bytes up to and including the gps terminator 
        ' now search all capture data for the next series of 31 bits that end with a 1 to find the time stamps
        ' this part makes assumptions about Byte Order
        Dim Stamp As String = ""
        Dim Tick As Integer
        Dim Second As Long
        Dim Ticks As Integer
        Dim BufferStartIndex As Integer
        Dim Timeindex As Integer = 0
        Dim ReportPercent As Single = CapLength / 100

        ' Each 8-byte sample set carries one time-stamp bit, bit 0 of its fifth byte.
        For CapIndex = 0 To CapLength - 7 Step 8

            ' A stamp is only started or continued once CapIndex passes Timeindex percent of the
            ' buffer, which keeps the stored stamps within CaptureTimes (0 to 100).
            If CapIndex > (Timeindex * ReportPercent) Then
                Tick = CaptureBytes(CapIndex + 4) And &H1
                ' A set whose byte 0 has bit 0 set starts a new stamp, dropping any partial one.
                ' Its byte 4 bit becomes the first bit of Second.
                If CaptureBytes(CapIndex) And &H1 Then
                    ' reset the string
                    Stamp = Tick.ToString                   ' make a string of 1s 0s and ones
                    BufferStartIndex = CapIndex
                    ' reset the values to 0 when a new time stamp is sensed
                    Second = Tick
                    Ticks = 0
                Else                                        ' empty the string and start over after the first time string has been found
                    If Stamp.Length > 0 Then                ' we still need data
                        ' make sure we don't try to add any data to second (long) or ticks (integer) after they are full
                        ' if we add data, first shift the number 1 bit to the left, then add in the bit in
                        If Stamp.Length < 32 Then Second = 2 * Second + Tick  ' only add bits to "Second" until there are 32 bits in the string
                        If Stamp.Length > 32 Then Ticks = 2 * Ticks + Tick    ' only add bits to "Ticks" after the first 32 bits in the string
                        Stamp += Tick.ToString               ' make a string of 1s and 0s
                        If Stamp.Length = 32 Then Stamp += " "            ' only space the two cycle components
                        If Stamp.Length = 61 Then
                            CaptureTimes(Timeindex).Stamp = Stamp
                            ' Second counts seconds from the Unix epoch.
                            CaptureTimes(Timeindex).Time = DateAdd(DateInterval.Second, Second, DateSerial(1970, 1, 1))
                            CaptureTimes(Timeindex).Ticks = Ticks
                            ' Index is the byte offset of the stamp's first set after the GPS text
                            ' has been removed.
                            CaptureTimes(Timeindex).Index = BufferStartIndex
                            Timeindex += 1
                            Stamp = ""
                        End If
                    End If
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Every format starts at offset 8, so the first 8-byte sample set is always skipped. Sets are
    ''' read up to CapLength - 7.
    ''' </summary>
    Private Sub Convert2Arrays()
        ' This function assumes the capture data is made of 8-byte sample sets
        ' (I words in the first 4 bytes, Q words in the last 4 bytes)
        ' The first sample set is skipped
        Dim IQSets As Integer = 0
        Dim MaxI As Long = 0
        Dim MaxQ As Long = 0
        If Bits = 8 Then
            ' our I array is Ints, but it really only takes one byte per I sample
            ' there are 4 I samples per sample set, so re-dim I to be 1/2 CapLength
            ReDim I(CapLength \ 2)
            ' same for Q
            ReDim Q(CapLength \ 2)
            ' Put I and Q in same loop

            ' go through each 8-byte sample set

            For TotalCount As Integer = 8 To CapLength - 7 Step 8
                Dim PartLength As Integer = TotalCount + 3
                ' transfer the bytes into the "I" array, from the last byte of the I word down to the first
                For SubIndex As Integer = PartLength To TotalCount Step -1

                    ' turn this I data block (8 bits) into a signed twos-compliment integer
                    I(IQSets) = CaptureBytes(SubIndex)
                    If I(IQSets) >= 128 Then I(IQSets) -= 256

                    Q(IQSets) = CaptureBytes(SubIndex + 4)
                    If Q(IQSets) >= 128 Then Q(IQSets) -= 256

                    If I(IQSets) > MaxI Then MaxI = I(IQSets)
                    If Q(IQSets) > MaxQ Then MaxQ = Q(IQSets)

                    IQSets += 1
                Next
            Next

        ElseIf Bits = 10 Then
            ' there are three 10 bit I samples and three 10 bit Q samples per sample set

            ' redim I and Q to three samples per sample set
            ReDim I(3 * (CapLength \ 8))
            ReDim Q(3 * (CapLength \ 8))

            ' ToInt64 uses the machine byte order, little-endian on Windows, so bytes CapCount to
            ' CapCount + 3 form the low 32 bits. The shifts by 22, 12 and 2 take bits 31-22, 21-12
            ' and 11-2 of that word, and bits 1-0 and everything above bit 31 are dropped. A low
            ' word of &H40100400 yields 256 for all three samples.
            Dim X As Long = 0
            Dim Y As Long = 0
            ' go through each 8-byte sample set

            For CapCount As Integer = 8 To CapLength - 7 Step 8
                ' X = reassembly of the bytes starting at CapCount.
                ' Y = reassembly of the bytes starting at CapCount + 4
                X = BitConverter.ToInt64(CaptureBytes, CapCount)     ' get the first 32 bits
                Y = BitConverter.ToInt64(CaptureBytes, CapCount + 4) ' get the last 32 bits

                ' Shift the bits to the right so the lsb is in position, then mask the bits
                I(IQSets) = (X >> 22) And &H3FF
                ' data is signed. if the value is above the positive range then flip the sign
                If I(IQSets) >= 512 Then I(IQSets) -= 1024

                ' if this sample is greater than the previous max then replace it
                If I(IQSets) > MaxI Then MaxI = I(IQSets)

                ' now treat the next 10 bit word, still for I phase
                I(IQSets + 1) = (X >> 12) And &H3FF
                If I(IQSets + 1) >= 512 Then I(IQSets + 1) -= 1024
                If I(IQSets + 1) > MaxI Then MaxI = I(IQSets + 1)

                ' and the third 10 bit word for I phase
                I(IQSets + 2) = (X >> 2) And &H3FF
                If I(IQSets + 2) >= 512 Then I(IQSets + 2) -= 1024
                If I(IQSets + 2) > MaxI Then MaxI = I(IQSets + 2)

                ' now do the same thing for Q
                Q(IQSets) = (Y >> 22) And &H3FF
                If Q(IQSets) >= 512 Then Q(IQSets) -= 1024
                If Q(IQSets) > MaxQ Then MaxQ = Q(IQSets)

                Q(IQSets + 1) = (Y >> 12) And &H3FF
                If Q(IQSets + 1) >= 512 Then Q(IQSets + 1) -= 1024
                If Q(IQSets + 1) > MaxQ Then MaxQ = Q(IQSets + 1)

                Q(IQSets + 2) = (Y >> 2) And &H3FF
                If Q(IQSets + 2) >= 512 Then Q(IQSets + 2) -= 1024
                If Q(IQSets + 2) > MaxQ Then MaxQ = Q(IQSets + 2)

                ' since we wrote three IQ samples, increment the IQSets by 3
                IQSets += 3
            Next
        ElseIf Bits = 16 Then
            ' In each 4-byte word the sample in bytes 2-3 is stored before the one in bytes 0-1,
            ' each read little-endian.
            ReDim I(CapLength \ 4)     ' since each word takes two bytes, and we have 4 words per sample set, the array only has to be 1/4 as big as the CapLengths
            ReDim Q(CapLength \ 4)

            ' go through each 8-byte sample set
            For TotalCount As Integer = 8 To CapLength - 7 Step 8

                ' get the first Eye data word out of the capture block
                I(IQSets) = BitConverter.ToInt16(New Byte() _
                                        {CaptureBytes(TotalCount + 2), CaptureBytes(TotalCount + 3)}, 0)
                Q(IQSets) = BitConverter.ToInt16(New Byte() _
                                        {CaptureBytes(TotalCount + 6), CaptureBytes(TotalCount + 7)}, 0)

                ' if this data element is greater than the previous max then replace it
                If I(IQSets) > MaxI Then MaxI = I(IQSets)
                If Q(IQSets) > MaxQ Then MaxQ = Q(IQSets)

                ' now treat the next 16 bit word, still for I phase. 
                If (IQSets + 1) < I.Length Then
                    I(IQSets + 1) = BitConverter.ToInt16(New Byte() _
                                        {CaptureBytes(TotalCount), CaptureBytes(TotalCount + 1)}, 0)
                    If I(IQSets + 1) > MaxI Then MaxI = I(IQSets + 1)

                    ' now do the same thing for Q
                    Q(IQSets + 1) = BitConverter.ToInt16(New Byte() _
                                            {CaptureBytes(TotalCount + 4), CaptureBytes(TotalCount + 5)}, 0)
                    If Q(IQSets + 1) > MaxQ Then MaxQ = Q(IQSets + 1)
                End If
                ' since we wrote two IQ samples, increment the IQSets by 2
                IQSets += 2
            Next

        ElseIf Bits = 24 Then
            ' there is one I sample and one Q sample per sample set
            ReDim I(CapLength \ 8)
            ReDim Q(CapLength \ 8)

            ' go through each 8-byte sample set
            For TotalCount As Integer = 8 To CapLength - 7 Step 8

                ' get the first Eye data word out of the capture block
                I(IQSets) = BitConverter.ToInt32(New Byte() _
                                        {0, CaptureBytes(TotalCount + 1), CaptureBytes(TotalCount + 2), CaptureBytes(TotalCount + 3)}, 0)
                Q(IQSets) = BitConverter.ToInt32(New Byte() _
                                        {0, CaptureBytes(TotalCount + 5), CaptureBytes(TotalCount + 6), CaptureBytes(TotalCount + 7)}, 0)

                ' if this data is greater than the previous max
                ' then replace it
                If I(IQSets) > MaxI Then MaxI = I(IQSets)
                If Q(IQSets) > MaxQ Then MaxQ = Q(IQSets)
                IQSets += 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Squares are taken as Long, so even a full-range Integer sample cannot overflow a single
    ''' product. Example: Eyes {3} and Qs {4} give Sqrt(25 / 2) = 3.54, returned as 4.
    ''' </summary>
    Private Function CalcRMS(ByRef Eyes() As Integer, ByRef Qs() As Integer) As Integer
        ' method for calculating the RMS value for a set of I and Q samples
        Dim Sum1 As Long = 0
        Dim Sum2 As Long = 0
        For Index As Integer = 0 To Eyes.Length - 1
            Sum1 += CLng(Eyes(Index)) * Eyes(Index)
            Sum2 += CLng(Qs(Index)) * Qs(Index)
        Next
        Return Sqrt((Sum1 + Sum2) / (Eyes.Length + Qs.Length))

    End Function
End Class
