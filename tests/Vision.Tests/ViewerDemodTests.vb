Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports Vision
Imports Xunit

''' <summary>
''' Demod Viewer (frmDemodDisplay) D2: the analyzer's JSON event stream on port 24001, read by the
''' form's own Subscribe2Raptor, fills the measurement classes the pages draw from.
''' </summary>
Public Class ViewerDemodTests
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private Shared Function Field(form As frmDemodDisplay, name As String) As Object
        Return GetType(frmDemodDisplay).GetField(name, Flags).GetValue(form)
    End Function

    <Fact>
    Public Sub StreamEventsAreReadIntoTheirMeasurementClasses()
        ' Any 127.x address is this machine; a random one keeps parallel runs off each other's port.
        Dim address As New IPAddress({127, 0, CByte(New Random().Next(1, 250)), 1})
        Dim listener As New TcpListener(address, 24001)
        listener.Start()
        Dim analyzer As New Thread(
            Sub()
                Using client As TcpClient = listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                    Dim buffer(65535) As Byte
                    Dim send = Sub(text As String)
                                   Dim b As Byte() = Encoding.ASCII.GetBytes(text)
                                   stream.Write(b, 0, b.Length)
                               End Sub
                    stream.Read(buffer, 0, buffer.Length)           ' bind
                    send("{""response"":""bind""}" & vbLf)
                    Thread.Sleep(200)
                    stream.Read(buffer, 0, buffer.Length)           ' subscribe batch
                    send("{""response"":""subscribe""}" & vbLf)
                    Thread.Sleep(300)
                    Try
                        For n As Integer = 1 To 40
                            send("{""event"":""PciMeasurement"",""id"":""1"",""value"":{""carrierId"":1,""cellId"":417,""cellIdGroup"":139,""sectorId"":0," &
                                 """correctedCarrierFrequency"":3550000012.5,""frequencyError"":12.5,""timeOffset"":1250,""status"":{""statusNumber"":10,""statusMessage"":""Full Sync""}}}" & vbLf &
                                 "{""event"":""ChannelPower"",""id"":""2"",""value"":{""power"":""-23.45"",""powerLimitFail"":""false"",""density"":""-103.5"",""densityLimitFail"":""true""}}" & vbLf &
                                 "{""SweepTime"":""0.250"",""event"":""SweepTime""}" & vbLf)
                            Thread.Sleep(100)
                        Next
                    Catch ex As IOException
                        ' The form closed its end.
                    End Try
                End Using
            End Sub) With {.IsBackground = True}
        analyzer.Start()

        Using form As New frmDemodDisplay
            GetType(frmDemodDisplay).GetMethod("frmDemodDisplay_Load", Flags).Invoke(form, {form, EventArgs.Empty})
            form.txtIPAddress.Text = address.ToString()
            Dim reader As New Thread(Sub() GetType(frmDemodDisplay).GetMethod("Subscribe2Raptor", Flags).Invoke(form, Nothing)) With {.IsBackground = True}
            reader.Start()
            Dim pci As clsPCIMeasurement = Nothing
            Dim power As clsChannelPower = Nothing
            Dim waited As Integer = 0
            Do
                Thread.Sleep(100)
                waited += 100
                pci = CType(Field(form, "NradPCI"), clsPCIMeasurement)
                power = CType(Field(form, "ChannelPower"), clsChannelPower)
            Loop Until (pci.cellId = 417 AndAlso power.power = "-23.45") OrElse waited > 15000
            ' The escape flag ends the read loop after the next line.
            GetType(frmDemodDisplay).GetField("boolEscape", Flags).SetValue(form, True)
            reader.Join(5000)
            listener.Stop()

            Assert.Equal(417, pci.cellId)
            Assert.Equal(139, pci.cellIdGroup)
            Assert.Equal(12.5D, pci.frequencyError)
            Assert.Equal(10, pci.status.statusNumber)
            ' Carrier 1 of the aggregation table takes the cell and its sync state.
            Dim carrier As cls5GCCAG = CType(Field(form, "CAGG"), cls5GCCAG())(0)
            Assert.Equal(417, carrier.PCI)
            Assert.Equal(10, carrier.Sync)
            Assert.Equal(3550000012L, carrier.CenterFreq)
            Assert.Equal("-23.45", power.power)
            Assert.Equal("true", power.densityLimitFail)
        End Using
    End Sub
End Class
