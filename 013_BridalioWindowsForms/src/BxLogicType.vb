''' <summary>
''' High is 0, so an unset value reads as High.
''' </summary>
Public Enum BxLogicType
    High
    Low
    Voltage
End Enum
