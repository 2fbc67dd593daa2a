''' <summary>
''' Specially colorable elements of bx-based controls
''' </summary>
Public Enum BxRenderElement
    ''' <summary>
    ''' Not flags, so each value names exactly one element.
    ''' </summary>
    ButtonBorder
    ButtonBackground
    HeaderBackground
    HeaderBorder
    ListItemBackgound
End Enum
