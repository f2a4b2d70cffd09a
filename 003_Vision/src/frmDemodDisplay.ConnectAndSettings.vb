' Switches the connected analyzer between measurement views over SCPI, formats measured values for
' display, and handles connecting to and disconnecting from the analyzer. Connecting checks the
' model, stores the address, reads the sweep parameters, and then starts two background threads
' (Subscribe2Raptor and GetSweepTrace). Disconnecting sets boolEscape, pauses, and then aborts any
' thread that is still alive. Those threads write results back into the form through the Set* and
' *Checked helpers, which move the call onto the UI thread with Invoke. The combo index is read as
' DisplayModesLTE or DisplayModes5G, depending on which radio button is checked.
Imports BetterListViewExpress
Imports System.Threading

Partial Public Class frmDemodDisplay
    Inherits System.Windows.Forms.Form

    'group specific objects

    Private Sub comboDisplayMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboDisplayMode.SelectedIndexChanged
        ' Cached results are cleared before the new view is requested, so the panel never draws
        ' data from the previous view.
        ClearAllDataClasses()

        ' The same SelectedIndex means a different view here: it is compared with DisplayModesLTE
        ' when LTE is checked and with DisplayModes5G otherwise.
        If radioLTE.Checked Then
            Select Case comboDisplayMode.SelectedIndex
                Case DisplayModesLTE.DemodSummary 'LTE Summary
                    ' Each LTE summary view enables CINTerference before choosing its
                    ' DISPlay:VIEW. Every command goes to the address currently in txtIPAddress
                    ' with the same 5000 argument.
                    SendSCPI(":CINTerference:STATe 1", txtIPAddress.Text, 5000)
                    SendSCPI("DISPlay:VIEW:LTE SUMMARY", txtIPAddress.Text, 5000)
                Case DisplayModesLTE.DemodSummaryTAE 'LTE TAE
                    SendSCPI(":CINTerference:STATe 1", txtIPAddress.Text, 5000)
                    SendSCPI("DISPlay:VIEW:LTE TAE", txtIPAddress.Text, 5000)
                Case DisplayModesLTE.DemodSummaryRBPower 'LTE RBPower
                    SendSCPI(":CINTerference:STATe 1", txtIPAddress.Text, 5000)
                    SendSCPI("DISPlay:VIEW:LTE RBPower", txtIPAddress.Text, 5000)
                Case DisplayModesLTE.ChannelPower 'Channel Power
                    SendSCPI("CHPOwer:STATe 1", txtIPAddress.Text, 5000)
                Case DisplayModesLTE.ChannelSpectrum 'Occupied BW
                    SendSCPI(":OBWidth:STATe 1", txtIPAddress.Text, 5000)
                Case DisplayModesLTE.CarrierAggregation 'Channel Aggregation
                    SendSCPI("CAGGregation:STATe 1", txtIPAddress.Text, 5000)
                Case DisplayModesLTE.MultiPCI 'LTE Scanner
                    SendSCPI(":SCANner:STATe 1", txtIPAddress.Text, 5000)
                Case DisplayModesLTE.ControlChannel 'Control Channel
                    SendSCPI(":CCHAnnel:STATe 1", txtIPAddress.Text, 5000)
                Case DisplayModesLTE.Constellation 'Constellation
                    SendSCPI(":CONStellation:STATe 1", txtIPAddress.Text, 5000)
                Case DisplayModesLTE.FramePower 'Frame Power
                    SendSCPI(":FRAMe:POWEr:STATe 1", txtIPAddress.Text, 5000)
            End Select
        Else
            '5G NR modes
            Select Case comboDisplayMode.SelectedIndex
                ' The single-beam and multi-beam summaries turn off scanner, aggregation, channel
                ' power, OBW, constellation and EIRP before choosing the view. The other 5G cases
                ' only switch their own measurement on and send no State 0 commands.
                Case DisplayModes5G.SummarySingleBeam 'Single beam mode
                    SendSCPI("SCANner:STATe 0", txtIPAddress.Text, 5000)
                    SendSCPI("CAGGregation:STATe 0", txtIPAddress.Text, 5000)
                    SendSCPI("CHPOwer:STATe 0", txtIPAddress.Text, 5000)
                    SendSCPI("OBWidth:STATe 0", txtIPAddress.Text, 5000)
                    SendSCPI(":CONStellation:STATe 0", txtIPAddress.Text, 5000)
                    SendSCPI("EIRPower:STATe 0", txtIPAddress.Text, 5000)
                    SendSCPI("DISPlay:VIEW:NRADio SBEam", txtIPAddress.Text, 5000)
                Case DisplayModes5G.SummaryMultiBeam 'Multi beam mode
                    SendSCPI("SCANner:STATe 0", txtIPAddress.Text, 5000)
                    SendSCPI("CAGGregation:STATe 0", txtIPAddress.Text, 5000)
                    SendSCPI("CHPOwer:STATe 0", txtIPAddress.Text, 5000)
                    SendSCPI("OBWidth:STATe 0", txtIPAddress.Text, 5000)
                    SendSCPI(":CONStellation:STATe 0", txtIPAddress.Text, 5000)
                    SendSCPI("EIRPower:STATe 0", txtIPAddress.Text, 5000)
                    SendSCPI("DISPlay:VIEW:NRADio MBEam", txtIPAddress.Text, 5000)
                ' The scanner, table and RRM views all use SCANner state 1 and differ only in the
                ' NRADio view they select.
                Case DisplayModes5G.OTAScanner 'Cell scanner
                    SendSCPI("SCANner:STATe 1", txtIPAddress.Text, 5000)
                    SendSCPI("DISPlay:VIEW:NRADio SCANner", txtIPAddress.Text, 5000)
                Case DisplayModes5G.OTATable 'Cell table
                    SendSCPI("SCANner:STATe 1", txtIPAddress.Text, 5000)
                    SendSCPI("DISPlay:VIEW:NRADio TABLe", txtIPAddress.Text, 5000)
                Case DisplayModes5G.OTATimeOffset 'RRM measurement
                    SendSCPI("SCANner:STATe 1", txtIPAddress.Text, 5000)
                    SendSCPI("DISPlay:VIEW:NRADio RELTime", txtIPAddress.Text, 5000)
                Case DisplayModes5G.CarrierAggregation 'Channel Aggregation (multi tone)
                    SendSCPI("CAGGregation:STATe 1", txtIPAddress.Text, 5000)
                Case DisplayModes5G.ChannelPower 'Channel Power
                    SendSCPI("CHPOwer:STATe 1", txtIPAddress.Text, 5000)
                Case DisplayModes5G.OBW 'Occupied BW
                    SendSCPI("OBWidth:STATe 1", txtIPAddress.Text, 5000)
                Case DisplayModes5G.Constellation 'Constellation
                    SendSCPI(":CONStellation:STATe 1", txtIPAddress.Text, 5000)
                Case DisplayModes5G.EIRP 'EIRP
                    SendSCPI("EIRPower:STATe 1", txtIPAddress.Text, 5000)
            End Select
        End If

        ' Invalidate makes the panel repaint at once using the data that was just cleared.
        pnlDemodDisplay.Invalidate()
    End Sub

    ''' <summary>
    ''' ConvertNulls is called on both the 5G and the LTE data objects, whichever technology is
    ''' selected.
    ''' </summary>
    Private Sub ClearAllDataClasses()
        CScanner.ConvertNulls()
        Constellation.ConvertNulls()
        ChannelPower.ConvertNulls()
        OccupiedBandwidth.ConvertNulls()
        EIRP.ConvertNulls()

        LTECScanner.ConvertNulls()
        LtePCI.ConvertNulls()
        SyncPower.ConvertNulls()
        MimoAntennas.ConvertNulls()
        RrmMeasurement.ConvertNulls()
        DataChannel.ConvertNulls()
        SyncEVM.ConvertNulls()
        DemodTAE.ConvertNulls()
        TraceData.ConvertNulls()
        CControl.ConvertNulls()
        FramePower.ConvertNulls()
        Constellation.ConvertNulls()
        Constellation.ConvertNulls()
    End Sub

    ''' <summary>
    ''' A value equal to Sam.decMissingValue shows as "--". Anything else gets two decimals and the
    ''' units, so -45.678 gives "-45.68 dBm".
    ''' </summary>
    Private Function FormatdBm(Value As Single, Optional Units As String = "dBm") As String
        If Value = Sam.decMissingValue Then
            Return "--"
        Else
            Return Value.ToString("F2") & " " & Units
        End If
    End Function

    ''' <summary>
    ''' For the Nullable overload, Nothing is treated the same as the missing-value sentinel.
    ''' </summary>
    Private Function FormatdBm(Value As Nullable(Of Decimal), Optional Units As String = "dBm") As String
        If Not Value.HasValue OrElse Value = Sam.decMissingValue Then
            Return "--"
        Else
            Return Value.Value.ToString("F2") & " " & Units
        End If
    End Function

    ''' <summary>
    ''' Text that is not numeric, such as "N/A", gives "--". Numeric text is parsed with Val, so
    ''' "-12.3" gives "-12.30 dBm".
    ''' </summary>
    Private Function FormatdBm(Value As String, Optional Units As String = "dBm") As String
        If IsNumeric(Value) Then
            Return Val(Value).ToString("F2") & " " & Units
        Else
            Return "--"
        End If
    End Function

    ''' <summary>
    ''' Both the missing sentinel and an exact zero count as no reading. A value of 2.5 gives "2.50
    ''' %".
    ''' </summary>
    Private Function FormatEVM(Value As Decimal) As String
        If Value = Sam.sngMissingValue OrElse Value = 0 Then
            Return "--"
        Else
            Return Value.ToString("F2") & " %"
        End If
    End Function

    ''' <summary>
    ''' Value is dBm unless InWatts is set, and it is converted with 10^((dBm-30)/10). For example,
    ''' 0 dBm gives 0.001 W, which falls below 0.1 and shows as "1.00 mW". 20 dBm gives exactly 0.1
    ''' W and stays "0.10 W".
    ''' </summary>
    Private Function FormatWatts(Value As Decimal, Optional InWatts As Boolean = False) As String
        FormatWatts = ""
        If Value = Sam.decMissingValue Then
            FormatWatts = "--"
            Exit Function
        End If

        Dim dblWatts As Double = 10 ^ ((Value - 30) / 10)
        ' When InWatts is True, Value is already in watts and replaces the converted figure.
        If Not (Not InWatts) Then dblWatts = Value
        FormatWatts = dblWatts.ToString("F2") & " W"
        ' A result of exactly 9999 overrides the W text built just above and shows as "--".
        If dblWatts = 9999 Then
            FormatWatts = "--"
        ElseIf dblWatts < 0.000000001 Then
            FormatWatts = (dblWatts * 1000000000000.0#).ToString("F2") & " pW"
        ElseIf dblWatts < 0.0000001 Then
            FormatWatts = (dblWatts * 1000000000.0#).ToString("F2") & " nW"
        ElseIf dblWatts < 0.0001 Then
            FormatWatts = (dblWatts * 1000000.0#).ToString("F2") & " μW"
        ElseIf dblWatts < 0.1 Then
            FormatWatts = (dblWatts * 1000.0#).ToString("F2") & " mW"
        End If
    End Function

    Private Sub chkConnect_CheckedChanged(sender As Object, e As EventArgs) Handles chkConnect.CheckedChanged
        If chkConnect.Checked Then
            'attempting connection
            Me.Cursor = Cursors.WaitCursor

            ' On any failed step the cursor is restored and the handler returns with the box still
            ' checked and the LED not turned green.
            If Not VerifySPAModel() Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' The address is saved before the sweep parameters are read, so it stays saved even if
            ' GetSweepParams fails.
            My.Settings.DemodDisplayURL = txtIPAddress.Text.Trim
            If Not GetSweepParams() Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' The display-mode combo is enabled only after both checks pass, so views can only be
            ' requested while connected.
            chkConnect.ImageIndex = chkConnect.ImageList.Images.IndexOfKey("GreenLED")
            comboDisplayMode.Enabled = True

            ' Both workers are background threads, so they do not keep the process alive when the
            ' form closes.
            thrdSubscribe = New Thread(AddressOf Subscribe2Raptor)
            thrdSubscribe.IsBackground = True
            thrdSubscribe.Start()

            thrdSweepTrace = New Thread(AddressOf GetSweepTrace)
            thrdSweepTrace.IsBackground = True
            thrdSweepTrace.Start()

            Me.Cursor = Cursors.Default
        Else
            'disconnect
            chkConnect.ImageIndex = chkConnect.ImageList.Images.IndexOfKey("OffLED")
            ' The escape flag is set and Pause runs before any Abort, so a worker that reads
            ' boolEscape gets a chance to stop by itself (Pause takes seconds).
            boolEscape = True
            Pause(1)
            comboDisplayMode.Enabled = False

            ' Abort is called only on threads that still exist and have not already returned after
            ' seeing boolEscape.
            If thrdSubscribe IsNot Nothing AndAlso thrdSubscribe.IsAlive Then thrdSubscribe.Abort()
            If thrdSweepTrace IsNot Nothing AndAlso thrdSweepTrace.IsAlive Then thrdSweepTrace.Abort()
        End If
    End Sub

    ''' <summary>
    ''' Lets a worker thread ask for a disconnect. Unchecking the box on the UI thread raises
    ''' CheckedChanged, which runs the disconnect branch above.
    ''' </summary>
    Private Sub StopSubscribe()
        If chkConnect.InvokeRequired Then
            chkConnect.Invoke(New DisconnectDelegate(AddressOf StopSubscribe))
        Else
            chkConnect.Checked = False
        End If
    End Sub

    Private Sub SetRefLevel(Value As Single)
        If txtRefLevel.InvokeRequired Then
            ' From a worker thread, the setter calls itself again on the control's thread with the
            ' value packed in an array. Invoke blocks until the control has been updated.
            txtRefLevel.Invoke(New SetRefLevelDelegate(AddressOf SetRefLevel), {Value})
        Else
            txtRefLevel.Text = Value.ToString("F2")
        End If
    End Sub

    Private Sub SetRBW(Value As Single)
        If freqRBW.InvokeRequired Then
            freqRBW.Invoke(New SetRBWDelegate(AddressOf SetRBW), {Value})
        Else
            freqRBW.Value = Value
        End If
    End Sub

    Private Sub SetVBW(Value As Single)
        If freqVBW.InvokeRequired Then
            freqVBW.Invoke(New SetVBWDelegate(AddressOf SetVBW), {Value})
        Else
            freqVBW.Value = Value
        End If
    End Sub

    Private Sub SetCenterFreq(Value As Long)
        If freqCenter.InvokeRequired Then
            freqCenter.Invoke(New SetCenterFreqDelegate(AddressOf SetCenterFreq), {Value})
        Else
            freqCenter.Value = Value
        End If
    End Sub

    Private Sub SetSpan(Value As Long)
        If freqSpan.InvokeRequired Then
            freqSpan.Invoke(New SetSpanDelegate(AddressOf SetSpan), {Value})
        Else
            freqSpan.Value = Value
        End If
    End Sub

    Private Sub SetChannelBW(Value As Long)
        If freqChannelBW.InvokeRequired Then
            freqChannelBW.Invoke(New SetChannelBWDelegate(AddressOf SetChannelBW), {Value})
        Else
            freqChannelBW.Value = Value
        End If
    End Sub

    Private Sub SetCSpacing(Value As Long)
        If comboSubCarrierSpacing.InvokeRequired Then
            comboSubCarrierSpacing.Invoke(New SetCSpacingDelegate(AddressOf SetCSpacing), {Value})
        Else
            ' Subcarrier spacing is written as combo text formatted by FormatFrequency, not as a
            ' numeric value.
            comboSubCarrierSpacing.Text = FormatFrequency(Value)
        End If
    End Sub

    Private Sub SetSSBOffset(Value As Long)
        If freqSSBOffset.InvokeRequired Then
            freqSSBOffset.Invoke(New SetSSBOffsetDelegate(AddressOf SetSSBOffset), {Value})
        Else
            freqSSBOffset.Value = Value
        End If
    End Sub

    Private Sub SetSweep(Value As Boolean)
        If chkSweepContinuous.InvokeRequired Then
            chkSweepContinuous.Invoke(New SetSweepDelegate(AddressOf SetSweep), {Value})
        Else
            chkSweepContinuous.Checked = Value
        End If
    End Sub

    Private Function LTEChecked() As Boolean
        If radioLTE.InvokeRequired Then
            ' Invoke returns Object, and the result is converted to Boolean when it is assigned to
            ' the function result.
            LTEChecked = radioLTE.Invoke(New LTECheckedDelegate(AddressOf LTEChecked))
        Else
            LTEChecked = radioLTE.Checked
        End If
    End Function

    Private Function NRADChecked() As Boolean
        If radioLTE.InvokeRequired Then
            NRADChecked = radio5G.Invoke(New NRADCheckedDelegate(AddressOf NRADChecked))
        Else
            NRADChecked = radio5G.Checked
        End If
    End Function

    Private Function LTEChannelPower() As Boolean
        If comboDisplayMode.InvokeRequired Then
            LTEChannelPower = comboDisplayMode.Invoke(New LTEChannelPowerDelegate(AddressOf LTEChannelPower))
        Else
            ' True for both the ChannelSpectrum and the ChannelPower LTE views, so workers treat
            ' both as channel-power modes.
            LTEChannelPower = (comboDisplayMode.SelectedIndex = DisplayModesLTE.ChannelSpectrum OrElse comboDisplayMode.SelectedIndex = DisplayModesLTE.ChannelPower)
        End If
    End Function

    Private Function NRADChannelPower() As Boolean
        If comboDisplayMode.InvokeRequired Then
            NRADChannelPower = comboDisplayMode.Invoke(New NRADChannelPowerDelegate(AddressOf NRADChannelPower))
        Else
            ' In 5G, both the ChannelPower and the EIRP views count as channel-power modes.
            NRADChannelPower = (comboDisplayMode.SelectedIndex = DisplayModes5G.ChannelPower OrElse comboDisplayMode.SelectedIndex = DisplayModes5G.EIRP)
        End If
    End Function

    Private Function SetActiveBeam(Beam As Integer)
        If updnBeam.InvokeRequired Then
            updnBeam.Invoke(New SetActiveBeamDelegate(AddressOf SetActiveBeam), {Beam})
        Else
            ' The beam is clamped into the up-down control's range, so a value of 12 with a
            ' Maximum of 8 sets 8. Without the clamp, NumericUpDown would throw when given an
            ' out-of-range Value.
            updnBeam.Value = Math.Max(Math.Min(Beam, updnBeam.Maximum), updnBeam.Minimum)
        End If
    End Function
End Class
