''' <summary>
''' Flags indicating what positions are allowed for draggables within the <see cref="FastTree">FastTree's</see> drag and drop operations.
''' </summary>
''' <remarks>Specifies the locations a node can be dropped to.</remarks>
<Flags()>
Public Enum AllowedDropPositions
    ''' <summary>
    ''' Bits combine with Or: Before Or AfterDrop is 5. None is 0, so And-testing against it
    ''' never succeeds.
    ''' </summary>
    None = 0

    ''' <summary>
    ''' Sibling legal only.
    ''' </summary>
    Before = &H1

    ''' <summary>
    ''' Child legal only.
    ''' </summary>
    SubItemDrop = &H2

    ''' <summary>
    ''' Sibling legal only.
    ''' </summary>
    AfterDrop = &H4

    ''' <summary>
    ''' Parent legal only.
    ''' </summary>
    ParentDrop = &H8

End Enum
