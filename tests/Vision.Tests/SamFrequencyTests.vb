Imports Xunit

' WinForms under Mono crashes when controls are made on several threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class SamFrequencyTests

    <Fact>
    Public Sub FormatFrequencyPicksTheUnitAboveItsStepAndKeepsItsDecimals()
        Dim d As String = Vision.Sam.SystemDot
        Assert.Equal("145" & d & "500 MHz", Vision.Sam.FormatFrequency(145500000))
        ' Exactly 1 MHz is not above the MHz step, so it stays in kHz.
        Assert.Equal("1000" & d & "0 kHz", Vision.Sam.FormatFrequency(1000000))
        Assert.Equal("2" & d & "4 GHz", Vision.Sam.FormatFrequency(2400000000, "F3"))
        Assert.Equal("999 Hz", Vision.Sam.FormatFrequency(999))
    End Sub

    ' The list comparers sort frequency columns by reading back the text FormatFrequency wrote.
    <Fact>
    Public Sub FrequencyValueReadsFormattedFrequenciesBackInHertz()
        For Each f As Long In {145500000L, 25000L, 1850000000L}
            Assert.Equal(CDbl(f), Vision.Sam.FrequencyValue(Vision.Sam.FormatFrequency(f), Nothing))
        Next
        ' Without a unit the number is taken as it is.
        Assert.Equal(433.92, Vision.Sam.FrequencyValue("433.92", Nothing))
    End Sub

    ' Transmitter positions are read as degrees and decimal minutes; a west longitude or south
    ' latitude may be written with a minus sign instead of a letter.
    <Fact>
    Public Sub DegreesAndMinutesKeepTheSignOfNegativeDegrees()
        Assert.Equal(-122.7636, Vision.Sam.DecimalFromDegreesMinutesSeconds("-122° 45.816' W"), 4)
        Assert.Equal(37.56133, Vision.Sam.DecimalFromDegreesMinutesSeconds("37° 33.680' N"), 4)
    End Sub
End Class
