' Drives a remote spectrum monitor through one shared VisionAPI.RSM object in three modes: live
' audio streaming, AM modulation or FM deviation measurement, and a repeating RF sweep drawn on a
' graph control. Load copies the stored settings into the controls, and FormClosing writes them
' back and saves them. Streaming starts and stops on the same button, with a timer that writes
' numbered WAV segments into a timestamped folder. The FM deviation and sweep modes run loops on
' the UI thread that pump messages with Application.DoEvents until a second click clears RunTest
' or SweepLoop. The Enable* helpers lock the other group boxes so the modes cannot overlap.
Option Strict On
Option Explicit On
Public Class frmRadio
    ''' <summary>
    ''' Declared WithEvents so the StreamingStopped and PlotReady handlers below are wired to it;
    ''' most entry points copy the hostname into URL before using it.
    ''' </summary>
    Private WithEvents rsm As New VisionAPI.RSM
    ''' <summary>
    ''' Holds "." until Load replaces it with the culture's decimal separator; KeyPressEventHandler
    ''' compares typed keys against its first character.
    ''' </summary>
    Private SystemDot As String = "."
#Region "Constructor"
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub
#End Region
#Region "Form Events"
    Private Sub GroupBox_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles gbConfigure.Paint, gbStream.Paint, gbMeasure.Paint
        ' One handler serves all three group boxes, so each gets the same outline drawn with zero
        ' arguments.
        modMonitor.OutlineGroupBox(e.Graphics, DirectCast(sender, GroupBox), 0, 0, 0, 0)
    End Sub
#End Region
#Region "Form Load, Unload, Close and Resize events"
    Private Sub frmRadio_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Attempt to reduce flicker
        Me.DoubleBuffered = True

        ' Get the decimal separator for the  current culture
        SystemDot = (New System.Globalization.CultureInfo(Threading.Thread.CurrentThread.CurrentCulture.Name)).NumberFormat.NumberDecimalSeparator

        comboCombineTime.SelectedIndex = My.Settings.radioCombineInterval
        txtHostname.Text = My.Settings.radioHostname

        ' FormatFrequency's result is split on a space: the number goes into the text box and the
        ' unit into the label. For example, "101.5 MHz" gives "101.5" and "MHz", and a result with
        ' no space leaves the label at "MHz".
        Dim ValueAndUnits() As String = Sam.FormatFrequency(My.Settings.radioFrequency).Split(" "c)
        txtFrequency.Text = ValueAndUnits(0)
        If ValueAndUnits.Length > 1 Then lblFrequencyUnits.Text = ValueAndUnits(1) Else lblFrequencyUnits.Text = "MHz"
        ValueAndUnits = Sam.FormatFrequency(My.Settings.radioStartFreq).Split(" "c)
        txtStartFreq.Text = ValueAndUnits(0)
        If ValueAndUnits.Length > 1 Then lblStartFreqUnits.Text = ValueAndUnits(1) Else lblStartFreqUnits.Text = "MHz"
        ValueAndUnits = Sam.FormatFrequency(My.Settings.radioStopFreq).Split(" "c)
        txtStopFreq.Text = ValueAndUnits(0)
        If ValueAndUnits.Length > 1 Then lblStopFreqUnits.Text = ValueAndUnits(1) Else lblStopFreqUnits.Text = "MHz"

        ' A stored port of 0 is shown as port 1.
        updnAntennaPort.Value = Math.Max(1, My.Settings.radioAntPort)
        chkPlayAudio.Checked = My.Settings.radioPlayAudio
        chkCombine.Checked = My.Settings.radioCombineFiles
        comboCombineTime.SelectedIndex = My.Settings.radioCombineInterval
        ' Stored 0, 1 and 2 select AM, FM and narrow FM; FormClosing writes the same mapping back.
        radioAM.Checked = My.Settings.radioAMFM = 0
        radioFM.Checked = My.Settings.radioAMFM = 1
        radioNBFM.Checked = My.Settings.radioAMFM = 2
        chkSetRefLevel.Checked = My.Settings.radioSetRefLevel
        updnRefLevel.Value = My.Settings.radioRefLevel

        ' Attempt to reduce flicker
        Dim panel As System.Windows.Forms.Panel
        Dim bindFlags As System.Reflection.BindingFlags

        ' DoubleBuffered is a protected property on Control, so it is set through reflection with
        ' NonPublic, Instance and SetProperty on the two panels that get redrawn from bitmaps.
        bindFlags = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.SetProperty
        panel = pnlHistogram
        GetType(System.Windows.Forms.Panel).InvokeMember("DoubleBuffered", bindFlags, Nothing, panel, New Object() {True})
        panel = pnlFFTs
        GetType(System.Windows.Forms.Panel).InvokeMember("DoubleBuffered", bindFlags, Nothing, panel, New Object() {True})
    End Sub
