''' <summary>
''' Insert is 0, the default mode.
''' </summary>
Public Enum BxCaretMode
    Insert
    OverWrite
End Enum


''' <summary>
''' Address is 0, the default unit.
''' </summary>
Public Enum BxCaretMovementBaseUnit
    Address
    Offset
End Enum
