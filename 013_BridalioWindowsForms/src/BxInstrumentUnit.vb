''' <summary>
''' Implicit values: None 0, mV 1, V 2.
''' </summary>
Public Enum BxInstrumentUnit
    None
    mV
    V
End Enum
