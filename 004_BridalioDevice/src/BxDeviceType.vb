''' <summary>
''' Unknown comes first, so it is the zero and default value.
''' </summary>
Public Enum BxDeviceType
    Unknown
    BX32
    BX32P
    BX40
    BX48
    BXUCP
    Other
    AtmelDfu
    CypressDfu
End Enum
