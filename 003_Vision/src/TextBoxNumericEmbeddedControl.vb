' Serves as an in-place cell editor for a BetterListView: GetData loads the sub-item's text,
' SetSize lays the box over the cell, and SetData writes the text back. In numeric mode the
' KeyPress handler filters characters, manages a leading minus sign and ends the edit on Enter,
' Tab or Escape. In limit-line mode the KeyDown handler offers shortcut entries. Each way out
' raises SetExitKey with the ending key's code before RequestAccept or RequestCancel, so the host
' can tell how editing finished.
Option Compare Text
Imports ComponentOwl
Public Class TextBoxNumericEmbeddedControl
    Inherits System.Windows.Forms.TextBox
    Implements BetterListView.IBetterListViewEmbeddedControl


    Public Event GetColumn(ByRef Column As Integer)
    Public Event RequestAccept As System.EventHandler Implements BetterListView.IBetterListViewEmbeddedControl.RequestAccept
    Public Event RequestCancel As System.EventHandler Implements BetterListView.IBetterListViewEmbeddedControl.RequestCancel
    Public Event SetExitKey(ByVal e As Integer)

    Dim boolNumeric As Boolean = False
    Dim boolPositive As Boolean = False
    Dim boolInteger As Boolean = False
    Dim boolLimitLine As Boolean = False
    Dim strMask2Edit As String = ""

    ''' <summary>
    ''' The four flags are read on every key event, so the write-only properties below can change
    ''' behaviour while an edit is open.
    ''' </summary>
    Public Sub New(ByVal Numeric As Boolean, ByVal Positive As Boolean, ByVal Integral As Boolean, ByVal LimitLine As Boolean)
        MyBase.New()
        boolNumeric = Numeric
        boolPositive = Positive
        boolInteger = Integral
        boolLimitLine = LimitLine
    End Sub

    Public ReadOnly Property LabelText() As String Implements BetterListView.IBetterListViewEmbeddedControl.LabelText
        Get
            Return Me.Text
        End Get
    End Property

    Public WriteOnly Property Numeric() As Boolean
        Set(ByVal Value As Boolean)
            boolNumeric = Value
        End Set
    End Property

    Public WriteOnly Property IsPositive() As Boolean
        Set(ByVal Value As Boolean)
            boolPositive = Value
        End Set
    End Property

    Public WriteOnly Property IsInteger() As Boolean
        Set(ByVal Value As Boolean)
            boolInteger = Value
        End Set
    End Property

    Public WriteOnly Property IsLimitLine() As Boolean
        Set(ByVal Value As Boolean)
            boolLimitLine = Value
        End Set
    End Property

    Public Sub GetData(ByVal subItem As BetterListView.BetterListViewSubItem, ByVal label As String) Implements BetterListView.IBetterListViewEmbeddedControl.GetData
        Me.Text = subItem.Text
    End Sub

    Public Sub SetData(ByVal subItem As BetterListView.BetterListViewSubItem, ByVal label As String) Implements BetterListView.IBetterListViewEmbeddedControl.SetData
        subItem.Text = Me.LabelText
    End Sub

    Public Sub SetSize(ByVal subItem As BetterListView.BetterListViewSubItem, ByVal placement As BetterListView.BetterListViewEmbeddedControlPlacement) Implements BetterListView.IBetterListViewEmbeddedControl.SetSize
        Me.Left = subItem.Bounds.BoundsCell.Left
        Me.Top = subItem.Bounds.BoundsCell.Top
        ' Made 6 pixels wider than the cell; position and height match the cell exactly.
        Me.Width = subItem.Bounds.BoundsCell.Width + 6
        Me.Height = subItem.Bounds.BoundsCell.Height
    End Sub

    ''' <summary>
    ''' Limit-line shortcuts work whether or not numeric mode is on. F2 or S prefixes "Segmented;"
    ''' to the current text and reports F2 (code 113) as the exit key, even when S was pressed. N
    ''' replaces the text with "None" and reports its own code, 78.
    ''' </summary>
    Public Sub Text_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If boolLimitLine AndAlso (e.KeyCode = Keys.F2 OrElse e.KeyCode = Keys.S) Then

            Text = "Segmented;" & Text
            RaiseEvent SetExitKey(Keys.F2)
            RaiseEvent RequestAccept(Sender, e)

        ElseIf boolLimitLine AndAlso e.KeyCode = Keys.N Then
            MyBase.Text = "None"
            RaiseEvent SetExitKey(e.KeyValue)
            RaiseEvent RequestAccept(Sender, e)
        End If

    End Sub


    Public Sub Text_KeyPress(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

        ' Outside numeric mode nothing is filtered, and Enter, Tab and Escape are not intercepted
        ' here. Digits and backspace pass straight through.
        If boolNumeric Then
            If e.KeyChar <> "F@" AndAlso Not IsNumeric(e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
                ' The system decimal separator passes only when the text does not yet contain one
                ' and integer mode is off; any other character falls into the checks below.
                If e.KeyChar <> Sam.SystemDot OrElse (Text.IndexOf(Sam.SystemDot) <> -1 OrElse boolInteger) Then
                    If e.KeyChar = "-"c Then
                        ' A minus typed into an empty box or over a full selection starts the text
                        ' as "-" with the caret after it when negatives are allowed; either way
                        ' the key is swallowed.
                        If Text.Length = 0 OrElse Text.Length = SelectionLength Then
                            If Not boolPositive Then
                                MyBase.Text = "-"
                                SelectionStart = 1
                            End If
                            e.Handled = True
                            Exit Sub
                        End If
                    End If
                    ' On text that already parses as a number, minus toggles the sign and keeps
                    ' the caret on the same digit. For example, "12.5" with the caret at 2 becomes
                    ' "-12.5" with the caret at 3, and pressing minus again reverses it. Math.Max
                    ' keeps a caret at 0 from going negative.
                    If e.KeyChar = "-"c AndAlso IsNumeric(Text) Then
                        If Not boolPositive Then
                            Dim intPosition As Integer = SelectionStart
                            If Text.Substring(0, 1) = "-" Then
                                MyBase.Text = Text.Substring(1)
                                SelectionStart = Math.Max(intPosition - 1, 0)
                            Else
                                MyBase.Text = "-" & Text
                                SelectionStart = intPosition + 1
                            End If
                            SelectionLength = 0
                        End If
                        e.Handled = True
                        Exit Sub
                    End If
                    ' Exit keys report their character code (Enter 13, Tab 9, Escape 27) before
                    ' asking the host to accept or cancel.
                    If e.KeyChar = ControlChars.Cr OrElse e.KeyChar = ControlChars.Tab Then
                        RaiseEvent SetExitKey(Asc(e.KeyChar))
                        RaiseEvent RequestAccept(Me, EventArgs.Empty)
                        e.Handled = True
                        Exit Sub
                    ElseIf e.KeyChar = ChrW(Keys.Escape) Then
                        RaiseEvent SetExitKey(Asc(e.KeyChar))
                        RaiseEvent RequestCancel(Me, EventArgs.Empty)
                        e.Handled = True
                        Exit Sub
                    Else
                        ' Every other character is discarded, including a minus on text that does
                        ' not parse as a number.
                        e.Handled = True
                    End If
                End If
            End If
        End If
    End Sub

End Class
