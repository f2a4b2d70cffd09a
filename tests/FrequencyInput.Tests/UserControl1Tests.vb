Imports System.Reflection
Imports Xunit

' WinForms under Mono crashes when controls are made on several threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class UserControl1Tests

    ' Types into the control's text box the way a key press reaches it: the KeyPress event runs the
    ' control's own handler, and a key it does not mark Handled goes into the text.
    Private Shared Sub TypeKeys(box As TextBox, keys As String)
        Dim onKeyPress = GetType(TextBox).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic)
        For Each c As Char In keys
            Dim e As New KeyPressEventArgs(c)
            onKeyPress.Invoke(box, New Object() {e})
            If Not e.Handled Then box.Text &= c
        Next
    End Sub

    Private Shared Function TextBoxOf(ctl As FrequencyInput.UserControl1) As TextBox
        Return DirectCast(ctl.Controls.Find("txtCenterFreq", True)(0), TextBox)
    End Function

    <Fact>
    Public Sub NumberThenUnitKeySetsValueInHertzAndRaisesValueChanged()
        Using ctl As New FrequencyInput.UserControl1()
            Dim box = TextBoxOf(ctl)
            Dim reported As Long = -1
            AddHandler ctl.ValueChanged, Sub(v) reported = v
            box.Text = ""

            TypeKeys(box, "2.5G")

            Assert.Equal(2500000000L, ctl.Value)
            Assert.Equal(2500000000L, reported)
            Assert.Equal("2.5 GHz", ctl.Text)
            ' The flat, borderless unit button shows a picture, not the 1x1 blank.
            Assert.True(DirectCast(ctl.Controls.Find("bttnFreqUnits", True)(0), Button).Image.Width > 1)
        End Using
    End Sub

    <Fact>
    Public Sub MinusNegatesOnlyWhenAllowNegative()
        Using ctl As New FrequencyInput.UserControl1()
            Dim box = TextBoxOf(ctl)
            ctl.Value = 5000000

            TypeKeys(box, "-")
            Assert.Equal(5000000L, ctl.Value)
            Assert.Equal("5.000 MHz", ctl.Text)

            ctl.AllowNegative = True
            TypeKeys(box, "-")
            Assert.Equal(-5000000L, ctl.Value)
            Assert.Equal("-5.000 MHz", ctl.Text)
        End Using
    End Sub

End Class
