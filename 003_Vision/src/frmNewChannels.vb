''' <summary>
''' A borderless dialog that collects the settings for new monitor channels: antenna ports, start
''' and stop frequency, bandwidths, reference level, trace mode, sector angle and flags. The caller
''' sets SetMode first, which shows one or three port selectors and resizes the group box, buttons
''' and form to fit. Afterwards the caller reads the results through read-only properties that
''' return the current control values. The title-bar mouse handlers share FormLocation,
''' MouseDwnScreen and MouseMovement, so the form can be dragged without a system caption.
''' </summary>
Public Class frmNewChannels
    Dim Mode As displayMode = displayMode.Omni
    Dim MouseMovement As modMonitor.MouseMovements = modMonitor.MouseMovements.None

    ''' <summary>
    ''' Set when the form is built, but replaced with the current bounds on every title-bar
    ''' MouseDown before any drag uses it.
    ''' </summary>
    Dim FormLocation As Rectangle = Me.Bounds
    Dim MouseDwnScreen As Point = New Point(0, 0)
    Private Sub frmNewChannels_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Selects the first trace mode so TraceMode returns a real entry even if the user never
        ' opens the list.
        cmboTraceMode.SelectedIndex = 0
    End Sub

    Friend Property SetMode() As displayMode
        Get
            Return Mode
        End Get
        Set(ByVal value As displayMode)

            ' A value other than Omni or Sectored leaves Mode and the port controls unchanged, but
            ' the buttons and form height below are still recalculated.
            If value = displayMode.Omni Then
                ' this code ajusts the size of the group box
                Mode = displayMode.Omni
                GroupBox2.Height = updnPort1.Top + updnPort1.Height + 10
                updnPort2.Visible = False
                updnPort3.Visible = False
                lblPortDefault.Left = updnPort1.Left + updnPort1.Width + 6
                lblTitleBar.Text = "Add Channel to each Monitor"

            ElseIf value = displayMode.Sectored Then
                Mode = displayMode.Sectored
                GroupBox2.Height = Label2.Top + Label2.Height + 10
                updnPort2.Visible = True
                updnPort3.Visible = True
                lblPortDefault.Left = updnPort3.Left + updnPort3.Width + 6
                lblTitleBar.Text = "Add Sectorized Channels"

            End If
            bttnAppend.Top = GroupBox2.Top + GroupBox2.Height + 10
            bttnReplace.Top = bttnAppend.Top
            bttnCancel.Top = bttnAppend.Top
            'adjust height of entire form
            Me.Height = Me.Height - ClientSize.Height + pnlTitleBar.Height + bttnAppend.Top + bttnAppend.Height + 10
        End Set

    End Property

    ''' <summary>
    ''' This is the default property, so the caller can write form(2). Indexes 1 to 3 read the
    ''' matching port box, and any other index returns port 1.
    ''' </summary>
    Default Friend ReadOnly Property AntennaPort(ByVal Index As Integer) As Integer
        Get
            If Index = 1 Then
                Return updnPort1.Value
            ElseIf Index = 2 Then
                Return updnPort2.Value
            ElseIf Index = 3 Then
                Return updnPort3.Value
            Else
                Return 1
            End If
        End Get

    End Property

    Friend ReadOnly Property StartFrequency() As Double
        Get
            Return updnFreq1.Value
        End Get
    End Property

    Friend ReadOnly Property StopFrequency() As Double
        Get
            Return updnFreq2.Value
        End Get

    End Property

    Friend ReadOnly Property RBW() As Integer
        Get
            Return updnRBW.Value
        End Get
    End Property

    Friend ReadOnly Property VBW() As Integer
        Get
            Return updnVBW.Value
        End Get

    End Property
    Friend ReadOnly Property ReferenceLevel() As Single
        Get
            Return updnRefLevel.Value
        End Get
    End Property

    Friend ReadOnly Property RefLevelOffset() As Single
        Get
            Return updnRLOffset.Value
        End Get
    End Property

    Friend ReadOnly Property TraceMode() As String
        Get
            Return cmboTraceMode.Text
        End Get
    End Property

    Friend ReadOnly Property Sector(ByVal index As Integer) As Integer
        Get
            ' Sectors are 120 degrees apart, starting at the chosen angle. With an angle of 30,
            ' index 2 gives 150 and index 3 gives 270. The result is not reduced modulo 360.
            Return updnSector.Value + ((index - 1) * 120)
        End Get
    End Property

    Friend ReadOnly Property CarrierFrequency() As Double
        Get
            ' The midpoint of the span: start 100 and stop 200 give 150.
            Return CDbl(updnFreq1.Value + updnFreq2.Value) / 2
        End Get

    End Property

    Friend ReadOnly Property Preamp() As Boolean
        Get
            Return Me.chkPreamp.Checked
        End Get
    End Property

    Friend ReadOnly Property FFT() As Boolean
        Get
            Return Me.chkFFT.Checked
        End Get

    End Property

    Friend ReadOnly Property TimeOut() As Integer
        Get
            ' A fixed value that no control on the form can change.
            Return 10
        End Get

    End Property

    Friend ReadOnly Property DisplayPoints() As Integer
        Get
            Return updnDisplayPoints.Value
        End Get
    End Property

    ''' <summary>
    ''' Both frequency boxes share this handler. Larger values show fewer decimals: 1500 shows 2
    ''' places, 25 shows 4, and 0.5 shows 6.
    ''' </summary>
    Private Sub updnFreq1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updnFreq1.ValueChanged, updnFreq2.ValueChanged
        Dim UpDn As NumericUpDown = CType(sender, NumericUpDown)
        If UpDn.Value >= 10000 Then
            UpDn.DecimalPlaces = 1
        ElseIf UpDn.Value >= 1000 Then
            UpDn.DecimalPlaces = 2
        ElseIf UpDn.Value >= 100 Then
            UpDn.DecimalPlaces = 3
        ElseIf UpDn.Value >= 10 Then
            UpDn.DecimalPlaces = 4
        ElseIf UpDn.Value >= 1 Then
            UpDn.DecimalPlaces = 5
        Else
            UpDn.DecimalPlaces = 6
        End If

    End Sub

    Private Sub pnlTitleBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        ' Records the form bounds and the screen cursor position at press time, so that MouseMove
        ' can add the cursor's total offset.
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y
        MouseMovement = modMonitor.MouseMovements.Moving

    End Sub

    Private Sub pnlTitleBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        Dim MouseNew As New Point(Cursor.Position.X, Cursor.Position.Y)
        If MouseMovement = modMonitor.MouseMovements.Moving Then ' user moves the form
            ' A maximized window is restored first so that setting Left and Top moves it.
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            End If
            ' The new position is the start position plus the cursor's movement: pressed at X 500
            ' with Left 100, a cursor at 530 gives Left 130.
            Me.Left = Me.FormLocation.Left - (MouseDwnScreen.X - MouseNew.X)
            Me.Top = Me.FormLocation.Top - (MouseDwnScreen.Y - MouseNew.Y)
        End If

    End Sub

    Private Sub pnlTitleBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        Me.Cursor = Cursors.Default
        ' Clearing the state ends the drag, so later mouse moves no longer shift the form.
        MouseMovement = modMonitor.MouseMovements.None

    End Sub

    Private Sub bttnCloseApplication_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click
        Me.Close()

    End Sub

    Private Sub Panel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' Drawing of Panel1 is passed to modMonitor.OutlinePanel, with the panel and four zero
        ' arguments.
        modMonitor.OutlinePanel(e.Graphics, Panel1, 0, 0, 0, 0)

    End Sub

    ''' <summary>
    ''' The numeric values 1 and 2 are what SetMode compares against.
    ''' </summary>
    Friend Enum displayMode
        Omni = 1
        Sectored = 2
    End Enum


End Class
