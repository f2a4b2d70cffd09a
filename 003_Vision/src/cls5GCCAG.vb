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
   ''' Overwrites every value, measured or not, with its type's missing marker instead of Nothing.
   ''' Any property added later must be listed here too.
   ''' </summary>
   Public Sub ConvertNulls()

      Sync = intMissingValue
      PCI = intMissingValue
      CenterFreq = lngMissingValue
      Bandwidth = lngMissingValue

      RSRPMax = decMissingValue
      RSRQ = decMissingValue
      SINR = decMissingValue
      RSSI = decMissingValue
      rmsEVM = decMissingValue

      FreqError = decMissingValue
      TimeOffset = decMissingValue

      Antennas = intMissingValue
   End Sub

End Class
