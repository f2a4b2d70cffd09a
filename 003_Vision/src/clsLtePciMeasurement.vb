''' <summary>
''' Holds one LTE PCI measurement, with cell and sector identifiers, frame timing and frequency
''' errors, together with nested DSS, GPS and status records. ConvertNulls walks the fields in
''' declaration order. It replaces a Nothing integer with Sam.intMissingValue and a Nothing decimal
''' with Sam.decMissingValue, and hands each nested record to its own ConvertNulls. Fields that
''' already hold a value, including zero, are kept as they are.
''' </summary>
Public Class clsLtePciMeasurement
    Public Property carrierId As Integer?
    Public Property cellId As Integer?
    Public Property cellIdGroup As Integer?
    Public Property correctedCarrierFrequency As Decimal?
    Public Property detectedCpType As Integer?
    Public Property dssMeasurement As New clsdssMeasurement
    Public Property frameStart As Integer?
    Public Property frequencyError As Decimal?
    Public Property gps As New clsGPS
    Public Property ppmFrequencyError As Decimal?
    Public Property sectorId As Integer?
    Public Property status As New clsStatus
    Public Property timeOffset As Decimal?

    ''' <summary>
    ''' The order of the steps does not matter, because each check touches only its own field, so a
    ''' new field can be added anywhere in the sequence.
    ''' </summary>
    Public Sub ConvertNulls()
        If Me.carrierId Is Nothing Then
            Me.carrierId = Sam.intMissingValue
        End If

        If Me.cellId Is Nothing Then
            Me.cellId = Sam.intMissingValue
        End If

        If Me.cellIdGroup Is Nothing Then
            Me.cellIdGroup = Sam.intMissingValue
        End If

        If Me.correctedCarrierFrequency Is Nothing Then
            Me.correctedCarrierFrequency = Sam.decMissingValue
        End If

        If Me.detectedCpType Is Nothing Then
            Me.detectedCpType = Sam.intMissingValue
        End If

        Me.dssMeasurement.ConvertNulls()

        If Me.frameStart Is Nothing Then
            Me.frameStart = Sam.intMissingValue
        End If

        If Me.frequencyError Is Nothing Then
            Me.frequencyError = Sam.decMissingValue
        End If

        Me.gps.ConvertNulls()

        If Me.ppmFrequencyError Is Nothing Then
            Me.ppmFrequencyError = Sam.decMissingValue
        End If

        If Me.sectorId Is Nothing Then
            Me.sectorId = Sam.intMissingValue
        End If

        Me.status.ConvertNulls()

        If Me.timeOffset Is Nothing Then
            Me.timeOffset = Sam.decMissingValue
        End If

    End Sub
End Class
