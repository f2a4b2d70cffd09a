' Declares the controls of a Windows Forms window as WithEvents fields, so event handlers bound
' with Handles clauses attach whenever a control is assigned to its field. The form is visible to
' COM and demands full trust from every caller in the stack. Besides the controls, it exposes an
' ExitVision event and holds a private clsSimulator reference. It also declares three user32
' functions: EnumWindows walks the top-level windows through a callback, while GetWindowText and
' IsWindowVisible each act on one window handle, such as those the enumeration hands to that
' callback. GetWindowText uses the ANSI entry point, so the String passed in must already be at
' least cch characters long; the function writes the title into it and returns the count of
' characters copied, or zero for an empty title or a failure.
Imports System.Runtime.InteropServices.ComTypes
Imports VisionAPI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), System.Runtime.InteropServices.ComVisible(True), System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Public Class frmSimulator
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The lbl...Pwr labels run from 9010 to 9017, but the txt...GPS boxes below run from 9010 to
    ''' 9018, so the two sets are not paired one-to-one. Code that loops over them by number must
    ''' allow for the extra 9018 box.
    ''' </summary>
    Friend WithEvents lbl9017Pwr As System.Windows.Forms.Label
    Friend WithEvents lbl9016Pwr As System.Windows.Forms.Label
    Friend WithEvents lbl9015Pwr As System.Windows.Forms.Label
    Friend WithEvents lbl9014Pwr As System.Windows.Forms.Label
    Friend WithEvents lbl9013Pwr As System.Windows.Forms.Label
    Friend WithEvents lbl9012Pwr As System.Windows.Forms.Label
    Friend WithEvents lbl9011Pwr As System.Windows.Forms.Label
    Friend WithEvents lbl9010Pwr As System.Windows.Forms.Label
    Friend WithEvents txt9018GPS As System.Windows.Forms.TextBox
    Friend WithEvents txt9017GPS As System.Windows.Forms.TextBox
    Friend WithEvents txt9016GPS As System.Windows.Forms.TextBox
    Friend WithEvents txt9015GPS As System.Windows.Forms.TextBox
    Friend WithEvents txt9014GPS As System.Windows.Forms.TextBox
    Friend WithEvents txt9013GPS As System.Windows.Forms.TextBox
    Friend WithEvents txt9012GPS As System.Windows.Forms.TextBox
    Friend WithEvents txt9011GPS As System.Windows.Forms.TextBox
    Friend WithEvents txt9010GPS As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Buttons 9001 to 9024 carry the letters A to X in their names, one letter per number in
    ''' ascending order, so 9001 is A and 9024 is X. Because each is WithEvents, a handler can be
    ''' tied to a single button or to several through one Handles list.
    ''' </summary>
    Friend WithEvents bttn9024X As System.Windows.Forms.Button
    Friend WithEvents bttn9023W As System.Windows.Forms.Button
    Friend WithEvents bttn9022V As System.Windows.Forms.Button
    Friend WithEvents bttn9021U As System.Windows.Forms.Button
    Friend WithEvents bttn9020T As System.Windows.Forms.Button
    Friend WithEvents bttn9019S As System.Windows.Forms.Button
    Friend WithEvents bttn9018R As System.Windows.Forms.Button
    Friend WithEvents bttn9017Q As System.Windows.Forms.Button
    Friend WithEvents bttn9016P As System.Windows.Forms.Button
    Friend WithEvents bttn9015O As System.Windows.Forms.Button
    Friend WithEvents bttn9014N As System.Windows.Forms.Button
    Friend WithEvents bttn9013M As System.Windows.Forms.Button
    Friend WithEvents bttn9012L As System.Windows.Forms.Button
    Friend WithEvents bttn9011K As System.Windows.Forms.Button
    Friend WithEvents bttn9010J As System.Windows.Forms.Button
    Friend WithEvents bttn9009I As System.Windows.Forms.Button
    Friend WithEvents bttn9008H As System.Windows.Forms.Button
    Friend WithEvents bttn9007G As System.Windows.Forms.Button
    Friend WithEvents bttn9006F As System.Windows.Forms.Button
    Friend WithEvents bttn9005E As System.Windows.Forms.Button
    Friend WithEvents bttn9004D As System.Windows.Forms.Button
    Friend WithEvents bttn9003C As System.Windows.Forms.Button
    Friend WithEvents bttn9002B As System.Windows.Forms.Button
    Friend WithEvents bttn9001A As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MapFileViewer As VisionAPI.ctlMapFileViewer
    Friend WithEvents lnklblPower As System.Windows.Forms.LinkLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' A NumericUpDown keeps its Value between its own Minimum and Maximum, so reads need no
    ''' separate range check. Value is a Decimal, though, and must be converted before it is used as
    ''' an Integer or a Double.
    ''' </summary>
    Friend WithEvents updnDutyCycle1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents updnDutyCycle2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents updnTrackPauseAtEnd As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label22 As System.Windows.Forms.Label
    ''' <summary>
    ''' A CheckBox reports its state through Checked. Its CheckedChanged event fires on each change,
    ''' whether the user clicks the box or code sets the property.
    ''' </summary>
    Friend WithEvents chkFrequencyHopper As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoSaveSignal As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportTracksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlStartWarning As System.Windows.Forms.Panel
    Friend WithEvents bttnOkWarning As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents bttnOkWarningAlways As System.Windows.Forms.Button
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenConfiguratilonFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveConfigurationFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewConfigurationClearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TracksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearTrackListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportFromFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SortTracksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StepThroughTracksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StepIntervalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sec1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sec2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sec3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sec5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sec10ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sec20ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Raising this event calls every handler currently subscribed; if there are none, RaiseEvent
    ''' does nothing.
    ''' </summary>
    Public Event ExitVision As ExitVisionEventHandler
    ''' <summary>
    ''' Dim at class level makes this a private field. It stays Nothing until something assigns it,
    ''' so any member that uses it depends on that assignment coming first.
    ''' </summary>
    Dim ResetRSM As clsSimulator

    ''' <summary>
    ''' EnumWindows calls the callback once for each top-level window, passing the window handle and
    ''' the value given here as y. The enumeration stops early as soon as the callback returns zero.
    ''' </summary>
    Public Declare Function EnumWindows Lib "user32" (ByVal Adress As CallBack, ByVal y As Integer) As Integer

    'Function gets the typical title name of the application window.
    Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As Integer, ByVal lpWindowText As String, ByVal cch As Integer) As Integer

    ''' <summary>
    ''' The result is True only when this window and all of its parent windows have the visible
    ''' style set. A window can still count as visible while other windows cover it or while it lies
    ''' off screen.
    ''' </summary>
    Public Declare Function IsWindowVisible Lib "user32.dll" (ByVal hwnd As IntPtr) As Boolean


End Class
