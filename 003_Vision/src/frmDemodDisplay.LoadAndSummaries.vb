' Builds and paints a read-only status window for a networked spectrum analyzer. On load, the form
' restores the saved address and timeout, works out the page geometry that every drawing routine
' shares, and fills the measurement objects with non-null values. VerifySPAModel pings the address
' and reads the identity, options and current standard over SCPI, storing them in Instrument. It
' also fills the mode list and sets the LTE/5G radio buttons. pnlDemodDisplay_Paint uses those
' radio buttons and comboDisplayMode.SelectedIndex to choose which page routine draws. Option
' Compare Text makes every String "=" and "<>" in this file case-insensitive, but the
' String.Contains and ContainsKey calls are unaffected.
Option Compare Text

Partial Public Class frmDemodDisplay
    Inherits System.Windows.Forms.Form

    '-- global arrays

    '-- display attributes

    '-- key LTE data from instrument

    '-- NRAD measurements

#Region "form events"

    '-- load display settings
    Private Sub frmDemodDisplay_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '-- set DoubleBuffered but not available in VB
        GetType(Panel).InvokeMember("DoubleBuffered", Reflection.BindingFlags.SetProperty Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, pnlDemodDisplay, New Object() {True})

        ' LoadingForm stays True only until the end of this routine. Any handler that fires while
        ' the text box and up-down values are assigned below sees it set.
        LoadingForm = True

        '-- set the initial state of Connect button
        lblIPAddress.Tag = False

        ' The saved address is copied into the Tag as well. The Tag keeps the value the form
        ' started with, even after the user edits the text.
        txtIPAddress.Text = My.Settings.DemodDisplayURL
        txtIPAddress.Tag = txtIPAddress.Text

        ' The saved timeout is clamped into the control's range, because assigning a Value outside
        ' Minimum..Maximum throws. For example, a saved 500 with Maximum 120 loads as 120.
        updnTimeOut.Value = Math.Max(Math.Min(My.Settings.DemodDisplayTimeOut, updnTimeOut.Maximum), updnTimeOut.Minimum)

        '-- set up the format attributes for the labels
        LeftJustify.Alignment = StringAlignment.Near
        CenterJustify.Alignment = StringAlignment.Center
        RightJustify.Alignment = StringAlignment.Far

        '-- set metrics
        leftMargin = lblIPAddress.Left
        ' The page ends 12 pixels left of the button panel. Worked example: leftMargin 12 and a
        ' button panel at 812 give rightMargin 800, pageWidth 788 and pageCenter 12 + 394 = 406.
        rightMargin = pnlButtonControl.Left - 12
        pageWidth = rightMargin - leftMargin
        pageCenter = leftMargin + pageWidth \ 2
        ' dy is the standard row height. Every page routine steps y in multiples of it.
        dy = PlainFont.Height + 2

        '-- set key points of interest to contain some data even when not initialized at startup
        LtePCI.ConvertNulls()
        SyncPower.ConvertNulls()
        MimoAntennas.ConvertNulls()
        RrmMeasurement.ConvertNulls()
        DataChannel.ConvertNulls()
        SyncEVM.ConvertNulls()
        DemodTAE.ConvertNulls()
        CControl.ConvertNulls()
        FramePower.ConvertNulls()
        LTECScanner.ConvertNulls()
        Constellation.ConvertNulls()
        ChannelPower.ConvertNulls()
        OccupiedBandwidth.ConvertNulls()
        SsbMeasurement.ConvertNulls()
        EIRP.ConvertNulls()
        NradPCI.ConvertNulls()

        '-- convert to non null values
        For n As Integer = 0 To CAGG.Length - 1
            ' Each slot gets a fresh object before ConvertNulls runs, so no slot is left Nothing
            ' when a page later reads it.
            CAGG(n) = New cls5GCCAG
            CAGG(n).ConvertNulls()
        Next
        CScanner.ConvertNulls()
        TraceData.ConvertNulls()

        ' Initialization is finished, so later control events see LoadingForm as False.
        LoadingForm = False

    End Sub

    '-- outline the panel
    Private Sub pnlButtonControl_Paint(sender As Object, e As PaintEventArgs) Handles _
        pnlButtonControl.Paint, pnlConnectionControl.Paint
        ' The same outline call serves both panels, because the sender is passed through rather
        ' than a fixed control.
        OutlinePanel(e.Graphics, sender, 0, 0, 0, 0)
    End Sub

    Private Sub Panel_Paint(sender As Object, e As PaintEventArgs) Handles _
         pnlChannelBW.Paint, pnlCenterFreq.Paint, pnlFreqSpan.Paint, _
        pnlRefLevel.Paint, pnlRBW.Paint, pnlVBW.Paint, pnlSubCarrierSpacing.Paint, pnlSSBOffset.Paint
        ' These setting panels share one handler and are outlined with a 4-pixel value in the
        ' second offset position.
        OutlinePanel(e.Graphics, sender, 0, 4, 0, 0)
    End Sub

    Private Sub pnlSweepControl_Paint(sender As Object, e As PaintEventArgs) Handles pnlSweepControl.Paint
        ' The last offset is the distance from the panel's bottom edge up to 4 pixels below
        ' bttnSweepOnce, so the outline ends just under that button whatever the panel height.
        OutlinePanel(e.Graphics, pnlSweepControl, 0, 0, 0, pnlSweepControl.Height - (bttnSweepOnce.Top + bttnSweepOnce.Height + 4))
    End Sub

