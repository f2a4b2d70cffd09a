' Keeps a demod display form and an instrument in step in both directions. Setting ids and values
' passed to UpdateUISettings are parsed into the shared TraceDisplay object, some are pushed to
' controls through the Set methods, and the display panel is repainted. Control handlers work the
' other way: each sends a SCPI command to the address in txtIPAddress, and most call
' GetSweepParams when the send does not return Sam.SCPIError. The LTE and 5G radio buttons switch
' the instrument mode and refill the display-mode list. Option Compare Text makes the Select Case
' on id and the = tests on value case-insensitive, but it does not affect StartsWith.
Option Compare Text

Imports VisionAPI

Partial Public Class frmDemodDisplay
    Inherits Form

    Private Delegate Sub DisconnectDelegate()

#Region "Commandline Goodness"
    ''' <summary>
    ''' Each delegate's parameter type matches the value UpdateUISettings passes to the Set method
    ''' of the same name, for example Long for SetCenterFreq and Single for SetRefLevel.
    ''' </summary>
    Private Delegate Sub SetActiveBeamDelegate(ByVal Value As Integer)
    Private Delegate Sub SetCSpacingDelegate(ByVal Value As Long)
    Private Delegate Sub SetCenterFreqDelegate(ByVal Value As Long)
    Private Delegate Sub SetChannelBWDelegate(ByVal Value As Long)
    Private Delegate Sub SetRBWDelegate(ByVal Value As Single)
    Private Delegate Sub SetRefLevelDelegate(ByVal Value As Single)
    Private Delegate Sub SetSSBOffsetDelegate(ByVal Value As Long)
    Private Delegate Sub SetSpanDelegate(ByVal Value As Long)
    Private Delegate Sub SetSweepDelegate(ByVal Value As Boolean)
    Private Delegate Sub SetVBWDelegate(ByVal Value As Single)

    ''' <summary>
    ''' Maps one setting id to a TraceDisplay field or a Set call, then invalidates pnlDemodDisplay
    ''' so the change is drawn. Unknown ids fall through to Case Else and are ignored. No value is
    ''' range-checked.
    ''' </summary>
    Private Sub UpdateUISettings(id As String, value As String)
        Select Case id
            Case "CALC:CHP:LIM"
                ' When parsing fails, TryParse still writes 0 into the field passed by reference,
                ' so bad text resets the stored limit to 0 rather than keeping the old one. The
                ' same holds for every unchecked TryParse below.
                Single.TryParse(value, TraceDisplay.PowerLimit)
                pnlDemodDisplay.Invalidate()
            Case "CALC:CHP:LIM:STAT"
                ' Only the exact text "1" turns the state on. Here " 1" counts as off, while the
                ' EIRP state cases trim first.
                TraceDisplay.PowerLimitState = value = "1"
                pnlDemodDisplay.Invalidate()
            Case "CALC:CHP:LIM:PSD"
                Single.TryParse(value, TraceDisplay.DensityLimit)
                pnlDemodDisplay.Invalidate()

            Case "CALC:CHP:LIM:PSD:STAT"
                TraceDisplay.DensityLimitState = value = "1"
                pnlDemodDisplay.Invalidate()

            Case "SENS:OBW:PERC"
                OccupiedBandwidth.percentBandwidth = value
                pnlDemodDisplay.Invalidate()
            Case "CALC:OBW:LIM"
                Single.TryParse(value, TraceDisplay.OBWLimit)
                pnlDemodDisplay.Invalidate()

            Case "CALC:OBW:LIM:STAT"
                TraceDisplay.OBWLimitState = value = "1"
                pnlDemodDisplay.Invalidate()

            Case "DISP:WIND:TRAC:Y:SCAL:RLEV"
                ' A bad reference level falls back to -20, the same default clsTraceDisplay starts
                ' with, instead of the 0 TryParse would leave.
                If Not Single.TryParse(value, TraceDisplay.RefLevel) Then
                    TraceDisplay.RefLevel = -20
                End If
                SetRefLevel(TraceDisplay.RefLevel)
                pnlDemodDisplay.Invalidate()
            Case "SENS:BAND:RES"
                Single.TryParse(value, TraceDisplay.RBW)
                SetRBW(TraceDisplay.RBW)
                pnlDemodDisplay.Invalidate()
            Case "SENS:BAND:VID"
                Single.TryParse(value, TraceDisplay.VBW)
                SetVBW(TraceDisplay.VBW)
                pnlDemodDisplay.Invalidate()
            Case "SENS:FREQ:CENT"
                ' TrFreq stays 0 if parsing fails, so SetCenterFreq receives 0. The span, channel
                ' BW, SSB offset and spacing cases behave the same way.
                Dim TrFreq As Int64
                Int64.TryParse(value, TrFreq)
                SetCenterFreq(TrFreq)
                pnlDemodDisplay.Invalidate()
            Case "SENS:FREQ:SPAN"
                Dim TrFreq As Int64
                Int64.TryParse(value, TrFreq)
                SetSpan(TrFreq)
                pnlDemodDisplay.Invalidate()
            Case "SENS:FREQ:STAR"
                Int64.TryParse(value, TraceDisplay.StartFreq)
                pnlDemodDisplay.Invalidate()
            Case "SENS:FREQ:STOP"
                Int64.TryParse(value, TraceDisplay.StopFreq)
                pnlDemodDisplay.Invalidate()
            Case "SENS:BEAM"
                Integer.TryParse(value, TraceDisplay.Beam)
                SetActiveBeam(TraceDisplay.Beam)
                pnlDemodDisplay.Invalidate()
            Case "CALC:EIRP:LIM:LOW"
                Single.TryParse(value, TraceDisplay.EIRPLowerLimit)
                pnlDemodDisplay.Invalidate()

            Case "CALC:EIRP:LIM:LOW:STAT"
                TraceDisplay.EIRPLowerLimitState = value.Trim = "1"
                pnlDemodDisplay.Invalidate()

            Case "CALC:EIRP:LIM:UPP"
                Single.TryParse(value, TraceDisplay.EIRPUpperLimit)
                pnlDemodDisplay.Invalidate()

            Case "CALC:EIRP:LIM:UPP:STAT"
                TraceDisplay.EIRPUpperLimitState = value.Trim = "1"
                pnlDemodDisplay.Invalidate()

            Case "SENS:CAGG:CARR:COUN"
                Integer.TryParse(value, TraceDisplay.CAGGCarrierCount)
                pnlDemodDisplay.Invalidate()
            Case "SENS:EIRP:RAG"
                Single.TryParse(value, TraceDisplay.RxAntennaGain)
                pnlDemodDisplay.Invalidate()
            Case "SENS:EIRP:CLOS"
                Single.TryParse(value, TraceDisplay.RxCableLoss)
                pnlDemodDisplay.Invalidate()
            Case "SENS:EIRP:PLOS"
                Single.TryParse(value, TraceDisplay.PathLoss)
                pnlDemodDisplay.Invalidate()
            Case "SENS:EIRP:DIST"
                Single.TryParse(value, TraceDisplay.AntennaDistance)
                pnlDemodDisplay.Invalidate()

            Case "SENS:EIRP:DIST:UNIT"
                ' StartsWith is case-sensitive, so "METERS" gives " m" but "meters" gives " ft".
                ' The leading space lets the unit be appended directly after a number.
                TraceDisplay.DistanceUnits = If(value.StartsWith("M"), " m", " ft")
                pnlDemodDisplay.Invalidate()

            Case "UNIT:CHP:PSD"
                ' Any value starting with an upper-case M selects MHz; everything else, including
                ' lower-case text, selects Hz.
                TraceDisplay.PSDUnits = If(value.StartsWith("M"), "MHz", "Hz")
                pnlDemodDisplay.Invalidate()

            Case "SENS:CBW"
                Dim TrBW As Int64
                Int64.TryParse(value, TrBW)
                SetChannelBW(TrBW)
                pnlDemodDisplay.Invalidate()
            Case "SENS:CHP:BAND:INT"
                Int64.TryParse(value, TraceDisplay.IntegrationBW)
                pnlDemodDisplay.Invalidate()
            Case Else
                ' Per-carrier bandwidth ids carry the carrier number as their third character. For
                ' example, an id whose third character is "3" and which ends with ":SENS:CBW"
                ' gives Car = 3, so the value is stored in ChannelBW(2).
                If id.EndsWith(":SENS:CBW") Then
                    Dim Car As Integer = 0
                    If Integer.TryParse(id.Substring(2, 1), Car) Then
                        ' Carrier numbers run from 1 to the array length, which is 8 for
                        ' ChannelBW(7). Numbers outside that range are dropped.
                        If Car > 0 AndAlso Car <= TraceDisplay.ChannelBW.Length Then
                            Int64.TryParse(value, TraceDisplay.ChannelBW(Car - 1))
                        End If
                        ' The repaint happens whenever the carrier digit parses, even if the
                        ' number was out of range and nothing was stored.
                        pnlDemodDisplay.Invalidate()
                    End If
                Else
                    ' This inner Select is reached only for ids that matched no outer case and do
                    ' not end with ":SENS:CBW".
                    Select Case id
                        Case "SENS:SSB:OFFS"
                            Dim TrFreq As Int64
                            Int64.TryParse(value, TrFreq)
                            SetSSBOffset(TrFreq)
                            pnlDemodDisplay.Invalidate()
                        Case "SENS:SSB:SCSP"
                            Dim TrFreq As Int64
                            Int64.TryParse(value, TrFreq)
                            SetCSpacing(TrFreq)
                            pnlDemodDisplay.Invalidate()
                        Case "SENS:CONS"
                            ' Every value other than PBCH selects PDSCH.
                            TraceDisplay.ConstType = If(value = "PBCH", Sam.ConstellationTypes.PBCH, Sam.ConstellationTypes.PDSCH)
                            pnlDemodDisplay.Invalidate()
                        Case "SENS:MOD:TYPE"
                            ' QPSK, Q16 and Q64 map to their types, and any other text, including
                            ' an empty string, selects qam256.
                            TraceDisplay.ConstModulation = If(value = "QPSK", Sam.ModulationTypes.qpsk,
                                                      If(value = "Q16", Sam.ModulationTypes.qam16, If(value = "Q64", Sam.ModulationTypes.qam64, Sam.ModulationTypes.qam256)))
                            pnlDemodDisplay.Invalidate()
                        Case "SENS:OBW:METH"
                            ' A value starting with "P" selects Percent; all others select xdB.
                            TraceDisplay.OBWMethod = If(value.StartsWith("P"), Sam.OBWMethods.Percent, Sam.OBWMethods.xdB)
                            pnlDemodDisplay.Invalidate()
                        Case "SENS:CYCL"
                            ' Neither NORM nor EXT selects AutoDetect.
                            TraceDisplay.CyclicPrefix = If(value = "NORM", Sam.CyclicPrefix.Normal, If(value = "EXT", Sam.CyclicPrefix.Extended, Sam.CyclicPrefix.AutoDetect))
                            pnlDemodDisplay.Invalidate()
                        Case "INIT:CONT"
                            ' This case changes no TraceDisplay field and does not repaint. It
                            ' only passes the trimmed "1" test to SetSweep.
                            SetSweep(value.Trim = "1")
                    End Select
                End If
        End Select
    End Sub

#End Region
#Region "DisplayModes"

    Private Delegate Function NRADCheckedDelegate() As Boolean
    Private Delegate Function LTECheckedDelegate() As Boolean
    Private Delegate Function LTEChannelPowerDelegate() As Boolean
    Private Delegate Function NRADChannelPowerDelegate() As Boolean

    Private Delegate Function LTEPowerSpectrumDelegate() As Boolean

    ''' <summary>
    ''' Members take values 0 to 10 in declaration order. Inserting one in the middle renumbers
    ''' every later member.
    ''' </summary>
    Public Enum DisplayModesLTE
        InstrumentSummary
        DemodSummary
        DemodSummaryTAE
        DemodSummaryRBPower


        ChannelPower
        ChannelSpectrum
        CarrierAggregation
        MultiPCI
        ControlChannel
        Constellation
        FramePower
    End Enum
    Public Enum DisplayModes5G
        InstrumentSummary
        SummarySingleBeam
        SummaryMultiBeam
        OTAScanner
        OTATable
        OTATimeOffset
        CarrierAggregation
        ChannelPower
        OBW
        Constellation
        EIRP
    End Enum

    ''' <summary>
    ''' Runs on both checking and unchecking. Clearing all CAGG PCI values to -1 happens in both
    ''' cases.
    ''' </summary>
    Private Sub radioLTE_CheckedChanged(sender As Object, e As EventArgs) Handles radioLTE.CheckedChanged
        Dim SaveCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
        For i As Integer = 0 To CAGG.Length - 1
            CAGG(i).PCI = -1
        Next
        If radioLTE.Checked Then
            ProgressWaiting(True)
            ' The mode command gets a longer wait argument (10000) than the parameter commands
            ' (5000), and Sam.Pause(6) follows before the form reconfigures.
            Sam.SendSCPI("mode LTE", txtIPAddress.Text, 10000)
            Sam.Pause(6)

            radioLTE.ImageIndex = radioLTE.ImageList.Images.IndexOfKey("GreenLED")
            pnlSSBOffset.Visible = False
            pnlSubCarrierSpacing.Visible = False
            comboDisplayMode.Items.Clear()
            comboDisplayMode.Items.AddRange(LTEModes)
            ' Selecting index 0 after refilling the list picks the first LTE display mode.
            ' GetSweepParams then runs only after the instrument has been switched.
            comboDisplayMode.SelectedIndex = 0
            GetSweepParams()

            ProgressWaiting(False)
        Else
            ' On uncheck the list reverts to SystemModes and the LED turns off. No command is sent
            ' to the instrument.
            comboDisplayMode.Items.Clear()
            comboDisplayMode.Items.AddRange(SystemModes)
            radioLTE.ImageIndex = radioLTE.ImageList.Images.IndexOfKey("OffLED")
        End If
        Me.Cursor = SaveCursor
    End Sub

    Private Sub radio5G_CheckedChanged(sender As Object, e As EventArgs) Handles radio5G.CheckedChanged
        Dim SaveCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
        ' The SSB offset and subcarrier spacing panels follow radio5G's state before the branch.
        ' The LTE handler hides them only when LTE becomes checked. Unlike the LTE handler, this
        ' one leaves CAGG untouched.
        pnlSSBOffset.Visible = radio5G.Checked
        pnlSubCarrierSpacing.Visible = radio5G.Checked
        If radio5G.Checked Then
            ProgressWaiting(True)
            Sam.SendSCPI("mode NRAD", txtIPAddress.Text, 10000)
            Sam.Pause(6)
            radio5G.ImageIndex = radio5G.ImageList.Images.IndexOfKey("GreenLED")
            comboDisplayMode.Items.Clear()
            comboDisplayMode.Items.AddRange(NRADModes)
            comboDisplayMode.SelectedIndex = 0
            GetSweepParams()

            ProgressWaiting(False)
        Else
            comboDisplayMode.Items.Clear()
            comboDisplayMode.Items.AddRange(SystemModes)
            radio5G.ImageIndex = radio5G.ImageList.Images.IndexOfKey("OffLED")
        End If
        Me.Cursor = SaveCursor
    End Sub

    ''' <summary>
    ''' While Wait is True, the connection and button panels are disabled and the shared progress
    ''' bar shows a marquee. Passing False restores both and empties the bar.
    ''' </summary>
    Private Sub ProgressWaiting(ByVal Wait As Boolean)
        pnlConnectionControl.Enabled = Not Wait
        pnlButtonControl.Enabled = Not Wait
        If Wait Then
            frmWrapper.mainProgressBar.Value = 100
            frmWrapper.mainProgressBar.Style = ProgressBarStyle.Marquee
        Else
            frmWrapper.mainProgressBar.Value = 0
            frmWrapper.mainProgressBar.Style = ProgressBarStyle.Continuous
        End If
    End Sub

#End Region

#Region "Parameters"

    Private Sub freqCenter_ValueChanged(Value As Long) Handles freqCenter.ValueChanged
        ' The command carries the control's Text, not the Value argument. GetSweepParams is
        ' skipped when SendSCPI returns Sam.SCPIError.
        If Sam.SendSCPI("FREQ:CENT " & freqCenter.Text, txtIPAddress.Text, 5000) <> Sam.SCPIError Then
            GetSweepParams()
        End If

    End Sub
    Private Sub freqSpan_ValueChanged(Value As Long) Handles freqSpan.ValueChanged
        If Sam.SendSCPI("FREQ:SPAN " & freqSpan.Text, txtIPAddress.Text, 5000) <> Sam.SCPIError Then
            GetSweepParams()
        End If
    End Sub
    Private Sub freqRBW_ValueChanged(Value As Long) Handles freqRBW.ValueChanged
        If Sam.SendSCPI("BANDwidth " & freqRBW.Text, txtIPAddress.Text, 5000) <> Sam.SCPIError Then
            GetSweepParams()
        End If
    End Sub
    Private Sub freqVBW_ValueChanged(Value As Long) Handles freqVBW.ValueChanged
        If Sam.SendSCPI("BANDwidth:VID " & freqVBW.Text, txtIPAddress.Text, 5000) <> Sam.SCPIError Then
            GetSweepParams()
        End If
    End Sub

    Private Sub txtRefLevel_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtRefLevel.KeyPress
        ' Only the Enter key with numeric text sends the command. Pressing Enter and then leaving
        ' the box sends the same level again through LostFocus.
        If (CStr(e.KeyChar) = vbCr) And (IsNumeric(txtRefLevel.Text)) Then
            If Sam.SendSCPI("DISP:WIND:TRAC:Y:SCAL:RLEV " & txtRefLevel.Text, txtIPAddress.Text, 5000) <> Sam.SCPIError Then
                GetSweepParams()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends on every focus loss while the text is numeric, whether or not it changed.
    ''' </summary>
    Private Sub txtRefLevel_LostFocus(sender As Object, e As EventArgs) Handles txtRefLevel.LostFocus
        If (IsNumeric(txtRefLevel.Text)) Then
            If Sam.SendSCPI("DISP:WIND:TRAC:Y:SCAL:RLEV " & txtRefLevel.Text, txtIPAddress.Text, 5000) <> Sam.SCPIError Then
                GetSweepParams()
            End If
        End If

    End Sub
    Private Sub chkAutoRBW_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoRBW.CheckedChanged
        ' Sends 1 or 0 and updates the LED icon without checking the result or calling
        ' GetSweepParams. The VBW and continuous-sweep handlers below work the same way.
        Sam.SendSCPI("BANDwidth:AUTO " & If(chkAutoRBW.Checked, 1, 0).ToString, txtIPAddress.Text, 5000)
        chkAutoRBW.ImageIndex = chkAutoRBW.ImageList.Images.IndexOfKey(If(chkAutoRBW.Checked, "GreenLED", "OffLED"))
    End Sub

    Private Sub chkAutoVBW_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoVBW.CheckedChanged
        Sam.SendSCPI("BANDwidth:VID:AUTO " & If(chkAutoVBW.Checked, 1, 0).ToString, txtIPAddress.Text, 5000)
        chkAutoVBW.ImageIndex = chkAutoVBW.ImageList.Images.IndexOfKey(If(chkAutoVBW.Checked, "GreenLED", "OffLED"))
    End Sub

    Private Sub chkSweepContinuous_CheckedChanged(sender As Object, e As EventArgs) Handles chkSweepContinuous.CheckedChanged
        Sam.SendSCPI("INIT:CONT " & If(chkSweepContinuous.Checked, 1, 0).ToString, txtIPAddress.Text, 5000)
        chkSweepContinuous.ImageIndex = chkSweepContinuous.ImageList.Images.IndexOfKey(If(chkSweepContinuous.Checked, "GreenLED", "OffLED"))
    End Sub

    Private Sub bttnSweepOnce_Click(sender As Object, e As EventArgs) Handles bttnSweepOnce.Click
        ' Starts a single sweep. The result is ignored.
        Sam.SendSCPI("INITiate:IMMediate", txtIPAddress.Text, 5000)
    End Sub

    Private Sub freqChannelBW_ValueChanged(Value As Long) Handles freqChannelBW.ValueChanged
        If Sam.SendSCPI("SENS:CBW " & freqChannelBW.Text, txtIPAddress.Text, 5000) <> Sam.SCPIError Then
            GetSweepParams()
        End If
    End Sub

    Private Sub freqSSBOffset_ValueChanged(Value As Long) Handles freqSSBOffset.ValueChanged
        If Sam.SendSCPI(":SENSe:SSB:OFFSet " & freqSSBOffset.Text, txtIPAddress.Text, 5000) <> Sam.SCPIError Then
            GetSweepParams()
        End If
    End Sub

    Private Sub comboSubCarrierSpacing_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboSubCarrierSpacing.SelectedIndexChanged
        If Sam.SendSCPI(":SENSe:SSB:SCSPacing " & comboSubCarrierSpacing.Text, txtIPAddress.Text, 5000) <> Sam.SCPIError Then
            GetSweepParams()
        End If
    End Sub

    Private Sub updnTimeOut_ValueChanged(sender As Object, e As EventArgs) Handles updnTimeOut.ValueChanged
        ' Saving is skipped while LoadingForm is True, so putting the stored value into the
        ' control during load does not write it back.
        If LoadingForm = False Then
            My.Settings.DemodDisplayTimeOut = updnTimeOut.Value
            My.Settings.Save()
        End If
    End Sub

    Private Sub updnBeam_ValueChanged(sender As Object, e As EventArgs) Handles updnBeam.ValueChanged
        ' The beam number comes from the up-down's decimal Value, converted with CStr.
        If Sam.SendSCPI(":SENSe:BEAM " & CStr(updnBeam.Value), txtIPAddress.Text, 5000) <> Sam.SCPIError Then
            GetSweepParams()
        End If
    End Sub
