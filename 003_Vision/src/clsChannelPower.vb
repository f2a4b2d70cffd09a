' Keeps channel power and density results as raw strings and normalises absent ones; with text
' comparison on, "nan" in any letter case counts as missing, just like Nothing.
Option Compare Text


Public Class clsChannelPower
    Public Property density As String
    Public Property densityLimitFail As String
    Public Property power As String
    Public Property powerLimitFail As String

    ''' <summary>
    ''' Any other string, including an empty one, is kept as received.
    ''' </summary>
    Public Sub ConvertNulls()
        If density Is Nothing OrElse density = "nan" Then
            density = Sam.strMissingValue
        End If
        If densityLimitFail Is Nothing OrElse densityLimitFail = "nan" Then
            densityLimitFail = Sam.strMissingValue
        End If
        If power Is Nothing OrElse power = "nan" Then
            power = Sam.strMissingValue
        End If
        If powerLimitFail Is Nothing OrElse powerLimitFail = "nan" Then
            powerLimitFail = Sam.strMissingValue
        End If
    End Sub


End Class
