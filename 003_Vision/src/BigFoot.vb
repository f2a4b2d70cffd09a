''' <summary>
''' Holds measurement results as nullable members and fills the gaps in them before use. Each class
''' has a ConvertNulls method that replaces empty Nullable scalars and Nothing strings with
''' placeholders from Sam (decMissingValue, intMissingValue or strMissingValue) and replaces Nothing
''' arrays with newly sized ones, while values already present are kept. The two measurement classes
''' and the options list pass the call on to the objects they hold. In these classes a second call
''' changes nothing, because every slot the first call fills is no longer empty.
''' </summary>
Public Class clsantennaTimeOffsets
#Region "Properties"
    Public Property antennaOne As Nullable(Of Decimal)
    Public Property antennaThree As Nullable(Of Decimal)
    Public Property antennaTwo As Nullable(Of Decimal)
    Public Property antennaZero As Nullable(Of Decimal)
#End Region

    ''' <summary>
    ''' Each antenna offset left empty becomes Sam.decMissingValue. An offset that is already set is
    ''' kept even when it is zero, because only HasValue is tested.
    ''' </summary>
    Public Sub ConvertNulls()
        If Not Me.antennaOne.HasValue Then
            Me.antennaOne = Sam.decMissingValue
        End If

        If Not Me.antennaThree.HasValue Then
            Me.antennaThree = Sam.decMissingValue
        End If

        If Not Me.antennaTwo.HasValue Then
            Me.antennaTwo = Sam.decMissingValue
        End If

        If Not Me.antennaZero.HasValue Then
            Me.antennaZero = Sam.decMissingValue
        End If
    End Sub

End Class
Public Class clsControlChannelMeasurement


