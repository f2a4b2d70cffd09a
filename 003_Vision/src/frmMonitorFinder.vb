' Finds remote monitors on the local network by UDP broadcast and lists the ones that qualify in a
' grouped list view. On load, broadcast addresses are built from the IPv4 interfaces and the
' search starts at once. Search4Monitors starts the UdpListen thread, sends one request to port
' 10777 and waits 3.5 seconds while replies build up in MonitorListFromUDP. It then queries each
' known model over SCPI through SendSCPI before adding it. The title bar handlers share the drag
' state so the borderless form can be moved. Option Compare Text makes the model-name Select Case
' match without regard to case.
Option Compare Text

Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports HfComm
Imports VisionAPI.Sam
Imports VisionAPI.gpib

Public Class frmMonitorFinder
    ''' <summary>
    ''' Text of every UDP reply, one per line. The listener thread appends to it and Search4Monitors
    ''' reads it after the wait.
    ''' </summary>
    Dim MonitorListFromUDP As String = ""
    Dim sndPort As Integer = 10777      'The sending port
    Dim rcvPort As Integer = 10778      'The receiving port
    Dim UdpListener As UdpClient        'The UDP receive object
    ''' <summary>
    ''' Returned by SendSCPI on any failure. It holds none of the option codes that Search4Monitors
    ''' tests for, so a device that fails to answer is left out.
    ''' </summary>
    Dim SCPIError As String = "Error in Communication."
    Friend ConnectionManager As New HfComm.HfConnectionManager

    Dim MouseMovement As MouseMovements = MouseMovements.None
    Dim FormLocation As Rectangle = Me.Bounds
    Dim MouseDwnScreen As New Point(0, 0)

    Private Sub frmMonitorFinder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim interfaces() As NetworkInformation.NetworkInterface
        interfaces = NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

        For Each ni As NetworkInformation.NetworkInterface In interfaces
            If ni.NetworkInterfaceType = NetworkInformation.NetworkInterfaceType.Wireless80211 OrElse
                ni.NetworkInterfaceType = NetworkInformation.NetworkInterfaceType.Ethernet Then
                ' Only IPv4 addresses on interfaces whose name contains "Ethernet" are used. The
                ' name test is String.Contains, so it stays case-sensitive even under Option
                ' Compare Text.
                For Each network In ni.GetIPProperties().UnicastAddresses
                    If network.Address.AddressFamily = AddressFamily.InterNetwork AndAlso
                     ni.Name.Contains("Ethernet") Then
                        Dim ubIPAddress As Byte()
                        Dim ubNetMask As Byte()

                        ubIPAddress = network.Address.GetAddressBytes()
                        ubNetMask = network.IPv4Mask.GetAddressBytes()

                        ubNetMask(0) = Not (ubNetMask(0)) : ubNetMask(1) = Not (ubNetMask(1))
                        ubNetMask(2) = Not (ubNetMask(2)) : ubNetMask(3) = Not (ubNetMask(3))

                        ubIPAddress(0) = ubIPAddress(0) Or ubNetMask(0)
                        ubIPAddress(1) = ubIPAddress(1) Or ubNetMask(1)
                        ubIPAddress(2) = ubIPAddress(2) Or ubNetMask(2)
                        ubIPAddress(3) = ubIPAddress(3) Or ubNetMask(3)
                        comboSearchMask.Items.Add(String.Format("{0}.{1}.{2}.{3}", ubIPAddress(0), ubIPAddress(1), ubIPAddress(2), ubIPAddress(3)))
                    End If
                Next
            End If
        Next

        If comboSearchMask.Items.Count = 0 Then
            Dim ipHostInfo As IPHostEntry = Dns.GetHostEntry(Dns.GetHostName())
            Dim hostAddress As IPAddress = ipHostInfo.AddressList(ipHostInfo.AddressList.Count - 1)
            comboSearchMask.Items.Add(String.Format("{0}.{1}.{2}.255", hostAddress.GetAddressBytes()(0), hostAddress.GetAddressBytes()(1), hostAddress.GetAddressBytes()(2)))
        End If

        ' Selects the last entry, so with several interfaces the one enumerated last is searched
        ' first.
        comboSearchMask.SelectedIndex = comboSearchMask.Items.Count - 1

        ' The form is shown before the search so it is visible during the blocking 3.5 second
        ' wait.
        Me.Show()
        Call Search4Monitors()
    End Sub

    Private Sub Search4Monitors()
        ' Request payload. Each listening monitor is expected to answer on port 10778 with one
        ' comma-separated line.
        Dim RequestData As Byte() = System.Text.Encoding.ASCII.GetBytes("RENDALOR_REQUEST_ID")
        bttnSearch.Enabled = False
        Me.Cursor = Cursors.WaitCursor : Me.ProgressBar1.Value = 0
        ProgressBar1.Style = ProgressBarStyle.Marquee
        Me.lvMonitorsFound.Items.Clear()
        Application.DoEvents()
        MonitorListFromUDP = ""

        'UDP vars
        Dim udpSndr As UdpClient = Nothing
        Try
            ' IPAddress.Parse throws on a malformed mask typed into the combo box. The Catch below
            ' then reports it as a network error.
            Dim RemoteIpEndPoint As New IPEndPoint(IPAddress.Parse(comboSearchMask.Text), sndPort)

            'Initializing the sending UDP client
            udpSndr = New UdpClient(sndPort)
            'Enabling broadcast on the sending UDP client
            udpSndr.EnableBroadcast = True
            'Initializing the receiving UDP client
            UdpListener = New UdpClient(rcvPort)
            'Creating and starting the listener thread
            Dim t As New Thread(AddressOf UdpListen) With {.IsBackground = True}
            t.Start()
            ' This short pause gives the listener thread time to reach its blocking Receive before
            ' the broadcast goes out.
            Call Sam.Pause(0.1)
            'Sending the data to the remote UDP client
            Console.WriteLine("Sending: RENDALOR_REQUEST_ID")
            udpSndr.Send(RequestData, RequestData.Length, RemoteIpEndPoint)
            'Closing sending UDP client
            udpSndr.Close() : RemoteIpEndPoint = Nothing

            ' This busy wait pumps UI messages for 3.5 seconds. It is the only limit on how long
            ' replies are collected.
            Dim sw As New Stopwatch : sw.Start()
            Do
                Application.DoEvents()
            Loop While sw.ElapsedMilliseconds <= 3500
            sw.Stop()
            'Closing the listener
            UdpListener.Close() : UdpListener = Nothing

            'MonitorListFromUDP now has the return data from 
            'all the monitors that tagged themselves as
            'SCPI capable.  Now query the system comm DNS to get hostname.
            Dim DnsReply As String
            Dim mListViewGroup As ListViewGroup
            Dim lsvItem As ListViewItem

            ' Each reply ends with vbLf, so the split always leaves an empty last element. When
            ' there are no replies the text is "" and Split returns one empty element, which the
            ' test below treats as nothing found.
            Dim mList() As String = MonitorListFromUDP.Split(vbLf.ToCharArray)
            If mList.Count = 0 OrElse (mList.Count = 1 And mList(0).Trim.Length = 0) Then
                ProgressBar1.Style = ProgressBarStyle.Continuous
                ProgressBar1.Value = ProgressBar1.Maximum

                Dim msg As String = "No devices found!" & vbNewLine & vbNewLine
                msg += "This is either because:" & vbNewLine
                msg += "  1. There are no devices on the local network." & vbNewLine
                msg += "     Make sure the remote monitors are powered on" & vbNewLine
                msg += "     and connected to the local network." & vbNewLine & vbNewLine
                msg += "  2. The response was blocked by your firewall." & vbNewLine
                msg += "     You need to allow port 10778 access through" & vbNewLine
                msg += "     your firewall to use this feature." & vbNewLine & vbNewLine
                msg += "  3. The search mask must match the network interface." & vbNewLine
                msg += "     If you have more than 1 network interface, you " & vbNewLine
                msg += "     need to select the appropriate search mask from " & vbNewLine
                msg += "     the drop-down list."
                MsgBox(msg, vbInformation)
            Else
                'List them in the list, with their hostnames, etc.
                lvMonitorsFound.BeginUpdate()
                lvMonitorsFound.Items.Clear()
                For Each m As String In mList
                    Dim mString() As String = m.Split(",".ToCharArray)
                    ' Reply lines need at least six fields. Field 1 is the model, field 2 fills a
                    ' column and field 5 is the address used for SCPI. The trailing empty element
                    ' and short lines are skipped here.
                    If mString.Length > 5 Then
                        ' Only the listed models get a group. Any other model leaves the group as
                        ' Nothing and is not queried or listed.
                        Select Case mString(1)
                            Case Is = "MS27101A"
                                mListViewGroup = lvMonitorsFound.Groups("grpMS27101A")
                            Case Is = "MS27102A"
                                mListViewGroup = lvMonitorsFound.Groups("grpMS27102A")
                            Case Is = "MS27103A"
                                mListViewGroup = lvMonitorsFound.Groups("grpMS27103A")
                            Case Is = "MS2090A"
                                mListViewGroup = lvMonitorsFound.Groups("grpMS2090A")
                            Case Is = "MS2080A"
                                mListViewGroup = lvMonitorsFound.Groups("grpMS2080A")
                            Case Is = "MS2070A"
                                mListViewGroup = lvMonitorsFound.Groups("grpMS2080A")
                            Case Is = "MS27200A"
                                mListViewGroup = lvMonitorsFound.Groups("grpMS27200A")
                            Case Is = "MS27201A"
                                mListViewGroup = lvMonitorsFound.Groups("grpMS27201A")
                            Case Is = "MS27203A"
                                mListViewGroup = lvMonitorsFound.Groups("grpMS27203A")
                            Case Else
                                mListViewGroup = Nothing
                        End Select
                        If Not IsNothing(mListViewGroup) Then
                            ' A device is added only if its options reply contains one of these
                            ' three codes. A failed query returns SCPIError and so excludes the
                            ' device.
                            Dim LicenseData As String = SendSCPI("system:options?", mString(5))
                            If LicenseData.Contains("/400") OrElse LicenseData.Contains("/0400") OrElse LicenseData.Contains("/9400") Then
                                lsvItem = lvMonitorsFound.Items.Add(mString(5))
                                lsvItem.Group = mListViewGroup
                                DnsReply = SendSCPI(":SYSTem:COMMunicate:LAN:DNS?", mString(5))
                                ' The hostname is used only if the DNS reply has a comma with at
                                ' least two characters after it. Then the text before the comma is
                                ' shown, so "rsm01,lab" shows "rsm01". Otherwise the address
                                ' itself is shown.
                                If DnsReply.IndexOf(",") > -1 AndAlso DnsReply.Length > DnsReply.IndexOf(",") + 2 Then
                                    lsvItem.SubItems.Add(DnsReply.Split(",".ToCharArray)(0).Trim)
                                Else
                                    If mString.Length > 5 Then
                                        lsvItem.SubItems.Add(mString(5))
                                    Else
                                        lsvItem.SubItems.Add("")
                                    End If
                                End If

                                lsvItem.SubItems.Add(mString(2))
                                lsvItem.SubItems.Add(LicenseData)
                            End If
                        End If
                    End If
                    ' Each device costs up to two SCPI round trips, so messages are pumped between
                    ' devices to keep the form responsive.
                    Application.DoEvents()
                Next
                lvMonitorsFound.ShowGroups = True
                lvMonitorsFound.EndUpdate()
            End If

        Catch ex As Exception
            ' Both sockets are closed on failure so ports 10777 and 10778 can be bound again on
            ' the next search.
            If udpSndr IsNot Nothing Then udpSndr.Close()
            If UdpListener IsNot Nothing Then UdpListener.Close() : UdpListener = Nothing
            MsgBox("A network error occurred while searching for RSMs" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try

        ' Runs after both success and failure and restores the idle UI state.
        ProgressBar1.Style = ProgressBarStyle.Continuous
        ProgressBar1.Value = ProgressBar1.Maximum
        Me.Cursor = Cursors.Default
        bttnSearch.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs on a background thread. It blocks on Receive and appends each datagram, ASCII-decoded
    ''' plus vbLf, to MonitorListFromUDP. In practice it ends when Search4Monitors closes the client
    ''' and Receive throws, since the loop condition is only checked after a datagram arrives.
    ''' </summary>
    Private Sub UdpListen()
        Try
            Do
                Application.DoEvents()
                Dim data As Byte()
                Console.WriteLine("Listening ...")
                data = UdpListener.Receive(New IPEndPoint(IPAddress.Any, rcvPort))
                Console.WriteLine("Received bytes: " & System.Text.Encoding.ASCII.GetString(data))

                'Stringing the byte's together, separated by a new line character
                MonitorListFromUDP += System.Text.Encoding.ASCII.GetString(data) & vbLf
            Loop While IsNothing(UdpListener) = False
        Catch ex As Exception
            Console.WriteLine("Error receiving bytes: " & ex.Message)
        End Try
        Console.WriteLine("Listener closed")
    End Sub

    ''' <summary>
    ''' Appends the line feed SCPI needs, then sends the command through the connection manager's
    ''' connection for the address and returns the response. DequeueResponse is given a timeout
    ''' argument of 5000. Any exception is logged and turned into SCPIError, so callers test the
    ''' text instead of catching.
    ''' </summary>
    Friend Function SendSCPI(ByVal Cmd As String, ByVal URL As String) As String
        If Not Cmd.EndsWith(vbLf) Then Cmd += vbLf
        Application.DoEvents()
        Try
            SendSCPI = ConnectionManager.GetConnection(URL).DequeueResponse(Cmd, 5000)
        Catch ex As Exception
            Console.WriteLine("{0} - {1}", MethodInfo.GetCurrentMethod(), ex.Message)
            Return SCPIError
        End Try
    End Function

    Private Sub bttnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnSearch.Click
        Call Search4Monitors()
    End Sub

    Private Sub pnlTitleBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown,
        lblTitleBar.MouseDown

        ' Records the form bounds and cursor position at the press. MouseMove moves the form by
        ' the cursor's offset from this point.
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y

        MouseMovement = MouseMovements.Moving

    End Sub

    Private Sub pnlTitleBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove,
        lblTitleBar.MouseMove

        Dim MouseCurScreen As New Point(Cursor.Position.X, Cursor.Position.Y)

        If MouseMovement = MouseMovements.Moving Then
            ' A maximized form is restored first so the move takes effect.
            If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal
            ' New position equals start position plus the cursor's travel. For example, left 100,
            ' pressed at X 300 and now at X 350 gives a new left of 100 - (300 - 350) = 150.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MouseCurScreen.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MouseCurScreen.Y)
        End If

    End Sub

    Private Sub pnlTitleBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp,
        lblTitleBar.MouseUp

        Me.Cursor = Cursors.Default

        MouseMovement = MouseMovements.None

    End Sub

    Private Sub bttnCloseApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click
        Me.Close()
    End Sub

    Private Sub Panel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
        ' Passes drawing of Panel2's outline to OutlinePanel, with zero for all four numeric
        ' arguments.
        OutlinePanel(e.Graphics, Panel2, 0, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Keeps digits, "." and control keys. Enter moves focus to the next control instead of being
    ''' typed, and any other key is discarded. This handler has no Handles clause, so it runs only
    ''' if attached elsewhere.
    ''' </summary>
    Private Sub txtNetMask_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Only allow numbers and . characters 
        If Not IsNumeric(e.KeyChar) AndAlso Not e.KeyChar = "." Then
            If e.KeyChar = vbCr Then
                'This code prevents SelectNextControl from generating the  
                'annoying BEEP when a CR keypress is passed...  
                'expect the CR to jump to the next TextBox.  
                Me.SelectNextControl(CType(sender, TextBox), True, True, False, True)
                ' Tell the system that this CR has been handled by  
                ' the code above... don't let it send the CR as a  
                ' keypress 
                e.Handled = True
            ElseIf e.KeyChar = ChrW(8) OrElse [Char].IsControl(e.KeyChar) Then
                'The Character is a backspace or delete (backspeace) 
            Else
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same key filter to the search mask box, so only digits, dots and editing keys
    ''' reach it. Enter moves focus on without the system beep.
    ''' </summary>
    Private Sub comboSearchMask_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles comboSearchMask.KeyPress
        ' Only allow numbers and . characters 
        If Not IsNumeric(e.KeyChar) AndAlso Not e.KeyChar = "." Then
            If e.KeyChar = vbCr Then
                'This code prevents SelectNextControl from generating the  
                'annoying BEEP when a CR keypress is passed...  
                'expect the CR to jump to the next TextBox.  
                Me.SelectNextControl(CType(sender, Control), True, True, False, True)
                ' Tell the system that this CR has been handled by  
                ' the code above... don't let it send the CR as a  
                ' keypress 
                e.Handled = True
            ElseIf e.KeyChar = ChrW(8) OrElse [Char].IsControl(e.KeyChar) Then
                'The Character is a backspace or delete (backspeace) 
            Else
                e.Handled = True
            End If
        End If
    End Sub
End Class
