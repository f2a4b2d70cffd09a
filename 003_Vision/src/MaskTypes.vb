''' <summary>
''' Enumerates three mask kinds, numbered from zero in declaration order.
''' </summary>
Public Enum MaskTypes
    Segmented
    TraceMask
    SuperSegmented
End Enum
