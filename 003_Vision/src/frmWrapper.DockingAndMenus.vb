Partial Public Class frmWrapper
    Inherits System.Windows.Forms.Form

    Public Enum ViewMode
        None
        DBBrowser
        VisionMonitor
        VisionAcquisition
        VisionLocate
        VisionOccupancy
        DBTraceViewer
        HSPortScanner
        FileViewer
        CrossPole
        TDoA
        DBCreator
        DBUtilities
        Simulator
        ScriptRunner
        Radio
        DemodViewer
    End Enum

    ''' <summary>
    ''' Checking the box floats the active child as a free window, except spectrogram windows, which
    ''' stay docked. Unchecking re-docks just one floating form per call: the first match in the
    ''' fixed ElseIf order below.
    ''' </summary>
    Private Sub chkDockChild_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDockChild.CheckedChanged
        Dim frm As Form

        ' If the box is checked while no child is active, the ElseIf below is also false, so
        ' nothing happens.
        If Not IsNothing(ActiveMdiChild) AndAlso chkDockChild.Checked Then
            frm = ActiveMdiChild
            If Not TypeOf frm Is frmSpectrogram Then
                ' Type.GetType("Mono.Runtime") is non-null only when running on Mono. The handlers
                ' are removed before MdiParent is cleared, while the form is still inside the MDI
                ' client.
                If Type.GetType("Mono.Runtime") IsNot Nothing Then DropMdiHandlers(frm)
                frm.MdiParent = Nothing
                ' A Sizable border gives the floating form its own frame. With ControlBox False it
                ' has no minimize, maximize or close buttons.
                frm.FormBorderStyle = FormBorderStyle.Sizable
                frm.ControlBox = False
                ' Forms are matched by reference against their own fields, so each CType targets
                ' the form's real type. Only these seven get MenuStrip1 docked to the top.
                If frm.Equals(mdiChannelOccupancy) Then
                    CType(frm, frmOccupancy).MenuStrip1.Dock = DockStyle.Top
                ElseIf frm.Equals(mdiPortScanner) Then
                    CType(frm, frmChnlPowerMonitor).MenuStrip1.Dock = DockStyle.Top
                ElseIf frm.Equals(mdiFileViewer) Then
                    CType(frm, frmFileViewer).MenuStrip1.Dock = DockStyle.Top
                ElseIf frm.Equals(mdiCrossPole) Then
                    CType(frm, frmCrossPole).MenuStrip1.Dock = DockStyle.Top
                ElseIf frm.Equals(mdiTDoA) Then
                    CType(frm, frmTDoA).MenuStrip1.Dock = DockStyle.Top
                ElseIf frm.Equals(mdiScripting) Then
                    CType(frm, frmScriptRunner).MenuStrip1.Dock = DockStyle.Top
                ElseIf frm.Equals(mdiSimulator) Then
                    CType(frm, frmSimulator).MenuStrip1.Dock = DockStyle.Top
                End If
            End If

        ElseIf Not chkDockChild.Checked Then
            ' Only the first floating form found is restored. For example, with both occupancy and
            ' cross-pole floating, one uncheck re-docks occupancy only.
            If IsNothing(mdiChannelOccupancy.MdiParent) Then
                RestoreMdiChildWindow(mdiChannelOccupancy, bttnChannelOccupancy)
            ElseIf IsNothing(mdiCrossPole.MdiParent) Then
                RestoreMdiChildWindow(mdiCrossPole, bttnCrossPole)
            ElseIf IsNothing(mdiDBBrowser.MdiParent) Then
                RestoreMdiChildWindow(mdiDBBrowser, bttnDBBrowser)
            ElseIf IsNothing(mdiDBCreator.MdiParent) Then
                RestoreMdiChildWindow(mdiDBCreator, bttnDatabaseCreator)
            ElseIf IsNothing(mdiDBUtilities.MdiParent) Then
                RestoreMdiChildWindow(mdiDBUtilities, bttnDBUtilities)
            ElseIf IsNothing(mdiFileViewer.MdiParent) Then
                RestoreMdiChildWindow(mdiFileViewer, bttnFileViewer)
            ElseIf IsNothing(mdiPortScanner.MdiParent) Then
                RestoreMdiChildWindow(mdiPortScanner, bttnPortScanner)
            ElseIf IsNothing(mdiTDoA.MdiParent) Then
                RestoreMdiChildWindow(mdiTDoA, bttnTDoA)
            ElseIf IsNothing(mdiRadio.MdiParent) Then
                RestoreMdiChildWindow(mdiRadio, bttnFMRadio)
            ElseIf IsNothing(mdiTraceMonitor.MdiParent) Then
                RestoreMdiChildWindow(mdiTraceMonitor, bttnTraceMonitor)
            ElseIf IsNothing(mdiVisionLocate.MdiParent) Then
                RestoreMdiChildWindow(mdiVisionLocate, bttnVisionLocate)
            ElseIf IsNothing(mdiScripting.MdiParent) Then
                RestoreMdiChildWindow(mdiScripting, bttnScriptRunner)
            ElseIf IsNothing(mdiSimulator.MdiParent) AndAlso (Not mdiSimulator.FormBorderStyle = FormBorderStyle.None) Then
                RestoreMdiChildWindow(mdiSimulator, bttnMonitorSimulator)
            End If
        End If
    End Sub

    ' Mono leaves its MDI window manager's handlers on a form taken out of the MDI client; they read
    ' the form's (then empty) MdiParent on every move, resize or close and throw, so they go first.
    Private Shared Sub DropMdiHandlers(ByVal frm As Form)
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        ' Component's non-public instance Events property yields the form's EventHandlerList,
        ' which stores delegates under key objects.
        Dim evs As System.ComponentModel.EventHandlerList = GetType(System.ComponentModel.Component).GetProperty("Events", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)
        ' The key objects are the static non-public fields of Control and Form whose names end in
        ' "Event". Reading them with GetValue(Nothing) returns the shared keys.
        For Each key In From fld In GetType(Control).GetFields(flags).Concat(GetType(Form).GetFields(flags)) Where fld.Name.EndsWith("Event") Select fld.GetValue(Nothing)
            If evs(key) Is Nothing Then Continue For
            ' Only delegates whose target type is named MdiWindowManager are removed. Every other
            ' handler on the form stays attached.
            For Each h In evs(key).GetInvocationList()
                If h.Target IsNot Nothing AndAlso h.Target.GetType().Name = "MdiWindowManager" Then evs.RemoveHandler(key, h)
            Next
        Next
    End Sub

    ''' <summary>
    ''' This undoes the floating state. MdiParent is set before Dock, so Fill sizes the form to the
    ''' MDI client rather than to the screen.
    ''' </summary>
    Private Sub RestoreMdiChildWindow(ByVal frm As Form, ByVal bttn As Button)
        Dim NoForm As Form
        Dim ShowFileInfo As Boolean = True

        frm.FormBorderStyle = FormBorderStyle.None
        frm.MdiParent = Me
        frm.Dock = DockStyle.Fill
        frm.BringToFront()

        NoForm = Nothing
        ' The button is marked active with no form, ShowFileInfo True and ViewMode.None.
        SetActiveButton(bttn, NoForm, ShowFileInfo, ViewMode.None)

    End Sub

    Private Sub frmWrapper_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' After the pause, End stops the whole application at once, taking child forms and threads
        ' with it.
        Sam.Pause(0.25)
        End
    End Sub

    Private Sub OpenDatabaseLocationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenDatabaseLocationToolStripMenuItem.Click
        mdiTraceMonitor.GetNewDatabaseLocation()
    End Sub

    ''' <summary>
    ''' The dialog opens at the saved root. The setting and the browser's root change only when the
    ''' user confirms with OK.
    ''' </summary>
    Private Sub SetDatabaseRootFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetDatabaseRootFolderToolStripMenuItem.Click
        Dim frm As New FolderBrowserDialog

        frm.Description = "Set root folder for database list"

        frm.SelectedPath = My.Settings.BrowserRoot

        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            My.Settings.BrowserRoot = frm.SelectedPath
            mdiDBBrowser.SetRootFolder()
        End If
    End Sub

    Private Sub LoadMapFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadMapFileToolStripMenuItem.Click
        ' After browsing, the viewer's current filename is pushed to every window.
        ' SetMapFileInWindows ignores any name that is not an existing file.
        mdiTraceMonitor.MapFileViewer.BrowseForMap(mainProgressBar)
        SetMapFileInWindows(mdiTraceMonitor.MapFileViewer.Filename)
    End Sub

    ''' <summary>
    ''' The submenu is rebuilt from the map folder on every opening. If the folder is missing, it is
    ''' created and the method returns with the list still empty.
    ''' </summary>
    Private Sub MapToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MapToolStripMenuItem.DropDownOpening
        Dim png_files() As String
        Dim jpg_files() As String
        Dim ofs As Integer

        ExistingMapFilesToolStripMenuItem.DropDownItems.Clear()

        If Not IO.Directory.Exists(Sam.MapFolder) Then
            IO.Directory.CreateDirectory(Sam.MapFolder)
            Exit Sub
        End If

        png_files = IO.Directory.GetFiles(Sam.MapFolder, "*.png")
        jpg_files = IO.Directory.GetFiles(Sam.MapFolder, "*.jpg")

        ' The JPG paths are appended after the PNG paths. For example, with 3 PNGs and 2 JPGs, ofs
        ' is 3, the array grows to indices 0 to 4, and the JPGs fill slots 3 and 4.
        If jpg_files.Length > 0 Then
            ofs = png_files.Length
            ReDim Preserve png_files(ofs + jpg_files.Length - 1)
            For i As Integer = 0 To jpg_files.Length - 1
                png_files(ofs + i) = jpg_files(i)
            Next
        End If

        ' Sorting by full path mixes both extensions into one alphabetical list.
        Array.Sort(png_files)
        If png_files.Length > 0 Then
            For Each s As String In png_files
                ' Each item's text is the full path, and LoadMapFile reads that text back as the
                ' filename.
                ExistingMapFilesToolStripMenuItem.DropDownItems.Add(s, ExistingMapFilesToolStripMenuItem.Image, AddressOf LoadMapFile)
            Next
            ExistingMapFilesToolStripMenuItem.Enabled = True
        Else
            ExistingMapFilesToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub LoadMapFile(ByVal sender As Object, ByVal e As System.EventArgs)
        SetMapFileInWindows(CType(sender, ToolStripItem).Text)
    End Sub

    ''' <summary>
    ''' Nothing happens unless the file exists. Only windows that are visible now get the new name,
    ''' while My.Settings.MapFile keeps it for later use. The database records it only when the
    ''' active database file is present.
    ''' </summary>
    Private Sub SetMapFileInWindows(ByVal Filename As String)
        If IO.File.Exists(Filename) Then
            My.Settings.MapFile = Filename
            If mdiTraceMonitor.Visible Then
                mdiTraceMonitor.MapFileViewer.Filename = Filename
            End If
            If mdiFileViewer.Visible Then
                mdiFileViewer.MyMaps.Filename = Filename
            End If
            If mdiVisionLocate.Visible Then
                mdiVisionLocate.MapFileViewer.Filename = Filename
            End If
            If mdiSimulator.Visible Then
                mdiSimulator.MapFileViewer.Filename = Filename
            End If
            If mdiTDoA.Visible Then
                mdiTDoA.TdoaControl1.MapFilename = Filename
            End If
            If IO.File.Exists(My.Settings.ActiveDBPath & "\" & Sam.DBName) Then
                Sam.SetMapFileName(Filename)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each click flips the sync flag. Turning it on syncs to the time of the first spectrogram
    ''' child found. With no spectrogram open, the time stays at Now. Turning it off calls nothing
    ''' else.
    ''' </summary>
    Private Sub SynchronizeTracesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SynchronizeTracesToolStripMenuItem.Click
        Dim Tme As Date

        Tme = Now
        boolSyncTraces = Not boolSyncTraces

        If boolSyncTraces Then
            For Each frm In MdiChildren
                If TypeOf frm Is frmSpectrogram Then
                    Tme = CType(frm, frmSpectrogram).GetTime
                    If Not IsNothing(Tme) Then
                        Exit For
                    End If
                End If
            Next
            ' The time is passed as text in the current culture's date format.
            SyncTrace(Tme.ToString)
        End If
    End Sub

    Private Sub ViewToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewToolStripMenuItem.DropDownOpening
        SynchronizeTracesToolStripMenuItem.Checked = boolSyncTraces
    End Sub

    Private Sub TraceViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TraceViewToolStripMenuItem.Click
        SetDisplayMode(1)
    End Sub

    Private Sub SpectrogramViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpectrogramViewToolStripMenuItem.Click
        SetDisplayMode(0)
    End Sub

    Private Sub LiveViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LiveViewToolStripMenuItem.Click
        SetDisplayMode(2)
    End Sub

    ''' <summary>
    ''' The codes come from the menu handlers: 0 for spectrogram, 1 for trace and 2 for live. Only
    ''' frmSpectrogram children receive them.
    ''' </summary>
    Private Sub SetDisplayMode(ByVal DisplayMode As Integer)
        For Each frm In MdiChildren
            If TypeOf frm Is frmSpectrogram Then
                CType(frm, frmSpectrogram).SetDisplayMode(DisplayMode)
            End If
        Next

    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStrip1.Opening
        Dim bttn As Button

        If Not IsNothing(ContextMenuStrip1.SourceControl) Then
            ' The source control is assumed to be a Button. An original button's Tag is a Boolean
            ' (True while it can be added), and a favorite copy's Tag is its source button.
            bttn = ContextMenuStrip1.SourceControl
            If bttn.Parent.Equals(pnlExpandFavorites) Then
                AddToFavoritesToolStripMenuItem.Enabled = False
                RemoveFromFavoritesToolStripMenuItem.Enabled = True
                ' The panel also holds bttnFavorites, so more than two controls means at least two
                ' favorites that can be reordered.
                MoveToTopToolStripMenuItem.Enabled = pnlExpandFavorites.Controls.Count > 2
                MoveToBottomToolStripMenuItem.Enabled = pnlExpandFavorites.Controls.Count > 2
            Else
                ' A source that is already a favorite has Tag False, which disables Add.
                AddToFavoritesToolStripMenuItem.Enabled = bttn.Tag
                RemoveFromFavoritesToolStripMenuItem.Enabled = False
                MoveToTopToolStripMenuItem.Enabled = False
                MoveToBottomToolStripMenuItem.Enabled = False
            End If
        Else
            RemoveFromFavoritesToolStripMenuItem.Enabled = False
            AddToFavoritesToolStripMenuItem.Enabled = False
            MoveToTopToolStripMenuItem.Enabled = False
            MoveToBottomToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub AddToFavoritesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddToFavoritesToolStripMenuItem.Click
        Dim bttn As Button

        If Not IsNothing(ContextMenuStrip1.SourceControl) Then
            bttn = ContextMenuStrip1.SourceControl
            If bttn.Tag Then AddFavButton(bttn, True)
        End If
    End Sub

    ''' <summary>
    ''' The copy takes the source's look, and cloning the Image gives the copy an image object of
    ''' its own.
    ''' </summary>
    Private Sub AddFavButton(ByVal bttnSrc As Button, ByVal ExpandPanel As Boolean)
        Dim bttn As New Button

        bttn.Size = bttnSrc.Size
        bttn.BackColor = Color.Black
        bttn.ForeColor = bttnSrc.ForeColor
        bttn.Image = CType(bttnSrc.Image.Clone, Image)
        bttn.ImageAlign = bttnSrc.ImageAlign
        bttn.Dock = DockStyle.Top
        bttn.Text = bttnSrc.Text
        bttn.TextAlign = bttnSrc.TextAlign
        bttn.FlatStyle = bttnSrc.FlatStyle
        bttn.FlatAppearance.BorderColor = bttnSrc.FlatAppearance.BorderColor
        bttn.FlatAppearance.BorderSize = bttnSrc.FlatAppearance.BorderSize
        bttn.FlatAppearance.CheckedBackColor = bttnSrc.FlatAppearance.CheckedBackColor
        bttn.FlatAppearance.MouseDownBackColor = bttnSrc.FlatAppearance.MouseDownBackColor
        bttn.FlatAppearance.MouseOverBackColor = bttnSrc.FlatAppearance.MouseOverBackColor
        bttn.ContextMenuStrip = bttnSrc.ContextMenuStrip
        bttn.TextImageRelation = bttnSrc.TextImageRelation

        bttn.Parent = pnlExpandFavorites
        ' The two-way link: the copy points at its source, and the source's Tag becomes False so
        ' it cannot be added twice.
        bttn.Tag = bttnSrc
        bttnSrc.Tag = False
        ToolTip1.SetToolTip(bttn, ToolTip1.GetToolTip(bttnSrc))

        AddHandler bttn.Click, AddressOf PushFavoriteButton

        ' Docking lays out the last control in the collection first. Sending bttnFavorites to the
        ' back keeps it at the top, with each new favorite just beneath it.
        bttnFavorites.SendToBack()

        If ExpandPanel Then ResizeAppPanels(pnlExpandFavorites, True)
    End Sub

    ''' <summary>
    ''' Clicking a favorite clicks its source button, so both buttons run the same action.
    ''' </summary>
    Private Sub PushFavoriteButton(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not IsNothing(sender.tag) Then CType(sender.tag, Button).PerformClick()
    End Sub

    Private Sub RemoveFromFavoritesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoveFromFavoritesToolStripMenuItem.Click
        Dim bttn As Button

        If Not IsNothing(ContextMenuStrip1.SourceControl) Then
            bttn = ContextMenuStrip1.SourceControl
            ' Setting Tag back to True lets the source be added again. Disposing the copy removes
            ' it from the panel.
            CType(bttn.Tag, Button).Tag = True
            bttn.Dispose()
            ' Collapsing and then expanding the panel makes it fit the new number of favorites.
            ResizeAppPanels(pnlExpandFavorites, False)
            ResizeAppPanels(pnlExpandFavorites, True)
        End If
    End Sub

    Private Sub MoveToTopToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveToTopToolStripMenuItem.Click
        ' SendToBack docks this button first. bttnFavorites is then sent back again so it stays
        ' above the moved button, which ends up as the first favorite.
        CType(ContextMenuStrip1.SourceControl, Button).SendToBack()
        bttnFavorites.SendToBack()
    End Sub

    Private Sub MoveToBottomToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveToBottomToolStripMenuItem.Click
        ' BringToFront makes the button dock last, which places it at the bottom of the panel.
        CType(ContextMenuStrip1.SourceControl, Button).BringToFront()
    End Sub

    Private Sub menuFieldMasterProHomepage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuFieldMasterProHomepage.Click

    End Sub

    ''' <summary>
    ''' Visible spectrograms are tiled in a grid, and other visible children are only invalidated.
    ''' </summary>
    Private Sub frmWrapper_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim cnt As Integer = 0

        For Each frm In MdiChildren
            If frm.Visible AndAlso TypeOf frm Is frmSpectrogram Then
                cnt += 1
            ElseIf frm.Visible Then
                frm.Invalidate()
            End If
        Next

        If cnt > 0 Then
            LayoutWindows(cnt)
            cnt = 0

            For Each frm In MdiChildren
                If frm.Visible AndAlso TypeOf frm Is frmSpectrogram Then
                    ' The grid is filled row by row. For example, with mdiColumns 2, the third
                    ' window gets Left 0 and Top mdiHeight+2. Rows are 2 pixels apart, with no gap
                    ' between columns.
                    frm.Width = mdiWidth
                    frm.Height = mdiHeight
                    frm.Left = (cnt Mod mdiColumns) * mdiWidth
                    frm.Top = (cnt \ mdiColumns) * (mdiHeight + 2)
                    cnt += 1
                End If
            Next
        End If

        ' The full repaint and resize of the active child are deferred to a single timer tick, 200
        ' ms later.
        tmrPaint.Interval = 200
        tmrPaint.Start()
    End Sub

    Private Sub tmrPaint_Tick() Handles tmrPaint.Tick
        Me.Refresh()
        ' Stopping here makes the timer fire only once per start.
        tmrPaint.Stop()

        If Not IsNothing(ActiveMdiChild) Then
            'Hide other windows except active and spectrogram
            For Each frm In MdiChildren
                ' Every child except the active one and any spectrograms is hidden.
                If (Not frm.Equals(ActiveMdiChild)) AndAlso (Not TypeOf frm Is frmSpectrogram) Then frm.Hide()
            Next
            ' Sizes are assigned only when they differ, which avoids needless layout passes. For
            ' example, with client width 1200, no padding and Panel1 200 wide, the title bar gets
            ' 1200 and the active child 996.
            Dim fw As Integer = Me.ClientSize.Width - Me.Padding.Left - Me.Padding.Right
            If fw <> pnlTitleBar.Width Then
                pnlTitleBar.Width = fw
            End If
            fw -= Panel1.Width
            If fw <> ActiveMdiChild.Width + 4 Then
                ActiveMdiChild.Width = fw - 4
            End If

            ' The height left below the title bar goes to Panel1. The child gets that height minus
            ' the menu strip, the file info panel and 4 pixels.
            Dim fh As Integer = Me.ClientSize.Height - Me.Padding.Top - Me.Padding.Bottom - pnlTitleBar.Height
            If fh <> Panel1.Height Then
                Panel1.Height = fh
            End If
            fh -= (MenuStrip1.Height + pnlWrapperFileInfo.Height)
            If fh <> ActiveMdiChild.Height + 4 Then
                ActiveMdiChild.Height = fh - 4
            End If
            Me.Invalidate()
        End If
    End Sub

End Class
