''' <summary>
''' Normal is 0, so a new grid starts in it.
''' </summary>
Public Enum BxGridMode
    Normal
    DragOver
End Enum
