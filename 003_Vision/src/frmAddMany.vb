' Collects a frequency range and measurement settings for a batch of channels, shows a live
' per-channel span as the frequencies or channel count change, and validates every field before
' acting. The form does not build channels itself: after validation it raises MergeChannels,
' InsertChannels or ReplaceChannels for its owner to handle, and asks the owner for the current
' channel count through the ByRef GetChannelCount event. The title bar panel and its label drag
' the window by hand, sharing the drag state fields between the mouse down, move and up handlers.
Option Compare Text
Option Explicit On
Imports System.Globalization
Public Class frmAddMany

  Public Event MergeChannels()
  Public Event InsertChannels()
  Public Event ReplaceChannels()
  ''' <summary>
  ''' The handler writes the count into Count; with no handler attached it stays 0, so Replace
  ''' proceeds without asking for confirmation.
  ''' </summary>
  Public Event GetChannelCount(ByRef Count As Integer)
  Private MouseMovement As MouseMovements = MouseMovements.None
  ''' <summary>
  ''' The value taken from Bounds here is overwritten on each title bar mouse down before a drag
  ''' reads it.
  ''' </summary>
  Private FormLocation As Rectangle = Bounds
  Private MouseDwnScreen As New Point(0, 0)

  Private Sub frmAddMany_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
    If e.KeyCode = Keys.Escape Then
      ' Escape clicks the close button, so it behaves exactly like a click on that button.
      Me.bttnClose.PerformClick()
    End If
  End Sub

  Private Sub frmAddMany_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    ' Default selections are applied only when nothing is selected yet, so an earlier choice
    ' survives reloading the form.
    If Me.comboRBW.SelectedIndex = -1 Then
      Me.comboRBW.SelectedIndex = 7
    End If
    If Me.comboVBW.SelectedIndex = -1 Then
      Me.comboVBW.SelectedIndex = 6
    End If
  End Sub

  Private Sub chkSplitFrequencies_CheckedChanged(sender As Object, e As EventArgs) Handles chkSplitFrequencies.CheckedChanged
    SetChannelSpan()
  End Sub

  Private Sub txtStartFreq_TextChanged(sender As Object, e As EventArgs) Handles txtStartFreq.TextChanged, txtStopFreq.TextChanged
    SetChannelSpan()
  End Sub

  Private Sub txtStartFreq_LostFocus(sender As Object, e As EventArgs) Handles txtStartFreq.LostFocus, txtStopFreq.LostFocus, updnChannel.ValueChanged
    SetChannelSpan()
  End Sub

  ''' <summary>
  ''' Frequencies are in MHz. For example, start 100 and stop 110 with splitting on and 4 channels
  ''' gives 10 / 4 = 2.5, shown as "2.500000 MHz"; a span of 0.5 shows "500.000 kHz" and 2000 shows
  ''' "2.000000 GHz". The label is blanked when either text fails to parse, the channel count is
  ''' zero or stop is not above start.
  ''' </summary>
  Private Sub SetChannelSpan()
    Dim StartFreq As Single
    Dim StopFreq As Single
    If Single.TryParse(txtStartFreq.Text, NumberStyles.Any, ci, StartFreq) AndAlso _
       Single.TryParse(txtStopFreq.Text, NumberStyles.Any, ci, StopFreq) AndAlso _
       Me.updnChannel.Value > 0 Then
      If StopFreq > StartFreq Then
        Dim Span As Single = StopFreq - StartFreq
        If chkSplitFrequencies.Checked Then
          ' The channel count is known to be above zero here, so this division cannot be by zero.
          Span /= Convert.ToSingle(updnChannel.Value)
        End If
        If Span < 1.0F Then
          lblChannelSpan.Text = (1000.0F * Span).ToString("F3") & " kHz"
        ElseIf Span >= 1000.0F Then
          lblChannelSpan.Text = (Span / 1000.0F).ToString("F6") & " GHz"
        Else
          lblChannelSpan.Text = (Span).ToString("F6") & " MHz"
        End If
      Else
        lblChannelSpan.Text = ""
      End If
    Else
      lblChannelSpan.Text = ""
    End If
  End Sub

  Private Sub bttnReplace_Click(sender As Object, e As EventArgs) Handles bttnReplace.Click
    If CheckInputs() Then
      Dim GoAhead As Boolean = True
      Dim ChannelCount As Integer = 0
      RaiseEvent GetChannelCount(ChannelCount)
      ' Confirmation is asked only when channels already exist; declining leaves the list
      ' untouched.
      If ChannelCount > 0 Then
        GoAhead = (MsgBox("This will overwrite all current channel definitions in the channel list." & vbNewLine & _
                           "Are you sure you want to proceed?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes)
      End If
      If GoAhead Then
        RaiseEvent ReplaceChannels()
      End If
    End If
  End Sub

  Private Sub bttnAdd_Click(sender As Object, e As EventArgs) Handles bttnAdd.Click
    If CheckInputs() Then
      RaiseEvent MergeChannels()
    End If
  End Sub

  Private Sub bttnInsert_Click(sender As Object, e As EventArgs) Handles bttnInsert.Click
    If CheckInputs() Then
      RaiseEvent InsertChannels()
    End If
  End Sub

  ''' <summary>
  ''' Checks run in order and stop at the first bad field, showing its message and returning False;
  ''' the result stays True only when every check passes.
  ''' </summary>
  Private Function CheckInputs() As Boolean
    CheckInputs = True
    Dim Tmp As Double
    If Me.comboHostname.Text.Length = 0 Then
      MsgBox("Host name cannot be empty.", MsgBoxStyle.Information)
      Return False
    End If
    ' Limits are in MHz, so 0.009 and 54000 are the 9 kHz and 54 GHz given in the message.
    If Not Double.TryParse(txtStartFreq.Text, NumberStyles.Any, ci, Tmp) OrElse Tmp < 0.009 OrElse Tmp > 54000.0D Then
      MsgBox("Start Frequency is not valid." & vbCrLf & _
                    "Valid range: 9 kHz to 54 GHz.", MsgBoxStyle.Information) : Return False
    End If
    Dim Tmp2 As Double
    If Not Double.TryParse(txtStopFreq.Text, NumberStyles.Any, ci, Tmp2) OrElse Tmp2 < 0.009 OrElse Tmp2 > 54000.0D Then
      MsgBox("Stop Frequency is not valid." & vbCrLf & _
                    "Valid range: 9 kHz to 54 GHz.", MsgBoxStyle.Information) : Return False
    End If
    ' Equal start and stop values are rejected as well as a reversed range.
    If Tmp2 <= Tmp Then
      MsgBox("Stop Frequency must be greater than start frequency.", MsgBoxStyle.Information) : Return False
    End If

    If Not Double.TryParse(txtReferenceLevel.Text, NumberStyles.Any, ci, Tmp) OrElse Tmp < -120.0D OrElse Tmp > 20.0D Then
      MsgBox("Reference Level is not valid." & vbCrLf & _
                    "Valid range: -120 to  20 dBm.", MsgBoxStyle.Information) : Return False
    End If

    If Not Double.TryParse(txtUpperLimit.Text, NumberStyles.Any, ci, Tmp) OrElse Tmp < -120.0D OrElse Tmp > 20.0D Then
      ' A limit that is not a number in range is still accepted when it reads "None"; under Option
      ' Compare Text this match ignores case.
      If txtUpperLimit.Text <> "None" Then
        MsgBox("Upper Limit is not valid." & vbCrLf & _
                    "Valid range: -120 to 20 dBm, or 'None'.", MsgBoxStyle.Information) : Return False
      End If
    End If

    If Not Single.TryParse(txtLowerLimit.Text, NumberStyles.Any, ci, Tmp) OrElse Tmp < -120.0D OrElse Tmp > 20.0D Then
      If txtLowerLimit.Text <> "None" Then
        MsgBox("Lower Limit is not valid." & vbCrLf & _
                    "Valid range: -120 to 20 dBm, or 'None'.", MsgBoxStyle.Information) : Return False
      End If
    End If

    If Not Single.TryParse(txtPoints.Text, NumberStyles.Any, ci, Tmp) OrElse Tmp < 20.0D OrElse Tmp > 4001.0D Then
      MsgBox("Data Points is not valid." & vbCrLf & _
                    "Valid range: 20 to 4001.", MsgBoxStyle.Information) : Return False
    End If

  End Function

  Private Sub bttnMonitorViewOnWeb_Click(sender As Object, e As EventArgs) Handles bttnMonitorViewOnWeb.Click
    DisplayInBrowser("http://" & Me.comboHostname.Text)
  End Sub

  Private Sub pnlTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles lblTitleBar.MouseDown, pnlTitleBar.MouseDown
    ' The form position and the cursor screen position are recorded together so each move can be
    ' applied as an offset from this starting point.
    FormLocation = Me.Bounds
    MouseDwnScreen.X = Cursor.Position.X : MouseDwnScreen.Y = Cursor.Position.Y
    MouseMovement = MouseMovements.Moving
  End Sub

  Private Sub pnlTitleBar_MouseMove(sender As Object, e As MouseEventArgs) Handles lblTitleBar.MouseMove, pnlTitleBar.MouseMove
    Dim MouseScreen As New Point(Cursor.Position.X, Cursor.Position.Y)
    If MouseMovement = MouseMovements.Moving Then
      ' A maximized window is restored first so that the new position takes effect.
      If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal
      ' For example, with the form left at 300 and the mouse pressed at X 500, a cursor at 540
      ' gives 300 - (500 - 540) = 340.
      Me.Left = FormLocation.Left - (MouseDwnScreen.X - MouseScreen.X)
      Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MouseScreen.Y)
    End If
  End Sub

  Private Sub pnlTitleBar_MouseUp(sender As Object, e As MouseEventArgs) Handles lblTitleBar.MouseUp, pnlTitleBar.MouseUp
    Me.Cursor = Cursors.Default
    ' Clearing the state ends the drag, so later mouse moves over the title bar no longer move the
    ' form.
    MouseMovement = MouseMovements.None
  End Sub

  Private Sub bttnCloseApplication_Click(sender As Object, e As EventArgs) Handles bttnCloseApplication.Click
    Me.Close()
  End Sub

  Private Sub Panel1_Paint_1(sender As Object, e As PaintEventArgs) Handles Panel1.Paint
    ' Draw a box inside the panel.
    OutlinePanel(e.Graphics, Panel1, 2, 2, 2, 2)
  End Sub

  Private Sub KeyPress_Frequency(sender As Object, e As KeyPressEventArgs) Handles txtStartFreq.KeyPress, txtStopFreq.KeyPress
    ' Frequency boxes and power boxes share this key handler, differing only in the final flag
    ' passed.
    TextBoxKeyPress(sender, e, Me, False)
  End Sub

  Private Sub KeyPress_Power(sender As Object, e As KeyPressEventArgs) Handles txtReferenceLevel.KeyPress, txtLowerLimit.KeyPress, txtUpperLimit.KeyPress
    TextBoxKeyPress(sender, e, Me, True)
  End Sub

End Class
