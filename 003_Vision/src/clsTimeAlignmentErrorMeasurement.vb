''' <summary>
''' Holds a time-alignment measurement as an array of antenna-pair errors plus antenna time offsets,
''' carrier, GPS and status. ConvertNulls reaches down through clsTimeAlignmentErrors into
''' clsAntennaPair, where alignmentError and antennaNumbers receive decimal and string sentinels.
''' </summary>
Public Class clsTimeAlignmentErrorMeasurement
    Public Property TimeAlignmentErrors As clsTimeAlignmentErrors()
    Public Property antennaTimeOffsets As New clsantennaTimeOffsets
    Public Property carrierId As Integer?
    Public Property gps As New clsGPS
    Public Property status As New clsStatus
    Public Sub ConvertNulls()

        ' A missing array becomes one placeholder element, which the loop below then fills with
        ' sentinels. An empty array stays empty.
        If Me.TimeAlignmentErrors Is Nothing Then
            Me.TimeAlignmentErrors = {New clsTimeAlignmentErrors}
        End If

        ' Every element must be non-Nothing, since each one is dereferenced.
        For Each item In Me.TimeAlignmentErrors
            item.ConvertNulls()
        Next

        Me.antennaTimeOffsets.ConvertNulls()

        If Me.carrierId Is Nothing Then
            Me.carrierId = Sam.intMissingValue
        End If

        Me.gps.ConvertNulls()

        Me.status.ConvertNulls()

    End Sub
End Class

Public Class clsTimeAlignmentErrors
    Public Property antennaPair As New clsAntennaPair

    Public Sub ConvertNulls()
        Me.antennaPair.ConvertNulls()

    End Sub
End Class

Public Class clsAntennaPair
    Public Property alignmentError As Decimal?
    Public Property antennaNumbers As String
    Public Sub ConvertNulls()
        If Me.alignmentError Is Nothing Then
            Me.alignmentError = Sam.decMissingValue
        End If

        If Me.antennaNumbers Is Nothing Then
            Me.antennaNumbers = Sam.strMissingValue
        End If

    End Sub

End Class
