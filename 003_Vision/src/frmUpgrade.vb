Imports Microsoft.Win32

''' <summary>
''' Form that asks the update server for a release file, compares the version parsed from it with
''' the running build, downloads the installer to the desktop on request and then launches it.
''' UpgradeFilename is set by UpdateIsAvailable and read later by the Download and Install handlers.
''' </summary>
Public Class frmUpgrade
    ''' <summary>
    ''' Filled from the "Current" line of the release file during UpdateIsAvailable, and stays empty
    ''' if no such line exists.
    ''' </summary>
    Dim UpgradeFilename As String = ""
    Dim InstallFilename As String = ""
    ''' <summary>
    ''' Serves as a local temp path for the release notes and the release file, but as the remote
    ''' URL while the installer download runs.
    ''' </summary>
    Dim DownloadFile As String = ""
    ''' <summary>
    ''' Minimum number of days CheckTime requires since the last recorded check.
    ''' </summary>
    Dim WaitTime As Integer = 14
    ''' <summary>
    ''' Shared with the download worker thread, which sets it on failure; UpdateIsAvailable resets
    ''' it to False at the start of each check.
    ''' </summary>
    Dim ErrorGettingUpdate As Boolean = False

    Private Sub frmUpgrade_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim NewVersionIsAvailable As Boolean
        ' The check runs synchronously during Load, so the form waits for the server before it
        ' appears.
        NewVersionIsAvailable = UpdateIsAvailable()
        ' Install stays disabled until a download has put the file on the desktop.
        LinkLabelInstall.Enabled = False
        LinkLabelReleaseNotes.Enabled = NewVersionIsAvailable
        LinkLabelDownload.Enabled = NewVersionIsAvailable
        If NewVersionIsAvailable Then
            lblStatus.Text = "New version available. To upgrade, click 'Download'."
        Else
            ' Set only when the release file could not be fetched or parsed, which separates an
            ' error from an up-to-date install.
            If ErrorGettingUpdate Then
                lblStatus.ForeColor = Color.Red
                lblStatus.Text = "Error reaching the Rendalor Software Update service."
            Else
                lblStatus.Text = "Installed version is up to date. No action necessary."
            End If
        End If
    End Sub

    Private Sub LinkLabelReleaseNotes_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelReleaseNotes.LinkClicked
        Dim webClient As New System.Net.WebClient
        ' Saved in the temp folder over any earlier copy, then opened with the default handler for
        ' the file type.
        DownloadFile = IO.Path.GetTempPath() & "MX280001A_RevisionHistory.pdf"
        webClient.DownloadFile("https://updates.example/en-us/MX280001A_RevisionHistory.pdf", DownloadFile)
        Process.Start(DownloadFile)
    End Sub

    Private Sub LinkLabelDownload_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelDownload.LinkClicked
        Dim DownloadThread As System.Threading.Thread
        lblStatus.Text = "Downloading "
        ' Every half second the timer appends a marker, which shows progress while the worker
        ' thread downloads.
        Timer1.Interval = 500
        Timer1.Start()
        lblStatus.Refresh()
        ' The installer keeps its server name on the desktop, and the Install handler rebuilds the
        ' same path.
        InstallFilename = My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & UpgradeFilename
        DownloadFile = "https://updates.example/en-us/" & UpgradeFilename
        DownloadThread = New System.Threading.Thread(AddressOf DownloadAFile)
        DownloadThread.Start()
        ' Pumps messages so the timer ticks and the form repaints, and the handler does not return
        ' until the thread ends.
        Do
            Application.DoEvents()
        Loop While DownloadThread.IsAlive
        ' File existence, not the error flag, decides the links, so a failed download leaves
        ' Download enabled.
        LinkLabelInstall.Enabled = IO.File.Exists(InstallFilename)
        LinkLabelDownload.Enabled = Not IO.File.Exists(InstallFilename)
        Timer1.Stop()
        If ErrorGettingUpdate Then
            lblStatus.Text = "Error reaching the Rendalor Software Update service."
        Else
            lblStatus.Text = "Download complete. Click Install to continue."
        End If
    End Sub

    Private Sub LinkLabelInstall_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelInstall.LinkClicked
        Dim FileToExecute As String = My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & UpgradeFilename
        ' On OK the installer starts and End stops this application at once.
        If MsgBox("Program will close and the new version installed.", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Upgrade Vector Signal Analysis") = vbOK Then
            Process.Start(FileToExecute)
            End
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' "Downloading " has 12 characters, so the text passes 44 after 33 markers (about 16.5
        ' seconds) and then restarts.
        If lblStatus.Text.Length > 44 Then
            lblStatus.Text = "Downloading "
        End If
        lblStatus.Text &= "»"
        lblStatus.Refresh()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread, using DownloadFile as the URL and InstallFilename as the target.
    ''' </summary>
    Private Sub DownloadAFile()
        Dim webClient As New System.Net.WebClient
        Try
            webClient.DownloadFile(DownloadFile, InstallFilename)
        Catch ex As Exception
            ErrorGettingUpdate = True
            Console.WriteLine("20. " & ex.Message)
        End Try
        webClient.Dispose()
    End Sub

    ''' <summary>
    ''' Returns True once at least WaitTime days have passed since the time stored under the current
    ''' user's key; any registry error gives False.
    ''' </summary>
    Friend Function CheckTime() As Boolean
        Dim LastTime As Date
        Dim rk As RegistryKey
        Dim TestPassed As Boolean = False
        Try
            ' Creating the key first means OpenSubKey finds it on a first run.
            My.Computer.Registry.CurrentUser.CreateSubKey("Software\Rendalor\MX280001A")
            rk = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Rendalor\MX280001A", False)
            ' With no stored value the default is 14 days ago, so a first check passes. DateSerial
            ' rolls a negative day back into the previous month, so the 5th minus 14 works.
            LastTime = rk.GetValue("LastUpdateCheck", DateSerial(Now.Year, Now.Month, Now.Day - 14))
            rk.Close()
            TestPassed = DateDiff(DateInterval.Day, LastTime, Now) >= WaitTime
        Catch ex As Exception
            Console.WriteLine("18. " & ex.Message)
        End Try
        Return TestPassed
    End Function

    ''' <summary>
    ''' Stores the current time as the last check, and returns False if the registry write fails.
    ''' </summary>
    Friend Function SetTime() As Boolean
        Dim rk As RegistryKey
        Dim TestPassed As Boolean = True
        Try
            My.Computer.Registry.CurrentUser.CreateSubKey("Software\Rendalor\MX280001A")
            rk = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Rendalor\MX280001A", True)
            rk.SetValue("LastUpdateCheck", Now)
            rk.Close()
        Catch ex As Exception
            TestPassed = False
            Console.WriteLine("19. " & ex.Message)
        End Try
        Return TestPassed
    End Function

    Friend Function UpdateIsAvailable() As Boolean
        Dim FileLines As String()
        Dim linePtr As String
        Dim InstalledVersion As System.Version
        Dim InstalledLevel, ReleaseLevel As Long
        Dim VersionResult As Boolean = False

        InstalledVersion = New System.Version(My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)
        ' Packs the version into one number, e.g. 2.5.31 gives 200000 + 5000 + 31 = 205031; the
        ' ordering holds while minor stays below 100 and build below 1000.
        InstalledLevel = (100000 * InstalledVersion.Major) + (1000 * InstalledVersion.Minor) + InstalledVersion.Build
        ReleaseLevel = 0
        lblInstalledVersion.Text = InstalledVersion.Major & "." & InstalledVersion.Minor & "." & InstalledVersion.Build
        VersionResult = False
        ErrorGettingUpdate = False
        Dim webClient As New System.Net.WebClient
        Try
            DownloadFile = IO.Path.GetTempPath() & "MX280001A_Release.txt"
            webClient.DownloadFile("https://updates.example/en-us/MX280001A_Release.txt", DownloadFile)
            FileLines = IO.File.ReadAllLines(DownloadFile)
            For Each linePtr In FileLines
                If linePtr.StartsWith("Current") Then
                    ' Takes the trimmed text after the first colon as the installer name.
                    UpgradeFilename = linePtr.Substring(linePtr.IndexOf( _
                        ":") + 1).Trim()
                    ' Underscores become dots before the split, e.g. "X_v2_5_31.exe" gives X, v2,
                    ' 5, 31 and exe, so the level is 205031.
                    Dim NameSegments As String() = UpgradeFilename.Replace("_", ".").Split("."c)
                    If NameSegments.Length > 2 Then
                        Dim Release As Integer
                        Dim Version As Integer
                        Dim Build As Integer
                        Release = Convert.ToInt32(NameSegments(1).Substring(1))
                        Version = Convert.ToInt32(NameSegments(2))
                        Build = Convert.ToInt32(NameSegments(3))
                        lblReleaseVersion.Text = Release.ToString & "." & Version.ToString & "." & Build.ToString
                        ' When several lines start with "Current", the last one parsed wins.
                        ReleaseLevel = Release * 100000 + Version * 1000 + Build
                    End If
                End If
            Next linePtr
            ' Stays False when no usable line is found, because ReleaseLevel remains 0.
            VersionResult = InstalledLevel < ReleaseLevel
            SetTime()
        Catch ex As Exception
            ' Any download, read or conversion error is reported as no update, with the error flag
            ' set.
            VersionResult = False
            ErrorGettingUpdate = True
        End Try
        webClient.Dispose()
        Return VersionResult
    End Function
End Class
