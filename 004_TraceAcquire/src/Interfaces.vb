' Declares plain data types shared by the acquisition code: enums naming the two mask kinds and
' the error states, a record describing a base station, and a per-channel structure that groups
' acquisition state, mask, instrument settings and a fail counter.
Imports System.Security.Cryptography

Public Enum MaskTypes
    Segmented
    TraceMask
End Enum

Public Enum ErrorFlag
    None
    MissingTrace
    NoTraceTable
    ''' <summary>
    ''' NoTraceTable is 2, so the explicit 10 leaves the numbers 3 to 9 unused between them.
    ''' </summary>
    Other = 10 ' to allow for other error states
End Enum


Public Structure BaseStation
    Dim Name As String
    Dim Description As String
    Dim URL As String
    Dim TraceTable As String
    ''' <summary>
    ''' Channels starts as Nothing in every new BaseStation until an array is assigned.
    ''' </summary>
    Dim Channels() As Boolean
    Dim Contact As String
    Dim GroupName As String
    Dim Options As String
End Structure

' stores information about a channel 
Public Structure ChannelInfo
#Region "Properties"

    'acquisition
    Dim Index As Integer
    Dim Port As Integer
    Dim Active As Boolean
    Dim Status As Boolean
    Dim TraceCount As Integer
    Dim FailRate As Single
    Dim TraceData As String
    Dim SweepTime As Integer

    ' Mask
    Dim Mask As MaskDefinition

    'settings
    Dim StartFreq As Long
    Dim StopFreq As Long
    Dim RBW As Long
    Dim VBW As Long
    Dim RefLevel As Single
    Dim RefLevelOffset As Single
    Dim AttenuationLevel As Single
    Dim Preamp As Boolean
    Dim FFT As Boolean
    Dim TraceMode As Integer
    Dim Averaging As Integer
    Dim TracePoints As Integer

    ' Counters
    Dim FailCount As Integer

#End Region
End Structure
