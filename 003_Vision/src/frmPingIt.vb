' Pings the host named in UnitName, Iterations times, as soon as the form is shown, and adds each
' reply or failure to a label. After that it starts Timer1, whose first tick closes the form.
' Callers set the public fields before showing the form. The title bar is dragged the same way as
' in the picture message box: MouseDown saves the form bounds and the cursor's screen position,
' MouseMove shifts the form by the cursor's offset, and MouseUp ends the drag.
Imports System.Net.NetworkInformation

Public Class frmPingIt
    ''' <summary>
    ''' For 1 To Iterations sends no pings when this is 0 or less.
    ''' </summary>
    Public Iterations As Integer = 3
    Public UnitName As String = ""

    Private MouseMovement As MouseMovements = MouseMovements.None
    Private FormLocation As Rectangle = Bounds
    Private MouseDwnScreen As New Point(0, 0)

    ''' <summary>
    ''' Runs once, when the form is first shown, on the UI thread. Each Send waits up to 5000 ms,
    ''' so three unanswered pings can hold the window for about 15 s.
    ''' </summary>
    Private Sub frmPingIt_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Dim PingText As String = UnitName

        ' Only the text before the first colon is pinged, so "unit7:5000" pings "unit7".
        If PingText.Contains(":") Then
            PingText = PingText.Substring(0, PingText.IndexOf(":"))
        End If

        Me.Text = "Vision Ping - " & PingText
        lblResponse.Text = "Pinging " & PingText & vbCrLf
        ' The handler blocks the message loop while it pings, so Refresh forces each new line to
        ' be painted at once.
        Me.Refresh()

        Dim theSender As Net.NetworkInformation.Ping = New Net.NetworkInformation.Ping()

        Try
            Dim ThisReply As PingReply

            For Counter As Integer = 1 To Iterations
                ThisReply = theSender.Send(PingText, 5000)

                ' A non-success status such as a timeout adds a "No reply" line. An exception
                ' instead jumps to the Catch, and the remaining pings are skipped.
                If ThisReply.Status = IPStatus.Success Then
                    lblResponse.Text += "Reply from " & ThisReply.Address.ToString & " time = " & ThisReply.RoundtripTime.ToString & vbCrLf
                Else
                    lblResponse.Text += "No reply from " & PingText & vbCrLf
                End If

                Me.Refresh()
            Next
        Catch ex As Exception
            lblResponse.Text += "Error contacting probe. Check host name." & vbCrLf
        End Try

        ' The Catch handles every Exception, so this line and the timer start are reached whether
        ' or not pinging failed.
        theSender.Dispose()
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer is stopped before closing, so the tick acts only once.
        Timer1.Stop()
        Me.Close()
    End Sub

    Private Sub pnlTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y
        MouseMovement = MouseMovements.Moving
    End Sub

    Private Sub pnlTitleBar_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        Dim MouseScreen As New Point(Cursor.Position.X, Cursor.Position.Y)

        If MouseMovement = MouseMovements.Moving Then
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            End If
            ' For example, Top 50, press at Y 200, cursor now at 180: 50 - (200 - 180) = 30.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MouseScreen.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MouseScreen.Y)
        End If
    End Sub

    Private Sub pnlTitleBar_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        Me.Cursor = Cursors.Default
        MouseMovement = MouseMovements.None
    End Sub

    Private Sub bttnCloseApplication_Click(sender As Object, e As EventArgs) Handles bttnCloseApplication.Click
        Me.Close()
    End Sub
End Class
