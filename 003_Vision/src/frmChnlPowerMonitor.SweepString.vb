' Builds one comma-separated sweep command line from a list view row: antenna, start and stop
' frequency, RBW, VBW, reference level, a fixed 0, preamp flag and trace mode, ending in a line
' feed. Option Compare Text makes the string tests below case-insensitive, so "on" matches "On".
Option Compare Text

Imports System.Globalization

Partial Public Class frmChnlPowerMonitor
    Inherits System.Windows.Forms.Form

    Public Function GetSweepString(ByVal blvi As ComponentOwl.BetterListView.BetterListViewItem) As String 'Antenna, Start, Stop, RBW, VBW, RefLevel, Don't care Marker, Preamp, Trace Mode\n
        Dim sweepstring As String = blvi.SubItems(bcolAntenna.DisplayIndex).Text & ", "
        Dim freq As Single
        ' A failed parse leaves freq at 0, which is sent as "0.000000 MHz". Input is read with
        ' Sam.ci but written with Sam.cinv, so the command keeps one fixed number format.
        Single.TryParse(blvi.SubItems(bcolStartFreq.DisplayIndex).Text, Globalization.NumberStyles.Any, Sam.ci, freq)
        If freq >= 10000000.0! Then
            freq /= MHz
            ' The cell is rewritten in megahertz with six decimals, the same value the command
            ' sends.
            blvi.SubItems(bcolStartFreq.DisplayIndex).Text = freq.ToString("F6", Sam.ci)
        End If
        sweepstring &= freq.ToString("F6", Sam.cinv) & " MHz, "
        ' freq is reused, and the same threshold and cell rewrite apply to the stop frequency.
        Single.TryParse(blvi.SubItems(bcolStopFreq.DisplayIndex).Text, Globalization.NumberStyles.Any, Sam.ci, freq)
        If freq >= 10000000.0! Then
            freq /= MHz
            blvi.SubItems(bcolStopFreq.DisplayIndex).Text = freq.ToString("F6", Sam.ci)
        End If
        sweepstring &= freq.ToString("F6", Sam.cinv) & " MHz, "
        sweepstring &= blvi.SubItems(bcolRBW.DisplayIndex).Text & ", "
        sweepstring &= blvi.SubItems(bcolVBW.DisplayIndex).Text & ", "
        Dim rlev As Single
        Single.TryParse(blvi.SubItems(bcolRefLevel.DisplayIndex).Text, Globalization.NumberStyles.Any, Sam.ci, rlev)
        ' F2 gives two decimals, so -10 becomes "-10.00".
        sweepstring &= rlev.ToString("F2", Sam.cinv) & ", 0, "
        ' Any other preamp text, including empty, sends 0.
        If blvi.SubItems(bcolPreamp.DisplayIndex).Text = "On" Then
            sweepstring &= "1, "
        Else
            sweepstring &= "0, "
        End If
        If blvi.SubItems(bcolTraceMode.DisplayIndex).Text = "Normal" Then
            sweepstring &= "NORMal" & vbLf
        ElseIf blvi.SubItems(bcolTraceMode.DisplayIndex).Text = "Average" Then
            sweepstring &= "AVERage" & vbLf
        ElseIf blvi.SubItems(bcolTraceMode.DisplayIndex).Text = "Rolling Max" Then
            sweepstring &= "RMAX" & vbLf
        ElseIf blvi.SubItems(bcolTraceMode.DisplayIndex).Text = "Rolling Min" Then
            sweepstring &= "RMIN" & vbLf
        Else 'default
            sweepstring &= "NORMal" & vbLf
        End If
        Return sweepstring
    End Function

End Class
