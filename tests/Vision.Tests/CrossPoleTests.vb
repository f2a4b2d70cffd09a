Imports Xunit

' The Cross Pole window as the shell builds it.
Public Class CrossPoleTests

    ' The power, ratio and marker readouts keep white text on a dark ground (Mono's
    ' ActiveCaptionText, their former ground, is white too, which hid every result).
    <Fact>
    Public Sub ReadoutsStandOutFromTheirBackground()
        Using window As New Vision.frmCrossPole
            For Each readout In {window.lblChannelPower1, window.lblChannelPower2, window.lblPowerRatio, window.lblMarkerPower1, window.lblMarkerPower2, window.lblMarkerPower3, window.lblMarkerPower4}
                Assert.True(readout.ForeColor.GetBrightness() - readout.BackColor.GetBrightness() > 0.5, readout.Name)
            Next
        End Using
    End Sub
End Class