#End Region

#Region "display pages"

    '-- if Enter key is pressed when the cursor is in the IP address textbox, then force a check on the SPA
    Private Sub txtIPAddress_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtIPAddress.KeyPress
        '-- did they press enter?
        If e.KeyChar = vbCr Then
            ' Enter only turns chkConnect on. If it is already checked, pressing Enter here does
            ' nothing.
            If chkConnect.Checked = False Then
                '-- force a new connection to be attempted
                chkConnect.Checked = True
            End If
        End If

    End Sub

    '-- verifies that the instrument is an Anritsu analyzer and initializes the Instrument object
    '-- return true if the connection succeeds and false otherwise
    Private Function VerifySPAModel() As Boolean
        ' response holds the raw *IDN? reply. Ls holds that reply split into comma-separated
        ' fields.
        Dim response As String
        Dim Ls As String()
        ' results is the function's return value. Connected is written to lblIPAddress.Tag and
        ' gates the radio buttons. Both become True only on the fully successful path.
        Dim results As Boolean = False
        Dim Connected As Boolean = False

        ' Identity and option data are cleared at the start, so the options list does not keep
        ' growing across repeated attempts.
        Instrument.Clear()

        '-- perform the first check to see of the pc is even able to ping the device
        If Sam.Ping(txtIPAddress.Text, 3000) >= 0 Then

            '-- try to send a scpi command;  if we fail, then we're not connected
            '-- Example:  Anritsu, MT8212B 6636A1, 123456, 3.70 build 21
            response = Sam.SendSCPI("*IDN?", txtIPAddress.Text, 5000)
            ' String.Contains is an ordinal, case-sensitive test even under Option Compare Text.
            ' The manufacturer name must therefore appear with this exact casing.
            If response.Contains("Anritsu") Then

                ' For the sample reply in the comment above, splitting gives four fields: the
                ' manufacturer, the model, the serial number and the firmware string. Each field
                ' still has a leading space, which the Trim calls remove.
                Ls = response.Split(",")
                ' A reply with any field count other than four is rejected outright. That includes
                ' a firmware string containing an extra comma.
                If Ls.Count = 4 Then
                    ''-- in this case, we can assume this is an MT8212B, connected to the port, so now set the device label
                    Instrument.Manufacturer = "Anritsu"
                    Instrument.Model = Ls(1).Trim
                    Instrument.SerialNumber = Ls(2).Trim
                    Instrument.Firmware = Ls(3).Trim

                    '-- get the list of options
                    Dim LOpts As String() = Sam.SendSCPI("SYSTem:OPTIons?", txtIPAddress.Text, 5000).Trim.Split("/")
                    ' The option reply is split on "/". Only codes that have an entry in the
                    ' description dictionary are listed, formatted as "code:  description".
                    ' Unknown codes are silently dropped.
                    Dim OptionsDesc As Dictionary(Of String, String) = Sam.LoadRaptorOptions(txtIPAddress.Text)
                    For Each opt As String In LOpts
                        If OptionsDesc.ContainsKey(opt) Then
                            Instrument.Options.Add(opt & ":  " & OptionsDesc(opt))
                        End If
                    Next

                    ' The instrument counts as connected once its identity parses, even if the
                    ' later mode query fails.
                    Connected = True

                    '-- get the cursrent STD on the instrument after the connection was established
                    Dim Std As String = Sam.SendSCPI("sense:mode?", txtIPAddress.Text, 5000).Trim
                    ' The SSB offset and subcarrier-spacing panels appear only in NRAD mode.
                    ' Option Compare Text makes this comparison case-insensitive.
                    pnlSSBOffset.Visible = (Std = "NRAD")
                    pnlSubCarrierSpacing.Visible = (Std = "NRAD")
                    radio5G.Checked = (Std = "NRAD")
                    ' If the mode is neither NRAD nor LTE, both radio buttons end up unchecked.
                    ' The paint routine then falls through to the instrument summary.
                    radioLTE.Checked = (Std = "LTE")

                    '-- now set the dropdown list for this STD
                    comboDisplayMode.Items.Clear()
                    ' The combo box is refilled from the list for the current standard.
                    ' SelectedIndex therefore lines up with that standard's display-mode enum in
                    ' the paint routine.
                    If Std = "NRAD" Then
                        comboDisplayMode.Items.AddRange(NRADModes)
                    ElseIf Std = "LTE" Then
                        comboDisplayMode.Items.AddRange(LTEModes)
                    Else
                        '-- since not connected or incorrect mode.  Setting the mode will have to be
                        '-- handled with AIR app
                        comboDisplayMode.Items.AddRange(SystemModes)
                    End If

                    '-- load Sweep information
                    If Std <> Sam.SCPIError Then
                        ' Sweep parameters are read only when the mode query did not return the
                        ' SCPI error value.
                        GetSweepParams()
                    End If

                    results = True
                End If
            End If
        End If

        ' lblIPAddress.Tag carries the connection state as a Boolean. It starts False in the Load
        ' handler and is updated here on every attempt.
        lblIPAddress.Tag = Connected
        ' The mode list is always disabled here, so it shows the instrument's mode and the user
        ' cannot change it.
        comboDisplayMode.Enabled = False '-- keep the mode as a display
        radio5G.Enabled = Connected
        radioLTE.Enabled = Connected

        ' The selection is reset to the first entry. Setting it raises SelectedIndexChanged, and
        ' the panel is repainted just after.
        comboDisplayMode.SelectedIndex = 0
        pnlDemodDisplay.Invalidate()

        Return results
    End Function

    '-- this is the main paint routine to draw one of several display pages
    Private Sub pnlDemodDisplay_Paint(sender As Object, e As PaintEventArgs) Handles pnlDemodDisplay.Paint
        ' Every page starts drawing 40 pixels below the top of the panel.
        Dim y As Integer = 40

        ' The beam selector is shown only on the 5G single-beam summary page.
        lblBeam.Visible = radio5G.Checked AndAlso comboDisplayMode.SelectedIndex = DisplayModes5G.SummarySingleBeam
        updnBeam.Visible = lblBeam.Visible

        '-- if we get a crash, we'll skip this refresh
        Try
            '===========after connected===========
            '-- Summary page IP address will be connected automatically need to show the instrument information
            If radioLTE.Checked Then
                ' These four LTE pages first draw the shared PCI header. That routine takes y
                ' ByRef, so the page drawn next starts below the header and its divider line.
                If comboDisplayMode.SelectedIndex = DisplayModesLTE.DemodSummary OrElse _
                   comboDisplayMode.SelectedIndex = DisplayModesLTE.DemodSummaryTAE OrElse _
                   comboDisplayMode.SelectedIndex = DisplayModesLTE.DemodSummaryRBPower OrElse _
                   comboDisplayMode.SelectedIndex = DisplayModesLTE.Constellation Then
                    DrawLTEPCISummary(e.Graphics, y)
                End If
                ' The LTE page routines are chosen by SelectedIndex compared against the LTE enum.
                ' Any index without a match shows "Unsupported mode" two rows down.
                If comboDisplayMode.SelectedIndex = DisplayModesLTE.InstrumentSummary Then
                    DrawInstrumentSummary(e.Graphics, y)
                ElseIf comboDisplayMode.SelectedIndex = DisplayModesLTE.DemodSummary Then
                    DrawLTEDemodSummary(e.Graphics, y)
                ElseIf comboDisplayMode.SelectedIndex = DisplayModesLTE.DemodSummaryTAE Then
                    DrawLTEDemodSummaryTAE(e.Graphics, y)
                ElseIf comboDisplayMode.SelectedIndex = DisplayModesLTE.DemodSummaryRBPower Then
                    DrawLTEDemodSummaryRBPower(e.Graphics, y)
                ElseIf comboDisplayMode.SelectedIndex = DisplayModesLTE.ChannelPower OrElse comboDisplayMode.SelectedIndex = DisplayModesLTE.ChannelSpectrum Then
                    DrawLTEChannelPowerSpectrum(e.Graphics, y)
                ElseIf comboDisplayMode.SelectedIndex = DisplayModesLTE.CarrierAggregation Then
                    DrawLTECarrierAggregate(e.Graphics, y)
                ElseIf comboDisplayMode.SelectedIndex = DisplayModesLTE.MultiPCI Then
                    DrawLTEMultiPCI(e.Graphics, y)
                ElseIf comboDisplayMode.SelectedIndex = DisplayModesLTE.ControlChannel Then
                    DrawLTEControlChannel(e.Graphics, y)
                ElseIf comboDisplayMode.SelectedIndex = DisplayModesLTE.Constellation Then
                    DrawLTEConstellation(e.Graphics, y)
                ElseIf comboDisplayMode.SelectedIndex = DisplayModesLTE.FramePower Then
                    DrawLTEFramePower(e.Graphics, y)
                Else


                    ' The message is pushed two rows down from the top of the page.
                    y += 2 * dy
                    e.Graphics.DrawString("Unsupported mode", PlainFont, Brushes.Black, 12, y)
                End If
            ElseIf radio5G.Checked Then

                ' The 5G pages are selected the same way, using the 5G enum instead. None of them
                ' is preceded by the PCI header.
                If comboDisplayMode.SelectedIndex = DisplayModes5G.InstrumentSummary Then
                    DrawInstrumentSummary(e.Graphics, y)

                ElseIf comboDisplayMode.SelectedIndex = DisplayModes5G.SummarySingleBeam Then
                    Draw5GSummarySingleBeam(e.Graphics, y)

                ElseIf comboDisplayMode.SelectedIndex = DisplayModes5G.SummaryMultiBeam Then
                    Draw5GSummaryMultiBeam(e.Graphics, y)

                ElseIf comboDisplayMode.SelectedIndex = DisplayModes5G.OTAScanner Then
                    Draw5GOTAScanner(e.Graphics, y)

                ElseIf comboDisplayMode.SelectedIndex = DisplayModes5G.OTATable Then
                    Draw5GOTATable(e.Graphics, y)

                ElseIf comboDisplayMode.SelectedIndex = DisplayModes5G.OTATimeOffset Then
                    Draw5GOTATimeOffset(e.Graphics, y)

                ElseIf comboDisplayMode.SelectedIndex = DisplayModes5G.CarrierAggregation Then
                    Draw5GCarrierAggregation(e.Graphics, y)

                ElseIf comboDisplayMode.SelectedIndex = DisplayModes5G.ChannelPower Then
                    Draw5GChannelPower(e.Graphics, y)

                ElseIf comboDisplayMode.SelectedIndex = DisplayModes5G.OBW Then
                    Draw5GOBW(e.Graphics, y)

                ElseIf comboDisplayMode.SelectedIndex = DisplayModes5G.Constellation Then
                    Draw5GConstellation(e.Graphics, y)

                ElseIf comboDisplayMode.SelectedIndex = DisplayModes5G.EIRP Then
                    Draw5GEIRP(e.Graphics, y)

                Else
                    y += 2 * dy
                    e.Graphics.DrawString("Unsupported mode", PlainFont, Brushes.Black, 12, y)
                End If


                '-- the FieldMaster screens
            Else
                ' With neither standard selected, which is the case before a connection or in
                ' another mode, only the instrument summary or help text is drawn.
                DrawInstrumentSummary(e.Graphics, y)
            End If
        Catch exp As Exception
            ' Both branches do nothing. Any exception during drawing simply ends this paint pass,
            ' and whatever was drawn before the failure stays on screen.
            Select Case exp.HResult
                Case -2146233079   '-- when trace data is not compatible with display
                Case Else

            End Select
        End Try
    End Sub

    ''' <summary>
    ''' y is passed ByVal, so the caller's y is not changed. Each y += with a fractional multiple of
    ''' dy rounds to an Integer using banker's rounding. For example, y = 40 and dy = 15 give 40 +
    ''' 22.5 = 62.5, which is stored as 62.
    ''' </summary>
    Private Sub DrawInstrumentSummary(g As Graphics, y As Integer)
        ' A local 12-point font is created for this page and disposed at the end of the routine.
        Dim fnt As New Font("Microsoft San Serif", 12)
        '-- draw Summary page label : IP address, Model and Serial number, Revision
        If Instrument.Manufacturer = "Anritsu" Then
            ' This test is case-insensitive under Option Compare Text. It passes only after
            ' VerifySPAModel has stored the manufacturer.
            g.DrawString(Instrument.Manufacturer & " " & Instrument.Model, fnt, Brushes.Black, leftMargin, y, LeftJustify)
            y += 1.5 * dy
            g.DrawString("Serial Number:  " & Instrument.SerialNumber, fnt, Brushes.Black, leftMargin, y, LeftJustify)
            y += 1.5 * dy
            g.DrawString("Firmware Version:  " & Instrument.Firmware, fnt, Brushes.Black, leftMargin, y, LeftJustify)
            y += 1.5 * dy

            g.DrawString("Options", fnt, Brushes.Black, leftMargin, y, LeftJustify)

            '-- draw Summary page list of options of this instrument
            For Each opt As String In Instrument.Options
                ' Each option sits 1.35 rows below the previous one and is indented 12 pixels
                ' under the "Options" heading.
                y += 1.35 * dy
                g.DrawString(opt, fnt, Brushes.Black, leftMargin + 12, y, LeftJustify)
            Next
        Else
            y += 1.5 * dy
            ' The help text uses its own row height, based on the larger local font, so its lines
            ' do not overlap.
            Dim dy2 As Integer = fnt.Height + 2

            g.DrawString("Please enter the valid IP address or hostname to a supported Anritsu spectrum analyzer.", fnt, Brushes.Black, 8, y, LeftJustify)
            ' Lines start at offset 2 * dy2, which leaves a blank row after the first sentence.
            g.DrawString("This viewer provides a limited set of screen views for the FieldMaster Pro in LTE and 5G modes.", fnt, Brushes.Black, 8, y + 2 * dy2, LeftJustify)
            g.DrawString("The functionality here is limited. This is not a true remote interface for the Spectrum Analyzer.", fnt, Brushes.Black, 8, y + 3 * dy2, LeftJustify)
            g.DrawString("Most menus and control options are not included, and the views are somewhat limited.", fnt, Brushes.Black, 8, y + 4 * dy2, LeftJustify)
            g.DrawString("Anritsu provides a fully function remote interface as a separate stand-alone product, which", fnt, Brushes.Black, 8, y + 5 * dy2, LeftJustify)
            g.DrawString("may be freely downloaded from www.Anritsu.com.", fnt, Brushes.Black, 8, y + 6 * dy2, LeftJustify)

        End If
        fnt.Dispose()
    End Sub

    '=============LTE===============

    Private Sub DrawLTEPCISummary(g As Graphics, ByRef y As Integer)
        ' For LTE there are seven columns, 120 pixels apart and centred on the page. For 5G there
        ' are six unevenly spaced columns, because the cyclic-prefix column is left out.
        Dim xUnit As Integer() = {pageCenter - 360, pageCenter - 240, pageCenter - 120, pageCenter, pageCenter + 120, pageCenter + 240, pageCenter + 360}
        If radio5G.Checked Then xUnit = {pageCenter - 360, pageCenter - 210, pageCenter - 75, pageCenter + 75, pageCenter + 210, pageCenter + 360}
        ' A grey title band one row tall, plus 2 pixels above and below, spans the full page
        ' width.
        g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
        g.DrawString("PCI Summary", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)
        y += 1.5 * dy
        g.DrawString("Physical Cell ID", BoldFont, Brushes.Black, xUnit(0), y, CenterJustify)
        ' Each value falls back to "--" when it equals the shared missing-value marker for its
        ' type.
        g.DrawString(If(LtePCI.cellId = Sam.intMissingValue, "--", LtePCI.cellId.ToString), PlainFont, Brushes.Black, xUnit(0), y + dy, CenterJustify)
        g.DrawString("Sector ID", BoldFont, Brushes.Black, xUnit(1), y, CenterJustify)
        g.DrawString(If(LtePCI.sectorId = Sam.intMissingValue, "--", LtePCI.sectorId.ToString), PlainFont, Brushes.Black, xUnit(1), y + dy, CenterJustify)
        g.DrawString("Cell Group", BoldFont, Brushes.Black, xUnit(2), y, CenterJustify)
        g.DrawString(If(LtePCI.cellIdGroup = Sam.intMissingValue, "--", LtePCI.cellIdGroup.ToString), PlainFont, Brushes.Black, xUnit(2), y + dy, CenterJustify)
        g.DrawString("Frequency Error", BoldFont, Brushes.Black, xUnit(3), y, CenterJustify)
        ' The frequency error is converted to Long before formatting, and the ppm value is shown
        ' on a third row in the same column.
        g.DrawString(If(LtePCI.frequencyError = Sam.decMissingValue, "--", Sam.FormatFrequency(CLng(LtePCI.frequencyError.Value), "F3")), PlainFont, Brushes.Black, xUnit(3), y + dy, CenterJustify)
        g.DrawString(If(LtePCI.ppmFrequencyError = Sam.decMissingValue, "--", CSng(LtePCI.ppmFrequencyError.Value).ToString("F3") & " ppm"), PlainFont, Brushes.Black, xUnit(3), y + 2 * dy, CenterJustify)
        g.DrawString("Time Offset", BoldFont, Brushes.Black, xUnit(4), y, CenterJustify)
        ' The stored time offset is divided by 1000 and shown to two decimals. For example, 1234
        ' is drawn as "1.23 µs".
        g.DrawString(If(LtePCI.timeOffset = Sam.decMissingValue, "--", (LtePCI.timeOffset.Value / 1000).ToString("F2") & " µs"), PlainFont, Brushes.Black, xUnit(4), y + dy, CenterJustify)
        ' In 5G mode only the Status heading is drawn, with no value beneath it.
        If radio5G.Checked Then
            g.DrawString("Status", BoldFont, Brushes.Black, xUnit(5), y, CenterJustify)
        Else
            g.DrawString("Cyclic Prefix", BoldFont, Brushes.Black, xUnit(5), y, CenterJustify)
            g.DrawString(TraceDisplay.CyclicPrefix.ToString, PlainFont, Brushes.Black, xUnit(5), y + dy, CenterJustify)
            g.DrawString("Status", BoldFont, Brushes.Black, xUnit(6), y, CenterJustify)
            ' Only status number 10 is shown as "Full Sync". Every other value, including the
            ' missing marker, shows "Unknown".
            If LtePCI.status.statusNumber = 10 Then
                g.DrawString("Full Sync", PlainFont, Brushes.Black, xUnit(6), y + dy, CenterJustify)
            Else
                g.DrawString("Unknown", PlainFont, Brushes.Black, xUnit(6), y + dy, CenterJustify)
            End If
        End If
        ' y is advanced ByRef by 1.5 + 3.0 rows from the start of the header. That leaves room for
        ' the heading row and up to three value rows, and a divider line is drawn at the new y.
        y += 3.0 * dy
        g.DrawLine(Pens.Black, leftMargin, y, rightMargin, y)
    End Sub

    ''' <summary>
    ''' Unlike the other page routines, the bar and table columns here are fixed pixel positions and
    ''' do not follow leftMargin or pageCenter. Only the bar widths adapt, through rightMargin.
    ''' </summary>
    Private Sub DrawLTEDemodSummary(g As Graphics, y As Integer)
        '-- clear the background and set up the display frame
        Dim sf As New StringFormat
        Dim battleShipGray As New SolidBrush(Color.FromArgb(115, 115, 115))
        Dim xUnit() As Integer = {58, 158, 258, 358, 458, 558, 658}

        ' The extra 6 pixels separate the Power band from the PCI header's divider line.
        y += 6

        '-- **************************
        '-- Draw the power measurements
        '-- **************************
        g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
        g.DrawString("Power", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)

        y += 1.5 * dy
        ' Each bar puts its label centred at xUnit(0) and its track from xUnit(1) to rightMargin.
        ' Rows are spaced 1.5 rows apart.
        DrawGraphBar(g, "PBCH", CSng(SyncPower.pbchPower.Value), xUnit(0), xUnit(1), y, dy, rightMargin - xUnit(1))

        y += 1.5 * dy
        DrawGraphBar(g, "SS", CSng(SyncPower.sssPower.Value), xUnit(0), xUnit(1), y, dy, rightMargin - xUnit(1))

        y += 1.5 * dy
        DrawGraphBar(g, "RS", CSng(RrmMeasurement.crsRsrp.Value), xUnit(0), xUnit(1), y, dy, rightMargin - xUnit(1))

        y += 1.5 * dy
        DrawGraphBar(g, "RS (0)", CSng(MimoAntennas.antennaZeroPower.Value), xUnit(0), xUnit(1), y, dy, rightMargin - xUnit(1))

        y += 1.5 * dy
        DrawGraphBar(g, "RS (1)", CSng(MimoAntennas.antennaOnePower.Value), xUnit(0), xUnit(1), y, dy, rightMargin - xUnit(1))

        y += 1.5 * dy
        DrawGraphBar(g, "RS (2)", CSng(MimoAntennas.antennaTwoPower.Value), xUnit(0), xUnit(1), y, dy, rightMargin - xUnit(1))

        y += 1.5 * dy
        DrawGraphBar(g, "RS (3)", CSng(MimoAntennas.antennaThreePower.Value), xUnit(0), xUnit(1), y, dy, rightMargin - xUnit(1))

        '-- **************************
        '-- Draw the EVM measurements
        '-- **************************
        y += 2 * dy
        g.FillRectangle(Brushes.LightGray, leftMargin, y - 2, pageWidth, dy + 4)
        g.DrawString("EVM", BoldFont, Brushes.Black, pageCenter, y, CenterJustify)
        ' The EVM table reuses xUnit for three fixed column centres: measurement name, average and
        ' peak.
        xUnit = {150, 400, 650}

        y += 1.5 * dy
        g.DrawString("Measurement", BoldFont, Brushes.Black, xUnit(0), y, CenterJustify)
        g.DrawString("Average EVM", BoldFont, Brushes.Black, xUnit(1), y, CenterJustify)
        g.DrawString("Peak EVM", BoldFont, Brushes.Black, xUnit(2), y, CenterJustify)

        y += 1.5 * dy
        g.DrawString("PBCH (QPSK)", PlainFont, Brushes.Black, xUnit(0), y, CenterJustify)
        ' The average column shows the RMS EVM value, and the peak column shows the peak EVM's
        ' percent value, both formatted by FormatEVM.
        g.DrawString(FormatEVM(SyncEVM.pbch.rmsEvm.Value), PlainFont, Brushes.Black, xUnit(1), y, CenterJustify)
        g.DrawString(FormatEVM(SyncEVM.pbch.peakEvm.percent.Value), PlainFont, Brushes.Black, xUnit(2), y, CenterJustify)

        y += 1.5 * dy
        g.DrawString("PDSCH (QPSK)", PlainFont, Brushes.Black, xUnit(0), y, CenterJustify)
        g.DrawString(FormatEVM(DataChannel.qpsk.rmsEvm.Value), PlainFont, Brushes.Black, xUnit(1), y, CenterJustify)
        g.DrawString(FormatEVM(DataChannel.qpsk.peakEvm.percent.Value), PlainFont, Brushes.Black, xUnit(2), y, CenterJustify)

        y += 1.5 * dy
        g.DrawString("PDSCH (16-QAM)", PlainFont, Brushes.Black, xUnit(0), y, CenterJustify)
        g.DrawString(FormatEVM(DataChannel.qam16.rmsEvm.Value), PlainFont, Brushes.Black, xUnit(1), y, CenterJustify)
        g.DrawString(FormatEVM(DataChannel.qam16.peakEvm.percent.Value), PlainFont, Brushes.Black, xUnit(2), y, CenterJustify)

        y += 1.5 * dy
        g.DrawString("PDSCH (64-QAM)", PlainFont, Brushes.Black, xUnit(0), y, CenterJustify)
        g.DrawString(FormatEVM(DataChannel.qam64.rmsEvm.Value), PlainFont, Brushes.Black, xUnit(1), y, CenterJustify)
        g.DrawString(FormatEVM(DataChannel.qam64.peakEvm.percent.Value), PlainFont, Brushes.Black, xUnit(2), y, CenterJustify)

        y += 1.5 * dy
        g.DrawString("PDSCH (256-QAM)", PlainFont, Brushes.Black, xUnit(0), y, CenterJustify)
        g.DrawString(FormatEVM(DataChannel.qam256.rmsEvm.Value), PlainFont, Brushes.Black, xUnit(1), y, CenterJustify)
        g.DrawString(FormatEVM(DataChannel.qam256.peakEvm.percent.Value), PlainFont, Brushes.Black, xUnit(2), y, CenterJustify)

        battleShipGray.Dispose()
        sf.Dispose()
    End Sub

    '-- draws a bar graph in given color
    Private Sub DrawGraphBar(g As Graphics, text As String, pwr As Single,
                             x0 As Integer, x1 As Integer, y As Integer, h As Integer, w As Integer)
        ' A dark grey track is drawn first, across the full width to rightMargin and 2 pixels
        ' taller than h. The blue bar is then drawn over it.
        Dim fill As New SolidBrush(Color.FromArgb(115, 115, 115))
        Dim sf As StringFormat

        g.DrawString(text, PlainFont, Brushes.Black, x0, y, CenterJustify)
        g.FillRectangle(fill, x1, y - 1, rightMargin - x1, h + 2)

        ' A missing or exactly zero power draws no bar, and its label starts left-aligned at the
        ' start of the track.
        If pwr = Sam.sngMissingValue OrElse pwr = 0 Then
            w = 0
            sf = CType(LeftJustify.Clone(), StringFormat)
        Else
            ' The bar length maps power linearly from -120 dBm (empty) to -20 dBm (full), clamped
            ' at both ends. For example, -70 dBm gives (-20 + 70) / 100 = 0.5, a half-length bar;
            ' -10 dBm clamps to a full bar; -130 dBm clamps to zero width.
            w = CInt((rightMargin - x1) * (1 - Math.Max(0, Math.Min(1, CDbl(((-20 - pwr) / 100))))))
            ' A cloned right-aligned format is used so that the value text ends at the tip of the
            ' bar. The clone is disposed below without touching the shared RightJustify object.
            sf = CType(RightJustify.Clone(), StringFormat)
        End If
        g.FillRectangle(Brushes.DeepSkyBlue, x1, y, w, dy)
        ' The dBm text is drawn in white at x1 + w, so it sits inside the blue bar or, for an
        ' empty bar, on the grey track.
        g.DrawString(FormatdBm(pwr, "dBm"), PlainFont, Brushes.White, x1 + w, y, sf)

        sf.Dispose()
        fill.Dispose()
    End Sub

#End Region

End Class
