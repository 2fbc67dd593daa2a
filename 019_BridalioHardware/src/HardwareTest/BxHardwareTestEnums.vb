''' <summary>The state a pin is driven to (or tested for) in a hardware test step.</summary>
Public Enum BxHardwareTestPinState
    NotTested = 0
    GND
    VCC
    VPP
    DigitalLow
    DigitalHigh
End Enum
