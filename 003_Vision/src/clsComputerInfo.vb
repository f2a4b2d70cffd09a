Option Compare Text

Imports Microsoft.VisualBasic
Imports System
Imports System.Management
Imports System.IO
Imports System.Text

''' <summary>
''' Builds a 16-character hardware key from four machine identifiers read through WMI, then checks
''' license keys against it and decodes the licensed version, option bits and expiry from them.
''' InitKey takes four characters from each of the processor ID, the first IP-enabled adapter's MAC,
''' the baseboard serial and the C: volume serial. It shifts each character's ASCII code by its
''' position into Alphabet and stores the result in HWKey and HWKeyDashed. Validate undoes a
''' position-dependent shift through Mixedup and Alphabet, then fills the private fields that the
''' read-only properties expose. Validate calls InitKey itself while HWKey is shorter than 16
''' characters, so the two can be called in either order.
''' </summary>
Public Class clsComputerInfo
    ''' <summary>
    ''' Both tables hold 36 characters, and the key arithmetic wraps modulo that length.
    ''' </summary>
    Private Alphabet As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
    Private Mixedup As String = "UCT4JL79HAMBE3FP5GIXK8NOWR2SDV1Z6Y0Q"

    Public OptionsList() As String = {"Basic functionality", _
                                      "File Conversion", _
                                      "File Playback", _
                                      "Demodulation and Analysis", _
                                      "Signal Identification"}

    Public HWKey As String = ""
    Public HWKeyDashed As String = ""
    ''' <summary>
    ''' These fields hold only what the last Validate call decoded, and a failed decode puts them
    ''' back to these defaults.
    ''' </summary>
    Private ValidLicense As Boolean = False
    Private KeyCode As String = ""
    Private LicenseVersion As Integer = 0
    Private Expiration As Date = #1/1/2010#
    Private OptionList As Integer = 0

    ''' <summary>
    ''' Returns True when all four identifiers are longer than four characters. Otherwise msg says
    ''' which one failed, and HWKey keeps its earlier value.
    ''' </summary>
    Public Function InitKey(ByRef msg As String) As Boolean
        Dim Data As String = ""
        Dim Errors As Boolean = False
        Dim bytes As Byte()
        Dim TestString As String

        Try

            msg = ""

            'get processor ID
            TestString = GetProcessorId()
            If TestString.Length > 4 Then
                ' Takes four characters ending one before the last. For example, "ABCDEFGH"
                ' (length 8) starts at index 3 and gives "DEFG".
                Data = TestString.Substring(TestString.Length - 5, 4)

                'Get MAC address of Ethernet card
                TestString = GetMACAddress()
                If TestString.Length > 4 Then
                    Data = Data & TestString.Substring(TestString.Length - 5, 4)

                    'Get Main board ID
                    TestString = GetMotherBoardID()
                    If TestString.Length > 4 Then
                        Data = Data & TestString.Substring(TestString.Length - 5, 4)

                        'Get volume serial number of drive C
                        TestString = GetVolumeSerial("C")
                        If TestString.Length > 4 Then
                            Data = Data & TestString.Substring(TestString.Length - 5, 4)

                        Else
                            Errors = True
                            msg = "Failed to obtain the hard disk ID for this computer." & vbCrLf
                        End If
                    Else
                        Errors = True
                        msg = "Failed to obtain the Mother Board ID for this computer." & vbCrLf
                    End If
                Else
                    Errors = True
                    msg = "Failed to obtain the MAC address of your Ethernet card." & vbCrLf
                End If
            Else
                Errors = True
                msg = "Failed to obtain Processor ID." & vbCrLf
            End If

            If Not Errors Then
                'Translate data to ASCII numbers
                bytes = Encoding.ASCII.GetBytes(Data)
                HWKey = ""
                For i As Integer = 0 To Data.Length - 1
                    ' Each character maps to Alphabet((ASCII + position) Mod 36). A "0" (ASCII 48)
                    ' at position 0 gives index 12, "C", and at position 1 gives index 13, "D".
                    HWKey &= Alphabet.Substring((CInt(bytes(i)) + i) Mod Alphabet.Length, 1)
                Next


                'dash out key
                HWKeyDashed = HWKey.Substring(0, 2) & "-" & HWKey.Substring(2, 5) & "-" & HWKey.Substring(7, 5) & "-" & HWKey.Substring(12, 4)

            End If
        Catch ex As Exception
            msg = "Failed to create registration code. There seems to be a problem with the PC configuration." & vbCrLf
        End Try

        Return Not Errors

    End Function

    Private Function GetProcessorId() As String
        Dim procId As String = String.Empty
        Dim query As SelectQuery = New SelectQuery("Win32_processor")
        Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(query)
        Dim info As ManagementObject

        For Each info In search.Get()
            ' If several processors are returned, the last one's ID is kept.
            procId = info("processorId").ToString()
        Next

        Return procId
    End Function

    Private Function GetMACAddress() As String
        Dim mc As ManagementClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim moc As ManagementObjectCollection = mc.GetInstances()
        Dim MACAddress As String = String.Empty

        Dim mo As ManagementObject
        For Each mo In moc

            ' Only the first IP-enabled adapter's address is kept, because later adapters are
            ' skipped once MACAddress is non-empty.
            If (MACAddress.Equals(String.Empty)) Then
                If CBool(mo("IPEnabled")) Then MACAddress = mo("MacAddress").ToString()
                mo.Dispose()
            End If

            ' Strips colons, so "00:1A:2B:3C:4D:5E" becomes "001A2B3C4D5E", and InitKey then takes
            ' "C4D5".
            MACAddress = MACAddress.Replace(":", String.Empty)
        Next

        Return MACAddress
    End Function

    Private Function GetVolumeSerial(Optional ByVal strDriveLetter As String = "C") As String

        Dim disk As ManagementObject
        Dim strVolumeSerialNumber As String

        ' Binds directly to the logical disk whose DeviceID is the letter followed by a colon,
        ' such as "C:".
        disk = New ManagementObject(String.Format("win32_logicaldisk.deviceid=""{0}:""", strDriveLetter))
        disk.Get()
        strVolumeSerialNumber = disk("VolumeSerialNumber").ToString()

        Return strVolumeSerialNumber

    End Function

    Private Function GetMotherBoardID() As String
        Dim mbInfo As String = String.Empty
        Dim query As SelectQuery = New SelectQuery("Win32_BaseBoard")
        Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(query)
        Dim info As ManagementObject

        For Each info In search.Get()
            mbInfo = info("SerialNumber").ToString()
        Next

        Return mbInfo

    End Function

    'validates key based on given hardware ID
    Public Function Validate(ByVal Key As String) As Boolean

        Dim UnMixedKey As String = ""
        Dim pos As Integer
        Dim n As Integer

        ' A key this short is rejected without touching the stored license fields.
        If Key.Length < 3 Then
            Validate = False
            Exit Function
        End If

        ' The last two characters are read as a hex offset. For example, "1F" gives 31, so n
        ' ranges from 0 to 255.
        n = Val("&h" & Key.Substring(Key.Length - 2, 2))

        Key = Key.Replace("-", "")
        For i As Integer = 0 To Key.Length - 1
            ' Subtracts the offset and the position, then adds 36 until the index is non-negative.
            ' For example, Mixedup index 5 with n=31 and i=2 gives -28, then 8, which becomes "8".
            pos = Mixedup.IndexOf(Key.Substring(i, 1)) - n - i
            Do Until pos >= 0
                pos += Mixedup.Length
            Loop
            UnMixedKey &= Alphabet.Substring(pos, 1)
        Next

        Try
            ' The decoded key needs at least 23 characters: 16 hardware characters, 1 version hex
            ' digit, 2 option hex digits and 4 expiry characters. A shorter key or bad hex throws
            ' and lands in the Catch.
            KeyCode = UnMixedKey.Substring(0, 2) & "-" & UnMixedKey.Substring(2, 5) & "-" & UnMixedKey.Substring(7, 5) & "-" & UnMixedKey.Substring(12, 4)

            LicenseVersion = Convert.ToInt32(UnMixedKey.Substring(16, 1), 16)
            OptionList = Convert.ToInt32(UnMixedKey.Substring(17, 2), 16)

            If UnMixedKey.Substring(19, 4) = "NEVR" Then
                Expiration = #1/1/2100#
            Else
                ' The expiry is a hex day count added to the DateSerial base. For example, "016D"
                ' means 365 days after it.
                n = Convert.ToInt32(UnMixedKey.Substring(19, 4), 16)
                Expiration = DateAdd(DateInterval.Day, n, DateSerial(2014, 1, 1))
            End If

            UnMixedKey = KeyCode.Replace("-", "")
            ' If InitKey fails here, HWKey stays short, and the Substring calls below throw into
            ' the Catch.
            If HWKey.Length < 16 Then
                Dim msg As String = ""
                InitKey(msg)
            End If
            'Done. Validate chars in unmixed Key Code against hw ID
            n = 0 - (UnMixedKey.Substring(0, 4) = HWKey.Substring(0, 4)) * 1 _
              - (UnMixedKey.Substring(4, 4) = HWKey.Substring(4, 4)) * 1 _
              - (UnMixedKey.Substring(8, 4) = HWKey.Substring(8, 4)) * 1 _
              - (UnMixedKey.Substring(12, 4) = HWKey.Substring(12, 4)) * 1

            ' At least three of the four hardware groups must match, and the expiry must not be
            ' earlier than today.
            ValidLicense = n > 2 AndAlso DateDiff(DateInterval.Day, Now, Expiration) >= 0
        Catch ex As Exception
            LicenseVersion = 0
            Expiration = #1/1/2010#
            OptionList = 0
            ValidLicense = False
        End Try

        Return ValidLicense

    End Function

    Public ReadOnly Property IsValid() As Boolean
        Get
            Return ValidLicense
        End Get
    End Property

    Public ReadOnly Property ExpirationDate() As Date
        Get
            Return Expiration
        End Get
    End Property

    Public ReadOnly Property OptionValid(ByVal OptionNumber As Integer) As Boolean
        Get
            ' For example, OptionNumber 3 gives mask 8, and an OptionList of 10 (hex 0A) contains
            ' that bit, so it returns True. Option 0 is always available, whatever OptionList
            ' holds.
            Dim bitMask As Int64 = 2 ^ OptionNumber

            If OptionNumber = 0 Then
                Return True
            Else
                Return (bitMask And OptionList) = bitMask
            End If
        End Get
    End Property

    Public ReadOnly Property Version() As Integer
        Get
            Return LicenseVersion
        End Get
    End Property

End Class
