''' <summary>
''' Dialog that shows and edits up to 24 per-channel delay values for one named monitor, reading and
''' writing each through Sam by channel number. Initialize must be called first: it stores the
''' monitor name, enables only the rows within the channel count and loads each enabled row's delay,
''' while disabled rows are blanked and never read or saved. Edits stay in the text boxes until Save
''' writes every enabled row back and closes the form; Cancel and the close button discard them. Set
''' All copies one number into every enabled row. The title bar handlers let the window be dragged
''' by its title panel or label.
''' </summary>
Public Class frmChannelDelay
    ''' <summary>
    ''' Channel count given to Initialize. Row n is enabled when this is greater than n-1, so 8
    ''' enables rows 1 to 8, and 0 or less disables every row.
    ''' </summary>
    Private iChannels As Integer = 0
    ''' <summary>
    ''' Text of the delay box that most recently lost focus, used by Set All when the clipboard
    ''' holds no number. It starts empty, so Set All does nothing until a box has been left or the
    ''' clipboard holds a number.
    ''' </summary>
    Private LastEdit As String = ""
    ''' <summary>
    ''' Monitor name passed to every Sam read and write. Only Initialize sets it.
    ''' </summary>
    Private strMonitorName As String
    ''' <summary>
    ''' Drag state: Moving between a title bar MouseDown and MouseUp, None otherwise. MouseMove
    ''' repositions the form only while this is Moving.
    ''' </summary>
    Private MouseMovement As Vision.modMonitor.MouseMovements = modMonitor.MouseMovements.None
    ''' <summary>
    ''' Form bounds captured at MouseDown. Each MouseMove computes the new position from this
    ''' snapshot, not from the previous move, so movements do not add up step by step.
    ''' </summary>
    Private FormLocation As Rectangle = Me.Bounds
    Private MouseDwnWindow As Point = New Point(0, 0)
    ''' <summary>
    ''' Cursor position in screen coordinates at MouseDown. Screen coordinates are used because the
    ''' title panel moves with the form during the drag, so coordinates relative to it would shift.
    ''' </summary>
    Private MouseDwnScreen As Point = New Point(0, 0)

    ''' <summary>
    ''' Each row is a label, a text box and a units label sharing one enabled state. For Channels =
    ''' 8, rows 1 to 8 are enabled and loaded, and rows 9 to 24 are disabled and blanked. Any count
    ''' above 24 enables all 24 rows.
    ''' </summary>
    Public Sub Initialize(ByVal MonitorName As String, ByVal Channels As Integer)
        strMonitorName = MonitorName
        iChannels = Channels

        'Enable only the entries within the channel count.
        lbl1.Enabled = (iChannels > 0)
        ' The text box and units label copy the label's state, so txt n.Enabled becomes the one
        ' flag that the load, Set All and Save steps test for row n.
        txt1.Enabled = (lbl1.Enabled)
        lblUnits1.Enabled = (lbl1.Enabled)

        lbl2.Enabled = (iChannels > 1)
        txt2.Enabled = (lbl2.Enabled)
        lblUnits2.Enabled = (lbl2.Enabled)

        lbl3.Enabled = (iChannels > 2)
        txt3.Enabled = (lbl3.Enabled)
        lblUnits3.Enabled = (lbl3.Enabled)

        lbl4.Enabled = (iChannels > 3)
        txt4.Enabled = (lbl4.Enabled)
        lblUnits4.Enabled = (lbl4.Enabled)

        lbl5.Enabled = (iChannels > 4)
        txt5.Enabled = (lbl5.Enabled)
        lblUnits5.Enabled = (lbl5.Enabled)

        lbl6.Enabled = (iChannels > 5)
        txt6.Enabled = (lbl6.Enabled)
        lblUnits6.Enabled = (lbl6.Enabled)

        lbl7.Enabled = (iChannels > 6)
        txt7.Enabled = (lbl7.Enabled)
        lblUnits7.Enabled = (lbl7.Enabled)

        lbl8.Enabled = (iChannels > 7)
        txt8.Enabled = (lbl8.Enabled)
        lblUnits8.Enabled = (lbl8.Enabled)

        lbl9.Enabled = (iChannels > 8)
        txt9.Enabled = (lbl9.Enabled)
        lblUnits9.Enabled = (lbl9.Enabled)

        lbl10.Enabled = (iChannels > 9)
        txt10.Enabled = (lbl10.Enabled)
        lblUnits10.Enabled = (lbl10.Enabled)

        lbl11.Enabled = (iChannels > 10)
        txt11.Enabled = (lbl11.Enabled)
        lblUnits11.Enabled = (lbl11.Enabled)

        lbl12.Enabled = (iChannels > 11)
        txt12.Enabled = (lbl12.Enabled)
        lblUnits12.Enabled = (lbl12.Enabled)

        lbl13.Enabled = (iChannels > 12)
        txt13.Enabled = (lbl13.Enabled)
        lblUnits13.Enabled = (lbl13.Enabled)

        lbl14.Enabled = (iChannels > 13)
        txt14.Enabled = (lbl14.Enabled)
        lblUnits14.Enabled = (lbl14.Enabled)

        lbl15.Enabled = (iChannels > 14)
        txt15.Enabled = (lbl15.Enabled)
        lblUnits15.Enabled = (lbl15.Enabled)

        lbl16.Enabled = (iChannels > 15)
        txt16.Enabled = (lbl16.Enabled)
        lblUnits16.Enabled = (lbl16.Enabled)

        lbl17.Enabled = (iChannels > 16)
        txt17.Enabled = (lbl17.Enabled)
        lblUnits17.Enabled = (lbl17.Enabled)

        lbl18.Enabled = (iChannels > 17)
        txt18.Enabled = (lbl18.Enabled)
        lblUnits18.Enabled = (lbl18.Enabled)

        lbl19.Enabled = (iChannels > 18)
        txt19.Enabled = (lbl19.Enabled)
        lblUnits19.Enabled = (lbl19.Enabled)

        lbl20.Enabled = (iChannels > 19)
        txt20.Enabled = (lbl20.Enabled)
        lblUnits20.Enabled = (lbl20.Enabled)

        lbl21.Enabled = (iChannels > 20)
        txt21.Enabled = (lbl21.Enabled)
        lblUnits21.Enabled = (lbl21.Enabled)

        lbl22.Enabled = (iChannels > 21)
        txt22.Enabled = (lbl22.Enabled)
        lblUnits22.Enabled = (lbl22.Enabled)

        lbl23.Enabled = (iChannels > 22)
        txt23.Enabled = (lbl23.Enabled)
        lblUnits23.Enabled = (lbl23.Enabled)

        lbl24.Enabled = (iChannels > 23)
        txt24.Enabled = (lbl24.Enabled)
        lblUnits24.Enabled = (lbl24.Enabled)

        'Set channel delays for enabled entries.
        If txt1.Enabled Then
            ' The stored delay is shown with no decimal places, which fits the digits-only key
            ' filter. A fractional value is rounded for display, and that rounded text is what
            ' Save sends back if the row is left unedited. Disabled rows are cleared so a value
            ' from an earlier Initialize call does not stay visible.
            txt1.Text = Sam.GetChannelDelay(strMonitorName, 1).ToString("F0")
        Else : txt1.Text = ""
        End If

        If txt2.Enabled Then
            txt2.Text = Sam.GetChannelDelay(strMonitorName, 2).ToString("F0")
        Else : txt2.Text = ""
        End If

        If txt3.Enabled Then
            txt3.Text = Sam.GetChannelDelay(strMonitorName, 3).ToString("F0")
        Else : txt3.Text = ""
        End If

        If txt4.Enabled Then
            txt4.Text = Sam.GetChannelDelay(strMonitorName, 4).ToString("F0")
        Else : txt4.Text = ""
        End If

        If txt5.Enabled Then
            txt5.Text = Sam.GetChannelDelay(strMonitorName, 5).ToString("F0")
        Else : txt5.Text = ""
        End If

        If txt6.Enabled Then
            txt6.Text = Sam.GetChannelDelay(strMonitorName, 6).ToString("F0")
        Else : txt6.Text = ""
        End If

        If txt7.Enabled Then
            txt7.Text = Sam.GetChannelDelay(strMonitorName, 7).ToString("F0")
        Else : txt7.Text = ""
        End If

        If txt8.Enabled Then
            txt8.Text = Sam.GetChannelDelay(strMonitorName, 8).ToString("F0")
        Else : txt8.Text = ""
        End If

        If txt9.Enabled Then
            txt9.Text = Sam.GetChannelDelay(strMonitorName, 9).ToString("F0")
        Else : txt9.Text = ""
        End If

        If txt10.Enabled Then
            txt10.Text = Sam.GetChannelDelay(strMonitorName, 10).ToString("F0")
        Else : txt10.Text = ""
        End If

        If txt11.Enabled Then
            txt11.Text = Sam.GetChannelDelay(strMonitorName, 11).ToString("F0")
        Else : txt11.Text = ""
        End If

        If txt12.Enabled Then
            txt12.Text = Sam.GetChannelDelay(strMonitorName, 12).ToString("F0")
        Else : txt12.Text = ""
        End If

        If txt13.Enabled Then
            txt13.Text = Sam.GetChannelDelay(strMonitorName, 13).ToString("F0")
        Else : txt13.Text = ""
        End If

        If txt14.Enabled Then
            txt14.Text = Sam.GetChannelDelay(strMonitorName, 14).ToString("F0")
        Else : txt14.Text = ""
        End If

        If txt15.Enabled Then
            txt15.Text = Sam.GetChannelDelay(strMonitorName, 15).ToString("F0")
        Else : txt15.Text = ""
        End If

        If txt16.Enabled Then
            txt16.Text = Sam.GetChannelDelay(strMonitorName, 16).ToString("F0")
        Else : txt16.Text = ""
        End If

        If txt17.Enabled Then
            txt17.Text = Sam.GetChannelDelay(strMonitorName, 17).ToString("F0")
        Else : txt17.Text = ""
        End If

        If txt18.Enabled Then
            txt18.Text = Sam.GetChannelDelay(strMonitorName, 18).ToString("F0")
        Else : txt18.Text = ""
        End If

        If txt19.Enabled Then
            txt19.Text = Sam.GetChannelDelay(strMonitorName, 19).ToString("F0")
        Else : txt19.Text = ""
        End If

        If txt20.Enabled Then
            txt20.Text = Sam.GetChannelDelay(strMonitorName, 20).ToString("F0")
        Else : txt20.Text = ""
        End If

        If txt21.Enabled Then
            txt21.Text = Sam.GetChannelDelay(strMonitorName, 21).ToString("F0")
        Else : txt21.Text = ""
        End If

        If txt22.Enabled Then
            txt22.Text = Sam.GetChannelDelay(strMonitorName, 22).ToString("F0")
        Else : txt22.Text = ""
        End If

        If txt23.Enabled Then
            txt23.Text = Sam.GetChannelDelay(strMonitorName, 23).ToString("F0")
        Else : txt23.Text = ""
        End If

        If txt24.Enabled Then
            txt24.Text = Sam.GetChannelDelay(strMonitorName, 24).ToString("F0")
        Else : txt24.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Picks one value: the clipboard text if it is numeric, otherwise LastEdit if it is numeric.
    ''' If neither qualifies, no box changes.
    ''' </summary>
    Private Sub bttnSetAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnSetAll.Click
        Dim strDelay As String = ""
        ' Clipboard.GetText returns an empty string when the clipboard has no text, so the length
        ' test stops that case before IsNumeric runs. The clipboard is chosen over LastEdit
        ' whenever it holds numeric text.
        If Clipboard.GetText.Length > 0 AndAlso IsNumeric(Clipboard.GetText) Then
            strDelay = Clipboard.GetText
        ElseIf LastEdit.Length > 0 AndAlso IsNumeric(LastEdit) Then
            ' Clicking the button moves focus off the text box, so the LostFocus handler has
            ' already recorded that box's text in LastEdit before this Click handler runs.
            strDelay = LastEdit
        End If

        ' MaxLength only limits typing, not text assigned in code, so the value is cut here. With
        ' a MaxLength of 5, "1234567" becomes "12345". The limit of txt1 is used for every row.
        If strDelay.Length > txt1.MaxLength Then
            strDelay = strDelay.Substring(0, txt1.MaxLength)
        End If

        If strDelay.Length > 0 Then
            ' Only enabled rows are filled. This keeps disabled rows blank and still skipped by
            ' Save.
            If txt1.Enabled Then txt1.Text = strDelay
            If txt2.Enabled Then txt2.Text = strDelay
            If txt3.Enabled Then txt3.Text = strDelay
            If txt4.Enabled Then txt4.Text = strDelay
            If txt5.Enabled Then txt5.Text = strDelay
            If txt6.Enabled Then txt6.Text = strDelay
            If txt7.Enabled Then txt7.Text = strDelay
            If txt8.Enabled Then txt8.Text = strDelay
            If txt9.Enabled Then txt9.Text = strDelay
            If txt10.Enabled Then txt10.Text = strDelay
            If txt11.Enabled Then txt11.Text = strDelay
            If txt12.Enabled Then txt12.Text = strDelay
            If txt13.Enabled Then txt13.Text = strDelay
            If txt14.Enabled Then txt14.Text = strDelay
            If txt15.Enabled Then txt15.Text = strDelay
            If txt16.Enabled Then txt16.Text = strDelay
            If txt17.Enabled Then txt17.Text = strDelay
            If txt18.Enabled Then txt18.Text = strDelay
            If txt19.Enabled Then txt19.Text = strDelay
            If txt20.Enabled Then txt20.Text = strDelay
            If txt21.Enabled Then txt21.Text = strDelay
            If txt22.Enabled Then txt22.Text = strDelay
            If txt23.Enabled Then txt23.Text = strDelay
            If txt24.Enabled Then txt24.Text = strDelay
        End If
    End Sub

    ''' <summary>
    ''' Closes without writing anything, because edits exist only in the text boxes until Save runs.
    ''' </summary>
    Private Sub bttnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sends the trimmed text of each enabled row to Sam as a string, channel n taken from txt n,
    ''' in order 1 to 24. A box the user emptied is passed as an empty string. The form closes only
    ''' after the last write.
    ''' </summary>
    Private Sub bttnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnSave.Click
        'Save everything that is enabled.
        If txt1.Enabled Then Sam.SetChannelDelay(strMonitorName, 1, txt1.Text.Trim)
        If txt2.Enabled Then Sam.SetChannelDelay(strMonitorName, 2, txt2.Text.Trim)
        If txt3.Enabled Then Sam.SetChannelDelay(strMonitorName, 3, txt3.Text.Trim)
        If txt4.Enabled Then Sam.SetChannelDelay(strMonitorName, 4, txt4.Text.Trim)
        If txt5.Enabled Then Sam.SetChannelDelay(strMonitorName, 5, txt5.Text.Trim)
        If txt6.Enabled Then Sam.SetChannelDelay(strMonitorName, 6, txt6.Text.Trim)
        If txt7.Enabled Then Sam.SetChannelDelay(strMonitorName, 7, txt7.Text.Trim)
        If txt8.Enabled Then Sam.SetChannelDelay(strMonitorName, 8, txt8.Text.Trim)
        If txt9.Enabled Then Sam.SetChannelDelay(strMonitorName, 9, txt9.Text.Trim)
        If txt10.Enabled Then Sam.SetChannelDelay(strMonitorName, 10, txt10.Text.Trim)
        If txt11.Enabled Then Sam.SetChannelDelay(strMonitorName, 11, txt11.Text.Trim)
        If txt12.Enabled Then Sam.SetChannelDelay(strMonitorName, 12, txt12.Text.Trim)
        If txt13.Enabled Then Sam.SetChannelDelay(strMonitorName, 13, txt13.Text.Trim)
        If txt14.Enabled Then Sam.SetChannelDelay(strMonitorName, 14, txt14.Text.Trim)
        If txt15.Enabled Then Sam.SetChannelDelay(strMonitorName, 15, txt15.Text.Trim)
        If txt16.Enabled Then Sam.SetChannelDelay(strMonitorName, 16, txt16.Text.Trim)
        If txt17.Enabled Then Sam.SetChannelDelay(strMonitorName, 17, txt17.Text.Trim)
        If txt18.Enabled Then Sam.SetChannelDelay(strMonitorName, 18, txt18.Text.Trim)
        If txt19.Enabled Then Sam.SetChannelDelay(strMonitorName, 19, txt19.Text.Trim)
        If txt20.Enabled Then Sam.SetChannelDelay(strMonitorName, 20, txt20.Text.Trim)
        If txt21.Enabled Then Sam.SetChannelDelay(strMonitorName, 21, txt21.Text.Trim)
        If txt22.Enabled Then Sam.SetChannelDelay(strMonitorName, 22, txt22.Text.Trim)
        If txt23.Enabled Then Sam.SetChannelDelay(strMonitorName, 23, txt23.Text.Trim)
        If txt24.Enabled Then Sam.SetChannelDelay(strMonitorName, 24, txt24.Text.Trim)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared by all 24 boxes. Any typed character that IsNumeric rejects is discarded, which
    ''' leaves digits, and Backspace is let through explicitly so digits can still be deleted. Minus
    ''' signs and decimal points are therefore refused while typing.
    ''' </summary>
    Private Sub txt1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt1.KeyPress, txt2.KeyPress, txt3.KeyPress, txt4.KeyPress, txt5.KeyPress, txt6.KeyPress, txt7.KeyPress, txt8.KeyPress, txt9.KeyPress, txt10.KeyPress, txt11.KeyPress, txt12.KeyPress, txt13.KeyPress, txt14.KeyPress, txt15.KeyPress, txt16.KeyPress, txt17.KeyPress, txt18.KeyPress, txt19.KeyPress, txt20.KeyPress, txt21.KeyPress, txt22.KeyPress, txt23.KeyPress, txt24.KeyPress
        If Not (IsNumeric(e.KeyChar)) AndAlso e.KeyChar <> ControlChars.Back Then
            e.Handled = True
        End If

    End Sub

    Private Sub txt1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1.LostFocus, txt2.LostFocus, txt3.LostFocus, txt4.LostFocus, txt5.LostFocus, txt6.LostFocus, txt7.LostFocus, txt8.LostFocus, txt9.LostFocus, txt10.LostFocus, txt11.LostFocus, txt12.LostFocus, txt13.LostFocus, txt14.LostFocus, txt15.LostFocus, txt16.LostFocus, txt17.LostFocus, txt18.LostFocus, txt19.LostFocus, txt20.LostFocus, txt21.LostFocus, txt22.LostFocus, txt23.LostFocus, txt24.LostFocus
        ' The sender is cast to TextBox, so this handler must only be attached to text boxes. The
        ' text is stored unchanged and is checked with IsNumeric only when Set All reads it.
        LastEdit = CType(sender, TextBox).Text
    End Sub

    ''' <summary>
    ''' Both the title panel and its label start a drag, so a press on the label text is not lost.
    ''' The form bounds and the screen cursor position are recorded as the fixed starting point.
    ''' </summary>
    Private Sub pnlTitleBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Windows.Forms.Cursor.Position.X
        MouseDwnScreen.Y = Windows.Forms.Cursor.Position.Y
        MouseMovement = modMonitor.MouseMovements.Moving

    End Sub

    Private Sub pnlTitleBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        ' This event also fires on plain hover, which is why the position is only applied while
        ' MouseMovement is Moving.
        Dim MousePoint As New Point(Cursor.Position.X, Cursor.Position.Y)
        If MouseMovement = modMonitor.MouseMovements.Moving Then
            ' A maximized form is returned to Normal before it is moved, so the drag acts on a
            ' normal window.
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            End If
            ' Example: the form's Left is 100, the mouse went down at screen X 500 and is now at
            ' 530, so Left = 100 - (500 - 530) = 130, and the form follows the cursor by 30
            ' pixels.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MousePoint.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MousePoint.Y)
        End If
    End Sub

    Private Sub pnlTitleBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        ' Ends the drag. Without resetting MouseMovement, later hover movements over the title bar
        ' would keep moving the form.
        Me.Cursor = Cursors.Default
        MouseMovement = modMonitor.MouseMovements.None
    End Sub

    ''' <summary>
    ''' Closes only this form, exactly as Cancel does, with nothing saved.
    ''' </summary>
    Private Sub bttnCloseApplication_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click
        Close()
    End Sub

    Private Sub Panel1_Paint_1(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' Redraws the outline of Panel1 on every Paint through modMonitor.OutlinePanel, passing 2
        ' for each of its four numeric arguments.
        modMonitor.OutlinePanel(e.Graphics, Panel1, 2, 2, 2, 2)
    End Sub
End Class
