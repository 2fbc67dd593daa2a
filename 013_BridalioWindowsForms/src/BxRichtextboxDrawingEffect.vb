''' <summary>
''' UInt32 is not CLS-compliant, hence the attribute; members combine with Or.
''' </summary>
<Flags(), CLSCompliant(False)> _
Public Enum BxRichtextboxDrawingEffect As UInt32
    None = 0
    CFE_BOLD = &H1
    CFE_ITALIC = &H2
    CFE_UNDERLINE = &H4
    CFE_STRIKEOUT = &H8
    CFE_PROTECTED = &H10
    CFE_AUTOCOLOR = &H40000000
    CFE_DISABLED = &H2000
End Enum
