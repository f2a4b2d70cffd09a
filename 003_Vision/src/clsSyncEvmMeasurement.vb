''' <summary>
''' Groups power/EVM records for the PBCH, PSS and SSS sync signals with carrier, GPS and status.
''' ConvertNulls sets a missing carrierId to Sam.intMissingValue and lets each nested record convert
''' itself.
''' </summary>
Public Class clsSyncEvmMeasurement
    Public Property carrierId As Integer?
    Public Property gps As New clsGPS
    Public Property pbch As New clsPowerEVM
    Public Property pss As New clsPowerEVM
    Public Property sss As New clsPowerEVM
    Public Property status As New clsStatus
    Public Sub ConvertNulls()
        If Me.carrierId Is Nothing Then
            Me.carrierId = Sam.intMissingValue
        End If

        Me.gps.ConvertNulls()

        Me.pbch.ConvertNulls()

        Me.pss.ConvertNulls()

        Me.sss.ConvertNulls()

        Me.status.ConvertNulls()
    End Sub
End Class
