Imports System.Net
Imports System.Net.Sockets
Imports Vision
Imports Xunit

' Scripts run by the Script Runner's interpreter (frmScriptRunner.RunSCL, what Run Script calls
' with the editor's lines); the output pane is lstOutput.
Public Class ScriptRunnerTests
    Implements IDisposable

    Private ReadOnly Runner As New frmScriptRunner

    Public Sub New()
        Runner.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Runner.Dispose()
    End Sub

    Private Function Run(ParamArray script() As String) As String()
        Runner.txtEditor.Lines = script
        Runner.RunSCL(Runner.txtEditor.Lines, 0)
        Return Runner.lstOutput.Items.Cast(Of Object).Select(Function(o) o.ToString).ToArray
    End Function

    <Fact>
    Public Sub ExpressionsFlowAndMacrosWithoutAnInstrument()
        Dim out() As String = Run(
            "SET X = 2",
            "SET Y = X * 3 + 1",
            "IF Y >= 7",
            "  OUTPUT ""big"" {Y}",
            "ELSE",
            "  OUTPUT ""small""",
            "END IF",
            "IF Y == 8",
            "  OUTPUT ""never""",
            "END IF",
            "IF Y == 7",
            "  OUTPUT ""seven""",
            "END IF",
            "SET N = 0",
            "DO",
            "  SET N = N + 1",
            "  CALL TICK",
            "LOOP WHILE N < 3",
            "OUTPUT ""n="" {N} {PERCENT 1,4}",
            "END",
            "OUTPUT ""after end""",
            "SUB TICK",
            "  OUTPUT ""tick"" {N}",
            "END SUB")
        Assert.Equal({"big 7", "seven", "tick 1", "tick 2", "tick 3", "n= 3 25.00%"}, out)
    End Sub

    ' STATUS shows its quoted text in the status bar and STATUS.CLEAR empties it (read while a
    ' message box of the script is open, since the run ends with "Ready").
    <Fact>
    Public Sub StatusClearEmptiesTheStatusBar()
        Dim shown As New List(Of String)
        Using answer As New Timer With {.Interval = 100, .Enabled = True}
            AddHandler answer.Tick, Sub()
                                        For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                            shown.Add(Runner.lblStatus.Text)
                                            dialog.Close()
                                        Next
                                    End Sub
            Run("STATUS ""Measuring""", "MSGBOX ""one""", "STATUS.CLEAR", "MSGBOX ""two""")
        End Using
        Assert.Equal({"Measuring", ""}, shown)
    End Sub

    ' Raw SCPI lines and the named SCPI values go to the monitor the RSM list points at.
    <Fact>
    Public Sub RawScpiLineAndNamedValueAgainstAListener()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        Dim heard As New List(Of String)
        Dim server As New Threading.Thread(
            Sub()
                Using c = listener.AcceptTcpClient(), s = c.GetStream()
                    Dim buf(4095) As Byte
                    Do
                        Dim n As Integer = s.Read(buf, 0, buf.Length)
                        If n = 0 Then Exit Do
                        Dim cmd As String = Text.Encoding.ASCII.GetString(buf, 0, n).Trim
                        SyncLock heard
                            heard.Add(cmd)
                        End SyncLock
                        Dim reply As String = If(cmd = "*IDN?", "Maker,MS2710xA,1,1.0", "433920000")
                        If cmd.Contains("?") Then
                            Dim b = Text.Encoding.ASCII.GetBytes(reply & vbLf)
                            s.Write(b, 0, b.Length)
                        End If
                    Loop
                End Using
            End Sub) With {.IsBackground = True}
        server.Start()

        Dim out() As String = Run(
            "RSMLIST: {127.0.0.1:" & port & "}",
            "FOREACH RSM",
            ":SENSe:FREQuency:CENTer 433.92 MHz",
            ":SENSe:FREQuency:CENTer?",
            "OUTPUT ""id"" IDN",
            "NEXT RSM")
        listener.Stop()
        ' Only quoted text keeps its case in OUTPUT.
        Assert.Equal({"433920000", "id MAKER,MS2710XA,1,1.0"}, out)
        Assert.Equal({"SENSE:FREQUENCY:CENTER 433.92 MHZ", "SENSE:FREQUENCY:CENTER?", "*IDN?"}, heard.ToArray)
    End Sub

    ' MONITOR.AUDIOMUTE and MONITOR.SWEEPING are set by ON, TRUE or a nonzero number and cleared
    ' by anything else: OFF while mute was off set both.
    <Fact>
    Public Sub MonitorOnOffSettingsFollowTheValue()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim heard As New List(Of String)
        Dim server As New Threading.Thread(
            Sub()
                Using c = listener.AcceptTcpClient(), r As New IO.StreamReader(c.GetStream())
                    Dim line As String = r.ReadLine()
                    While line IsNot Nothing
                        SyncLock heard
                            heard.Add(line)
                        End SyncLock
                        line = r.ReadLine()
                    End While
                End Using
            End Sub) With {.IsBackground = True}
        server.Start()

        Dim out() As String = Run(
            "MONITOR.URL = 127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port,
            "MONITOR.AUDIOMUTE = OFF",
            "OUTPUT MONITOR.AUDIOMUTE",
            "MONITOR.SWEEPING = OFF",
            "MONITOR.SWEEPING = ON")
        Threading.SpinWait.SpinUntil(Function() heard.Count >= 2, 5000)
        listener.Stop()
        Assert.Equal({"FALSE"}, out)
        Assert.Equal({":INITiate:CONTinuous OFF", ":INITiate:CONTinuous ON"}, heard.ToArray)
    End Sub

    ' Edit > Find and Replace opens the search dialog on the editor: Find Next selects the next
    ' whole word, Replace changes the one after it, Replace All the rest.
    <Fact>
    Public Sub FindAndReplaceFromTheEditMenu()
        Runner.txtEditor.Text = "SET X = 1" & vbLf & "OUTPUT X" & vbLf & "SET XY = X"
        Runner.FindAndReplaceToolStripMenuItem.PerformClick()
        Using search = Application.OpenForms.OfType(Of frmFindTextDialog)().Single()
            search.txtSearchText.Text = "X"
            search.txtReplaceText.Text = "N"
            search.chkMatchWholeWord.Checked = True
            search.bttnFindNext.PerformClick()
            Assert.Equal({4, 1}, {Runner.txtEditor.SelectionStart, Runner.txtEditor.SelectionLength})
            search.bttnReplaceNext.PerformClick()
            Assert.Equal({"SET X = 1", "OUTPUT N", "SET XY = X"}, Runner.txtEditor.Lines)
            search.bttnReplaceAll.PerformClick()
            Assert.Equal({"SET N = 1", "OUTPUT N", "SET XY = N"}, Runner.txtEditor.Lines)
        End Using
    End Sub

    ' F6, Stop Script's key, stops a running script from the keyboard (File > Save As had the same
    ' key and opened its dialog instead). Any dialog that opens is noted and closed; after 5 s the
    ' script is stopped from the menu.
    <Fact>
    Public Sub F6StopsARunningScript()
        Dim opened As String = Nothing
        Dim started As Stopwatch = Stopwatch.StartNew
        Dim keyDown = Message.Create(Runner.txtEditor.Handle, &H100, New IntPtr(Keys.F6), IntPtr.Zero)
        Using press As New Timer With {.Interval = 300, .Enabled = True}, answer As New Timer With {.Interval = 100, .Enabled = True}
            AddHandler press.Tick, Sub()
                                       press.Stop()
                                       CallOn(Runner.txtEditor, "ProcessCmdKey", keyDown, Keys.F6)
                                   End Sub
            AddHandler answer.Tick, Sub()
                                        For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                            opened = dialog.Text
                                            dialog.Close()
                                        Next
                                        If started.ElapsedMilliseconds > 5000 Then Runner.StopScriptToolStripMenuItem.PerformClick()
                                    End Sub
            Run("SET N = 0", "DO", "  SET N = N + 1", "LOOP WHILE N > 0")
        End Using
        Assert.Null(opened)
        Assert.InRange(started.ElapsedMilliseconds, 0L, 4000L)
    End Sub
End Class
