' Keeps the monitor database schema current, filters keys typed into numeric text boxes, talks to
' remote instruments, and turns instrument text into numbers. UpdateDataBase moves a stored schema
' version forward one step at a time, and in two of those steps it also alters the other .db files
' in the database folder. The instrument helpers work on host strings: ResetSCPIPort opens its own
' TCP socket, while the busy-status functions send SCPI text through SendSCPI and judge the
' trimmed reply. ParseTraceMarker writes into the shared TraceMarker and TraceDeltaMarker values
' and uses FrequencyValue for their X parts. Option Compare Text makes the = and <> string
' comparisons here ignore case, so "GHZ" matches "ghz" and a machine name matches in any case.
Option Compare Text
Imports System.Globalization
Imports System.Net.Sockets

Partial Module Sam

#Region "Database"
  ''' <summary>
  ''' The If Version = N blocks run in order, and each one raises Version by one, so a database read
  ''' as version 3 runs blocks 3 through 8 and ends at 9. Each statement sits in its own Try, so an
  ''' ALTER that throws (for instance because the column already exists) is skipped and the next
  ''' step still runs. A database at version 9 or above matches no block, so nothing is written
  ''' back.
  ''' </summary>
  Friend Sub UpdateDataBase()
    Dim Polled As Boolean
    Dim DBcn As SQLite.SQLiteConnection
    Dim DBCommand As SQLite.SQLiteCommand
    Dim DBreader As SQLite.SQLiteDataReader = Nothing
    Dim Version As Integer

    ' Nothing at all happens unless Check4MonitorDB returns True.
    If Check4MonitorDB() = True Then
      Polled = False
      DBcn = New SQLite.SQLiteConnection
      DBCommand = New SQLite.SQLiteCommand
      Version = 1
      ' The format takes the folder and the file name, the same two arguments the loops over other
      ' files pass further down.
      DBcn.ConnectionString = String.Format(Sam.ConnectionString, My.Settings.ActiveDBPath, DBName)
      ' OpenDB's probe reads Version, which version 1 lacks, so only the open is checked here.
      If OpenTraceDB(DBcn) = True Then
        DBCommand.Connection = DBcn
        'check version
        DBCommand.CommandText = "SELECT Version FROM Settings"
        Try
          DBreader = DBCommand.ExecuteReader()
          ' An empty Settings table, or a value GetInt32 cannot read, throws here and lands in the
          ' Catch below.
          DBreader.Read()
          Version = DBreader.GetInt32(0)
          DBreader.Close()
        Catch ex As Exception
          If IsNothing(DBreader) = False AndAlso DBreader.IsClosed = False Then
            DBreader.Close()
          End If
          MsgBox("A problem occurred reading the database (" & My.Settings.ActiveDBPath & ")" & vbNewLine & vbNewLine & "Expected information is missing. Unexpected results may occur.", vbCritical)
          ' If the version cannot be read, the database is taken as version 1 and every step
          ' runs, since version 1 has no Version column.
          Version = 1
        End Try
      Else
        ' A failed open skips the whole upgrade.
        Polled = True
      End If

      If Polled = False Then
        Dim Changes As Boolean = False
        If Version = 1 Then
          'update to 2
          Try
            ' The UPDATE shares the ALTER's Try, so existing rows are only filled when the column
            ' was actually added.
            DBCommand.CommandText = "ALTER TABLE Settings ADD COLUMN Ping INTEGER DEFAULT 1"
            DBCommand.ExecuteNonQuery()
            DBCommand.CommandText = "UPDATE Settings SET Ping=1"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Try
            ' No default is given, so Version stays null until the write at the end stores the
            ' final number.
            DBCommand.CommandText = "ALTER TABLE Settings ADD COLUMN Version INTEGER"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Try
            DBCommand.CommandText = "ALTER TABLE BaseStations ADD COLUMN Port INTEGER DEFAULT 80"
            DBCommand.ExecuteNonQuery()
            DBCommand.CommandText = "UPDATE BaseStations SET Port=80"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Try
            DBCommand.CommandText = "ALTER TABLE BaseStations ADD COLUMN ErrorCount INTEGER DEFAULT 0"
            DBCommand.ExecuteNonQuery()
            DBCommand.CommandText = "UPDATE BaseStations SET ErrorCount=0"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Try
            DBCommand.CommandText = "ALTER TABLE Ports DROP COLUMN Height"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Try
            DBCommand.CommandText = "ALTER TABLE Ports ADD COLUMN Averaging INTEGER DEFAULT 20"
            DBCommand.ExecuteNonQuery()
            DBCommand.CommandText = "UPDATE Ports SET Averaging=20"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Try
            DBCommand.CommandText = "ALTER TABLE Ports ADD COLUMN TracePoints INTEGER DEFAULT 501"
            DBCommand.ExecuteNonQuery()
            DBCommand.CommandText = "UPDATE Ports SET TracePoints=501"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Try
            DBCommand.CommandText = "ALTER TABLE Ports ADD COLUMN FFT BYTE DEFAULT 1"
            DBCommand.ExecuteNonQuery()
            DBCommand.CommandText = "UPDATE Ports SET FFT=1"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Try
            DBCommand.CommandText = "ALTER TABLE Ports ADD COLUMN TimeOut INTEGER DEFAULT 10"
            DBCommand.ExecuteNonQuery()
            DBCommand.CommandText = "UPDATE Ports SET TimeOut=10"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Try
            Dim Str As String
            ' One Try covers the whole loop, so if any Lower_i already exists, the later columns
            ' and the UPDATE below are all skipped.
            For i As Integer = 1 To 21
              DBCommand.CommandText = "ALTER TABLE LimitLInes ADD COLUMN Lower_" & i.ToString & " BYTE"
              DBCommand.ExecuteNonQuery()
            Next
            Str = "Lower_1=0, Lower_2=0, Lower_3=0, Lower_4=0, Lower_5=0, Lower_6=0, Lower_7=0, Lower_8=0, Lower_9=0, Lower_10=0, Lower_11=0"
            Str &= ", Lower_12=0, Lower_13=0, Lower_14=0, Lower_15=0, Lower_16=0, Lower_17=0, Lower_18=0, Lower_19=0, Lower_20=0, Lower_21=0"
            ' Only rows with MaskType=0 get the zeros; the new columns stay null in every other
            ' row.
            DBCommand.CommandText = "UPDATE LimitLines SET " & Str & " WHERE MaskType=0"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          ' The version moves to 2 whether or not the steps above succeeded.
          Version = 2
          Changes = True
        End If
        If Version = 2 Then
          Try
            DBCommand.CommandText = "ALTER TABLE Ports ADD COLUMN ChannelDelay INTEGER DEFAULT 0"
            DBCommand.ExecuteNonQuery()
            DBCommand.CommandText = "UPDATE Ports SET ChannelDelay=0"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Version = 3
          Changes = True
        End If
        If Version = 3 Then
          Try
            DBCommand.CommandText = "ALTER TABLE Ports ADD COLUMN PowerOffset SINGLE DEFAULT 0"
            DBCommand.ExecuteNonQuery()
            DBCommand.CommandText = "UPDATE Ports SET PowerOffset=0"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Try
            DBCommand.CommandText = "ALTER TABLE Ports ALTER COLUMN StartFrequency DECIMAL"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Try
            DBCommand.CommandText = "ALTER TABLE Ports ALTER COLUMN StopFrequency DECIMAL"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Try
            DBCommand.CommandText = "ALTER TABLE Ports ALTER COLUMN Frequency DECIMAL"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Try
            DBCommand.CommandText = "ALTER TABLE LimitLines ALTER COLUMN SegmentCount INTEGER"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Version = 4
          Changes = True
        End If
        If Version = 4 Then
          Try
            ' "F0" yields a whole number with no decimal separator, so the SQL text does not
            ' depend on the culture's decimal mark; -10.4 becomes "-10".
            DBCommand.CommandText = "ALTER TABLE Ports ADD COLUMN ViewTop SINGLE DEFAULT " & NoUserDefinedReferenceLevel.ToString("F0")
            DBCommand.ExecuteNonQuery()
            DBCommand.CommandText = "UPDATE Ports SET ViewTop=" & NoUserDefinedReferenceLevel.ToString("F0")
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Try
            DBCommand.CommandText = "ALTER TABLE Ports ADD COLUMN ViewStep INTEGER DEFAULT " & NoUserDefineddBmStep.ToString("F0")
            DBCommand.ExecuteNonQuery()
            DBCommand.CommandText = "UPDATE Ports SET ViewStep=" & NoUserDefineddBmStep.ToString("F0")
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Version = 5
          Changes = True
        End If
        If Version = 5 Then
          Try
            DBCommand.CommandText = "ALTER TABLE Ports ADD COLUMN Antenna INTEGER DEFAULT 1"
            DBCommand.ExecuteNonQuery()
            DBCommand.CommandText = "UPDATE Ports SET Antenna=1"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          'Part 2 is modifying all databases for monitor
          Dim DBcn2 As SQLite.SQLiteConnection = New SQLite.SQLiteConnection
          ' One connection and one command are reused for every file, with only the connection
          ' string swapped per file.
          Dim DBCommand2 As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
          Try
            ' Every *.db in the folder except the monitor database gets the new Traces columns.
            ' Each file and each column has its own Try, so a file that throws does not stop the
            ' files after it.
            Dim DBFiles() As String = IO.Directory.GetFiles(My.Settings.ActiveDBPath, "*.db")
            Dim n As Integer = 0
            Do While n <= DBFiles.Length - 1
              ' String.EndsWith is not affected by Option Compare Text, so this match is
              ' case-sensitive, and any file whose name merely ends with DBName is also skipped.
              If DBFiles(n).EndsWith(DBName) = False Then
                Try
                  DBcn2.ConnectionString = String.Format(Sam.ConnectionString, IO.Path.GetDirectoryName(DBFiles(n)), IO.Path.GetFileName(DBFiles(n)))
                  DBcn2.Open()
                  DBCommand2.Connection = DBcn2
                  Try
                    DBCommand2.CommandText = "ALTER TABLE Traces ADD COLUMN FailFrequency DOUBLE"
                    DBCommand2.ExecuteNonQuery()
                  Catch ex As Exception
                  End Try
                  Try
                    DBCommand2.CommandText = "ALTER TABLE Traces ADD COLUMN FailOverPower SINGLE"
                    DBCommand2.ExecuteNonQuery()
                  Catch ex As Exception
                  End Try
                Catch ex As Exception
                End Try
                ' Closing here lets the same connection object open the next file.
                DBcn2.Close()
              End If
              n += 1
            Loop
          Catch ex As Exception
          End Try
          DBCommand2.Dispose()
          DBcn2.Dispose()
          'end of the second part
          Version = 6
          Changes = True
        End If
        If Version = 6 Then
          Try
            DBCommand.CommandText = "ALTER TABLE Ports ADD COLUMN FailCount INTEGER DEFAULT 0"
            DBCommand.ExecuteNonQuery()
            DBCommand.CommandText = "UPDATE Ports SET FailCount=0"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Version = 7
          Changes = True
        End If
        If Version = 7 Then
          Try
            DBCommand.CommandText = "ALTER TABLE BaseStations ADD COLUMN OffLine BYTE DEFAULT 0"
            DBCommand.ExecuteNonQuery()
            DBCommand.CommandText = "UPDATE BaseStations SET OffLine=0"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          Version = 8
          Changes = True
        End If
        If Version = 8 Then
          Try
            DBCommand.CommandText = "ALTER TABLE Ports ADD COLUMN AttenuationLevel REAL DEFAULT 0"
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
          'Part 2 is modifying all databases for monitor
          Dim DBcn2 As SQLite.SQLiteConnection = New SQLite.SQLiteConnection
          Dim DBCommand2 As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
          Try
            Dim DBFiles() As String = IO.Directory.GetFiles(My.Settings.ActiveDBPath, "*.db")
            Dim n As Integer = 0
            Do While n <= DBFiles.Length - 1
              If DBFiles(n).EndsWith(DBName) = False Then
                Try
                  DBcn2.ConnectionString = String.Format(Sam.ConnectionString, IO.Path.GetDirectoryName(DBFiles(n)), IO.Path.GetFileName(DBFiles(n)))
                  DBcn2.Open()
                  DBCommand2.Connection = DBcn2
                  DBCommand2.CommandText = "ALTER TABLE Traces ADD COLUMN AttenuationLevel REAL"
                  DBCommand2.ExecuteNonQuery()
                Catch ex As Exception
                End Try
                DBcn2.Close()
              End If
              n += 1
            Loop
          Catch ex As Exception
          End Try
          DBCommand2.Dispose()
          DBcn2.Dispose()
          'end of the second part
          Version = 9
          Changes = True
        End If

        ' Changes is True only when at least one block ran, and Version then holds the last step
        ' reached, for example 9.
        If Changes Then
          Try
            DBCommand.CommandText = "UPDATE Settings SET Version=" & Version.ToString
            DBCommand.ExecuteNonQuery()
          Catch ex As Exception
          End Try
        End If

        ' Closing and disposing happen only on the path where the database opened.
        DBcn.Close()
        DBcn.Dispose()
        DBCommand.Dispose()
      End If
    End If
  End Sub
#End Region

#Region "Windows"
	''' <summary>
	''' Digits pass, Enter is swallowed and moves focus to the next control in tab order, control
	''' keys pass, a minus passes only when AllowMinus is set, no minus is present and the caret is
	''' at the start, and the decimal mark SystemDot passes once. Pasted text is never seen here,
	''' since only key presses are filtered.
	''' </summary>
	Friend Sub TextBoxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs, ByVal currentForm As System.Windows.Forms.Form, ByVal AllowMinus As Boolean)
		'Purpose:  Discribes what happens when a key is pressed while the cursor is located in a given textbox
		Dim TB As TextBox = DirectCast(sender, TextBox)

		' IsNumeric on a single character is True for digits. Every other key falls into the chain
		' below, where the branches with no body let the key through by leaving e.Handled False.
		If IsNumeric(e.KeyChar) = False Then
			If e.KeyChar = vbCr Then 'advance cursor to next text box when return key is pressed
				currentForm.SelectNextControl(DirectCast(sender, TextBox), True, True, False, True)
				e.Handled = True
			ElseIf e.KeyChar = Chr(Keys.Back) OrElse Char.IsControl(e.KeyChar) Then
			ElseIf AllowMinus AndAlso e.KeyChar = "-" AndAlso TB.Text.IndexOf("-", StringComparison.InvariantCulture) = -1 AndAlso TB.SelectionStart = 0 Then
			ElseIf e.KeyChar = SystemDot AndAlso TB.Text.IndexOf(SystemDot, StringComparison.InvariantCulture) = -1 Then
			ElseIf e.KeyChar = "n" Then
				' KeyChar widens to String for this comparison, so under Option Compare Text "N"
				' also matches. The whole text becomes "None" whatever was selected.
				e.Handled = True
				TB.Text = "None"
			Else
				e.Handled = True  'this prevents any text from being entered in given textbox!
			End If
		End If
	End Sub
#End Region

#Region "Files"
#End Region

#Region "BaseStations"
	''' <summary>
	''' Sends "reset_scpi_connection" with a NUL terminator to a fixed port, 8001, on the host part
	''' of URL, then reads one reply, which is not used further. Failures are only written to the
	''' console.
	''' </summary>
	Friend Sub ResetSCPIPort(ByVal URL As String)
		Dim IP As String = URL
		Dim Port As Integer = 8001

		' Only the text before the first colon is kept: "host:80" gives "host", and a URL with no
		' colon is used whole.
		If URL.Contains(":") Then IP = URL.Substring(0, URL.IndexOf(":", StringComparison.CurrentCultureIgnoreCase))

		' The UI gets to process its messages before the connect, which blocks.
		Application.DoEvents()

		Dim clientSocket As New System.Net.Sockets.TcpClient()
		Dim netStream As Sockets.NetworkStream = Nothing

		Try
			clientSocket.Connect(IP, Port)
			netStream = clientSocket.GetStream()
			If netStream.CanWrite And netStream.CanRead Then

				Dim TotalBytes As Integer = 0
				Dim SendBytes() As Byte = System.Text.Encoding.ASCII.GetBytes("reset_scpi_connection" & vbNullChar)
				netStream.Write(SendBytes, 0, SendBytes.Length)

				' A VB array bound is its upper index, so the buffer holds ReceiveBufferSize + 1
				' bytes. A single Read takes whatever has arrived, and Substring keeps only the
				' bytes actually read.
				Dim bytesFrom(clientSocket.ReceiveBufferSize) As Byte
				' A Read that waits past 5000 ms throws and ends in the Catch below.
				clientSocket.ReceiveTimeout = 5000
				TotalBytes = netStream.Read(bytesFrom, 0, clientSocket.ReceiveBufferSize)
				Dim DataReceived As String = System.Text.Encoding.ASCII.GetString(bytesFrom).Substring(0, TotalBytes)

				DataReceived = DataReceived.Replace(vbNullChar, "")

			ElseIf netStream.CanRead = False Then
				Console.WriteLine("Cannot write data to this stream")
				netStream.Close()
				clientSocket.Close()
			ElseIf netStream.CanWrite = False Then
				netStream.Close()
				clientSocket.Close()
			End If
			netStream.Close()
			clientSocket.Close()
		Catch ex As Exception
			Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
		End Try

		If IsNothing(clientSocket) = False AndAlso clientSocket.Connected = True Then
			netStream.Close()
			clientSocket.Close()
		End If
		clientSocket.Close()
		clientSocket = Nothing
		If IsNothing(netStream) = False Then netStream.Dispose()
	End Sub
	''' <summary>
	''' Asks the instrument to clear its active state, then returns True only when the query reply,
	''' trimmed, is exactly "0".
	''' </summary>
	Friend Function ClearRSMBusyStatus(ByVal URL As String) As Boolean
		SendSCPI(":INSTrument:ACTive:STATe 0" & vbCrLf, URL, 5000)
		Return (SendSCPI(":INSTrument:ACTive:STATe?" & vbCrLf, URL, 5000).Trim = "0")
	End Function
	''' <summary>
	''' Quotes are stripped and the reply is split on commas. With two fields, the device counts as
	''' available when it is not held ("0") or when it is held under this computer's name, so a
	''' claim made by SetRSMBusyStatus on this machine still reads as available. Any other field
	''' count falls back to the active-state query.
	''' </summary>
	Friend Function GetRSMAvailable(ByVal URL As String) As Boolean
		Dim ret As Boolean = False

    Dim CompName As String = Environment.MachineName

		Dim response() As String = SendSCPI(":INSTrument:REMOte:STATe?" & vbCrLf, URL, 5000).Replace("""", "").Trim.Split(","c)

		If response.Length = 2 Then
			ret = (response(0).Trim = "0" OrElse response(1).Trim = CompName)
		Else				 'response is "0" if available 
			ret = (SendSCPI(":INSTrument:ACTive:STATe?" & vbCrLf, URL, 5000).Trim = "0")
		End If

		Return ret

	End Function
	''' <summary>
	''' Timeout is in seconds, so 2.5 becomes 2500 ms. Every pass queries every URL, because And
	''' does not short-circuit. The loop runs at least once and returns the last pass's result; an
	''' empty URL array returns True at once.
	''' </summary>
	Friend Function WaitRSMAvailable(ByVal URL() As String, ByVal Timeout As Single) As Boolean
		Dim ret As Boolean = False
    Dim watch As New Stopwatch
		watch.Start()
		Timeout *= 1000

		Do
			ret = True
			For Each U As String In URL
				ret = ret And (GetRSMAvailable(U))
			Next
      Application.DoEvents()
    Loop Until ret OrElse watch.ElapsedMilliseconds > Timeout

		Return ret

	End Function
	''' <summary>
	''' Claims each instrument under this machine's name, then checks that it reports active state
	''' "1". A device that does not report "1" makes the result False, but the remaining URLs are
	''' still claimed. These commands end in vbLf, not vbCrLf.
	''' </summary>
	Friend Function SetRSMBusyStatus(ByVal URL() As String) As Boolean
		Dim ret As Boolean = True
		Dim CompName As String = Environment.MachineName

		For Each U As String In URL
			SendSCPI(":INSTrument:REMOte:STATe 1, '" & CompName & "'" & vbLf, U, 5000)
			Pause(0.1)

			If SendSCPI(":INSTrument:ACTive:STATe?" & vbLf, U, 5000).Trim <> "1" Then ret = False
		Next

		Return ret
	End Function
#End Region

#Region "General"
	''' <summary>
	''' Removing "Δ:", turning ", " into "|" and splitting on ";" turns "100 MHz, -20;Δ:1 MHz, 3"
	''' into "100 MHz|-20" and "1 MHz|3", which fill the main and delta markers. With no ";",
	''' TraceDeltaMarker is left as it was. A bad main part zeroes only TraceMarker and returns
	''' False.
	''' </summary>
	Friend Function ParseTraceMarker(ByVal MarkerText As String) As Boolean
		Dim ret As Boolean = True
		Dim Line() As String = MarkerText.Replace("Δ:", "").Replace(", ", "|").Split(";"c)
		Dim Data() As String = Line(0).Trim.Split("|"c)
		If Data.Length = 2 Then
			TraceMarker.X = FrequencyValue(Data(0))
			TraceMarker.Y = rVal(Data(1))
			If Line.Length > 1 Then
				Data = Line(1).Trim.Split("|"c)
				If Data.Length = 2 Then
					TraceDeltaMarker.X = FrequencyValue(Data(0))
					TraceDeltaMarker.Y = rVal(Data(1))
				Else
					TraceDeltaMarker.X = 0
					TraceDeltaMarker.Y = 0
				End If
			End If
		Else						'bad value, set values to zero
			TraceMarker.X = 0
			TraceMarker.Y = 0
			ret = False
		End If

		Return ret
	End Function
	''' <summary>
	''' Text with a space is read as a number followed by a unit. "2.4 GHz" is parsed in the given
	''' culture and multiplied by GHz, an unknown unit leaves the number unscaled, and a failed
	''' parse gives 0. Text without a space has "." swapped for SystemDot before parsing, and that
	''' swap is not made in the branch with a unit.
	''' </summary>
	Friend Function FrequencyValue(ByVal Freq As String, Optional culture As System.Globalization.CultureInfo = Nothing) As Double
		If culture Is Nothing Then culture = CultureInfo.CurrentCulture

		Dim temp As Double = 0.0
		Dim A() As String = Freq.Split(" "c)
		If A.Length > 1 Then
			If Double.TryParse(A(0), NumberStyles.Any, culture, temp) Then
				Dim B As String = A(A.Length - 1).Trim.ToLower
				If B = "ghz" Then
					temp *= GHz
				ElseIf B = "mhz" Then
					temp *= MHz
				ElseIf B = "khz" Then
					temp *= kHz
				End If
			End If
		Else
			Double.TryParse(Freq.Replace(".", SystemDot).Trim, NumberStyles.Any, culture, temp)
		End If

		Return temp
	End Function
	''' <summary>
	''' Same scheme as FrequencyValue, but with GB, MB and KB factors and always the culture ci.
	''' </summary>
	Friend Function MemoryValue(ByVal Value As String) As Double
		Dim temp As Double = 0.0
		Dim A() As String = Value.Split(" "c)
		If A.Length > 1 Then
			If Double.TryParse(A(0), NumberStyles.Any, ci, temp) Then
				Dim B As String = A(A.Length - 1).Trim.ToLower
				If B = "gb" Then
					temp *= GB
				ElseIf B = "mb" Then
					temp *= MB
				ElseIf B = "kb" Then
					temp *= KB
				End If
			End If
		Else
			Double.TryParse(Value.Replace(".", SystemDot).Trim, NumberStyles.Any, ci, temp)
		End If

		Return temp
	End Function
	''' <summary>
	''' Both bounds are exclusive and n2 must be the lower one: (5, 5, 10) is False, and reversed
	''' bounds are always False.
	''' </summary>
	Friend Function NumberBetween(ByVal n1 As Double, ByVal n2 As Double, ByVal n3 As Double) As Boolean
		Return (n1 > n2) AndAlso (n1 < n3)
	End Function
	''' <summary>
	''' Places Frequency on the point grid, then scans up to 201 traces ending at Index, oldest
	''' first. Each trace with a matching point count is walked right and left from the current
	''' centre until the values fall away. The first such trace re-centres FreqIndex on its peak,
	''' and later traces only widen MaxLeft and MaxRight. CenterFreq is returned by reference.
	''' </summary>
	Friend Function FMDeviation(ByVal Traces() As String, ByVal Frequency As Long, ByVal StartFreq As Long, ByVal StopFreq As Long, ByRef CenterFreq As Long, ByVal Index As Integer) As Single
		'Index is the index of the most resent trace
		Dim Deviation As Single = 0.0F
		Dim Value As Single
		Dim V() As Single
		Dim j As Integer
		Dim FreqCount As Integer = Traces(Index).Split(","c).Length
		' Position is proportional to the span: 501 points from 100 MHz to 102 MHz with Frequency
		' 101 MHz gives 250.5, which CInt rounds to the even 250.
		Dim FreqIndex As Integer = CInt(FreqCount * ((Frequency - StartFreq) / (StopFreq - StartFreq)))
		Dim MaxLeft As Integer = FreqIndex
		Dim MaxRight As Integer = FreqIndex
		Dim PeakRight As Integer = FreqIndex
		Dim PeakLeft As Integer = FreqIndex
		Dim IsCenterFreq As Boolean = True

		' A point at either edge skips the scan, so MaxLeft equals MaxRight and the deviation is
		' 0.
		If FreqIndex > 0 And FreqIndex < FreqCount - 1 Then
			ReDim V(FreqCount - 1)
      For TraceIndex As Integer = Math.Max(Index - 200, 0) To Index
        Dim Line() As String = Traces(TraceIndex).Split(","c)

        ' Traces whose point count differs from the trace at Index are skipped.
        If FreqCount = Line.Length AndAlso FreqIndex < Line.Length Then
          ' A failed parse leaves 0 in Value or V(j).
          Single.TryParse(Line(FreqIndex).Replace(".", SystemDot), NumberStyles.Any, ci, Value)
          For j = 0 To Line.Length - 1
            Single.TryParse(Line(j).Replace(".", SystemDot), NumberStyles.Any, ci, V(j))
          Next
          ' The walk stops at the first point after a peak, where both that point and the next are
          ' lower than the last value. Ending the range at V.Length - 3 keeps V(PeakRight + 1)
          ' inside the array, and a walk that never stops ends at V.Length - 2.
          For PeakRight = FreqIndex + 1 To V.Length - 3
            If Value > V(PeakRight) AndAlso Value > V(PeakRight + 1) Then Exit For
            Value = V(PeakRight)
          Next
          ' Value is read again because the right-hand walk overwrote it.
          Single.TryParse(Line(FreqIndex).Replace(".", SystemDot), NumberStyles.Any, ci, Value)
          ' Starting from index 1 keeps PeakLeft - 1 at 0 or above, and a walk that never stops
          ' ends at 0.
          For PeakLeft = FreqIndex - 1 To 1 Step -1
            If Value > V(PeakLeft) AndAlso Value > V(PeakLeft - 1) Then Exit For
            Value = V(PeakLeft)
          Next
          If IsCenterFreq Then
            ' Moves to the peak: a walk down a flank stops at once, so the farther end is the one
            ' that climbed.
            If Math.Abs(FreqIndex - PeakRight) > Math.Abs(FreqIndex - PeakLeft) Then
              FreqIndex = PeakRight
            Else
              FreqIndex = PeakLeft
            End If
            MaxLeft = FreqIndex
            MaxRight = FreqIndex
            IsCenterFreq = False
          Else
            If PeakRight > MaxRight Then MaxRight = PeakRight
            If PeakLeft < MaxLeft Then MaxLeft = PeakLeft
          End If
        End If
      Next
    End If
    ' The widest extents over the scanned traces reach the result. With 501 points, a 2 MHz span from 100
    ' MHz, MaxLeft 240 and MaxRight 260: CenterFreq = 500 × 2E6 / 1002 + 100E6 ≈ 100,998,004 Hz,
    ' and deviation = 20 × 2E6 / 1002 ≈ 39,920 Hz.
    CenterFreq = ((MaxRight + MaxLeft) * (StopFreq - StartFreq)) / (2 * FreqCount) + StartFreq

    ' The result is half the spread between the outermost stopping points, converted to Hz with
    ' the same points-to-span scale as CenterFreq.
    Deviation = (MaxRight - MaxLeft) * (StopFreq - StartFreq) / (2 * FreqCount)
    Return Deviation
  End Function
#End Region
End Module