#End Region

#Region "Trace Display"

#End Region
End Class
''' <summary>
''' Holds instrument identity text plus a list of option strings. The constructor calls Clear so
''' that no field starts as Nothing.
''' </summary>
Friend Class clsIInstument
    Friend Manufacturer As String
    Friend Model As String
    Friend SerialNumber As String
    Friend Firmware As String
    Friend Options As List(Of String)

    Friend Sub New()
        Clear()
    End Sub
    ''' <summary>
    ''' Clear replaces Options with a new list instead of emptying it, so any earlier reference to
    ''' the old list keeps its contents.
    ''' </summary>
    Friend Sub Clear()
        Manufacturer = ""
        Model = ""
        SerialNumber = ""
        Firmware = ""
        Options = New List(Of String)
    End Sub

End Class
''' <summary>
''' Holds the trace and measurement settings that UpdateUISettings fills in. Fields not yet received
''' hold Sam's missing-value markers or the fixed defaults shown.
''' </summary>
Friend Class clsTraceDisplay
    ''' <summary>
    ''' -20 is also the fallback UpdateUISettings uses when a reference level fails to parse.
    ''' </summary>
    Friend RefLevel As Single = -20
    Friend RBW As Single = Sam.sngMissingValue
    Friend VBW As Single = Sam.sngMissingValue
    Friend SweepTime As Single = Sam.sngMissingValue
    Friend StartFreq As Int64 = Sam.lngMissingValue
    Friend StopFreq As Int64 = Sam.lngMissingValue
    Friend Points As Integer = 0
    Friend TraceData As String = ""
    Friend SSBOffset As Single = Sam.sngMissingValue
    Friend SSBSpacing As Single = Sam.sngMissingValue
    Friend Beam As Integer = 0
    Friend EIRPLowerLimit As Single = Sam.sngMissingValue
    Friend EIRPLowerLimitState As Boolean = False
    Friend EIRPUpperLimit As Single = Sam.sngMissingValue
    Friend EIRPUpperLimitState As Boolean = False
    Friend PowerLimit As Single = 10
    Friend PowerLimitState As Boolean = False
    Friend DensityLimit As Single = 10
    Friend DensityLimitState As Boolean = False
    ''' <summary>
    ''' Eight per-carrier bandwidths, indexed by carrier number minus 1. The constructor sets each
    ''' one to Sam.lngMissingValue.
    ''' </summary>
    Friend ChannelBW(7) As Int64
    Friend IntegrationBW As Int64 = Sam.lngMissingValue
    Friend OBWLimit As Single = Sam.sngMissingValue
    Friend OBWLimitState As Boolean = False
    ''' <summary>
    ''' Starts at 2 until a carrier count arrives.
    ''' </summary>
    Friend CAGGCarrierCount As Integer = 2
    Friend PathLoss As Single = 0
    Friend RxAntennaGain As Single = 0
    Friend RxCableLoss As Single = 0
    Friend AntennaDistance As Single = 0.01
    ''' <summary>
    ''' Stored with a leading space, matching the " m" and " ft" values UpdateUISettings assigns.
    ''' </summary>
    Friend DistanceUnits As String = " m"
    Friend PSDUnits As String = "Hz"
    Friend ConstType As Sam.ConstellationTypes = Sam.ConstellationTypes.PBCH
    Friend ConstModulation As Sam.ModulationTypes = Sam.ModulationTypes.qpsk
    Friend OBWMethod As Sam.OBWMethods = Sam.OBWMethods.Percent
    Friend CyclicPrefix As Sam.CyclicPrefix = Sam.CyclicPrefix.Normal

    ''' <summary>
    ''' The array declaration alone leaves every element 0, so this loop marks each carrier
    ''' bandwidth as missing instead.
    ''' </summary>
    Friend Sub New()
        For rec As Integer = 0 To ChannelBW.Length - 1
            ChannelBW(rec) = Sam.lngMissingValue
        Next
    End Sub
End Class
