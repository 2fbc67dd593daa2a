''' <summary>
''' HoverElse is 0, so an unset value means no caption button.
''' </summary>
Public Enum BxCustomFormHoverLocation
    HoverElse = 0
    HoverCloseButton = 1
    HoverMaximizeRestoreButton = 2
    HoverMinimizeButton = 3
End Enum
