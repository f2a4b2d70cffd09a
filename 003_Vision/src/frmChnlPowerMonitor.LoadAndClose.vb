' Keeps the monitor's user settings in the current user's registry key Software\Vision\CPM, and
' handles marker placement and saving the configuration. Load reads each setting back, using the
' field's current value as the default, then restores the window and column layout. Load can also
' reload the last .cpc configuration or one named on the command line, and can schedule an
' automatic run through timerRun. Closing writes the same settings back by the same value names,
' so a name change must be made in both places. Option Compare Text makes every string "=" here
' case-insensitive, including the enum-name matches in Load.
Option Compare Text

Imports Microsoft.Win32
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Timers

Imports System.Threading
Partial Public Class frmChnlPowerMonitor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raises the stop-listening flag first, then writes every setting, and only after that stops a
    ''' running sweep.
    ''' </summary>
    Private Sub frmChnlPowerMonitor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
        Handles Me.FormClosing

        CPM_Module.CPMStopListening = True

        Dim objreg As RegistryKey

        'Allow program to run on Widows 7
        Registry.CurrentUser.CreateSubKey("Software\Vision\CPM").Close()

        ' CreateSubKey beforehand makes sure the key exists, so opening it for writing can
        ' succeed; the IsNothing check skips all writes if it still cannot be opened.
        objreg = Registry.CurrentUser.OpenSubKey("Software\Vision\CPM", True)

        If Not IsNothing(objreg) Then
            objreg.SetValue("ConfigFile", Me.strFilename)
            objreg.SetValue("SweepInterval", updnInterval.Value)
            objreg.SetValue("Delimiter", Me.Delimiter)
            ' Non-integer values such as enums and Booleans are written through SetValue as their
            ' text, e.g. the enum name. Load compares against these names, so renaming an enum
            ' member drops the stored choice.
            objreg.SetValue("Trigger", Me.Trigger)
            objreg.SetValue("SaveGPS", boolSaveGPS)
            objreg.SetValue("Trace", BoolSaveTraces)
            objreg.SetValue("ReloadCPC", boolReloadCPC)
            objreg.SetValue("AutoRunWaitPeriod", AutoRunWaitPeriod)
            objreg.SetValue("FileSavePeriod", FileSavePeriod)
            objreg.SetValue("FileSavetrigger", FileSaveTrigger)

            objreg.SetValue("AutoSaveValue", iRSSIValue)
            objreg.SetValue("AutoSaveRSSI", AutoSaveRSSI)

            ' An ImageFormat is stored as its ToString text, which Load compares against each
            ' standard format's ToString.
            objreg.SetValue("AutoSaveFormat", AutoSaveFormat)

            objreg.SetValue("MinFreeSpace", DiskSpaceMinimumBytes)
            objreg.SetValue("MaxFileSize", MaxFileSizeBytes)
            objreg.SetValue("OutputPath", OutputPath)
            objreg.SetValue("FileViewer", FileViewer)

            objreg.SetValue("PlaySound", boolPlaySound)

            ' Widths are joined with spaces, e.g. "120 80 0 64"; Load applies them only when the
            ' count equals the current column count.
            Dim colString As String = ""
            For i As Integer = 0 To blvChannelList.Columns.Count - 1
                colString &= blvChannelList.Columns(i).Width.ToString() & " "
            Next i
            objreg.SetValue("ColWidths", colString.Trim())

            ' Size and position are saved only from the Normal state, so a minimized or maximized
            ' window does not overwrite the restore bounds.
            If Me.WindowState = FormWindowState.Normal Then
                objreg.SetValue("WindowHeight", Me.Height)
                objreg.SetValue("WindowWidth", Me.Width)
                objreg.SetValue("WindowTop", Me.Top)
                objreg.SetValue("WindowLeft", Me.Left)
            End If

            objreg.Close()
        End If
        ' Stopping goes through the Run/Stop button's click, reusing its handler rather than
        ' duplicating its logic.
        If boolRunning Then bttnRunStop.PerformClick()

    End Sub

    ''' <summary>
    ''' Places marker 1 (Ctrl) or marker 2 (Shift) on the channel whose sweep graph is under the
    ''' cursor, but only when the key is pressed while the left mouse button is held.
    ''' </summary>
    Private Sub frmChnlPowerMonitor_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles Me.KeyDown

        If radioShowSweep.Checked Then

            If (e.KeyCode = Keys.ControlKey OrElse e.KeyCode = Keys.ShiftKey) AndAlso (Control.MouseButtons = MouseButtons.Left) Then

                Try
                    Dim clickPoint As Point = Me.PointToClient(Cursor.Position)
                    Dim GraphRow As Integer
                    Dim GraphColumn As Integer
                    Dim CellHeight As Integer
                    Dim CellWidth As Integer

                    ' getChannelIndex fills row, column and cell size by reference. Y is measured
                    ' up from the bottom of the clicked cell below Panel1. For example, row 1,
                    ' cell height 200, click Y 350 and Panel1 height 50 give 2*200 - 300 = 100.
                    Dim ChannelIndex As Integer = getChannelIndex(clickPoint, GraphRow, GraphColumn, CellHeight, CellWidth)

                    'Graph coordinates
                    Dim GraphYPos As Integer = (GraphRow + 1) * CellHeight - (clickPoint.Y - Panel1.Height)
                    ' X is relative to the left edge of the clicked graph column. For example,
                    ' GraphColumn 2, CellWidth 300 and click X 650 give 50.
                    Dim GraphXPos As Integer = clickPoint.X - GraphColumn * CellWidth

                    ' Out-of-range indices, including a negative one, are ignored.
                    If ChannelIndex >= 0 AndAlso ChannelIndex < blvChannelList.Items.Count Then

                        ' The click must lie inside the plot area: vertically between GraphTop and
                        ' GraphTop+GraphHeight above the cell bottom, and horizontally past
                        ' GraphLeft and 4 px short of the cell's right edge.
                        If (GraphYPos > CellHeight - GraphHeight - GraphTop) AndAlso _
                        (GraphYPos < CellHeight - GraphTop) _
                        And (GraphXPos > GraphLeft) AndAlso (GraphXPos < CellWidth - 4) Then

                            ' The frequency comes from the coordinate label's text before the
                            ' first comma, not from the click position, so it is whatever that
                            ' label last showed.
                            Dim strFreq As String = lblGraphCoordinates.Text.Split(",")(0)
                            Dim FreqMHz As Double = GetFrequency(strFreq) / MHz

                            If e.KeyCode = Keys.ControlKey Then
                                ' The value is stored in MHz with five decimals, e.g. 915000000 Hz
                                ' becomes "915.00000" when MHz is one million.
                                blvChannelList.Items(ChannelIndex).SubItems(Me.bcolMarker1Freq.DisplayIndex).Text = FreqMHz.ToString("F5")
                            ElseIf e.KeyCode = Keys.ShiftKey Then
                                blvChannelList.Items(ChannelIndex).SubItems(Me.bcolMarker2Freq.DisplayIndex).Text = FreqMHz.ToString("F5")
                            End If

                            'Redraw on click, either on single graph or on all graphs
                            If Not boolRunning Then
                                ' When running, the redraw is left to the sweep; otherwise the
                                ' graphs are repainted at once so the new marker shows.
                                Using g As Graphics = Me.CreateGraphics()
                                    RedrawGraphs(g)
                                End Using
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' Any failure is written to the console with the method name and otherwise
                    ' ignored, so a bad key press never reaches the user.
                    Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Order matters: the output directory is made before the registry may replace OutputPath, and
    ''' saved column widths are applied after the defaults are recorded.
    ''' </summary>
    Friend Sub frmChnlPowerMonitor_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load

        MenuStrip1.SendToBack()

        If Not Directory.Exists(OutputPath) Then
            Directory.CreateDirectory(OutputPath)
        End If

        ' The trailing backslash is appended after the directory check; a registry value replaces
        ' it only when that directory exists.
        OutputPath &= "\"

        Dim objreg As RegistryKey

        Text = System.Windows.Forms.Application.ProductName & " - " & System.Windows.Forms.Application.ProductVersion
        Me.SetListviewRowHeight(20)

        ' Each width is floored at 64, e.g. a 40-px designer column records 64; defaultWidths
        ' keeps these as the reset values.
        ReDim ColumnWidths(Me.blvChannelList.Columns.Count - 1)
        ReDim Me.defaultWidths(Me.blvChannelList.Columns.Count - 1)
        For i As Integer = 0 To Me.blvChannelList.Columns.Count - 1
            Me.ColumnWidths(i) = Math.Max(Me.blvChannelList.Columns(i).Width, 64)
            Me.defaultWidths(i) = Me.ColumnWidths(i)
        Next i

        Registry.CurrentUser.CreateSubKey("Software\Vision\CPM").Close()
        ' Opened read-only. Each GetValue falls back to the field's current value, so a missing
        ' entry leaves that field as it was.
        objreg = Registry.CurrentUser.OpenSubKey("Software\Vision\CPM", False)

        If Not IsNothing(objreg) Then
            strFilename = objreg.GetValue("ConfigFile", strFilename)

            ' NumericUpDown rejects a value outside its Minimum..Maximum range with an exception.
            updnInterval.Value = objreg.GetValue("SweepInterval", updnInterval.Value)
            Dim strDelimiter As String = objreg.GetValue("Delimiter", Delimiter)
            ' Mono's registry file gives a lone tab back as an empty string; the current delimiter
            ' is then kept.
            If strDelimiter.Length > 0 Then Delimiter = strDelimiter
            ' A stored name matching no SaveTrigger member leaves Trigger unchanged.
            Dim str As String = objreg.GetValue("Trigger", Me.Trigger)
            If str = CMPSam.SaveTrigger.AllResults.ToString Then Me.Trigger = CMPSam.SaveTrigger.AllResults
            If str = CMPSam.SaveTrigger.FailsOnly.ToString Then Me.Trigger = CMPSam.SaveTrigger.FailsOnly
            If str = CMPSam.SaveTrigger.None.ToString Then Me.Trigger = CMPSam.SaveTrigger.None

            BoolSaveTraces = objreg.GetValue("Trace", BoolSaveTraces)
            boolSaveGPS = objreg.GetValue("SaveGPS", boolSaveGPS)
            boolReloadCPC = objreg.GetValue("ReloadCPC", boolReloadCPC)

            AutoRunWaitPeriod = CLng(objreg.GetValue("AutoRunWaitPeriod", AutoRunWaitPeriod))

            Dim strfilesave As String = objreg.GetValue("FileSavetrigger", FileSaveTrigger)
            ' Any value other than "FileSize" selects FileTime.
            If strfilesave = "FileSize" Then FileSaveTrigger = FileSaveTriggers.FileSize Else FileSaveTrigger = FileSaveTriggers.FileTime

            Me.iRSSIValue = objreg.GetValue("AutoSaveValue", iRSSIValue)
            FileSavePeriod = objreg.GetValue("FileSavePeriod", FileSavePeriod)

            AutoSaveRSSI = objreg.GetValue("AutoSaveRSSI", AutoSaveRSSI)

            ' An unrecognised format name keeps the current AutoSaveFormat.
            str = objreg.GetValue("AutoSaveFormat", AutoSaveFormat.ToString)
            If str = ImageFormat.Png.ToString Then AutoSaveFormat = ImageFormat.Png
            If str = ImageFormat.Jpeg.ToString Then AutoSaveFormat = ImageFormat.Jpeg
            If str = ImageFormat.Gif.ToString Then AutoSaveFormat = ImageFormat.Gif
            If str = ImageFormat.Bmp.ToString Then AutoSaveFormat = ImageFormat.Bmp

            DiskSpaceMinimumBytes = objreg.GetValue("MinFreeSpace", DiskSpaceMinimumBytes)
            MaxFileSizeBytes = objreg.GetValue("MaxFileSize", MaxFileSizeBytes)

            str = objreg.GetValue("OutputPath", OutputPath)
            If Directory.Exists(str) Then OutputPath = str

            str = objreg.GetValue("FileViewer", FileViewer)
            If str = CMPSam.FileViewers.InternalViewer.ToString Then FileViewer = CMPSam.FileViewers.InternalViewer
            If str = CMPSam.FileViewers.VisionFileViewer.ToString Then FileViewer = CMPSam.FileViewers.VisionFileViewer

            ' The checkbox is set rather than boolPlaySound directly.
            chkPlaySound.Checked = objreg.GetValue("PlaySound", boolPlaySound)

            ' The stored bounds are applied first and then clamped. The screen containing the
            ' top-left corner is found again after each adjustment.
            Me.Height = objreg.GetValue("WindowHeight", Me.Height)
            Me.Width = objreg.GetValue("WindowWidth", Me.Width)
            Me.Top = objreg.GetValue("WindowTop", Me.Top)
            Me.Left = objreg.GetValue("WindowLeft", Me.Left)

            Dim topLeftToCheck As New Point(Me.Left, Me.Top)
            ' For example, a screen bottom of 1080, a height of 600 and a saved Top of 700 give
            ' Top 500. Only the bottom and right edges are pulled back.
            If Me.Top > Screen.GetBounds(topLeftToCheck).Bottom - Me.Height Then
                Me.Top = Screen.GetBounds(topLeftToCheck).Bottom - Me.Height
            End If

            topLeftToCheck = New Point(Me.Left, Me.Top)
            If Me.Left > Screen.GetBounds(topLeftToCheck).Right - Me.Width Then
                Me.Left = Screen.GetBounds(topLeftToCheck).Right - Me.Width
            End If

            ' Trace, limit, marker and pass-count columns are hidden by zero width. Saved widths
            ' applied next can show them again.
            Me.blvChannelList.SuspendLayout()
            Me.blvChannelList.BeginUpdate()
            Me.blvChannelList.Columns(Me.bcolTraceMode.DisplayIndex).Width = 0
            Me.blvChannelList.Columns(Me.bcolTraceCount.DisplayIndex).Width = 0
            Me.blvChannelList.Columns(Me.bcolLowerLimit.DisplayIndex).Width = 0
            Me.blvChannelList.Columns(Me.bcolUpperLimit.DisplayIndex).Width = 0
            Me.blvChannelList.Columns(Me.bcolMarker1Freq.DisplayIndex).Width = 0
            Me.blvChannelList.Columns(Me.bcolMarker1Power.DisplayIndex).Width = 0
            Me.blvChannelList.Columns(Me.bcolDeltaMarker1Freq.DisplayIndex).Width = 0
            Me.blvChannelList.Columns(Me.bcolDeltaMarker1Power.DisplayIndex).Width = 0
            Me.blvChannelList.Columns(Me.bcolMarker2Freq.DisplayIndex).Width = 0
            Me.blvChannelList.Columns(Me.bcolMarker2Power.DisplayIndex).Width = 0
            Me.blvChannelList.Columns(Me.bcolDeltaMarker2Freq.DisplayIndex).Width = 0
            Me.blvChannelList.Columns(Me.bcolDeltaMarker2Power.DisplayIndex).Width = 0
            Me.blvChannelList.Columns(Me.bcolPassCount.DisplayIndex).Width = 0

            ' A missing value yields one empty entry, so the count check fails and the defaults
            ' stay. Entries that fail to parse are skipped one by one.
            Dim strwidths() As String = CStr(objreg.GetValue("ColWidths", "")).Split(" ")
            If strwidths.Length = blvChannelList.Columns.Count Then
                For i As Integer = 0 To strwidths.Length - 1
                    Dim iwidth As Integer
                    If i < blvChannelList.Columns.Count AndAlso Integer.TryParse(strwidths(i), iwidth) Then
                        Me.ColumnWidths(i) = iwidth
                        Me.blvChannelList.Columns(i).Width = iwidth
                    End If
                Next
            End If

            objreg.Close()
        End If
        Me.blvChannelList.ResumeLayout()
        Me.blvChannelList.EndUpdate()

        lblFilename.Text = System.Windows.Forms.Application.ProductName & " - Version: " & System.Windows.Forms.Application.ProductVersion & " - " & My.Application.Info.Copyright

        'Free space
        timerFreeSpace_Tick(sender, e)

        ' Only runs when reloading is enabled and the saved configuration file still exists.
        If boolReloadCPC Then
            If File.Exists(strFilename) Then

                ' A .cpc path given on the command line takes precedence over the saved file. It
                ' is only checked when the saved file exists, and the whole argument string, less
                ' surrounding spaces and quotes, must be the path.
                Dim cmdFile As String = Command().Trim().Trim(""""c)
                ' The check is for "cpc" with no dot, compared in lower case. For example, a
                ' quoted argument "C:\cfg\a.cpc" is trimmed to C:\cfg\a.cpc and loaded.
                If cmdFile.ToLower().EndsWith("cpc") _
                    AndAlso File.Exists(cmdFile) Then

                    Me.LoadConfigFile(cmdFile)

                Else
                    Me.LoadConfigFile(strFilename)

                    'Will automatically run cpc if parameters "/run W" is parsed on to executable where W is number of wait or pause seconds
                    'prior to running.
                    If Command().Length > 0 _
                        AndAlso Command().ToLower.Contains("/run") Then

                        ' For example, "/run  5" collapses to "/run 5", giving a 5-second wait and
                        ' a 5000 ms interval. Any other argument shape keeps the registry wait,
                        ' and the timer still starts.
                        Dim args() As String = Command().Replace("  ", " ").Split(" ")
                        If args.Length = 2 AndAlso IsNumeric(args(1)) Then
                            Integer.TryParse(args(1), AutoRunWaitPeriod)
                            ' The wait is clamped so that a value below 1 becomes 1 and anything
                            ' over 3600 becomes 3600.
                            If AutoRunWaitPeriod < 1 Then AutoRunWaitPeriod = 1
                            If AutoRunWaitPeriod > 3600 Then AutoRunWaitPeriod = 3600
                        End If

                        timerRun.Interval = 1000 * AutoRunWaitPeriod
                        timerRun.Start()
                    End If
                End If

            End If
        End If

        ' Runs last so that button states reflect whatever configuration was loaded.
        Me.SetButtonEnabled()
    End Sub

    ''' <summary>
    ''' The dialog starts in the user's Documents folder and appends .cpc when no extension is
    ''' typed. Cancelling saves nothing.
    ''' </summary>
    Friend Sub bttnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles bttnSave.Click, SaveConfigurationToolStripMenuItem.Click

        Dim SaveFileDialog1 As New SaveFileDialog
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.DefaultExt = ".cpc"
        SaveFileDialog1.Filter = "Channel power configuration files (*.cpc)|*.cpc|All files|*.*"
        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Me.SaveConfigFile(SaveFileDialog1.FileName)
        End If
    End Sub

End Class
