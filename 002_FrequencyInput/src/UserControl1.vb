' A Windows Forms frequency entry control that keeps a frequency in whole hertz in Freq and shows
' it as a number in a text box plus a unit label. DisplayValue turns Freq into text by picking the
' largest unit not above its magnitude. FrequencyValue turns the combined Text (number, space,
' unit) back into hertz. Typing a unit letter, choosing a unit from the button's menu, pressing
' Enter or leaving the box each recompute Freq from what is shown; all but leaving the box also
' raise ValueChanged, while setting Value or Text only redisplays.
Option Strict On

Imports System.Globalization
Imports System.Threading

Public Class UserControl1

    ''' <summary>
    ''' Captured once when the control is created; parsing in FrequencyValue and the separator held
    ''' in SystemDot use this snapshot.
    ''' </summary>
    Friend ci As New CultureInfo(Thread.CurrentThread.CurrentCulture.Name)
    ' Get decimal separator from local machine culture info
    Friend SystemDot As String = ci.NumberFormat.NumberDecimalSeparator

    ''' <summary>
    ''' Current value in hertz, from which DisplayValue rebuilds the text box and label.
    ''' </summary>
    Private Freq As Long = 0
    Private boolAllowNegative As Boolean = False
    Friend Const kHz As Long = 1000
    Friend Const MHz As Long = 1000000
    Friend Const GHz As Long = 1000000000
    ''' <summary>
    ''' 10^12 still fits in a Long, whose limit is about 9.2 × 10^18.
    ''' </summary>
    Friend Const THz As Long = 1000000000000
    Public Event ValueChanged(ByVal Value As Long)
    ''' <summary>
    ''' Setting this redraws the text box and label but does not raise ValueChanged.
    ''' </summary>
    Public Property Value() As Long
        Get
            Return Freq
        End Get
        Set(ByVal value As Long)
            Freq = value
            DisplayValue()
        End Set
    End Property

    ''' <summary>
    ''' Get joins number and unit, e.g. "1.500" and "MHz" give "1.500 MHz", the form FrequencyValue
    ''' expects; Set parses such a string into hertz, where CLng rounds to the nearest whole hertz
    ''' and throws OverflowException beyond the Long range.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            Return txtCenterFreq.Text + " " + lblFreqUnits.Text
        End Get
        Set
            Freq = CLng(FrequencyValue(value))
            DisplayValue()
        End Set
    End Property

    Public Property AllowNegative() As Boolean
        Get
            Return boolAllowNegative
        End Get
        Set(ByVal value As Boolean)
            boolAllowNegative = value
        End Set
    End Property
    ''' <summary>
    ''' Chooses the unit by absolute value so negatives get the same unit as positives. Example:
    ''' 1500000 reaches MHz, 1.5 formats as "1.500000" and RemoveZeros drops three zeros to "1.500";
    ''' 1500 gives "1.500" then "1.5" kHz. Below 1000 the value is shown in Hz with one decimal,
    ''' e.g. "999.0".
    ''' </summary>
    Private Sub DisplayValue()

        If Math.Abs(Freq) >= THz Then
            txtCenterFreq.Text = RemoveZeros((Freq / THz).ToString("F9"), 3)
            lblFreqUnits.Text = "THz"
        ElseIf Math.Abs(Freq) >= GHz Then
            txtCenterFreq.Text = RemoveZeros((Freq / GHz).ToString("F9"), 3)
            lblFreqUnits.Text = "GHz"
        ElseIf Math.Abs(Freq) >= MHz Then
            txtCenterFreq.Text = RemoveZeros((Freq / MHz).ToString("F6"), 3)
            lblFreqUnits.Text = "MHz"
        ElseIf Math.Abs(Freq) >= kHz Then
            txtCenterFreq.Text = RemoveZeros((Freq / kHz).ToString("F3"), 2)
            lblFreqUnits.Text = "kHz"
        Else
            txtCenterFreq.Text = Freq.ToString("F1")
            lblFreqUnits.Text = "Hz"
        End If
    End Sub
    ''' <summary>
    ''' Unit letters change only the label, so the typed number is reinterpreted, e.g. "1.5" then M
    ''' gives 1500000 Hz; the letter is swallowed through e.Handled. Digits fall through and are
    ''' inserted without updating Freq.
    ''' </summary>
    Private Sub txtCenterFreq_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCenterFreq.KeyPress

        If CStr(Char.ToUpper(e.KeyChar)) = "H" Then
            lblFreqUnits.Text = "Hz"
            Freq = CLng(FrequencyValue(Text))
            RaiseEvent ValueChanged(Freq)
            e.Handled = True

        ElseIf CStr(Char.ToUpper(e.KeyChar)) = "K" Then
            lblFreqUnits.Text = "kHz"
            Freq = CLng(FrequencyValue(Text))
            RaiseEvent ValueChanged(Freq)
            e.Handled = True

        ElseIf CStr(Char.ToUpper(e.KeyChar)) = "M" Then
            lblFreqUnits.Text = "MHz"
            Freq = CLng(FrequencyValue(Text))
            RaiseEvent ValueChanged(Freq)
            e.Handled = True

        ElseIf CStr(Char.ToUpper(e.KeyChar)) = "G" Then
            lblFreqUnits.Text = "GHz"
            Freq = CLng(FrequencyValue(Text))
            RaiseEvent ValueChanged(Freq)
            e.Handled = True

        ElseIf Not IsNumeric(e.KeyChar) Then

            If CStr(e.KeyChar) = ControlChars.Cr Then
                ' Enter moves focus to the next control in tab order and commits the typed text as
                ' the new value.
                SelectNextControl(DirectCast(sender, TextBox), True, True, False, True)
                e.Handled = True
                Freq = CLng(FrequencyValue(Text))
                RaiseEvent ValueChanged(Freq)

            ElseIf e.KeyChar = ControlChars.Back OrElse Char.IsControl(e.KeyChar) Then
                Exit Sub
            ElseIf CStr(e.KeyChar) = SystemDot Then
                ' Only one decimal separator is allowed; the first is inserted because e.Handled
                ' stays False, a second is dropped.
                If txtCenterFreq.Text.IndexOf(SystemDot, StringComparison.InvariantCulture) <> -1 Then
                    e.Handled = True
                End If
            ElseIf CStr(e.KeyChar) = "-" AndAlso boolAllowNegative = True Then
                ' Minus flips the sign of the value read from the display and redisplays through
                ' Value instead of inserting a character; when negatives are not allowed it
                ' reaches the Else branch and is dropped.
                Freq = CLng(-1.0 * FrequencyValue(Text))
                Value = Freq
                e.Handled = True
            Else
                e.Handled = True
            End If
        End If


    End Sub

    ''' <summary>
    ''' Trims at most MaxRemove trailing zeros from the number before an optional space-separated
    ''' suffix. Strings without the separator are returned unchanged so zeros of a whole number such
    ''' as "100" are kept. Example: "2.400000000" with 3 gives "2.400000".
    ''' </summary>
    Private Function RemoveZeros(ByVal inString As String, ByVal MaxRemove As Integer) As String

        If inString.IndexOf(SystemDot) = -1 Then
            Return inString
        End If
        Dim parts() As String = inString.Split(" "c)
        Dim cnt As Integer = 0
        Dim FreqNumber As String = parts(0).Trim

        While FreqNumber.EndsWith("0") And cnt < MaxRemove
            FreqNumber = FreqNumber.Substring(0, FreqNumber.Length - 1)
            cnt += 1
        End While
        If (parts.Length > 1) Then
            FreqNumber = FreqNumber & " " & parts(1).Trim
        End If
        Return FreqNumber
    End Function

    ''' <summary>
    ''' Returns hertz as a Double, or 0 when the number does not parse. With a space, the first part
    ''' is parsed with ci and scaled by the last part's unit, ignoring case; "Hz" or an unknown unit
    ''' leaves it unscaled, e.g. "2.4 GHz" gives 2400000000.
    ''' </summary>
    Private Function FrequencyValue(ByVal strFreq As String) As Double


        Dim FreqHz As Double = 0
        Dim parts() As String = strFreq.Split(" "c)
        If parts.Length > 1 Then

            If Double.TryParse(parts(0), NumberStyles.Any, ci, FreqHz) Then

                Select Case parts(parts.Length - 1).Trim().ToLower
                    Case "thz"
                        FreqHz *= THz
                    Case "ghz"
                        FreqHz *= GHz
                    Case "mhz"
                        FreqHz *= MHz
                    Case "khz"
                        FreqHz *= kHz
                End Select
            End If
        Else
            ' Without a unit, "." is taken as the decimal point by swapping in the culture
            ' separator before parsing with the current culture.
            Double.TryParse(strFreq.Replace(".", SystemDot).Trim, FreqHz)

        End If

        Return FreqHz
    End Function

    Private Sub UserControl1_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        ' The text box becomes read-only rather than disabled, and the white background gives way
        ' to the control's own to show the inactive state.
        txtCenterFreq.ReadOnly = (Not Enabled)
        If Enabled Then
            Panel1.BackColor = Color.White
            lblFreqUnits.BackColor = Color.White
            Panel1.ForeColor = Color.Black
            lblFreqUnits.ForeColor = Color.Black

        Else
            Panel1.BackColor = Me.BackColor
            lblFreqUnits.BackColor = Me.BackColor
            Panel1.ForeColor = Color.Black
            lblFreqUnits.ForeColor = Color.Black

        End If
    End Sub

    Private Sub txtCenterFreq_LostFocus(sender As Object, e As EventArgs) Handles txtCenterFreq.LostFocus
        ' Commits the typed text without raising ValueChanged, then raises this control's own
        ' LostFocus for its subscribers.
        Freq = CLng(FrequencyValue(Text))
        Me.InvokeLostFocus(Me, e)

    End Sub

    Public Sub SetFocus()
        txtCenterFreq.Focus()
        ' Selecting everything lets the next keystrokes replace the whole number.
        txtCenterFreq.SelectAll()
    End Sub

    ''' <summary>
    ''' Shows the unit choices at the button's top-left corner in screen coordinates; each item
    ''' reinterprets the typed number like the key shortcuts.
    ''' </summary>
    Private Sub bttnFreqUnits_Click(sender As Object, e As EventArgs) Handles bttnFreqUnits.Click
        ' Make a new context menu
        Dim my_menu As New ContextMenuStrip

        ' Add some items.
        my_menu.Items.Add("Hz", Nothing, AddressOf SetUnitsHz)

        my_menu.Items.Add("kHz", Nothing, AddressOf SetUnitskHz)

        my_menu.Items.Add("MHz", Nothing, AddressOf SetUnitsMHz)

        my_menu.Items.Add("GHz", Nothing, AddressOf SetUnitsGHz)

        ' Release the menu once it has closed and its click has been handled.
        AddHandler my_menu.Closed, Sub(s As Object, a As ToolStripDropDownClosedEventArgs) BeginInvoke(New Action(AddressOf my_menu.Dispose))

        ' Display the menu.
        my_menu.Show(bttnFreqUnits.PointToScreen(New Point(0, 0)))
    End Sub
    Private Sub SetUnitsHz(sender As Object, e As EventArgs)
        ' The label is set before reading Text so FrequencyValue sees the new unit.
        lblFreqUnits.Text = "Hz"
        Freq = CLng(FrequencyValue(Text))
        RaiseEvent ValueChanged(Freq)
    End Sub

    Private Sub SetUnitskHz(sender As Object, e As EventArgs)
        lblFreqUnits.Text = "kHz"
        Freq = CLng(FrequencyValue(Text))
        RaiseEvent ValueChanged(Freq)
    End Sub

    Private Sub SetUnitsMHz(sender As Object, e As EventArgs)
        lblFreqUnits.Text = "MHz"
        Freq = CLng(FrequencyValue(Text))
        RaiseEvent ValueChanged(Freq)
    End Sub

    Private Sub SetUnitsGHz(sender As Object, e As EventArgs)
        lblFreqUnits.Text = "GHz"
        Freq = CLng(FrequencyValue(Text))
        RaiseEvent ValueChanged(Freq)
    End Sub

    Private Sub SetUnitsTHz()
        lblFreqUnits.Text = "THz"
        Freq = CLng(FrequencyValue(Text))
        RaiseEvent ValueChanged(Freq)
    End Sub

    Private Sub UserControl1_FontChanged(sender As Object, e As EventArgs) Handles Me.FontChanged
        txtCenterFreq.Font = Me.Font
        lblFreqUnits.Font = Me.Font
        ' Centres vertically with a 2-pixel upward offset, e.g. control height 30 and box height
        ' 20 give Top 3; Resize repeats this so both stay centred.
        txtCenterFreq.Top = CInt((Me.Height - txtCenterFreq.Height) / 2 - 2)
        lblFreqUnits.Top = CInt((Me.Height - lblFreqUnits.Height) / 2 - 2)
    End Sub

    Private Sub UserControl1_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        txtCenterFreq.Top = CInt((Me.Height - txtCenterFreq.Height) / 2 - 2)
        lblFreqUnits.Top = CInt((Me.Height - lblFreqUnits.Height) / 2 - 2)
    End Sub
End Class
