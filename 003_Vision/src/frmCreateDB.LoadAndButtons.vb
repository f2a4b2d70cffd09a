' Backs the database-creator form's startup and its buttons. DBPath is the shared destination
' folder: it is read from the per-user registry on load, changed by the folder picker or a
' "/create" argument, written back on closing, and joined with DBName to find the database file.
' Loading offers a one-time silent install of a setup program found beside the process. A
' "/create" argument creates the database without user interaction and then closes the form. The
' Create button runs a chain of checks before CreateDB, and both create buttons raise LoadDatabase
' when the file exists afterwards.
Imports System.IO
Imports System.IO.MemoryMappedFiles
Imports Microsoft.Win32
Imports System.Xml.Serialization
Imports ComponentOwl.BetterListView
Imports VB = Microsoft.VisualBasic
Imports System.Text.Json
Imports System.Runtime.CompilerServices

Partial Public Class frmCreateDB
    Inherits System.Windows.Forms.Form

#Region "Class level declarations"

    ''' <summary>
    ''' Carries the full database file path and a flag, which is True from Create-and-Open and False
    ''' from plain Create.
    ''' </summary>
    Public Event LoadDatabase As LoadDatabaseEventHandler

#End Region ' Class level declarations

#Region "Form Initialization Code"
    Private Sub frmCreateDB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Creating the key first means OpenSubKey finds it even on a first run, so the With
            ' block never works on Nothing.
            Registry.CurrentUser.CreateSubKey("Software\Vision\DBCreator").Close()
            With Registry.CurrentUser.OpenSubKey("Software\Vision\DBCreator", False)
                ' When no folder has been saved yet, the label's current text is used as the
                ' starting path.
                DBPath = CStr(.GetValue("DBPath", lblStatus.Text))
                lblStatus.Text = DBPath

                cmboSweepPeriod.SelectedIndex = 4
                .Close()
            End With
            LogIt("Vision Database Creator - Version: " & Application.ProductVersion & " - " & My.Application.Info.Copyright, 0)
        Catch ex As Exception
            ' Failures here are only written to the console, so the form still finishes loading.
            Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
        End Try

        Try
            Registry.CurrentUser.CreateSubKey("Software\Vision\SQLite").Close()
            With Registry.CurrentUser.OpenSubKey("Software\Vision\SQLite", False)
                ' A missing value reads as False, so the install offer keeps appearing until the
                ' flag is stored.
                Dim _64Bit As Boolean = CBool(.GetValue("64-Bit", False))
                .Close()
                If Not _64Bit Then
                    ' The setup file is looked up by relative name, so it resolves against the
                    ' current working directory. If the file is absent, nothing is offered and the
                    ' flag stays unset.
                    If File.Exists("sqlite-netFx40-setup-x64-2010-1.0.109.0.exe") Then
                        If MsgBox("A few files need to be installed before we can continue." & vbCrLf & "Install SQLite 64-bit file support?",
                                  MsgBoxStyle.Information Or MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                            Dim setupProcess As Process = Diagnostics.Process.Start("sqlite-netFx40-setup-x64-2010-1.0.109.0.exe", "/silent")
                            ' The flag is stored only when the user pressed OK, and it is written
                            ' right after the installer starts. Pressing Cancel leaves it unset,
                            ' so the offer repeats on the next load.
                            With Registry.CurrentUser.OpenSubKey("Software\Vision\SQLite", True)
                                .SetValue("64-Bit", True)
                                .Close()
                            End With
                            ' This blocks the UI thread until the installer exits.
                            setupProcess.WaitForExit()
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
        End Try

        ' Lets the channel list ask ListViewRequestEmbeddedControl for editor controls. The
        ' handler is attached before any "/create" run.
        AddHandler blvChannels.RequestEmbeddedControl, AddressOf ListViewRequestEmbeddedControl

        ' Check for command-line arguments.
        Dim sArgument As String = Command()
        sArgument.Trim()
        Dim DBDir As String
        ' The match ignores case, so "/CREATE" also works. Any other argument is ignored and the
        ' form stays interactive.
        If sArgument.StartsWith("/create", StringComparison.CurrentCultureIgnoreCase) Then
            ' Skips "/create" (7 characters); Trim drops the separator, e.g. "/create C:\DB" gives
            ' "C:\DB", and "/create" alone gives an empty folder.
            DBDir = sArgument.Substring(7).Trim
            DBPath = DBDir
            DatabaseName = DBDir & "\" & DBName
            ' Collapses the doubled separator when the folder already ends in a backslash, e.g.
            ' "C:\DB\" & "\" & name becomes "C:\DB\name". The first character is kept as is, so a
            ' leading network share prefix stays intact.
            DatabaseName = DatabaseName.Substring(0, 1) & DatabaseName.Substring(1).Replace("\\", "\")
            Try
                Dim OutputDir As DirectoryInfo = New DirectoryInfo(DBDir)
                ' The folder is created only when the database file is absent and the folder is
                ' missing. If folder creation throws, the Catch below reports it and CreateDB is
                ' skipped.
                If Not File.Exists(DatabaseName) Then
                    If Not OutputDir.Exists Then
                        OutputDir = Directory.CreateDirectory(DBDir)
                    End If
                Else
                    OutputDir = New DirectoryInfo(DBDir)
                End If
                ' Hide the main form.
                Me.Hide()
                ' CreateDB runs only when the output folder exists by this point.
                If OutputDir.Exists Then
                    ' Start process to create database.
                    Call CreateDB(True)
                End If
            Catch ex As Exception
                Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
            End Try
            ' The form always closes after a /create run, whether or not creation succeeded, so
            ' unattended runs end here. The close waits until Load has returned (Mono's MDI manager
            ' fails on a child closed inside its own Load).
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        End If
    End Sub

    Private Sub frmCreateDB_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Persists the destination folder, including one set by "/create", so the next load
        ' restores it.
        Registry.CurrentUser.CreateSubKey("Software\Vision\DBCreator").Close()
        With Registry.CurrentUser.OpenSubKey("Software\Vision\DBCreator", True)
            .SetValue("DBPath", DBPath)
            .Close()
        End With
    End Sub

#End Region ' Form Initialization Code

#Region "Form updating code"
    Private Sub bttnLoad_Click(sender As Object, e As EventArgs) Handles bttnLoad.Click
        Dim openfd As OpenFileDialog = New OpenFileDialog
        With openfd
            .CheckPathExists = True
            ' The second filter matches only files named exactly DBName.
            .Filter = "DB Definition Files|*.def|Vision Database files|" & DBName & "|All Files |*.*"
            .FilterIndex = 1
            .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            .Multiselect = False
            .RestoreDirectory = True
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' FilterIndex reports the filter selected when the user confirmed. Choosing the
                ' second filter therefore routes the chosen file to OpenMDB4Definition, whatever
                ' its name.
                If .FilterIndex = 2 Then
                    ' if savvy user chose to import from db file.
                    OpenMDB4Definition(.FileName)
                Else
                    ' regular users just load the file they've chosen.
                    Dim defLines As String() = File.ReadAllLines(.FileName)
                    ' A first line containing "Settings" selects OpenDBDefinition. Any other
                    ' content, including an empty file, goes to LoadFromXML.
                    If defLines.Length > 0 AndAlso defLines(0).Contains("Settings") Then
                        OpenDBDefinition(.FileName)
                    Else
                        LoadFromXML(.FileName)
                    End If
                    ' The display is refreshed only on the definition-file path, not after an
                    ' import from a database file.
                    DisplayMonitors()
                End If
            End If
            .Dispose()
        End With
    End Sub

    Private Sub bttnSave_Click(sender As Object, e As EventArgs) Handles bttnSave.Click
        Dim pressedKeys As Keys = ModifierKeys
        Dim saveFD As SaveFileDialog = New SaveFileDialog
        With saveFD
            .CheckPathExists = True
            .AddExtension = True
            .OverwritePrompt = True
            .DefaultExt = ".def"
            .Filter = "DB Definition Files|*.def|All Files |*.*"
            .FilterIndex = 1
            .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            .RestoreDirectory = True
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Edits still in the controls are committed before writing, so the saved file
                ' matches what is on screen.
                Call StoreEditedValues()
                SaveToXml(.FileName)
            End If
            .Dispose()
        End With
    End Sub

    Private Sub bttnCreateAndOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnCreateAndOpen.Click
        ' Opening depends only on the file existing at DBPath\DBName after the create handler
        ' returns. When it exists, that handler has already raised LoadDatabase with False, so
        ' listeners receive a second event here with True.
        bttnCreate_Click(sender, e)
        If File.Exists(DBPath & "\" & DBName) Then
            RaiseEvent LoadDatabase(DBPath & "\" & DBName, True)
        End If
    End Sub

    Private Sub bttnCreate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnCreate.Click
        Call StoreEditedValues()
        ' The gates run in order: prerequisites, then input validation (skipped while Ctrl is
        ' held), then archiving of existing databases, then the folder write check. Any failure
        ' stops before CreateDB.
        If VerifyDBCreationPrerequisites() Then
            LogIt("" & vbCrLf &
                "======== " & Now.ToString("G") & " =============================================", 0)

            If VerifyAllInputs() OrElse My.Computer.Keyboard.CtrlKeyDown Then
                If ExistingDatabasesArchived() Then
                    ' The panel is disabled to block edits during creation. It is re-enabled even
                    ' when the write check fails, and the "complete" log line is written either
                    ' way.
                    Panel1.Enabled = False
                    If CanWrite2Folder(DBPath) Then
                        Call CreateDB(False)
                    End If
                    Panel1.Enabled = True
                    LogIt("Processing complete." & vbCrLf &
                        "========================================================================", 0)
                    ' LoadDatabase is raised whenever the file exists, even if CreateDB was
                    ' skipped because the folder was not writable.
                    If File.Exists(DBPath & "\" & DBName) Then
                        RaiseEvent LoadDatabase(DBPath & "\" & DBName, False)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub bttnSelectDestination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnSelectDestination.Click
        Dim FolderDialog As FolderBrowserDialog = New FolderBrowserDialog

        With FolderDialog
            .Description = "Locate destination folder for new database."
            .RootFolder = Environment.SpecialFolder.MyComputer
            .SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            ' The picker starts at the saved folder when it still exists, otherwise at Documents.
            If Directory.Exists(DBPath) Then
                .SelectedPath = DBPath
            End If
            ' Any result other than OK leaves DBPath and the label unchanged.
            Select Case .ShowDialog()
                Case Windows.Forms.DialogResult.OK
                    DBPath = .SelectedPath
                    lblStatus.Text = DBPath
            End Select
            .Dispose()
        End With
    End Sub

#End Region ' Form updating code

#Region "Mask Tab updating"
    Private Sub bttnClearMasks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnClearMasks.Click
        ' Both list views and MaskList are cleared together so the display and the data stay in
        ' step.
        blvmasks.Items.Clear()
        blvMaskData.Items.Clear()
        MaskList.Clear()
    End Sub

    Private Sub bttnImportMasks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnImportMasks.Click
        Dim oFileDialog As OpenFileDialog = New OpenFileDialog
        With oFileDialog
            .CheckPathExists = True
            .Filter = "Vision Mask Files|*.msk|All Files |*.*"
            .FilterIndex = 1
            .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            .Multiselect = False
            .RestoreDirectory = True
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' ImportMasks reads the chosen file. Cancelling the dialog leaves the current
                ' masks untouched.
                ImportMasks(.FileName)
            End If
            .Dispose()
        End With
    End Sub

#End Region ' Mask Tab updating
End Class