#End Region
#Region "Audio Streaming"
    ''' <summary>
    ''' True while an audio stream is active; the stream button starts or stops depending on it.
    ''' </summary>
    Private bRunning As Boolean = False
    Private Sub bttnStream_Click(sender As System.Object, e As System.EventArgs) Handles bttnStream.Click
        ' CheckHostName returns Unknown for empty or malformed text. The check comes before both
        ' branches, so stopping also needs a valid hostname.
        If System.Uri.CheckHostName(txtHostname.Text) = UriHostNameType.Unknown Then
            MessageBox.Show("You must enter a hostname to specify a remote spectrum analyzer.", "Missing Hostname", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        rsm.URL = txtHostname.Text
        ' Stop branch: the timer is halted first so no tick saves during shutdown, then one last
        ' SaveAndUpdateFilelist keeps the final segment when combining is on.
        If bRunning Then
            timer1.Stop()
            rsm.StopAudioStream()
            bRunning = False
            bttnStream.Text = "Stream"
            bttnStream.Image = imageList1.Images(0)
            If chkCombine.Checked Then SaveAndUpdateFilelist()
            EnableForStream(True)
            Exit Sub
        End If
        ' The option query times out after 5000 ms; a reply containing Sam.SCPIError ends the
        ' click without any message.
        Dim temp As String = Sam.SendSCPI("system:options?", txtHostname.Text, 5000)
        If temp.Contains(Sam.SCPIError) Then Exit Sub
        ' Option 400 is accepted in any of three spellings: "/400", "/0400" or "/9400".
        If Not temp.Contains("/400") AndAlso Not temp.Contains("/0400") AndAlso Not temp.Contains("/9400") Then
            MessageBox.Show(String.Format("Required option 400 is missing on {0}.{1}Cannot stream audio.", txtHostname.Text, vbCrLf), "Missing Option", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The value and the unit are joined with a space, the same form every FrequencyValue call
        ' in this form uses.
        Dim fc As Double = Sam.FrequencyValue(txtFrequency.Text & " " & lblFrequencyUnits.Text, Nothing)
        ' The antenna port is pushed only when the model string contains "MS2071".
        If rsm.Model.Contains("MS2071") Then
            rsm.AntennaPort = CType(updnAntennaPort.Value, Integer)
        End If

        ' FM is the default; the AM or narrow FM radio overrides it.
        Dim at As VisionAPI.RSM.AudioSourceType = VisionAPI.RSM.AudioSourceType.FM
        If radioAM.Checked Then at = VisionAPI.RSM.AudioSourceType.AM
        If radioNBFM.Checked Then at = VisionAPI.RSM.AudioSourceType.NarrowFM
        ' Automatic reference level is used unless the box is checked, in which case the up-down's
        ' text is sent as the level.
        rsm.AutoStreamRefLevel = Not chkSetRefLevel.Checked
        If chkSetRefLevel.Checked Then rsm.ReferenceLevel = updnRefLevel.Text
        rsm.CreateDensityPlots = True
        ' The density plots are sized to pnlFFTs' client area, so the bitmap that PlotReady
        ' delivers fills that panel.
        rsm.DensityPlotsWidth = pnlFFTs.ClientSize.Width
        rsm.DensityPlotsHeight = pnlFFTs.ClientSize.Height
        If radio16Bit.Checked Then rsm.FMBitDepth = 16 Else rsm.FMBitDepth = 8
        ' The third argument is the inverse of the play-audio box, the same inversion
        ' chkPlayAudio_CheckedChanged applies to AudioMute.
        rsm.PlayAudioStream(fc, at, Not chkPlayAudio.Checked)

        bRunning = True
        bttnStream.Text = "Stop"
        bttnStream.Image = imageList1.Images(1)

        ' Get the combine time
        ' Timer1.Interval is in milliseconds

        Dim nInterval As Integer = 0
        Dim saSplit() As String

        ' The combo text is read as "number unit", and the number is turned into milliseconds for
        ' the timer. For example, "5 min" gives 5 × 60000 = 300000 and "30 sec" gives 30000. An
        ' unrecognised unit leaves the number as milliseconds, and an unparsable number gives 0.
        If comboCombineTime.SelectedIndex < 0 Then comboCombineTime.SelectedIndex = 0
        saSplit = comboCombineTime.Text.Split(" "c)
        Integer.TryParse(saSplit(0), nInterval)
        If saSplit.Length > 1 Then
            If saSplit(1).ToLower.StartsWith("sec") Then nInterval *= 1000
            If saSplit(1).ToLower.StartsWith("min") Then nInterval *= 60000
            If saSplit(1).ToLower.StartsWith("hour") Then nInterval *= 3600000
        End If

        EnableForStream(False)

        lvfiles.Items.Clear()
        If chkCombine.Checked Then
            ' The folder is created under ApplicationData and named from the local time in
            ' MM-dd-yyyy hh.mm.ss tt form, which keeps colons out of the path, followed by the
            ' frequency and unit in parentheses.
            OutputPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\\"
            OutputPath &= Date.Now.ToString("MM-dd-yyyy hh.mm.ss tt") & " (" & txtFrequency.Text & " " & lblFrequencyUnits.Text & ")"
            System.IO.Directory.CreateDirectory(OutputPath)
            lblOutputPath.Text = OutputPath
            ' Resetting the counter makes the first saved segment VRadio_00001.wav.
            FileCounter = 0
            timer1.Interval = nInterval
            timer1.Tag = Date.Now
            timer1.Enabled = True
        End If
    End Sub
    Private Sub timer1_Tick(sender As System.Object, e As System.EventArgs) Handles timer1.Tick
        ' Each tick writes the next WAV segment and refreshes the file list.
        SaveAndUpdateFilelist()
    End Sub
    ''' <summary>
    ''' The event can arrive on another thread, so the handler re-invokes itself on the UI thread
    ''' through StreamStoppedDelegate. There it clicks the stream button only if bRunning is still
    ''' set, which runs the stop branch. A user-initiated stop has already cleared bRunning, so
    ''' nothing happens twice.
    ''' </summary>
    Private Sub StreamStopped(ByVal Why As VisionAPI.RSM.NoStreaming) Handles rsm.StreamingStopped
        If bttnStream.InvokeRequired Then
            bttnStream.Invoke(New StreamStoppedDelegate(AddressOf StreamStopped), Why)
        Else
            If bRunning Then bttnStream.PerformClick()
        End If
    End Sub
    Private Sub StreamCaptureComplete(Correction As Single, MaxValue As Single) Handles rsm.PlotReady
        pnlFFTs.BackgroundImage = pnlHistogram.BackgroundImage
        ' The density plot is cloned so the panel keeps its own bitmap apart from the one rsm
        ' holds, and Invalidate repaints the panel with it.
        pnlFFTs.BackgroundImage = DirectCast(rsm.IQDensityPlot.Clone, Bitmap)
        pnlFFTs.Invalidate()
    End Sub
    ''' <summary>
    ''' Running segment number, reset when a combined stream starts and incremented before each
    ''' save.
    ''' </summary>
    Private FileCounter As Integer = 0
    ''' <summary>
    ''' The counter is formatted with five digits, so 12 becomes VRadio_00012.wav in the folder
    ''' shown in lblOutputPath. The list is then rebuilt from every file in that folder, and the
    ''' folder is kept in lvfiles.Tag for double-click.
    ''' </summary>
    Private Sub SaveAndUpdateFilelist()
        FileCounter += 1
        Dim sFolder As String = lblOutputPath.Text.Trim
        rsm.CreatePlayBackWavFile(sFolder & "\VRadio_" & FileCounter.ToString("D5") & ".wav")
        lvfiles.SuspendLayout()
        lvfiles.Items.Clear()
        lvfiles.Tag = sFolder
        Dim saFiles() As String = IO.Directory.GetFiles(sFolder, "*.*")
        Dim fi As IO.FileInfo
        Dim lvi As ListViewItem
        For Each sFile As String In saFiles
            fi = New IO.FileInfo(sFile)
            lvi = lvfiles.Items.Add(fi.Name)
            lvi.SubItems.Add(fi.CreationTime.ToString("G"))
            ' The tests use strict greater-than, so exactly 1024 bytes shows as "1,024 Bytes",
            ' while 1572864 bytes shows as "1.50 MB".
            If fi.Length > GB Then
                lvi.SubItems.Add((fi.Length / GB).ToString("N2") & " GB")
            ElseIf fi.Length > MB Then
                lvi.SubItems.Add((fi.Length / MB).ToString("N2") & " MB")
            ElseIf fi.Length > KB Then
                lvi.SubItems.Add((fi.Length / KB).ToString("N2") & " KB")
            Else
                lvi.SubItems.Add(fi.Length.ToString("N") & " Bytes")
            End If
            ' Scrolls to the last row on each pass, so the newest file stays visible.
            lvfiles.EnsureVisible(lvfiles.Items.Count - 1)
            lvfiles.ResumeLayout()
        Next
    End Sub
    Private Sub lvfiles_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lvfiles.DoubleClick
        ' Only a single selected file that still exists is opened; its path is built from the
        ' folder in lvfiles.Tag plus the row's name.
        If lvfiles.SelectedItems.Count <> 1 Then Exit Sub

        Dim sFile As String = CStr(lvfiles.Tag) & "\" & lvfiles.SelectedItems(0).SubItems(0).Text
        If Not System.IO.File.Exists(sFile) Then Exit Sub
        OpenWithDesktop(sFile)
    End Sub
    ''' <summary>
    ''' Binary size units: 2^30, 2^20 and 2^10 bytes.
    ''' </summary>
    Private Const GB As Integer = 1073741824
    Private Const MB As Integer = 1048576
    Private Const KB As Integer = 1024
    ''' <summary>
    ''' Points at ApplicationData until a combined stream replaces it with the timestamped folder;
    ''' button1 opens whichever is current.
    ''' </summary>
    Private OutputPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
    Private Sub chkCombine_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCombine.CheckedChanged
        ' The interval choice matters only when combining, so the combo follows the checkbox.
        comboCombineTime.Enabled = chkCombine.Checked
    End Sub
#End Region

#Region "RF Measurements"
    Private Sub button1_Click(sender As Object, e As EventArgs) Handles button1.Click
        OpenWithDesktop(OutputPath)
    End Sub

    ''' <summary>
    ''' Keeps the FM deviation loop in bttnRunStop_Click running; StopRunning clears it.
    ''' </summary>
    Private RunTest As Boolean = False
    ''' <summary>
    ''' A click either stops a running FM test, takes one blocking AM reading, or starts the FM
    ''' loop. That loop stays inside this handler, and the stop click re-enters the handler through
    ''' DoEvents.
    ''' </summary>
    Private Sub bttnRunStop_Click(sender As System.Object, e As System.EventArgs) Handles bttnRunStop.Click
        Dim dbl As Double
        Dim saSplit() As String
        Dim lvi As ListViewItem

        rsm.URL = txtHostname.Text
        bttnSave.Enabled = False
        bttnClear.Enabled = radioFMDeviation.Checked
        pnlHistogram.BackgroundImage = Nothing
        ' This inner call clears RunTest through StopRunning and logs the last deviation shown;
        ' the outer invocation's loop then ends after its current pass.
        If RunTest Then
            StopRunning()
            If radioFMDeviation.Checked Then
                lvi = lvMeasureResults.Items.Add("FM Deviation")
                lvi.SubItems.Add(txtFrequency.Text & " " & lblFrequencyUnits.Text)
                lvi.SubItems.Add(lblFMDeviation.Text)
            End If
            EnableForMeasure(True)
        ElseIf radioAMModulation.Checked Then
            'AMModulation(double Frequency, int DwellTimeInSeconds)
            'Measures the AM modulation on a fixed signal, returns the value.
            'Frequency is the center frequency of the signal in Hz.
            'Returns -1 if there is an error.
            If rsm.ConnectionOK Then
                dbl = 0

                saSplit = txtFrequency.Text.Split(" "c)
                ' Clearing through the button and calling DoEvents lets the form repaint before
                ' the measurement blocks.
                bttnClear.PerformClick()
                Application.DoEvents()
                bttnRunStop.BackColor = Color.LightGreen
                bttnRunStop.Text = "Wait ..."
                bttnRunStop.Refresh()
                EnableForMeasure(False)
                rsm.URL = txtHostname.Text
                rsm.AntennaPort = CType(updnAntennaPort.Value, Integer)
                ' The number is parsed only to check it is valid. The frequency actually measured
                ' comes from FrequencyValue, and the 5 is the dwell time in seconds described
                ' above.
                If Double.TryParse(saSplit(0), System.Globalization.NumberStyles.Any, Sam.ci, dbl) Then
                    Dim dblDL As Single = rsm.AMModulation(Sam.FrequencyValue(txtFrequency.Text & " " & lblFrequencyUnits.Text, Nothing), 5)
                    ' A return of -1 means the measurement failed.
                    If dblDL = -1 Then
                        MsgBox("Measurement failed!" & vbCrLf & "Check the RSM hostname and connection.", MsgBoxStyle.Critical)
                    Else
                        ' The AM result is shown in the deviation label with a percent sign and
                        ' logged as a row.
                        lblFMDeviation.Text = dblDL.ToString("F2") & "%"
                        lvi = lvMeasureResults.Items.Add("AM Modulation")
                        lvi.SubItems.Add(txtFrequency.Text & " " & lblFrequencyUnits.Text)
                        lvi.SubItems.Add(lblFMDeviation.Text)
                    End If
                End If
                EnableForMeasure(True)
                bttnRunStop.BackColor = BackColor
                bttnRunStop.Text = "Run"
            Else
                StopRunning()
                MsgBox("Could not initialize the test." & vbCrLf & "Check the RSM hostname and connection.", MsgBoxStyle.Critical, "No Response")
            End If
        ElseIf radioFMDeviation.Checked Then
            RunTest = True
            EnableForMeasure(False)
            bttnClear.PerformClick()
            bttnRunStop.Text = "Stop"
            bttnRunStop.BackColor = Color.LightGreen
            Dim dblFc As Double = 0
            ' The loop runs only if the number part of the frequency box parses.
            If Double.TryParse(txtFrequency.Text.Split(" "c)(0), dblFc) Then
                Dim Histogram() As Integer
                Dim brushHistogram As New SolidBrush(Color.Blue)
                ' The bitmap and brush are created once and reused on every pass of the loop.
                Dim bitmapHistogram As New Bitmap(pnlHistogram.Width, pnlHistogram.Height)

                If rsm.StartFMDeviation(Sam.FrequencyValue(txtFrequency.Text & " " & lblFrequencyUnits.Text, Nothing), 300) Then
                    While RunTest
                        Application.DoEvents()
                        ' A false status while RunTest is still set means the instrument stopped
                        ' on its own; StopRunning clears RunTest, so this pass finishes and the
                        ' loop exits.
                        If Not rsm.MeasurementStatus AndAlso RunTest Then
                            StopRunning()
                            MsgBox("Measurement stopped unexpectedly.", MsgBoxStyle.Critical)
                        End If
                        lblFMDeviation.Text = rsm.FMDeviation
                        ' The marker below divides the reading by the same 5 to find its bin.
                        Histogram = rsm.FMDevHistogram(5)

                        ' The scale starts at 10, so if every bin is at most 4 the bars are drawn
                        ' against 10 rather than 4.
                        Dim nMaxVal As Integer = 10, nPixel As Integer, nY As Integer, nX As Integer, gHistogram As Graphics
                        Dim nBarHeight As Integer, nBarHW As Integer
                        For Each nPixel In Histogram
                            If nPixel > nMaxVal Then nMaxVal = nPixel
                        Next
                        gHistogram = Graphics.FromImage(bitmapHistogram)
                        gHistogram.Clear(Color.White)
                        ' Bar width is (panel width − 5) / (bins − 2), with a minimum of 1, and
                        ' each bar takes that width plus 2 pixels from x = 2. For example, a
                        ' 405-pixel panel with 12 bins gives 40-pixel bars, with bar i at 2 + i ×
                        ' 42.
                        nBarHW = CInt((pnlHistogram.ClientRectangle.Width - 5) / (Histogram.Length - 2))
                        If nBarHW < 1 Then nBarHW = 1
                        For nPixel = 0 To Histogram.Length - 1
                            nX = CInt(2 + nPixel * (nBarHW + 2))
                            nBarHeight = Histogram(nPixel)
                            ' Bars scale so the largest count spans the height minus 20 pixels.
                            ' With a height of 220, a scale of 50 and a count of 25, the bar is 25
                            ' × 200 / 50 = 100 and nY = 220 − 99 = 121.
                            nBarHeight = CInt(nBarHeight * ((pnlHistogram.ClientSize.Height - 2 * 10) / nMaxVal))
                            nY = pnlHistogram.ClientSize.Height - (nBarHeight - 1)
                            gHistogram.FillRectangle(brushHistogram, nX, nY, nBarHW, nBarHeight)
                        Next

                        Dim dblResult As Single = 0
                        ' The text before the first space in the label is parsed with Sam.ci. A
                        ' reading of 12.5 with 40-pixel bars puts the green line at 2 + 2.5 × 42 =
                        ' 107.
                        Single.TryParse(lblFMDeviation.Text.Substring(0, lblFMDeviation.Text.IndexOf(" ")), Globalization.NumberStyles.Any, Sam.ci, dblResult)
                        nX = CInt(2 + (dblResult / 5) * (nBarHW + 2))
                        gHistogram.DrawLine(New Pen(Color.Green), nX, 0, nX, pnlHistogram.ClientSize.Height)

                        ' The same bitmap object is assigned each pass, so Invalidate is what
                        ' makes the panel show the new drawing.
                        pnlHistogram.BackgroundImage = bitmapHistogram
                        pnlHistogram.Invalidate()
                        gHistogram.Dispose()
                    End While
                Else
                    StopRunning()
                    MsgBox("Could not initialize the test." & vbCrLf & "Check the RSM hostname and connection.", MsgBoxStyle.Critical, "No Response")
                End If
                brushHistogram.Dispose()
            End If
        End If
        ' For the FM path this runs only after the loop has exited.
        bttnSave.Enabled = True
        bttnClear.Enabled = radioFMDeviation.Checked
    End Sub
    ''' <summary>
    ''' Clears the loop flag, stops FM deviation on the instrument, and restores the button and
    ''' controls; the AM failure path uses it too.
    ''' </summary>
    Private Sub StopRunning()
        RunTest = False
        rsm.StopFMDeviation()
        bttnRunStop.Text = "Run"
        bttnRunStop.BackColor = BackColor
        EnableForMeasure(True)
    End Sub
    Private Sub bttnClear_Click(sender As System.Object, e As System.EventArgs) Handles bttnClear.Click
        lblFMDeviation.Text = ""
        pnlHistogram.BackgroundImage = Nothing
        ' The deviation accumulation restarts on the instrument only during an FM run; otherwise
        ' only the display is cleared.
        If RunTest AndAlso radioFMDeviation.Checked Then rsm.FMDeviationRestart()
    End Sub

    Private Sub frmRadio_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A Radio never opened in this run (its Load sets the interval) holds the designer's values,
        ' not the user's, so it leaves the stored settings as they are.
        If comboCombineTime.SelectedIndex < 0 Then Exit Sub
        My.Settings.radioCombineInterval = CByte(comboCombineTime.SelectedIndex)
        My.Settings.radioHostname = txtHostname.Text
        ' Frequencies are stored as whole hertz through CLng, so any fraction is rounded.
        My.Settings.radioFrequency = CLng(Sam.FrequencyValue(txtFrequency.Text & " " & lblFrequencyUnits.Text, Nothing))
        My.Settings.radioStartFreq = CLng(Sam.FrequencyValue(txtStartFreq.Text & " " & lblStartFreqUnits.Text, Nothing))
        My.Settings.radioStopFreq = CLng(Sam.FrequencyValue(txtStopFreq.Text & " " & lblStopFreqUnits.Text, Nothing))
        My.Settings.radioAntPort = CByte(updnAntennaPort.Value)

        My.Settings.radioPlayAudio = chkPlayAudio.Checked
        My.Settings.radioCombineFiles = chkCombine.Checked
        My.Settings.radioCombineInterval = CByte(comboCombineTime.SelectedIndex)
        ' Same 0/1/2 mapping that Load reads.
        If radioAM.Checked Then My.Settings.radioAMFM = 0
        If radioFM.Checked Then My.Settings.radioAMFM = 1
        If radioNBFM.Checked Then My.Settings.radioAMFM = 2

        My.Settings.radioSetRefLevel = chkSetRefLevel.Checked
        My.Settings.radioRefLevel = updnRefLevel.Value

        My.Settings.Save()
    End Sub

#End Region
#Region "Audio Mute"
    Private Sub chkPlayAudio_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPlayAudio.CheckedChanged
        ' Because this follows the checkbox, toggling it during a stream changes muting live.
        rsm.AudioMute = Not chkPlayAudio.Checked
    End Sub
#End Region
#Region "Sweep Methods"
    Private Sub txtFrequency_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFrequency.KeyPress
        ' All three frequency boxes share KeyPressEventHandler, so they filter keys the same way.
        KeyPressEventHandler(e, txtFrequency, lblFrequencyUnits)
    End Sub
    Private Sub txtStartFreq_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtStartFreq.KeyPress
        KeyPressEventHandler(e, txtStartFreq, lblStartFreqUnits)
    End Sub
    Private Sub txtStopFreq_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtStopFreq.KeyPress
        KeyPressEventHandler(e, txtStopFreq, lblStopFreqUnits)
    End Sub
    ''' <summary>
    ''' k, m or g in either case is swallowed and only sets the unit label; typing "M" into "101.5"
    ''' leaves the text as it is and shows MHz. Otherwise backspace, digits, and one decimal
    ''' separator are allowed through.
    ''' </summary>
    Private Sub KeyPressEventHandler(e As KeyPressEventArgs, txt As TextBox, lbl As Label)
        If e.KeyChar = "k"c OrElse e.KeyChar = "K"c Then
            lbl.Text = "kHz"
            e.Handled = True
        ElseIf e.KeyChar = "m"c OrElse e.KeyChar = "M"c Then
            lbl.Text = "MHz"
            e.Handled = True
        ElseIf e.KeyChar = "g"c OrElse e.KeyChar = "G"c Then
            lbl.Text = "GHz"
            e.Handled = True
        Else
            Dim bHandled As Boolean
            If e.KeyChar = Chr(Keys.Back) Then
                bHandled = True
            ElseIf e.KeyChar > "/"c AndAlso e.KeyChar < ":"c Then
                bHandled = True
            ElseIf e.KeyChar = SystemDot(0) Then
                ' A second separator is refused once the text already contains one.
                bHandled = Not txt.Text.Contains(SystemDot)
            Else
                bHandled = False
            End If
            ' Handled = True discards the key, so any unlisted character never reaches the box.
            e.Handled = Not bHandled
        End If
    End Sub
    ''' <summary>
    ''' Streaming locks the measure and configure groups and the stream-type choices.
    ''' </summary>
    Private Sub EnableForStream(Enable As Boolean)
        gbMeasure.Enabled = Enable
        gbConfigure.Enabled = Enable
        chkCombine.Enabled = Enable
        comboCombineTime.Enabled = Enable
        radioAM.Enabled = Enable
        radioFM.Enabled = Enable
        radioNBFM.Enabled = Enable
    End Sub
    ''' <summary>
    ''' Measuring locks configuration, streaming and the choice of measurement type.
    ''' </summary>
    Private Sub EnableForMeasure(Enable As Boolean)
        gbConfigure.Enabled = Enable
        gbStream.Enabled = Enable
        radioAMModulation.Enabled = Enable
        radioFMDeviation.Enabled = Enable
    End Sub
    ''' <summary>
    ''' Sweeping locks the stream and measure groups and the hostname box, leaving the sweep range
    ''' editable.
    ''' </summary>
    Private Sub EnableForSweep(Enable As Boolean)
        gbStream.Enabled = Enable
        gbMeasure.Enabled = Enable
        txtHostname.Enabled = Enable
    End Sub

    ''' <summary>
    ''' Keeps the sweep loop in bttnRFSweep_Click running until a second click or a Cancel clears
    ''' it.
    ''' </summary>
    Private SweepLoop As Boolean = False
    ''' <summary>
    ''' A second click while sweeping clears SweepLoop, and the first invocation's loop exits after
    ''' its DoEvents. Each pass re-sends the range and reference level, so edits take effect on the
    ''' next sweep.
    ''' </summary>
    Private Sub bttnRFSweep_Click(sender As System.Object, e As System.EventArgs) Handles bttnRFSweep.Click
        Dim lPing As Integer
        If SweepLoop Then
            SweepLoop = False
            EnableForSweep(True)
            bttnRFSweep.ImageIndex = bttnRFSweep.ImageList.Images.IndexOfKey("PlayHS.png")
        Else
            rsm.URL = txtHostname.Text
            SweepLoop = True
            EnableForSweep(False)
            bttnRFSweep.ImageIndex = bttnRFSweep.ImageList.Images.IndexOfKey("StopHS.png")
            rsm.URL = txtHostname.Text
            rsm.AntennaPort = CType(updnAntennaPort.Value, Integer)
            While SweepLoop
                lPing = rsm.Ping(3000)
                ' A reply time from 0 to 2999 ms counts as reachable. Any other value asks the
                ' user to Retry, which keeps looping, or Cancel, which ends the sweep.
                If lPing < 3000 AndAlso lPing > -1 Then
                    rsm.Sweeping = True
                    rsm.StartFrequency = txtStartFreq.Text & " " & lblStartFreqUnits.Text
                    rsm.StopFrequency = txtStopFreq.Text & " " & lblStopFreqUnits.Text
                    If chkSetRefLevel.Checked Then rsm.ReferenceLevel = updnRefLevel.Text
                    ' The trace is read back and handed straight to the graph control.
                    sweepGraph1.strTraceData = rsm.Trace  ' Update graph control
                Else
                    If MessageBox.Show("No response from remote analyzer." & Chr(13) & "Please check hostname.", "Monitor not reachable", MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Cancel Then
                        SweepLoop = False
                        EnableForSweep(True)
                        bttnRFSweep.ImageIndex = bttnRFSweep.ImageList.Images.IndexOfKey("PlayHS.png")
                    End If
                End If
                Application.DoEvents()
            End While
        End If
    End Sub
    ''' <summary>
    ''' Leaving either range box pushes the new range to the instrument immediately.
    ''' </summary>
    Private Sub UpdateSweepParams(sender As Object, e As EventArgs) Handles txtStartFreq.LostFocus, txtStopFreq.LostFocus
        rsm.URL = txtHostname.Text
        rsm.AntennaPort = CType(updnAntennaPort.Value, Integer)
        rsm.StartFrequency = txtStartFreq.Text & " " & lblStartFreqUnits.Text
        rsm.StopFrequency = txtStopFreq.Text & " " & lblStopFreqUnits.Text
    End Sub
    Private Sub sweepGraph1_MarkerClick(Frequency As String) Handles sweepGraph1.MarkerClick
        Dim lFreq As Long = CLng(Sam.FrequencyValue(Frequency, Nothing))
        ' Above 1 MHz the clicked frequency is rounded to 100 kHz steps. For example, 101537000
        ' gives CInt(1015.37) = 1015, which is 101500000. CInt rounds exact halves to even.
        If lFreq > 1000000 Then
            lFreq = 100000L * CInt(lFreq / 100000)
        End If
        Dim ValueAndUnits() As String = Sam.FormatFrequency(lFreq).Split(" "c)
        txtFrequency.Text = ValueAndUnits(0)
        ' The unit label changes only when the formatted text contains a unit.
        If ValueAndUnits.Length > 1 Then lblFrequencyUnits.Text = ValueAndUnits(1).Trim
    End Sub

    Private Sub lvMeasureResults_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lvMeasureResults.KeyDown
        ' Delete removes the row only when exactly one is selected.
        If e.KeyCode <> Keys.Delete Then Exit Sub
        If lvMeasureResults.SelectedItems.Count <> 1 Then Exit Sub
        lvMeasureResults.SelectedItems(0).Remove()
    End Sub

    Private Sub bttnSave_Click(sender As System.Object, e As System.EventArgs) Handles bttnSave.Click
        Dim dlgBox As New SaveFileDialog, sSaveString As String
        dlgBox.DefaultExt = "*.csv"
        dlgBox.Filter = "CSV files (*.csv)|*.csv|All file types|*.*"
        dlgBox.FilterIndex = 1
        dlgBox.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        dlgBox.OverwritePrompt = True
        If dlgBox.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' Writes a header row and then each result row, with fields separated by tabs and rows
        ' ending in CRLF.
        sSaveString = "Measurement Type" & vbTab & "Center Frequency" & vbTab & "Measurement Result" & vbCrLf
        For Each lvi As ListViewItem In lvMeasureResults.Items
            sSaveString &= lvi.SubItems(0).Text
            For sub1 As Integer = 1 To lvi.SubItems.Count - 1
                sSaveString &= vbTab & lvi.SubItems(sub1).Text
            Next
            sSaveString &= vbCrLf
        Next
        System.IO.File.WriteAllText(dlgBox.FileName, sSaveString)
    End Sub

    Private Sub lblFrequencyUnits_Click(sender As System.Object, e As System.EventArgs) Handles lblFrequencyUnits.Click
        Dim lbl As Label = DirectCast(sender, Label)
        ' The clicked label is kept in the menu's Tag before the menu opens below it. The graph
        ' range is then resynchronised from the start and stop boxes.
        menuFreqUnits.Tag = sender
        menuFreqUnits.Show(gbConfigure.PointToScreen(New Point(lbl.Left, lbl.Top + lbl.Height)))
        sweepGraph1.StartFrequency = CType(Sam.FrequencyValue(txtStartFreq.Text & " " & lblStartFreqUnits.Text, Nothing), Long)
        sweepGraph1.StopFrequency = CType(Sam.FrequencyValue(txtStopFreq.Text & " " & lblStopFreqUnits.Text, Nothing), Long)
    End Sub

    Private Sub kHzToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles kHzToolStripMenuItem.Click
        menuFreqUnits.Tag = "kHz"
    End Sub
    Private Sub mHzToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles mHzToolStripMenuItem.Click
        menuFreqUnits.Tag = "MHz"
    End Sub
    Private Sub gHzToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles gHzToolStripMenuItem.Click
        menuFreqUnits.Tag = "GHz"
    End Sub

    Private Sub txtStartFreq_Leave(sender As System.Object, e As System.EventArgs)
        sweepGraph1.StartFrequency = CType(Sam.FrequencyValue(txtStartFreq.Text & " " & lblStartFreqUnits.Text, Nothing), Long)
    End Sub

    Private Sub txtStopFreq_Leave(sender As Object, e As EventArgs)
        sweepGraph1.StopFrequency = CType(Sam.FrequencyValue(txtStopFreq.Text & " " & lblStopFreqUnits.Text, Nothing), Long)
    End Sub

    Private Sub sweepGraph1_MouseEnter(sender As Object, e As EventArgs) Handles sweepGraph1.MouseEnter
        ' Resynchronises the graph's range with the start and stop boxes whenever the pointer
        ' enters the graph.
        sweepGraph1.StartFrequency = CType(Sam.FrequencyValue(txtStartFreq.Text & " " & lblStartFreqUnits.Text, Nothing), Long)
        sweepGraph1.StopFrequency = CType(Sam.FrequencyValue(txtStopFreq.Text & " " & lblStopFreqUnits.Text, Nothing), Long)
    End Sub

    Private Sub chkSetRefLevel_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSetRefLevel.CheckedChanged
        ' Checking the box sends the current level to both the instrument and the graph;
        ' unchecking only disables the up-down.
        updnRefLevel.Enabled = chkSetRefLevel.Checked
        If chkSetRefLevel.Checked Then
            rsm.URL = txtHostname.Text
            rsm.ReferenceLevel = updnRefLevel.Text
            sweepGraph1.ReferenceLevel = CSng(updnRefLevel.Value)
        End If
    End Sub

    Private Sub updnAntennaPort_ValueChanged(sender As System.Object, e As System.EventArgs) Handles updnAntennaPort.ValueChanged
        ' Every change is pushed to the instrument at once.
        rsm.AntennaPort = CType(updnAntennaPort.Value, Integer)
    End Sub

    Private Sub radioAMModulation_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radioAMModulation.CheckedChanged
        ' Clearing applies only to FM deviation, so AM mode disables it.
        bttnClear.Enabled = Not radioAMModulation.Checked
    End Sub

    Private Sub txtHostname_LostFocus(sender As Object, e As EventArgs) Handles txtHostname.LostFocus
        ' Updates the setting in memory; it is written to disk by My.Settings.Save in FormClosing.
        My.Settings.radioHostname = txtHostname.Text
    End Sub

    Private Sub updnRefLevel_ValueChanged(sender As System.Object, e As System.EventArgs) Handles updnRefLevel.ValueChanged
        ' Level changes reach the instrument and the graph only while manual level is checked.
        If chkSetRefLevel.Checked Then
            rsm.ReferenceLevel = updnRefLevel.Text
            sweepGraph1.ReferenceLevel = CSng(updnRefLevel.Value)
        End If
    End Sub
    ''' <summary>
    ''' AM and narrow FM force 16-bit and lock both bit-depth choices.
    ''' </summary>
    Private Sub radioNB_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radioAM.CheckedChanged, radioNBFM.CheckedChanged
        radio16Bit.Checked = True
        radio8Bit.Enabled = False
        radio16Bit.Enabled = False
    End Sub
    Private Sub radioFM_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radioFM.CheckedChanged
        ' Restores the bit depth last chosen under FM from radio16Bit.Tag. CBool(Nothing) is
        ' False, so with nothing recorded FM starts at 8-bit.
        radio16Bit.Checked = CBool(radio16Bit.Tag)
        radio8Bit.Checked = Not radio16Bit.Checked
        radio8Bit.Enabled = True
        radio16Bit.Enabled = True
    End Sub
    Private Sub radio8Bit_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radio8Bit.CheckedChanged
        ' Records whether 16-bit was chosen while FM was selected, which radioFM_CheckedChanged
        ' reads back.
        radio16Bit.Tag = radioFM.Checked And radio16Bit.Checked
    End Sub
#End Region

#Region "Delegates"
    ''' <summary>
    ''' Matches StreamStopped's signature so Invoke can marshal the event onto the UI thread.
    ''' </summary>
    Private Delegate Sub StreamStoppedDelegate(ByVal Why As VisionAPI.RSM.NoStreaming)
#End Region

End Class
