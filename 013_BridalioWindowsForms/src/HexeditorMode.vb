''' <summary>
''' Normal is 0; later states follow in declared order.
''' </summary>
Public Enum HexeditorMode
    Normal
    ReadyToDragSelection
    ReadyToDragWordsPerLine
    DraggingWordsPerLine1
    DraggingWordsPerLine2
    DraggingSelection
End Enum
