Imports System.Globalization
Imports Vision
Imports Xunit

' Cross Pole (frmCrossPole) against the program's simulated monitor on 127.0.0.1: the window
' reaches a monitor by its host name alone, on the SCPI port 9001.
Public Class ViewerCrossPoleTests

    ' Run compares port 1 and port 2 of the monitor sweep after sweep, until Stop: both channel
    ' powers, their difference and its history.
    <Fact>
    Public Sub RunComparesTheTwoPortsUntilStopped()
        ' A simulator of a test before may still be closing on the port.
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do Until ViewerLocatorTests.Free(9001) OrElse sw.ElapsedMilliseconds > 5000
            Threading.Thread.Sleep(50)
        Loop
        Assert.True(ViewerLocatorTests.Free(9001), "127.0.0.1:9001 is held")
        Dim sim As New clsSimulator
        sim.Initialize(9001)
        PortStatus(0) = True
        Dim before = (OmniMonitors, Interferer1Freq, Interferer1Width, Interferer1Lat, Interferer1Lng, Interferer1Pwr)
        ' As the simulator window's interferer boxes set it: a transmitter at 850 MHz 20 m south-west of
        ' the monitor, which its sectored ports 1 and 2 see at different levels.
        OmniMonitors = False
        Interferer1Freq = 850000000
        Interferer1Width = 2000000
        Interferer1Lat = sim.CenterLatitude - 0.0001F
        Interferer1Lng = sim.CenterLongitude - 0.000173F
        Interferer1Pwr = -10
        Try
            Using window As New frmCrossPole, stopper As New Timer With {.Interval = 50}
                window.Show()
                window.comboHostname1.Text = "127.0.0.1"
                window.chkUnit2Hostname.Checked = False
                window.radioGraphDiff.Checked = True
                ' The run loop pumps the window's messages: this timer presses Stop after three sweeps.
                AddHandler stopper.Tick, Sub()
                                             If CInt(GetOn(window, "PwrPointer")) < 3 Then Return
                                             stopper.Stop()
                                             window.bttnRun.PerformClick()
                                         End Sub
                stopper.Start()
                window.bttnRun.PerformClick()
                window.Refresh()        ' the last sweep's paint, if it is still pending

                Assert.Equal(" Run", window.bttnRun.Text)
                ' Each trace has the 501 points the run set on the monitor.
                Assert.Equal(501, CStr(GetOn(window, "Trace1")).Split(","c).Length)
                Dim dB = Function(l As Label) Double.Parse(l.Text.Split(" "c)(0), CultureInfo.CurrentCulture)
                Dim difference As Double = dB(window.lblPowerRatio)
                Assert.InRange(difference - (dB(window.lblChannelPower1) - dB(window.lblChannelPower2)), -0.011, 0.011)
                Assert.True(Math.Abs(difference) > 1, window.lblPowerRatio.Text)
                ' One history entry per sweep, the last the difference shown.
                Dim history As Double() = CType(GetOn(window, "PwrDiff"), Double())
                Dim sweeps As Integer = CInt(GetOn(window, "PwrPointer"))
                Assert.All(history.Skip(1).Take(sweeps), Sub(d) Assert.True(Math.Abs(d) > 1))
                Assert.InRange(history(sweeps) - difference, -0.0006, 0.0006)
            End Using
        Finally
            OmniMonitors = before.OmniMonitors
            Interferer1Freq = before.Interferer1Freq
            Interferer1Width = before.Interferer1Width
            Interferer1Lat = before.Interferer1Lat
            Interferer1Lng = before.Interferer1Lng
            Interferer1Pwr = before.Interferer1Pwr
            ViewerLocatorTests.CloseSimulator(sim)
        End Try
    End Sub
End Class
