Option Compare Text
Imports System.Data.SQLite
Imports System.Globalization
Partial Module Sam
	Friend Event ProcessText As ProcessTextEventHandler
	
	Friend Sub Set_DoAutocorrect(ByVal Value As Boolean)
		Dim cnnSQLite As New SQLiteConnection
		Dim cmdSQLite As New SQLiteCommand
		
		If Not Check4MonitorDB() Then Exit Sub
		
		cnnSQLite.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)

		If OpenDB(cnnSQLite) = False Then Exit Sub
		Try
			' CInt(True) is -1 in VB, so the negation stores 1 for True and 0 for False.
			cmdSQLite = New SQLiteCommand("UPDATE Settings SET DoAutoCorrect=" & (-CInt(Value)).ToString, cnnSQLite)
			cmdSQLite.ExecuteNonQuery()
		Catch ex As Exception
			' With previous databases this column will not exist, generating an exception. Add the column then.
			If ex.ToString.Contains("no such column") Then
				cmdSQLite = New SQLiteCommand("ALTER TABLE Settings ADD COLUMN DOAutoCorrect INTEGER DEFAULT 1", cnnSQLite)
				cmdSQLite.ExecuteNonQuery()
			End If
		End Try
		cnnSQLite.Close()
	End Sub
	
	''' <summary>
	''' Returns 0 when the database file is missing, it cannot be opened, no row matches, the value
	''' is null or it does not parse as an integer.
	''' </summary>
	Public Function GetChannelDelay(ByVal MonitorName As String, ByVal Channel As Integer) As Integer
		Dim cnnSQLite As New SQLiteConnection
		Dim cmdSQLite As New SQLiteCommand
		Dim DelayValue As Object
		Dim Delay As Integer
		
		If Not Check4MonitorDB() Then Return 0
		Delay = 0
		cnnSQLite.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
		If OpenDB(cnnSQLite) Then
			cmdSQLite = New SQLiteCommand("SELECT ChannelDelay FROM Ports WHERE BaseStationName=@MonitorName AND PortNumber=" & Channel.ToString, cnnSQLite)
			cmdSQLite.Parameters.AddWithValue("@MonitorName", MonitorName)
			DelayValue = cmdSQLite.ExecuteScalar
			cnnSQLite.Close()
			If IsNothing(DelayValue) OrElse DelayValue Is DBNull.Value Then
				Delay = 0
			Else
				' A failed parse leaves Delay at 0.
				Integer.TryParse(DelayValue, Delay)
			End If
		End If
		Return Delay
	End Function
	
	''' <summary>
	''' Length is written as text through a parameter; UpdateTable skips the write entirely while
	''' VisionMainForm is Nothing.
	''' </summary>
	Public Sub SetChannelDelay(ByVal MonitorName As String, ByVal Channel As Integer, ByVal Length As String)
		Dim cnnSQLite As New SQLiteConnection
		Dim cmdSQLite As New SQLiteCommand
		
		If Not Check4MonitorDB() Then Return
		
		cnnSQLite.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
		If OpenDB(cnnSQLite) Then
			cmdSQLite = New SQLiteCommand("UPDATE Ports SET ChannelDelay=@Length WHERE BaseStationName=@MonitorName AND PortNumber=" & Channel.ToString, cnnSQLite)
			cmdSQLite.Parameters.AddWithValue("@Length", Length)
			cmdSQLite.Parameters.AddWithValue("@MonitorName", MonitorName)
			UpdateTable(cmdSQLite)
			cnnSQLite.Close()
		End If
	End Sub
	
	''' <summary>
	''' Inclusive at both ends and independent of bound order: InBetween(5, 10, 0) is True.
	''' </summary>
	Friend Function InBetween(ByVal Value As Double, ByVal Lower As Double, ByVal Upper As Double) As Boolean
		Return (Value >= Lower AndAlso Value <= Upper) OrElse (Value >= Upper AndAlso Value <= Lower)
	End Function
	
	''' <summary>
	''' Clamping first keeps the NumericUpDown from throwing ArgumentOutOfRangeException for values
	''' outside Minimum..Maximum.
	''' </summary>
	Friend Sub UpDownSetValue(ByRef UpDown As NumericUpDown, ByVal Value As Integer)
		UpDown.Value = Math.Min(Math.Max(Value, UpDown.Minimum), UpDown.Maximum)
	End Sub
	
	Friend Sub UpDownSetValue(ByRef UpDown As NumericUpDown, ByVal Value As Single)
		UpDown.Value = Math.Min(Math.Max(CDec(Value), UpDown.Minimum), UpDown.Maximum)
	End Sub
	
	Friend Sub UpDownSetValue(ByRef UpDown As NumericUpDown, ByVal Value As Decimal)
		UpDown.Value = Math.Min(Math.Max(Value, UpDown.Minimum), UpDown.Maximum)
	End Sub
	
	''' <summary>
	''' Text that does not parse in the current culture leaves the control unchanged.
	''' </summary>
	Friend Sub UpDownSetValue(ByRef UpDown As NumericUpDown, ByVal Value As String)
		Dim dValue As Decimal
		
		If Decimal.TryParse(Value, dValue) Then UpDown.Value = Math.Min(Math.Max(dValue, UpDown.Minimum), UpDown.Maximum)
	End Sub
	
	''' <summary>
	''' Keeps digits, a minus only at the first position after trimming, and only the first dot:
	''' "-10.5dBm" gives "-10.5" and "1.2.3" gives "1.23". Empty input gives "".
	''' </summary>
	Public Function RemoveText(ByVal Input As String) As String
		Dim x As Integer
		Dim c As String
		Dim s As String
		
		RemoveText = ""
		s = ""
		'Remove units from strings like "10dBm". Allow also negative numbers.
		Input = Input.Trim()
		c = ""
		For x = 0 To Input.Length() - 1
			c = Input.Substring(x, 1)
			If IsNumeric(c) OrElse (c = "-" AndAlso x = 0) OrElse (c = "." AndAlso s.IndexOf(".") = -1) Then
				s = s & Input.Substring(x, 1)
			End If
		Next
		RemoveText = s
	End Function
	
	''' <summary>
	''' Passphrase, salt, IV, key size and the iteration count of 3 must stay identical to Decrypt
	''' with its default pass phrase; changing any of them makes previously stored ciphertexts
	''' undecryptable.
	''' </summary>
	Public Function Encrypt(ByVal plainText As String) As String
		Dim passPhrase As String = "<PASS_PHRASE>" ' can be any string
		Dim saltValue As String = "<SALT_VALUE>" ' can be any string
		' Must be exactly 16 ASCII bytes to match the 128-bit Rijndael block size used by default.
		Dim initVector As String = "<INIT_VECTOR_16>" ' must be 16 bytes
		' Passed to GetBytes as 256 \ 8 = 32 key bytes.
		Dim keySize As Integer = 256 ' can be 192 or 128
		Dim initVectorBytes As Byte()
		Dim saltValueBytes As Byte()
		Dim plainTextBytes As Byte()
		Dim password As Security.Cryptography.Rfc2898DeriveBytes
		Dim keyBytes As Byte()
		Dim symmetricKey As Security.Cryptography.RijndaelManaged
		Dim encryptor As Security.Cryptography.ICryptoTransform
		Dim memoryStream As System.IO.MemoryStream
		Dim cryptoStream As Security.Cryptography.CryptoStream
		Dim cipherTextBytes As Byte()
		Dim cipherText As String
		
		' Convert strings defining encryption key characteristics into byte arrays.
		initVectorBytes = Text.Encoding.ASCII.GetBytes(initVector)
		saltValueBytes = Text.Encoding.ASCII.GetBytes(saltValue)
		
		' Convert our plaintext into a byte array.
		plainTextBytes = Text.Encoding.UTF8.GetBytes(plainText)
		
		' First, we must create a password, from which the key will be derived.
		' This password will be generated from the specified passphrase and
		' salt value. The password will be created using the specified hash
		' algorithm. Password creation can be done in several iterations.
		password = New Security.Cryptography.Rfc2898DeriveBytes(passPhrase, saltValueBytes, 3)
		
		' Use the password to generate pseudo-random bytes for the encryption
		' key. Specify the size of the key in bytes (instead of bits).
		keyBytes = password.GetBytes(keySize \ 8)
		
		' Create uninitialized Rijndael encryption object.
		symmetricKey = New Security.Cryptography.RijndaelManaged
		
		' It is reasonable to set encryption mode to Cipher Block Chaining
		' (CBC). Use default options for other symmetric key parameters.
		symmetricKey.Mode = Security.Cryptography.CipherMode.CBC
		
		' Generate encryptor from the existing key bytes and initialization
		' vector. Key size will be defined based on the number of the key
		' bytes.
		encryptor = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes)
		
		' Define memory stream which will be used to hold encrypted data.
		memoryStream = New System.IO.MemoryStream

		' Define the crypto stream that encrypts the data into the memory stream.
		cryptoStream = New Security.Cryptography.CryptoStream(memoryStream, encryptor, Security.Cryptography.CryptoStreamMode.Write)
		
		' Start encrypting.
		cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)
		
		' Finish encrypting.
		cryptoStream.FlushFinalBlock()
		
		' Convert our encrypted data from a memory stream into a byte array.
		cipherTextBytes = memoryStream.ToArray()
		
		' Close both streams.
		memoryStream.Close()
		cryptoStream.Close()
		
		' Convert encrypted data into a base64-encoded string.
		cipherText = Convert.ToBase64String(cipherTextBytes)
		password.Dispose()
		symmetricKey.Dispose()
		encryptor.Dispose()
		memoryStream.Dispose()
		cryptoStream.Dispose()
		' Return encrypted string.
		Return cipherText
	End Function
	
	''' <summary>
	''' Any failure, such as invalid Base64 or wrong padding, is swallowed and returns "".
	''' </summary>
	Public Function Decrypt(ByVal cipherText As String, Optional ByVal passPhrase As String = "<PASS_PHRASE>") As String
		Dim saltValue As String = "<SALT_VALUE>" ' can be any string
		Dim initVector As String = "<INIT_VECTOR_16>" ' must be 16 bytes
		Dim keySize As Integer = 256 ' can be 192 or 128
		Dim initVectorBytes As Byte()
		Dim saltValueBytes As Byte()
		Dim cipherTextBytes As Byte()
		Dim password As Security.Cryptography.Rfc2898DeriveBytes
		Dim keyBytes As Byte()
		Dim symmetricKey As Security.Cryptography.RijndaelManaged
		Dim decryptor As Security.Cryptography.ICryptoTransform
		Dim memoryStream As System.IO.MemoryStream
		Dim cryptoStream As Security.Cryptography.CryptoStream
		Dim plainTextBytes As Byte() = {}
		Dim decryptedByteCount As Integer = 0
		Dim plainText As String = ""
		
		Try
			' Convert strings into byte arrays.
			' Let us assume that strings only contain ASCII codes.
			' If strings include Unicode characters, use Unicode, UTF7, or UTF8
			' encoding.
			initVectorBytes = Text.Encoding.ASCII.GetBytes(initVector)
			
			saltValueBytes = Text.Encoding.ASCII.GetBytes(saltValue)
			
			' Convert our ciphertext into a byte array.
			cipherTextBytes = Convert.FromBase64String(cipherText)
			
			' First, we must create a password, from which the key will be 
			' derived. This password will be generated from the specified 
			' passphrase and salt value. The password will be created using
			' the specified hash algorithm. Password creation can be done in
			' several iterations.
			password = New Security.Cryptography.Rfc2898DeriveBytes(passPhrase, saltValueBytes, 3)
			
			' Use the password to generate pseudo-random bytes for the encryption
			' key. Specify the size of the key in bytes (instead of bits).
			keyBytes = password.GetBytes(keySize \ 8)
			
			' Create uninitialized Rijndael encryption object.
			symmetricKey = New Security.Cryptography.RijndaelManaged
			
			' It is reasonable to set encryption mode to Cipher Block Chaining
			' (CBC). Use default options for other symmetric key parameters.
			symmetricKey.Mode = Security.Cryptography.CipherMode.CBC
			
			' Generate decryptor from the existing key bytes and initialization
			' vector. Key size will be defined based on the number of the key
			' bytes.
			decryptor = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes)
			
			' Define memory stream which will be used to hold encrypted data.
			memoryStream = New System.IO.MemoryStream(cipherTextBytes)
			
			' Define the crypto stream that decrypts the data from the memory stream.
			cryptoStream = New Security.Cryptography.CryptoStream(memoryStream, decryptor, Security.Cryptography.CryptoStreamMode.Read)
			
			' Since at this point we don't know what the size of decrypted data
			' will be, allocate the buffer long enough to hold ciphertext;
			' plaintext is never longer than ciphertext.
			ReDim plainTextBytes(cipherTextBytes.Length - 1)
			
			' Start decrypting.
			decryptedByteCount = cryptoStream.Read(plainTextBytes, 0, plainTextBytes.Length)
			
			' Close both streams.
			memoryStream.Close()
			cryptoStream.Close()
			
			memoryStream.Dispose()
			cryptoStream.Dispose()
			decryptor.Dispose()
			symmetricKey.Dispose()
			password.Dispose()
			' Convert decrypted data into a string. 
			' Let us assume that the original plaintext string was UTF8-encoded.
			plainText = Text.Encoding.UTF8.GetString(plainTextBytes, 0, decryptedByteCount)
		Catch ex As Exception
		End Try
		' Return decrypted string.
		Return plainText
	End Function
	
	''' <summary>
	''' Null Options gives False; each feature is recognized by three code spellings found anywhere
	''' in the string.
	''' </summary>
	Public Function OptionLiveEnabled(ByVal pInfo As MonitorInfo) As Boolean
		Return Not IsNothing(pInfo.Options) AndAlso (pInfo.Options.Contains("/400") OrElse pInfo.Options.Contains("/0400") OrElse pInfo.Options.Contains("/9400"))
	End Function
	
	Public Function OptionLocateEnabled(ByVal pInfo As MonitorInfo) As Boolean
		Return Not IsNothing(pInfo.Options) AndAlso (pInfo.Options.Contains("/401") OrElse pInfo.Options.Contains("/0401") OrElse pInfo.Options.Contains("/9401"))
	End Function
	
	Public Function OptionPortScannerEnabled(ByVal pInfo As MonitorInfo) As Boolean
		Return Not IsNothing(pInfo.Options) AndAlso (pInfo.Options.Contains("/407") OrElse pInfo.Options.Contains("/0407") OrElse pInfo.Options.Contains("/9407"))
	End Function
	
	''' <summary>
	''' Returns the first IPv4 address of the host, or "" if it has none.
	''' </summary>
	Private Function GetMyIP() As String
		Dim IP As System.Net.IPAddress
		
		GetMyIP = ""
		Dim MyIPAddresses = System.Net.Dns.GetHostAddresses(System.Net.Dns.GetHostName)
		For Each IP In MyIPAddresses
			If IP.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
				GetMyIP = IP.ToString
				Exit For
			End If
		Next
	End Function
	
	''' <summary>
	''' Prefers the 32-bit registry view and falls back to the native one; the subkey names returned
	''' are the names GetBrowserEXE expects.
	''' </summary>
	Public Function GetBrowserList() As String()
		Dim RK As Microsoft.Win32.RegistryKey
		
		RK = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\WOW6432Node\Clients\StartMenuInternet")
		If IsNothing(RK) Then
			RK = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Clients\StartMenuInternet")
		End If
		' No browser is registered there (or no such registry, as off Windows).
		If IsNothing(RK) Then Return New String() {}
		
		GetBrowserList = RK.GetSubKeyNames
		RK.Close()
	End Function
	
	Public Function GetBrowserEXE(ByVal BrowserName As String) As String
		Dim RK As Microsoft.Win32.RegistryKey
		Dim KeyName As String
		
		' The command key is taken from the same registry view GetBrowserList chose, so names from
		' that list resolve here.
		KeyName = "SOFTWARE\WOW6432Node\Clients\StartMenuInternet\" & BrowserName & "\shell\open\command"
		RK = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\WOW6432Node\Clients\StartMenuInternet")
		If IsNothing(RK) Then
			RK = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Clients\StartMenuInternet")
			KeyName = "SOFTWARE\Clients\StartMenuInternet\" & BrowserName & "\shell\open\command"
		End If
		
		RK.Close()
		RK = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(KeyName)
		
		' Only quotes are removed; any arguments after the executable path stay in the result.
		Return CStr(RK.GetValue("")).Replace("""", "")
	End Function
	
	''' <summary>
	''' Compares the whole command string case-insensitively; returns "" when no browser matches.
	''' </summary>
	Public Function GetBrowserName(ByVal BrowserExe As String) As String
		Dim Browsers() As String
		
		Browsers = GetBrowserList()
		For Each B As String In Browsers
			If GetBrowserEXE(B).ToLower = BrowserExe.ToLower Then Return B
		Next
		Return ""
	End Function
	
	''' <summary>
	''' Expected form is "#", one digit n, n length digits, then data; "#3123abc" becomes "abc".
	''' Anything from the first "&lt;" on is then cut off.
	''' </summary>
	Public Sub ClearTraceLength(ByRef Trace As String)
		Dim iX As Integer
		
		If Not Trace.StartsWith("#") Then Exit Sub
		' Strings of five characters or fewer are left unchanged.
		If Trace.Length <= 5 Then Exit Sub
		' If the second character is not a digit the length prefix stays, but the "<" cut still
		' applies.
		If Integer.TryParse(Trace.Substring(1, 1), iX) Then Trace = Trace.Substring(iX + 2)
		If Trace.IndexOf("<") > -1 Then Trace = Trace.Substring(0, Trace.IndexOf("<"))
	End Sub
	
	''' <summary>
	''' The message box result is ignored; the return value depends only on whether the file exists.
	''' </summary>
	Public Function Check4MonitorDB() As Boolean
		Check4MonitorDB = System.IO.File.Exists(My.Settings.ActiveDBPath & "\" & DBName)
		If Not Check4MonitorDB Then
			MsgBox("The database file you are trying to use is missing." & vbCrLf & "Cannot continue without a valid database connection." & vbCrLf & vbCrLf & "Use the Settings menu to select a valid Vision database.", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical)
		End If
	End Function
	
	''' <summary>
	''' Up to five attempts with a Pause between them. A probe query must also succeed, so a file
	''' that opens but lacks the expected table counts as a failed attempt.
	''' </summary>
	Public Function OpenDB(ByVal cnnSQLite As SQLiteConnection) As Boolean
		Dim rdrSQLite As SQLiteDataReader
		Dim iCount As Integer
		Dim cmdSQLite As New SQLiteCommand
		Dim OpenTimer As New Stopwatch
		
		OpenTimer.Start()
		OpenDB = False
		For iCount = 1 To 5
			Try
				cnnSQLite.Open()
				cnnSQLite.DefaultTimeout = 5
				cnnSQLite.BusyTimeout = 5000
				cnnSQLite.WaitTimeout = 5000
				cmdSQLite.CommandTimeout = 2
				cmdSQLite.Connection = cnnSQLite
				' Connection strings naming a BaseStationMonitor file are probed for the Settings
				' table; all others are probed for the Traces table.
				If cnnSQLite.ConnectionString.Contains("BaseStationMonitor") Then
					cmdSQLite.CommandText = "SELECT Version FROM Settings"
					rdrSQLite = cmdSQLite.ExecuteReader()
					rdrSQLite.Close()
				Else
					cmdSQLite.CommandText = "SELECT COUNT(*) FROM Traces WHERE PortNumber=0"
					Dim ProbeCount As Integer = cmdSQLite.ExecuteScalar
				End If
				
				OpenDB = True
				Exit For
			Catch ex As Exception
				Console.WriteLine("{0} ({1}) - {2}", Reflection.MethodBase.GetCurrentMethod(), OpenTimer.ElapsedMilliseconds, ex.Message)
				Pause(0.05)
			End Try
		Next
		' rdrSQLite stays Nothing when the Traces probe was used or every attempt failed.
		If rdrSQLite IsNot Nothing Then rdrSQLite.Dispose()
		If cmdSQLite IsNot Nothing Then cmdSQLite.Dispose()
		OpenTimer.Stop()
	End Function
	
	''' <summary>
	''' Unlike OpenDB, no probe query is run, so only the open itself is checked.
	''' </summary>
	Public Function OpenTraceDB(ByVal cnnSQLite As SQLiteConnection) As Boolean
		Dim iCount As Integer
		
		OpenTraceDB = False
		For iCount = 1 To 5
			Try
				cnnSQLite.Open()
				OpenTraceDB = True
				Exit For
			Catch ex As Exception
				Console.WriteLine("{0} - {1}", Reflection.MethodBase.GetCurrentMethod(), ex.Message)
				Pause(0.05)
			End Try
		Next
	End Function
	
	''' <summary>
	''' Write errors are reported on the status label and the console, not rethrown, and the cursor
	''' is reset either way.
	''' </summary>
	Public Sub UpdateTable(ByVal cmdSQLite As SQLiteCommand)
		'Changed to ignore error when main form is closing
		If VisionMainForm Is Nothing Then Exit Sub
		Try
			cmdSQLite.ExecuteNonQuery()
		Catch ex As Exception
			VisionMainForm.SetMonitorToolstripLabelText(VisionMainForm.lblStatus, "Error updating database table. Could not write value.", Color.Red, Color.White)
			Console.WriteLine("{0} - {1}{2}{3}", Reflection.MethodBase.GetCurrentMethod(), ex.Message, vbCr, cmdSQLite.CommandText)
		End Try
		VisionMainForm.Cursor = Cursors.Default
	End Sub
	
	''' <summary>
	''' TableName fills the file-name slot of ConnectionString, so it names a trace database file.
	''' When no row exists Status, F1, F2 and Power keep the caller's values.
	''' </summary>
	Public Function LoadTopTrace(ByVal TableName As String, ByVal Channel As Integer, ByRef Status As Boolean, ByRef F1 As Long, ByRef F2 As Long, ByVal F0 As Long, ByRef Power As Single) As String
		Dim rdrSQLite As SQLiteDataReader
		Dim cmdSQLite As New SQLiteCommand
		Dim cnnSQLite As New SQLiteConnection
		Dim sLine As String = ""
		Dim Freqs() As String
		
		cnnSQLite.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, TableName)
		If OpenDB(cnnSQLite) = True Then
			Try
				cmdSQLite = New SQLiteCommand("SELECT TraceData, Status, StartFrequency, StopFrequency FROM Traces WHERE PortNumber=" & Channel.ToString & " ORDER BY TraceTime DESC LIMIT 1", cnnSQLite)
				rdrSQLite = cmdSQLite.ExecuteReader
				If rdrSQLite.Read = True Then
					If Not rdrSQLite.IsDBNull(0) Then
						sLine = rdrSQLite.GetString(0)
					Else
						sLine = ""
					End If
					If Not rdrSQLite.IsDBNull(1) Then
						Status = rdrSQLite.GetValue(1)
					Else
						' A null Status is treated as True.
						Status = True
					End If
					If Not rdrSQLite.IsDBNull(2) Then
						F1 = rdrSQLite.GetValue(2)
					Else
						F1 = 0
					End If
					If Not rdrSQLite.IsDBNull(3) Then
						F2 = rdrSQLite.GetValue(3)
					Else
						F2 = 0
					End If
					Freqs = sLine.Split(",")
					' The point index is proportional to the frequency: 1001 points, F1 = 100 MHz,
					' F2 = 200 MHz, F0 = 150 MHz gives CInt(500.5) = 500 with banker's rounding.
					' If F2 equals F1 the division is not finite, CInt throws and the catch leaves
					' Power unchanged.
					Dim PrevI As Integer = CInt(((Freqs.Length * (F0 - F1)) / (F2 - F1)))
					' Index 0, indexes past the end and unparsable values all give -100 dBm.
					If (PrevI <= 0) OrElse (PrevI >= Freqs.Length) OrElse (Not Single.TryParse(Freqs(PrevI), NumberStyles.Any, cinv, Power)) Then Power = -100
				End If
			Catch ex As Exception
				Console.WriteLine("{0} - {1}", Reflection.MethodBase.GetCurrentMethod(), ex.Message)
			End Try
			cnnSQLite.Close()
		End If
		cnnSQLite.Dispose()
		cmdSQLite.Dispose()
		Return sLine
	End Function
	
	''' <summary>
	''' With no timeStamp the maximum is taken over the 30 newest traces; with a timeStamp only the
	''' newest trace at or before it is used. Returns -200 when no value could be read.
	''' </summary>
	Public Function GetMaxPowerFromChannel(ByVal TableName As String, ByVal Channel As Integer, ByVal MaxFreq As Long, ByVal timeStamp As String) As Single
		Dim rdrSQLite As SQLiteDataReader
		Dim cmdSQLite As New SQLiteCommand
		Dim cnnSQLite As New SQLiteConnection
		Dim sLine As String
		Dim Freqs() As String
		Dim Frequency1 As Long
		Dim Frequency2 As Long
		Dim TraceTime As DateTime
		Dim Power As Single
		Dim PowerMax As Single
		
		PowerMax = -200
		cnnSQLite.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, TableName)
		If OpenDB(cnnSQLite) = True Then
			Try
				Dim sSQL As String = "SELECT TraceData, StartFrequency, StopFrequency, TraceTime FROM Traces "
				' SQLite does the TraceTime comparison, so timeStamp must use the same format as
				' the stored TraceTime values.
				If timeStamp = "" Then
					sSQL = "SELECT TraceData, StartFrequency, StopFrequency, TraceTime FROM Traces "
					sSQL &= "WHERE PortNumber=" & Channel.ToString & " ORDER BY TraceTime DESC LIMIT 30"
				Else
					sSQL = "SELECT TraceData, StartFrequency, StopFrequency, TraceTime FROM Traces "
					sSQL &= "WHERE PortNumber=" & Channel.ToString & " AND TraceTime<=@TimeStamp "
					sSQL &= "ORDER BY TraceTime DESC LIMIT 1"
				End If
				cmdSQLite = New SQLiteCommand(sSQL, cnnSQLite)
				If timeStamp <> "" Then cmdSQLite.Parameters.AddWithValue("@TimeStamp", timeStamp)
				rdrSQLite = cmdSQLite.ExecuteReader
				Do While rdrSQLite.Read = True
					If Not rdrSQLite.IsDBNull(0) Then
						sLine = rdrSQLite.GetString(0)
					Else
						sLine = ""
					End If
					If Not rdrSQLite.IsDBNull(1) Then
						Frequency1 = rdrSQLite.GetValue(1)
					Else
						Frequency1 = 0
					End If
					If Not rdrSQLite.IsDBNull(2) Then
						Frequency2 = rdrSQLite.GetValue(2)
					Else
						Frequency2 = 0
					End If
					If Not rdrSQLite.IsDBNull(3) Then
						TraceTime = rdrSQLite.GetValue(3)
					Else
						TraceTime = Nothing
					End If
					Freqs = sLine.Split(",")
					Dim iFreq As Integer = CInt(((Freqs.Length * (MaxFreq - Frequency1)) / (Frequency2 - Frequency1)))
					
					If (iFreq > 0 And iFreq < Freqs.Length) AndAlso Single.TryParse(Freqs(iFreq).Replace(".", SystemDot), NumberStyles.Any, ci, Power) Then
						If (Power > PowerMax) Then PowerMax = Power
					End If
				Loop
			Catch ex As Exception
				Console.WriteLine("A.  " & ex.Message)
			End Try
			cnnSQLite.Close()
		End If
		cnnSQLite.Dispose()
		cmdSQLite.Dispose()
		Return PowerMax
	End Function
	
	
	''' <summary>
	''' For each base station's trace database and each channel, keeps the newest 75% of MaxRows
	''' rows by ID and rewrites Ports.TraceCount.
	''' </summary>
	Friend Function RemoveStaleTraces(Optional ByVal lbl As Label = Nothing) As Integer
		Dim rdrSQLite As SQLiteDataReader
		Dim rdrMSQLite As SQLiteDataReader
		Dim cnnPSQLite As New SQLiteConnection 'Connection to the program Database
		Dim cnnMSQLite As New SQLiteConnection 'Connection to the Monitor database
		Dim cmdPSQLite As New SQLiteCommand
		Dim cmdUSQLite As New SQLiteCommand
		Dim cmdMSQLite As New SQLiteCommand
		Dim CountUpdateSql As String
		Dim TrimmedCount As Integer
		Dim MaxChannels As Integer = 12
		Dim StartRow As Long
		Dim DeleteCommand As New SQLiteCommand
		
		TrimmedCount = 0
		If Not Check4MonitorDB() Then Return 0
		cnnPSQLite.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
		If OpenDB(cnnPSQLite) Then
			cmdPSQLite = New SQLiteCommand("SELECT MaxChannels FROM Settings", cnnPSQLite)
			rdrSQLite = cmdPSQLite.ExecuteReader
			If rdrSQLite.Read Then MaxChannels = CInt(rdrSQLite.GetValue(0))
			rdrSQLite.Close()
			CountUpdateSql = "UPDATE Ports Set TraceCount=%N% WHERE BaseStationName=@BSName And PortNumber=%P%"
			cmdPSQLite = New SQLiteCommand("SELECT BaseStationName, TracesDataBase FROM BaseStations", cnnPSQLite)
			Try
				rdrSQLite = cmdPSQLite.ExecuteReader
				Do While rdrSQLite.Read = True
					Dim BSName As String = rdrSQLite.GetString(0)
					Dim TDBName As String = rdrSQLite.GetString(1)
					cnnMSQLite.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, TDBName)
					cnnMSQLite.Open()
					'For each channel delete the oldest 25% rows
					For a = 1 To MaxChannels
						Dim S As String = a.ToString("D", cinv)
						If Not IsNothing(lbl) Then
							lbl.Text = "Trimming: " & BSName & " (" & S & ")"
							lbl.Refresh()
						End If
						' Get current count for the port
						cmdMSQLite = New SQLiteCommand("SELECT COUNT(*) FROM Traces WHERE PortNumber=" & S, cnnMSQLite)
						Dim CountBefore As Integer = cmdMSQLite.ExecuteScalar
						' Example: MaxRows = 1000 and 1200 rows give iLimit = 450. Row 451's ID
						' becomes StartRow and the 450 lower IDs are deleted, leaving 750.
						Dim iLimit As Long = CLng(CountBefore - 0.75 * MaxRows)
						' Delete 1/4 traces from the oldest ones
						cmdMSQLite = New SQLiteCommand("SELECT ID FROM Traces WHERE PortNumber=" & S & " ORDER BY ID", cnnMSQLite)
						rdrMSQLite = cmdMSQLite.ExecuteReader
						Dim iRow As Integer = 0
						Dim DeleteSql As String = Nothing
						StartRow = -1
						Do While rdrMSQLite.Read
							iRow += 1
							' When iLimit is 0 or less the first ID becomes StartRow, so the
							' delete removes nothing.
							If iRow > iLimit Then
								StartRow = CLng(rdrMSQLite.GetValue(0))
								Exit Do
							End If
						Loop
						rdrMSQLite.Close()
						' StartRow stays -1 only when the channel has no rows.
						If StartRow > -1 Then
							DeleteSql = "DELETE FROM Traces WHERE ID<" & StartRow.ToString("D", cinv)
							DeleteSql &= " AND PortNumber=" & S
							DeleteCommand = New SQLiteCommand(DeleteSql, cnnMSQLite)
							DeleteCommand.ExecuteNonQuery()
						End If
						' New count
						cmdMSQLite = New SQLiteCommand("SELECT COUNT(*) FROM Traces WHERE PortNumber=" & S, cnnMSQLite)
						Dim CountAfter As Integer = cmdMSQLite.ExecuteScalar
						
						' Update database count
						cmdUSQLite = New SQLiteCommand(CountUpdateSql.Replace("%N%", CountAfter.ToString("D", cinv)).Replace("%P%", S), cnnPSQLite)
						cmdUSQLite.Parameters.AddWithValue("@BSName", BSName)
						cmdUSQLite.ExecuteNonQuery()
						TrimmedCount = CountBefore - CountAfter
						RaiseEvent ProcessText(String.Format("Trimming Channel {0} of {1}. Max count: {2}; Current count: {3}; Trimmed by: {4}", a, BSName, MaxRows, CountAfter, TrimmedCount))
					Next
					cnnMSQLite.Close()
					' Lets the label and form repaint between base stations during a long trim.
					Application.DoEvents()
				Loop
				rdrSQLite.Close()
			Catch ex As Exception
				TrimmedCount = 0
			End Try
			cnnPSQLite.Close()
		End If
		cnnPSQLite.Dispose()
		cmdPSQLite.Dispose()
		cmdUSQLite.Dispose()
		cnnMSQLite.Dispose()
		DeleteCommand.Dispose()
		cmdMSQLite.Dispose()
		Return TrimmedCount
	End Function
	
	'This sub will analize a trace line and get the parameter Name first,
	'and the parameter Value second.
	'Then you can use select case PName when ...
	Friend Sub ParseLine(ByVal S As String, ByRef PName As String, ByRef PValue As String)
		Dim iPos As Integer
		
		PName = ""
		PValue = ""
		S = S.Trim
		If S.StartsWith("<") Then
			iPos = S.IndexOf(":")
			If iPos > 0 Then
				PName = S.Substring(1, iPos - 1)
				PValue = S.Substring(iPos + 1).Trim
				If PValue.EndsWith("/>") Then PValue = PValue.Substring(0, PValue.Length - 2).Trim
			End If
		End If
	End Sub
	
	
	''' <summary>
	''' m is meters per degree of latitude: 110574.275 at the equator, so the result there is about
	''' 9.04e-6.
	''' </summary>
	Friend Function DegreesPerMeterLat(ByVal Latitude As Single) As Single
		Dim lat, m As Double
		
		lat = Latitude * Math.PI / 180
		m = 111132.92 - 559.82 * Math.Cos(2 * lat) + 1.175 * Math.Cos(4 * lat)
		
		Return 1 / m
	End Function
	
	
	''' <summary>
	''' Uses ellipsoid semi-axes ra and re with eccentricity squared E. At the equator m is about
	''' 111319 m per degree, and at ±90 degrees cos is 0, so the result is not finite.
	''' </summary>
	Friend Function DegreesPerMeterLng(ByVal Latitude As Single) As Single
		Dim E, ra, re, lat As Single
		Dim p2, m As Double
		
		ra = 6378137
		re = 6356752.5
		E = (ra * ra - re * re) / (ra * ra)
		lat = CDbl(Latitude) * Math.PI / 180
		p2 = 1 - E * Math.Sin(lat) ^ 2
		m = Math.PI * ra * Math.Cos(lat) / (180 * Math.Sqrt(p2))
		Return 1 / m
	End Function
	
	''' <summary>
	''' Flat approximation scaled at Lat1, returning meters; accuracy falls off as the points move
	''' apart.
	''' </summary>
	Friend Function DistanceBetween(ByVal Lat1 As Single, ByVal Lng1 As Single, ByVal Lat2 As Single, ByVal Lng2 As Single) As Single
		Dim x, y As Single
		
		y = (Lat2 - Lat1) / DegreesPerMeterLat(Lat1)
		x = (Lng2 - Lng1) / DegreesPerMeterLng(Lat1)
		Return Math.Sqrt(x * x + y * y)
		
	End Function
	
	''' <summary>
	''' Slope of Index against seconds since the first element. Elements are read until the first
	''' Index of 0 or less. Points (0,1),(1,3),(2,5) give SSxx = 2, SSxy = 4, SSyy = 8, so the slope
	''' is 2 and the coefficient 1.
	''' </summary>
	Friend Function LinearRegression(ByVal LinearArray As TimeMark(), ByRef CorrelationCoefficient As Single) As Single
		Dim x As Integer
		Dim t As Double
		Dim Sum_X As Double
		Dim Sum_Y As Double
		Dim Sum_XY As Double
		Dim Sum_XX As Double
		Dim Sum_YY As Double
		Dim SSxx As Double
		Dim SSyy As Double
		Dim SSxy As Double
		Dim iCount As Integer
		
		
		Sum_X = 0
		Sum_Y = 0
		Sum_XY = 0
		Sum_XX = 0
		Sum_YY = 0
		iCount = 0
		For x = 0 To LinearArray.Length - 1
			' If the first Index is 0 or less, iCount stays 0 and both results become NaN; a
			' single point makes SSxx 0, so the results are not finite.
			If LinearArray(x).Index <= 0 Then Exit For
			t = DateDiff(DateInterval.Second, LinearArray(0).Time, LinearArray(x).Time) + (LinearArray(x).Ticks / 114375000.0)
			Sum_Y += LinearArray(x).Index
			Sum_X += t
			Sum_XY += LinearArray(x).Index * t
			Sum_YY += LinearArray(x).Index ^ 2
			Sum_XX += t * t
			iCount += 1
			SSxx = Sum_XX - (Sum_X * Sum_X / iCount)
			SSyy = Sum_YY - (Sum_Y * Sum_Y / iCount)
			SSxy = Sum_XY - (Sum_X * Sum_Y / iCount)
		Next
		
		SSxx = Sum_XX - (Sum_X * Sum_X / iCount)
		SSyy = Sum_YY - (Sum_Y * Sum_Y / iCount)
		SSxy = Sum_XY - (Sum_X * Sum_Y / iCount)
		
		CorrelationCoefficient = CSng(SSxy / Math.Sqrt(SSxx * SSyy))
		
		'y = mx + b
		'm = ((AVG(xy) - Avg(x)*Avg(y)) / (Avg(x^2)-Avg(x)^2)
		Return CSng(SSxy / SSxx)
	End Function
	
	''' <summary>
	''' A bare number is taken as MHz: "100" gives 1e8 and "100 kHz" gives 1e5. Any other unit,
	''' including "Hz", leaves the number unscaled, and a parse failure gives 0.
	''' </summary>
	Friend Function FreqFromText(ByVal Text As String) As Double
		Dim nF As Double
		Dim S() As String
		
		nF = 0
		' Splitting on a single space means "100  MHz" yields an empty unit, so no scaling is
		' applied.
		S = FixDotCharacter(Text.Trim()).Split(" ")
		If S.Length > 0 Then
			If Double.TryParse(S(0), NumberStyles.Any, ci, nF) Then
				If S.Length = 1 Then
					nF *= MHz
				Else
					If S(1).Trim.ToLower = "mhz" Then
						nF *= MHz
					ElseIf S(1).Trim.ToLower = "khz" Then
						nF *= kHz
					End If
				End If
			End If
		End If
		Return nF
	End Function
	
End Module
