' Edits limit masks stored in the LimitLines table and draws them over a reference spectrum trace.
' SetReferenceTraces supplies the sweeps; DrawTraceAndMask parses the selected sweep into Trace
' and the reference span, and DrawSegments renders the trace and the current mask into a bitmap
' that becomes Panel2's background. A segmented mask is edited as rows of lvMaskSegments (start,
' stop, amplitude, arrow text), which GetSegment parses back and the save routines write out. A
' trace mask is kept as the comma-separated string CurrentMask.TraceMask, which DrawSegments
' re-parses into TraceMask on every draw. boolMaskChanged records unsaved edits, and SaveMaskToDB
' is offered on mask change, new mask, export and close.
Option Compare Text

Public Class frmMaskEditor
    ''' <summary>
    ''' Rebuilt on every DrawSegments call at the panel's client size and then shown as
    ''' Panel2.BackgroundImage.
    ''' </summary>
    Private MyBitmap As Bitmap
    ''' <summary>
    ''' Graph extents set by DrawSegments: gLeft and gRight in list frequency units, gTop drawn at y
    ''' = 0 and gBottom at the bottom grid line. The mouse handlers map pixels back to values with
    ''' these, for example gTop 20, gBottom -120 and a 400-pixel client height put y = 100 at (1 -
    ''' 0.25) * 140 - 120 = -15.
    ''' </summary>
    Private gLeft As Single = 0
    Private gRight As Single = 100
    Private gTop As Single = 0
    Private gBottom As Single = -100
    ''' <summary>
    ''' Pixel position of the last left press on Panel2; MouseUp puts both back to -1.
    ''' </summary>
    Private MouseX As Integer = -1
    Private MouseY As Integer = -1
    ''' <summary>
    ''' Start and stop frequency of the selected segment at the moment of the press, so a drag
    ''' offsets from fixed values instead of accumulating small moves; -1 means no single segment
    ''' was selected.
    ''' </summary>
    Private MouseF1 As Single = -1
    Private MouseF2 As Single = -1
    ''' <summary>
    ''' Amplitudes of the displayed reference sweep, one per point spread evenly over RefStartFreq
    ''' to RefStopFreq. Max hold, drawing and CreateTraceMask all change it in place.
    ''' </summary>
    Private Trace() As Single
    ''' <summary>
    ''' Span of the reference sweep after division by MHz, in the same units as the segment list;
    ''' the key, drag and wheel handlers keep segments inside it.
    ''' </summary>
    Private RefStartFreq As Single = 0
    Private RefStopFreq As Single = 0
    Private RefTraceTimeStamp As String = ""
    ''' <summary>
    ''' Per-point values parsed from CurrentMask.TraceMask; DrawSegments rebuilds it each time and a
    ''' left drag on a trace mask writes into it and re-serialises it.
    ''' </summary>
    Private TraceMask() As Single
    ''' <summary>
    ''' Top of the reference display; DrawTraceAndMask sets RefBottom to 100 below it.
    ''' </summary>
    Private RefLevel As Single = 20
    Private RefBottom As Single = -120
    Private bFileChanged As Boolean = False
    Private sFilename As String = ""
    ''' <summary>
    ''' Index of the sweep in ReferenceTraces being shown, driven by HScrollBar1.
    ''' </summary>
    Private TracePointer As Integer = 0
    ''' <summary>
    ''' The mask being edited. It is reset with Nothing in several places and its fields are then
    ''' filled one at a time.
    ''' </summary>
    Private CurrentMask As MaskDefinition
    Private ReferenceTraces As ChannelData
    ''' <summary>
    ''' Half-width in points of the sliding maximum in CreateTraceMask; its half, by integer
    ''' division, is the averaging half-width.
    ''' </summary>
    Private TraceSmoothing As Integer = 5
    ''' <summary>
    ''' Amount added to every point of a generated trace mask.
    ''' </summary>
    Private MaxHoldOffset As Single = 2
    ''' <summary>
    ''' While False, changes to GTrackBar1 do not rebuild the envelope; it stays False until Load
    ''' finishes and is dropped around the programmatic value set on mask selection.
    ''' </summary>
    Private boolUpdateMask As Boolean = False
    ''' <summary>
    ''' Set by every edit; SaveMaskToDB with a prompt asks only when this is set.
    ''' </summary>
    Private boolMaskChanged As Boolean = False
    ''' <summary>
    ''' True while bttnNewMask_Click runs, so selection changes it causes do not offer to save the
    ''' mask being replaced.
    ''' </summary>
    Private boolAddingMask As Boolean = False
    ''' <summary>
    ''' Format for frequencies written into the segment list; the grouping comma is removed when
    ''' SystemDot is a comma.
    ''' </summary>
    Private strFreqFormat As String = "#,0.000000"

    ' For the title bar.
    Private MouseMovement As MouseMovements = MouseMovements.None
    ''' <summary>
    ''' Form bounds captured when the title bar is pressed; moves are applied relative to these.
    ''' </summary>
    Private FormLocation As Rectangle = Me.Bounds
    ''' <summary>
    ''' Screen position of the cursor at the title-bar press.
    ''' </summary>
    Private MouseDwnScreen As New Point(0, 0)

    ''' <summary>
    ''' Double buffering is turned on before anything is drawn, and boolUpdateMask is set only as
    ''' the last step so GTrackBar1 changes during loading do not rebuild the envelope.
    ''' </summary>
    Private Sub frmMaskEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.DoubleBuffered = True
        If SystemDot = "," Then strFreqFormat = "#0.000000"

        ' The MaskName setter may already have filled the list before the form is shown, so it is
        ' filled here only when empty.
        If Me.lvMasks.Items.Count = 0 Then LoadMaskList()
        If Not IsNothing(ReferenceTraces) Then
            DrawTraceAndMask()
        End If

        ShowHelpText()

        bttnSmoothing.Text = "Mask Smoothing: " & Me.TraceSmoothing.ToString("N0")
        bttnOffset.Text = "Mask Offset: " & Me.MaxHoldOffset.ToString("N1")
        GTrackBar1.BackColor = ToolStrip1.BackColor
        boolUpdateMask = True
    End Sub

    ''' <summary>
    ''' SaveMaskToDB is called with its prompt, so nothing is written unless the mask has unsaved
    ''' changes and the user agrees.
    ''' </summary>
    Private Sub frmMaskEditor_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not IsNothing(CurrentMask.MaskName) AndAlso CurrentMask.MaskName.Length > 0 Then
            SaveMaskToDB(CurrentMask.MaskName)
        End If
    End Sub

    ''' <summary>
    ''' The setter fills the mask list if needed, loads the named mask into CurrentMask and the
    ''' segment rows, selects the list entry whose name matches ignoring case and clears every other
    ''' selection, then redraws.
    ''' </summary>
    Public Property MaskName() As String
        Get
            Return CurrentMask.MaskName
        End Get
        Set(ByVal value As String)
            If Me.lvMasks.Items.Count = 0 Then LoadMaskList()
            CurrentMask.MaskName = value
            LoadAMask(value)
            For i As Integer = 0 To lvMasks.Items.Count - 1
                If lvMasks.Items(i).Text.ToUpper = value.ToUpper Then
                    lvMasks.Items(i).Selected = True
                Else
                    lvMasks.Items(i).Selected = False
                End If
            Next
            ' Masks with 22 or more segments are stored as one packed string, so the segment-count
            ' track bar is hidden for them and for trace masks.
            GTrackBar1.Visible = (CurrentMask.MaskType = MaskTypes.Segmented) And (CurrentMask.SegCount < 22)
            DrawTraceAndMask()
        End Set
    End Property

    ''' <summary>
    ''' HScrollBar1's Maximum equals TraceCount, one past the last index, and the scroll handler
    ''' turns that value back to 0.
    ''' </summary>
    Friend Sub SetReferenceTraces(ByVal RefTraces As ChannelData)
        ReferenceTraces = RefTraces
        HScrollBar1.Maximum = ReferenceTraces.TraceCount
        HScrollBar1.Value = 0
    End Sub

    ''' <summary>
    ''' Clears and refills lvMasks with every row of LimitLines, grouping entries by MaskType.
    ''' </summary>
    Private Sub LoadMaskList()
        Dim RefConn As New SQLite.SQLiteConnection
        Dim RefCmd As New SQLite.SQLiteCommand

        RefConn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
        If OpenDB(RefConn) Then
            lvMasks.Items.Clear()
            Dim sSQL As String
            sSQL = "SELECT LimitLineName, MaskType FROM LimitLines"
            Dim DBdr As SQLite.SQLiteDataReader = New SQLite.SQLiteCommand(sSQL, RefConn).ExecuteReader
            While DBdr.Read
                Dim lVI As ListViewItem = lvMasks.Items.Add(DBdr.GetString(0))
                ' A null MaskType is listed as segmented, as the mask list load reads it.
                If IsDBNull(DBdr.GetValue(1)) OrElse CInt(DBdr.GetValue(1)) = MaskTypes.Segmented Then
                    ' A row whose MaskType is not null and not Segmented is listed under the trace
                    ' mask group.
                    lVI.Group = lvMasks.Groups("lvgSegmented")
                Else
                    lVI.Group = lvMasks.Groups("lvgTraceMasks")
                End If
            End While
            DBdr.Close()
            RefConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Text is chosen by CurrentMask.MaskType; any other type leaves the help box empty.
    ''' </summary>
    Private Sub ShowHelpText()
        Dim mText As String = ""
        If CurrentMask.MaskType = MaskTypes.Segmented Then
            mText = "Select a limit line by clicking it on either the table or the graph." & vbCrLf
            mText &= "You can drag a limit line with the mouse to reposition anywhere on the graph." & vbCrLf
            mText &= "To adjust the segment size hold down the Control key and use the mouse wheel." & vbCrLf
            mText &= "For precise placement use the segment editor accessed from the toolbar." & vbCrLf
            mText &= "For crude adjustments, the keyboard arrow keys are very useful." & vbCrLf
            mText &= "For finer adjustment hold the Shift or Control keys while adjust a segment."
        ElseIf CurrentMask.MaskType = MaskTypes.TraceMask Then
            mText = "Press the Envelope toolbar button to create/recreate a mask." & vbCrLf
            mText &= "Set the smoothing and power offset using the toolbar dropdown lists." & vbCrLf
            mText &= "You can nudge a section of the mask down using the right mouse button." & vbCrLf
            mText &= "You will typically want to use the Max Hold button before creating the mask." & vbCrLf
        End If
        TextBox1.Text = mText
    End Sub

    ''' <summary>
    ''' Works only with exactly one segment selected. Left and Right move the whole segment by its
    ''' own width divided by 1000, times 200 with no modifier, 10 with Shift, 1 with Control, 100
    ''' with Alt and 200 with Shift and Control. For a segment from 100 to 110 a plain Right moves
    ''' it by 10 / 1000 * 200 = 2, to 102 to 112.
    ''' </summary>
    Private Sub frmMaskEditor_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If lvMaskSegments.SelectedItems.Count <> 1 Then Exit Sub
        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Then
            Dim xF0 = GetFrequency(lvMaskSegments.SelectedItems(0).SubItems(0).Text)
            Dim xF1 = GetFrequency(lvMaskSegments.SelectedItems(0).SubItems(1).Text)
            Dim nudge = (xF1 - xF0) / 1000
            If e.Modifiers = (Keys.Shift Or Keys.Control) Then
                nudge *= 200
            ElseIf e.Modifiers = (Keys.Control) Then
                nudge *= 1
            ElseIf e.Modifiers = (Keys.Shift) Then
                nudge *= 10
            ElseIf e.Modifiers = (Keys.Alt) Then
                nudge *= 100
            Else
                nudge *= 200
            End If
            If e.KeyCode = Keys.Right Then
                xF0 += nudge
                xF1 += nudge
            ElseIf e.KeyCode = Keys.Left Then
                xF0 -= nudge
                xF1 -= nudge
            End If
            ' A segment pushed past either end of the reference span is shifted back by the
            ' overshoot, so its width is kept rather than trimmed.
            If xF0 < RefStartFreq Then
                xF1 += RefStartFreq - xF0
                xF0 = RefStartFreq
            End If
            If xF1 > RefStopFreq Then
                xF0 -= xF1 - RefStopFreq
                xF1 = RefStopFreq
            End If
            lvMaskSegments.SelectedItems(0).SubItems(0).Text = xF0.ToString(strFreqFormat)
            lvMaskSegments.SelectedItems(0).SubItems(1).Text = xF1.ToString(strFreqFormat)
            e.Handled = True
        ElseIf e.KeyCode = Keys.Up Then
            Dim val As Single = rsVal(lvMaskSegments.SelectedItems(0).SubItems(2).Text)
            If e.Modifiers = (Keys.Shift Or Keys.Control) Then
                val += 10
            ElseIf e.Modifiers = (Keys.Control) Then
                val += 0.1F
            ElseIf e.Modifiers = (Keys.Shift) Then
                val += 0.5F
            ElseIf e.Modifiers = (Keys.Alt) Then
                val += 5
            Else
                val += 1
            End If
            lvMaskSegments.SelectedItems(0).SubItems(2).Text = val.ToString("#0.00")
            e.Handled = True
        ElseIf e.KeyCode = Keys.Down Then
            Dim val As Single = rsVal(lvMaskSegments.SelectedItems(0).SubItems(2).Text)
            If e.Modifiers = (Keys.Shift Or Keys.Control) Then
                val -= 10
            ElseIf e.Modifiers = (Keys.Control) Then
                val -= 0.1F
            ElseIf e.Modifiers = (Keys.Shift) Then
                val -= 0.5F
            ElseIf e.Modifiers = (Keys.Alt) Then
                val -= 5
            Else
                val -= 1
            End If
            lvMaskSegments.SelectedItems(0).SubItems(2).Text = val.ToString("#0.00")
            e.Handled = True
        End If
        ' This runs for every key pressed while one segment is selected, not just the arrow keys.
        boolMaskChanged = True
        DrawSegments()
    End Sub

    ''' <summary>
    ''' Parses the number with rsVal and scales it by the unit suffix found in the text: GHz by
    ''' 1000000, MHz by 1000, kHz by 1 and Hz by 1/1000. GHz, MHz and kHz are tested before Hz
    ''' because each of them also contains Hz. Text with no suffix is returned unscaled, so "1.5
    ''' MHz" gives 1500 and "1.5" gives 1.5.
    ''' </summary>
    Private Function GetFrequency(ByVal sFreq As String) As Single
        Dim freq = rsVal(sFreq)
        If sFreq.Contains("GHz") Then
            freq *= 1000000
        ElseIf sFreq.Contains("MHz") Then
            freq *= 1000
        ElseIf sFreq.Contains("kHz") Then
            freq *= 1
        ElseIf sFreq.Contains("Hz") Then
            freq /= 1000
        End If
        Return freq
    End Function

    ''' <summary>
    ''' Acts on the left button only, and only once a mask name is set.
    ''' </summary>
    Private Sub Panel2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown
        Dim a1, a2 As Single
        If Not IsNothing(CurrentMask.MaskName) AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
            If CurrentMask.MaskType = MaskTypes.Segmented Then
                Panel2.Cursor = Cursors.Cross
                ' While bttnDrawSegment is disabled (draw mode), a press adds a zero-width upper
                ' segment at the pointer's frequency and level and selects it, so the following
                ' drag stretches it out.
                If Not bttnDrawSegment.Enabled Then
                    a1 = e.X / Panel2.ClientSize.Width * (gRight - gLeft) + gLeft
                    a2 = (1.0 - e.Y / Panel2.ClientSize.Height) * (gTop - gBottom) + gBottom
                    Dim lvI As ListViewItem = lvMaskSegments.Items.Add(a1.ToString(strFreqFormat))
                    lvI.SubItems.Add(a1.ToString(strFreqFormat))
                    lvI.SubItems.Add(a2.ToString("#0.00"))
                    lvI.SubItems.Add("↑")
                    lvMaskSegments.SelectedItems.Clear()
                    lvI.Selected = True
                Else
                    ' Otherwise the press selects, among segments whose span strictly contains the
                    ' pointer's frequency, the one whose amplitude is nearest the pointer's level;
                    ' bound -1 means no candidate yet. With segments at -40 and -60 over the
                    ' pointer and the pointer at -55, the -60 segment wins with a distance of 5.
                    Dim bound = -1.0
                    Dim sf As Single = gLeft + (gRight - gLeft) * e.X / Panel2.Width
                    Dim sa As Single = (1.0 - e.Y / Panel2.ClientSize.Height) * (gTop - gBottom) + gBottom
                    For Each lvi As ListViewItem In lvMaskSegments.Items
                        Dim f1s As Single = rVal(lvi.SubItems(0).Text)
                        Dim f2s As Single = rVal(lvi.SubItems(1).Text)
                        If sf > f1s And sf < f2s Then
                            If bound = -1 OrElse Math.Abs(rVal(lvi.SubItems(2).Text) - sa) < bound Then
                                lvMaskSegments.SelectedItems.Clear()
                                lvi.Selected = True
                                bound = Math.Abs(rVal(lvi.SubItems(2).Text) - sa)
                            End If
                        End If
                    Next
                    DrawSegments()
                    lvMaskSegments.Focus()
                End If
                ' Set up for drag.
                MouseX = e.X
                ' Starting values for a drag are recorded even when no segment was hit; MouseF1
                ' and MouseF2 stay -1 unless exactly one segment is selected.
                MouseY = e.Y
                If lvMaskSegments.SelectedItems.Count = 1 Then
                    MouseF1 = Single.Parse(lvMaskSegments.SelectedItems(0).SubItems(0).Text)
                    MouseF2 = Single.Parse(lvMaskSegments.SelectedItems(0).SubItems(1).Text)
                Else
                    MouseF1 = -1
                    MouseF2 = -1
                End If
            Else
                ' Trace masks are edited by dragging, so only the cursor changes here.
                Panel2.Cursor = Cursors.IBeam
            End If
        End If
    End Sub

    ''' <summary>
    ''' Nothing happens until a mask name is set. The right button shows the level and frequency
    ''' under the pointer, and the left button edits the mask.
    ''' </summary>
    Private Sub Panel2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseMove
        Dim msg As String
        If Not IsNothing(CurrentMask.MaskName) Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Display tool tip for mouse pointer.
                Dim F As Single = gLeft + (gRight - gLeft) * e.X / Panel2.Width
                Dim A As Single = gTop + (gBottom - gTop) * CSng(1 - e.Y / Panel2.Height)
                msg = A.ToString("#0.0 dBm") & "; "
                ' The unit is picked by size, with the value taken as kHz: 2400000 is shown as
                ' 2.400000 GHz, 2400 as 2.400000 MHz, 24 as 24.000 kHz and 0.5 as 500 Hz.
                If F > 1000000 Then
                    msg += (F / 1000000).ToString("F6") & " GHz"
                ElseIf F > 1000 Then
                    msg += (F / 1000).ToString("F6") & " MHz"
                ElseIf F > 1 Then
                    msg += F.ToString("F3") & " kHz"
                Else
                    msg += (1000 * F).ToString("F0") & " Hz"
                End If
                ToolTip1.Show(msg, Panel2, e.X, e.Y + 16, 300)
            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
                If CurrentMask.MaskType = MaskTypes.Segmented Then
                    ' In draw mode the drag moves the new segment's stop frequency and level to
                    ' the pointer while its start stays at the press point.
                    If Not bttnDrawSegment.Enabled Then
                        Dim f1s As Single = e.X / Panel2.ClientSize.Width * (gRight - gLeft) + gLeft
                        Dim f2s As Single = (1.0 - e.Y / Panel2.ClientSize.Height) * (gTop - gBottom) + gBottom
                        If lvMaskSegments.SelectedItems.Count > 0 Then
                            With lvMaskSegments.SelectedItems(0)
                                .SubItems(1).Text = f1s.ToString("F6")
                                .SubItems(2).Text = f2s.ToString("F2")
                            End With
                            DrawSegments()
                        End If
                        boolMaskChanged = True
                        Exit Sub
                    End If
                    ' Moving mode: the horizontal offset from the press, converted at the
                    ' reference span per pixel, is added to the starting frequencies. With a span
                    ' of 100 over 500 pixels, 0.2 per pixel, a 25-pixel drag moves the segment by
                    ' 5.
                    If lvMaskSegments.SelectedItems.Count = 1 Then
                        If MouseF1 <> -1 And MouseF2 <> -1 Then
                            Dim sF As Single = (RefStopFreq - RefStartFreq) / Panel2.Width
                            Dim f1m As Single = MouseF1 + sF * (e.X - MouseX)
                            Dim f2m As Single = MouseF2 + sF * (e.X - MouseX)
                            ' A move that would touch or cross either end of the span is ignored,
                            ' not clamped, so the segment stays at its last accepted position.
                            If f1m > RefStartFreq And f2m < RefStopFreq Then
                                lvMaskSegments.SelectedItems(0).SubItems(0).Text = f1m.ToString("F6")
                                lvMaskSegments.SelectedItems(0).SubItems(1).Text = f2m.ToString("F6")
                            End If
                        End If
                        Dim adjustment As Single = (1.0 - e.Y / Panel2.ClientSize.Height) * (gTop - gBottom) + gBottom
                        ' The level follows the pointer only while it lies strictly between
                        ' RefBottom and RefLevel, and it is written with cinv formatting.
                        If adjustment > RefBottom And adjustment < RefLevel Then
                            lvMaskSegments.SelectedItems(0).SubItems(2).Text = adjustment.ToString("F2", cinv)
                        End If
                        DrawSegments()
                        boolMaskChanged = True
                        Exit Sub
                    End If
                Else
                    ' For a trace mask the pointer frequency is turned into a point index by its
                    ' fraction of the span times the point count, and the points within 5 of it
                    ' are set to a level taken 8 pixels below the pointer. With a span from 0 to
                    ' 100 and 501 points, frequency 40 gives index 200.4, rounded to 200, so
                    ' points 195 to 205 change.
                    Dim f1m As Single = e.X / Panel2.ClientSize.Width * (gRight - gLeft) + gLeft
                    Dim f2m As Single = (1.0 - (e.Y + 8) / Panel2.ClientSize.Height) * (gTop - gBottom) + gBottom
                    Dim tIndex As Integer = CInt((f1m - RefStartFreq) / (RefStopFreq - RefStartFreq) * TraceMask.Length)
                    ' An index beyond the end makes first larger than last, so no point changes,
                    ' though the string is still rebuilt.
                    If tIndex > -1 Then
                        Dim first As Integer = Math.Max(0, tIndex - 5)
                        Dim last As Integer = Math.Min(tIndex + 5, TraceMask.Length - 1)
                        For iLoop As Integer = first To last
                            TraceMask(iLoop) = f2m
                        Next
                        ' The whole array is written back with invariant "F2" formatting because
                        ' DrawSegments re-parses TraceMask from this string on the next draw.
                        CurrentMask.TraceMask = TraceMask(0).ToString("F2", cinv)
                        For i As Integer = 1 To TraceMask.Length - 1
                            CurrentMask.TraceMask &= "," & TraceMask(i).ToString("F2", cinv)
                        Next
                        DrawSegments()
                        boolMaskChanged = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends any drag and, when a mask name is set, re-enables bttnDrawSegment, so draw mode lasts
    ''' for a single stroke.
    ''' </summary>
    Private Sub Panel2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseUp
        MouseX = -1
        MouseY = -1
        Panel2.Cursor = Cursors.Default
        bttnDrawSegment.Enabled = Not IsNothing(CurrentMask.MaskName)
    End Sub

    ''' <summary>
    ''' Flips the selected segment between lower (↓) and upper (↑); the first click of the double
    ''' click has already selected the segment under the pointer.
    ''' </summary>
    Private Sub Panel2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.DoubleClick
        If CurrentMask.MaskType = MaskTypes.Segmented Then
            If lvMaskSegments.SelectedItems.Count = 1 Then
                If lvMaskSegments.SelectedItems(0).SubItems(3).Text = "↓" Then
                    lvMaskSegments.SelectedItems(0).SubItems(3).Text = "↑"
                Else
                    lvMaskSegments.SelectedItems(0).SubItems(3).Text = "↓"
                End If
                DrawSegments()
                boolMaskChanged = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Drawing is done into MyBitmap by DrawSegments and shown as the panel's background image, so
    ''' nothing is painted here.
    ''' </summary>
    Private Sub Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
    End Sub

    Private Sub DrawSegments()
        MyBitmap = New Bitmap(Panel2.ClientSize.Width, Panel2.ClientSize.Height)
        Dim g As Graphics = Graphics.FromImage(MyBitmap)
        Dim colLowerLimit As Color = Color.Green
        Dim colLowerSelected As Color = Color.LightGreen
        Dim colUpperLimit As Color = Color.Blue
        Dim colUpperSelected As Color = Color.DarkCyan
        ' HighContrastColors replaces the four segment colours with lighter tints.
        If HighContrastColors Then
            colLowerLimit = Color.FromArgb(255, 127, 255, 127)
            colLowerSelected = Color.FromArgb(255, 217, 255, 217)
            colUpperLimit = Color.FromArgb(255, 127, 167, 255)
            colUpperSelected = Color.FromArgb(255, 217, 217, 255)
        End If

        ' Erase background.
        g.Clear(Color.Black)

        ' With no segments and no trace, only the cleared black bitmap is shown.
        If lvMaskSegments.Items.Count > 0 OrElse Not IsNothing(Trace) Then
            Dim iSegment As Segment
            If lvMaskSegments.Items.Count > 0 Then
                ' Extents start from the first segment and grow to cover all of them: gLeft and
                ' gRight take the lowest start and highest stop, gTop the lowest amplitude and
                ' gBottom the highest.
                iSegment = GetSegment(0)
                gLeft = iSegment.Freq1
                gRight = iSegment.Freq2
                gTop = iSegment.Amplitude
                gBottom = iSegment.Amplitude
                For i = 0 To lvMaskSegments.Items.Count - 1
                    iSegment = GetSegment(i)
                    If iSegment.Freq1 < gLeft Then gLeft = iSegment.Freq1
                    If iSegment.Freq2 > gRight Then gRight = iSegment.Freq2
                    If iSegment.Amplitude < gTop Then gTop = iSegment.Amplitude
                    If iSegment.Amplitude > gBottom Then gBottom = iSegment.Amplitude
                Next
                ' Both amplitude limits are padded by a tenth of their range, as an integer.
                ' Amplitudes of -50 and -30 give i10th = 2, so gTop becomes -52 and gBottom -28.
                Dim i10th As Integer = CInt((gBottom - gTop) / 10)
                gTop -= i10th
                gBottom += i10th
                ' With a trace loaded, gTop is raised to at least RefLevel, gBottom lowered to at
                ' most RefBottom and the frequency range widened to the whole reference span, so
                ' the trace and every segment fit.
                If Not IsNothing(Trace) Then
                    If gTop < RefLevel Then gTop = RefLevel
                    If gBottom > RefBottom Then gBottom = RefBottom
                    If gLeft > RefStartFreq Then gLeft = RefStartFreq
                    If gRight < RefStopFreq Then gRight = RefStopFreq
                End If
            Else
                ' Without segments the trace is shown over exactly the reference range.
                gTop = RefLevel
                gBottom = RefBottom
                gLeft = RefStartFreq
                gRight = RefStopFreq
            End If

            Dim x1, x2, y1, y2 As Integer
            ' Draw horizontal grid lines
            Dim pen1 As New Pen(Color.FromArgb(50, 50, 50))
            pen1.DashStyle = Drawing2D.DashStyle.Dot
            ' The bottom 24 pixels are kept for the axis labels; the nine dotted lines split the
            ' rest into tenths.
            Dim clHeight As Integer = Panel2.Height - 24
            For i As Integer = 1 To 9
                x1 = 1
                x2 = Panel2.Width
                y1 = CInt(i * clHeight / 10)
                g.DrawLine(pen1, x1, y1, x2, y1)
            Next
            ' Draw the bottom boundary line
            pen1.DashStyle = Drawing2D.DashStyle.Solid
            pen1.Color = Color.White
            g.DrawLine(pen1, x1, clHeight, x2, clHeight)

            ' Display frequency axis
            Dim sFreqAxis As String = RefStartFreq.ToString("F3") & " MHz"
            ' Start and stop frequencies go at the left and right under the bottom line, with the
            ' sweep time stamp centred between them.
            g.DrawString(sFreqAxis, Me.Font, System.Drawing.Brushes.White, 4, clHeight + 4)
            sFreqAxis = RefStopFreq.ToString("F3") & " MHz"
            Dim stringSize As SizeF = g.MeasureString(sFreqAxis, Me.Font)
            Dim x As Integer = CInt(stringSize.Width)
            g.DrawString(sFreqAxis, Me.Font, System.Drawing.Brushes.White, Panel2.Width - x - 4, clHeight + 4)
            stringSize = g.MeasureString(RefTraceTimeStamp, Me.Font)
            x = CInt(stringSize.Width)
            g.DrawString(RefTraceTimeStamp, Me.Font, System.Drawing.Brushes.White, (Panel2.Width - x) \ 2, clHeight + 4)
            ' Draw reference trace
            pen1.DashStyle = Drawing2D.DashStyle.Solid
            pen1.Color = Color.Yellow
            ' Each point is clamped to between -200 and 200 in place before plotting. Point i sits
            ' at RefStartFreq + i * span / (n - 1), so the first and last points land on the ends
            ' of the span, and each line joins point i - 1 to point i.
            If Not IsNothing(Trace) AndAlso Trace.Length > 0 Then
                For i As Integer = 1 To Trace.Length - 1
                    Trace(i) = Math.Max(Math.Min(Trace(i), 200), -200)
                    Dim xF1 As Double = (RefStartFreq + (i - 1) * (RefStopFreq - RefStartFreq) / (Trace.Length - 1))
                    Dim xF2 As Double = (RefStartFreq + i * (RefStopFreq - RefStartFreq) / (Trace.Length - 1))
                    x1 = CInt((xF1 - gLeft) / (gRight - gLeft) * Panel2.Width)
                    x2 = CInt((xF2 - gLeft) / (gRight - gLeft) * Panel2.Width)
                    y1 = CInt(((Trace(i - 1) - gTop) / (gBottom - gTop)) * clHeight)
                    y2 = CInt(((Trace(i) - gTop) / (gBottom - gTop)) * clHeight)
                    g.DrawLine(pen1, x1, y1, x2, y2)             ' plot the line
                Next
            End If

            ' Segment lines are drawn only when gBottom is below gTop, as it is once the reference
            ' level and bottom have been applied above.
            If CurrentMask.MaskType = MaskTypes.Segmented Then
                If gBottom < gTop Then
                    For i As Integer = 0 To lvMaskSegments.Items.Count - 1
                        iSegment = GetSegment(i)
                        x1 = CInt((iSegment.Freq1 - gLeft) / (gRight - gLeft) * Panel2.Width)
                        x2 = CInt((iSegment.Freq2 - gLeft) / (gRight - gLeft) * Panel2.Width)
                        y1 = CInt(((iSegment.Amplitude - gTop) / (gBottom - gTop)) * clHeight)
                        y2 = CInt(((iSegment.Amplitude - gTop) / (gBottom - gTop)) * clHeight)
                        ' A selected segment uses the lighter colour of its pair, so the current
                        ' selection is visible on the graph.
                        If lvMaskSegments.Items(i).Selected Then
                            If iSegment.Lower Then
                                pen1.Color = colUpperSelected
                            Else
                                pen1.Color = colLowerSelected
                            End If
                        Else
                            If iSegment.Lower Then
                                pen1.Color = colUpperLimit
                            Else
                                pen1.Color = colLowerLimit
                            End If
                        End If
                        g.DrawLine(pen1, x1, y1, x2, y2)
                    Next
                End If
            ElseIf CurrentMask.MaskType = MaskTypes.TraceMask Then
                pen1.DashStyle = Drawing2D.DashStyle.Solid
                pen1.Color = Color.White
                ' The trace mask string is parsed on every draw, so it stays the only stored copy;
                ' its points are spread over the mask's own StartFreq to StopFreq, not the
                ' reference span. A value that fails to parse becomes 0.
                If Not IsNothing(CurrentMask.TraceMask) AndAlso CurrentMask.TraceMask.Length > 0 Then
                    Dim saAmps() As String = CurrentMask.TraceMask.Split(",")
                    ReDim TraceMask(saAmps.Length - 1)
                    For i As Integer = 0 To saAmps.Length - 1
                        Single.TryParse(FixDotCharacter(saAmps(i)), Globalization.NumberStyles.Any, ci, TraceMask(i))
                    Next
                    For i As Integer = 1 To TraceMask.Length - 1
                        Dim xF1 As Double = (CurrentMask.StartFreq + (i - 1) * (CurrentMask.StopFreq - CurrentMask.StartFreq) / (TraceMask.Length - 1))
                        Dim xF2 As Double = (CurrentMask.StartFreq + i * (CurrentMask.StopFreq - CurrentMask.StartFreq) / (TraceMask.Length - 1))
                        x1 = CInt((xF1 - gLeft) / (gRight - gLeft) * Panel2.Width)
                        x2 = CInt((xF2 - gLeft) / (gRight - gLeft) * Panel2.Width)
                        y1 = CInt(((TraceMask(i - 1) - gTop) / (gBottom - gTop)) * clHeight)
                        y2 = CInt(((TraceMask(i) - gTop) / (gBottom - gTop)) * clHeight)
                        g.DrawLine(pen1, x1, y1, x2, y2)             ' plot the line
                    Next
                End If
            End If
            pen1.Dispose()
        End If

        Panel2.BackgroundImage = MyBitmap
    End Sub

    ''' <summary>
    ''' Reads one list row back into a Segment: columns 0 to 2 go through rsVal as start, stop and
    ''' amplitude, and column 3 marks a lower limit only when it is exactly "↓".
    ''' </summary>
    Private Function GetSegment(ByVal Index As Integer) As Segment
        Dim iSegment As Segment
        iSegment.Freq1 = rsVal(lvMaskSegments.Items(Index).SubItems(0).Text)
        iSegment.Freq2 = rsVal(lvMaskSegments.Items(Index).SubItems(1).Text)
        iSegment.Amplitude = rsVal(lvMaskSegments.Items(Index).SubItems(2).Text)
        iSegment.Lower = lvMaskSegments.Items(Index).SubItems(3).Text = "↓"
        Return iSegment
    End Function

    ''' <summary>
    ''' Double-clicking the segment list opens the editor for the single selected row.
    ''' </summary>
    Private Sub lvMaskSegments_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvMaskSegments.DoubleClick
        If lvMaskSegments.SelectedItems.Count = 1 Then EditSegment(lvMaskSegments.SelectedItems(0).Index)
    End Sub

    ''' <summary>
    ''' The dialog is preloaded with the segment and the reference span. On OK the row is rewritten,
    ''' and column 3 receives the Text of whichever limit radio button is checked, which GetSegment
    ''' later compares against "↓".
    ''' </summary>
    Private Sub EditSegment(ByVal Index As Integer)
        Dim fmSegmentEdit As New frmSegmentEdit
        Dim lvi As ListViewItem = lvMaskSegments.Items(Index)
        Dim seg As Segment = GetSegment(lvi.Index)
        fmSegmentEdit.StartFrequency = seg.Freq1
        fmSegmentEdit.StopFrequency = seg.Freq2
        fmSegmentEdit.Amplitude = seg.Amplitude
        fmSegmentEdit.Lower = seg.Lower
        fmSegmentEdit.RefStartFreq = RefStartFreq
        fmSegmentEdit.RefStopFreq = RefStopFreq
        If fmSegmentEdit.ShowDialog = Windows.Forms.DialogResult.OK Then
            lvi.SubItems(0).Text = fmSegmentEdit.StartFrequency.ToString(strFreqFormat)
            lvi.SubItems(1).Text = fmSegmentEdit.StopFrequency.ToString(strFreqFormat)
            lvi.SubItems(2).Text = fmSegmentEdit.Amplitude.ToString("0.00")
            If fmSegmentEdit.radioLowerLimit.Checked Then
                lvi.SubItems(3).Text = fmSegmentEdit.radioLowerLimit.Text
            Else
                lvi.SubItems(3).Text = fmSegmentEdit.radioUpperLimit.Text
            End If
            DrawSegments()
            boolMaskChanged = True
        End If
        fmSegmentEdit.Dispose()
    End Sub

    ''' <summary>
    ''' Delete works on one or more selected segments, edit and split on exactly one, and join on
    ''' two or more; the redraw highlights the new selection.
    ''' </summary>
    Private Sub lvMaskSegments_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvMaskSegments.SelectedIndexChanged
        Dim [single] As Boolean = lvMaskSegments.SelectedItems.Count = 1
        Dim multiple As Boolean = lvMaskSegments.SelectedItems.Count > 1

        bttnDeleteSegment.Enabled = [single] Or multiple
        bttnEditSegment.Enabled = [single]
        bttnJoinSegment.Enabled = multiple
        bttnSplitSegment.Enabled = [single]
        DrawSegments()
    End Sub

    ''' <summary>
    ''' Delete, edit and split also need at least one selected segment, and join needs at least two.
    ''' </summary>
    Private Sub EnableTaskBarButtons(ByVal Enable As Boolean)
        bttnAddSegment.Enabled = Enable
        bttnCreateEnvelope.Enabled = Enable
        bttnCut.Enabled = Enable
        bttnDeleteSegment.Enabled = Enable And (lvMaskSegments.SelectedItems.Count > 0)
        bttnDrawSegment.Enabled = Enable
        bttnFillMask.Enabled = Enable
        bttnEditSegment.Enabled = Enable And (lvMaskSegments.SelectedItems.Count > 0)
        bttnExport.Enabled = Enable
        bttnImport.Enabled = Enable
        bttnJoinSegment.Enabled = Enable And (lvMaskSegments.SelectedItems.Count > 1)
        bttnMaxHold.Enabled = Enable
        bttnOffset.Enabled = Enable
        bttnSmoothing.Enabled = Enable
        bttnSplitSegment.Enabled = Enable And (lvMaskSegments.SelectedItems.Count > 0)
        GTrackBar1.Enabled = Enable
    End Sub

    ' Create a new mask.
    Private Sub bttnNewMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnNewMask.Click
        ' The current mask is saved, with a prompt, before the dialog can replace it.
        pnlNotice.Visible = False
        Dim fm As New frmNewMask

        ' Set for the whole routine so the selection changes it triggers do not prompt to save a
        ' half-built mask.
        boolAddingMask = True

        ' Save the current mask if it has changed.
        If boolMaskChanged AndAlso Not IsNothing(CurrentMask.MaskName) AndAlso CurrentMask.MaskName.Length > 0 Then
            SaveMaskToDB(CurrentMask.MaskName)
        End If

        If fm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim sName As String = fm.txtMaskName.Text
            If sName.Length > 0 Then
                CurrentMask.MaskName = sName

                Dim MaskType As MaskTypes = MaskTypes.Segmented
                If fm.radioSegmented.Checked Then
                    MaskType = MaskTypes.Segmented
                    ' A segmented mask starts as one segment over the whole reference trace. This
                    ' is built before AddMasktoDB because that method stores the first table row;
                    ' the envelope is built for the mask type, so the new type is set first.
                    CurrentMask.MaskType = MaskType
                    ' Setting the track bar to 1 makes the envelope a single segment covering the
                    ' whole trace; if no trace is loaded the envelope step shows a message and the
                    ' mask is stored with no segments.
                    GTrackBar1.Value = 1
                    bttnCreateEnvelope_Click(sender, e)
                    ' AddMasktoDB stores the row and adds the list entry; DoEvents lets pending
                    ' list events run before the selection handler is called directly to load the
                    ' stored mask back.
                    AddMasktoDB(sName, MaskType)
                    Application.DoEvents()
                    lvMasks_SelectedIndexChanged(sender, e)

                ElseIf fm.radioTrace.Checked Then
                    MaskType = MaskTypes.TraceMask
                    ' AddMasktoDB builds the trace mask itself through CreateTraceMask before
                    ' inserting.
                    bttnCreateEnvelope_Click(sender, e)
                    AddMasktoDB(sName, MaskType)
                    Application.DoEvents()
                    lvMasks_SelectedIndexChanged(sender, e)

                ElseIf fm.radioImportMask.Checked Then
                    Dim RefOpenDlg As New OpenFileDialog
                    Dim vSeparator As Char
                    MaskType = MaskTypes.Segmented
                    ' Ask the operator for the filename to import into a new mask entity
                    RefOpenDlg.CheckPathExists = True
                    RefOpenDlg.Filter = "Text files (*.txt; *.csv)|*.txt;*.csv|All files|*.*"
                    RefOpenDlg.FilterIndex = 1
                    RefOpenDlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                    If RefOpenDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim lvi As ListViewItem                         ' list view item
                        Dim iSegment As Segment
                        MaskType = MaskTypes.Segmented
                        ' The list is cleared so the new row is inserted with no segments, giving
                        ' the update at the end a row to rewrite.
                        lvMaskSegments.Items.Clear()
                        AddMasktoDB(sName, MaskType)
                        Application.DoEvents()
                        lvMasks_SelectedIndexChanged(sender, e)

                        Dim txtLines() As String = System.IO.File.ReadAllLines(RefOpenDlg.FileName)
                        vSeparator = ";"
                        For Each line As String In txtLines
                            Dim saFields() As String = line.Split(vSeparator)
                            ' Lines with fewer than three fields are skipped. A line whose first
                            ' field does not parse adds nothing, and later fields that fail leave
                            ' the row short. "100;200;-45;1" becomes 100.000000, 200.000000,
                            ' -45.00 and ↓, since any nonzero integer flag means lower.
                            If saFields.Length > 2 Then
                                If Single.TryParse(saFields(0), Globalization.NumberStyles.Any, ci, iSegment.Freq1) Then
                                    lvi = lvMaskSegments.Items.Add(iSegment.Freq1.ToString("F6"))
                                    If Single.TryParse(saFields(1), Globalization.NumberStyles.Any, ci, iSegment.Freq2) Then
                                        lvi.SubItems.Add(iSegment.Freq2.ToString("F6"))
                                        If Single.TryParse(saFields(2), Globalization.NumberStyles.Any, ci, iSegment.Amplitude) Then
                                            lvi.SubItems.Add(iSegment.Amplitude.ToString("F2"))
                                            If saFields.Length > 3 AndAlso Integer.TryParse(saFields(3), Nothing) Then
                                                iSegment.Lower = CBool(Integer.Parse(saFields(3)))
                                            Else
                                                iSegment.Lower = 0
                                            End If
                                            lvi.SubItems.Add(If(iSegment.Lower = True, "↓", "↑"))
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        ' Written without a prompt, because the user chose this file just now.
                        SaveMaskToDB(sName, False)
                    End If
                End If
                ' The track bar is shown only for segmented masks with fewer than 22 segments,
                ' matching the limit on the numbered columns.
                GTrackBar1.Visible = (CurrentMask.MaskType = MaskTypes.Segmented) And (lvMaskSegments.Items.Count < 22)
            End If

            Application.DoEvents()
            If Not IsNothing(ReferenceTraces) Then DrawTraceAndMask()
        End If
        boolAddingMask = False
        fm.Dispose()
    End Sub

    ''' <summary>
    ''' A cancelled input box returns an empty string, so nothing happens. FindItemWithText matches
    ''' any entry that begins with the text, so a name that is the start of an existing name is
    ''' refused. The copy is written by SaveCurrentMaskToDB under the new name from CurrentMask's
    ''' fields, after which the list is reloaded and the copy selected.
    ''' </summary>
    Private Sub bttnDuplicateMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnDuplicateMask.Click
        pnlNotice.Visible = False
        Dim sMask As String = InputBox("Enter the name for the new mask:", "Duplicate Mask")
        If sMask.Length > 0 Then
            Dim Item As ListViewItem = lvMasks.FindItemWithText(sMask)
            If IsNothing(Item) Then
                CurrentMask.MaskName = sMask
                SaveCurrentMaskToDB()
                LoadMaskList()
                Item = lvMasks.FindItemWithText(sMask)
                If Not IsNothing(Item) Then Item.Selected = True
            End If
        End If
    End Sub

    ' Add a new segment to the current mask.
    Private Sub bttnAddSegment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnAddSegment.Click
        ' The dialog starts with the whole reference span at -45 and limited to that span; the new
        ' row is appended as an upper limit.
        Dim fmSegmentEdit As New frmSegmentEdit
        fmSegmentEdit.StartFrequency = RefStartFreq
        fmSegmentEdit.StopFrequency = RefStopFreq
        fmSegmentEdit.Amplitude = -45
        fmSegmentEdit.RefStartFreq = RefStartFreq
        fmSegmentEdit.RefStopFreq = RefStopFreq

        If fmSegmentEdit.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim leftFrequency As Single = fmSegmentEdit.StartFrequency
            Dim newAmplitude As Single = fmSegmentEdit.Amplitude
            Dim lvi As ListViewItem = lvMaskSegments.Items.Add(leftFrequency.ToString(strFreqFormat))
            lvi.SubItems.Add(fmSegmentEdit.StopFrequency.ToString(strFreqFormat))
            lvi.SubItems.Add(newAmplitude.ToString("0.00"))
            lvi.SubItems.Add("↑")

            DrawSegments()
            boolMaskChanged = True
            GTrackBar1.Visible = (CurrentMask.MaskType = MaskTypes.Segmented) And (lvMaskSegments.Items.Count < 22)
        End If
        fmSegmentEdit.Dispose()
    End Sub

    Private Sub bttnDeleteSegment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnDeleteSegment.Click
        ' Rows are removed from the last selected to the first because each removal shrinks
        ' SelectedItems.
        For i As Integer = lvMaskSegments.SelectedItems.Count - 1 To 0 Step -1
            lvMaskSegments.SelectedItems(i).Remove()
        Next
        DrawSegments()

        GTrackBar1.Visible = (CurrentMask.MaskType = MaskTypes.Segmented) And (lvMaskSegments.Items.Count < 22)
        boolMaskChanged = True
    End Sub

    ' Split the selected segment in half.
    Private Sub bttnSplitSegment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnSplitSegment.Click
        ' The selected segment keeps its first half and a copy with the same level and direction
        ' is inserted right after it for the second half: 100 to 120 becomes 100 to 110 and 110 to
        ' 120.
        If lvMaskSegments.SelectedItems.Count <> 1 Then Exit Sub
        Dim midFrequency As Single
        Dim iSegment As Segment = GetSegment(lvMaskSegments.SelectedItems(0).Index)
        midFrequency = (iSegment.Freq1 + iSegment.Freq2) / 2
        lvMaskSegments.SelectedItems(0).SubItems(1).Text = midFrequency.ToString(strFreqFormat)
        Dim LVI As ListViewItem = lvMaskSegments.Items.Insert(lvMaskSegments.SelectedItems(0).Index + 1, midFrequency.ToString(strFreqFormat))
        LVI.SubItems.Add(iSegment.Freq2.ToString(strFreqFormat))
        LVI.SubItems.Add(iSegment.Amplitude.ToString("0.00"))
        LVI.SubItems.Add(If(iSegment.Lower = True, "↓", "↑"))
        DrawSegments()
        boolMaskChanged = True
        GTrackBar1.Visible = (CurrentMask.MaskType = MaskTypes.Segmented) And (lvMaskSegments.Items.Count < 22)
    End Sub

    Private Sub bttnJoinSegment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnJoinSegment.Click
        ' The first selected row takes the stop of the last selected row and keeps its own level
        ' and direction; the other selected rows are removed from the end. Selecting 100 to 110,
        ' 110 to 120 and 120 to 130 leaves 100 to 130.
        If lvMaskSegments.SelectedItems.Count <= 1 Then Exit Sub
        lvMaskSegments.SelectedItems(0).SubItems(1).Text = lvMaskSegments.SelectedItems(lvMaskSegments.SelectedItems.Count - 1).SubItems(1).Text
        For i As Integer = lvMaskSegments.SelectedItems.Count - 1 To 1 Step -1
            lvMaskSegments.SelectedItems(i).Remove()
        Next
        DrawSegments()
        boolMaskChanged = True
        GTrackBar1.Visible = (CurrentMask.MaskType = MaskTypes.Segmented) And (lvMaskSegments.Items.Count < 22)
    End Sub

    Private Sub bttnEditSegment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnEditSegment.Click
        ' EditSegment already redraws and marks the mask as changed on OK; here both happen even
        ' when the dialog is cancelled.
        If lvMaskSegments.SelectedItems.Count <> 1 Then Exit Sub
        EditSegment(lvMaskSegments.SelectedItems(0).Index)
        DrawSegments()
        boolMaskChanged = True
    End Sub

    Private Sub bttnCreateEnvelope_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCreateEnvelope.Click
        ' Both mask types are built from Trace, so nothing is done until a sweep has been loaded.
        If IsNothing(Trace) Then
            MsgBox("No reference trace loaded.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        ' The trace is split into GTrackBar1.Value equal runs of points, each becoming one segment
        ' over the matching slice of the span. With 1000 points and a value of 4, step 1 covers
        ' points 250 to 499.
        If CurrentMask.MaskType = MaskTypes.Segmented Then
            Dim envPower As Single
            Dim dF1 As Double = CDbl(RefStartFreq)
            Dim dF2 As Double = CDbl(RefStopFreq)
            lvMaskSegments.Items.Clear()
            Dim first As Integer
            Dim last As Integer
            For iStep As Integer = 0 To GTrackBar1.Value - 1
                first = (iStep * Trace.Length) / (GTrackBar1.Value)
                last = ((iStep + 1) * Trace.Length / (GTrackBar1.Value)) - 1

                ' Only negative samples count toward the highest level, so a run with no negative
                ' sample keeps -200; each segment is placed 1 above that level.
                envPower = -200
                For i = first To last
                    If envPower < Trace(i) AndAlso Trace(i) < 0 Then
                        envPower = Trace(i)
                    End If
                Next
                dF1 = RefStartFreq + (iStep * (RefStopFreq - RefStartFreq) / GTrackBar1.Value)
                dF2 = RefStartFreq + ((iStep + 1) * (RefStopFreq - RefStartFreq) / GTrackBar1.Value)

                Dim w As ListViewItem = lvMaskSegments.Items.Add(dF1.ToString(strFreqFormat))
                w.SubItems.Add(dF2.ToString(strFreqFormat))
                w.SubItems.Add((envPower + 1).ToString("0.00"))
                w.SubItems.Add("↑")
            Next
        Else
            ' Trace masks are rebuilt from the smoothing and offset settings instead.
            CreateTraceMask()
        End If
        DrawSegments()
        boolMaskChanged = True
    End Sub

    ''' <summary>
    ''' Loads sweep TracePointer: the comma-separated values go into Trace, the reference level into
    ''' RefLevel with RefBottom 10 divisions of 10 below it, and the start and stop frequencies are
    ''' divided by MHz into list units. A blank sweep string keeps the previous trace and bounds but
    ''' still redraws.
    ''' </summary>
    Private Sub DrawTraceAndMask()
        If Not IsNothing(ReferenceTraces) AndAlso Not IsNothing(ReferenceTraces.Traces(TracePointer)) Then
            Dim str As String = ReferenceTraces.Traces(TracePointer)
            If str.Trim.Length > 0 Then
                Dim sa() As String = str.Split(",")
                RefLevel = ReferenceTraces.RefLevel(TracePointer)
                Dim VertDivisions As Integer = 10
                RefBottom = RefLevel - (VertDivisions * 10)
                RefStartFreq = CSng(ReferenceTraces.StartFreq(TracePointer) / MHz)
                RefStopFreq = CSng(ReferenceTraces.StopFreq(TracePointer) / MHz)
                RefTraceTimeStamp = ReferenceTraces.Times(TracePointer)
                ReDim Trace(sa.Length - 1)
                For i As Integer = 0 To Trace.Length - 1
                    Single.TryParse(FixDotCharacter(sa(i)), Globalization.NumberStyles.Any, ci, Trace(i))
                Next
            End If
            DrawSegments()
        End If
    End Sub

    ''' <summary>
    ''' A segmented mask is inserted with SegmentCount 1 holding only the first list row, or with
    ''' SegmentCount 0 when the list is empty. Frequencies are scaled by MHz and amplitudes by 100
    ''' and stored as whole numbers, so -45.25 becomes -4525, and the one amplitude fills both the
    ''' start and stop power.
    ''' </summary>
    Private Sub AddMasktoDB(ByVal MaskName As String, ByVal MaskType As MaskTypes)
        Dim maskGroup As String = ""
        Dim sSQL As String = ""
        Dim RefConn As New SQLite.SQLiteConnection
        Dim RefCmd As New SQLite.SQLiteCommand

        If MaskType = MaskTypes.Segmented Then
            If lvMaskSegments.Items.Count > 0 Then
                sSQL = "INSERT INTO LimitLines (LimitLineName, SegmentCount, MaskType, StartFreq_1, StartPwr_1, StopFreq_1, StopPwr_1, Lower_1) VALUES (@MaskName, " & 1 & ", " & CInt(MaskType).ToString
                sSQL &= ", " & CLng(MHz * CDbl(lvMaskSegments.Items(0).SubItems(0).Text))
                sSQL &= ", " & CLng(100 * CDbl(lvMaskSegments.Items(0).SubItems(2).Text))
                sSQL &= ", " & CLng(MHz * CDbl(lvMaskSegments.Items(0).SubItems(1).Text))
                sSQL &= ", " & CLng(100 * CDbl(lvMaskSegments.Items(0).SubItems(2).Text))
                sSQL &= ", " & If(lvMaskSegments.Items(0).SubItems(3).Text = "↓", 1, 0)
                sSQL &= ")"
            Else
                sSQL = "INSERT INTO LimitLines (LimitLineName, SegmentCount, MaskType) VALUES (@MaskName, " & 0 & ", " & CInt(MaskType).ToString & ")"
            End If
            maskGroup = "lvgSegmented"
        Else
            ' Create the trace mask using default parameters
            CreateTraceMask()
            ' A trace mask row gets MaskType 1, the string built by CreateTraceMask as a parameter
            ' and the reference span scaled back up by MHz.
            sSQL = "INSERT INTO LimitLines (LimitLineName, SegmentCount, MaskType, TraceMask, StartFreq_1, StopFreq_1, Lower_1) "
            sSQL &= "VALUES (@MaskName, " & 0 & ", 1, @TraceMask, "
            sSQL &= (RefStartFreq * MHz).ToString("F3", cinv) & ", " & (RefStopFreq * MHz).ToString("F3", cinv) & ", 0)"
            maskGroup = "lvgTraceMasks"
        End If
        RefConn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
        If OpenDB(RefConn) Then
            Dim dbComm As New SQLite.SQLiteCommand(sSQL, RefConn)
            dbComm.Parameters.AddWithValue("@MaskName", MaskName)
            If MaskType <> MaskTypes.Segmented Then dbComm.Parameters.AddWithValue("@TraceMask", CurrentMask.TraceMask)
            Dim rowCount As Integer = dbComm.ExecuteNonQuery
            ' On success the new entry is listed and selected, and CurrentMask is reset to just
            ' the name and type; the callers then run the selection handler so the stored row is
            ' loaded back.
            If rowCount > 0 Then
                Dim lvI As ListViewItem = lvMasks.Items.Add(MaskName)
                lvI.Group = lvMasks.Groups(maskGroup)
                CurrentMask = Nothing
                CurrentMask.MaskName = MaskName
                CurrentMask.MaskType = MaskType
                lvI.Selected = True
                DrawSegments()
            Else
                MsgBox("Failed to add the new mask to the current dataase." & vbCrLf & "Mask not created!", MsgBoxStyle.Critical, "Vision Mask Editor")
            End If
            RefConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Replaces CurrentMask with the stored mask, clears the changed flag and rebuilds the segment
    ''' rows from CurrentMask.Segments. A mask with no segments, such as a trace mask, leaves the
    ''' list empty.
    ''' </summary>
    Private Sub LoadAMask(ByVal MaskName As String)
        CurrentMask = LoadMaskFromDB(MaskName)
        boolMaskChanged = False
        lvMaskSegments.Items.Clear()
        If CurrentMask.SegCount > 0 Then
            If SystemDot = "," Then strFreqFormat = "#0.000000"
            For Each iSegment As Segment In CurrentMask.Segments
                Dim lvi As ListViewItem = lvMaskSegments.Items.Add(iSegment.Freq1.ToString(strFreqFormat))
                lvi.SubItems.Add(iSegment.Freq2.ToString(strFreqFormat))
                lvi.SubItems.Add(iSegment.Amplitude.ToString("N2"))
                lvi.SubItems.Add(If(iSegment.Lower = True, "↓", "↑"))
            Next
        End If
    End Sub

    ' CurrentMask is either a segmented or trace mask. It is saved to row in the DB.
    Private Sub SaveMaskToDB(ByVal MaskName As String, Optional ByVal Query2Save As Boolean = True)
        ' With Query2Save set, the question is asked only when boolMaskChanged is set; an
        ' unchanged mask returns without writing, and answering No drops the changed flag so the
        ' edits are not offered again.
        Dim RefConn As New SQLite.SQLiteConnection
        Dim RefCmd As New SQLite.SQLiteCommand
        Dim BkGBrush As SolidBrush

        If Query2Save Then
            Dim result As MsgBoxResult = MsgBoxResult.No
            If boolMaskChanged Then
                result = MsgBox("The current mask (" & MaskName & ") has changed. Do you want to save it?" & vbCrLf & _
                    vbCrLf & "If you save this mask, the pass/fail status of all future" & vbCrLf & _
                    "automatic sweeps assigned this mask will be affected.", _
                    MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Save Mask")
            End If
            boolMaskChanged = False
            If result = MsgBoxResult.No Then Exit Sub
        End If

        RefConn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
        'Open the database and write the mask to it.
        If OpenDB(RefConn) Then
            ' For now, we will re-write the segments every time.
            Dim sFields As String = "SegmentCount=" & lvMaskSegments.Items.Count.ToString & ", MaskType=" & CInt(CurrentMask.MaskType).ToString
            If CurrentMask.MaskType = MaskTypes.Segmented AndAlso lvMaskSegments.Items.Count < 22 Then
                sFields &= ", TraceMask=" & Chr(34) & Chr(34)
                Dim sNumber As String = ""
                For i As Integer = 0 To lvMaskSegments.Items.Count - 1
                    sNumber = (i + 1).ToString
                    sFields &= ", StartFreq_" & sNumber & "=" & CLng(MHz * CDbl(lvMaskSegments.Items(i).SubItems(0).Text)).ToString
                    sFields &= ", StartPwr_" & sNumber & "=" & CLng(100 * CDbl(lvMaskSegments.Items(i).SubItems(2).Text)).ToString
                    sFields &= ", StopFreq_" & sNumber & "=" & CLng(MHz * CDbl(lvMaskSegments.Items(i).SubItems(1).Text)).ToString
                    sFields &= ", StopPwr_" & sNumber & "=" & CLng(100 * CDbl(lvMaskSegments.Items(i).SubItems(2).Text)).ToString
                    sFields &= ", Lower_" & sNumber & "=" & If(lvMaskSegments.Items(i).SubItems(3).Text = "↓", 1, 0).ToString
                Next
            ElseIf CurrentMask.MaskType = MaskTypes.Segmented Then
                Dim sTraceMask As String = ""
                For i As Integer = 0 To lvMaskSegments.Items.Count - 1
                    sTraceMask &= "{" & CLng(MHz * CDbl(lvMaskSegments.Items(i).SubItems(0).Text)).ToString & ";"
                    sTraceMask &= CLng(MHz * CDbl(lvMaskSegments.Items(i).SubItems(1).Text)).ToString & ";"
                    sTraceMask &= CLng(100 * CDbl(lvMaskSegments.Items(i).SubItems(2).Text)).ToString & ";"
                    sTraceMask &= If(lvMaskSegments.Items(i).SubItems(3).Text = "↓", 1, 0).ToString & "}"
                Next
                sFields &= ", TraceMask=" & Chr(34) & sTraceMask & Chr(34)
                sFields &= ", StartFreq_1=" & CLng(MHz * CurrentMask.StartFreq).ToString("D", cinv)
                sFields &= ", StopFreq_1=" & CLng(MHz * CurrentMask.StopFreq).ToString("D", cinv)
            ElseIf CurrentMask.MaskType = MaskTypes.TraceMask Then
                ' A trace mask string is passed as a parameter rather than placed in the statement
                ' text.
                sFields &= ", TraceMask=@TraceMask"
                sFields &= ", StartFreq_1=" & CLng(MHz * CurrentMask.StartFreq).ToString("D", cinv)
                sFields &= ", StopFreq_1=" & CLng(MHz * CurrentMask.StopFreq).ToString("D", cinv)
            End If
            RefCmd = New SQLite.SQLiteCommand("UPDATE LimitLines SET " & sFields & " WHERE LimitLineName=@MaskName", RefConn)
            RefCmd.Parameters.AddWithValue("@MaskName", MaskName)
            If CurrentMask.MaskType = MaskTypes.TraceMask Then RefCmd.Parameters.AddWithValue("@TraceMask", CurrentMask.TraceMask)
        End If
        ' A failed write (or a database that would not open) is reported and the mask stays
        ' changed, so it is offered for saving again; the saved banner below is not shown.
        Try
            RefCmd.ExecuteNonQuery()
        Catch ex As Exception
            Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod, ex.Message)
            RefConn.Close()
            boolMaskChanged = True
            MsgBox("Failed to save the mask to the current database." & vbCrLf & "Mask not saved!", MsgBoxStyle.Critical, "Vision Mask Editor")
            Exit Sub
        End Try
        RefConn.Close()
        boolMaskChanged = False

        ' The label is filled with light blue in 100 steps drawn straight onto it, with DoEvents
        ' letting each step show, then holds the saved message for 750 ms before hiding; the form
        ' waits during all of this.
        lblSaveMessage.Text = ""
        lblSaveMessage.BackColor = Color.White
        lblSaveMessage.Visible = True
        BkGBrush = New SolidBrush(Color.LightBlue)
        For i As Integer = 1 To 100
            lblSaveMessage.CreateGraphics.FillRectangle(BkGBrush, 0, 0, CInt(lblSaveMessage.Width * i / 100), lblSaveMessage.Height)
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        Next
        lblSaveMessage.BackColor = Color.LightBlue
        lblSaveMessage.Text = "Mask saved to database"
        Application.DoEvents()
        Threading.Thread.Sleep(750)
        lblSaveMessage.Visible = False
    End Sub


    ''' <summary>
    ''' Sync the database with the current mask.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveCurrentMaskToDB()
        ' An existing row is rewritten from the lvMaskSegments rows exactly as SaveMaskToDB does,
        ' while a new row is built from CurrentMask.Segments, CurrentMask.SegCount and
        ' CurrentMask.TraceMask. Failures go only to the console, and the changed flag is cleared
        ' either way.
        Dim RefConn As New SQLite.SQLiteConnection
        Dim RefCmd As New SQLite.SQLiteCommand
        Dim AddNewMask As Boolean

        RefConn.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)
        'Open the database and write the mask to it.
        If OpenDB(RefConn) Then
            ' First, determine if the mask already exists.
            RefCmd = New SQLite.SQLiteCommand("SELECT LimitLineName from LimitLines WHERE LimitLineName=@MaskName", RefConn)
            RefCmd.Parameters.AddWithValue("@MaskName", MaskName)
            ' Insert or update
            Dim dbdr As SQLite.SQLiteDataReader = RefCmd.ExecuteReader
            ' A row with the same name decides between update and insert.
            AddNewMask = Not dbdr.HasRows
            dbdr.Close()
            If Not AddNewMask Then
                ' For now, we will re-write the segments every time.
                Dim sFields As String = "SegmentCount=" & lvMaskSegments.Items.Count.ToString & ", MaskType=" & CInt(CurrentMask.MaskType).ToString
                If CurrentMask.MaskType = MaskTypes.Segmented AndAlso lvMaskSegments.Items.Count < 22 Then
                    sFields &= ", TraceMask=" & Chr(34) & Chr(34)
                    Dim sNumber As String = ""
                    For i As Integer = 0 To lvMaskSegments.Items.Count - 1
                        sNumber = (i + 1).ToString
                        sFields &= ", StartFreq_" & sNumber & "=" & CLng(MHz * CDbl(lvMaskSegments.Items(i).SubItems(0).Text)).ToString
                        sFields &= ", StartPwr_" & sNumber & "=" & CLng(100 * CDbl(lvMaskSegments.Items(i).SubItems(2).Text)).ToString
                        sFields &= ", StopFreq_" & sNumber & "=" & CLng(MHz * CDbl(lvMaskSegments.Items(i).SubItems(1).Text)).ToString
                        sFields &= ", StopPwr_" & sNumber & "=" & CLng(100 * CDbl(lvMaskSegments.Items(i).SubItems(2).Text)).ToString
                        sFields &= ", Lower_" & sNumber & "=" & If(lvMaskSegments.Items(i).SubItems(3).Text = "↓", 1, 0).ToString
                    Next
                ElseIf CurrentMask.MaskType = MaskTypes.Segmented Then
                    Dim sTraceMask As String = ""
                    For i As Integer = 0 To lvMaskSegments.Items.Count - 1
                        sTraceMask &= "{" & CLng(MHz * CDbl(lvMaskSegments.Items(i).SubItems(0).Text)).ToString & ";"
                        sTraceMask &= CLng(MHz * CDbl(lvMaskSegments.Items(i).SubItems(1).Text)).ToString & ";"
                        sTraceMask &= CLng(100 * CDbl(lvMaskSegments.Items(i).SubItems(2).Text)).ToString & ";"
                        sTraceMask &= If(lvMaskSegments.Items(i).SubItems(3).Text = "↓", 1, 0).ToString & "}"
                    Next
                    sFields &= ", TraceMask=" & Chr(34) & sTraceMask & Chr(34)
                    sFields &= ", StartFreq_1=" & CLng(MHz * CurrentMask.StartFreq).ToString("D", cinv)
                    sFields &= ", StopFreq_1=" & CLng(MHz * CurrentMask.StopFreq).ToString("D", cinv)
                ElseIf CurrentMask.MaskType = MaskTypes.TraceMask Then
                    sFields &= ", TraceMask=@TraceMask"
                    sFields &= ", StartFreq_1=" & CLng(MHz * CurrentMask.StartFreq).ToString("D", cinv)
                    sFields &= ", StopFreq_1=" & CLng(MHz * CurrentMask.StopFreq).ToString("D", cinv)
                End If
                RefCmd = New SQLite.SQLiteCommand("UPDATE LimitLines SET " & sFields & " WHERE LimitLineName=@MaskName", RefConn)
                RefCmd.Parameters.AddWithValue("@MaskName", CurrentMask.MaskName)
                If CurrentMask.MaskType = MaskTypes.TraceMask Then RefCmd.Parameters.AddWithValue("@TraceMask", CurrentMask.TraceMask)
            Else      ' Add a mask
                Dim sSegments As String
                Dim sValues As String
                ' A new segmented mask under 22 segments gets MaskType 0 and numbered columns,
                ' levels times 100 written with two decimals in invariant format.
                If CurrentMask.MaskType = MaskTypes.Segmented AndAlso CurrentMask.SegCount < 22 Then
                    Dim sNumber As String = ""
                    sSegments = "(LimitLineName, SegmentCount, MaskType"
                    sValues = "(@MaskName, " & CurrentMask.SegCount.ToString("F0", cinv) & ", 0"
                    For i As Integer = 0 To CurrentMask.SegCount - 1
                        sNumber = (i + 1).ToString
                        sSegments &= ", StartFreq_" & sNumber & ", StartPwr_" & sNumber & ", StopFreq_" & sNumber & ", StopPwr_" & sNumber & ", Lower_" & sNumber
                        sValues &= ", " & (MHz * CurrentMask.Segments(i).Freq1).ToString("F0", cinv)
                        sValues &= ", " & (100 * CurrentMask.Segments(i).Amplitude).ToString("F2", cinv)
                        sValues &= ", " & (MHz * CurrentMask.Segments(i).Freq2).ToString("F0", cinv)
                        sValues &= ", " & (100 * CurrentMask.Segments(i).Amplitude).ToString("F2", cinv)
                        sValues &= ", " & (If(CurrentMask.Segments(i).Lower = True, 1, 0)).ToString("F0", cinv)
                    Next
                    sSegments &= ")"
                    sValues &= ")"
                    RefCmd = New SQLite.SQLiteCommand("INSERT INTO LimitLines " & sSegments & " VALUES " & sValues, RefConn)
                    RefCmd.Parameters.AddWithValue("@MaskName", MaskName)
                ElseIf CurrentMask.MaskType = MaskTypes.Segmented Then
                    ' Larger segmented masks are packed into the same {start;stop;level;lower}
                    ' string used by the update path.
                    Dim sTraceMask As String = ""
                    For i As Integer = 0 To CurrentMask.SegCount - 1
                        sTraceMask &= "{" & (MHz * CurrentMask.Segments(i).Freq1).ToString("F0", cinv) & ";"
                        sTraceMask &= (MHz * CurrentMask.Segments(i).Freq2).ToString("F0", cinv) & ";"
                        sTraceMask &= (100 * CurrentMask.Segments(i).Amplitude).ToString("F2", cinv) & ";"
                        sTraceMask &= (If(CurrentMask.Segments(i).Lower = True, 1, 0)) & "}"
                    Next
                    sSegments = "(LimitLineName, SegmentCount, MaskType, TraceMask, StartFreq_1, StopFreq_1)"
                    sValues = "(@MaskName, " & CurrentMask.SegCount.ToString("F0") & ", 0, " & Chr(34) & sTraceMask & Chr(34)
                    sValues &= ", " & CLng(MHz * CurrentMask.StartFreq).ToString("F0", cinv)
                    sValues &= ", " & CLng(MHz * CurrentMask.StopFreq).ToString("F0", cinv) & ")"
                    RefCmd = New SQLite.SQLiteCommand("INSERT INTO LimitLines " & sSegments & " VALUES " & sValues, RefConn)
                    RefCmd.Parameters.AddWithValue("@MaskName", CurrentMask.MaskName)
                ElseIf CurrentMask.MaskType = MaskTypes.TraceMask Then
                    sSegments = "(LimitLineName, SegmentCount, MaskType, TraceMask, StartFreq_1, StopFreq_1)"
                    sValues = "(@MaskName, 0, 1, @TraceMask"
                    sValues &= ", " & CLng(MHz * CurrentMask.StartFreq).ToString("F0", cinv)
                    sValues &= ", " & CLng(MHz * CurrentMask.StopFreq).ToString("F0", cinv) & ")"
                    RefCmd = New SQLite.SQLiteCommand("INSERT INTO LimitLines " & sSegments & " VALUES " & sValues, RefConn)
                    RefCmd.Parameters.AddWithValue("@MaskName", CurrentMask.MaskName)
                    RefCmd.Parameters.AddWithValue("@TraceMask", CurrentMask.TraceMask)

                End If
            End If
            Try
                RefCmd.ExecuteNonQuery()
            Catch ex As Exception
                Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod, ex.Message)
            End Try
            RefConn.Close()
        End If
        boolMaskChanged = False
    End Sub

    Private Sub lvMasks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvMasks.Click
        pnlNotice.Visible = False
    End Sub

    ' A mask has been selected for editing.
    Private Sub lvMasks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvMasks.SelectedIndexChanged
        ' When the selection is cleared, the mask being left is offered for saving unless a new
        ' mask is being added, and the segment tools are hidden.
        If lvMasks.SelectedItems.Count = 0 Then
            If Not boolAddingMask AndAlso Not IsNothing(CurrentMask) AndAlso Not IsNothing(CurrentMask.MaskName) AndAlso CurrentMask.MaskName.Length > 0 Then
                SaveMaskToDB(CurrentMask.MaskName)
            End If

            ToolStripSeparator2.Visible = False
            ToolStripSeparator3.Visible = False
            bttnCut.Visible = False
            bttnAddSegment.Visible = False
            bttnDeleteSegment.Visible = False
            bttnDrawSegment.Visible = False
            bttnFillMask.Visible = False
            bttnEditSegment.Visible = False
            bttnJoinSegment.Visible = False
            bttnSplitSegment.Visible = False
            bttnSmoothing.Visible = False
            bttnOffset.Visible = False
            lvMaskSegments.Enabled = False
            lvMaskSegments.Items.Clear()
            bttnCreateEnvelope.Visible = False
            bttnMaxHold.Visible = False
            GTrackBar1.Visible = False
            ' The trace is still redrawn without a mask.
            DrawTraceAndMask()
            Exit Sub
        Else
            ' The mask is loaded only for a single selection; the toolbar is then set for its
            ' type.
            If lvMasks.SelectedItems.Count = 1 Then LoadAMask(lvMasks.SelectedItems(0).Text)

            If Not IsNothing(CurrentMask) Then
                If Not IsNothing(ReferenceTraces) Then DrawSegments()
                ToolStripSeparator2.Visible = (CurrentMask.MaskType = MaskTypes.Segmented)
                ToolStripSeparator3.Visible = (CurrentMask.MaskType = MaskTypes.Segmented)
                bttnCut.Visible = True
                bttnAddSegment.Visible = (CurrentMask.MaskType = MaskTypes.Segmented)
                bttnDeleteSegment.Visible = (CurrentMask.MaskType = MaskTypes.Segmented)
                bttnDrawSegment.Visible = (CurrentMask.MaskType = MaskTypes.Segmented)
                bttnFillMask.Visible = (CurrentMask.MaskType = MaskTypes.Segmented)
                bttnEditSegment.Visible = (CurrentMask.MaskType = MaskTypes.Segmented)
                bttnJoinSegment.Visible = (CurrentMask.MaskType = MaskTypes.Segmented)
                bttnSplitSegment.Visible = (CurrentMask.MaskType = MaskTypes.Segmented)
                bttnSmoothing.Visible = (CurrentMask.MaskType = MaskTypes.TraceMask)
                bttnOffset.Visible = (CurrentMask.MaskType = MaskTypes.TraceMask)
                lvMaskSegments.Enabled = (CurrentMask.MaskType = MaskTypes.Segmented)
                If CurrentMask.MaskType = MaskTypes.TraceMask Then lvMaskSegments.Items.Clear()
                bttnCreateEnvelope.Visible = (CurrentMask.MaskType = MaskTypes.Segmented) Or (CurrentMask.MaskType = MaskTypes.TraceMask)
                bttnMaxHold.Visible = (CurrentMask.MaskType = MaskTypes.Segmented) Or (CurrentMask.MaskType = MaskTypes.TraceMask)
                GTrackBar1.Visible = (CurrentMask.MaskType = MaskTypes.Segmented) And (CurrentMask.SegCount < 22)
                If CurrentMask.MaskType = MaskTypes.TraceMask Then
                    lvMaskSegments.View = View.List
                Else
                    lvMaskSegments.View = View.Details
                    ' The track bar is set to the stored segment count with updates held off, so
                    ' the loaded segments are not replaced by a rebuilt envelope.
                    boolUpdateMask = False
                    GTrackBar1.Value = CurrentMask.SegCount
                    boolUpdateMask = True
                End If
            End If
        End If
        bttnNewMask.Visible = True

        EnableTaskBarButtons(Not IsNothing(CurrentMask))
        ShowHelpText()
    End Sub

    Private Sub bttnDrawSegment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnDrawSegment.Click
        ' A disabled draw button is the draw-mode flag read by the Panel2 mouse handlers; MouseUp
        ' enables it again.
        bttnDrawSegment.Enabled = False
    End Sub

    Private Sub frmMaskEditor_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' Each wheel notch (delta 120) widens or narrows the selected segment by one pixel's worth
        ' of the reference span on each side. With a span of 100 over 500 pixels, one notch turns
        ' 100 to 110 into 99.8 to 110.2.
        If lvMaskSegments.SelectedItems.Count <> 1 Then Exit Sub
        Dim nudge As Single = (RefStopFreq - RefStartFreq) / Panel2.Width
        Dim F0 As Single = Single.Parse(lvMaskSegments.SelectedItems(0).SubItems(0).Text)
        Dim F1 As Single = Single.Parse(lvMaskSegments.SelectedItems(0).SubItems(1).Text)
        F0 -= nudge * e.Delta / 120
        F1 += nudge * e.Delta / 120
        ' The change is kept only while the stop stays above the start, and is then shifted back
        ' inside the span with its width kept.
        If F1 > F0 Then
            If F0 < RefStartFreq Then
                F1 += RefStartFreq - F0
                F0 = RefStartFreq
            End If
            If F1 > RefStopFreq Then
                F0 -= F1 - RefStopFreq
                F1 = RefStopFreq
            End If
            lvMaskSegments.SelectedItems(0).SubItems(0).Text = F0.ToString("F6")
            lvMaskSegments.SelectedItems(0).SubItems(1).Text = F1.ToString("F6")
        End If
        DrawSegments()
        boolMaskChanged = True
    End Sub

    ''' <summary>
    ''' Raises each point of Trace to the highest value that point reaches in any of the reference
    ''' sweeps, reading no more points than the first sweep holds. The redraw uses DrawSegments
    ''' rather than DrawTraceAndMask, which would re-parse the sweep and discard the held values.
    ''' </summary>
    Private Sub bttnMaxHold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnMaxHold.Click
        Dim strTraces() As String = ReferenceTraces.Traces(0).Split(",")
        Dim cTrace As Single
        Dim newTrace(strTraces.Length - 1) As Single
        For i As Integer = 0 To ReferenceTraces.TraceCount - 1
            strTraces = ReferenceTraces.Traces(i).Split(",")
            For j As Integer = 0 To Math.Min(strTraces.Length - 1, newTrace.Length - 1)
                If Single.TryParse(FixDotCharacter(strTraces(j)), Globalization.NumberStyles.Any, ci, cTrace) Then
                    ' Save the highest trace.
                    If cTrace > Trace(j) Then Trace(j) = cTrace
                End If
            Next
        Next
        DrawSegments()
    End Sub

    ''' <summary>
    ''' The mask covers the reference span and the mask type becomes TraceMask. A last point of
    ''' exactly 0 is copied from the one before it.
    ''' </summary>
    Private Sub CreateTraceMask()
        Dim env As Single = 0
        Dim count As Integer
        Dim rawValue As Single
        Dim Peaks(Trace.Length - 1) As Single
        CurrentMask.StartFreq = RefStartFreq
        CurrentMask.StopFreq = RefStopFreq
        CurrentMask.MaskType = MaskTypes.TraceMask
        If Trace.Length > 1 And Trace(Trace.Length - 1) = 0 Then Trace(Trace.Length - 1) = Trace(Trace.Length - 2)
        CurrentMask.TraceMask = ""
        ' First pass: each point is clamped to between -200 and 200, then replaced by the highest
        ' value within TraceSmoothing points either side.
        For i As Integer = 0 To Trace.Length - 1
            Trace(i) = Math.Max(Math.Min(Trace(i), 200), -200)
            rawValue = Trace(i)
            For j As Integer = Math.Max(0, i - TraceSmoothing) To Math.Min(i + TraceSmoothing, Trace.Length - 1)
                If rawValue < Trace(j) Then rawValue = Trace(j)
            Next
            Peaks(i) = rawValue
        Next
        ' Second pass: those peaks are averaged over TraceSmoothing \ 2 points either side and
        ' MaxHoldOffset is added. With smoothing 1 and offset 2, points -50, -40, -60 give peaks
        ' -40, -40, -40 and the string "-38.00,-38.00,-38.00".
        Dim diff As Integer = TraceSmoothing \ 2
        For i = 0 To Trace.Length - 1
            env = 0
            count = 0
            For j = Math.Max(0, i - diff) To Math.Min(i + diff, Trace.Length - 1)
                count += 1
                env += Peaks(j)
            Next
            ' With the clamp, a value reaches 1000 only when the offset is 800 or more, so below
            ' that "N2" never adds a grouping comma that would be taken for a separator.
            CurrentMask.TraceMask &= (env / count + MaxHoldOffset).ToString("N2", cinv) & ","
        Next
        If CurrentMask.TraceMask.EndsWith(",") Then CurrentMask.TraceMask = CurrentMask.TraceMask.Substring(0, CurrentMask.TraceMask.Length - 1)
    End Sub

    ''' <summary>
    ''' Ticks the menu item matching the current smoothing value.
    ''' </summary>
    Private Sub bttnSmoothing_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnSmoothing.DropDownOpening
        menuSmoothing1.Checked = (TraceSmoothing = 1)
        menuSmoothing2.Checked = (TraceSmoothing = 2)
        menuSmoothing3.Checked = (TraceSmoothing = 3)
        menuSmoothing4.Checked = (TraceSmoothing = 4)
        menuSmoothing5.Checked = (TraceSmoothing = 5)
        menuSmoothing6.Checked = (TraceSmoothing = 6)
        menuSmoothing7.Checked = (TraceSmoothing = 7)
        menuSmoothing8.Checked = (TraceSmoothing = 8)
        menuSmoothing9.Checked = (TraceSmoothing = 9)
        menuSmoothing10.Checked = (TraceSmoothing = 10)
    End Sub

    ''' <summary>
    ''' The smoothing value comes from the clicked item's Tag; a Tag that fails to parse sets it to
    ''' 0. The envelope is rebuilt straight away with the new value.
    ''' </summary>
    Private Sub menuSmoothing1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        menuSmoothing1.Click, menuSmoothing2.Click, menuSmoothing3.Click, menuSmoothing4.Click, _
        menuSmoothing5.Click, menuSmoothing6.Click, menuSmoothing7.Click, menuSmoothing8.Click, _
        menuSmoothing9.Click, menuSmoothing10.Click
        Dim mi As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If Not IsNothing(mi.Tag) Then Integer.TryParse(mi.Tag, TraceSmoothing)
        bttnSmoothing.Text = "Mask Smoothing: " & mi.Text
        bttnCreateEnvelope_Click(sender, e)
    End Sub

    ''' <summary>
    ''' These offsets are whole or half values, which a Single holds exactly, so the equality tests
    ''' are reliable.
    ''' </summary>
    Private Sub bttnOffset_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnOffset.DropDownOpening
        menuOffset05.Checked = (MaxHoldOffset = 0.5)
        menuOffset10.Checked = (MaxHoldOffset = 1)
        menuOffset15.Checked = (MaxHoldOffset = 1.5)
        menuOffset20.Checked = (MaxHoldOffset = 2)
        menuOffset25.Checked = (MaxHoldOffset = 2.5)
        menuOffset30.Checked = (MaxHoldOffset = 3)
        menuOffset40.Checked = (MaxHoldOffset = 4)
        menuOffset50.Checked = (MaxHoldOffset = 5)
    End Sub

    ''' <summary>
    ''' The prompt is cancelled by an empty reply. Gaps are found only between neighbouring rows in
    ''' list order.
    ''' </summary>
    Private Sub bttnFillMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnFillMask.Click
        Dim response As String = InputBox("Enter the value for the threshold in dBm.", "Add Segments")
        If response.Length <= 0 Then Exit Sub
        Dim newThreshold As Single = 0
        If Single.TryParse(response, Globalization.NumberStyles.Any, ci, newThreshold) Then
            Dim lTo, lFrom As Single
            Dim i As Integer = 0
            Do While i < lvMaskSegments.Items.Count - 1
                If Single.TryParse(lvMaskSegments.Items(i).SubItems(1).Text, Globalization.NumberStyles.Any, ci, lTo) Then
                    If Single.TryParse(lvMaskSegments.Items(i + 1).SubItems(0).Text, Globalization.NumberStyles.Any, ci, lFrom) Then
                        ' Each gap where the next row starts after this one ends is filled with an
                        ' upper segment at the threshold, and the loop steps past the new row.
                        ' Rows 100 to 110 and 120 to 130 with a threshold of -60 gain 110 to 120
                        ' at -60.
                        If lFrom > lTo Then
                            Dim LVI As ListViewItem = lvMaskSegments.Items.Insert(i + 1, lTo.ToString("F6"))
                            LVI.SubItems.Add(lFrom.ToString("F6"))
                            LVI.SubItems.Add(newThreshold.ToString("F2"))
                            LVI.SubItems.Add("↑")
                            i = 1 + i
                        End If
                    End If
                End If
                i = 1 + i
            Loop
            DrawTraceAndMask()
        Else
            MsgBox("Could not parse the entry. Please enter a value in dBm with no units.", MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub bttnNotice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnNotice.Click
        pnlNotice.Visible = False
    End Sub

    ''' <summary>
    ''' The offset comes from the clicked item's Tag, passed through FixDotCharacter and parsed with
    ''' ci. The envelope is rebuilt for either mask type, so a segmented mask gets fresh segments as
    ''' well.
    ''' </summary>
    Private Sub menuOffset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        menuOffset05.Click, menuOffset10.Click, menuOffset15.Click, menuOffset20.Click, _
        menuOffset25.Click, menuOffset30.Click, menuOffset40.Click, menuOffset50.Click, _
        menuOffset75.Click, menuOffset100.Click, menuOffset125.Click, menuOffset150.Click, _
        menuOffset175.Click, menuOffset200.Click
        Dim mi As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If Not IsNothing(mi.Tag) Then Single.TryParse(FixDotCharacter(mi.Tag), Globalization.NumberStyles.Any, ci, MaxHoldOffset)
        bttnOffset.Text = "Mask Offset: " & mi.Text
        bttnCreateEnvelope_Click(sender, e)
    End Sub

    Private Sub bttnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnImport.Click
        ' Ask for the name of the import file.
        Dim RefDlg As New OpenFileDialog
        ' Reads a tab-separated .msk file, one mask per line, saving each through
        ' SaveCurrentMaskToDB. A line mentioning Version sets the layout used by the lines after
        ' it, and lines before any such line use version 1.
        RefDlg.AddExtension = True
        RefDlg.CheckFileExists = True
        RefDlg.DefaultExt = ".msk"
        RefDlg.Filter = "Vision mask files (*.msk)|*.msk"
        RefDlg.FilterIndex = 1
        RefDlg.InitialDirectory = Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
        RefDlg.RestoreDirectory = True
        If RefDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Keep the mask changed flag.
            Dim boolSave As Boolean = boolMaskChanged
            ' The editor's changed flag is put back after the import, so saving imported masks
            ' does not clear it.
            boolMaskChanged = False
            Dim fileVersion As Integer = 1
            Dim fileMaskType As Integer = -1

            Dim txtLines() As String = System.IO.File.ReadAllLines(RefDlg.FileName)
            For Each strLine In txtLines
                CurrentMask = Nothing
                Dim saFields() As String = strLine.Split(CChar(vbTab))
                ' A mask line needs at least five fields: name, type, then the segment count or
                ' the trace mask span.
                If saFields.Length > 4 Then
                    CurrentMask.MaskName = saFields(0)
                    If Integer.TryParse(saFields(1), fileMaskType) Then
                        CurrentMask.MaskType = CType(fileMaskType, MaskTypes)
                        If CurrentMask.MaskType = MaskTypes.Segmented Then
                            If Integer.TryParse(saFields(2), CurrentMask.SegCount) Then
                                ReDim CurrentMask.Segments(CurrentMask.SegCount - 1)
                                If fileVersion = 1 Then
                                    ' Loop for the number of segments in this mask.
                                    For i2 As Integer = 0 To CurrentMask.SegCount - 1
                                        ' Version 1 has three fields per segment: start and stop,
                                        ' divided here by MHz, and a level used as written.
                                        If saFields.Length > 3 + (i2 * 3) Then Single.TryParse(FixDotCharacter(saFields(3 + (i2 * 3))), Globalization.NumberStyles.Any, ci, CurrentMask.Segments(i2).Freq1)
                                        If saFields.Length > 4 + (i2 * 3) Then Single.TryParse(FixDotCharacter(saFields(4 + (i2 * 3))), Globalization.NumberStyles.Any, ci, CurrentMask.Segments(i2).Freq2)
                                        If saFields.Length > 5 + (i2 * 3) Then Single.TryParse(FixDotCharacter(saFields(5 + (i2 * 3))), Globalization.NumberStyles.Any, ci, CurrentMask.Segments(i2).Amplitude)
                                        CurrentMask.Segments(i2).Freq1 /= MHz
                                        CurrentMask.Segments(i2).Freq2 /= MHz
                                    Next
                                Else
                                    ' Loop for the number of segments in this mask.
                                    For i2 As Integer = 0 To CurrentMask.SegCount - 1
                                        ' Version 2 has four fields per segment: start and stop
                                        ' divided by MHz, the level divided by 100 and a lower
                                        ' flag where any nonzero integer means lower. A field past
                                        ' the end of the line leaves its value at 0.
                                        If saFields.Length > 3 + (i2 * 4) Then Single.TryParse(FixDotCharacter(saFields(3 + (i2 * 4))), Globalization.NumberStyles.Any, ci, CurrentMask.Segments(i2).Freq1)
                                        If saFields.Length > 4 + (i2 * 4) Then Single.TryParse(FixDotCharacter(saFields(4 + (i2 * 4))), Globalization.NumberStyles.Any, ci, CurrentMask.Segments(i2).Freq2)
                                        If saFields.Length > 5 + (i2 * 4) Then Single.TryParse(FixDotCharacter(saFields(5 + (i2 * 4))), Globalization.NumberStyles.Any, ci, CurrentMask.Segments(i2).Amplitude)
                                        CurrentMask.Segments(i2).Freq1 /= MHz
                                        CurrentMask.Segments(i2).Freq2 /= MHz
                                        CurrentMask.Segments(i2).Amplitude /= 100
                                        If saFields.Length > 6 + (i2 * 4) Then
                                            Dim temp As Integer = 0
                                            Integer.TryParse(saFields(6 + (i2 * 4)), temp)
                                            CurrentMask.Segments(i2).Lower = CBool(temp)
                                        End If
                                    Next
                                End If

                            End If
                        ElseIf CurrentMask.MaskType = MaskTypes.TraceMask Then
                            ' A trace mask line holds start and stop frequencies, divided by MHz,
                            ' and the mask string used as written.
                            If saFields.Length > 4 Then
                                Single.TryParse(FixDotCharacter(saFields(2)), Globalization.NumberStyles.Any, ci, CurrentMask.StartFreq)
                                Single.TryParse(FixDotCharacter(saFields(3)), Globalization.NumberStyles.Any, ci, CurrentMask.StopFreq)
                                CurrentMask.StartFreq /= MHz
                                CurrentMask.StopFreq /= MHz
                                CurrentMask.TraceMask = saFields(4)
                            End If
                        End If
                    End If
                    'Add or update the mask in the database
                    SaveCurrentMaskToDB()

                ElseIf saFields.Length = 1 AndAlso strLine.Contains("Version") Then
                    ' A header line has no tabs, so it splits into one field; its last
                    ' space-separated word is the version, for example 2 from "... Version 2".
                    saFields = strLine.Split(CChar(" "))
                    Integer.TryParse(saFields(saFields.Length - 1), fileVersion)

                End If
            Next
            boolMaskChanged = boolSave
        End If
        LoadMaskList()
        RefDlg.Dispose()
    End Sub

    Private Sub bttnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnExport.Click
        ' Save the current mask if it has changed.
        If Not IsNothing(CurrentMask.MaskName) AndAlso CurrentMask.MaskName.Length > 0 Then SaveMaskToDB(CurrentMask.MaskName)

        ' Ask for the name of the export file.
        Dim RefDlg As New SaveFileDialog
        ' The current mask is offered for saving first, since every mask is re-read from the
        ' database below.
        RefDlg.AddExtension = True
        RefDlg.CheckFileExists = False
        RefDlg.DefaultExt = ".msk"
        RefDlg.Filter = "Vision mask files (*.msk)|*.msk"
        RefDlg.FilterIndex = 1
        RefDlg.InitialDirectory = Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
        RefDlg.OverwritePrompt = True
        RefDlg.RestoreDirectory = True
        If RefDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Add the header block to the file.
            Dim str0 As String = "Vision mask definition file. Version 2" & vbCrLf
            ' Loop through every mask in the list.
            For Each lvi As ListViewItem In lvMasks.Items
                ' LoadAMask replaces CurrentMask and the segment rows for each mask in turn, so
                ' the last listed mask is the one loaded afterwards.
                LoadAMask(lvi.Text)
                str0 &= CurrentMask.MaskName & vbTab
                str0 &= CInt(CurrentMask.MaskType) & vbTab
                ' Segments use the version 2 layout read by the import: frequencies times MHz,
                ' level times 100, and a lower flag of 1 because CInt(True) is -1 in Visual Basic.
                If CurrentMask.MaskType = MaskTypes.Segmented Then
                    str0 &= CurrentMask.SegCount
                    For i As Integer = 0 To CurrentMask.SegCount - 1
                        str0 &= vbTab & (MHz * CurrentMask.Segments(i).Freq1).ToString("F0")
                        str0 &= vbTab & (MHz * CurrentMask.Segments(i).Freq2).ToString("F0")
                        str0 &= vbTab & (100 * CurrentMask.Segments(i).Amplitude).ToString("F0")
                        str0 &= vbTab & (-CInt(CurrentMask.Segments(i).Lower)).ToString("F0")
                    Next
                    str0 &= vbCrLf
                Else
                    ' Trace masks write the span times MHz and then the stored mask string.
                    str0 &= (MHz * CurrentMask.StartFreq).ToString("F0") & vbTab
                    str0 &= (MHz * CurrentMask.StopFreq).ToString("F0") & vbTab
                    str0 &= CurrentMask.TraceMask & vbCrLf
                End If
            Next
            System.IO.File.WriteAllText(RefDlg.FileName, str0)
        End If
        RefDlg.Dispose()
    End Sub

    ''' <summary>
    ''' The scroll bar can reach TraceCount, one past the last sweep, which wraps back to the first
    ''' sweep.
    ''' </summary>
    Private Sub HScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        If Not IsNothing(ReferenceTraces) Then
            TracePointer = HScrollBar1.Value
            If TracePointer >= ReferenceTraces.TraceCount Then TracePointer = 0
            DrawTraceAndMask()
            HScrollBar1.LargeChange = 1
        End If
    End Sub

    ''' <summary>
    ''' A MaskUseCount of 0 gives the plain prompt.
    ''' CurrentMask is cleared before the list item is removed. The removal raises
    ''' SelectedIndexChanged with nothing selected, and the name is then already gone, so no save
    ''' prompt appears for the deleted mask.
    ''' </summary>
    Private Sub bttnCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCut.Click
        If lvMasks.SelectedItems.Count <> 1 Then Exit Sub
        Dim sMask As String = lvMasks.SelectedItems(0).Text
        ' MaskUseCount gives the number of channels using the mask, which changes the wording of
        ' the prompt.
        Dim maskUsed As Integer = MaskUseCount(sMask)
        Dim message As String = ""
        If maskUsed = 0 Then
            message = "Remove the selected mask (" & sMask & ")?"
        Else
            message = "This mask is in use by " & maskUsed.ToString & " channels." & vbCrLf
            message &= "If you delete it, all references will be deleted, and "
            message &= "the affected channels will not have an assigned mask." & vbCrLf & vbCrLf
            message &= "Remove the selected mask (" & sMask & ")?"
        End If

        If MsgBox(message, MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Cut Mask") = MsgBoxResult.Ok Then
            RemoveAMaskFromDB(sMask)
            CurrentMask = Nothing
            lvMasks.SelectedItems(0).Remove()
            boolMaskChanged = False
        End If
    End Sub

    Private Sub bttnCreateEnvelope_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnCreateEnvelope.LocationChanged
        ' The track bar follows the envelope button, 6 pixels to its right.
        GTrackBar1.Left = bttnCreateEnvelope.Bounds.Left + bttnCreateEnvelope.Width + 6
        GTrackBar1.Visible = (CurrentMask.MaskType = MaskTypes.Segmented) And (CurrentMask.SegCount < 22)
    End Sub

    Private Sub GTrackBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GTrackBar1.ValueChanged
        ' Only user changes rebuild the envelope with the new segment count and mark the mask as
        ' changed; programmatic sets happen with boolUpdateMask False.
        If boolUpdateMask Then bttnCreateEnvelope_Click(sender, e)
        If boolUpdateMask Then boolMaskChanged = True
    End Sub

    Private Sub bttnSaveMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnSaveMask.Click
        ' Saves without a prompt, but not while a new mask is being added.
        If Not boolAddingMask AndAlso Not IsNothing(CurrentMask) AndAlso Not IsNothing(CurrentMask.MaskName) AndAlso CurrentMask.MaskName.Length > 0 Then
            SaveMaskToDB(CurrentMask.MaskName, False)
        End If
    End Sub

    Private Sub ToolStrip1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip1.MouseEnter
        pnlNotice.Visible = False
    End Sub

    Private Sub bttnShowHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnShowHelp.Click
        ' Toggles the help panel between a collapsed height just taller than the button and an
        ' expanded 120 pixels.
        If Panel3.Height > 40 Then
            Panel3.Height = bttnShowHelp.Height + 6
            bttnShowHelp.ImageKey = "Up"
        Else
            Panel3.Height = 120
            bttnShowHelp.ImageKey = "Down"
        End If
    End Sub

    ' Support moving this form.
    Private Sub pnlTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
        ' The form draws its own title bar. A press records the form bounds and cursor position,
        ' and the move handler shifts the form by the cursor's offset from that press.
        FormLocation = Me.Bounds
        MouseDwnScreen.X = Cursor.Position.X
        MouseDwnScreen.Y = Cursor.Position.Y
        MouseMovement = MouseMovements.Moving
    End Sub
    Private Sub pnlTitleBar_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        Dim MousPosScreen As New Point(Cursor.Position.X, Cursor.Position.Y)
        If MouseMovement = MouseMovements.Moving Then
            ' A maximised form is restored first so that its position can change.
            If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal
            Me.Left = FormLocation.Left - (MouseDwnScreen.X - MousPosScreen.X)
            Me.Top = FormLocation.Top - (MouseDwnScreen.Y - MousPosScreen.Y)
        End If
    End Sub
    Private Sub pnlTitleBar_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        Me.Cursor = Cursors.Default
        MouseMovement = MouseMovements.None
    End Sub

    Private Sub bttnCloseApplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click
        Me.Close()
    End Sub

    Private Sub SplitContainer1_Panel_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint, Panel3.Paint
        ' Panel1 and Panel3 share the same outline drawing.
        OutlinePanel(e.Graphics, sender, 0, 0, 0, 0)
    End Sub

End Class
