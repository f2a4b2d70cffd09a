' Reads the analyzer's current sweep, bandwidth and measurement settings one SCPI query at a time
' and copies each reply into TraceDisplay fields and the matching form controls. Every query goes
' to the address in txtIPAddress.Text with a 5000 timeout, and every step follows the same
' pattern: an SCPIError reply unchecks chkConnect and returns False at once, leaving values
' already read in place. The mode reply decides how much is read: NRAD and LTE add channel, beam,
' limit and demodulation settings, and NRAD alone adds SSB and EIRP path settings. Option Compare
' Text makes every = string test here case-insensitive, so "nrad" matches "NRAD";
' String.StartsWith is not affected and stays case-sensitive.
Option Compare Text

Partial Public Class frmDemodDisplay
    Inherits System.Windows.Forms.Form

#Region "Form Load and Close"
#End Region

#Region "Combo, menu, button picks"
#End Region

#Region "Analyzer Control"
    ''' <summary>
    ''' Returns True only after every query it reaches has answered without SCPIError; it is the
    ''' single place the form pulls the instrument's settings back into its own state.
    ''' </summary>
    Private Function GetSweepParams() As Boolean

        Dim sResp As String = ""

        '----- Get Start Frequency -----
        Dim nTries As Integer = 1
        ' Only the first query is retried, up to three sends: nTries goes 1, 2, 3, 4 on three
        ' failed replies and the loop stops, with a Pause(1) after each failure, the last one
        ' included. The reply kept is the last one received, numeric or not.
        Do
            sResp = SendSCPI("frequency:start?", txtIPAddress.Text, 5000).Trim()
            If IsNumeric(sResp) Then Exit Do
            Pause(1)
            nTries += 1
        Loop Until nTries > 3

        ' After three non-numeric replies the last one is still tested here; if it is not
        ' SCPIError, TryParse below fails and StartFreq becomes 0.
        If sResp = SCPIError Then
            chkConnect.Checked = False
            Return False
        Else
            ' Long.TryParse writes 0 into its target when the reply is not an integer, so a
            ' decimal reply such as "1.5E9" gives 0 rather than a rounded value; the same holds
            ' for each TryParse below.
            Long.TryParse(sResp, TraceDisplay.StartFreq)
        End If

        '----- Get Stop Frequency -----
        sResp = SendSCPI("frequency:stop?", txtIPAddress.Text, 5000).Trim()
        If sResp = SCPIError Then
            chkConnect.Checked = False
            Return False
        Else
            Long.TryParse(sResp, TraceDisplay.StopFreq)
        End If

        '----- Get Center Frequency -----
        sResp = SendSCPI("frequency:center?", txtIPAddress.Text, 5000).Trim()
        If sResp = SCPIError Then
            chkConnect.Checked = False
            Return False
        Else
            ' The center and span replies go straight into the frequency controls' Value, not into
            ' TraceDisplay.
            Long.TryParse(sResp, freqCenter.Value)
        End If

        '----- Get Span -----
        sResp = SendSCPI("frequency:span?", txtIPAddress.Text, 5000).Trim()
        If sResp = SCPIError Then
            chkConnect.Checked = False
            Return False
        Else
            Long.TryParse(sResp, freqSpan.Value)
        End If

        '----- Get Reference Level -----
        sResp = SendSCPI("DISP:WIND:TRAC:Y:SCAL:RLEV?", txtIPAddress.Text, 5000).Trim()
        If sResp = SCPIError Then
            chkConnect.Checked = False
            Return False
        Else
            Single.TryParse(sResp, TraceDisplay.RefLevel)
            ' The reference level is shown with two decimals; for example -10 becomes "-10.00".
            txtRefLevel.Text = TraceDisplay.RefLevel.ToString("f2")
        End If

        '- - - - - RBW Controls - - - - - 
        '----- Auto RBW -----
        sResp = SendSCPI("BANDwidth:AUTO?", txtIPAddress.Text, 5000).Trim()
        If sResp = SCPIError Then
            chkConnect.Checked = False
            Return False
        Else
            ' The comparison binds before the assignment, so any reply other than "1", "0"
            ' included, unchecks the box.
            chkAutoRBW.Checked = sResp.Trim = "1"
        End If

        '----- Get RBW -----
        sResp = SendSCPI("SENS:BAND:RES?", txtIPAddress.Text, 5000).Trim()
        If sResp = SCPIError Then
            chkConnect.Checked = False
            Return False
        Else
            Single.TryParse(sResp, TraceDisplay.RBW)
            ' CLng rounds the Single to the nearest whole number, with ties going to the even
            ' value, so 1500.5 shows as 1500 and 1501.5 as 1502.
            freqRBW.Value = CLng(TraceDisplay.RBW)
        End If

        '- - - - - VBW Controls - - - - - 
        '----- Auto VBW -----
        sResp = SendSCPI("BANDwidth:VID:AUTO?", txtIPAddress.Text, 5000).Trim()
        If sResp = SCPIError Then
            chkConnect.Checked = False
            Return False
        Else
            chkAutoVBW.Checked = sResp.Trim = "1"
        End If

        '----- Get VBW -----
        sResp = SendSCPI("SENS:BAND:VID?", txtIPAddress.Text, 5000).Trim()
        If sResp = SCPIError Then
            chkConnect.Checked = False
            Return False
        Else
            Single.TryParse(sResp, TraceDisplay.VBW)
            freqVBW.Value = CLng(TraceDisplay.VBW)
        End If

        '----- Get Integration Bandwidth -----
        sResp = SendSCPI("SENS:CHP:BAND:INT?", txtIPAddress.Text, 5000).Trim()
        If sResp = SCPIError Then
            chkConnect.Checked = False
            Return False
        Else
            Long.TryParse(sResp, TraceDisplay.IntegrationBW)
        End If

        ' The mode reply is not checked for SCPIError; an error reply matches neither mode, so the
        ' mode-only block is skipped and the method carries on to the continuous-sweep query.
        Dim CurrentMode As String = SendSCPI("MODE?", txtIPAddress.Text, 5000).Trim()
        If CurrentMode = "NRAD" OrElse CurrentMode = "LTE" Then

            '----- Get Channel Bandwidth -----
            sResp = SendSCPI("SENS:CBW?", txtIPAddress.Text, 5000).Trim()
            If sResp = SCPIError Then
                chkConnect.Checked = False
                Return False
            Else
                Long.TryParse(sResp, freqChannelBW.Value)
            End If

            '----- Get Beam -----
            sResp = SendSCPI("BEAM?", txtIPAddress.Text, 5000).Trim()
            If sResp = SCPIError Then
                chkConnect.Checked = False
                Return False
            Else
                Integer.TryParse(sResp, TraceDisplay.Beam)
                ' The parsed beam number, 0 if the reply was not an integer, is handed to
                ' SetActiveBeam before the limit queries run.
                SetActiveBeam(TraceDisplay.Beam)

                '----- Get EIRP Lower Limit -----
                sResp = SendSCPI("CALC:EIRP:LIM:LOW?", txtIPAddress.Text, 5000).Trim()
                If sResp = SCPIError Then
                    chkConnect.Checked = False
                    Return False
                Else
                    Single.TryParse(sResp, TraceDisplay.EIRPLowerLimit)
                End If

                '----- Get EIRP Lower Limit State -----
                sResp = SendSCPI("CALC:EIRP:LIM:LOW:STAT?", txtIPAddress.Text, 5000).Trim()
                If sResp = SCPIError Then
                    chkConnect.Checked = False
                    Return False
                Else
                    ' Only a reply of exactly "1" turns the lower limit on; any other reply turns
                    ' it off.
                    TraceDisplay.EIRPLowerLimitState = (sResp = "1")
                End If

                '----- Get EIRP Upper Limit -----
                sResp = SendSCPI("CALC:EIRP:LIM:UPP?", txtIPAddress.Text, 5000).Trim()
                If sResp = SCPIError Then
                    chkConnect.Checked = False
                    Return False
                Else
                    Single.TryParse(sResp, TraceDisplay.EIRPUpperLimit)
                End If

                '----- Get EIRP Upper Limit State -----
                sResp = SendSCPI("CALC:EIRP:LIM:UPP:STAT?", txtIPAddress.Text, 5000).Trim()
                If sResp = SCPIError Then
                    chkConnect.Checked = False
                    Return False
                Else
                    TraceDisplay.EIRPUpperLimitState = (sResp = "1")
                End If

                '----- Get Power Limit -----
                sResp = SendSCPI("CALC:CHP:LIM?", txtIPAddress.Text, 5000).Trim()
                If sResp = SCPIError Then
                    chkConnect.Checked = False
                    Return False
                Else
                    ' Unlike the TryParse steps, CSng raises an exception on a non-numeric reply
                    ' instead of storing 0.
                    TraceDisplay.PowerLimit = CSng(sResp)
                End If

                '----- Get Power Limit State -----
                sResp = SendSCPI("CALC:CHP:LIM:STAT?", txtIPAddress.Text, 5000).Trim()
                If sResp = SCPIError Then
                    chkConnect.Checked = False
                    Return False
                Else
                    ' CBool on a string accepts "True"/"False" and otherwise reads the text as a
                    ' number, so "1" gives True and "0" gives False; a non-numeric reply raises an
                    ' exception.
                    TraceDisplay.PowerLimitState = CBool(sResp)
                End If

                '----- Get Density Limit -----
                sResp = SendSCPI("CALC:CHP:LIM:PSD?", txtIPAddress.Text, 5000).Trim()
                If sResp = SCPIError Then
                    chkConnect.Checked = False
                    Return False
                Else
                    TraceDisplay.DensityLimit = CSng(sResp)
                End If

                '----- Get Density Limit State -----
                sResp = SendSCPI("CALC:CHP:LIM:PSD:STAT?", txtIPAddress.Text, 5000).Trim()
                If sResp = SCPIError Then
                    chkConnect.Checked = False
                    Return False
                Else
                    TraceDisplay.DensityLimitState = CBool(sResp)
                End If

                '----- Get OBW Limit -----
                sResp = SendSCPI("CALC:OBW:LIM?", txtIPAddress.Text, 5000).Trim()
                If sResp = SCPIError Then
                    chkConnect.Checked = False
                    Return False
                Else
                    Single.TryParse(sResp, TraceDisplay.OBWLimit)
                    ' The CSng result is the value that stays in OBWLimit.
                    TraceDisplay.OBWLimit = CSng(sResp)
                End If

                '----- Get OBW Limit State -----
                sResp = SendSCPI("CALC:OBW:LIM:STAT?", txtIPAddress.Text, 5000).Trim()
                If sResp = SCPIError Then
                    chkConnect.Checked = False
                    Return False
                Else
                    TraceDisplay.OBWLimitState = (sResp = "1")
                End If

                '----- Get Consellation Time Type -----
                sResp = SendSCPI("SENS:CONS?", txtIPAddress.Text, 5000).Trim()
                If sResp = SCPIError Then
                    chkConnect.Checked = False
                    Return False
                Else
                    ' Only a PBCH reply selects PBCH; every other reply, including an empty one,
                    ' selects PDSCH.
                    TraceDisplay.ConstType = If(sResp = "PBCH", Sam.ConstellationTypes.PBCH, Sam.ConstellationTypes.PDSCH)
                End If

                '----- Get Constellation Modulation -----
                sResp = SendSCPI("SENS:MOD:TYPE?", txtIPAddress.Text, 5000).Trim()
                If sResp = SCPIError Then
                    chkConnect.Checked = False
                    Return False
                Else
                    ' The replies are checked in order QPSK, Q16, Q64; any other reply falls
                    ' through to QAM256.
                    TraceDisplay.ConstModulation = If(sResp = "QPSK", Sam.ModulationTypes.QPSK, If(sResp = "Q16", Sam.ModulationTypes.QAM16, If(sResp = "Q64", Sam.ModulationTypes.QAM64, Sam.ModulationTypes.QAM256)))
                End If

                '----- Get Cyclic Prefix -----
                sResp = SendSCPI("SENS:CYCL?", txtIPAddress.Text, 5000).Trim()
                If sResp = SCPIError Then
                    chkConnect.Checked = False
                    Return False
                Else
                    ' Any reply other than NORM or EXT is taken as AutoDetect.
                    TraceDisplay.CyclicPrefix = If(sResp = "NORM", Sam.CyclicPrefix.Normal, If((sResp = "EXT"), Sam.CyclicPrefix.Extended, Sam.CyclicPrefix.AutoDetect))
                End If

                '----- Get Carrier Aggregation Carrier Count -----
                sResp = SendSCPI("SENS:CAGG:CARR:COUN?", txtIPAddress.Text, 5000).Trim()
                If sResp = SCPIError Then
                    chkConnect.Checked = False
                    Return False
                Else
                    ' A non-integer reply leaves the carrier count at 0.
                    Integer.TryParse(sResp, TraceDisplay.CAGGCarrierCount)
                End If

                ' The remaining queries apply only in NRAD mode; in LTE mode the method goes
                ' straight to the continuous-sweep query.
                If CurrentMode = "NRAD" Then
                    '----- Get SSB Offset -----
                    sResp = SendSCPI("SENS:SSB:OFFSET?", txtIPAddress.Text, 5000).Trim()
                    If sResp = SCPIError Then
                        chkConnect.Checked = False
                        Return False
                    Else
                        Single.TryParse(sResp, TraceDisplay.SSBOffset)
                        ' The SSB offset is kept as a Single in TraceDisplay and rounded to a
                        ' whole value for the frequency control.
                        freqSSBOffset.Value = CLng(TraceDisplay.SSBOffset)
                    End If

                    '----- Get Subcarrier Spacing -----
                    sResp = SendSCPI("SENSe:SSB:SCSPacing?", txtIPAddress.Text, 5000).Trim()
                    If sResp = SCPIError Then
                        chkConnect.Checked = False
                        Return False
                    Else
                        Single.TryParse(sResp, TraceDisplay.SSBSpacing)
                        ' The spacing maps to combo positions 0 to 3 for 15000, 30000, 120000 and
                        ' 240000, tested for exact equality. Any other value, 60000 for example or
                        ' 0 from a failed parse, sets the index to -1, which clears the selection.
                        If TraceDisplay.SSBSpacing = 15000 Then
                            comboSubCarrierSpacing.SelectedIndex = 0
                        ElseIf TraceDisplay.SSBSpacing = 30000 Then
                            comboSubCarrierSpacing.SelectedIndex = 1
                        ElseIf TraceDisplay.SSBSpacing = 120000 Then
                            comboSubCarrierSpacing.SelectedIndex = 2
                        ElseIf TraceDisplay.SSBSpacing = 240000 Then
                            comboSubCarrierSpacing.SelectedIndex = 3
                        Else
                            comboSubCarrierSpacing.SelectedIndex = -1
                        End If
                    End If

                    '----- Get Antenna Gain -----
                    sResp = SendSCPI("SENS:EIRP:RAG?", txtIPAddress.Text, 5000).Trim()
                    If sResp = SCPIError Then
                        chkConnect.Checked = False
                        Return False
                    Else
                        Single.TryParse(sResp, TraceDisplay.RxAntennaGain)
                    End If

                    '----- Get Cable Loss -----
                    sResp = SendSCPI("SENS:EIRP:CLOS?", txtIPAddress.Text, 5000).Trim()
                    If sResp = SCPIError Then
                        chkConnect.Checked = False
                        Return False
                    Else
                        Single.TryParse(sResp, TraceDisplay.RxCableLoss)
                    End If

                    '----- Get Path Loss -----
                    sResp = SendSCPI("SENS:EIRP:PLOS?", txtIPAddress.Text, 5000).Trim()
                    If sResp = SCPIError Then
                        chkConnect.Checked = False
                        Return False
                    Else
                        Single.TryParse(sResp, TraceDisplay.PathLoss)
                    End If

                    '----- Get Antenna Distance -----
                    sResp = SendSCPI("SENS:EIRP:DIST?", txtIPAddress.Text, 5000).Trim()
                    If sResp = SCPIError Then
                        chkConnect.Checked = False
                        Return False
                    Else
                        Single.TryParse(sResp, TraceDisplay.AntennaDistance)
                    End If

                    '----- Get Distance Units -----
                    sResp = SendSCPI("SENS:EIRP:DIST:UNIT?", txtIPAddress.Text, 5000).Trim()
                    If sResp = SCPIError Then
                        chkConnect.Checked = False
                        Return False
                    Else
                        ' The unit text begins with a space so it can follow a number directly; a
                        ' reply starting with "M" gives " m", and anything else gives " ft".
                        TraceDisplay.DistanceUnits = If(sResp.StartsWith("M"), " m", " ft")
                    End If

                    '----- Get PSD Units -----
                    sResp = SendSCPI("UNIT:CHP:PSD?", txtIPAddress.Text, 5000).Trim()
                    If sResp = SCPIError Then
                        chkConnect.Checked = False
                        Return False
                    Else
                        ' A reply starting with "M" selects "MHz" as the density unit; any other
                        ' reply selects "Hz".
                        TraceDisplay.PSDUnits = If(sResp.StartsWith("M"), "MHz", "Hz")
                    End If

                    '----- Get OBW Method -----
                    sResp = SendSCPI("SENS:OBW:METH?", txtIPAddress.Text, 5000).Trim()
                    If sResp = SCPIError Then
                        chkConnect.Checked = False
                        Return False
                    Else
                        ' A reply starting with "P" selects Percent; every other reply selects
                        ' xdB.
                        TraceDisplay.OBWMethod = If(sResp.StartsWith("P"), Sam.OBWMethods.Percent, Sam.OBWMethods.xdB)
                    End If
                End If

            End If

        End If

        '----- Get Continuous State -----
        sResp = SendSCPI("INIT:CONT?", txtIPAddress.Text, 5000).Trim()
        If sResp = SCPIError Then
            chkConnect.Checked = False
            Return False
        Else
            ' The continuous-sweep box is checked only for a reply of exactly "1".
            chkSweepContinuous.Checked = (sResp = "1")
            ' In this Else branch the reply is already known not to be SCPIError, so the
            ' comparison always gives True; reaching this line means every query read has
            ' succeeded.
            Return (sResp <> SCPIError)
        End If
    End Function
#End Region

#Region "Analyzer state changes"
#End Region

#Region "Control changes and events"
#End Region

#Region "Value Drawing, Printing, Helper"
#End Region

End Class
