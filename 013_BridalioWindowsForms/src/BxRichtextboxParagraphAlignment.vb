''' <summary>
''' None is 0, so an unassigned field holds None rather than Left.
''' </summary>
Public Enum BxRichtextboxParagraphAlignment As Short
    None
    Left
    Right
    Center
    Justify
    FullInterword
End Enum
