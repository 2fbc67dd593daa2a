''' <summary>
''' A TripleState that is never assigned holds FALSE, because FALSE is 0.
''' </summary>
Public Enum TripleState
    [FALSE]   ' = 0
    [TRUE]    ' = 1
    UNKNOWN   ' = 2
End Enum
