''' <summary>
''' Implicit values; None is 0 and DecimalNumber is 4.
''' </summary>
Public Enum BxInstrumentValueDisplay
    None
    Logic
    Voltage
    HexadecimalNumber
    DecimalNumber
End Enum
