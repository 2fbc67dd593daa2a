<Flags(), CLSCompliant(False)> _
Public Enum BxRichtextboxDrawingMask As UInt32
    None = 0
    CFM_BOLD = &H1
    CFM_ITALIC = &H2
    CFM_UNDERLINE = &H4
    CFM_STRIKEOUT = &H8
    CFM_CHARSET = &H8000000
    CFM_COLOR = &H40000000
    CFM_FACE = &H20000000
    CFM_OFFSET = &H10000000
    CFM_PROTECTED = (&H10)
    ''' <summary>
    ''' &amp;H80000000 exceeds Int32, so the UI suffix keeps the literal unsigned.
    ''' </summary>
    CFM_SIZE = &H80000000UI
End Enum
