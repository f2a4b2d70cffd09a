Public Class cls5GCCAG

   Property Sync As Integer?
   Property PCI As Integer?
   Property CenterFreq As Long?
   Property Bandwidth As Long?

   Property RSRPMax As Decimal?
   Property RSRQ As Decimal?
   Property SINR As Decimal?
   Property RSSI As Decimal?
   Property rmsEVM As Decimal?

   Property FreqError As Decimal?
   Property TimeOffset As Decimal?


   Property Antennas As Integer?

   ''' <summary>
   ''' Gives every value that is Nothing its type's missing marker; measured values stay as they are.
   ''' Any property added later must be listed here too.
   ''' </summary>
   Public Sub ConvertNulls()

      If Not Sync.HasValue Then Sync = intMissingValue
      If Not PCI.HasValue Then PCI = intMissingValue
      If Not CenterFreq.HasValue Then CenterFreq = lngMissingValue
      If Not Bandwidth.HasValue Then Bandwidth = lngMissingValue

      If Not RSRPMax.HasValue Then RSRPMax = decMissingValue
      If Not RSRQ.HasValue Then RSRQ = decMissingValue
      If Not SINR.HasValue Then SINR = decMissingValue
      If Not RSSI.HasValue Then RSSI = decMissingValue
      If Not rmsEVM.HasValue Then rmsEVM = decMissingValue

      If Not FreqError.HasValue Then FreqError = decMissingValue
      If Not TimeOffset.HasValue Then TimeOffset = decMissingValue

      If Not Antennas.HasValue Then Antennas = intMissingValue
   End Sub

End Class
