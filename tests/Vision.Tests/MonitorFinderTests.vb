Imports Vision
Imports Xunit

' The Monitor Finder searches the address typed in (a loopback one here: its default is the local
' subnet) with the device stand-in bin/MonitorFinderDevice.exe answering for the simulated monitor
' on 127.0.0.1:9001.
Public Class MonitorFinderTests

    ' Search lists each monitor that answers and has option 400, with its serial number and options.
    <Fact>
    Public Sub SearchListsTheMonitorsThatAnswer()
        Dim exe As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(MonitorFinderTests).Assembly.Location), "..", "..", "..", "..", "..", "bin", "MonitorFinderDevice.exe"))
        RadioStreamTests.OnPort9001(
            Sub(monitor)
                Using device = Process.Start(New ProcessStartInfo("mono", """" & exe & """ 127.0.0.1 1") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    Try
                        ' It prints one line once it listens.
                        device.StandardOutput.ReadLine()
                        Using finder As New frmMonitorFinder
                            finder.comboSearchMask.Text = "127.0.0.1"
                            ' A message (none found, a network error) is answered, so the test fails rather than waits.
                            DbUtilitiesTests.Answer("OK", Sub() CallOn(finder, "bttnSearch_Click", finder.bttnSearch, EventArgs.Empty))
                            Dim found = finder.lvMonitorsFound.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text)).TrimEnd()).ToArray()
                            Assert.Equal({"127.0.0.1:9001|127.0.0.1:9001|VSIM9001|/400/401/407"}, found)
                        End Using
                    Finally
                        device.Kill()
                    End Try
                End Using
            End Sub)
    End Sub
End Class
