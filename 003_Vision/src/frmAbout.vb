Public NotInheritable Class frmAbout
    'Id Main Form Moving
    Dim MouseMovement As MouseMovements = MouseMovements.None
    ''' <summary>
    ''' Replaced with the current bounds on every title-bar MouseDown, so its starting value only
    ''' matters before the first drag.
    ''' </summary>
    Dim FormLocation As Rectangle = Me.Bounds
    'Used for moving form and Not cursor
    Dim MouseDwnWindow As Point = New Point(0, 0)       'Top Left corner position of Form
    Dim MouseDwnScreen As Point = New Point(0, 0)       'Screen Top Left corner of Cursor

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Starts collapsed by cutting the height so the client area ends at the browser's top;
        ' with client height 400 and browser top 150, the form shrinks by 250.
        Me.Height -= (Me.ClientSize.Height - wbLicenses.Top)

        Version.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Copyright.Text = My.Application.Info.Copyright

        Dim szLicText As String = "<Html><body style='font-size:12px'>"
        szLicText &= "<p style='margin-top:0; margin-bottom:2'>Below is a list of 3rd party components distributed with Vision.</p>"
        szLicText &= "<p style='margin-top:0; margin-bottom:2'>Each is copyrighted by the original author.</p>"
        szLicText &= "<p style='margin-top:0; margin-bottom:2'>Further information is available by following the links.</p>"
        szLicText &= "<hr>"

        szLicText &= "<p style='margin-top:0; margin-bottom:2'><strong>DotNetZip Library</strong>"
        szLicText &= "<br>Distributed under the Microsoft Public License (Ms-PL)"
        szLicText &= "<ul style='margin-top:0; margin-bottom:2'><li><a target='_blank' href='https://dotnetzip.codeplex.com/'>dotnetzip.codeplex.com</a></li>"
        szLicText &= "</ul></p>"
        szLicText &= "<hr>"

        szLicText &= "<p style='margin-top:0; margin-bottom:2'><strong>BetterListView Express</strong>"
        szLicText &= "<ul style='margin-top:0; margin-bottom:2'><li><a target='_blank' href='http://www.componentowl.com/better-listview'>www.componentowl.com/better-listview</a></li>"
        szLicText &= "</ul></p>"
        szLicText &= "<hr>"

        szLicText &= "<p style='margin-top:0; margin-bottom:2'><strong>gTrackBar</strong>"
        szLicText &= "<br>Distributed under the Code Project Open License (CPOL) 1.02"
        szLicText &= "<ul style='margin-top:0; margin-bottom:2'><li><a target='_blank' href='http://www.codeproject.com/Articles/35104/gTrackBar-A-Custom-TrackBar-UserControl-VB-NET'>gTrackBar-A-Custom-TrackBar-UserControl-VB-NET</a></li>"
        szLicText &= "</ul></p>"
        szLicText &= "<hr>"

        szLicText &= "<p style='margin-top:0; margin-bottom:2'><strong>WebSocket4Net</strong>"
        szLicText &= "<br>Distributed under the Apache License 2.0 (Apache)"
        szLicText &= "<ul style='margin-top:0; margin-bottom:2'><li><a target='_blank' href='https://websocket4net.codeplex.com/'>websocket4net.codeplex.com</a></li>"
        szLicText &= "</ul></p>"
        szLicText &= "</body></Html>"

        ' Content set through DocumentText loads as about:blank, which the Navigating handler lets
        ' through.
        wbLicenses.DocumentText = szLicText
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("www.rendalor.com")
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        'Toggle license information view
        If Me.ClientSize.Height > (wbLicenses.Top + 10) Then
            Me.Height -= (Me.ClientSize.Height - wbLicenses.Top)
        Else
            ' Sets the client height to twice Panel1's height; with client 150 and panel 120, the
            ' form grows by 90 to a client height of 240.
            Me.Height -= (Me.ClientSize.Height - (2 * Panel1.Height))
        End If
    End Sub

    Private Sub wbLicenses_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles wbLicenses.Navigating
        ' Everything except about:blank is handed to the shell and cancelled, so the embedded view
        ' never leaves the generated page.
        If Not e.Url.ToString.Equals("about:blank", StringComparison.InvariantCultureIgnoreCase) Then
            System.Diagnostics.Process.Start(e.Url.ToString)
            e.Cancel = True
        End If
    End Sub

    Private Sub pnlTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles lblTitleBar.MouseDown, pnlTitleBar.MouseDown
        'Left button locks dialogue for moving 
        FormLocation = Me.Bounds

        ' Screen coordinates are used because the form moves under the cursor, which would make
        ' client-relative positions drift during the drag.
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y

        MouseMovement = MouseMovements.Moving
    End Sub

    Private Sub pnlTitleBar_MouseMove(sender As Object, e As MouseEventArgs) Handles lblTitleBar.MouseMove, pnlTitleBar.MouseMove
        Dim MouseMovScreen As Point = New Point(Cursor.Position.X, Cursor.Position.Y)
        If MouseMovement = MouseMovements.Moving Then
            'If Form is maximized first return to default format (Normal), 
            'then move Form with MouseMove
            '=================================================================
            If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal
            ' Offset is the cursor's travel since MouseDown; form left 100, down at X 300, now at
            ' 340 gives 100 - (300 - 340) = 140.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MouseMovScreen.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MouseMovScreen.Y)
        End If

    End Sub

    Private Sub pnlTitleBar_MouseUp(sender As Object, e As MouseEventArgs) Handles lblTitleBar.MouseUp, pnlTitleBar.MouseUp
        Me.Cursor = Cursors.Default
        ' Without this reset, later moves over the title bar would keep dragging the form.
        MouseMovement = MouseMovements.None
    End Sub

    Private Sub bttnCloseApplication_Click(sender As Object, e As EventArgs) Handles bttnCloseApplication.Click
        Me.Close()
    End Sub
End Class
