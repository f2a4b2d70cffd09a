''' <summary>
''' Holds twelve independent nullable Integer values, each exposed through a property that reads and
''' writes its backing field with no checks, so a value never set stays Nothing. ConvertNulls goes
''' through all twelve properties in turn and replaces each one that is Nothing with
''' Sam.intMissingValue, leaving any set value, including zero, untouched. After that call every
''' property has a value, so code reading .Value needs no null test. Calling it again changes
''' nothing, since no property is Nothing any more. clsStatus creates one of these, empty, in its
''' constructor.
''' </summary>
Public Class clsHardwareErrors
#Region "Fields"
    Private _ADCOverRange As Integer?
    Private _DeviceAccess As Integer?
    Private _EEPROM As Integer?
    Private _IrregularData As Integer?
    Private _Limit As Integer?
    Private _LockLO1 As Integer?
    Private _LockLO2 As Integer?
    Private _NoCal As Integer?
    Private _Overpower As Integer?
    Private _SLOLock As Integer?
    Private _Saturation As Integer?
    Private _TgLockLo As Integer?
#End Region 'Fields

#Region "Properties"

    Public Property ADCOverRange() As Integer?
        Get
            Return _ADCOverRange
        End Get
        Set(ByVal value As Integer?)
            _ADCOverRange = value
        End Set
    End Property

    Public Property DeviceAccess() As Integer?
        Get
            Return _DeviceAccess
        End Get
        Set(ByVal value As Integer?)
            _DeviceAccess = value
        End Set
    End Property

    Public Property EEPROM() As Integer?
        Get
            Return _EEPROM
        End Get
        Set(ByVal value As Integer?)
            _EEPROM = value
        End Set
    End Property

    Public Property IrregularData() As Integer?
        Get
            Return _IrregularData
        End Get
        Set(ByVal value As Integer?)
            _IrregularData = value
        End Set
    End Property

    Public Property Limit() As Integer?
        Get
            Return _Limit
        End Get
        Set(ByVal value As Integer?)
            _Limit = value
        End Set
    End Property

    Public Property LockLO1() As Integer?
        Get
            Return _LockLO1
        End Get
        Set(ByVal value As Integer?)
            _LockLO1 = value
        End Set
    End Property

    Public Property LockLO2() As Integer?
        Get
            Return _LockLO2
        End Get
        Set(ByVal value As Integer?)
            _LockLO2 = value
        End Set
    End Property

    Public Property NoCal() As Integer?
        Get
            Return _NoCal
        End Get
        Set(ByVal value As Integer?)
            _NoCal = value
        End Set
    End Property

    Public Property Overpower() As Integer?
        Get
            Return _Overpower
        End Get
        Set(ByVal value As Integer?)
            _Overpower = value
        End Set
    End Property

    Public Property SLOLock() As Integer?
        Get
            Return _SLOLock
        End Get
        Set(ByVal value As Integer?)
            _SLOLock = value
        End Set
    End Property

    Public Property Saturation() As Integer?
        Get
            Return _Saturation
        End Get
        Set(ByVal value As Integer?)
            _Saturation = value
        End Set
    End Property

    Public Property TgLockLo() As Integer?
        Get
            Return _TgLockLo
        End Get
        Set(ByVal value As Integer?)
            _TgLockLo = value
        End Set
    End Property

#End Region 'Properties

#Region "Public Methods"

    Public Sub ConvertNulls()
        If ADCOverRange Is Nothing Then ADCOverRange = Sam.intMissingValue
        If DeviceAccess Is Nothing Then DeviceAccess = Sam.intMissingValue
        If EEPROM Is Nothing Then EEPROM = Sam.intMissingValue
        If IrregularData Is Nothing Then IrregularData = Sam.intMissingValue
        If Limit Is Nothing Then Limit = Sam.intMissingValue
        If LockLO1 Is Nothing Then LockLO1 = Sam.intMissingValue
        If LockLO2 Is Nothing Then LockLO2 = Sam.intMissingValue
        If NoCal Is Nothing Then NoCal = Sam.intMissingValue
        If Overpower Is Nothing Then Overpower = Sam.intMissingValue
        If SLOLock Is Nothing Then SLOLock = Sam.intMissingValue
        If Saturation Is Nothing Then Saturation = Sam.intMissingValue
        If TgLockLo Is Nothing Then TgLockLo = Sam.intMissingValue
    End Sub

#End Region 'Public Methods

End Class
