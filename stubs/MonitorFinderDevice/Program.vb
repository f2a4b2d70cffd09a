' Stand-in for remote spectrum monitors answering the Monitor Finder's search (frmMonitorFinder):
' it waits for the request datagram on UDP port 10777 of a loopback address and answers each one,
' from port 10777 to the asker's port 10778, with one datagram per monitor in the reply form the
' finder reads (comma fields; 1 = model, 2 = serial number, 5 = SCPI address). The addresses are
' the simulator's monitors on 127.0.0.1:9001 and up, which the finder then asks for their options.
' Usage: mono MonitorFinderDevice.exe [listen address, default 127.0.0.1] [monitor count, default 3]
Module Program
    Sub Main(args As String())
        Dim address As IPAddress = IPAddress.Parse(If(args.Length > 0, args(0), "127.0.0.1"))
        Dim count As Integer = If(args.Length > 1, CInt(args(1)), 3)
        Dim udp As New UdpClient()
        ' The finder's own sender binds port 10777 on every address; both share it.
        udp.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        udp.Client.Bind(New IPEndPoint(address, 10777))
        Console.WriteLine("Answering monitor searches on {0}:10777 with {1} monitor(s).", address, count)
        Do
            Dim asker As New IPEndPoint(IPAddress.Any, 0)
            Dim request As String = Encoding.ASCII.GetString(udp.Receive(asker))
            Console.WriteLine("{0} from {1}", request, asker)
            If request = "RENDALOR_REQUEST_ID" Then
                For i As Integer = 1 To count
                    Dim port As Integer = 9000 + i
                    Dim reply As Byte() = Encoding.ASCII.GetBytes(String.Format("SIM,MS27101A,VSIM{0},,,127.0.0.1:{0}", port))
                    udp.Send(reply, reply.Length, New IPEndPoint(asker.Address, 10778))
                Next
            End If
        Loop
    End Sub
End Module
