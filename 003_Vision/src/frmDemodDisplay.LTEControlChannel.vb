' Draws a two-section measurement summary onto a Graphics surface, starting at a caller-given
' vertical position. The first section is a shaded "PCI Summary" header with one row of labelled
' columns (cell IDs, frequency error, time offset, status). The second section is a shaded "Power"
' header over a table with one row per signal and a closing total row. All values come from
' CControl. Layout comes from form-level values (pageCenter, leftMargin, rightMargin, pageWidth,
' dy, the fonts and CenterJustify), which must be set before the call. The radio5G choice changes
' the first section's column positions and which columns it shows.
Imports System.Drawing.Printing
Imports BetterListViewExpress
Imports FrequencyInput

Partial Public Class frmDemodDisplay
    Inherits System.Windows.Forms.Form

#Region "Member Data"

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' y is passed ByVal, so every advance below is local and the caller never sees where drawing
    ''' ended. Each y += 1.5 * dy adds a Double to an Integer, and the sum is converted back to
    ''' Integer. For example, with y = 100 and dy = 15, 100 + 22.5 becomes 122 under banker's
    ''' rounding.
    ''' </summary>
    Private Sub DrawLTEControlChannel(g As Graphics,
                                      y As Integer)

        ' Seven column centres for the LTE layout. The 5G branch overwrites only indexes 0 to 5,
        ' so x(6) keeps its LTE value there but is never drawn.
        Dim x(0 To 6) As Integer

        ' LTE columns are 120 units apart and symmetric about pageCenter, spanning -360 to +360.
        x(0) = pageCenter - 360
        x(1) = pageCenter - 240
        x(2) = pageCenter - 120
        x(3) = pageCenter
        x(4) = pageCenter + 120
        x(5) = pageCenter + 240
        x(6) = pageCenter + 360

        '-- 5G --
        If Me.radio5G.Checked Then
            ' 5G has six columns with gaps of 150, 135, 150, 135, 150, which still mirror around
            ' pageCenter and keep the outer edges at plus or minus 360.
            x(0) = pageCenter - 360
            x(1) = pageCenter - 210
            x(2) = pageCenter - 75
            x(3) = pageCenter + 75
            x(4) = pageCenter + 210
            x(5) = pageCenter + 360
        End If

        ' The shaded band starts 2 units above y and is dy + 4 tall, which pads the header text
        ' line by 2 units on each side.
        Dim r As Rectangle = New Rectangle(leftMargin, y - 2, pageWidth, dy + 4)

        g.FillRectangle(Brushes.LightGray, r)

        g.DrawString("PCI Summary", Me.BoldFont, Brushes.Black, pageCenter, y, Me.CenterJustify)

        y += 1.5 * dy
        g.DrawString("Physical Cell ID", Me.BoldFont, Brushes.Black, x(0), y, Me.CenterJustify)
        ' An integer field equal to Sam.intMissingValue is treated as absent and printed as "--".
        ' The same rule applies to sector ID and cell group below.
        g.DrawString(If(CControl.cellId = Sam.intMissingValue, "--", CControl.cellId.ToString), PlainFont, Brushes.Black, x(0), y + dy, Me.CenterJustify)

        g.DrawString("Sector ID", Me.BoldFont, Brushes.Black, x(1), y, Me.CenterJustify)
        g.DrawString(If(CControl.sectorId = Sam.intMissingValue, "--", CControl.sectorId.ToString), PlainFont, Brushes.Black, x(1), y + dy, Me.CenterJustify)

        g.DrawString("Cell Group", Me.BoldFont, Brushes.Black, x(2), y, Me.CenterJustify)
        g.DrawString(If(CControl.cellIdGroup = Sam.intMissingValue, "--", CControl.cellIdGroup.ToString), PlainFont, Brushes.Black, x(2), y + dy, Me.CenterJustify)

        g.DrawString("Frequency Error", Me.BoldFont, Brushes.Black, x(3), y, Me.CenterJustify)
        ' Frequency error is checked against the decimal sentinel Sam.decMissingValue. It is then
        ' converted with CLng, which rounds to a whole number, before Sam.FormatFrequency formats
        ' it with "F3".
        g.DrawString(If(CControl.frequencyError = Sam.decMissingValue, "--", Sam.FormatFrequency(CLng(CControl.frequencyError), "F3")), PlainFont, Brushes.Black, x(3), y + dy, Me.CenterJustify)
        ' The ppm figure goes on a third line (y + 2 * dy), making this column one line taller
        ' than the rest. It is converted to Single and shown to three decimals with a " ppm"
        ' suffix.
        g.DrawString(If(CControl.ppmFrequencyError = Sam.decMissingValue, "--", Convert.ToSingle(CControl.ppmFrequencyError.Value).ToString("F3") & " ppm"), PlainFont, Brushes.Black, x(3), y + 2 * dy, Me.CenterJustify)

        g.DrawString("Time Offset", Me.BoldFont, Brushes.Black, x(4), y, Me.CenterJustify)
        ' The stored offset is divided by 1000 before the µs suffix is added, so a stored 2500
        ' prints as "2.50 µs".
        g.DrawString(If(CControl.timeOffset = Sam.decMissingValue, "--", (CControl.timeOffset.Value / 1000).ToString("F2") & " µs"), PlainFont, Brushes.Black, x(4), y + dy, Me.CenterJustify)

        ' In 5G mode the cyclic prefix column is dropped and Status moves into x(5), the last of
        ' the six 5G columns.
        If Me.radio5G.Checked Then
            g.DrawString("Status", Me.BoldFont, Brushes.Black, x(5), y, Me.CenterJustify)
            ' Only statusNumber 10 is reported as "Full Sync". Every other value, including any
            ' missing value, shows "Unknown".
            g.DrawString(If(CControl.status.statusNumber = 10, "Full Sync", "Unknown"), PlainFont, Brushes.Black, x(5), y + dy, Me.CenterJustify)
        Else
            g.DrawString("Cyclic Prefix", Me.BoldFont, Brushes.Black, x(5), y, Me.CenterJustify)
            ' Unlike the other fields, the cyclic prefix is read from TraceDisplay rather than
            ' CControl.
            g.DrawString(Me.TraceDisplay.CyclicPrefix.ToString, PlainFont, Brushes.Black, x(5), y + dy, Me.CenterJustify)
            g.DrawString("Status", Me.BoldFont, Brushes.Black, x(6), y, Me.CenterJustify)

            If CControl.status.statusNumber = 10 Then
                g.DrawString("Full Sync", PlainFont, Brushes.Black, x(6), y + dy, Me.CenterJustify)
            Else
                g.DrawString("Unknown", PlainFont, Brushes.Black, x(6), y + dy, Me.CenterJustify)
            End If
        End If

        ' Advancing 3 * dy clears the label line plus the two value lines under Frequency Error,
        ' so the rule is drawn below the tallest column.
        y += 3 * dy
        g.DrawLine(Pens.Black, leftMargin, y, rightMargin, y)

        ' Leaves a 6-unit gap between the rule and the next shaded header.
        y += 6

        ' The power table uses six columns 130 units apart, spanning -325 to +325. These are the
        ' same in both LTE and 5G modes and replace the summary positions.
        x(0) = pageCenter - 325
        x(1) = pageCenter - 195
        x(2) = pageCenter - 65
        x(3) = pageCenter + 65
        x(4) = pageCenter + 195
        x(5) = pageCenter + 325

        ' This header band uses the same geometry as the PCI Summary band.
        r = New Rectangle(leftMargin, y - 2, pageWidth, dy + 4)
        g.FillRectangle(Brushes.LightGray, r)

        g.DrawString("Power", Me.BoldFont, Brushes.Black, pageCenter, y, Me.CenterJustify)

        y += 1.5 * dy
        g.DrawString("Measurement", Me.BoldFont, Brushes.Black, x(0), y, Me.CenterJustify)
        g.DrawString("Power/RE (dBm)", Me.BoldFont, Brushes.Black, x(1), y, Me.CenterJustify)
        g.DrawString("Power/RE (W)", Me.BoldFont, Brushes.Black, x(2), y, Me.CenterJustify)
        g.DrawString("Total Power (dBm)", Me.BoldFont, Brushes.Black, x(3), y, Me.CenterJustify)
        g.DrawString("Total Power (W)", Me.BoldFont, Brushes.Black, x(4), y, Me.CenterJustify)
        g.DrawString("EVM", Me.BoldFont, Brushes.Black, x(5), y, Me.CenterJustify)

        ' Each data row sits 1.5 * dy below the previous one. The block below repeats the same
        ' six-column pattern for RS, P-SS, S-SS, PBCH, PCFICH, PHICH and PDCCH.
        y += 1.5 * dy
        g.DrawString("RS", Me.PlainFont, Brushes.Black, x(0), y, Me.CenterJustify)
        ' The dBm fields are passed whole to FormatdBm with the unit text. The watts and EVM
        ' fields are unwrapped with .Value before being passed to FormatWatts (with True) and
        ' FormatEVM.
        g.DrawString(FormatdBm(CControl.rs.power.perReDBM, "dBm"), Me.PlainFont, Brushes.Black, x(1), y, Me.CenterJustify)
        g.DrawString(FormatWatts(CControl.rs.power.perReWatts.Value, True), Me.PlainFont, Brushes.Black, x(2), y, Me.CenterJustify)
        g.DrawString(FormatdBm(CControl.rs.power.totalDBM, "dBm"), Me.PlainFont, Brushes.Black, x(3), y, Me.CenterJustify)
        g.DrawString(FormatWatts(CControl.rs.power.totalWatts.Value, True), Me.PlainFont, Brushes.Black, x(4), y, Me.CenterJustify)
        g.DrawString(FormatEVM(CControl.rs.evm.rmsEVM.Value), Me.PlainFont, Brushes.Black, x(5), y, Me.CenterJustify)

        y += 1.5 * dy
        g.DrawString("P-SS", Me.PlainFont, Brushes.Black, x(0), y, Me.CenterJustify)
        g.DrawString(FormatdBm(CControl.pss.power.perReDBM, "dBm"), Me.PlainFont, Brushes.Black, x(1), y, Me.CenterJustify)
        g.DrawString(FormatWatts(CControl.pss.power.perReWatts.Value, True), Me.PlainFont, Brushes.Black, x(2), y, Me.CenterJustify)
        g.DrawString(FormatdBm(CControl.pss.power.totalDBM, "dBm"), Me.PlainFont, Brushes.Black, x(3), y, Me.CenterJustify)
        g.DrawString(FormatWatts(CControl.pss.power.totalWatts.Value, True), Me.PlainFont, Brushes.Black, x(4), y, Me.CenterJustify)
        g.DrawString(FormatEVM(CControl.pss.evm.rmsEVM.Value), Me.PlainFont, Brushes.Black, x(5), y, Me.CenterJustify)

        y += 1.5 * dy
        g.DrawString("S-SS", Me.PlainFont, Brushes.Black, x(0), y, Me.CenterJustify)
        g.DrawString(FormatdBm(CControl.sss.power.perReDBM, "dBm"), Me.PlainFont, Brushes.Black, x(1), y, Me.CenterJustify)
        g.DrawString(FormatWatts(CControl.sss.power.perReWatts.Value, True), Me.PlainFont, Brushes.Black, x(2), y, Me.CenterJustify)
        g.DrawString(FormatdBm(CControl.sss.power.totalDBM, "dBm"), Me.PlainFont, Brushes.Black, x(3), y, Me.CenterJustify)
        g.DrawString(FormatWatts(CControl.sss.power.totalWatts.Value, True), Me.PlainFont, Brushes.Black, x(4), y, Me.CenterJustify)
        g.DrawString(FormatEVM(CControl.sss.evm.rmsEVM.Value), Me.PlainFont, Brushes.Black, x(5), y, Me.CenterJustify)

        y += 1.5 * dy
        g.DrawString("PBCH", Me.PlainFont, Brushes.Black, x(0), y, Me.CenterJustify)
        g.DrawString(FormatdBm(CControl.pbch.power.perReDBM, "dBm"), Me.PlainFont, Brushes.Black, x(1), y, Me.CenterJustify)
        g.DrawString(FormatWatts(CControl.pbch.power.perReWatts.Value, True), Me.PlainFont, Brushes.Black, x(2), y, Me.CenterJustify)
        g.DrawString(FormatdBm(CControl.pbch.power.totalDBM, "dBm"), Me.PlainFont, Brushes.Black, x(3), y, Me.CenterJustify)
        g.DrawString(FormatWatts(CControl.pbch.power.totalWatts.Value, True), Me.PlainFont, Brushes.Black, x(4), y, Me.CenterJustify)
        g.DrawString(FormatEVM(CControl.pbch.evm.rmsEVM.Value), Me.PlainFont, Brushes.Black, x(5), y, Me.CenterJustify)

        y += 1.5 * dy
        g.DrawString("PCFICH", Me.PlainFont, Brushes.Black, x(0), y, Me.CenterJustify)
        g.DrawString(FormatdBm(CControl.pcfich.power.perReDBM, "dBm"), Me.PlainFont, Brushes.Black, x(1), y, Me.CenterJustify)
        g.DrawString(FormatWatts(CControl.pcfich.power.perReWatts.Value, True), Me.PlainFont, Brushes.Black, x(2), y, Me.CenterJustify)
        g.DrawString(FormatdBm(CControl.pcfich.power.totalDBM, "dBm"), Me.PlainFont, Brushes.Black, x(3), y, Me.CenterJustify)
        g.DrawString(FormatWatts(CControl.pcfich.power.totalWatts.Value, True), Me.PlainFont, Brushes.Black, x(4), y, Me.CenterJustify)
        g.DrawString(FormatEVM(CControl.pcfich.evm.rmsEVM.Value), Me.PlainFont, Brushes.Black, x(5), y, Me.CenterJustify)

        y += 1.5 * dy
        g.DrawString("PHICH", Me.PlainFont, Brushes.Black, x(0), y, Me.CenterJustify)
        g.DrawString(FormatdBm(CControl.phich.power.perReDBM, "dBm"), Me.PlainFont, Brushes.Black, x(1), y, Me.CenterJustify)
        g.DrawString(FormatWatts(CControl.phich.power.perReWatts.Value, True), Me.PlainFont, Brushes.Black, x(2), y, Me.CenterJustify)
        g.DrawString(FormatdBm(CControl.phich.power.totalDBM, "dBm"), Me.PlainFont, Brushes.Black, x(3), y, Me.CenterJustify)
        g.DrawString(FormatWatts(CControl.phich.power.totalWatts.Value, True), Me.PlainFont, Brushes.Black, x(4), y, Me.CenterJustify)
        g.DrawString(FormatEVM(CControl.phich.evm.rmsEVM.Value), Me.PlainFont, Brushes.Black, x(5), y, Me.CenterJustify)

        y += 1.5 * dy
        g.DrawString("PDCCH", Me.PlainFont, Brushes.Black, x(0), y, Me.CenterJustify)
        g.DrawString(FormatdBm(CControl.pdcch.power.perReDBM, "dBm"), Me.PlainFont, Brushes.Black, x(1), y, Me.CenterJustify)
        g.DrawString(FormatWatts(CControl.pdcch.power.perReWatts.Value, True), Me.PlainFont, Brushes.Black, x(2), y, Me.CenterJustify)
        g.DrawString(FormatdBm(CControl.pdcch.power.totalDBM, "dBm"), Me.PlainFont, Brushes.Black, x(3), y, Me.CenterJustify)
        g.DrawString(FormatWatts(CControl.pdcch.power.totalWatts.Value, True), Me.PlainFont, Brushes.Black, x(4), y, Me.CenterJustify)
        g.DrawString(FormatEVM(CControl.pdcch.evm.rmsEVM.Value), Me.PlainFont, Brushes.Black, x(5), y, Me.CenterJustify)

        y += 1.5 * dy
        ' The Total row has no per-resource-element figures or EVM, so those columns print "N/A".
        ' Only the total dBm and watts columns are filled, from the totalNonSharedChannelsPower
        ' fields.
        g.DrawString("Total", Me.PlainFont, Brushes.Black, x(0), y, Me.CenterJustify)
        g.DrawString("N/A", Me.PlainFont, Brushes.Black, x(1), y, Me.CenterJustify)
        g.DrawString("N/A", Me.PlainFont, Brushes.Black, x(2), y, Me.CenterJustify)
        g.DrawString(FormatdBm(CControl.totalNonSharedChannelsPowerDBM, "dBm"), Me.PlainFont, Brushes.Black, x(3), y, Me.CenterJustify)
        g.DrawString(FormatWatts(CControl.totalNonSharedChannelsPowerWatts.Value, True), Me.PlainFont, Brushes.Black, x(4), y, Me.CenterJustify)
        g.DrawString("N/A", Me.PlainFont, Brushes.Black, x(5), y, Me.CenterJustify)

    End Sub

#End Region

End Class
