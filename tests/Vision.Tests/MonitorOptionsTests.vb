Imports Vision
Imports Xunit

''' <summary>
''' The monitors' options, stored encrypted in BaseStations, are read back by the Trace Monitor's
''' load, on the shared monitor of MonitorUi.
''' </summary>
<Collection("Trace Monitor")>
Public Class MonitorOptionsTests
    Private ReadOnly Ui As MonitorUi = MonitorUi.Current

    ' Retrieve Monitor Options > Update All stores the options; the next load reads them back, so
    ' with the simulator listing none no monitor lacks option 400 and Live and Locate stay on.
    <Fact>
    Public Sub UpdateAll_OptionsAreReadBackByTheNextLoad()
        Ui.Answers.AddMessage("OK")
        Ui.Run(Sub() Ui.Monitor.UpdateAllMonitorsToolStripMenuItem.PerformClick())
        OptionString = ""
        Dim shown As Integer = Ui.Answers.Messages.Count
        Ui.Run(Sub() Ui.Monitor.LoadAllTraces(True))
        Ui.Settle()
        Assert.DoesNotContain(Ui.Answers.Messages.Skip(shown), Function(t) t.Contains("lack option 400"))
        Ui.Run(Sub()
                   Assert.NotEmpty(Ui.Monitor.blvBaseStations.Items)
                   For Each item In Ui.Monitor.blvBaseStations.Items
                       Dim info As Sam.MonitorInfo = item.Tag
                       Assert.True(Sam.OptionLiveEnabled(info), info.Name)
                       Assert.True(Sam.OptionLocateEnabled(info), info.Name)
                   Next
               End Sub)
    End Sub
End Class
