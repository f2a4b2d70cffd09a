' Compares two spectrum sweeps over the same frequency span and shows their power difference. The
' sweeps come either from ports 1 and 2 of one monitor or from port 1 of two monitors.
' UpdateDisplay pings the hosts and sends one SCPI query per sweep through SendSCPI, strips the
' block header, stores the comma-separated readings in Trace1 and Trace2, and invalidates the
' trace and difference plots. The trace paint parses both traces, draws them with markers and
' writes the latest channel-power difference and ratio into a 1024-slot history at PwrPointer; the
' difference paint fills PowerDiff for the mouse handlers and then triggers the history plot.
' Sweep settings and recent hostnames are restored from the current user's registry on load and
' written back on closing, and a Run loop keeps sweeping while Running stays True.
Option Compare Text
Option Explicit On
Imports Microsoft.Win32

Imports System.Math
Imports System.Globalization.NumberStyles
Imports System.Net.NetworkInformation
Imports System.Net.Sockets

Public Class frmCrossPole
    ''' <summary>
    ''' Multiplier from the MHz values in the up-down controls to Hz, e.g. 800 MHz becomes 800000000
    ''' in the sweep command.
    ''' </summary>
    Private Const MHz = 1000000
    ''' <summary>
    ''' Per-point difference of the two traces in dB, resized and refilled by each difference-plot
    ''' paint and read by the mouse handlers; it is Nothing until that paint first receives two
    ''' traces of at least 100 characters.
    ''' </summary>
    Private PowerDiff() As Single
    ''' <summary>
    ''' History of channel-power results, one slot per sweep; the history plot reads slots 1 through
    ''' PwrPointer, so slot 0 is never plotted.
    ''' </summary>
    Private PwrRatio(1023) As Double
    Private PwrDiff(1023) As Double
    ''' <summary>
    ''' Slot the next trace paint writes to; UpdateDisplay advances it, to at most 1023, before
    ''' invalidating the plots, so the first sweep lands in slot 1.
    ''' </summary>
    Private PwrPointer As Integer = 0
    ''' <summary>
    ''' Flag polled by the Run loop in bttnRun_Click; setting it False from anywhere (a Stop click,
    ''' invalid input, a failed ping, closing the form) ends that loop.
    ''' </summary>
    Private Running As Boolean = False
    ''' <summary>
    ''' Comma-separated readings of the latest sweep after StripTracePrefix; both plot paints skip
    ''' drawing while either trace holds fewer than 100 characters, which includes the empty string
    ''' returned on a failed query.
    ''' </summary>
    Private Trace1 As String = ""
    Private Trace2 As String = ""
    ''' <summary>
    ''' Height used by the mouse-move hit test, copied from whichever plot the mouse is over.
    ''' </summary>
    Private GraphHeight As Integer
    Private GraphHeightTrace As Integer     'Height of trace plot area
    Private GraphHeightPwrDiff As Integer   'Height of difference power plot area
    ''' <summary>
    ''' Fixed pixel offsets of the plot area inside both the trace and the difference boxes; the
    ''' left margin leaves room for the right-aligned Y labels and the sideways axis title.
    ''' </summary>
    Private GraphTop As Integer = 8
    Private GraphLeft As Integer = 58
    ''' <summary>
    ''' Set by whichever of the two plot paints ran last; the mouse handlers use it to map a pixel
    ''' column to a frequency and do nothing while it is still 0.
    ''' </summary>
    Private GraphWidth As Integer
    Friend ConnectionManager As New HfComm.HfConnectionManager 'By using "Friend" here and setting this object only once, instances of this form can share the connection pool (so an external connection can be applied to close all open instances).
    ''' <summary>
    ''' Restores the sweep setup from HKCU. Because the subkey is created and closed first,
    ''' OpenSubKey finds it even on a first run, so Key is not Nothing here; the key is opened
    ''' read-only.
    ''' </summary>
    Private Sub frmCrossPole_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Key As RegistryKey
        Dim Hostnames() As String
        Dim hostname As String

        Registry.CurrentUser.CreateSubKey("Software\Vision\CrossPole").Close()
        Key = Registry.CurrentUser.OpenSubKey("Software\Vision\CrossPole", False)

        ' Hostnames are stored as one '|'-separated string, newest first; empty pieces are skipped
        ' and the first entry is selected. An empty stored value leaves the list empty.
        hostname = Key.GetValue("Nostnames1", "")
        If hostname.Length > 0 Then
            Hostnames = hostname.Split("|")
            For Each hostname In Hostnames
                If hostname.Length > 0 Then comboHostname1.Items.Add(hostname)
            Next
            comboHostname1.SelectedIndex = 0
        End If

        ' Same format for the second monitor's list.
        hostname = Key.GetValue("Nostnames2", "")
        If hostname.Length > 0 Then
            Hostnames = hostname.Split("|")
            For Each hostname In Hostnames
                If hostname.Length > 0 Then comboHostname2.Items.Add(hostname)
            Next
            comboHostname2.SelectedIndex = 0
        End If

        chkUnit2Hostname.Checked = Key.GetValue("DualMonitors", False)
        ' Stored values are clamped into the control's Minimum..Maximum before assignment, because
        ' NumericUpDown rejects an out-of-range Value with an exception; if Maximum were 6000, a
        ' stored 7000 would load as 6000.
        updnStartFreq.Value = Max(Min(CDec(Key.GetValue("StartFrequency", "800")), updnStartFreq.Maximum), updnStartFreq.Minimum)
        updnStopFreq.Value = Max(Min(CDec(Key.GetValue("StopFrequency", "900")), updnStopFreq.Maximum), updnStopFreq.Minimum)
        ' RBW and VBW are stored as list positions rather than values, so they keep their meaning
        ' only while the combo item order stays the same; the defaults are positions 9 and 8.
        comboRBW.SelectedIndex = Key.GetValue("RBW", 9)
        comboVBW.SelectedIndex = Key.GetValue("VBW", 8)
        updnRefLevel.Value = Max(Min(CDec(Key.GetValue("RefLevel", "-30")), updnRefLevel.Maximum), updnRefLevel.Minimum)
        chkPreamp.Checked = Key.GetValue("Preamp", False)
        ' GraphMode True selects the difference display; the ratio button is set to the opposite
        ' so that exactly one of the two is checked.
        radioGraphDiff.Checked = Key.GetValue("GraphMode", True)
        radioGraphRatio.Checked = Not radioGraphDiff.Checked

        Key.Close()
        MenuStrip1.SendToBack()
    End Sub

    ''' <summary>
    ''' Writes the settings back under the same value names and in the formats Load reads, then
    ''' stops any running sweep loop.
    ''' </summary>
    Private Sub frmCrossPole_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Key As RegistryKey
        Dim hostnames As String
        Dim i As Integer

        ' A form closed without ever being shown never ran frmCrossPole_Load, so its lists are empty and
        ' saving them would store -1 for RBW and VBW; the saved settings are left as they are.
        If Not Created Then Exit Sub
        ' Opened writable here, unlike in Load.
        Registry.CurrentUser.CreateSubKey("Software\Vision\CrossPole").Close()
        Key = Registry.CurrentUser.OpenSubKey("Software\Vision\CrossPole", True)
        hostnames = ""
        If comboHostname1.Items.Count > 0 Then
            hostnames = comboHostname1.Items.Item(0).ToString
            ' At most 10 hostnames are saved: item 0 plus items 1 to 9, the same cap AddHostname
            ' keeps. They are joined with '|', e.g. 'a|b|c', which Load splits again.
            For i = 1 To Min(comboHostname1.Items.Count - 1, 9)
                hostnames = hostnames & "|" & comboHostname1.Items.Item(i).ToString
            Next
        End If
        Key.SetValue("Nostnames1", hostnames)

        hostnames = ""
        If comboHostname2.Items.Count > 0 Then
            hostnames = comboHostname2.Items.Item(0).ToString
            For i = 1 To Min(comboHostname2.Items.Count - 1, 9)
                hostnames = hostnames & "|" & comboHostname2.Items.Item(i).ToString
            Next
        End If
        Key.SetValue("Nostnames2", hostnames)
        Key.SetValue("DualMonitors", chkUnit2Hostname.Checked)
        ' Decimal values passed to SetValue are stored as strings; Load converts them back with
        ' CDec and clamps them.
        Key.SetValue("StartFrequency", updnStartFreq.Value)
        Key.SetValue("StopFrequency", updnStopFreq.Value)
        Key.SetValue("RBW", comboRBW.SelectedIndex)
        Key.SetValue("VBW", comboVBW.SelectedIndex)
        Key.SetValue("RefLevel", updnRefLevel.Value)
        Key.SetValue("Preamp", chkPreamp.Checked)
        Key.SetValue("GraphMode", radioGraphDiff.Checked)

        Key.Close()

        ' When a Run loop is active, clearing Running and then pumping messages for a quarter
        ' second lets the loop in bttnRun_Click see the flag and exit before the form goes away.
        If Running Then
            Running = False
            Pause(0.25)
        End If
    End Sub
    ''' <summary>
    ''' Draws both sweeps on a 100 dB scale. As a side effect it computes each trace's channel
    ''' power, the history entry at PwrPointer and the marker readouts. Each repaint rewrites the
    ''' history slot at PwrPointer, so repeated repaints of the same sweep add no new entries.
    ''' </summary>
    Private Sub pctTraces_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctTraces.Paint
        Dim i As Integer
        Dim Value As Single
        Dim MaxTop As Integer
        Dim MaxBot As Single
        Dim TSum As Double
        Dim BSum As Double
        Dim RBWHz As Double
        Dim TopTrace() As String
        Dim BotTrace() As String
        Dim TopPower() As Single
        Dim BotPower() As Single
        Dim MarkerFraction As Single
        Dim y As Single
        Dim DottedPen As Pen
        Dim x As Single
        Dim xLast As Integer
        Dim xLine As Integer
        Dim fnt As Font
        Dim SBr As SolidBrush
        Dim SF As StringFormat
        Dim FontSize As System.Drawing.SizeF
        Dim FHy2 As Integer
        Dim FHy1 As Integer
        Dim MinYi As Integer
        Dim YLast As Single
        Dim Y2 As Integer
        Dim Xlabel1 As String
        Dim Xlabel2 As String
        Dim Xlabel3 As String
        Dim STFw1 As Integer
        Dim STFw2 As Integer
        Dim STFw3 As Integer
        Dim SF2 As StringFormat
        Dim PeakPen As Pen

        e.Graphics.Clear(Color.Black)
        ' Traces shorter than 100 characters, including empty ones after a failed query, leave
        ' only the black background.
        If Trace1.Length < 100 OrElse Trace2.Length < 100 Then Exit Sub

        TopTrace = Trace1.Split(",")
        BotTrace = Trace2.Split(",")
        ReDim TopPower(TopTrace.Length - 1)
        ReDim BotPower(BotTrace.Length - 1)
        MaxTop = -200

        ' Each reading is in dBm; a field that fails to parse counts as 0, since TryParse sets its
        ' result to 0 on failure. Readings are summed as linear power, 10^(dBm/10), and MaxTop
        ' tracks the highest reading of both traces, e.g. -37.4 dBm adds 10^-3.74 and sets MaxTop
        ' to -37.
        For i = 0 To TopTrace.Length - 1
            Single.TryParse(TopTrace(i), Globalization.NumberStyles.Any, cinv, Value)
            TSum += 10 ^ (Value / 10)
            If Value > MaxTop Then MaxTop = CInt(Value)
            TopPower(i) = Value
        Next

        ' The second trace updates the same MaxTop, so both curves share one scale.
        For i = 0 To BotTrace.Length - 1
            Single.TryParse(BotTrace(i), Globalization.NumberStyles.Any, cinv, Value)
            BSum += 10 ^ (Value / 10)
            If Value > MaxTop Then MaxTop = CInt(Value)
            BotPower(i) = Value
        Next

        RBWHz = FrequencyValue(comboRBW.Text, Nothing)
        ' Turns the sum of per-point powers into a channel power by scaling it with span in Hz
        ' over RBWHz and with 1.128 divided by the point count. For 800-900 MHz, an RBWHz of
        ' 100000 and 501 points, the factor is 1000 * 1.128 / 501, about 2.25.
        TSum *= (updnStopFreq.Value - updnStartFreq.Value) * MHz / RBWHz * (1.128 / TopTrace.Length)
        BSum *= (updnStopFreq.Value - updnStartFreq.Value) * MHz / RBWHz * (1.128 / BotTrace.Length)

        lblChannelPower1.Text = (10 * Log10(TSum)).ToString("F2", ci) & " dB"
        lblChannelPower2.Text = (10 * Log10(BSum)).ToString("F2", ci) & " dB"
        ' PwrDiff holds the dB difference and PwrRatio the ratio of the two log10 sums. With sums
        ' of 1e-3 and 1e-4 the labels read -30.00 dB and -40.00 dB, PwrDiff is 10 dB and PwrRatio
        ' is -3 / -4 = 0.75. A zero sum makes Log10 return negative infinity.
        PwrRatio(PwrPointer) = Log10(TSum) / Log10(BSum)
        PwrDiff(PwrPointer) = (10 * Log10(TSum)) - (10 * Log10(BSum))
        If radioGraphDiff.Checked Then
            lblPowerRatio.Text = PwrDiff(PwrPointer).ToString("F3", ci) & " dB"
        Else
            lblPowerRatio.Text = PwrRatio(PwrPointer).ToString("F3", ci)
        End If

        'Draw Horizontal Gridlines
        MaxTop = CInt(10 * (MaxTop \ 10 + 2))  'Change the "MaxTop" variable to represent the max Y amplitude for the plot.
        ' The top of the scale is the peak rounded to a multiple of 10 plus headroom, and the
        ' bottom is 100 dB lower, giving 10 dB per gridline. VB's \ truncates toward zero, so a
        ' peak of -37 gives -37 \ 10 = -3, MaxTop = 10 * (-3 + 2) = -10 and MaxBot = -110.
        MaxBot = MaxTop - 100

        DottedPen = New Pen(Color.Gray)
        y = 0
        YLast = 999
        xLast = 0
        ' The plot height leaves 30 pixels for the X labels, and the width leaves GraphLeft on the
        ' left and 8 pixels on the right; since GraphWidth is a field, the mouse handlers see the
        ' value set here.
        GraphHeightTrace = pctTraces.Height - 30
        GraphWidth = pctTraces.Width - GraphLeft - 8
        ' Eleven horizontal lines make ten 10 dB bands between MaxTop and MaxBot.
        For i = 0 To 10
            y = GraphTop + (i * GraphHeightTrace \ 10)
            e.Graphics.DrawLine(DottedPen, GraphLeft, y, GraphLeft + GraphWidth, y)
        Next

        'Draw Vertical Gridlines
        For i = 0 To 10
            xLast = GraphLeft + (i * GraphWidth \ 10) 'Change the "GraphWidth" variable to represent the width of the graph area.
            e.Graphics.DrawLine(DottedPen, xLast, GraphTop, xLast, GraphTop + GraphHeightTrace)
        Next

        'Initialize Y-axis labels
        fnt = New Font("Arial", 9)
        SBr = New SolidBrush(Color.White)
        SF = New StringFormat
        SF.Alignment = StringAlignment.Far
        'Change the variables "GraphTop" and "GraphLeft" as needed, to show the location of the upper-left corner of the graph area.

        FontSize = e.Graphics.MeasureString("0", fnt)
        FHy2 = FontSize.Height / 2 - 1 '"FHy2" represents half the font height, minus 1, to allow for a small margin
        FontSize = e.Graphics.MeasureString("0", fnt)
        FHy1 = FontSize.Height + 4   '"FHy1" represents a full font height, plus 4, to set required margin
        ' MinYi starts far above the plot, so the first label is always drawn. Each later label is
        ' drawn only if it sits at least FHy1 pixels below the last one drawn, which thins the
        ' labels when the box is short. The labels read MaxTop, MaxTop-10 and so on down to
        ' MaxBot.
        MinYi = -90
        For i = 0 To 10
            Y2 = GraphTop + (i * GraphHeightTrace \ 10) - FHy2
            If Y2 > (MinYi + FHy1) Then
                e.Graphics.DrawString((MaxTop - (i * 10)).ToString("#0.0", ci), fnt, SBr, GraphLeft, Y2, SF)
                MinYi = Y2
            End If
        Next

        ' The axis title is centred on the plot height, rotated, 2 pixels from the left edge.
        WriteSideways("Amplitude (dBm)", e.Graphics, 2, GraphHeightTrace / 2, fnt)

        'Initialize X-axis labels
        Xlabel1 = updnStartFreq.Text & " MHz"
        Xlabel2 = updnStopFreq.Text & " MHz"
        ' Centre of the span to five decimals, e.g. 800 and 900 give 850 MHz.
        Xlabel3 = ((updnStartFreq.Value + updnStopFreq.Value) / 2).ToString("F5", ci) & " MHz"
        FontSize = e.Graphics.MeasureString(Xlabel1, fnt)
        STFw1 = FontSize.Width
        FontSize = e.Graphics.MeasureString(Xlabel2, fnt)
        STFw2 = FontSize.Width
        FontSize = e.Graphics.MeasureString(Xlabel3, fnt)
        STFw3 = FontSize.Width
        SF2 = New StringFormat
        SF2.Alignment = StringAlignment.Center
        ' Picks the frequency labels that fit: start, centre and stop when the plot is wider than
        ' 1.2 times their combined text widths, otherwise start and stop, otherwise only the
        ' centre.
        If GraphWidth > 1.2 * (STFw1 + STFw2 + STFw3) Then
            e.Graphics.DrawString(Xlabel1, fnt, SBr, GraphLeft, GraphTop + GraphHeightTrace + 2)
            e.Graphics.DrawString(Xlabel2, fnt, SBr, GraphLeft + GraphWidth, GraphTop + GraphHeightTrace + 2, SF)
            e.Graphics.DrawString(Xlabel3, fnt, SBr, GraphLeft + (GraphWidth \ 2), GraphTop + GraphHeightTrace + 2, SF2)
        ElseIf GraphWidth > 1.2 * (STFw1 + STFw2) Then
            e.Graphics.DrawString(Xlabel1, fnt, SBr, GraphLeft, GraphTop + GraphHeightTrace + 2)
            e.Graphics.DrawString(Xlabel2, fnt, SBr, GraphLeft + GraphWidth, GraphTop + GraphHeightTrace + 2, SF)
        Else
            e.Graphics.DrawString(Xlabel3, fnt, SBr, GraphLeft + (GraphWidth \ 2), GraphTop + GraphHeightTrace + 2, SF2)
        End If
        fnt.Dispose()
        SBr.Dispose()
        SF.Dispose()
        SF2.Dispose()

        'Draw Power Curve
        PeakPen = New Pen(Color.Yellow)
        ' Point i is placed at i/(N-1) of GraphWidth, and the first and last points are not drawn.
        ' YLast = 999 marks that no previous point exists yet, so the first point is not joined
        ' from (0, 999). Y maps MaxTop to the top and MaxBot to the bottom and is clamped one
        ' pixel inside the plot; -60 dBm on a -10..-110 scale lands half way down.
        For i = 1 To TopPower.Length - 2
            'Change the variable "GraphWidth" to equal the number of divisions * the number of pixels per division
            'The value should always be greater than or equal to the width of the graph area, in pixels.
            xLine = GraphLeft + (i * GraphWidth \ (TopPower.Length - 1))

            'Change the variables "GraphTop" and "GraphHeightTrace" to represent the top edge and height of the graph area.
            y = GraphTop + (GraphHeightTrace * (MaxTop - TopPower(i)) / (MaxTop - MaxBot))
            If y <= GraphTop Then y = GraphTop + 1
            If y >= (GraphTop + GraphHeightTrace) Then y = GraphTop + GraphHeightTrace - 1
            If YLast < 999 Then e.Graphics.DrawLine(PeakPen, xLast, YLast, xLine, y) 'Change the "GraphTop" variable to represent the top edge of the graph area.
            YLast = y
            xLast = xLine
        Next

        'Draw Power Curve for Trace 2
        YLast = 999
        ' PeakPen is reused in a new colour; YLast was reset just above so trace 2 does not start
        ' from trace 1's last point.
        PeakPen.Color = Color.Orange
        For i = 1 To BotPower.Length - 2
            'Change the variable "GraphWidth" to equal the number of divisions * the number of pixels per division
            'The value should always be greater than or equal to the width of the graph area, in pixels.
            xLine = GraphLeft + (i * GraphWidth \ (BotPower.Length - 1))

            'Change the variables "GraphTop" and "GraphHeightTrace" to represent the top edge and height of the graph area.
            y = GraphTop + (GraphHeightTrace * (MaxTop - BotPower(i)) / (MaxTop - MaxBot))
            If y <= GraphTop Then y = GraphTop + 1
            If y >= (GraphTop + GraphHeightTrace) Then y = GraphTop + GraphHeightTrace - 1
            If YLast < 999 Then e.Graphics.DrawLine(PeakPen, xLast, YLast, xLine, y)
            YLast = y
            xLast = xLine
        Next
        ' Each enabled marker draws a vertical line in its own colour and sets its label to trace
        ' 1 minus trace 2 at the chosen point, in dB; DottedPen is recoloured before each marker.
        DottedPen.Color = Color.LightBlue
        If chkMarker1.Checked Then
            ' Gives the marker position as a fraction of the span. Marker 820 in 800-900 gives
            ' 0.2, and with 501 points CInt(500 * 0.2) selects index 100. Markers outside the span
            ' fail the index check and are not drawn.
            MarkerFraction = (updnMarker1.Value - updnStartFreq.Value) / (updnStopFreq.Value - updnStartFreq.Value)
            xLine = CInt((TopPower.Length - 1) * MarkerFraction)
            If (xLine >= 0) AndAlso (xLine < TopPower.Length) Then
                lblMarkerPower1.Text = (TopPower(xLine) - BotPower(xLine)).ToString("F2", ci) & " dB"
                ' The line is placed at the exact fraction of the width, while the readout uses
                ' the point index rounded by CInt, so the two can be up to half a point apart.
                x = GraphLeft + (MarkerFraction * GraphWidth)
                e.Graphics.DrawLine(DottedPen, x, GraphTop, x, GraphTop + GraphHeightTrace)
            End If
        End If

        DottedPen.Color = Color.AliceBlue
        ' Markers 2 to 4 repeat marker 1's calculation with their own control and label.
        If chkMarker2.Checked Then
            MarkerFraction = (updnMarker2.Value - updnStartFreq.Value) / (updnStopFreq.Value - updnStartFreq.Value)
            xLine = CInt((TopPower.Length - 1) * MarkerFraction)
            If (xLine >= 0) AndAlso (xLine < TopPower.Length) Then
                lblMarkerPower2.Text = (TopPower(xLine) - BotPower(xLine)).ToString("F2", ci) & " dB"
                x = GraphLeft + (MarkerFraction * GraphWidth)
                e.Graphics.DrawLine(DottedPen, x, GraphTop, x, GraphTop + GraphHeightTrace)
            End If
        End If

        DottedPen.Color = Color.LightGreen
        If chkMarker3.Checked Then
            MarkerFraction = (updnMarker3.Value - updnStartFreq.Value) / (updnStopFreq.Value - updnStartFreq.Value)
            xLine = CInt((TopPower.Length - 1) * MarkerFraction)
            If (xLine >= 0) AndAlso (xLine < TopPower.Length) Then
                lblMarkerPower3.Text = (TopPower(xLine) - BotPower(xLine)).ToString("F2", ci) & " dB"
                x = GraphLeft + (MarkerFraction * GraphWidth)
                e.Graphics.DrawLine(DottedPen, x, GraphTop, x, GraphTop + GraphHeightTrace)
            End If
        End If

        DottedPen.Color = Color.LightPink
        If chkMarker4.Checked Then
            MarkerFraction = (updnMarker4.Value - updnStartFreq.Value) / (updnStopFreq.Value - updnStartFreq.Value)
            xLine = CInt((TopPower.Length - 1) * MarkerFraction)
            If (xLine >= 0) AndAlso (xLine < TopPower.Length) Then
                lblMarkerPower4.Text = (TopPower(xLine) - BotPower(xLine)).ToString("F2", ci) & " dB"
                x = GraphLeft + (MarkerFraction * GraphWidth)
                e.Graphics.DrawLine(DottedPen, x, GraphTop, x, GraphTop + GraphHeightTrace)
            End If
        End If

        PeakPen.Dispose()
        DottedPen.Dispose()
    End Sub

    ''' <summary>
    ''' Plots trace 1 minus trace 2 point by point on a scale symmetric about 0 dB and keeps the
    ''' result in PowerDiff for the mouse handlers. It ends by invalidating the history plot, so
    ''' that plot is redrawn after each difference repaint.
    ''' </summary>
    Private Sub pctrDifference_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctrDifference.Paint
        Dim i As Integer

        Dim MaxTop As Integer
        Dim MaxDiff As Single

        Dim TopTrace() As String
        Dim BotTrace() As String
        Dim TopPower() As Single
        Dim BotPower() As Single
        Dim y As Single
        Dim DottedPen As Pen
        Dim xLast As Integer
        Dim xLine As Integer
        Dim fnt As Font
        Dim SBr As SolidBrush
        Dim SF As StringFormat
        Dim FontSize As System.Drawing.SizeF
        Dim FHy2 As Integer
        Dim FHy1 As Integer
        Dim MinYi As Integer
        Dim YLast As Single
        Dim PeakPen As Pen

        e.Graphics.Clear(Color.Black)
        If Trace1.Length < 100 OrElse Trace2.Length < 100 Then Exit Sub

        TopTrace = Trace1.Split(",")
        BotTrace = Trace2.Split(",")
        ' Both traces must hold the same number of points, because BotPower and PowerDiff are
        ' indexed by trace 1's positions below.
        ReDim TopPower(TopTrace.Length - 1), BotPower(BotTrace.Length - 1)
        ReDim PowerDiff(BotTrace.Length - 1)

        For i = 0 To TopTrace.Length - 1
            ' Readings are parsed straight into the arrays; fields that fail to parse become 0.
            Single.TryParse(TopTrace(i), Globalization.NumberStyles.Any, cinv, TopPower(i))
        Next
        For i = 0 To BotTrace.Length - 1
            Single.TryParse(BotTrace(i), Globalization.NumberStyles.Any, cinv, BotPower(i))
        Next

        'Find the largest power difference between the two traces
        MaxDiff = -200
        ' MaxDiff ends as the largest absolute point difference.
        For i = 0 To TopPower.Length - 1
            PowerDiff(i) = TopPower(i) - BotPower(i)
            If Abs(PowerDiff(i)) > MaxDiff Then MaxDiff = Abs(PowerDiff(i))
        Next

        'Change the variables "GraphTop" and "GraphHeightPwrDiff" to represent the top edge and height of the graph area.
        'The variables should be changed in any routine which uses "MinBot" as top and bottom range

        'Change the variable "GraphWidth" to equal the number of divisions * the number of pixels per division
        'The value should always be greater than or equal to the width of the graph area, in pixels.
        MaxTop = CInt(2 * (MaxDiff \ 2 + 1)) 'Change the variables to represent the peak amplitude.
        ' The scale is MaxDiff rounded up to an even number, at least 2. A Single is rounded to a
        ' whole number before \ divides it, so 3.4 gives 3 \ 2 = 1 and MaxTop = 2 * (1 + 1) = 4: a
        ' -4..4 range labelled every MinDevTop = 2 dB.
        Dim MinTop As Integer = -MaxTop
        Dim MinDevTop As Single = CSng(MaxTop / 2)
        DottedPen = New Pen(Color.Gray)
        y = 0
        YLast = 999
        xLast = 0
        GraphHeightPwrDiff = pctrDifference.Height - 30
        GraphWidth = pctrDifference.Width - GraphLeft - 8
        ' Five horizontal lines split the range into four bands, with 0 dB on the middle line.
        For i = 0 To 4
            y = GraphTop + (i * GraphHeightPwrDiff \ 4)
            e.Graphics.DrawLine(DottedPen, GraphLeft, y, GraphLeft + GraphWidth, y)
        Next

        'Draw Vertical Gridlines
        For i = 0 To 10
            'Change the variable "GraphWidth" to equal the number of divisions * the number of pixels per division
            'The value should always be greater than or equal to the width of the graph area, in pixels.
            xLast = GraphLeft + (i * GraphWidth \ 10) 'Change the "GraphWidth" variable to represent the width of the graph area.
            e.Graphics.DrawLine(DottedPen, xLast, GraphTop, xLast, GraphTop + GraphHeightPwrDiff)
        Next


        'Initialize Y-axis labels
        fnt = New Font("Arial", 9)
        SBr = New SolidBrush(Color.White)
        SF = New StringFormat
        SF.Alignment = StringAlignment.Far
        'Change the variables "GraphTop" and "GraphLeft" as needed, to show the location of the upper-left corner of the graph area.

        FontSize = e.Graphics.MeasureString("0", fnt)
        FHy2 = FontSize.Height / 2 - 1 '"FHy2" represents half the font height, minus 1, to allow for a small margin
        FontSize = e.Graphics.MeasureString("0", fnt)
        FHy1 = FontSize.Height + 4   '"FHy1" represents a full font height, plus 4, to set required margin
        ' Same overlap check as the trace plot; the labels read MaxTop, MaxTop/2, 0, -MaxTop/2 and
        ' -MaxTop.
        MinYi = -90
        For i = 0 To 4
            y = GraphTop + (i * GraphHeightPwrDiff \ 4) - FHy2
            If y > (MinYi + FHy1) Then
                e.Graphics.DrawString((MaxTop - (i * MinDevTop)).ToString("#0.0", ci), fnt, SBr, GraphLeft, y, SF)
                MinYi = y
            End If
        Next

        WriteSideways("ΔA (dB)", e.Graphics, 2, GraphHeightPwrDiff / 2, fnt)

        fnt.Dispose()
        SBr.Dispose()
        SF.Dispose()

        'Initialize difference graph/ plot power difference
        PeakPen = New Pen(Color.Yellow)
        ' Same curve drawing as the trace plot, mapping +MaxTop to the top and -MaxTop to the
        ' bottom, so a point at 0 dB lands on the middle line.
        For i = 1 To PowerDiff.Length - 2
            'Change the variable "GraphWidth" to equal the number of divisions * the number of pixels per division
            'The value should always be greater than or equal to the width of the graph area, in pixels.
            xLine = GraphLeft + (i * GraphWidth \ (PowerDiff.Length - 1))
            'Change the variables "GraphTop" and "GraphHeightPwrDiff" to represent the top edge and height of the graph area.
            y = GraphTop + (GraphHeightPwrDiff * (MaxTop - PowerDiff(i)) / (MaxTop - MinTop))
            If y <= GraphTop Then y = GraphTop + 1
            If y >= (GraphTop + GraphHeightPwrDiff) Then y = GraphTop + GraphHeightPwrDiff - 1
            If YLast < 999 Then e.Graphics.DrawLine(PeakPen, xLast, YLast, xLine, y) 'Change the "GraphTop" variable to represent the top edge of the graph area.
            YLast = y
            xLast = xLine
        Next

        PeakPen.Dispose()


        DottedPen.Dispose()
        ' Repainting the history plot here ties its refresh to the difference plot rather than to
        ' UpdateDisplay.
        pctrPowerRatioPlot.Invalidate()
    End Sub
    ''' <summary>
    ''' Draws the channel-power history, newest at the right edge and one pixel per sweep, as either
    ''' the dB difference or the log ratio depending on the radio buttons. Its local GraphTop,
    ''' GraphLeft, GraphHeight and GraphWidth shadow the fields, with a 40-pixel left margin, so the
    ''' fields the mouse handlers read are left as they are.
    ''' </summary>
    Private Sub pctrPowerRatioPlot_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctrPowerRatioPlot.Paint
        Dim MaxAbsDev As Single
        Dim MaxTop As Single
        Dim MinBot As Single
        Dim MinDevTop As Single
        Dim DottedPen As Pen
        Dim y As Single
        Dim YLast As Single
        Dim xLast As Integer
        Dim x As Integer
        Dim i As Integer
        Dim GraphTop As Integer
        Dim GraphLeft As Integer
        Dim GraphHeight As Integer
        Dim GraphWidth As Integer
        Dim PwrMax, PwrMin As Double
        Dim SF As StringFormat
        Dim SF2 As StringFormat
        Dim fnt As Font
        Dim PeakPen As Pen

        e.Graphics.Clear(Color.Black)

        ' Nothing is drawn until UpdateDisplay has advanced PwrPointer at least once.
        If PwrPointer < 1 Then Exit Sub

        'Find the limits of the amplitude
        PwrMax = PwrRatio.Skip(1).Take(PwrPointer).Max()
        PwrMin = PwrRatio.Skip(1).Take(PwrPointer).Min
        ' The ratio scale is centred on 1, with 20% headroom past the largest deviation: ratios
        ' from 0.98 to 1.03 give MaxAbsDev 0.03 and a 0.964..1.036 range.
        MaxAbsDev = CSng(Max(Math.Abs(PwrMax - 1), Math.Abs(1 - PwrMin)))
        MaxTop = CSng(1 + (1.2 * MaxAbsDev))
        MinBot = CSng(1 - (1.2 * MaxAbsDev))
        MinDevTop = MaxTop / 2
        ' The difference scale instead spans the recorded minimum to maximum, plus 20% of that
        ' spread at each end, e.g. 2 to 4 dB becomes 1.6 to 4.4 dB.
        If radioGraphDiff.Checked Then
            Dim PwrDev As Double = PwrDiff.Skip(1).Take(PwrPointer).Max - PwrDiff.Skip(1).Take(PwrPointer).Min
            MaxTop = CSng(PwrDiff.Skip(1).Take(PwrPointer).Max + (0.2 * PwrDev))
            MinBot = CSng(PwrDiff.Skip(1).Take(PwrPointer).Min - (0.2 * PwrDev))
        End If

        'Change the variable "GraphHeight" to represent the height of the graph area.
        DottedPen = New Pen(Color.Gray)
        y = 0
        YLast = 999
        xLast = 0
        GraphHeight = pctrPowerRatioPlot.Height - 30
        GraphTop = 8
        GraphLeft = 40
        GraphWidth = (pctrPowerRatioPlot.Width - GraphLeft) - 8
        For i = 0 To 4
            'Change the variable "GraphTop" to represent the top edge of the graph area.
            y = GraphTop + (i * GraphHeight \ 4)
            e.Graphics.DrawLine(DottedPen, GraphLeft, y, GraphLeft + GraphWidth, y)
        Next

        For i = 0 To 10
            'Change the variable "GraphLeft" to represent the left edge of the graph area.
            xLast = GraphLeft + (i * GraphWidth \ 10)
            e.Graphics.DrawLine(DottedPen, xLast, GraphTop, xLast, GraphTop + GraphHeight)
            'Change the variable "GraphTop" to represent the top edge of the graph area.
        Next

        ' Labels and curve are drawn only when both limits are numbers; the gridlines are drawn
        ' either way.
        If Not Single.IsNaN(MaxTop) AndAlso Not Single.IsNaN(MinBot) Then
            'Draw the Y axis values
            fnt = New Font("Arial", 9)
            SF = New StringFormat
            SF.Alignment = StringAlignment.Center
            SF2 = New StringFormat
            SF2.Alignment = StringAlignment.Far

            If radioGraphDiff.Checked = True Then
                e.Graphics.DrawString("Power Difference", fnt, Brushes.White, GraphLeft + (GraphWidth / 2), GraphTop + GraphHeight + 4, SF)
                ' Difference mode labels the middle line with the midpoint of the range, while
                ' ratio mode always labels it 1.00.
                e.Graphics.DrawString((((MaxTop + MinBot) / 2).ToString("F2", ci)), fnt, Brushes.White, GraphLeft - 2, GraphTop + (GraphHeight / 2) - fnt.Height / 2, SF2)
                e.Graphics.DrawString(MaxTop.ToString("F2", ci), fnt, Brushes.White, GraphLeft - 2, GraphTop - fnt.Height / 2, SF2)
                e.Graphics.DrawString(MinBot.ToString("F2", ci), fnt, Brushes.White, GraphLeft - 2, GraphTop + GraphHeight - fnt.Height / 2, SF2)

            Else
                e.Graphics.DrawString("Power Ratio", fnt, Brushes.White, GraphLeft + (GraphWidth / 2), GraphTop + GraphHeight + 4, SF)
                e.Graphics.DrawString((1.0).ToString("F2", ci), fnt, Brushes.White, GraphLeft - 2, GraphTop + (GraphHeight / 2) - fnt.Height / 2, SF2)
                e.Graphics.DrawString(MaxTop.ToString("F2", ci), fnt, Brushes.White, GraphLeft - 2, GraphTop - fnt.Height / 2, SF2)
                e.Graphics.DrawString(MinBot.ToString("F2", ci), fnt, Brushes.White, GraphLeft - 2, GraphTop + GraphHeight - fnt.Height / 2, SF2)
            End If
            SF.Dispose()
            SF2.Dispose()
            fnt.Dispose()

            PeakPen = New Pen(Color.Yellow)

            ' Walks from the newest entry backwards, one pixel left per entry, so the plot shows
            ' at most about GraphWidth sweeps and stops at the left edge even when more history
            ' exists.
            x = GraphLeft + GraphWidth
            For i = PwrPointer To 1 Step -1
                x -= 1
                'Change the variable "GraphWidth" to equal the number of divisions * the number of pixels per division
                'The value should always be greater than or equal to the width of the graph area, in pixels.
                If radioGraphDiff.Checked Then
                    'Change the variable "GraphTop" and "GraphHeight" to represent the top edge and height of the graph area.
                    y = GraphTop + ((GraphHeight * (MaxTop - PwrDiff(i))) / (MaxTop - MinBot))
                Else
                    'Change the variable "GraphTop" and "GraphHeight" to represent the top edge and height of the graph area.
                    y = GraphTop + ((GraphHeight * (MaxTop - PwrRatio(i))) / (MaxTop - MinBot))
                End If
                If y <= GraphTop Then y = GraphTop + 1
                If y >= (GraphTop + GraphHeight) Then y = GraphTop + GraphHeight - 1
                If YLast < 999 Then e.Graphics.DrawLine(PeakPen, xLast, YLast, x, y)
                YLast = y
                xLast = x
                If x <= GraphLeft + 1 Then Exit For

            Next
            PeakPen.Dispose()
        End If
        DottedPen.Dispose()
    End Sub

    ''' <summary>
    ''' Toggles between running and stopped. While running, the loop below sweeps inside this click
    ''' handler and pumps messages, so a second click re-enters the handler and sets Running to
    ''' False. That inner call skips straight to restoring the controls, and the outer loop ends on
    ''' its next check.
    ''' </summary>
    Private Sub bttnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnRun.Click
        Running = Not Running
        pnlSweepSetup.Enabled = Not Running

        updnMarker1.Enabled = Not Running
        updnMarker2.Enabled = Not Running
        updnMarker3.Enabled = Not Running
        updnMarker4.Enabled = Not Running

        If Running Then
            ' Each host is pinged with timeouts of 500, 1000 and 1500 in turn, and the second host
            ' only when two monitors are in use. Each unit in use is set to static input routing
            ' and 501 display points before sweeping.
            If Ping(comboHostname1.Text, {500, 1000, 1500}) >= 0 AndAlso
                (chkUnit2Hostname.Checked = False OrElse Ping(comboHostname2.Text, {500, 1000, 1500}) >= 0) Then
                SendSCPI(comboHostname1.Text, "ROUTe:INPut:CLOSe:MODE STATic" & vbLf)  'For RF Port 2, send "ROUTe:INPUT:CLOSe 2"
                SendSCPI(comboHostname1.Text, "DISPlay:POINtcount 501" & vbLf)
                If chkUnit2Hostname.Checked Then
                    SendSCPI(comboHostname2.Text, "ROUTe:INPut:CLOSe:MODE STATic" & vbLf) 'For RF Port 2, send  "ROUTe:INPUT:CLOSe 2"
                    SendSCPI(comboHostname2.Text, "DISPlay:POINtcount 501" & vbLf)
                End If
                ' The button shows the Stop image while the loop runs; the Play image and ' Run'
                ' are restored after the loop exits.
                bttnRun.ImageIndex = bttnRun.ImageList.Images.IndexOfKey("Stop")
                bttnRun.Text = " Stop"
            Else
                MsgBox("Remote Spectrum Monitor did not respond." & vbCrLf & "Please verify connection parameters.", MsgBoxStyle.Information, "Connection Error")
                Running = False
            End If
        End If
        ' UpdateDisplay can clear Running itself on bad input or a failed ping, which also ends
        ' this loop.
        Do Until Running = False
            UpdateDisplay()
            Application.DoEvents()
        Loop

        pnlSweepSetup.Enabled = Not Running
        updnMarker1.Enabled = Not Running
        updnMarker2.Enabled = Not Running
        updnMarker3.Enabled = Not Running
        updnMarker4.Enabled = Not Running

        bttnRun.ImageIndex = bttnRun.ImageList.Images.IndexOfKey("Play")
        bttnRun.Text = " Run"
    End Sub

    ''' <summary>
    ''' Takes one sweep without starting the loop; the same span and ping checks apply.
    ''' </summary>
    Private Sub bttnRunOnce_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnRunOnce.Click
        UpdateDisplay()
    End Sub

    ''' <summary>
    ''' Takes one sweep from each source and schedules the repaints that use it. It checks the span,
    ''' builds one query template, fills in the port for each source, pings, queries, strips headers
    ''' and advances the history pointer. A failure clears Running and shows a message.
    ''' </summary>
    Private Sub UpdateDisplay()
        Dim SourceHostname As String
        Dim SourceHostname2 As String
        Dim SourcePort As Integer
        Dim SourcePort2 As Integer
        Dim CmdTemplate As String

        If updnStartFreq.Value > updnStopFreq.Value Then
            MsgBox("Frequency values are not valid." & vbCrLf &
                   "The Start frequency must be lower than the stop frequency" & vbCrLf & vbCrLf &
                   "The measurement cannot proceed.", MsgBoxStyle.Critical, "MX280001A - Invalid Input")
            Running = False
            Exit Sub
        End If

        If updnStartFreq.Value = updnStopFreq.Value Then
            MsgBox("Frequency values are not valid." & vbCrLf &
                   "This measurement does not work in zero span mode." & vbCrLf &
                   "The Start frequency must be lower than the stop frequency" & vbCrLf & vbCrLf &
                   "The measurement cannot proceed.", MsgBoxStyle.Critical, "MX280001A - Invalid Input")
            Running = False
            Exit Sub
        End If

        ' With one host, the two traces come from ports 1 and 2 of that host; with the second host
        ' enabled, both come from port 1, one per host.
        SourceHostname = comboHostname1.Text
        SourceHostname2 = SourceHostname
        SourcePort = 1
        SourcePort2 = 2

        If chkUnit2Hostname.Checked Then
            SourceHostname2 = comboHostname2.Text
            SourcePort2 = 1
        End If

        ' Template fields in order: port placeholder, start and stop in Hz, RBW and VBW as shown
        ' in their combos, reference level, 0.0, preamp flag and NORMal. For 800-900 MHz it begins
        ' 'DEB:SET:UNIT? #, 800000000, 900000000'. CInt(True) is -1 in VB, so negating it sends 1
        ' for preamp on and 0 for off.
        CmdTemplate = "DEB:SET:UNIT? #"
        CmdTemplate &= ", " & (updnStartFreq.Value * MHz).ToString("F0")
        CmdTemplate &= ", " & (updnStopFreq.Value * MHz).ToString("F0")
        CmdTemplate &= ", " & comboRBW.Text
        CmdTemplate &= ", " & comboVBW.Text
        CmdTemplate &= ", " & updnRefLevel.Value.ToString("F2", cinv)
        CmdTemplate &= ", " & "0.0"
        CmdTemplate &= ", " & (-CInt(chkPreamp.Checked)).ToString("D", cinv)
        CmdTemplate &= ", NORMal" & vbLf

        If Ping(comboHostname1.Text, {500, 1000, 1500}) >= 0 AndAlso
            (chkUnit2Hostname.Checked = False OrElse Ping(comboHostname2.Text, {500, 1000, 1500}) >= 0) Then
            ' '#' is replaced by the port number, so the two queries differ only in port (one
            ' host) or only in host (two monitors). A failed query yields an empty string.
            Trace1 = SendSCPI(SourceHostname, CmdTemplate.Replace("#", SourcePort.ToString))
            Trace1 = StripTracePrefix(Trace1)

            Trace2 = SendSCPI(SourceHostname2, CmdTemplate.Replace("#", SourcePort2.ToString))
            Trace2 = StripTracePrefix(Trace2)

            ' Advances the pointer up to slot 1023; after that, each sweep shifts both arrays left
            ' by one. The oldest value drops out, and the last slot keeps its old value until the
            ' next trace paint overwrites it.
            If PwrPointer < PwrRatio.Length - 1 Then
                PwrPointer += 1
            Else
                Array.Copy(PwrRatio, 1, PwrRatio, 0, PwrRatio.Length - 1)
                Array.Copy(PwrDiff, 1, PwrDiff, 0, PwrDiff.Length - 1)
            End If

            ' Invalidation only queues repaints; the parsing and the history update happen in the
            ' paint handlers.
            pctTraces.Invalidate()
            pctrDifference.Invalidate()
        Else
            MsgBox("Remote Spectrum Monitor did not respond." & vbCrLf & "Please verify connection parameters.", MsgBoxStyle.Information, "Connection Error")
            Running = False
        End If
    End Sub

    ''' <summary>
    ''' Tries each timeout in order until one gets a successful reply and returns that reply's
    ''' round-trip time in milliseconds. It returns -1 when no attempt succeeds or an exception such
    ''' as an unresolvable name occurs. Callers test for &gt;= 0 because a fast reply can report 0.
    ''' </summary>
    Friend Function Ping(ByVal URL As String, ByVal Timeout As Integer()) As Integer
        Dim PingVal As Integer = -1
        Dim PingSender As New Ping
        Dim PingReply As PingReply
        Dim Ex As Exception
        Try
            For Each TimeoutVal In Timeout
                PingReply = PingSender.Send(URL, TimeoutVal)
                If PingReply.Status = IPStatus.Success Then
                    PingVal = CInt(PingReply.RoundtripTime)
                    Exit For
                End If
            Next
        Catch Ex
            Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod, Ex.Message)
        End Try
        PingSender.Dispose()
        Return PingVal
    End Function

    ''' <summary>
    ''' Sends one command and returns its reply, adding a trailing line feed when it is missing.
    ''' DoEvents keeps the form responsive between sweeps. Any exception from the connection is
    ''' logged to the console and turned into an empty string, which the paints treat as no trace.
    ''' </summary>
    Public Function SendSCPI(ByVal URL As String, ByVal Cmd As String) As String
        Dim Response As String
        Dim Ex As Exception

        If Not Cmd.EndsWith(vbLf) Then Cmd &= vbLf

        Application.DoEvents()
        Try
            Response = ConnectionManager.GetConnection(URL).DequeueResponse(Cmd, 5000)
        Catch Ex
            Console.WriteLine(String.Format("{0} {1}:{2}{3}", System.Reflection.MethodBase.GetCurrentMethod, Cmd, vbCrLf, Ex))
            Response = ""
        End Try
        Return Response
    End Function

    ''' <summary>
    ''' Removes an IEEE 488.2 definite-length block header: '#', one digit n, then n length digits.
    ''' For '#42048...' n is 4, so the first 4 + 2 = 6 characters are dropped. Text from
    ''' '&lt;Setup&gt;' onward is then cut off when that marker appears past position 100. Replies
    ''' that do not start with '#' or have 10 characters or fewer are returned unchanged.
    ''' </summary>
    Private Function StripTracePrefix(ByVal Trace As String) As String
        Dim i As Integer
        Dim DigitLen As Integer

        If Trace.StartsWith("#") AndAlso Trace.Length > 10 Then
            If Integer.TryParse(Trace.Substring(1, 1), DigitLen) Then
                Trace = Trace.Substring(DigitLen + 2)
            End If
            i = Trace.IndexOf("<Setup>")
            If i > 100 Then Trace = Trace.Substring(0, i)
        End If

        Return Trace
    End Function

    ''' <summary>
    ''' Busy-waits while pumping messages. A tick is 100 ns, so dividing by 10,000,000 gives
    ''' seconds, and Pause(0.25) returns after just over 2,500,000 ticks.
    ''' </summary>
    Private Sub Pause(ByVal TimeoutSeconds As Single)
        Dim TimeoutTime As DateTime = Now
        Dim CurrentTime As DateTime

        Do
            Application.DoEvents()
            CurrentTime = Now
        Loop Until (CurrentTime.Ticks - TimeoutTime.Ticks) / 10000000 > TimeoutSeconds
    End Sub

    ''' <summary>
    ''' Draws text rotated 90 degrees counter-clockwise, reading bottom to top. After
    ''' RotateTransform(-90), a point (a, b) is drawn at screen (b, -a), so the X argument is
    ''' negative screen Y. Minus CenterY minus half the text width centres the text on CenterY, and
    ''' CenterX becomes the screen X. ResetTransform clears every transform on g, not only this
    ''' rotation.
    ''' </summary>
    Private Sub WriteSideways(ByVal Text As String, ByVal g As Graphics, ByVal CenterX As Integer, ByVal CenterY As Integer, ByVal fnt As Font)
        Dim Yval As Integer
        Yval = -CenterY - (g.MeasureString(Text, fnt).Width / 2)
        g.RotateTransform(-90)
        g.DrawString(Text, fnt, Brushes.White, Yval, CenterX)
        g.ResetTransform()
    End Sub
    ''' <summary>
    ''' Enter commits the typed hostname to the recent list; leaving the combo does the same.
    ''' </summary>
    Private Sub comboHostname_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles comboHostname1.KeyPress, comboHostname2.KeyPress
        If CStr(e.KeyChar) = Chr(13) Then AddHostname(CType(sender, ComboBox))
    End Sub

    Private Sub comboHostname_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboHostname1.LostFocus, comboHostname2.LostFocus
        AddHostname(CType(sender, ComboBox))
    End Sub
    ''' <summary>
    ''' Keeps each combo as a most-recent-first list of at most 10 names, matched case-insensitively
    ''' by FindStringExact. A new name goes to the top and pushes out the eleventh; a known name
    ''' moves to the top. Empty text is ignored.
    ''' </summary>
    Private Sub AddHostname(ByVal combo As ComboBox)
        Dim hostname As String
        Dim i As Integer

        If combo.Text.Length > 0 Then
            hostname = combo.Text
            i = combo.FindStringExact(hostname)
            If i = -1 Then
                combo.Items.Insert(0, hostname)
                If combo.Items.Count > 10 Then combo.Items.RemoveAt(combo.Items.Count - 1)
            Else
                combo.Items.RemoveAt(i)
                combo.Items.Insert(0, hostname)
            End If
            combo.Text = hostname
        End If
    End Sub

    Private Sub Panels_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlSweepSetup.Paint, pnlSweepCompare.Paint, pnlSweepTraces.Paint, pnlRunningPowerRatio.Paint, Panel3.Paint, Panel4.Paint
        OutlinePanel(e.Graphics, CType(sender, Panel), 2, 2, 2, 2)
    End Sub

    ''' <summary>
    ''' The second hostname box is editable only when two monitors are selected.
    ''' </summary>
    Private Sub chkUnit2Hostname_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUnit2Hostname.CheckedChanged
        comboHostname2.Enabled = chkUnit2Hostname.Checked
    End Sub

    ''' <summary>
    ''' Each click builds a new help label just below the button, offset by the menu height;
    ''' HideLabel hides and disposes it when the mouse leaves it.
    ''' </summary>
    Private Sub bttnPortHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnPortHelp.Click
        Dim lblInfo As New System.Windows.Forms.Label With {.AutoSize = True, .Text = "If you have only one active hostname, it is assumed the connected monitor is a " & vbCrLf}
        lblInfo.Text &= "multi-port unit, and port 1 and 2 will be used for the cross polarization measurement." & vbCrLf
        lblInfo.Text &= "If 2 hostnames are active, then the measurement will use port 1 on both monitors."
        lblInfo.Parent = Me
        lblInfo.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        lblInfo.BackColor = Color.White
        lblInfo.ForeColor = Color.Black
        lblInfo.Location = New Point(bttnPortHelp.Left, bttnPortHelp.Top + MenuStrip1.Height)
        lblInfo.BorderStyle = BorderStyle.FixedSingle
        lblInfo.Show()
        lblInfo.BringToFront()
        AddHandler lblInfo.MouseLeave, AddressOf HideLabel
    End Sub
    Private Sub HideLabel(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lbl As System.Windows.Forms.Label = CType(sender, System.Windows.Forms.Label)
        lbl.Hide()
        lbl.Dispose()
    End Sub

    ''' <summary>
    ''' Bold on hover and regular on leave, each built from the button's current font.
    ''' </summary>
    Private Sub bttnPortHelp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnPortHelp.MouseEnter
        With CType(sender, System.Windows.Forms.Button)
            .Font = New Font(.Font, FontStyle.Bold)
        End With
    End Sub

    Private Sub bttnPortHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnPortHelp.MouseLeave
        With CType(sender, System.Windows.Forms.Button)
            .Font = New Font(.Font, FontStyle.Regular)
        End With
    End Sub

    ''' <summary>
    ''' Places a marker at the clicked frequency and checks it: a plain click moves marker 1, Shift
    ''' marker 2, Ctrl marker 3 and Alt marker 4. Clicks outside the plot columns, or before any
    ''' paint has set GraphWidth, are ignored.
    ''' </summary>
    Private Sub pctTraces_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctTraces.MouseDown
        Dim f As Double
        Dim minf As Double
        Dim maxf As Double

        If (e.X > GraphLeft) AndAlso (e.X < (GraphLeft + GraphWidth)) AndAlso GraphWidth > 0 Then
            minf = CDbl(updnStartFreq.Value)
            maxf = CDbl(updnStopFreq.Value)
            ' Pixel to frequency is linear across GraphWidth: with GraphLeft 58, GraphWidth 500
            ' and 800-900 MHz, a click at x = 308 gives 800 + 250 * 100 / 500 = 850 MHz.
            f = minf + ((e.X - GraphLeft) * (maxf - minf) / GraphWidth)

            If My.Computer.Keyboard.ShiftKeyDown Then
                chkMarker2.Checked = True
                updnMarker2.Value = CDec(f)
                ' The label is indexed by the pixel offset from GraphLeft when that offset lies
                ' within PowerDiff and is cleared otherwise; the repaint queued below then
                ' rewrites it from the traces.
                If (e.X - GraphLeft) < PowerDiff.Length Then
                    lblMarkerPower2.Text = PowerDiff(e.X - GraphLeft).ToString("F3", ci)
                Else
                    lblMarkerPower2.Text = ""
                End If
            ElseIf My.Computer.Keyboard.CtrlKeyDown Then
                chkMarker3.Checked = True
                updnMarker3.Value = CDec(f)
                If (e.X - GraphLeft) < PowerDiff.Length Then
                    lblMarkerPower3.Text = PowerDiff(e.X - GraphLeft).ToString("F3", ci)
                Else
                    lblMarkerPower3.Text = ""
                End If
            ElseIf My.Computer.Keyboard.AltKeyDown Then
                chkMarker4.Checked = True
                updnMarker4.Value = CDec(f)
                If (e.X - GraphLeft) < PowerDiff.Length Then
                    lblMarkerPower4.Text = PowerDiff(e.X - GraphLeft).ToString("F3", ci)
                Else
                    lblMarkerPower4.Text = ""
                End If
            Else
                chkMarker1.Checked = True
                updnMarker1.Value = CDec(f)
                If (e.X - GraphLeft) < PowerDiff.Length Then
                    lblMarkerPower1.Text = PowerDiff(e.X - GraphLeft).ToString("F3", ci)
                Else
                    lblMarkerPower1.Text = ""
                End If
            End If
            pctTraces.Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' Shows a floating readout of the difference and the frequency under the cursor on either
    ''' plot. GraphHeight comes from the plot under the mouse, but GraphWidth is the shared field
    ''' last set by a plot paint.
    ''' </summary>
    Private Sub pctTraces_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctTraces.MouseMove, pctrDifference.MouseMove
        'Change the variable "GraphHeight" to the appropriate constant, based on which picture box is associated with the mouse position
        If sender.Equals(pctTraces) Then
            GraphHeight = GraphHeightTrace
        Else
            GraphHeight = GraphHeightPwrDiff
        End If

        If ((e.X > GraphLeft) AndAlso (e.X < (GraphLeft + GraphWidth)) AndAlso GraphWidth > 0) AndAlso
            ((e.Y > GraphTop) AndAlso (e.Y < (GraphTop + GraphHeight))) Then
            Dim f As Double
            Dim minf As Double
            Dim maxf As Double

            minf = CDbl(updnStartFreq.Value * MHz)
            maxf = CDbl(updnStopFreq.Value * MHz)
            f = minf + ((e.X - GraphLeft) * (maxf - minf) / GraphWidth)
            ' Maps the pixel to a PowerDiff index proportionally. With 501 points, GraphWidth 500
            ' and offset 250, 501 * 250 / 500 = 250.5, and CInt rounds half to even, giving 250.
            ' The index is capped at the last point.
            Dim iPower As Integer = CInt(PowerDiff.Length * (e.X - GraphLeft) / GraphWidth)
            If iPower > (PowerDiff.Length - 1) Then iPower = PowerDiff.Length - 1

            ' f is in Hz here, unlike in MouseDown, which works in MHz; positions exactly at the
            ' span ends show no readout.
            If (f > minf) AndAlso (f < maxf) Then
                lblMarkerText.Text = PowerDiff(iPower).ToString("F2", ci) & " dB" & " @ " & FormatFrequency(CLng(f))
                ' The label sits 20 pixels right of the cursor and flips to the left when it would
                ' run past the plot's right edge. It sits above the cursor unless that is within
                ' 20 pixels of the top, in which case it moves below.
                If e.X + 20 + lblMarkerText.Width > GraphLeft + GraphWidth Then
                    lblMarkerText.Left = e.X - lblMarkerText.Width - 20
                Else
                    lblMarkerText.Left = e.X + 20
                End If
                If e.Y - 20 < GraphTop Then
                    lblMarkerText.Top = e.Y + (2 * lblMarkerText.Height)
                Else
                    lblMarkerText.Top = e.Y - lblMarkerText.Height
                End If
                lblMarkerText.Visible = True
                CType(sender, PictureBox).Cursor = Cursors.Cross
            Else
                lblMarkerText.Visible = False
                CType(sender, PictureBox).Cursor = Cursors.Default
            End If
        Else
            lblMarkerText.Visible = False
            CType(sender, PictureBox).Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' lblMarkerText is moved into the box under the mouse because MouseMove coordinates are
    ''' relative to that box.
    ''' </summary>
    Private Sub pctTraces_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctTraces.MouseEnter
        lblMarkerText.Parent = Me.pctTraces
    End Sub
    Private Sub pctrDifference_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctrDifference.MouseEnter
        lblMarkerText.Parent = Me.pctrDifference
    End Sub
    ''' <summary>
    ''' Nudges a marker by one pixel's share of the span per wheel event, in the wheel's direction;
    ''' 100 MHz over a 500-pixel box moves it 0.2 MHz. Modifier keys pick the marker as in
    ''' MouseDown, but only if that marker is enabled; otherwise marker 1 is used when it is
    ''' enabled. The result is clamped to the start..stop span.
    ''' </summary>
    Private Sub pctTraces_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctTraces.MouseWheel
        Dim minf As Decimal = updnStartFreq.Value
        Dim maxf As Decimal = updnStopFreq.Value
        Dim fstep As Decimal = (maxf - minf) / pctTraces.ClientSize.Width * Sign(e.Delta)
        Dim NumericCtrl As NumericUpDown = Nothing

        If My.Computer.Keyboard.ShiftKeyDown And chkMarker2.Checked Then
            NumericCtrl = updnMarker2
        ElseIf My.Computer.Keyboard.CtrlKeyDown And chkMarker3.Checked Then
            NumericCtrl = updnMarker3
        ElseIf My.Computer.Keyboard.AltKeyDown And chkMarker4.Checked Then
            NumericCtrl = updnMarker4
        ElseIf chkMarker1.Checked Then
            NumericCtrl = updnMarker1
        End If

        If Not IsNothing(NumericCtrl) Then
            NumericCtrl.Value += fstep
            If NumericCtrl.Value < minf Then NumericCtrl.Value = minf
            If NumericCtrl.Value > maxf Then NumericCtrl.Value = maxf
            pctTraces.Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' Any marker value or check change repaints the trace plot, which redraws the marker lines and
    ''' their readouts.
    ''' </summary>
    Private Sub chkMarker1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles updnMarker4.ValueChanged, updnMarker3.ValueChanged, updnMarker2.ValueChanged, chkMarker4.CheckedChanged, chkMarker3.CheckedChanged, chkMarker2.CheckedChanged, chkMarker1.CheckedChanged, updnMarker1.ValueChanged
        pctTraces.Invalidate()
    End Sub
End Class
