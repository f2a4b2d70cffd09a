''' <summary>
''' Shows one transmitter at a time from the list given to SetList, and the back and forward buttons
''' step through that list. Each step refills the labels in SetCaptions and raises LocationClick
''' with that transmitter's coordinates and name; clicking the location link raises the same event.
''' SetMonitorPosition stores the reference point that SetCaptions measures distance from, so it
''' should be called before SetList. Pressing and dragging the title panel or its label moves the
''' borderless form.
''' </summary>
Public Class frmXmitterDetails

    Friend Event LocationClick(ByVal Sender As Object, ByVal evtArgs As LocationClickEventArgs)

#Region "Form Movement Variables"
    Private MouseMovement As MouseMovements = MouseMovements.None
    Private FormLocation As Rectangle = Me.Bounds
    Private MouseDwnScreen As Point = New Point(0, 0)
#End Region

    Private Xmitters As New List(Of Sam.XmitterDef)
    Private Index As Integer = 0
    Private Latitude As Double
    Private Longitude As Double

    ''' <summary>
    ''' The form keeps a reference to the caller's list. The list must hold at least one entry,
    ''' because SetCaptions reads item 0 at once.
    ''' </summary>
    Friend Sub SetList(ByRef XMitts As List(Of Sam.XmitterDef))
        Xmitters = XMitts
        Index = 0
        Me.bttnBack.Enabled = False
        ' With a single entry, both buttons stay disabled.
        Me.bttnForward.Enabled = (Xmitters.Count > 1)

        SetCaptions()
    End Sub

    Friend Sub SetMonitorPosition(ByVal Lat As Double, ByVal Lng As Double)
        Latitude = Lat
        Longitude = Lng
    End Sub

    Private Sub bttnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnBack.Click
        ' Index is clamped to 0 through Count - 1, and both button states are recomputed from the
        ' new index.
        If Index > 0 Then
            Index -= 1
        End If
        Me.bttnBack.Enabled = (Index > 0)
        Me.bttnForward.Enabled = (Index < Xmitters.Count - 1)
        SetCaptions()
    End Sub

    Private Sub bttnForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnForward.Click
        If Index < Xmitters.Count - 1 Then
            Index += 1
        End If
        Me.bttnBack.Enabled = (Index > 0)
        Me.bttnForward.Enabled = (Index < Xmitters.Count - 1)
        SetCaptions()
    End Sub

    Private Sub lblLocation_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblLocation.LinkClicked
        RaiseEvent LocationClick(Nothing, New LocationClickEventArgs(Xmitters.Item(Index).Latitude, Xmitters.Item(Index).Longitude, Xmitters.Item(Index).Name))
    End Sub

    Private Sub SetCaptions()
        Dim dLat, dLng As Double

        Me.lblName.Text = Xmitters.Item(Index).Name
        ' Index 0 in a list of 5 shows "(1 of 5)".
        Me.lblIndex.Text = "(" & (Index + 1).ToString("F0") & " of " & Xmitters.Count.ToString("F0") & ")"

        Me.lblOwner.Text = Xmitters.Item(Index).Owner
        Me.lblFrequency.Text = Sam.FormatFrequency(Xmitters.Item(Index).CenterFrequency)
        Me.lblBandwidth.Text = Sam.FormatFrequency(Xmitters.Item(Index).FreqSpan)
        Me.lblPower.Text = Xmitters.Item(Index).Power
        Me.lblLocation.Text = Xmitters.Item(Index).Latitude.ToString("F6") & "; " & Xmitters.Item(Index).Longitude.ToString("F6")

        ' Divides the degree differences by degrees per metre at the monitor's latitude to get
        ' metre offsets, and both axes use that latitude. With offsets of 3000 m and 4000 m, the
        ' label shows 5 km formatted with "N".
        dLat = (Xmitters.Item(Index).Latitude - Latitude) / Sam.DegreesPerMeterLat(Latitude)
        dLng = (Xmitters.Item(Index).Longitude - Longitude) / Sam.DegreesPerMeterLng(Latitude)

        Me.lblDistance.Text = (Math.Sqrt((dLat ^ 2) + (dLng ^ 2)) / 1000).ToString("N") & " km"

        If Xmitters.Item(Index).Comments.Length > 0 Then
            Me.lblComments.Text = Xmitters.Item(Index).Comments
        Else
            Me.lblComments.Text = "[No information in the comment field for this transmitter.]"
        End If

        ' This event is raised on every refresh, so listeners are told about each transmitter as
        ' the user steps, not only on a link click.
        RaiseEvent LocationClick(Nothing, New LocationClickEventArgs(Xmitters.Item(Index).Latitude, Xmitters.Item(Index).Longitude, Xmitters.Item(Index).Name))
    End Sub

#Region "Form Movement Events"
    Private Sub pnlTitleBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        ' The drag is taken from the form bounds and screen cursor position saved here. Screen
        ' coordinates stay fixed while the form moves under the cursor.
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y
        MouseMovement = MouseMovements.Moving
    End Sub

    Private Sub pnlTitleBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        Dim MousePosition As New Point(Cursor.Position.X, Cursor.Position.Y)

        If MouseMovement = MouseMovements.Moving Then
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            End If

            ' If the press was at X = 500 with Left = 100 and the cursor is now at 520, then Left
            ' = 100 - (500 - 520) = 120.
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MousePosition.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MousePosition.Y)
        End If
    End Sub

    Private Sub pnlTitleBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        Me.Cursor = Cursors.Default
        ' After release, mouse moves no longer shift the form.
        MouseMovement = MouseMovements.None
    End Sub

    Private Sub bttnCloseApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click
        Me.Close()
    End Sub

    Private Sub Panel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
        OutlinePanel(e.Graphics, Panel2, 0, 0, 0, 0)
    End Sub

#End Region

End Class
