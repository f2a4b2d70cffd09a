' Talks to a local named-pipe server, one short request at a time. Every request opens a fresh
' client stream, writes a command line and a parameter line, then reads a single reply line.
' Connected probes for the pipe on each read, and NotifyMonitor and the Database property both go
' through SendToServer. NotifyMonitor sends an "Acquire" record under the "Violation" command and
' reports whether any reply came back. CheckaBox lets a background thread set a checkbox on its
' owning UI thread.
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Pipes
Imports System.Runtime.InteropServices

Public Class Monitor
    ''' <summary>
    ''' The same name is used by the probe and by every request, so it must match the server's pipe.
    ''' </summary>
    Private strPipeName As String = "VisionMonitorPipe"
    Public Sub New()

    End Sub

    Public Declare Auto Function WaitNamedPipe Lib "Kernel32.dll" Alias "WaitNamedPipe" (ByVal sPipeName As String, ByVal nTimeOut As Integer) As Boolean
    Public Function NotifyMonitor(BSName As String, Channel As Integer, FailMaxFreq As Long, FailFreq1 As Long, FailFreq2 As Long) As Boolean
        ' The probe can wait up to one second before this returns False without sending anything.
        If Not Connected Then Return False
        Dim strAcquire As String = "Acquire," + MainForm.chkMonitoring.Checked.ToString + "," + BSName
        ' For example, with Monitoring checked, BSName "BS1", channel 3 and failures 100, 200 and
        ' 300, the record sent is "Acquire,True,BS1,3,100,200,300".
        strAcquire = strAcquire + "," + Channel.ToString + "," + FailMaxFreq.ToString + "," + FailFreq1.ToString + "," + FailFreq2.ToString
        Dim result As String = SendToServer("Violation", strAcquire)
        ' ReadLine gives Nothing when the server closes without answering, so it is turned into ""
        ' and any non-empty reply counts as success.
        If IsNothing(result) Then result = ""
        Return result.Length > 0
    End Function


    Private Delegate Sub CheckaBoxDelegate(ByVal Box As CheckBox, ByVal Value As Boolean)
    Public Sub CheckaBox(ByVal Box As CheckBox, ByVal Value As Boolean)
        If Box.InvokeRequired Then
            ' Invoke runs this same method again on the control's thread, where InvokeRequired is
            ' False, and it blocks the caller until the value is set.
            Box.Invoke(New CheckaBoxDelegate(AddressOf CheckaBox), New Object() {Box, Value})
        Else
            Box.Checked = (Value)

        End If
    End Sub

    Public ReadOnly Property Connected As Boolean
        Get
            Return NamedPipeDoesExist(strPipeName)
        End Get
    End Property

    Public Property Database As String
        Get
            ' vbNull is VariantType.Null, written as "Null": no folder, so Vision only answers its own.
            Return SendToServer("DatabasePath", vbNull)
        End Get
        Set(value As String)
            ' The server's reply line is discarded.
            SendToServer("DatabasePath", value)
        End Set
    End Property

    Private Function SendToServer(Command As String, Parameter As Object) As String
        'First create the Pipe
        Dim pipe As New NamedPipeClientStream(".", strPipeName, PipeDirection.InOut, PipeOptions.None)
        Dim response As String = ""

        ' The existence check is repeated here, so the call returns "" rather than blocking when
        ' no server is present.
        If NamedPipeDoesExist(strPipeName) Then
            pipe.Connect()
            'Now its time to read and write, StreamReader and StreamWriter will do monkey work for byte conversion 
            Dim streamReader As StreamReader = New StreamReader(pipe)
            Dim streamWriter As StreamWriter = New StreamWriter(pipe) With {
                        .AutoFlush = True
                    }
            ' AutoFlush sends each line at once, so the command and then the parameter reach the
            ' server before ReadLine waits for its single-line reply.
            streamWriter.WriteLine(Command)
            streamWriter.WriteLine(Parameter)
            response = streamReader.ReadLine()
        End If
        Return response

    End Function

    Private Function NamedPipeDoesExist(ByVal sPipeName As String) As Boolean
        'See if the pipe already exists
        Try
            Dim nTimeout As Integer = 1000
            ' Outside Windows NT, a timed Connect stands in for WaitNamedPipe, and a
            ' TimeoutException from it lands in the Catch and gives False.
            If Environment.OSVersion.Platform <> PlatformID.Win32NT Then
                ' No kernel32 here: a connect that waits as long is the probe (the server sees an empty exchange).
                Using probe As New NamedPipeClientStream(".", sPipeName, PipeDirection.InOut)
                    probe.Connect(nTimeout)
                End Using
                Return True
            End If
            ' This builds the "\\.\pipe\name" form that WaitNamedPipe expects.
            Dim sFullPipeName As String = Path.GetFullPath(String.Format("\\.\pipe\{0}", sPipeName))
            ' Whatever error code is set, a failed wait gives False.
            If Not WaitNamedPipe(sFullPipeName, nTimeout) Then
                Select Case Marshal.GetLastWin32Error()
                    Case 0
                        Return False
                End Select
                Return False
            End If

        Catch ex As Exception
            ' WaitNamedPipe failed with exception
            Console.WriteLine("Failure in WaitNamedPipe() " + ex.Message)
            Return False
        End Try
        Return True
    End Function

End Class
