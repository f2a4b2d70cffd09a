Imports Vision
Imports Xunit

' The FM Radio's Stream and its AM and FM tests. The monitor's audio stream needs a sound device,
' which the RSM client here lacks: it reports the stream stopped at once.
Public Class RadioStreamTests

    ''' <summary>
    ''' Runs Test with the program's simulator of RsmSimulator as the monitor on 127.0.0.1:9001, the
    ''' port a bare host name reaches, once a simulator of a test before has left the port, and with
    ''' the options 400, 401 and 407 (a simulator window of another test may have set others); the
    ''' port is left free for the tests after.
    ''' </summary>
    Friend Shared Sub OnPort9001(test As Action(Of RsmSimulator))
        Dim free = Sub()
                       Dim sw As Stopwatch = Stopwatch.StartNew
                       Do Until ViewerLocatorTests.Free(9001) OrElse sw.ElapsedMilliseconds > 5000
                           Threading.Thread.Sleep(50)
                       Loop
                   End Sub
        free()
        Dim options As String = OptionString
        Using monitor As New RsmSimulator
            monitor.Claim()
            Assert.Equal(9001, monitor.Port)
            OptionString = "/400/401/407"
            Try
                test(monitor)
            Finally
                OptionString = options
            End Try
        End Using
        free()
    End Sub

    ' Stream asks the monitor for option 400 first and says when it lacks it; with it, streaming
    ' starts into a new capture folder named by the frequency, and when the monitor's stream stops
    ' the button is back at Stream. Closing keeps the antenna port in the settings.
    <Fact>
    Public Sub StreamNeedsOption400AndStartsACapture()
        OnPort9001(
            Sub(monitor)
                Vision.My.MySettings.Default.radioAntPort = 1
                Using radio As New frmRadio
                    radio.Show()
                    Dim answers As New DialogAnswers
                    answers.Start(radio)
                    Dim stream = CType(GetOn(radio, "bttnStream"), Button)
                    Try
                        GetOn(radio, "txtHostname").Text = "127.0.0.1"
                        GetOn(radio, "txtFrequency").Text = "98"
                        GetOn(radio, "chkCombine").Checked = True
                        GetOn(radio, "updnAntennaPort").Value = 2
                        OptionString = "/401/407"
                        stream.PerformClick()
                        Assert.StartsWith("Required option 400 is missing on 127.0.0.1.", answers.Messages.Single())
                        Assert.Equal("Stream", stream.Text)

                        OptionString = "/400/401/407"
                        stream.PerformClick()
                        Assert.Equal("Stop", stream.Text)
                        Dim folder As String = GetOn(radio, "lblOutputPath").Text
                        Assert.True(Directory.Exists(folder))
                        Assert.EndsWith(" (98 MHz)", folder)
                        Dim until As Date = Now.AddSeconds(10)
                        While stream.Text = "Stop" AndAlso Now < until
                            Application.DoEvents()
                            Threading.Thread.Sleep(20)
                        End While
                        Assert.Equal("Stream", stream.Text)
                        Directory.Delete(folder, True)
                        radio.Close()
                        Assert.Equal(2, CInt(Vision.My.MySettings.Default.radioAntPort))
                    Finally
                        CType(GetOn(answers, "Tick"), Timer).Dispose()
                    End Try
                End Using
            End Sub)
    End Sub

    ' Play Audio mutes the stream as starting it does (muted when unticked): ticking it while
    ' streaming unmutes, unticking mutes.
    <Fact>
    Public Sub PlayAudioUnmutesTheStream()
        Using radio As New frmRadio
            radio.Show()
            Dim play = CType(GetOn(radio, "chkPlayAudio"), CheckBox)
            Dim monitor = CType(GetOn(radio, "rsm"), VisionAPI.RSM)
            play.Checked = False
            Assert.True(monitor.AudioMute)
            play.Checked = True
            Assert.False(monitor.AudioMute)
        End Using
    End Sub

    ' Radio in kHz: 950 typed, then K, and the AM test measures 950 kHz on the monitor.
    <Fact>
    Public Sub AmTestMeasuresTheFrequencyInItsUnit()
        Using monitor As New RsmSimulator, radio As New frmRadio
            monitor.Claim()
            radio.Show()
            Dim answers As New DialogAnswers
            answers.Start(radio)
            Try
                GetOn(radio, "txtHostname").Text = monitor.Url
                Dim frequency = CType(GetOn(radio, "txtFrequency"), TextBox)
                frequency.Text = "950"
                CallOn(radio, "txtFrequency_KeyPress", frequency, New KeyPressEventArgs("K"c))
                GetOn(radio, "radioAMModulation").Checked = True
                GetOn(radio, "bttnRunStop").PerformClick()
                Assert.Equal(950000L, monitor.Sim.CenterFreq)
                Assert.Equal("950 kHz", CType(GetOn(radio, "lvMeasureResults"), ListView).Items.Cast(Of ListViewItem).Single().SubItems(1).Text)
            Finally
                CType(GetOn(answers, "Tick"), Timer).Dispose()
            End Try
        End Using
    End Sub

    ' Radio with no monitor: the FM test says it could not start, and the Radio goes on.
    <Fact>
    Public Sub FmTestWithNoMonitorSaysItCouldNotStart()
        Using radio As New frmRadio
            radio.Show()
            Dim answers As New DialogAnswers
            answers.Start(radio)
            Try
                GetOn(radio, "txtHostname").Text = ""
                GetOn(radio, "radioFMDeviation").Checked = True
                GetOn(radio, "bttnRunStop").PerformClick()
                Assert.StartsWith("Could not initialize the test.", answers.Messages.Single())
                Assert.Equal("Run", GetOn(radio, "bttnRunStop").Text)
            Finally
                CType(GetOn(answers, "Tick"), Timer).Dispose()
            End Try
        End Using
    End Sub
End Class
