''' <summary>
''' Values start at 1, so 0 is no member. These are separate states, not bits.
''' </summary>
Public Enum BXProgressBarState
    Normal = &H1
    [Error] = &H2
    Paused = &H3
End Enum
