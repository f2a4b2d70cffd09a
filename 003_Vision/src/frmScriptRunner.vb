' Implements a script editor and an interpreter for a line-based command language that drives an
' instrument through SCPI strings and a VisionAPI.RSM object. The editor side loads and saves
' plain .scl text or key-coded .scx files, keeps a recent-file menu, paints a line-number gutter
' and offers find and replace. RunSCL first records where each SUB starts, then runs one line at a
' time. Each line is re-spaced by SpaceIt, has its quoted text pulled out by RemoveLiterals, has
' variables, named queries and arithmetic filled in by InsertVars, QuerySCPI, DoBinOps and
' AssignSCPI, and is then matched against the keywords. Form-level fields carry the target URL,
' the RSM and frequency lists, the named-command table and the last captured bitmap, and
' RunningScript is the flag that error paths and the Stop menu clear to end a run.
Option Compare Text
Option Explicit On
Option Strict On
Option Infer On

Imports System.IO
Imports System.Threading
Imports System.Text.Json
Imports VisionAPI
Imports System.Globalization
Imports System.Text
Imports Hydra
''' <summary>
''' With Option Compare Text in force, string =, &lt;, &gt; and every InStr or Replace without an
''' explicit method ignore case, so "ELSE" = "else" and IsItTrue compares text case-insensitively.
''' </summary>
Public Class frmScriptRunner
    ''' <summary>
    ''' Raised only from the Exit menu; the form does not close itself, so whatever handles this
    ''' event decides what leaving means.
    ''' </summary>
    Public Event ExitVision(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Recent-file list bound to the Recent Script Files menu; its OpenFile event reopens a file
    ''' through OpenScriptFile.
    ''' </summary>
    Dim WithEvents m_MruList As New clsMRU
    ''' <summary>
    ''' Path of the file being edited; while it names no existing file, Save falls through to Save
    ''' As.
    ''' </summary>
    Dim ScriptFile As String = ""
    ''' <summary>
    ''' Filled by an RSMLIST line with one entry per comma-separated item; FOREACH RSM and NEXT RSM
    ''' walk it, setting URL to each entry in turn.
    ''' </summary>
    Dim aRSMS(-1) As String
    ''' <summary>
    ''' RSMPoint is the script line of the FOREACH RSM and RSMCounter the index of the next entry to
    ''' use; they are fields, so they keep their values from one run to the next.
    ''' </summary>
    Dim RSMPoint, RSMCounter As Integer
    ''' <summary>
    ''' Filled by a FREQLIST line; each entry is sent, trimmed, as the centre frequency by FOREACH
    ''' FREQ and NEXT FREQ.
    ''' </summary>
    Dim aFrequencies(-1) As String
    ''' <summary>
    ''' Same pattern as the RSM pair: the FOREACH FREQ line index and the next entry to send. One
    ''' pair exists, so these loops do not nest.
    ''' </summary>
    Dim FreqPoint, FreqCounter As Integer
    ''' <summary>
    ''' Holds the last image returned by MONITOR.SWEEPGRAPH or MONITOR.IQ_PLOT and is what
    ''' REPORT.IMAGE embeds; until one of those runs it is a 1×1 bitmap.
    ''' </summary>
    Dim tmpBitmap As New Bitmap(1, 1)  ' graphical command
    ''' <summary>
    ''' Target passed to every SendSCPI call; a URL: line, FOREACH RSM and NEXT RSM change it, and
    ''' it persists between runs.
    ''' </summary>
    Dim URL As String = ""

    ''' <summary>
    ''' True while RunSCL is looping; the Stop menu, SpaceIt, DoBinOps, a failed ping and an
    ''' uninterpretable line clear it, and the loop ends after the current line.
    ''' </summary>
    Dim RunningScript As Boolean
    ''' <summary>
    ''' Its string form replaces {ELAPSED} in ExpandMacros.
    ''' </summary>
    Dim Elapsed As TimeSpan

    ''' <summary>
    ''' Four slots whose text replaces the {RESULT(1)} to {RESULT(4)} placeholders; InsertVars and
    ''' ExpandMacros ReDim Preserve it back to four slots before reading.
    ''' </summary>
    Dim Results(3) As String
    ''' <summary>
    ''' Parallel arrays of script variable names and values; entry n of one matches entry n of the
    ''' other, and NewVars grows both by one slot at a time.
    ''' </summary>
    Dim VNames(-1) As String
    Dim VValues(-1) As String
    ''' <summary>
    ''' Maps an upper-case name usable in scripts to the SCPI string behind it. The default comparer
    ''' is case-sensitive, which works because QuerySCPI upper-cases each line before lookups.
    ''' </summary>
    Dim SCPIList As New Dictionary(Of String, String)
    ''' <summary>
    ''' Per-trace settings and data filled by SweepTraces, which resizes this to one or six entries;
    ''' DRAWTRACE draws entry 0.
    ''' </summary>
    Dim Traces(5) As TraceDescription
    ' Declare the encryption key
    Private key As Byte() = New Byte() {&H0, &H0, &H0, &H0}

    ''' <summary>
    ''' Tab becomes two spaces; marking it handled keeps focus in the editor, and KeyPress drops the
    ''' tab character that would follow.
    ''' </summary>
    Private Sub txtEditor_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditor.KeyDown
        If e.KeyCode = Keys.Tab Then
            e.Handled = True
            txtEditor.SelectedText = "  "
        ElseIf (e.Control And e.KeyCode = Keys.V) Or (e.Shift And e.KeyCode = Keys.Insert) Then
            ' Pasting in the text format keeps rich formatting from the clipboard out of the
            ' editor.
            txtEditor.Paste(DataFormats.GetFormat(DataFormats.Text))
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Gives the form a Paste that always pastes plain text into the editor.
    ''' </summary>
    Public Overloads Sub Paste()
        'paste with default: TextBox works with text.
        txtEditor.Paste(DataFormats.GetFormat(DataFormats.Text))
    End Sub

    Public Overloads Sub Paste(clipFormat As DataFormats.Format)
        txtEditor.Paste(DataFormats.GetFormat(DataFormats.Text))
    End Sub


    ''' <summary>
    ''' Turns on double buffering for the gutter, the editor panel and the graph so that repaints on
    ''' every scroll or keystroke do not flicker, then sets up the recent-file menu and the command
    ''' table.
    ''' </summary>
    Private Sub frmScriptRunner_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' DoubleBuffered is a protected property of Control, so it can only be set on these
        ' existing panels through reflection with the NonPublic flag.
        GetType(Panel).InvokeMember("DoubleBuffered",
                               Reflection.BindingFlags.SetProperty Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic,
                               Nothing,
                               Me.SplitContainer2.Panel1,
                               New Object() {True})
        GetType(Panel).InvokeMember("DoubleBuffered",
                               Reflection.BindingFlags.SetProperty Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic,
                               Nothing,
                               Me.SplitContainer2.Panel2,
                               New Object() {True})
        GetType(Panel).InvokeMember("DoubleBuffered",
                               Reflection.BindingFlags.SetProperty Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic,
                               Nothing,
                               Me.pctrOutputGraph,
                               New Object() {True})
        Me.DoubleBuffered = True

        MenuStrip1.SendToBack()

        ' Keeps at most ten recent files under the given key and reuses the menu item's image for
        ' the entries.
        m_MruList.Init("VisonScripting", RecentScriptFilesToolStripMenuItem, 10, RecentScriptFilesToolStripMenuItem.Image)

        ' Dictionary.Add throws on a repeated key, so the table must be filled only once, here on
        ' Load.
        LoadSCPIDictionary()

    End Sub

    ''' <summary>
    ''' Runs lines from StartLine to the end of Script. Control flow is kept in locals: DoStack for
    ''' DO loops, SubLine and SubCLine for calls, and ln as the program counter, which every branch
    ''' sets to the line before the one to run next because ln is incremented at the bottom of the
    ''' loop. The menus are switched to running mode on entry and restored on exit whatever the
    ''' reason for stopping.
    ''' </summary>
    Public Sub RunSCL(Script() As String, StartLine As Integer)
        ' ==================================================================================================
        ' Name: RunSCL
        ' Abstract:  Execute the Scipt file one line at a time
        ' Inputs: The Script file
        ' Returns: none
        ' History: 11/17/2022  Added BinOps and mod'd Compare so that pot var can be compared to values
        '          03/23/2023  Fixed selection (highlighting) so that a short line at end of edit section
        '                              doesn't result in a length that is too small and doesn't flag the entire line
        '          03/24/2023  Fix error logic on Loop while statement
        '          03/27/2023  Fixed line highlighting for error conditions
        '          03/28/2023  Fixed Loop While search window logic to resolve recursing loop statements
        '          10/28/2024  Added the PersonalVar functionality
        '          10/29/2024  Added multiple variables on INPUT statement
        '          10/30/2024  Added Pause before next line is executed
        '          10/31/2024  Fixed multiple variable creation on an INPUT statement and fixed INPUT title bar name
        '          10/31/2024  Add additional monitor commands : SAVEIQ, SAVEIQ_FM, SAVEIQ_AM, SAVEMEASUREMENT, and SAVESETUP
        ' ==================================================================================================
        Dim i, ln As Integer
        ' Up to 256 subroutines: SubName holds the upper-case name after SUB and SubLine the index
        ' of its SUB line.
        Dim SubName(255) As String
        Dim SubLine(255) As Integer
        ' Return stack for CALL: SubCLine(CallDepth) is the line of the CALL, and CallDepth is the
        ' number of open calls.
        Dim SubCalled(255) As String
        Dim SubCLine(255) As Integer
        Dim SubPointer, SubCount As Integer
        Dim DoCount As Integer
        Dim CallDepth As Integer
        ' Holds the line index of each open DO; DoCount is the number of open DOs. There are
        ' eight entries. Once the stack is full DoCount stays at 7, and a further DO overwrites
        ' the top entry.
        Dim DoStack(7) As Integer
        ' The count of script variables. NewVars appends to VNames and VValues and increments it,
        ' and InsertVars and ExpandMacros read that many entries.
        Dim VarCount As Integer
        Dim CCmd As String
        Dim Cmd As String
        Dim t As Single
        Dim Parm, s, Value As String
        Dim aParms() As String
        ' Delay passed to Pause before every line, in the same unit as a WAIT argument, so scripts
        ' run visibly rather than at full speed.
        Dim ScriptTime As Single = 0.2
        Dim w As String
        Dim lTitle As String = ""
        Dim sReport As String = ""
        ' Default report name, relative to the working folder, used if REPORT.CLOSE comes without
        ' a REPORT.START.
        Dim ReportFile As String = "ScriptReport.htm"
        Dim ReportStopped As Boolean = False

        ' A fresh RSM object is created for each run, so MONITOR.* settings made by one run are
        ' not held in this object for the next.
        Dim RSM As New RSM  ' command monitor API commands

        Dim ScriptStart As Date = Now
        ' Only Stop stays enabled while running; the DoEvents call in the loop lets its click set
        ' RunningScript to False.
        RunningScript = True
        RunScriptToolStripMenuItem.Enabled = False
        ExecuteLineToolStripMenuItem.Enabled = False
        StopScriptToolStripMenuItem.Enabled = True
        txtEditor.ForeColor = Color.Gray

        ' First pass over the whole script, only to find SUB lines so that a CALL can jump forward
        ' to a subroutine defined further down. SpaceIt's quote and parenthesis checks also report
        ' errors here, before any line runs.
        For i = 0 To UBound(Script)
            CCmd = SpaceIt(Script(i), i)
            ' capture all the subroutine names and save their locations
            If CCmd.Length > 0 Then
                If CCmd.Trim.ToUpper.StartsWith("SUB ") Then
                    ' Records the index of the SUB line itself; a CALL jumps here and the
                    ' increment at the bottom of the loop starts the body on the next line.
                    SubLine(SubPointer) = i
                    SubName(SubPointer) = CCmd.Trim.Substring(4).Trim.ToUpper
                    SubPointer += 1
                End If
            End If
        Next
        ' Output from a previous run is cleared; the graph and status are left as they were.
        lstOutput.Items.Clear()
        Dim Literals() As String = {}

        Dim binop As String = ""

        DoCount = 0  ' init - will prevent loop recursion
        If StartLine = 0 Then
            VarCount = 0  ' init - will prevent loop recursion
        End If
        ln = StartLine
        ' After the first pass i equals Script.Length, so this runs to the last line; ln may be
        ' moved backwards by loops and calls or forwards by IF, ELSE and CALL.
        Do While ln < i
            ' The pause and the DoEvents run before every line, which keeps the UI responsive and
            ' lets a Stop click take effect between lines.
            Pause(ScriptTime)
            System.Windows.Forms.Application.DoEvents()
            lblLineCounter.Text = $"Ln: {ln:N0}"
            ' Each line is re-spaced here, so the keyword tests below can rely on single spaces
            ' between tokens.
            CCmd = SpaceIt(Script(ln), 0)

            ' Quoted text is swapped for Chr(7) markers before variables, named queries and
            ' arithmetic are applied, so text such as "A-B" inside quotes is never altered; CCmd
            ' also comes back upper case and padded with spaces.
            Literals = RemoveLiterals(CCmd)

            If CCmd.Trim.Length > 0 Then
                ' Order matters: variables are filled in first, then named SCPI queries replaced
                ' by replies, then arithmetic folded, then assignments to named SCPI settings
                ' sent. A line that AssignSCPI consumes comes back empty and skips all keyword
                ' handling.
                InsertVars(CCmd, VNames, VValues, VarCount)
                QuerySCPI(CCmd)
                ' DoBinOps returns False when it gives up on a line after 100 rounds, which ends
                ' the run.
                If Not DoBinOps(CCmd, ln) Then
                    Exit Do
                End If
                AssignSCPI(CCmd)
                If CCmd.Trim.Length > 0 Then
                    w = CCmd
                    ' A trailing space is added so a keyword that ends a line still matches its
                    ' "KEYWORD " test; "ELSE" becomes "ELSE " and "END IF" becomes "END IF ".
                    Cmd = ($"{CCmd.Trim.ToUpper} ")

                    ' Text after the first colon, trimmed; the URL: statement uses it as the new
                    ' target address.
                    If Cmd.Contains(":") Then
                        lTitle = Cmd.Substring(Cmd.IndexOf(":") + 1).Trim
                    Else
                        lTitle = ""
                    End If


                    ' fs is the 0-based index of the first space, which splits the keyword from
                    ' its argument for the REPORT.* statements and ProcessAPICommand.
                    Dim fs As Integer = Cmd.IndexOf(" ")

                    ' MONITOR. references are set, run or replaced by values here; a set or an
                    ' action leaves Cmd empty, so no branch below acts on the line.
                    If Cmd.Contains("MONITOR.") Then
                        ProcessAPICommand(RSM, Cmd, fs)
                        w = Cmd
                    End If

                    ' A false condition scans forward for the first line reading exactly ELSE or
                    ' END IF and resumes after it, running the ELSE part; a true condition simply
                    ' carries on. IF blocks do not nest, because the first ELSE or END IF found
                    ' ends the scan.
                    If Cmd.StartsWith("IF ") Then  '   shift guides the program for the option are true )
                        Cmd = Trim(Mid(Cmd, 4))
                        If Not TestCondition(Cmd) Then
                            ' The lines scanned here are the raw script, trimmed and upper-cased
                            ' but not spaced, so the ELSE or END IF must stand alone on its line.
                            For ln = ln + 1 To i
                                Cmd = UCase(Trim(Script(ln)))
                                If Cmd = "ELSE" Or Cmd = "END IF" Then Exit For
                            Next
                        End If
                    ElseIf Cmd.StartsWith("END IF ") Then   '   ignore if we already executed the IF statement
                    ElseIf Cmd.StartsWith("ELSE ") Then  ' ignore the ELSE body since the IF was true
                        ' Reached only when the IF part ran, so the ELSE part is skipped: ln lands
                        ' on the END IF line and the increment moves past it.
                        For ln = ln To i
                            Cmd = UCase(Trim(Script(ln)))
                            If Cmd.StartsWith("END IF") Then Exit For
                        Next
                    ElseIf Cmd.StartsWith("LOOP WHILE ") Then   '   evaluate the condition for loop exiting
                        ' Mid at 12 drops "LOOP WHILE " (11 characters) and leaves the condition
                        ' for TestCondition.
                        Cmd = Trim(Mid(Cmd, 12))
                        If TestCondition(Cmd) And DoCount > 0 Then   '   we want to loop some more
                            ' Jumping to the DO line means the increment below resumes at the
                            ' first line of the body; a false condition pops the DO instead.
                            ln = DoStack(DoCount - 1)
                        ElseIf DoCount > 0 Then    '    we want to exit loop
                            DoCount -= 1
                        End If
                    ElseIf Cmd.StartsWith("DO ") Then   ' loop until LOOP WHILE ...
                        ' The DO line's index is pushed; the DO line itself does nothing else.
                        DoStack(DoCount) = ln
                        If DoCount < UBound(DoStack) Then DoCount += 1
                    ElseIf Cmd.StartsWith("FOREACH RSM") And aRSMS.Count > 0 Then    ' RSMS:
                        ' FOREACH RSM loop
                        URL = aRSMS(0).Trim
                        ' RSMPoint marks this line so NEXT RSM can jump back; because the test
                        ' there is RSMPoint > 0, a FOREACH RSM on the very first line does not
                        ' loop.
                        RSMPoint = ln
                        RSMCounter = 1
                    ElseIf Cmd.StartsWith("NEXT RSM") Then
                        ' NEXT RSM Loop
                        If RSMPoint > 0 And RSMCounter < aRSMS.Count Then ' if RSMPOINT > 0 then first time through
                            ' Moves the target to the next entry and jumps back to the FOREACH RSM
                            ' line; once every entry has been used the NEXT RSM line falls
                            ' through.
                            URL = aRSMS(RSMCounter).Trim
                            RSMCounter += 1
                            ln = RSMPoint
                        End If
                    ElseIf Cmd.StartsWith("FOREACH FREQ") Then    ' Freqlist:
                        ' FOREACH FREQ loop
                        SendSCPI(":FREQuency:CENTer " & aFrequencies(0).Trim, URL, 5000)
                        ' The first frequency has already been sent by the line above, so the
                        ' counter starts at the second entry.
                        FreqCounter = 1
                        FreqPoint = ln
                    ElseIf Cmd.StartsWith("NEXT FREQ") Then
                        ' NEXT FREQ Loop
                        If FreqPoint > 0 And FreqCounter < aFrequencies.Count Then ' if FREQPOINT > 0 then first time through
                            ' Example: FREQLIST: {1000, 2000, 3000} sends 1000 at FOREACH FREQ,
                            ' then 2000 and 3000 at the next two NEXT FREQ lines before falling
                            ' through.
                            SendSCPI(":FREQuency:CENTer " & aFrequencies(FreqCounter).Trim, URL, 5000)
                            FreqCounter += 1
                            ln = FreqPoint
                        End If
                    ElseIf Cmd.StartsWith("CALL ") Then  ' execute subroutine
                        ' Mid at 5 drops "CALL" and Trim drops the space; the rest must equal a
                        ' SubName exactly, and a name with no matching SUB is passed over
                        ' silently.
                        Cmd = Trim(Mid(Cmd, 5))
                        For SubIndex = 0 To SubPointer - 1
                            If SubName(SubIndex) = Cmd Then
                                SubCalled(CallDepth) = SubName(SubIndex)
                                SubCLine(CallDepth) = ln
                                CallDepth += 1
                                ' The current line is pushed as the return point, and ln moves to
                                ' the SUB line, so the body starts on the line after it.
                                ln = SubLine(SubIndex)
                                Exit For
                            End If
                        Next
                    ElseIf Cmd.StartsWith("END SUB ") Then   ' reached bottom of sub so return to where we left off 
                        ' Returns to the CALL line, so the increment continues with the line after
                        ' the CALL. With no open call it does nothing, which lets a body be
                        ' reached by falling into it.
                        If CallDepth > 0 Then
                            CallDepth -= 1
                            ln = SubCLine(CallDepth)
                        End If
                    ElseIf Cmd.StartsWith("WAIT ") Then   'WAIT statement
                        ' Val reads the leading number after "WAIT ", so WAIT 2 pauses with 2 and
                        ' text that does not start with a number gives 0.
                        t = CSng(Val(Mid(Cmd, 6)))
                        Pause(t)
                    ElseIf Cmd.StartsWith("SET ") Then  'SET statement
                        ' SET NAME = VALUE stores the text on the right as the variable's value. A
                        ' bare SUB line is matched by no branch and is reported as uninterpretable
                        ' when reached by falling through, so subroutines belong after an END
                        ' line.
                        Parm = Trim(Mid(Cmd, 5))
                        Dim EqPos As Integer = InStr(Parm, "=", CompareMethod.Text)
                        If EqPos > 0 Then
                            ' EqPos is 1-based, so Substring(EqPos + 1) skips the "=" and the
                            ' space SpaceIt put after it. Example: Parm "X = 5" gives EqPos 3,
                            ' value "5" and name "X".
                            Value = Parm.Substring(EqPos + 1).Trim
                            Parm = Parm.Substring(0, EqPos - 1).Trim
                            NewVars(Parm, Value, VarCount, VValues, VNames)
                        End If
                    ElseIf Cmd.StartsWith("MSGBOX ") Then
                        ' Taken from w rather than Cmd, which keeps the text as processed above
                        ' without the added trailing space.
                        s = w.Substring("MSGBOX ".Length).Trim
                        ExpandMacros(s, VNames, VValues, VarCount)
                        ' Splitting happens while quoted text is still a Chr(7) marker, so commas
                        ' inside quotes do not create extra parts; RestoreLiterals then puts the
                        ' quoted text back into each part.
                        Dim b() As String = s.Split(CChar(","))
                        Dim Title As String = "Vision Scripting"
                        RestoreLiterals(b, Literals)
                        If b.Count > 1 Then Title = b(1)
                        ' A third part naming an existing file shows the message with that image;
                        ' with a missing file the image part is ignored.
                        If b.Count > 2 Then
                            If File.Exists(b(2)) Then
                                ShowPictureMessage(b(0), b(1), b(2))
                            Else
                                MsgBox(b(0), vbInformation Or vbOKOnly, Title)
                            End If
                        Else
                            MsgBox(b(0), vbInformation Or vbOKOnly, Title)
                        End If
                    ElseIf Cmd.StartsWith("INPUT ") Then  ' Get User Inputs
                        ' INPUT "prompt", NAME asks the user and stores the reply in NAME; any
                        ' other number of parts does nothing.
                        s = w.Substring("INPUT ".Length).Trim
                        ExpandMacros(s, VNames, VValues, VarCount)
                        Dim b() As String = s.Split(CChar(","))
                        RestoreLiterals(b, Literals)
                        ' An empty reply, which is also what Cancel gives, leaves the variable
                        ' unchanged or uncreated.
                        If b.Count = 2 Then
                            Value = InputBox(b(0), "Vision Scripting")
                            If Value.Length > 0 Then
                                NewVars(b(1), Value, VarCount, VValues, VNames)
                            End If
                        End If
                    ElseIf Cmd.StartsWith("STATUS ") Then   ' STATUS statement
                        ' Everything after the word STATUS is shown in the status label with its
                        ' quotes removed.
                        Parm = Mid(w, "STATUS".Length + 1).Trim
                        RestoreLiterals(Parm, Literals)
                        Parm = Replace(Parm, Chr(34), "", 1)  'remove the start quotes
                        lblStatus.Text = Parm
                    ElseIf Cmd.StartsWith("STATUS.CLEAR") Then
                        ' STATUS.CLEAR does not start with "STATUS " (a dot follows, not a space),
                        ' so the branch above never catches it.
                        lblStatus.Text = ""
                    ElseIf Cmd.StartsWith("OUTPUT ") Then  'OUTPUT statment
                        ' The text after OUTPUT gets {…} macros expanded and its quoted parts
                        ' restored, then is added as one row of the output list.
                        s = w.Substring("OUTPUT ".Length).Trim

                        ExpandMacros(s, VNames, VValues, VarCount)
                        RestoreLiterals(s, Literals)
                        lstOutput.Items.Add(s)
                    ElseIf Cmd.StartsWith("DRAWTRACE") Then  ' 
                        ' Draws the first trace record at a fixed 800 by 600 in yellow, using
                        ' whatever SweepTraces last stored.
                        DrawTrace(Traces(0), 800, 600, Color.Yellow, False, False, False)
                    ElseIf Cmd.StartsWith("SWEEPTRACES") Then  ' do a trace graphic sweep
                        SweepTraces()

                    ElseIf Cmd.StartsWith("TRACE ") Then  ' trace 1 live line average 10
                        ' Commas are dropped and runs of spaces collapsed so that TRACE 1, AVERAGE
                        ' and TRACE 1 AVERAGE split into the same three words.
                        s = Cmd.Replace(",", "")
                        While s.Contains("  ")
                            s = s.Replace("  ", " ")
                        End While
                        Dim b() As String = s.Trim.Split(CChar(" "))
                        If b.Count = 3 AndAlso IsNumeric(b(1)) Then
                            If b(2).ToUpper = "0" Or b(2).ToUpper = "OFF" Then
                                ' Example: TRACE 2 OFF turns updating and display of trace 2 off;
                                ' TRACE 2 MAXHOLD turns both on and sends MAXHOLD as the trace
                                ' type.
                                SendSCPI($":TRACe{b(1)}:UPDAte 0;:TRACe{b(1)}:DISPlay 0;:TRACe{b(1)}:TYPE NOMRal", URL, 5000)
                            Else
                                SendSCPI($":TRACe{b(1)}:UPDAte 1;:TRACe{b(1)}:DISPlay 1;:TRACe{b(1)}:TYPE {b(2)}", URL, 5000)
                            End If

                        ElseIf b.Count = 2 Then
                            ' Only TRACE PRESET is handled in the two-word form; other two-word
                            ' lines are ignored.
                            If b(1) = "PRESET" Then
                                SendSCPI(":TRACe:PRESet:ALL", URL, 5000)
                            End If
                        End If

                    ElseIf Cmd.StartsWith("REPORT.START") Then  ' Begin a Report instruction: Report <filename>
                        ' Starts a fresh HTML document in memory; nothing is written until
                        ' REPORT.CLOSE, and the extension is always forced to .htm.
                        ReportStopped = False
                        ' initialize the html stream
                        sReport = "<htmL><body>" & vbCrLf
                        ' get the report file name
                        ReportFile = Path.ChangeExtension(w.Substring(fs).Trim, ".htm")
                        ' A bare file name goes into the user's Documents folder; a name with a
                        ' folder is used as given.
                        If Path.GetDirectoryName(ReportFile).Length = 0 Then
                            ReportFile = $"{My.Computer.FileSystem.SpecialDirectories.MyDocuments}\{ReportFile}"
                        End If

                    ElseIf Cmd.StartsWith("REPORT.IMAGE") Then        ' store the latest tracegraph into the report
                        ' The image is inlined as a base64 PNG data URI, so the saved report is a
                        ' single file with no separate image files.
                        Dim memstr As New MemoryStream
                        tmpBitmap.Save(memstr, Imaging.ImageFormat.Png)
                        sReport &= $"<img src=""data:image/png;base64,{Convert.ToBase64String(memstr.ToArray)}"">" & vbCrLf

                    ElseIf Cmd.StartsWith("REPORT.CHART") Then  ' Resports the backgraound of the output graph
                        ' Uses the graph panel's background, which SweepTraces and the time chart
                        ' set, rather than the bitmap REPORT.IMAGE uses; with no background
                        ' nothing is added.
                        Dim bmp As Bitmap = CType(pctrOutputGraph.BackgroundImage, Bitmap)
                        If Not IsNothing(bmp) Then
                            Dim memstr As New MemoryStream
                            bmp.Save(memstr, Imaging.ImageFormat.Png)
                            sReport &= $"<img src=""data:image/png;base64,{Convert.ToBase64String(memstr.ToArray)}"">" & vbCrLf
                        End If

                    ElseIf Cmd.StartsWith("REPORT.TITLE") Then     ' Enter a report Title 
                        ' Like REPORT.HEADING, SUBHEADING and TEXT below, this takes the text
                        ' after the keyword, expands macros and restores quoted parts, then wraps
                        ' it in one HTML element.
                        s = w.Substring(fs).Trim
                        ExpandMacros(s, VNames, VValues, VarCount)
                        RestoreLiterals(s, Literals)
                        sReport &= $"<h1>{s.Trim}</h1>" & vbCrLf

                    ElseIf Cmd.StartsWith("REPORT.HEADING") Then    ' Enter a report Heading 
                        s = w.Substring(fs).Trim
                        ExpandMacros(s, VNames, VValues, VarCount)
                        RestoreLiterals(s, Literals)
                        sReport &= $"<h3>{s.Trim}</h3>" & vbCrLf

                    ElseIf Cmd.StartsWith("REPORT.SUBHEADING") Then    ' Enter a report Sub- Heading 
                        s = w.Substring(fs).Trim
                        ExpandMacros(s, VNames, VValues, VarCount)
                        RestoreLiterals(s, Literals)
                        sReport &= $"<h5>{s.Trim}</h5>" & vbCrLf

                    ElseIf Cmd.StartsWith("REPORT.TEXT") Then      ' Enter a report line of text 
                        s = w.Substring(fs).Trim
                        ExpandMacros(s, VNames, VValues, VarCount)
                        RestoreLiterals(s, Literals)
                        sReport &= $"<p>{s.Trim}</p>" & vbCrLf

                    ElseIf Cmd.StartsWith("REPORT.CLOSE") Then      ' close the report and write it to disk
                        ' Closes the HTML and writes the whole report; ReportStopped then allows
                        ' REPORT.SHOW.
                        ReportStopped = True
                        sReport &= "</body></htmL>"
                        File.WriteAllText(ReportFile, sReport)

                    ElseIf Cmd.StartsWith("REPORT.SHOW") Then    ' show the report if it was closed
                        ' ReportStopped is local to this run, so REPORT.SHOW only opens a report
                        ' closed earlier in the same run.
                        If ReportStopped Then
                            OpenWithDesktop(ReportFile)
                        End If

                    Else
                        ' END stops the run at once; the cleanup after the loop still runs.
                        If Cmd.StartsWith("END ") Then          ' terminate here
                            Exit Do
                        ElseIf Cmd.StartsWith("TIMECHART ") Then   ' TimeChart <scpicmd>, <duration> 
                            ' TIMECHART command, seconds: the command is polled and plotted for
                            ' that many seconds before the script goes on.
                            s = w.Substring("TIMECHART".Length).Trim
                            Dim b() As String = s.Split(CChar(","))
                            RestoreLiterals(b, Literals)
                            If b.Count = 2 AndAlso Single.TryParse(b(1), NumberStyles.Any, ci, t) Then
                                DoTimeChart(b(0), t, pctrOutputGraph)
                            End If
                        ElseIf Cmd.StartsWith("URL: ") Then      ' change the addressing target for the following commands to this
                            ' lTitle is the upper-cased text after the colon; if the instrument
                            ' does not answer a ping within 1000 the run stops after this line.
                            URL = lTitle
                            If Ping(URL, 1000) < 0 Then
                                MsgBox("Analyzer did not respond.  Script has stopped running.", vbInformation, "Communication Error")
                                RunningScript = False
                            End If
                        ElseIf Cmd.StartsWith("RSMLIST: ") And Cmd.IndexOf("{") > "RSMLIST:".Length Then    ' if we have a defined RSM list proceed.... RSMS:{token1,token2,...}
                            ' Needs a "{" after RSMLIST:, and the space after the colon is
                            ' required by the StartsWith test. All spaces are removed, so RSMLIST:
                            ' {a, b} gives the entries a and b.
                            aRSMS = Cmd.Substring("RSMLIST:".Length).Replace("{", "").Replace("}", "").Trim.Replace(" ", "").Split(CChar(","))
                        ElseIf Cmd.StartsWith("FREQLIST: ") And Cmd.IndexOf("{") > "FREQLIST:".Length Then  ' we have a defined FREQ List FREQLIST: {f1,f2,f3...}
                            ' Spaces are kept here and trimmed when used. Example: FREQLIST:
                            ' {1000,2000} is spaced to "{1000 , 2000}", which splits into "1000 "
                            ' and " 2000".
                            aFrequencies = Cmd.Substring("FREQLIST:".Length).Replace("{", "").Replace("}", "").Trim.Split(CChar(","))
                        ElseIf Cmd.Trim.StartsWith(":") Then
                            ' check that areas have spaces
                            If Cmd.StartsWith(":*") Then
                                ' Lines starting ":*" have every space removed, so a common
                                ' command that SpaceIt would have split into pieces goes out as
                                ' one word.
                                Cmd = Cmd.Replace(" ", "")
                            End If
                            ' The leading colon is stripped before sending; only lines containing
                            ' "?" have the instrument's reply added to the output list.
                            Parm = SendSCPI(Cmd.Trim.Substring(1).Trim, URL, 5000).Trim
                            If Cmd.Contains("?") Then lstOutput.Items.Add(Parm)
                        ElseIf Cmd.Trim.Length > 0 Then
                            ' don't run the command - the line cannot be interpreted
                            RunningScript = False
                            ' Selects the failing line, from its first character to the start of
                            ' the next line or to the end of the text for the last line, so the
                            ' user can see it.
                            Dim pt As Integer = txtEditor.GetFirstCharIndexFromLine(ln)
                            Dim p2 As Integer = txtEditor.Text.Length
                            If ln < Script.Length - 1 Then
                                p2 = txtEditor.GetFirstCharIndexFromLine(ln + 1)
                            End If
                            txtEditor.Select(pt, p2 - pt)
                            MsgBox("Cannot interpret script line " & (ln + 1).ToString, vbInformation, "Script Error")
                        End If
                    End If

                    If binop = "Command failed" Then
                        Exit Do
                    End If
                End If
            End If

            ' Checked after every line, so a stop request or an error flag set during the line
            ' ends the run before the next one.
            If Not RunningScript Then
                Exit Do
            End If

            ' Every jump above leaves ln on the line before the one to run next; this increment is
            ' what moves onto it.
            ln += 1
        Loop

        ' Reached on every way out of the loop, so the editor is always put back into editing
        ' mode.
        RunScriptToolStripMenuItem.Enabled = True
        ExecuteLineToolStripMenuItem.Enabled = True
        StopScriptToolStripMenuItem.Enabled = False
        txtEditor.ForeColor = Color.White
        RunningScript = False
        lblStatus.Text = "Ready"
    End Sub

    ''' <summary>
    ''' Sets variable s to value t, matching names without regard to case; an existing name is
    ''' updated, a new one appended to both arrays. Example: with names {"A"}, setting "a" updates
    ''' entry 0, while "B" grows both arrays to two and VCount to 2.
    ''' </summary>
    Private Sub NewVars(s As String, t As String, ByRef VCount As Integer, ByRef VValues() As String, ByRef VNames() As String)
        Dim i As Integer
        Dim n As Integer = VCount - 1
        ' add the variables to the running list
        For i = 0 To VCount - 1
            ' When a match is found the loop exits with i below VCount, which is how the test
            ' below tells an update from a new name.
            If UCase(VNames(i)) = UCase(s) Then   ' schon done the var - just update
                VValues(i) = t
                Exit For
            End If
        Next i
        ' Add a new variable to the list
        If i = VCount Then   'current var because VCount was not incremented 
            ' Both arrays grow by exactly one slot, keeping them parallel and VCount equal to
            ' their length.
            ReDim Preserve VValues(VCount), VNames(VCount)
            VNames(VCount) = s
            VValues(VCount) = t
            VCount += 1
        End If
    End Sub

    ''' <summary>
    ''' Puts single spaces around operators, parentheses and commas outside quotes so the other
    ''' routines can find tokens by searching for " token ". Lines starting with a colon are raw
    ''' SCPI and come back unchanged. Example: x=a&gt;=-3 becomes "x = a &gt;= -3 ".
    ''' </summary>
    Private Function SpaceIt(Cmd As String, Optional CLine As Long = 0) As String
        ' ==================================================================================================
        ' Name: SpaceIt
        ' Abstract:  insure all words are space delitied
        ' Inputs: string to parse
        ' Returns: parsed string with spaces inseted between all words
        ' History: 06/02/2022  Removed /t from list of tokens since this might be a TAB command
        '          06/18/2022  Reworked the fuction
        ' Comments:  If the first character is a colon, ":", assume a SCPI command to pass over and proceed
        ' ==================================================================================================
        Dim BodyCount As Integer
        ' Holds the quoted strings taken out of the line, with their quotes, in order; there is
        ' room for 64.
        Dim Body(63) As String
        Dim MkrPos, LastMkr As Integer

        If IsNothing(Cmd) OrElse Cmd.Length = 0 Then
            SpaceIt = ""
        ElseIf Cmd.StartsWith(":") Then
            SpaceIt = Cmd
        Else
            ' remove all quoted strings and replace with a delimeter
            ' keep a list of the extracted strings
            Do While InStr(Cmd, Chr(34), CompareMethod.Text) > 0
                ' InStr is 1-based: MkrPos is the opening quote, LastMkr the closing one, and Mid
                ' takes both quotes and everything between.
                MkrPos = InStr(Cmd, Chr(34), CompareMethod.Text)
                LastMkr = InStr(MkrPos + 1, Cmd, Chr(34), CompareMethod.Text)
                If LastMkr > 0 Then
                    Body(BodyCount) = Mid(Cmd, MkrPos, LastMkr - MkrPos + 1)
                    BodyCount += 1
                    ' The quoted text is replaced by one Chr(7) marker, so the spacing rules below
                    ' never touch it; the loop ends when no quote is left.
                    Cmd = Cmd.Substring(0, MkrPos - 1) & Chr(7) & Cmd.Substring(LastMkr)
                Else
                    MsgBox($"Unmatched quotation in line {Format(CLine, "#,##0")}", MsgBoxStyle.Critical, "Execution Error")
                    RunningScript = False
                    Exit Do
                End If
            Loop

            ' Check that every opening parenthesis has a closing one
            MkrPos = 0
            ' Checks only that each "(" has some ")" after it, not that the counts match, so "( (
            ' )" passes.
            Do While InStr(MkrPos + 1, Cmd, "(", CompareMethod.Text) > 0
                MkrPos = InStr(MkrPos + 1, Cmd, "(", CompareMethod.Text)
                LastMkr = InStr(MkrPos + 1, Cmd, ")", CompareMethod.Text)
                If LastMkr = 0 Then
                    MsgBox($"Unmatched parenthesis in line {Format(CLine, "#,##0")}", MsgBoxStyle.Critical, "Execution Error")
                    RunningScript = False
                    Exit Do
                End If
            Loop

            Cmd = Trim(Cmd)

            Cmd = Replace(Cmd, vbTab, " ", 1, -1, CompareMethod.Text)
            ' Each operator gets spaces on both sides, even where it already had them; the
            ' double-space pass at the end collapses them.
            Cmd = Replace(Cmd, "=", " = ", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "+", " + ", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "-", " - ", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "*", " * ", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "/", " / ", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "(", " ( ", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, ")", " ) ", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, ",", " , ", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "<", " < ", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, ">", " > ", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "  ", " ", 1, -1, CompareMethod.Text)

            'now clean up combinations like "> =  and "< ="  "= <" ">=" "= >"
            Cmd = Replace(Cmd, "> =", ">=", 1, -1, CompareMethod.Text)
            ' Two-character comparisons are rebuilt after spacing split them apart; "= =" becomes
            ' "==", which TestCondition reads as equality.
            Cmd = Replace(Cmd, "= >", ">=", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "= <", "<=", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "< =", "<=", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "< >", "<>", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "= =", "==", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "  ", " ", 1, -1, CompareMethod.Text)

            'fix negative sign on numbers
            Cmd = Replace(Cmd, "= - ", "= -", 1, -1, CompareMethod.Text)
            ' A minus after an operator is joined back to its number, so -3 stays a value and
            ' DoBinOps does not see " - " as a subtraction.
            Cmd = Replace(Cmd, "< - ", "< -", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "> - ", "> -", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "+ - ", "+ -", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "- - ", "- -", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "* - ", "* -", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "/ - ", "/ -", 1, -1, CompareMethod.Text)
            Cmd = Replace(Cmd, "  ", " ", 1, -1, CompareMethod.Text)

            ' A line that began with "*" has been spaced to " * WORD"; joining the star back to
            ' its word keeps such a word whole.
            If Cmd.StartsWith(" * ") Then
                Cmd = (" *" & Cmd.Substring(4))
            End If

            ' The trailing space lets a word at the end of the line be found by searching for "
            ' word ". The markers are then replaced in order with the saved quoted strings.
            Cmd = Cmd.Trim & " "
            For MkrPos = 0 To BodyCount - 1
                LastMkr = InStr(Cmd, Chr(7), CompareMethod.Text)
                If LastMkr > 0 Then Cmd = Cmd.Substring(0, LastMkr - 1) & Body(MkrPos) & Cmd.Substring(LastMkr)
            Next

            SpaceIt = Cmd
        End If
    End Function

    ''' <summary>
    ''' Splits IFStatement at the first occurrence of CompString and compares the two sides: as
    ''' numbers when both are numeric, otherwise as text. No operator found gives False. Examples:
    ''' "10 &gt; 9" is True by number, while "B &gt; a" is True by text because case is ignored.
    ''' </summary>
    Public Function IsItTrue(IFStatement As String, CompString As String) As Boolean
        Dim i As Integer
        Dim AValue, BValue As String
        Dim aval, bval As Double
        i = InStr(IFStatement, CompString, CompareMethod.Text)
        If i > 0 Then
            ' i is 1-based, so Substring(0, i - 1) is everything before the operator and
            ' Substring(i + Len) skips past it.
            AValue = IFStatement.Substring(0, i - 1).Trim
            BValue = IFStatement.Substring(i + Len(CompString)).Trim
            ' Both sides must be numeric; "10" against "9x" compares as text, where "10" < "9x".
            If IsNumeric(AValue) And IsNumeric(BValue) Then  ' numeric compare
                aval = Val(AValue)
                bval = Val(BValue)
                Select Case CompString
                    Case "<="
                        Return aval <= bval
                    Case ">="
                        Return aval >= bval
                    Case ">"
                        Return aval > bval
                    Case "<"
                        Return aval < bval
                    Case "="
                        Return aval = bval
                    Case "<>"
                        Return aval <> bval
                    Case Else
                        Return False ' shoudl really thrown an exception
                End Select
            Else  'compare alpha strings
                ' Text order follows Option Compare Text, so case does not affect the result.
                Select Case CompString
                    Case "<="
                        Return AValue <= BValue
                    Case ">="
                        Return AValue >= BValue
                    Case ">"
                        Return AValue > BValue
                    Case "<"
                        Return AValue < BValue
                    Case "="
                        Return AValue = BValue
                    Case "<>"
                        Return AValue <> BValue
                    Case Else
                        Return False ' shoudl really thrown an exception
                End Select
            End If
        Else
            Return False  ' should really throw an exception
        End If
    End Function

    ''' <summary>
    ''' Tests the longer operators first so that "&gt;=" is not taken as "&gt;" with a stray "=".
    ''' Equality must be written ==; a condition with a single = or no operator at all matches no
    ''' branch and the function returns False, the default for Boolean.
    ''' </summary>
    Public Function TestCondition(Statement As String) As Boolean
        If Statement.Contains(">=") Then    ' Greater than Equal
            Return IsItTrue(Statement, ">=")
        ElseIf Statement.Contains("<=") Then    ' Smaller than Equal
            Return IsItTrue(Statement, "<=")
        ElseIf Statement.Contains("<>") Then    'Not equal
            Return IsItTrue(Statement, "<>")
        ElseIf Statement.Contains(">") Then    ' greter than
            Return IsItTrue(Statement, ">")
        ElseIf Statement.Contains("<") Then    ' smaller than
            Return IsItTrue(Statement, "<")
        ElseIf Statement.Contains("==") Then    'Equal
            Return IsItTrue(Statement.Replace("==", "="), "=")
        End If

    End Function

    ''' <summary>
    ''' Replaces each quoted string in aString with a Chr(7) marker, then upper-cases and pads the
    ''' rest with one space on each side. Returns the quoted strings with their quotes, in order, or
    ''' an empty array; an unmatched quote ends the scan and is left in place.
    ''' </summary>
    Private Function RemoveLiterals(ByRef aString As String) As String()
        Dim i, PPos As Integer
        Dim Bodies(63) As String
        Dim bodycount As Integer
        Dim MkrPos, LastMkr As Integer

        While InStr(aString, Chr(34), CompareMethod.Text) > 0
            MkrPos = InStr(aString, Chr(34), CompareMethod.Text)
            LastMkr = InStr(MkrPos + 1, aString, Chr(34), CompareMethod.Text)
            If LastMkr > 0 Then
                Bodies(bodycount) = Mid(aString, MkrPos, LastMkr - MkrPos + 1)
                bodycount += 1
                aString = aString.Substring(0, MkrPos - 1) & Chr(7) & Mid(aString, LastMkr + 1)
            Else
                Exit While
            End If
        End While
        ' add spaces and bracket
        aString = $" {aString.ToUpper.Trim} "

        ' The array is cut to the number found, so RestoreLiterals can use its length as the count
        ' of markers.
        If bodycount > 0 Then
            ReDim Preserve Bodies(bodycount - 1)
        Else
            ReDim Bodies(-1)
        End If

        Return Bodies
    End Function

    ''' <summary>
    ''' Fills each Chr(7) marker in turn with the next saved literal, then removes every double
    ''' quote, including the literal's own. Example: " OUTPUT \x07 " with {"""Hi"""} becomes "
    ''' OUTPUT Hi ".
    ''' </summary>
    Private Sub RestoreLiterals(ByRef aString As String, Literals As String())
        Dim MkrPos As Integer
        Dim npos As Integer = 0
        For pt = 0 To Literals.Count - 1
            MkrPos = InStr(aString, Chr(7), CompareMethod.Text)
            If MkrPos > 0 Then
                aString = aString.Substring(0, MkrPos - 1) & Literals(pt) & aString.Substring(MkrPos)
            End If
        Next
        ' Quotes mark literals in the script but are not part of the text the user sees.
        aString = aString.Replace(Chr(34), "")
    End Sub

    ''' <summary>
    ''' Like the single-string version, but one literal counter runs across all elements, so
    ''' literals are handed out in line order over the split parts, and one part can take several.
    ''' </summary>
    Private Sub RestoreLiterals(ByRef aString() As String, Literals As String())
        Dim pos As Integer = 0
        Dim mkr As Integer

        ' Example: the MSGBOX parts {"\x07 ", " \x07 "} with literals {"""Hello""", """Title"""}
        ' become "Hello " and " Title ".
        For sline = 0 To aString.Length - 1
            For wpt = 0 To Literals.Count - 1
                mkr = InStr(aString(sline), Chr(7), CompareMethod.Text)
                If mkr > 0 And pos < Literals.Count Then
                    aString(sline) = aString(sline).Substring(0, mkr - 1) & Literals(pos) & aString(sline).Substring(mkr)
                    pos += 1
                End If
            Next
            aString(sline) = aString(sline).Replace(Chr(34), "")
        Next
    End Sub
    ''' <summary>
    ''' Replaces each variable name standing as its own space-separated token with its value.
    ''' Anything up to the first "=" is kept aside first, so the target of an assignment is not
    ''' replaced by its own value. Example: with X = 5, "SET Y = X * 2" becomes "SET Y = 5 * 2".
    ''' </summary>
    Private Sub InsertVars(ByRef aString As String, VNames() As String, VValues() As String, VCount As Integer)
        ' Insert the current values of the variables into the current expresson
        Dim s As String = ""
        ' first remove any assignment target from the left side of the = sign
        If aString.Contains(" = ") Then
            ' Only a spaced " = " triggers this split, so ==, >= and <= conditions have both sides
            ' substituted.
            s = aString.Substring(0, aString.IndexOf("=") + 1).Trim
            aString = aString.Substring(aString.IndexOf("=") + 1).Trim
        End If
        ' add spaces before and after the variables
        aString = $" {aString.ToUpper.Trim} "
        ' Insert all variables in to the string
        Dim o As String = aString
        For p = 0 To VCount - 1
            ' The padding spaces around each name keep a short name from matching inside a longer
            ' one: X will not match XMAX. The match ignores case.
            o = Replace(o, $" {VNames(p).Trim} ", $" {VValues(p)} ", 1, -1, CompareMethod.Text)
        Next
        ' Handle the special variables by hand
        ReDim Preserve Results(3)
        ' The spaced form "( 1 )" is searched for because SpaceIt put spaces inside the
        ' parentheses.
        o = o.Replace("{RESULT ( 1 )}", Results(0))
        o = o.Replace("{RESULT ( 2 )}", Results(1))
        o = o.Replace("{RESULT ( 3 )}", Results(2))
        o = o.Replace("{RESULT ( 4 )}", Results(3))

        If s.Length > 0 Then
            aString = ($"{s} {o}").Trim()
        Else
            aString = o.Trim
        End If
    End Sub

    ''' <summary>
    ''' Folds every arithmetic operation in Cmd into its numeric result, one operator at a time,
    ''' writing the result back into the line. Raw SCPI lines starting with ":" are left as they
    ''' are. Returns False after a line needs 100 or more folds for one operator.
    ''' </summary>
    Private Function DoBinOps(ByRef Cmd As String, CLine As Long) As Boolean
        ' ==================================================================================================
        ' Name: DoBinOps
        ' Abstract: Handle the binary operations on a line
        ' Inputs: the line on which to operate
        ' Returns: the line svaed in the original variable
        ' History: 07/14/2022
        ' ==================================================================================================
        Dim b, e As Integer 'b and e are the indexes to the beginning and ending values of the binop
        Dim v As Integer    ' string index
        Dim t As Integer    ' max cycle counter
        Dim vA, vB As Double  ' the two values that are part of the binop
        Dim s As String  ' the result of the binop to insert into the line
        ' All multiplications are folded before any division, then additions, then subtractions,
        ' each from left to right. Example: "6 - 2 + 1" folds the + first, giving "6 - 3" and then
        ' "3".
        Dim Ops() As String = {" * ", " / ", " + ", " - "}
        Dim op As String ' operator


        If Cmd.Trim.StartsWith(":") Then
            Return True
        End If

        s = ""
        For Each op In Ops

            t = 0
            ' The cap of 100 rounds stops a line whose operator the fold cannot remove from
            ' looping forever.
            While InStr(Cmd, op, CompareMethod.Text) > 0 And t < 100
                Cmd = ($"{Cmd.Trim} ")
                Cmd = SpaceIt(Cmd)
                v = InStr(Cmd, op, CompareMethod.Text)
                ' b is the space before the left operand and e the space after the right one, both
                ' 1-based. Val reads the numbers starting at b + 1 and v + 3 (just past " op ").
                b = InStrRev(Cmd, " ", v - 1, CompareMethod.Text)
                e = InStr(v + 3, Cmd, " ", CompareMethod.Text)
                vA = Val(Mid(Cmd, b + 1))
                vB = Val(Mid(Cmd, v + 3))

                Select Case op
                    Case " * "
                        s = Format(vA * vB)
                    Case " / "
                        If vB <> 0 Then
                            s = Format(vA / vB)
                        Else
                            MsgBox($"Division by zero in line {Format(CLine, "##,###")}", MsgBoxStyle.Critical, "Execution Error")
                            RunningScript = False
                        End If
                    Case " + "
                        s = Format(vA + vB)
                    Case " - "
                        s = Format(vA - vB)
                End Select

                ' Example: "SET X = 2 + 3 " gives v = 10, b = 8 and e = 14, so the first 8
                ' characters "SET X = " are kept, followed by "5 " and the rest after position 14.
                Cmd = $"{Cmd.Substring(0, b)}{s} {Cmd.Substring(e)}"
                t += 1  ' increment the loop counter
            End While

            ' The message names the line, but the decision to stop is made by RunSCL from the
            ' return value.
            If t >= 100 Then
                MsgBox($"Can not resolve line: {CLine.ToString("N0")}", MsgBoxStyle.Critical, "Error in script logic")
            End If

        Next

        Return t < 100
    End Function

    ''' <summary>
    ''' Polls SCPICmd for RunTime seconds and draws each new value on Target. A non-numeric reply
    ''' shows a message and stops the chart; the script then continues.
    ''' </summary>
    Friend Sub DoTimeChart(SCPICmd As String, RunTime As Single, ByRef Target As PictureBox)
        Dim Height As Integer = Target.ClientRectangle.Height
        Dim width As Integer = Target.ClientRectangle.Width
        ' A client area under 100 wide or 80 high is too small to chart, and nothing is polled.
        If Not (Height < 80 Or width < 100) Then
            ' init the values
            Dim values(4095) As Single
            Dim valuecount As Integer = -1
            Dim sw As New Stopwatch
            Dim v As Single
            sw.Start()
            Do
                ' Holds up to 4096 samples; once full, each new sample shifts the rest one place
                ' left and takes the last slot, so the newest 4096 are kept.
                If valuecount < values.Length - 1 Then
                    valuecount += 1
                Else
                    ' shift values to the left
                    Array.Copy(values, 1, values, 0, values.Length - 1)
                End If
                ' The reply must parse as a single number; valuecount was already advanced, so it
                ' indexes the slot for this sample.
                If Single.TryParse(SendSCPI(SCPICmd, URL, 5000), NumberStyles.Any, ci, v) Then
                    values(valuecount) = v
                    ' Drawing starts with the third sample, when valuecount reaches 2.
                    If valuecount > 1 Then
                        DrawTimeChart(values, valuecount, width, Height, Target)
                    End If
                Else
                    MsgBox("Failed to return a value from the monitor." & vbNewLine & "There is no value to plot.", vbInformation, "Vision Scripting")
                    Exit Sub
                End If

                ' Keeps the window painting while the loop runs. Example: RunTime 2.5 polls until
                ' more than 2500 ms have passed.
                Application.DoEvents()
            Loop Until sw.ElapsedMilliseconds > 1000 * RunTime
        End If

    End Sub

    ''' <summary>
    ''' Shows .scl and .scx files starting in Documents; only an OK result opens the chosen file.
    ''' </summary>
    Private Sub OpenScriptFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenScriptFileToolStripMenuItem.Click
        ' ==================================================================================================
        ' Name: OpenScriptFileToolStripMenuItem_Click
        ' Abstract:  Open an SCL file on disk
        ' Inputs: selected file
        ' History: 06/18/2022  Added nill response from dialog
        ' ==================================================================================================
        Using Ofd As New OpenFileDialog
            Ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            Ofd.Filter = "SCPI Command files|*.scl;*.scx"
            Ofd.FilterIndex = 1
            Ofd.Multiselect = False
            Ofd.AutoUpgradeEnabled = True

            If Ofd.ShowDialog = DialogResult.OK Then
                OpenScriptFile(Ofd.FileName)
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Saves in place when the current file exists, otherwise asks for a name. Always writes as
    ''' plain text lines, even when the file was opened as .scx.
    ''' </summary>
    Private Sub SaveScriptFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveScriptFileToolStripMenuItem.Click
        If IO.File.Exists(ScriptFile) Then
            IO.File.WriteAllLines(ScriptFile, txtEditor.Lines)
        Else
            SaveScriptFileAsToolStripMenuItem_Click(sender, e)
        End If
        txtEditor.Modified = False
    End Sub

    ''' <summary>
    ''' The second filter writes the encoded .scx form; the first writes plain text. The chosen name
    ''' becomes the current file.
    ''' </summary>
    Private Sub SaveScriptFileAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveScriptFileAsToolStripMenuItem.Click
        Using SC As New SaveFileDialog
            SC.AddExtension = True
            SC.CheckFileExists = False
            SC.DefaultExt = ".scl"
            SC.Filter = "SCPI Command files|*.scl|Binary Command files|*.scx"
            SC.FilterIndex = 1
            If IO.File.Exists(ScriptFile) Then
                SC.FileName = ScriptFile
                SC.InitialDirectory = IO.Path.GetDirectoryName(ScriptFile)
            Else
                SC.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End If
            SC.OverwritePrompt = True
            SC.RestoreDirectory = True
            If SC.ShowDialog = DialogResult.OK Then
                If SC.FilterIndex = 2 Then
                    SaveSCX(SC.FileName)
                Else
                    IO.File.WriteAllLines(SC.FileName, txtEditor.Lines)
                End If
                ' RunningFromAPI keeps the recent-file menu unchanged when the form is driven from
                ' the API.
                If Not RunningFromAPI Then m_MruList.Add(SC.FileName)
                ScriptFile = SC.FileName
                txtEditor.Modified = False
            End If
        End Using
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        RaiseEvent ExitVision(sender, e)
    End Sub

    Private Sub RunScriptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RunScriptToolStripMenuItem.Click
        RunSCL(txtEditor.Lines, 0)
    End Sub

    ''' <summary>
    ''' Takes effect at the next check in RunSCL, after the current line finishes.
    ''' </summary>
    Private Sub StopScriptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StopScriptToolStripMenuItem.Click
        RunningScript = False
    End Sub

    Private Sub m_MruList_OpenFile(filename As String) Handles m_MruList.OpenFile
        OpenScriptFile(filename)
    End Sub

    ''' <summary>
    ''' The extension picks the loader: .scl loads as editable text, .scx is decoded and shown
    ''' read-only. Any other extension still becomes the current file and goes on the recent list,
    ''' but the editor text does not change.
    ''' </summary>
    Private Sub OpenScriptFile(Filename As String)
        If Not RunningFromAPI Then m_MruList.Add(Filename)
        ScriptFile = Filename
        If Filename.ToLower.EndsWith(".scl") Then
            txtEditor.Text = IO.File.ReadAllText(Filename)
            txtEditor.ReadOnly = False
            txtEditor.Modified = False
        ElseIf Filename.ToLower.EndsWith(".scx") Then
            ReadSCX(Filename)
            txtEditor.ReadOnly = True   ' Set the readonly property to true
            txtEditor.Modified = False
        End If
        SplitContainer2.Panel1.Refresh()
    End Sub

    ''' <summary>
    ''' Encodes the editor text as UTF-8, then XORs each byte with the key, cycling through the key
    ''' bytes. Example: with a 4-byte key, byte 5 uses key byte 0 again. Write errors are reported
    ''' in a message and leave the file as it was.
    ''' </summary>
    Sub SaveSCX(Filename As String)
        ' Encrypt and save the file
        Try
            Dim keyIndex As Integer = 0
            Dim keyLength As Integer = key.Length
            Dim content As Byte() = System.Text.Encoding.UTF8.GetBytes(txtEditor.Text)

            ' keyIndex wraps with Mod, so content longer than the key reuses it from the start.
            For i = 0 To content.Length - 1
                content(i) = CByte(content(i) Xor key(keyIndex))
                keyIndex = (keyIndex + 1) Mod keyLength
            Next

            ' Save the encrypted content to the file
            IO.File.WriteAllBytes(Filename, content)
        Catch ex As Exception
            MsgBox("There was an error writing the file." & vbNewLine & "Could not complete the operation.", vbCritical, "Write Error")
        End Try
    End Sub

    ''' <summary>
    ''' XOR with the same key in the same order undoes SaveSCX, so a file written there reads back
    ''' to the same text.
    ''' </summary>
    Sub ReadSCX(Filename As String)
        ' decrypt and read the file
        Try
            Dim keyIndex As Integer = 0
            Dim keyLength As Integer = key.Length
            Dim content = IO.File.ReadAllBytes(Filename)

            For i = 0 To content.Count - 1
                content(i) = CByte(content(i) Xor key(keyIndex))
                keyIndex = (keyIndex + 1) Mod keyLength
            Next

            ' Convert the decrypted content to a string
            txtEditor.Text = System.Text.Encoding.UTF8.GetString(content, 0, content.Count)

        Catch ex As Exception
            MsgBox("There was an error reading the file." & vbNewLine & "Could not complete the operation.", vbCritical, "ReadError")
        End Try

    End Sub

    ''' <summary>
    ''' Replaces {…} placeholders in RLine with values. The line is upper-cased at every step, so
    ''' everything but the last inserted text ends up upper case. A variable is written as {NAME};
    ''' braces are not spaced by SpaceIt, so this form survives InsertVars and is only filled in
    ''' here.
    ''' </summary>
    Private Sub ExpandMacros(ByRef RLine As String, ByVal VNames() As String, ByVal VValues() As String, ByVal VCount As Integer)
        ' ==================================================================================================
        ' Name: ExpandMacros
        ' Abstract:  To create messge boxes usign the internal variables
        ' Inputs: a message with macros direction for the replacement valure
        ' Outputs: the formeted message
        ' Algorithm:
        '    STRING {RESULT{ ) Any Result data from the previous command
        '    STRING {DATE} Todays date
        '    STRING {TIME}Current time
        '    STRING {PERCENT x, y} where x and y are integers  Return the integer devided by the denominator
        ' ==================================================================================================

        Dim posn As Integer
        Dim ln2, plarg, dpos As Integer
        Dim num, dem As Double

        ' {DATE} gives the long date and {TIME} the long time; {TAB} and {LINE} insert a tab and a
        ' line break.
        RLine = RLine.ToUpper.Replace("{DATE}", Format(Now, "D"))
        RLine = RLine.ToUpper.Replace("{TIME}", Format(Now, "T"))
        RLine = RLine.ToUpper.Replace("{ELAPSED}", Elapsed.ToString)
        RLine = RLine.ToUpper.Replace("{TAB}", vbTab)
        RLine = RLine.ToUpper.Replace("{LINE}", vbNewLine)
        ReDim Preserve Results(3)
        RLine = RLine.ToUpper.Replace("{RESULT(1)}", Results(0))
        RLine = RLine.ToUpper.Replace("{RESULT(2)}", Results(1))
        RLine = RLine.ToUpper.Replace("{RESULT(3)}", Results(2))
        RLine = RLine.ToUpper.Replace("{RESULT(4)}", Results(3))

        ' Example: with a variable X of value 5, "VALUE {X}" becomes "VALUE 5".
        For dpos = 0 To VCount - 1
            RLine = RLine.ToUpper.Replace($"{{{VNames(dpos).ToUpper}}}", VValues(dpos))
        Next

        'handle the precent functions
        posn = InStr(RLine, "{PERCENT")
        ' Example: "{PERCENT 1 , 4}" takes 1 after the keyword and 4 after the comma and becomes
        ' "25.00%". A zero denominator removes the macro and leaves nothing in its place.
        Do While posn > 0
            ln2 = InStr(posn, RLine, "}", CompareMethod.Text)
            ' locate the two numbers
            num = Val(Mid(RLine, posn + 8))
            plarg = InStr(posn, RLine, ",", CompareMethod.Text)
            dem = Val(Mid(RLine, plarg + 1))
            If dem <> 0 Then
                RLine = RLine.Substring(0, posn - 1) & Format(num / dem, "##0.00%") & RLine.Substring(ln2)
            Else
                RLine = RLine.Substring(0, posn - 1) & RLine.Substring(ln2)
            End If
            posn = InStr(RLine, "{PERCENT")
        Loop

    End Sub

    ''' <summary>
    ''' Upper-cases Cmd and replaces each token that names an entry in SCPIList with the
    ''' instrument's reply to that entry's command. On an assignment only the right side is
    ''' searched, and only the first comma-separated field of each reply is kept. Example: "SET F =
    ''' FREQUENCY" sends the centre-frequency query and becomes "SET F = " followed by the reply.
    ''' </summary>
    Private Sub QuerySCPI(ByRef Cmd As String)
        ' ==================================================================================================
        ' Name: QuerySCPI
        ' Abstract: If the line contains a SCPI command, then execute it and replace the
        ' return value into the line in place of the SCPI command for execution in the next phase
        ' Inputs:  line with SCPI command embedded if any
        ' Outputs:  Line updated woth the results of the SCPI query
        ' History: 11/17/2022   Added logic to detect if line is an assignment line and handle accodingly
        '          10/25/2024   Fixed problem with lines that have multiple data components with comamnds insetead of variable names
        ' ==================================================================================================

        Cmd = Cmd.ToUpper.Trim
        ' Assignment lines keep their target untouched, so AssignSCPI can still see a name such as
        ' RBW on the left.
        If Cmd.Contains(" = ") Then
            ' address the assignment line
            Dim Target As String = Cmd.Substring(0, Cmd.IndexOf(" = ")).Trim
            Dim Val2 As String = Cmd.Substring(Cmd.IndexOf(" = ") + 3).Trim
            Dim iCmds() As String = Val2.Split(CChar(" "))
            Val2 = ""
            For i = 0 To iCmds.Length - 1
                If SCPIList.ContainsKey(iCmds(i)) Then
                    ' A reply such as "1000,OK" contributes only "1000".
                    iCmds(i) = SendSCPI(SCPIList(iCmds(i)), URL, 5000).Split(CChar(","))(0)
                End If
                Val2 &= iCmds(i) & " "
            Next
            Cmd = $"{Target} = {Val2.Trim}"
        Else    ' address a non assignment line
            If Cmd.ToUpper.StartsWith("OUTPUT") Then ' Output statement
                ' Padding the Chr(7) markers makes each one its own token, so a marker is never
                ' looked up as a name. The full trimmed reply replaces each name here.
                Dim l() As String = Cmd.Substring("OUTPUT".Length).Trim.Replace(Chr(7), $" {Chr(7)} ").Replace("  ", " ").Split(CChar(" "))
                Cmd = $"{l(0).Trim} "
                For i = 1 To l.Length - 1
                    If SCPIList.ContainsKey(l(i)) Then
                        l(i) = SendSCPI(SCPIList(l(i)), URL, 5000).Trim
                    End If
                    Cmd &= $"{l(i).Trim} "
                Next
                Cmd = $"Output {Cmd.Trim}"
                Exit Sub
            End If

            'handle SCPI commands
            Dim toks() As String = Cmd.Split(CChar(" "))
            ' Each matching name is replaced at its first occurrence, ignoring case, with the full
            ' trimmed reply, so a name used in an IF condition is queried every time the line
            ' runs.
            For Each tok In toks
                If SCPIList.ContainsKey(tok) Then
                    Dim SCPI = SCPIList(tok)
                    Dim si As Integer = Cmd.IndexOf(tok, 0, Cmd.Length, StringComparison.CurrentCultureIgnoreCase)
                    Dim Before As String = Cmd.Substring(0, si).Trim
                    Dim After As String = Cmd.Substring(si + tok.Length).Trim
                    Cmd = $"{Before} {SendSCPI(SCPIList(tok), URL, 5000).Trim} {After}"
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' A line of the form NAME = value, where NAME is in SCPIList, is sent as that command without
    ''' its "?", followed by the value, and the line is emptied so nothing else runs it. Example:
    ''' "RBW = 1000" sends ":BWIDth 1000".
    ''' </summary>
    Private Sub AssignSCPI(ByRef Cmd As String)
        ' ==================================================================================================
        ' Name: AssignSCPI
        ' Abstract: if the line is an user variable assignment then assign it to the SCPI command and remove from
        '           the script so it is not executed
        ' Inputs:  line with SCPI user variable assignmnt =
        ' Outputs:  Line updated to blank if executed
        ' History: 10/31/2024   Added logic to detect if line is an assignment line and handle accodingly
        ' ==================================================================================================
        Cmd = Cmd.Trim
        If Cmd.Contains(" = ") Then
            ' address the assignment line
            Dim Target As String = Cmd.Substring(0, Cmd.IndexOf(" = ")).Trim
            Dim Val2 As String = Cmd.Substring(Cmd.IndexOf(" = ") + 3).Trim
            ' The target is the whole text left of " = ", so "SET RBW = 1000" does not match and
            ' only defines a script variable named RBW.
            If SCPIList.ContainsKey(Target) Then   ' we have a user variable to assign or assign to case sensetive assignmnets
                SendSCPI($"{SCPIList(Target).Replace("?", "")} {Val2}", URL, 5000)
                Cmd = $""
            End If

        End If
    End Sub

    ''' <summary>
    ''' Shows the message, title and image file in a modal dialog; the script waits until it is
    ''' closed.
    ''' </summary>
    Private Sub ShowPictureMessage(Caption As String, Title As String, Image As String)
        ' ==================================================================================================
        ' Name: ShowPictureMessage
        ' Abstract: Display a message box with an image to display with it.
        ' Inputs: Message, Title, PictureFile
        ' Returns: None
        ' History: 07/11/2022  Created
        ' ==================================================================================================


        Dim pBox As New frmPictureMsgBox
        pBox.Title = Title
        pBox.Caption = Caption
        pBox.Image = Image
        pBox.ShowDialog()
    End Sub

    ''' <summary>
    ''' Names whose command ends with "?" can be read in expressions and, through AssignSCPI, set.
    ''' Names without "?" are sent as-is wherever the name appears as a token, and the reply takes
    ''' the name's place.
    ''' </summary>
    Private Sub LoadSCPIDictionary()
        ' ==================================================================================================
        ' Name: LoadSCPIDictionary
        ' Abstract: Load the table of named SCPI commands that scripts may use
        ' Inputs:  none
        ' Returns:  none
        ' History:
        '   10/25/2024   Created
        '   05/02/2024   Fixed bug in BWRatio - was set to RBW rather than BWRATIO
        '   05/02/2024   Added preamp command
        ' ==================================================================================================
        SCPIList.Add("IDN", "*IDN?")
        SCPIList.Add("PRESET", ":SYSTem:PRESet")
        SCPIList.Add("PRESETMODE", ":SYSTem:PRESet:MODE")
        SCPIList.Add("REFERENCELEVEL", ":DISPlay:TRACe:Y:SCALe:RLEVel?")
        SCPIList.Add("FREQUENCY", ":FREQuency:CENTer?")
        SCPIList.Add("STARTFREQUENCY", ":FREQuency:STARt?")
        SCPIList.Add("STOPFREQUENCY", ":FREQuency:STOP?")
        SCPIList.Add("SPAN", ":FREQuency:SPAN?")
        SCPIList.Add("RBW", ":BWIDth?")
        SCPIList.Add("VBW", ":BWIDth:VIDeo?")
        SCPIList.Add("BWRATIO", ":BANDwidth|BWIDth:VIDeo:RATio?")
        SCPIList.Add("PREAMP", ":POWer:RF:GAIN:STATe?")
        SCPIList.Add("ATTENUATION", ":POWer:RF:ATTenuation?")
        SCPIList.Add("AUTOATTENUATION", ":POWer:RF:ATTenuation:AUTO?")

        SCPIList.Add("TRACEMODE", ":TRACe1:TYPE?")
        SCPIList.Add("TRACE1MODE", ":TRACe1:TYPE?")
        SCPIList.Add("TRACE2MODE", ":TRACe2:TYPE?")
        SCPIList.Add("TRACE3MODE", ":TRACe3:TYPE?")
        SCPIList.Add("TRACE4MODE", ":TRACe4:TYPE?")
        SCPIList.Add("TRACE5MODE", ":TRACe5:TYPE?")
        SCPIList.Add("TRACE6MODE", ":TRACe6:TYPE?")
        SCPIList.Add("TRACECOUNT", ":AVERage:COUNt")
        SCPIList.Add("SWEEPSINGLE", ":INITiate:CONTinuous OFF")
        SCPIList.Add("SWEEPCONTINUOUS", ":INITiate:CONTinuous ON")
        SCPIList.Add("SWEEP", ":INITiate")
        SCPIList.Add("MEASURECHP", ":MEASure:CHPower:CHPower?")
        SCPIList.Add("MEASUREACHP", ":MEASure:ACPower?")
        ' Several SCPI commands joined by ";" go out as one string, so one name can enable, start
        ' and fetch a measurement.
        SCPIList.Add("MEASUREOCCBW", ":OBWIDTH:STATE 1;:INITiate;:FETCH:OBWIDTH?")

    End Sub

    ''' <summary>
    ''' Reads the shared sweep settings once, then fetches data for each trace the instrument
    ''' reports as displayed, and draws them together on the output graph. The first active trace
    ''' starts a new bitmap and later ones are drawn onto it, each in the colour for its trace
    ''' number. Instruments whose identification does not start with the expected maker prefix are
    ''' left alone.
    ''' </summary>
    Private Sub SweepTraces()
        ' ==================================================================================================
        ' Name: SweepTraces
        ' Abstract:  Draw all the varriouns traces in a graph
        ' History:
        '     S/11/2024  Created
        ' ==================================================================================================

        Dim ActiveSCPI As String = ":trace%N%:display?"
        Dim DataSCPI As String = ":trace? %N%"
        Dim temp As TraceDescription
        Dim Mdl As String
        Dim TraceColors() As Color = {Color.Yellow, Color.LimeGreen, Color.DeepSkyBlue, Color.Tomato, Color.SkyBlue, Color.Salmon, Color.AliceBlue}
        Dim colorcounter As Integer = 0
        ' This local shadows the form's tmpBitmap, so a sweep drawn here changes the graph
        ' background but not the image REPORT.IMAGE uses.
        Dim tmpBitmap As New Bitmap(1, 1)

        Mdl = SendSCPI("*IDN?", URL, 5000).Trim
        ' Every query below uses the form's URL, so a URL: line must come before SWEEPTRACES.
        If Mdl.StartsWith("Anritsu") Then
            temp.Description = ""
            temp.Model = ""
            Int64.TryParse(SendSCPI(":FREQ:STARt?", URL, 5000).Trim, temp.StartFreq)
            Int64.TryParse(SendSCPI(":FREQ:STOP?", URL, 5000).Trim, temp.StopFreq)
            Int64.TryParse(SendSCPI(":FREQ:SPAN?", URL, 5000).Trim, temp.Span)
            Int64.TryParse(SendSCPI(":FREQ:CENTer?", URL, 5000).Trim, temp.CenterFreq)
            Int64.TryParse(SendSCPI(":BWIDth?", URL, 5000).Trim, temp.RBW)
            Int64.TryParse(SendSCPI(":BWIDth:VIDEo?", URL, 5000).Trim, temp.VBW)
            Single.TryParse(SendSCPI(":DISPlay:TRACe:Y:SCALe:RLEVel?", URL, 5000).Trim, Globalization.NumberStyles.Any, ci, temp.RefLevel)
            Integer.TryParse(SendSCPI(":DISPlay:POINtcount?", URL, 5000).Trim, temp.TracePoints)
            ' The last two reply fields, when both are numeric, become GPS Y and X in that order.
            Dim gpsoutput() As String = SendSCPI(":FETCH:GPS?", URL, 5000).Trim.Split(CChar(","))
            If gpsoutput.Length > 1 AndAlso IsNumeric(gpsoutput(gpsoutput.Length - 2)) AndAlso IsNumeric(gpsoutput(gpsoutput.Length - 1)) Then
                Single.TryParse(gpsoutput(gpsoutput.Length - 2), Globalization.NumberStyles.Any, ci, temp.GPS.Y)
                Single.TryParse(gpsoutput(gpsoutput.Length - 1), Globalization.NumberStyles.Any, ci, temp.GPS.X)
            End If

            ' since different instruments have different number of traces - set the array properly
            If Mdl.Contains("MS2710") Then
                ' ReDim without Preserve clears every record, so a trace that is not active
                ' afterwards keeps only default values.
                ReDim Traces(0)
            Else
                ReDim Traces(5)
            End If

            ' Traces are numbered from 1 on the instrument and from 0 in the array, hence x + 1 in
            ' both queries.
            For x = 0 To Traces.Count - 1
                If SendSCPI(ActiveSCPI.Replace("%N%", (x + 1).ToString), URL, 5000).Trim = "1" Then
                    Traces(x).Description = temp.Description
                    Traces(x).Model = temp.Model
                    Traces(x).StartFreq = temp.StartFreq
                    Traces(x).StopFreq = temp.StopFreq
                    Traces(x).Span = temp.Span
                    Traces(x).CenterFreq = temp.CenterFreq
                    Traces(x).RBW = temp.RBW
                    Traces(x).VBW = temp.VBW
                    Traces(x).RefLevel = temp.RefLevel
                    Traces(x).TracePoints = temp.TracePoints
                    Traces(x).GPS = temp.GPS
                    Dim s() As String = SendSCPI(DataSCPI.Replace("%N%", (x + 1).ToString), URL, 5000).Trim.Split(CChar(","))
                    ' fix bug in the S252 so that when the first value is missing (something bug like -3.1467) then it makes the first element a bogos binary number
                    If s(0).IndexOf("-") > 0 Then
                        ' Drops any characters before the first minus. Example: "xx-3.5" becomes
                        ' "-3.5"; a value with no minus after position 0 is left alone.
                        s(0) = s(0).Substring(s(0).IndexOf("-"))
                    End If
                    ReDim Traces(x).DataArray(s.Length - 1)
                    For y = 0 To s.Length - 1
                        Single.TryParse(s(y), Globalization.NumberStyles.Any, ci, Traces(x).DataArray(y))
                    Next
                    ' colorcounter only tells the first active trace from the later ones; the
                    ' colour comes from the trace index x.
                    If colorcounter = 0 Then
                        tmpBitmap = DrawTrace(Traces(x), pctrOutputGraph.ClientSize.Width, pctrOutputGraph.ClientSize.Height, TraceColors(x), False, False, False)
                    Else
                        tmpBitmap = AddTrace(Traces(x), tmpBitmap, TraceColors(x))
                    End If

                    colorcounter += 1
                End If
            Next
            ' The background gets a clone so the working bitmap can be disposed here; with no
            ' active trace the background becomes a blank 1×1 image.
            pctrOutputGraph.BackgroundImage = CType(tmpBitmap.Clone, Image)
            tmpBitmap.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Swallows the tab character after KeyDown has inserted spaces for it.
    ''' </summary>
    Private Sub txtEditor_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEditor.KeyPress
        If CStr(e.KeyChar) = vbTab Then e.Handled = True
    End Sub

    ''' <summary>
    ''' A modified text only brings up a notice; the editor is cleared in either case.
    ''' </summary>
    Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click
        If txtEditor.Modified Then MsgBox("Need to save")
        txtEditor.Text = ""
        SplitContainer2.Panel1.Refresh()
    End Sub

    Private Sub txtEditor_KeyUp(sender As Object, e As KeyEventArgs) Handles txtEditor.KeyUp
        If e.KeyCode = Keys.Tab Then e.Handled = True
        UpdateEditLine()
    End Sub

    ''' <summary>
    ''' Paints line numbers in the gutter to match the editor's visible lines: the top line and its
    ''' Y come from the character at (1, 1), and the bottom line from a point just above the bottom
    ''' edge.
    ''' </summary>
    Private Sub SplitContainer2_Panel1_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer2.Panel1.Paint
        Dim t1, b1 As Integer
        Dim TopLineChar As Integer
        ' The line numbers drawn are 1-based, so TopLine is the 0-based line index plus one.
        t1 = txtEditor.GetCharIndexFromPosition(New Point(1, 1))
        Dim TopLine As Integer = txtEditor.GetLineFromCharIndex(t1) + 1
        Dim p1 As Integer = txtEditor.GetPositionFromCharIndex(t1).Y
        b1 = txtEditor.GetCharIndexFromPosition(New Point(1, txtEditor.ClientRectangle.Height - 4))
        Dim BottomLine As Integer = txtEditor.GetLineFromCharIndex(b1) + 1
        ' When the text ends above the bottom edge, the last character gives the bottom line (the
        ' first position in an empty editor, which Mono does not accept as -1).
        If BottomLine <= TopLine Then
            b1 = Math.Max(0, txtEditor.Text.Length - 1)
            BottomLine = txtEditor.GetLineFromCharIndex(b1) + 1
        End If
        Dim p2 As Integer = txtEditor.GetPositionFromCharIndex(b1).Y
        Dim h As Integer = txtEditor.Font.Height - 2
        If BottomLine > TopLine Then h = (p2 - p1) \ (BottomLine - TopLine)


        e.Graphics.Clear(Color.Black)
        ' Right-aligned six-wide numbers are drawn from the top line's Y, one row height apart.
        For i As Integer = 0 To BottomLine - TopLine
            e.Graphics.DrawString((TopLine + i).ToString("N0").PadLeft(6), txtEditor.Font, Brushes.White, 5, (p1 + (i * h)))
        Next
        e.Graphics.DrawLine(Pens.AliceBlue, SplitContainer2.Panel1.Padding.Left - 6, 0, SplitContainer2.Panel1.Padding.Left - 6, SplitContainer2.Panel1.Height)
    End Sub

    ''' <summary>
    ''' Shows the caret's 1-based line and column and repaints the gutter. Example: the caret three
    ''' characters into the second line shows Ln: 2 and Ch: 4.
    ''' </summary>
    Private Sub UpdateEditLine()
        Dim z As Integer = txtEditor.SelectionStart
        Dim k As Integer = txtEditor.GetLineFromCharIndex(z)
        Dim i As Integer = z - txtEditor.GetFirstCharIndexFromLine(k) + 1
        lblLineCounter.Text = $"Ln: {k + 1:N0}       Ch: {i:N0}"
        SplitContainer2.Panel1.Invalidate()

    End Sub

    Private Sub txtEditor_VScroll(sender As Object, e As EventArgs) Handles txtEditor.VScroll
        SplitContainer2.Panel1.Invalidate()
        UpdateEditLine()
    End Sub

    Private Sub txtEditor_MouseUp(sender As Object, e As MouseEventArgs) Handles txtEditor.MouseUp
        UpdateEditLine()
    End Sub

    ''' <summary>
    ''' Copy and Cut need a selection; Find Next and Find Previous need a search term, either
    ''' remembered or taken from the selection.
    ''' </summary>
    Private Sub EditToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles EditToolStripMenuItem.DropDownOpening
        CopyToolStripMenuItem.Enabled = txtEditor.SelectionLength > 0
        CutToolStripMenuItem.Enabled = txtEditor.SelectionLength > 0
        PasteToolStripMenuItem.Enabled = Clipboard.ContainsText
        FindToolStripMenuItem.Enabled = True
        FindNextToolStripMenuItem.Enabled = LastFindText.Length > 0 OrElse txtEditor.SelectionLength > 0
        FindPreviousToolStripMenuItem.Enabled = LastFindText.Length > 0 OrElse txtEditor.SelectionLength > 0
        FindAndReplaceToolStripMenuItem.Enabled = True
        UndoToolStripMenuItem.Enabled = txtEditor.CanUndo
        RedoToolStripMenuItem.Enabled = txtEditor.CanRedo

    End Sub

    Private Sub FindToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindToolStripMenuItem.Click, FindAndReplaceToolStripMenuItem.Click
        SetUPSearchReplaceDlg()

    End Sub

    ''' <summary>
    ''' Last search term and options, kept so the Find Next and Find Previous menus repeat a search
    ''' after the dialog has closed.
    ''' </summary>
    Dim LastFindText As String = ""
    Dim LastFlags As RichTextBoxFinds
    ''' <summary>
    ''' Keeps only the Whole Word and Match Case options, dropping Reverse, so the search runs
    ''' forward; a selection replaces the stored term.
    ''' </summary>
    Private Sub FindNextToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindNextToolStripMenuItem.Click
        LastFlags = LastFlags And (RichTextBoxFinds.WholeWord Or RichTextBoxFinds.MatchCase)
        If txtEditor.SelectionLength > 0 Then LastFindText = txtEditor.SelectedText
        FindNext(LastFindText, LastFlags)
    End Sub

    ''' <summary>
    ''' Adds Reverse to the stored options so the same term is searched backwards.
    ''' </summary>
    Private Sub FindPreviousToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindPreviousToolStripMenuItem.Click
        LastFlags = LastFlags Or RichTextBoxFinds.Reverse
        If txtEditor.SelectionLength > 0 Then LastFindText = txtEditor.SelectedText
        FindNext(LastFindText, LastFlags)
    End Sub
    ''' <summary>
    ''' The dialog is not modal and stays on top; its find and replace events call back into this
    ''' form's FindNext, ReplaceNext and ReplaceAll.
    ''' </summary>
    Private Sub SetUPSearchReplaceDlg()
        Dim SearchDlg As New frmFindTextDialog
        AddHandler SearchDlg.FindNext, AddressOf FindNext
        AddHandler SearchDlg.ReplaceNext, AddressOf ReplaceNext
        AddHandler SearchDlg.ReplaceAll, AddressOf ReplaceAll
        SearchDlg.txtSearchText.Text = txtEditor.SelectedText
        SearchDlg.txtSearchText.Text = ""
        SearchDlg.Show()
        SearchDlg.TopMost = True
    End Sub

    ''' <summary>
    ''' Searches from one character past the start of the selection so the current match is not
    ''' found again, wrapping at the ends, and selects what it finds. The term and options are
    ''' stored for the menu commands.
    ''' </summary>
    Private Sub FindNext(SearchText As String, Flags As RichTextBoxFinds)
        Dim pos As Integer = txtEditor.SelectionStart + 1
        If (Flags And RichTextBoxFinds.Reverse) = RichTextBoxFinds.Reverse Then
            ' Backward search uses the range from 0 up to just before the selection start.
            ' Example: a selection at 10 searches characters 0 to 9; a selection near the start
            ' searches the whole text.
            pos -= 2
            If pos < 1 Then
                pos = txtEditor.Text.Length
            End If
            Dim at As Integer = txtEditor.Find(SearchText, 0, pos, Flags)
            ' Find selects the match on Windows but not under Mono.
            If at > -1 Then txtEditor.Select(at, SearchText.Length)
        Else
            ' Forward search past the end starts again at the beginning.
            If pos >= txtEditor.Text.Length Then
                pos = 0
            End If
            Dim at As Integer = txtEditor.Find(SearchText, pos, Flags)
            If at > -1 Then txtEditor.Select(at, SearchText.Length)
        End If
        LastFindText = SearchText
        LastFlags = Flags
    End Sub

    ''' <summary>
    ''' Finds the next match forward from just after the selection, wrapping to the start, and
    ''' replaces only that one.
    ''' </summary>
    Private Sub ReplaceNext(FindText As String, ReplaceText As String, Flags As RichTextBoxFinds)
        Dim pos As Integer = txtEditor.SelectionStart + 1
        If pos >= txtEditor.Text.Length Then
            pos = 0
        End If
        Dim at As Integer = txtEditor.Find(FindText, pos, Flags)
        If at > -1 Then
            txtEditor.Select(at, FindText.Length)
            txtEditor.SelectedText = ReplaceText
        End If
        LastFindText = FindText
        LastFlags = Flags
    End Sub

    ''' <summary>
    ''' Each pass restarts the search at the start of the text, replacing until no match remains.
    ''' </summary>
    Private Sub ReplaceAll(FindText As String, ReplaceText As String, Flags As RichTextBoxFinds)
        Dim pos As Integer = txtEditor.SelectionStart + 1
        Dim at As Integer = txtEditor.Find(FindText, 0, Flags)
        While at > -1
            txtEditor.Select(at, FindText.Length)
            txtEditor.SelectedText = ReplaceText
            at = txtEditor.Find(FindText, 0, Flags)
            pos = txtEditor.SelectionStart + ReplaceText.Length
        End While
        LastFindText = FindText
        LastFlags = Flags
    End Sub

    Private Sub UndoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UndoToolStripMenuItem.Click
        txtEditor.Undo()
    End Sub

    Private Sub RedoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RedoToolStripMenuItem.Click
        txtEditor.Redo()
    End Sub

    ''' <summary>
    ''' Handles MONITOR.* words in Cmd in one of three ways. NAME = value sets an RSM property; a
    ''' bare NAME with an optional argument calls an RSM action; anything else has each property
    ''' name replaced by its current value. The first two empty Cmd, so RunSCL does nothing more
    ''' with the line. Example: "MONITOR.RBW = 1000 " gives w "MONITOR.RBW", Parm "1000" and dp
    ''' 1000.
    ''' </summary>
    Private Sub ProcessAPICommand(MyRSM As VisionAPI.RSM, ByRef Cmd As String, Break As Integer)
        ' ==================================================================================================
        ' Name: ProcessAPICommand
        ' Abstract:  Detects and executes any API commands
        ' Inputs: IRSM interface, Cmd string and break index in string
        ' Returns: The results of the command
        ' History: 
        '  1/23/2024 Added Traces and functions - reengineered this function
        '  5/3/2024 Changed BWRatio, ReferenceLevel and ReferenceLevelOffset from Doubt to STring 
        ' ==================================================================================================
        Dim w As String = Cmd.Substring(0, Break).Trim.ToUpper
        ' Break is the index of the first space, so Parm is everything after the keyword with the
        ' "=" removed.
        Dim Parm As String = Cmd.Substring(Break).Replace("=", "").Trim
        Dim dp As Double = 0
        If IsNumeric(Parm) Then
            dp = Val(Parm)
        End If

        ' Numeric properties take dp, which is 0 for a non-numeric Parm; on/off properties accept
        ' ON, TRUE or any non-zero number.
        If Cmd.StartsWith("MONITOR.") AndAlso Cmd.Contains("=") Then
            Select Case w
                Case "MONITOR.ANTENNAPORT"
                    MyRSM.AntennaPort = CInt(dp)
                Case "MONITOR.ATTENUATION"
                    MyRSM.Attenuation = Parm
                Case "MONITOR.AUDIOMUTE"
                    MyRSM.AudioMute = Parm = "ON" OrElse Parm = "TRUE" OrElse dp <> 0
                Case "MONITOR.AVERAGECOUNT"
                    MyRSM.AverageCount = CInt(dp)
                Case "MONITOR.BWRATIO"
                    MyRSM.BWRatio = Parm
                Case "MONITOR.CENTERFREQUENCY"
                    MyRSM.CenterFrequency = Parm
                Case "MONITOR.DETECTION"
                    MyRSM.Detection = Parm
                Case "MONITOR.DISPLAYPOINTS"
                    MyRSM.DisplayPoints = CInt(dp)
                Case "MONITOR.FREQUENCYSPAN"
                    MyRSM.FrequencySpan = Parm
                Case "MONITOR.GPSDISPLAY"
                    MyRSM.GPSDisplay = CType(CInt(Parm), VisionAPI.RSM.GPSDisplayMode)
                Case "MONITOR.IQBANDWIDTH"
                    MyRSM.IQBandwidth = Parm
                Case "MONITOR.IQBITDEPTH"
                    MyRSM.IQBitDepth = CType(CInt(Parm), VisionAPI.RSM.BitDepth)
                Case "MONITOR.IQCAPTURELENGTH"
                    MyRSM.IQCaptureLength = CInt(dp)
                Case "MONITOR.OBWPERCENT"
                    MyRSM.OBWPercent = CInt(dp)
                Case "MONITOR.PREAMP"
                    MyRSM.Preamp = CInt(dp)
                Case "MONITOR.RBW"
                    MyRSM.RBW = Parm
                Case "MONITOR.RBWAUTO"
                    MyRSM.RBWAuto = Parm
                Case "MONITOR.RBWRATIO"
                    MyRSM.RBWRatio = Parm
                Case "MONITOR.REFERENCELEVEL"
                    MyRSM.ReferenceLevel = Parm
                Case "MONITOR.REFERENCELEVELOFFSET"
                    MyRSM.ReferenceLevelOffset = Parm
                Case "MONITOR.STARTFREQUENCY"
                    MyRSM.StartFrequency = Parm
                Case "MONITOR.STOPFREQUENCY"
                    MyRSM.StopFrequency = Parm
                Case "MONITOR.SWEEPMODE"
                    MyRSM.SweepMode = Parm
                Case "MONITOR.SWEEPING"
                    MyRSM.Sweeping = Parm = "ON" OrElse Parm = "TRUE" OrElse dp <> 0
                Case "MONITOR.TRACEMODE"
                    MyRSM.TraceMode = Parm
                Case "MONITOR.URL"
                    MyRSM.URL = Parm
                Case "MONITOR.UNITS"
                    MyRSM.Units = Parm
                Case "MONITOR.VBW"
                    MyRSM.VBW = Parm
                Case "MONITOR.VBWAUTO"
                    MyRSM.VBWAuto = Parm
                Case "MONITOR.VBWTYPE"
                    MyRSM.VBWType = Parm
                Case "MONITOR.YSCALE"
                    MyRSM.YScale = CInt(dp)
            End Select
            Cmd = ""
            Exit Sub
        ElseIf Cmd.StartsWith("MONITOR.") Then
            ' Actions take Parm as their argument where they need one, for example a file name for
            ' the SAVE actions.
            Select Case w
                Case "MONITOR.AMMODULATION"
                    ' The AM call uses the object's current centre frequency, read as a number,
                    ' with dp as its second argument.
                    MyRSM.AMModulation(Val(MyRSM.CenterFrequency), CInt(dp))
                Case "MONITOR.CAPTUREIQ"
                    MyRSM.CaptureIQ()
                Case "MONITOR.DELETEFILE"
                    MyRSM.DeleteFile(Parm)
                Case "MONITOR.PLAYIQ_AM"
                    MyRSM.PlayIQ_AM()
                Case "MONITOR.PLAYIQ_FM"
                    MyRSM.PlayIQ_FM()
                Case "MONITOR.PRESET"
                    MyRSM.Preset()
                Case "MONITOR.REBOOT"
                    MyRSM.Reboot()
                Case "MONITOR.RESETCMDPORT"
                    MyRSM.ResetCmdPort()
                Case "MONITOR.SAVEIQ"
                    MyRSM.SaveIQ(Parm, VisionAPI.RSM.IQ_File_Mode.IQ)
                Case "MONITOR.SAVEIQ_AM"
                    MyRSM.SaveIQ_AM(Parm)
                Case "MONITOR.SAVEIQ_FM"
                    MyRSM.SaveIQ_FM(Parm)
                Case "MONITOR.SAVEMEASUREMENT"
                    MyRSM.SaveMeasurement(Parm)
                Case "MONITOR.SAVESETUP"
                    MyRSM.SaveSetup(Parm)
                Case "MONITOR.TRIGGERSWEEP"
                    MyRSM.TriggerSweep()
                Case "MONITOR.SWEEPGRAPH"
                    ' A Parm of "w,h" with two numbers sets the graph size; anything else gives
                    ' 600 by 400.
                    Dim GraphWidth As Integer = 600
                    Dim GraphHeigth As Integer = 400
                    Dim coords() As String = Parm.Split(CChar(","))
                    If coords.Length = 2 AndAlso IsNumeric(coords(0)) AndAlso IsNumeric(coords(1)) Then
                        GraphWidth = CInt(Val(coords(0)))
                        GraphHeigth = CInt(Val(coords(1)))
                    End If
                    ' Stored in the form's tmpBitmap, which is what a later REPORT.IMAGE embeds.
                    tmpBitmap = MyRSM.SweepGraph(GraphWidth, GraphHeigth)
                Case "MONITOR.IQ_PLOT"
                    Dim GraphWidth As Integer = 600
                    Dim GraphHeigth As Integer = 400
                    Dim coords() As String = Parm.Split(CChar(","))
                    If coords.Length = 2 AndAlso IsNumeric(coords(0)) AndAlso IsNumeric(coords(1)) Then
                        GraphWidth = CInt(Val(coords(0)))
                        GraphHeigth = CInt(Val(coords(1)))
                    End If
                    tmpBitmap = MyRSM.IQ_Plot(GraphWidth, GraphHeigth)
            End Select
            Cmd = ""
            Exit Sub
        End If

        ' Reached only when MONITOR. appears later in the line, as in OUTPUT MONITOR.RBW; each
        ' name found is replaced by the property's current value as text.
        If Cmd.Contains("MONITOR.ANTENNAPORT") Then
            Cmd = Cmd.Replace("MONITOR.ANTENNAPORT", MyRSM.AntennaPort.ToString)
        End If
        If Cmd.Contains("MONITOR.ATTENUATION") Then
            Cmd = Cmd.Replace("MONITOR.ATTENUATION", MyRSM.Attenuation)
        End If
        If Cmd.Contains("MONITOR.AUDIOMUTE") Then
            Cmd = Cmd.Replace("MONITOR.AUDIOMUTE", MyRSM.AudioMute.ToString)
        End If
        If Cmd.Contains("MONITOR.AVERAGECOUNT") Then
            Cmd = Cmd.Replace("MONITOR.AVERAGECOUNT", MyRSM.AverageCount.ToString)
        End If
        If Cmd.Contains("MONITOR.BWRATIO") Then
            Cmd = Cmd.Replace("MONITOR.BWRATIO", MyRSM.BWRatio)
        End If
        If Cmd.Contains("MONITOR.CENTERFREQUENCY") Then
            Cmd = Cmd.Replace("MONITOR.CENTERFREQUENCY", MyRSM.CenterFrequency)
        End If
        If Cmd.Contains("MONITOR.CHANNELPOWER") Then
            Cmd = Cmd.Replace("MONITOR.CHANNELPOWER", MyRSM.ChannelPower)
        End If
        If Cmd.Contains("MONITOR.CONNECTIONOK") Then
            Cmd = Cmd.Replace("MONITOR.CONNECTIONOK", MyRSM.ConnectionOK.ToString)
        End If
        If Cmd.Contains("MONITOR.DETECTION") Then
            Cmd = Cmd.Replace("MONITOR.DETECTION", MyRSM.Detection)
        End If
        If Cmd.Contains("MONITOR.DISPLAYPOINTS") Then
            Cmd = Cmd.Replace("MONITOR.DISPLAYPOINTS", MyRSM.DisplayPoints.ToString)
        End If
        If Cmd.Contains("MONITOR.FREQUENCYSPAN") Then
            Cmd = Cmd.Replace("MONITOR.FREQUENCYSPAN", MyRSM.FrequencySpan)
        End If
        If Cmd.Contains("MONITOR.GPS") Then
            Cmd = Cmd.Replace("MONITOR.GPS", MyRSM.GPS)
        End If
        If Cmd.Contains("MONITOR.IQBANDWIDTH") Then
            Cmd = Cmd.Replace("MONITOR.IQBANDWIDTH", MyRSM.IQBandwidth)
        End If
        If Cmd.Contains("MONITOR.IQBITDEPTH") Then
            Cmd = Cmd.Replace("MONITOR.IQBITDEPTH", MyRSM.IQBitDepth.ToString)
        End If
        If Cmd.Contains("MONITOR.IQCAPTURELENGTH") Then
            Cmd = Cmd.Replace("MONITOR.IQCAPTURELENGTH", MyRSM.IQCaptureLength.ToString)
        End If
        If Cmd.Contains("MONITOR.MEASUREMENTSTATUS") Then
            Cmd = Cmd.Replace("MONITOR.MEASUREMENTSTATUS", MyRSM.MeasurementStatus.ToString)
        End If
        If Cmd.Contains("MONITOR.OBW") Then
            Cmd = Cmd.Replace("MONITOR.OBW", MyRSM.OBW)
        End If
        If Cmd.Contains("MONITOR.OBWPERCENT") Then
            Cmd = Cmd.Replace("MONITOR.OBWPERCENT", MyRSM.OBWPercent.ToString)
        End If
        If Cmd.Contains("MONITOR.OPTIONS") Then
            Cmd = Cmd.Replace("MONITOR.OPTIONS", MyRSM.Options)
        End If
        If Cmd.Contains("MONITOR.PREAMP") Then
            Cmd = Cmd.Replace("MONITOR.PREAMP", MyRSM.Preamp.ToString)
        End If

        If Cmd.Contains("MONITOR.PRODUCTID") Then
            Cmd = Cmd.Replace("MONITOR.PRODUCTID", MyRSM.ProductID)
        End If
        If Cmd.Contains("MONITOR.RBW") Then
            Cmd = Cmd.Replace("MONITOR.RBW", MyRSM.RBW)
        End If
        If Cmd.Contains("MONITOR.RBWAUTO") Then
            Cmd = Cmd.Replace("MONITOR.RBWAUTO", MyRSM.RBWAuto)
        End If
        If Cmd.Contains("MONITOR.RBWRATIO") Then
            Cmd = Cmd.Replace("MONITOR.RBWRATIO", MyRSM.RBWRatio)
        End If
        If Cmd.Contains("MONITOR.REFERENCELEVEL") Then
            Cmd = Cmd.Replace("MONITOR.REFERENCELEVEL", MyRSM.ReferenceLevel)
        End If

        If Cmd.Contains("MONITOR.REFERENCELEVELOFFSET") Then
            Cmd = Cmd.Replace("MONITOR.REFERENCELEVELOFFSET", MyRSM.ReferenceLevelOffset)
        End If
        If Cmd.Contains("MONITOR.STARTFREQUENCY") Then
            Cmd = Cmd.Replace("MONITOR.STARTFREQUENCY", MyRSM.StartFrequency)
        End If
        If Cmd.Contains("MONITOR.STOPFREQUENCY") Then
            Cmd = Cmd.Replace("MONITOR.STOPFREQUENCY", MyRSM.StopFrequency)
        End If
        If Cmd.Contains("MONITOR.STREAMING") Then
            Cmd = Cmd.Replace("MONITOR.STREAMING", MyRSM.Streaming.ToString)
        End If
        If Cmd.Contains("MONITOR.SWEEPMODE") Then
            Cmd = Cmd.Replace("MONITOR.SWEEPMODE", MyRSM.SweepMode)
        End If
        If Cmd.Contains("MONITOR.SWEEPING") Then
            Cmd = Cmd.Replace("MONITOR.SWEEPING", MyRSM.Sweeping.ToString)
        End If
        If Cmd.Contains("MONITOR.TRACE") Then
            Cmd = Cmd.Replace("MONITOR.TRACE", MyRSM.Trace)
        End If
        If Cmd.Contains("MONITOR.TRACEMODE") Then
            Cmd = Cmd.Replace("MONITOR.TRACEMODE", MyRSM.TraceMode)
        End If
        If Cmd.Contains("MONITOR.URL") Then
            Cmd = Cmd.Replace("MONITOR.URL", MyRSM.URL)
        End If
        If Cmd.Contains("MONITOR.UNITS") Then
            Cmd = Cmd.Replace("MONITOR.UNITS", MyRSM.Units)
        End If
        If Cmd.Contains("MONITOR.VBW") Then
            Cmd = Cmd.Replace("MONITOR.VBW", MyRSM.VBW)
        End If
        If Cmd.Contains("MONITOR.VBWAUTO") Then
            Cmd = Cmd.Replace("MONITOR.VBWAUTO", MyRSM.VBWAuto)
        End If
        If Cmd.Contains("MONITOR.VBWTYPE") Then
            Cmd = Cmd.Replace("MONITOR.VBWTYPE", MyRSM.VBWType)
        End If
        If Cmd.Contains("MONITOR.VERSION") Then
            Cmd = Cmd.Replace("MONITOR.VERSION", MyRSM.Version)
        End If
        If Cmd.Contains("MONITOR.YSCALE") Then
            Cmd = Cmd.Replace("MONITOR.YSCALE", MyRSM.YScale.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Hover, press and release colours give the two labels button-like feedback.
    ''' </summary>
    Private Sub lblButton_MouseEnter(sender As Object, e As EventArgs) Handles lblCopyButton.MouseEnter, lblClearButton.MouseEnter
        CType(sender, Label).BackColor = Color.FromArgb(56, 173, 140)
    End Sub

    Private Sub lblButton_MouseLeave(sender As Object, e As EventArgs) Handles lblCopyButton.MouseLeave, lblClearButton.MouseLeave
        CType(sender, Label).BackColor = Color.FromArgb(43, 153, 122)
    End Sub

    Private Sub lblButton_MouseDown(sender As Object, e As MouseEventArgs) Handles lblCopyButton.MouseDown, lblClearButton.MouseDown
        CType(sender, Label).BackColor = Color.FromArgb(30, 133, 110)
        ' Copies every output row, one per line, to the clipboard; a clipboard failure is ignored
        ' and nothing is copied.
        If sender.Equals(lblCopyButton) Then
            ' copy the list to the clipboard
            Try
                Dim outp As New StringBuilder
                For Each Item As String In lstOutput.Items
                    outp.Append(Item & vbNewLine)
                Next
                Clipboard.SetText(outp.ToString)
            Catch ex As Exception

            End Try

        ElseIf sender.Equals(lblClearButton) Then
            ' Clears both the text output and the graph background, which also empties what
            ' REPORT.CHART would embed.
            lstOutput.Items.Clear()
            pctrOutputGraph.BackgroundImage = Nothing
        End If
    End Sub

    Private Sub lblButton_MouseUp(sender As Object, e As MouseEventArgs) Handles lblCopyButton.MouseUp, lblClearButton.MouseUp
        CType(sender, Label).BackColor = Color.FromArgb(56, 173, 140)
    End Sub

End Class
