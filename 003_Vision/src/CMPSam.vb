' Gathers program-wide constants, enums and the ChannelDefinition record, and manages the
' application's value under the machine-wide Windows Run key. AddAsStartUp writes the value.
' IsInStartup reads it back, strips the arguments, checks that the path still exists on disk, and
' records in boolCanSetRun whether the key could be opened for writing. RemoveAsStartup deletes
' the value only after IsInStartup has confirmed it.
#Region " Imports "

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports Vision.Sam

#End Region

Public Module CMPSam

#Region " Pass/fail constants"
    Public Const NoMask As Integer = -9999999
    Public Const Segmented As Integer = 9999999
    Public MaskClipboard As String = ""
    Friend Enum FileViewers
        InternalViewer
        VisionFileViewer
    End Enum

    Friend Enum Delimiters
        Comma
        Semicolon
        Tab
        Space
    End Enum

    Friend Enum LicenseStatus
        Valid
        Trial
        MissingOption
        Expired
        NoResponse
    End Enum

    Friend Enum SaveTrigger
        None
        FailsOnly
        AllResults
    End Enum

    Friend Enum SaveModes
        NewFile
        Append
    End Enum
#End Region

#Region "Windows Registry"
    ''' <summary>
    ''' Starts True and is rewritten on each IsInStartup call: True when the Run key opened with
    ''' write access, False when that attempt raised.
    ''' </summary>
    Friend boolCanSetRun As Boolean = True

    ''' <summary>
    ''' Registers the executable under the machine-wide Run key, named after the product. The data
    ''' is the quoted path plus " /Run" and, for a positive Delay, the delay as a whole number: Delay 30
    ''' gives the text "&lt;path&gt;" /Run 30, while 0 or less gives "&lt;path&gt;" /Run. Writing under HKLM
    ''' needs administrator rights; any exception, including a missing key, is reported as a
    ''' permission problem.
    ''' </summary>
    Friend Sub AddAsStartUp(ByVal Delay As Integer)
        Try
            Dim strDelay As String = " /Run"
            If Delay > 0 Then
                strDelay &= " " & Delay.ToString("F0")
            End If
            Using key As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                key.SetValue(Application.ProductName, """" & Application.ExecutablePath & """" & strDelay)
            End Using
        Catch ex As Exception
            MsgBox("You do not have permission to make this change." & ControlChars.NewLine & "You need to run as Administrator.", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Read-back example: the stored text "&lt;path&gt;" /Run 30 has /Run at an index above 0, so
    ''' everything from /Run on is cut, then spaces and quotes are trimmed, leaving &lt;path&gt; for
    ''' File.Exists. A value without /Run is checked as it stands, and a missing value yields the
    ''' empty default and so a False result.
    ''' </summary>
    Friend Function IsInStartup() As Boolean
        Dim ExecutablePath As String = ""
        Try
            ' OpenSubKey returns Nothing when the key is absent; the GetValue call then throws and
            ' lands in the Catch, just like denied write access.
            Using key As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                ExecutablePath = CStr(key.GetValue(Application.ProductName, ""))
            End Using
            If ExecutablePath.IndexOf("/Run") > 0 Then
                ExecutablePath = ExecutablePath.Substring(0, ExecutablePath.IndexOf("/Run")).Trim.Trim(""""c)
            End If
            boolCanSetRun = True
        Catch ex As Exception
            boolCanSetRun = False
        End Try
        Return File.Exists(ExecutablePath)
    End Function

    ''' <summary>
    ''' Deletes only when IsInStartup returns True, so a Run value whose path no longer exists on
    ''' disk is left in place.
    ''' </summary>
    Friend Sub RemoveAsStartup()
        If IsInStartup() Then
            Try
                Using key As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                    key.DeleteValue(Application.ProductName)
                End Using
            Catch ex As Exception
                MsgBox("You do not have permission to make this change." & ControlChars.NewLine & "You need to run as Administrator.", MsgBoxStyle.Critical)
            End Try
        End If
    End Sub
#End Region

#Region " Structures "

    ''' <summary>
    ''' A value type: assigning it or passing it ByVal copies the fields, but the two hold-trace
    ''' arrays stay shared between the copies because arrays are reference types.
    ''' </summary>
    Public Structure ChannelDefinition
        Dim ListIndex As Integer
        Dim Hostname As String
        Dim ParamString As String
        Dim UpperLimit As Single
        Dim LowerLimit As Single
        Dim UpperMask As String
        Dim LowerMask As String
        Dim Marker1 As Single
        Dim DeltaMarker1 As Single
        Dim Marker2 As Single
        Dim DeltaMarker2 As Single
        Dim StartFreq As Double
        Dim StopFreq As Double
        Dim RefLevel As Single
        Dim dBPerDiv As Integer
        Dim strTrace As String
        Dim MinHoldTraceData() As Single
        Dim MaxHoldTraceData() As Single
        Dim DisplayPoints As Integer
        Dim TraceMode As String
        Dim TraceCount As Integer
        Dim ChnlPower As Single
        Dim OBW As Single

    End Structure

#End Region

End Module
