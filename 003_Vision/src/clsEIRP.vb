
''' <summary>
''' Stores EIRP results as strings, five values each paired with its own limit-fail flag plus a
''' count field; ConvertNulls lets callers read every field without null checks.
''' </summary>
Public Class clsEIRP
    Public Property horizontal As String
    Public Property horizontalLimitFail As String
    Public Property maxCount As String
    Public Property power As String
    Public Property powerLimitFail As String
    Public Property powerMax As String
    Public Property powerMaxLimitFail As String
    Public Property sum As String
    Public Property sumLimitFail As String
    Public Property vertical As String
    Public Property verticalLimitFail As String

    ''' <summary>
    ''' Only Nothing becomes Sam's missing string; unlike clsChannelPower, a "nan" text or an empty
    ''' string is kept, so callers may still see those as values.
    ''' </summary>
    Public Sub ConvertNulls()

        If horizontal Is Nothing Then horizontal = Sam.strMissingValue
        If horizontalLimitFail Is Nothing Then horizontalLimitFail = Sam.strMissingValue
        If maxCount Is Nothing Then maxCount = Sam.strMissingValue
        If power Is Nothing Then power = Sam.strMissingValue
        If powerLimitFail Is Nothing Then powerLimitFail = Sam.strMissingValue
        If powerMax Is Nothing Then powerMax = Sam.strMissingValue
        If powerMaxLimitFail Is Nothing Then powerMaxLimitFail = Sam.strMissingValue
        If sum Is Nothing Then sum = Sam.strMissingValue
        If sumLimitFail Is Nothing Then sumLimitFail = Sam.strMissingValue
        If vertical Is Nothing Then vertical = Sam.strMissingValue
        If verticalLimitFail Is Nothing Then verticalLimitFail = Sam.strMissingValue

    End Sub
End Class
