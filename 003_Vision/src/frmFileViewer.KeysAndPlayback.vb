' Steps the trace scrollbar through its positions when a CPM file is loaded, redrawing the trace
' and pausing between steps, under control of function keys and a play/stop button. A shared stop
' flag lets Escape, the button or closing the form end the loop, and the playing flag decides
' whether the button stops or starts playback.
Option Explicit On
Option Strict On

Partial Public Class frmFileViewer
    Inherits System.Windows.Forms.Form

    'TRACE PLAYBACK VARIABLES

    Private Sub Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Raising the stop flag ends any running playback loop at its next check.
        PlayTraces_StopIt = True
        SaveSettings()
    End Sub

    Private Sub Main_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown


        If e.KeyCode = Keys.F5 And Sam.FileMode = Sam.FileModes.CPMFile Then
            PlayTraces(HScrollBar1.Minimum)
            Exit Sub
        ElseIf e.KeyCode = Keys.F6 And Sam.FileMode = Sam.FileModes.CPMFile Then
            PlayTraces(HScrollBar1.Value)
            Exit Sub
        ElseIf e.KeyCode = Keys.F3 And Sam.FileMode = Sam.FileModes.CPMFile Then
            ' F3 doubles the dwell but caps it at 1, so 0.8 becomes 1.
            PlayTraces_Dwell = Math.Min(2 * PlayTraces_Dwell, 1)
            Exit Sub
        ElseIf e.KeyCode = Keys.F4 And Sam.FileMode = Sam.FileModes.CPMFile Then
            ' F4 halves the dwell with a floor of 0.01, so 0.015 becomes 0.01.
            PlayTraces_Dwell = CSng(Math.Max(0.5 * PlayTraces_Dwell, 0.01))
            Exit Sub
        ElseIf e.KeyCode = Keys.Escape Then
            ' While playing, Escape only stops playback; otherwise each press clears the delta
            ' marker first, then the view marker.
            If PlayTraces_Playing = True AndAlso PlayTraces_StopIt = False Then
                PlayTraces_StopIt = True
            ElseIf lblTraceDeltaMarker.Checked = True Then
                lblTraceDeltaMarker.Checked = False
                Exit Sub
            ElseIf lblTraceViewMarker.Checked = True Then
                lblTraceViewMarker.Checked = False
                Exit Sub
            End If
        End If

    End Sub

    Private Sub PlayTraces(ByVal StartAt As Integer)
        DisableEnableUI(False)

        bttnPlayTraces.Image = ImageList1.Images("StopHS.png")
        ToolTip1.Show(ToolTip1.GetToolTip(bttnPlayTraces), bttnPlayTraces, 10000)
        ' The button stays enabled after the UI is disabled so it can act as a stop control.
        bttnPlayTraces.Enabled = True
        PlayTraces_Playing = True
        PlayTraces_StopIt = False
        Dim i As Integer
        For i = StartAt To HScrollBar1.Maximum
            HScrollBar1.Value = i
            ' The scroll handler is called directly because setting Value in code does not raise
            ' Scroll.
            HScrollBar1_Scroll(HScrollBar1, New ScrollEventArgs(ScrollEventType.SmallIncrement, i))
            pctrTrace.Refresh()
            Pause(PlayTraces_Dwell)
            ' The flag is checked once per step, after the pause.
            If PlayTraces_StopIt = True Then Exit For
        Next i

        RadioTraceSingle.Checked = True
        PlayTraces_Playing = False
        bttnPlayTraces.Image = ImageList1.Images("PlayHS.png")
        DisableEnableUI(True)
    End Sub

    Private Sub bttnPlayTraces_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnPlayTraces.Click
        If PlayTraces_Playing = True Then
            Main_KeyDown(bttnPlayTraces, New KeyEventArgs(Keys.Escape))
        Else
            lblTraceViewMarker.Checked = False
            ' F5 restarts playback from the scrollbar minimum.
            Main_KeyDown(bttnPlayTraces, New KeyEventArgs(Keys.F5))
        End If
    End Sub

End Class
