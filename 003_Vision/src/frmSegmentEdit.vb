''' <summary>
''' Dialog for editing one segment: amplitude, start and stop frequency, and whether it is a lower
''' limit, all exposed as properties that read and write the controls directly. The caller sets
''' RefStartFreq and RefStopFreq before showing it. The LostFocus handlers check typed frequencies
''' against that reference range and against each other, then replace a bad entry with a trimmed
''' value. The title bar panel and label move the form by dragging, sharing the mouse state below.
''' </summary>
Public Class frmSegmentEdit
    'used to hold a copy of the frmSpectrogram class instance
    Dim MyPanelForm As New frmSpectrogram
    Dim strFreqFormat As String = "#,0.000000"
    ''' <summary>
    ''' These hold the reference range as Double, although the setters take Single. Both stay zero
    ''' until set, so any trim done before then works from a zero range.
    ''' </summary>
    Dim m_RefStartFreq As Double
    Dim m_RefStopFreq As Double

    ''' <summary>
    ''' Drag state. MouseDown sets Moving and records the form bounds and the cursor's screen
    ''' position, MouseMove reads them, and MouseUp clears the state.
    ''' </summary>
    Dim MouseMovement As MouseMovements = MouseMovements.None
    Dim FormLocation As Rectangle = Me.Bounds
    Dim MouseDwnScreen As New Point(0, 0)
    WriteOnly Property RefStartFreq() As Single
        Set(ByVal Value As Single)
            m_RefStartFreq = Value
        End Set
    End Property
    WriteOnly Property RefStopFreq() As Single
        Set(ByVal Value As Single)
            m_RefStopFreq = Value
        End Set
    End Property

    Property Amplitude() As Single
        Get
            ' Parsed from the text box on every read, so this returns what the user typed, not the
            ' last value set. The setter shows two decimals.
            Amplitude = rsVal(txtAmplitude.Text)
        End Get
        Set(ByVal Value As Single)
            txtAmplitude.Text = Value.ToString("#0.00")
        End Set
    End Property

    Property StartFrequency() As Single
        Get
            StartFrequency = rsVal(txtStartFreq.Text)
        End Get
        Set(ByVal Value As Single)
            ' Six decimals with thousands grouping, so a value set here reads back rounded to that
            ' text.
            txtStartFreq.Text = Value.ToString(strFreqFormat)
        End Set
    End Property

    Property StopFrequency() As Single
        Get
            StopFrequency = rsVal(txtStopFreq.Text)
        End Get
        Set(ByVal Value As Single)
            txtStopFreq.Text = Value.ToString(strFreqFormat)
        End Set
    End Property

    Property Lower() As Boolean
        Get
            ' Setting False only unchecks this radio button; it does not check any other.
            Return radioLowerLimit.Checked
        End Get
        Set(ByVal Value As Boolean)
            radioLowerLimit.Checked = Value
        End Set
    End Property

    Private Sub txtStartFreq_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStartFreq.KeyPress, _
                                                                                                                        txtStopFreq.KeyPress, _
                                                                                                                        txtAmplitude.KeyPress
        ' One handler serves all three boxes.
        Call TextBoxKeyPress(sender, e, Me, True)
    End Sub

    Private Sub txtStartFreq_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartFreq.LostFocus
        Dim strErrNote As String = ""
        ' Only one message is chosen: if the start is below the reference start, the
        ' start-versus-stop check is skipped.
        If rsVal(txtStartFreq.Text) < m_RefStartFreq Then
            strErrNote = "The start frequency is too low for the current reference trace." & Chr(13) & Chr(10) & "It will be trimmed to match the valid frequency range."
        ElseIf rsVal(txtStartFreq.Text) > rsVal(txtStopFreq.Text) Then
            strErrNote = "The start frequency is larger than the stop frequency." & Chr(13) & Chr(10) & "It will be trimmed so that the segment is valid."
        End If
        If strErrNote.Length > 0 Then
            MsgBox(strErrNote, MsgBoxStyle.Information, "Frequency out of range")
            ' The replacement ignores the typed value. With a reference range of 100–200 and stop
            ' 150, this gives min(105, 125) = 105, which is 5% into the range, or the midpoint to
            ' stop if that is lower.
            Dim dblStartFreq As Double = Math.Min(m_RefStartFreq + 0.05 * (m_RefStopFreq - m_RefStartFreq), (m_RefStartFreq + rsVal(txtStopFreq.Text)) / 2)
            txtStartFreq.Text = dblStartFreq.ToString(strFreqFormat)
        End If
    End Sub
    Private Sub txtStopFreq_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStopFreq.LostFocus
        Dim strErrNote As String = ""
        ' This mirrors the start check: the reference bound is tested first, then the order
        ' against start.
        If rsVal(txtStopFreq.Text) > m_RefStopFreq Then
            strErrNote = "The stop frequency is too large for the current reference trace." & Chr(13) & Chr(10) & "It will be trimmed to match the valid frequency range."
        ElseIf rsVal(txtStopFreq.Text) < rsVal(txtStartFreq.Text) Then
            strErrNote = "The stop frequency is lower than the start frequency." & Chr(13) & Chr(10) & "It will be trimmed so that the segment is valid."
        End If
        If strErrNote.Length > 0 Then
            MsgBox(strErrNote, MsgBoxStyle.Information, "Frequency out of range")
            ' With a reference range of 100–200 and start 120, this gives max(195, 160) = 195,
            ' which is 5% inside the top, or the midpoint from start if that is higher.
            Dim dblStopFreq As Double = Math.Max(m_RefStopFreq - 0.05 * (m_RefStopFreq - m_RefStartFreq), (m_RefStopFreq + rsVal(txtStartFreq.Text)) / 2)
            txtStopFreq.Text = dblStopFreq.ToString(strFreqFormat)
        End If
    End Sub

    Private Sub pnlTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseDown, _
                                                                                     lblTitleBar.MouseDown
        ' Remembers the location of the mouse down
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y

        MouseMovement = MouseMovements.Moving
    End Sub
    Private Sub pnlTitleBar_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseMove, _
                                                                                     lblTitleBar.MouseMove
        ' Moves the form based on how far the mouse moves
        Dim MouseCurr As New Point(Cursor.Position.X, Cursor.Position.Y)

        If MouseMovement = MouseMovements.Moving Then
            ' A maximized form is restored first so the new Left and Top take effect.
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            End If
            ' The form keeps its offset from the cursor. Bounds Left 300, pressed at X 500 and now
            ' at X 520 gives 300 − (500 − 520) = 320.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MouseCurr.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MouseCurr.Y)
        End If
    End Sub

    Private Sub pnlTitleBar_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseUp, _
                                                                                   lblTitleBar.MouseUp
        ' Ends the drag so further moves without a press do nothing.
        Me.Cursor = Cursors.Default
        MouseMovement = MouseMovements.None
    End Sub

    Private Sub bttnCloseApplication_Click(sender As Object, e As EventArgs) Handles bttnCloseApplication.Click
        Me.Close()
    End Sub

    Private Sub Panel_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint
        OutlinePanel(e.Graphics, Panel1, 0, 0, 0, 0)
    End Sub
End Class