#Region "Properties"
    Public Property antennaOneOn As Nullable(Of Boolean)
    Public Property antennaThreeOn As Nullable(Of Boolean)
    Public Property antennaTwoOn As Nullable(Of Boolean)
    Public Property antennaZeroOn As Nullable(Of Boolean)
    Public Property carrierId As Nullable(Of Integer)
    Public Property cellId As Nullable(Of Integer)
    Public Property cellIdGroup As Nullable(Of Integer)
    Public Property cfi As Nullable(Of Integer)
    Public Property correctedCarrierFrequency As Nullable(Of Decimal)
    Public Property detectedAntennaCount As Nullable(Of Integer)
    Public Property detectedCpType As Nullable(Of Integer)
    Public Property frameStart As Nullable(Of Integer)
    Public Property frequencyError As Nullable(Of Decimal)
    ''' <summary>
    ''' The child objects start as new instances, so ConvertNulls can call into them without a null
    ''' check. A caller that sets one of them to Nothing makes that call throw a
    ''' NullReferenceException.
    ''' </summary>
    Public Property gps As New clsGPS
    Public Property pbch As New clsLTEPowerEVM
    Public Property pcfich As New clsLTEPowerEVM
    Public Property pdcch As New clsLTEPowerEVM
    Public Property phich As New clsLTEPowerEVM
    Public Property ppmFrequencyError As Nullable(Of Decimal)
    Public Property pss As New clsLTEPowerEVM
    Public Property rs As New clsLTEPowerEVM
    Public Property sectorId As Nullable(Of Integer)
    Public Property sss As New clsLTEPowerEVM
    Public Property status As New clsStatus
    Public Property timeOffset As Nullable(Of Decimal)
    Public Property totalNonSharedChannelsPowerDBM As Nullable(Of Decimal)
    Public Property totalNonSharedChannelsPowerWatts As Nullable(Of Decimal)
#End Region

    ''' <summary>
    ''' Fills every scalar that has no value with the matching placeholder, then passes the call on
    ''' to each child object. The antenna on/off flags have no placeholder and stay as they are.
    ''' </summary>
    Public Sub ConvertNulls()
        ' Example: a reading that arrives with carrierId = 3 and cellId empty keeps carrierId at 3
        ' and has cellId set to Sam.intMissingValue.
        If Not Me.carrierId.HasValue Then
            Me.carrierId = Sam.intMissingValue
        End If

        If Not Me.cellId.HasValue Then
            Me.cellId = Sam.intMissingValue
        End If

        If Not Me.cellIdGroup.HasValue Then
            Me.cellIdGroup = Sam.intMissingValue
        End If

        If Not Me.cfi.HasValue Then
            Me.cfi = Sam.intMissingValue
        End If

        If Not Me.cellId.HasValue Then
            Me.cellId = Sam.intMissingValue
        End If

        If Not Me.cellId.HasValue Then
            Me.cellId = Sam.intMissingValue
        End If

        If Not Me.cellId.HasValue Then
            Me.cellId = Sam.intMissingValue
        End If

        If Not Me.cellId.HasValue Then
            Me.cellId = Sam.intMissingValue
        End If

        If Not Me.correctedCarrierFrequency.HasValue Then
            Me.correctedCarrierFrequency = Sam.decMissingValue
        End If

        If Not Me.detectedAntennaCount.HasValue Then
            Me.detectedAntennaCount = Sam.intMissingValue
        End If

        If Not Me.detectedCpType.HasValue Then
            Me.detectedCpType = Sam.intMissingValue
        End If

        If Not Me.frameStart.HasValue Then
            Me.frameStart = Sam.intMissingValue
        End If

        If Not Me.frequencyError.HasValue Then
            Me.frequencyError = Sam.decMissingValue
        End If

        ' The child calls sit among the scalar checks in property order. Each step touches only
        ' its own member, so the order has no effect on the result.
        Me.gps.ConvertNulls()
        Me.pbch.ConvertNulls()
        Me.pcfich.ConvertNulls()
        Me.pdcch.ConvertNulls()
        Me.phich.ConvertNulls()

        If Not Me.ppmFrequencyError.HasValue Then
            Me.ppmFrequencyError = Sam.decMissingValue
        End If

        Me.pss.ConvertNulls()
        Me.rs.ConvertNulls()

        If Not Me.sectorId.HasValue Then
            Me.sectorId = Sam.intMissingValue
        End If

        Me.sss.ConvertNulls()
        Me.status.ConvertNulls()

        If Not Me.timeOffset.HasValue Then
            Me.timeOffset = Sam.decMissingValue
        End If

        If Not Me.totalNonSharedChannelsPowerDBM.HasValue Then
            Me.totalNonSharedChannelsPowerDBM = Sam.decMissingValue
        End If

        If Not Me.totalNonSharedChannelsPowerWatts.HasValue Then
            Me.totalNonSharedChannelsPowerWatts = Sam.intMissingValue
        End If

    End Sub

End Class
Public Class clsFramePowerAnalysisMeasurement
    Public Property carrierId As Nullable(Of Integer)
    Public Property dwPtsPower As Nullable(Of Decimal)
    Public Property framePowerDisplay As New clsframePowerDisplay
    Public Property gps As New clsGPS
    Public Property guardPeriodPower As Nullable(Of Decimal)
    Public Property possibleSsfConfigsList As String()
    Public Property slotPowers As New clsslotPowers
    Public status As New clsStatus
    Public Property subframePowers As Nullable(Of Decimal)()
    Public Property timingError As Nullable(Of Decimal)
    Public Property totalPower As Nullable(Of Decimal)
    Public Property traceMeasurementPower As Nullable(Of Decimal)()
    Public Property txTransmitOffPower As Nullable(Of Decimal)
    Public Property upPtsPower As Nullable(Of Decimal)

    ''' <summary>
    ''' Empty scalars take a placeholder and Nothing arrays become one-element arrays. Arrays that
    ''' already exist are left as they are, including any empty entries inside them.
    ''' </summary>
    Public Sub ConvertNulls()
        If Not Me.carrierId.HasValue Then
            Me.carrierId = Sam.intMissingValue
        End If

        If Not Me.dwPtsPower.HasValue Then
            Me.dwPtsPower = Sam.decMissingValue
        End If

        Me.framePowerDisplay.ConvertNulls()
        Me.gps.ConvertNulls()

        If Not Me.guardPeriodPower.HasValue Then
            Me.guardPeriodPower = Sam.decMissingValue
        End If

        If Me.possibleSsfConfigsList Is Nothing Then
            ' ReDim with upper bound 0 creates an array of length 1 whose single entry is Nothing,
            ' so element 0 can be read without first checking the array for Nothing.
            ReDim possibleSsfConfigsList(0)
        End If

        Me.slotPowers.ConvertNulls()
        Me.status.ConvertNulls()

        ' The single entry of the new array has no value. It is not set to the decimal
        ' placeholder.
        If Me.subframePowers Is Nothing Then
            ReDim subframePowers(0)
        End If

        If Not Me.timingError.HasValue Then
            Me.timingError = Sam.decMissingValue
        End If

        If Not Me.totalPower.HasValue Then
            Me.totalPower = Sam.intMissingValue
        End If

        If Me.traceMeasurementPower Is Nothing Then
            ReDim traceMeasurementPower(0)
        End If

        If Not Me.txTransmitOffPower.HasValue Then
            Me.txTransmitOffPower = Sam.decMissingValue
        End If

        If Not Me.upPtsPower.HasValue Then
            Me.upPtsPower = Sam.decMissingValue
        End If
    End Sub

End Class
Public Class clsframePowerDisplay

    Public Property displayPoints As Nullable(Of Integer)
    Public Property startTime As Nullable(Of Decimal)
    Public Property stopTime As Nullable(Of Decimal)

    ''' <summary>
    ''' The display window follows the same pattern: displayPoints takes the integer placeholder,
    ''' and startTime and stopTime take the decimal one.
    ''' </summary>
    Public Sub ConvertNulls()
        If Not Me.displayPoints.HasValue Then
            Me.displayPoints = Sam.intMissingValue
        End If

        If Not Me.startTime.HasValue Then
            Me.startTime = Sam.decMissingValue
        End If

        If Not Me.stopTime.HasValue Then
            Me.stopTime = Sam.decMissingValue
        End If
    End Sub

End Class
Public Class clsslotPowers
    Public Property slotPower As Nullable(Of Decimal)()

    Public Sub ConvertNulls()
        If Me.slotPower Is Nothing Then
            ' Upper bound 9 gives ten slots, all without a value, unlike the one-element arrays
            ' used elsewhere. An existing array of any length is kept.
            ReDim slotPower(9)
        End If
    End Sub

End Class
Public Class clsOptions
    Public Property options As clsOption()

    ''' <summary>
    ''' options must be set before this runs, because For Each over Nothing raises a
    ''' NullReferenceException. A Nothing entry inside the array fails the same way on
    ''' objOption.ConvertNulls.
    ''' </summary>
    Public Sub ConvertNulls()
        For Each objOption As clsOption In Me.options
            objOption.ConvertNulls()
        Next
    End Sub
End Class
Public Class clsOption
    Public Property description As String
    Public Property exclusion As String()
    Public Property installationType As String
    Public Property number As String
    Public Property required As String()
    ''' <summary>
    ''' Strings left as Nothing get Sam.strMissingValue. An empty string is not Nothing, so it is
    ''' kept as it is.
    ''' </summary>
    Public Sub ConvertNulls()
        If Me.description Is Nothing Then
            Me.description = Sam.strMissingValue
        End If

        If Me.exclusion Is Nothing Then
            ' exclusion and required become one-element arrays holding a single Nothing, which is
            ' not replaced with the string placeholder.
            ReDim exclusion(0)
        End If

        If Me.installationType Is Nothing Then
            Me.installationType = Sam.strMissingValue
        End If

        If Me.number Is Nothing Then
            Me.number = Sam.strMissingValue
        End If

        If Me.required Is Nothing Then
            ReDim required(0)
        End If
    End Sub
End Class
