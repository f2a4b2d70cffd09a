Imports Vision
Imports Xunit

' Radio R1 with the simulated monitor of RsmSimulator. The monitor's audio stream needs a sound
' device, which the RSM client here lacks: it reports the stream stopped at once.
Public Class RadioStreamTests
    Implements IClassFixture(Of RsmSimulator)

    Private ReadOnly Url As String

    Public Sub New(monitor As RsmSimulator)
        monitor.Claim()
        Url = monitor.Url
    End Sub

    ' Stream asks the monitor for option 400 first and says when it lacks it; with it, streaming
    ' starts into a new capture folder named by the frequency, and when the monitor's stream stops
    ' the button is back at Stream.
    <Fact>
    Public Sub StreamNeedsOption400AndStartsACapture()
        Dim options As String = OptionString
        Using radio As New frmRadio
            radio.Show()
            Dim answers As New DialogAnswers
            answers.Start(radio)
            Dim stream = CType(GetOn(radio, "bttnStream"), Button)
            Try
                ' Stream takes a host name alone; the monitor answers on its port, 9001.
                Assert.EndsWith(":9001", Url)
                GetOn(radio, "txtHostname").Text = "127.0.0.1"
                GetOn(radio, "txtFrequency").Text = "98"
                GetOn(radio, "chkCombine").Checked = True
                OptionString = "/401/407"
                stream.PerformClick()
                Assert.StartsWith("Required option 400 is missing on 127.0.0.1.", answers.Messages.Single())
                Assert.Equal("Stream", stream.Text)

                OptionString = options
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
            Finally
                OptionString = options
                CType(GetOn(answers, "Tick"), Timer).Dispose()
            End Try
        End Using
    End Sub
End Class
