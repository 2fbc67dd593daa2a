''' <summary>
''' Defines the directions for <see cref="JtDraggableItem">JtDraggableItem</see>-Movements.
''' </summary>
<Flags()>
Public Enum JtMoveOrientation
    ''' <summary>
    ''' Values are explicit flags: None 0, Horizontal 1, Vertical 2.
    ''' </summary>
    Horizontal = 1
    Vertical = 2
    None = 0
End Enum
