''' <summary>
''' Defines the directions for <see cref="JtDraggableItem">JtDraggableItem</see>-Movements.
''' </summary>
<Flags()>
Public Enum JtMoveOrientation
    ''' <summary>
    ''' Values are implicit: Horizontal 0, Vertical 1, None 2.
    ''' </summary>
    Horizontal
    Vertical
    None
End Enum
