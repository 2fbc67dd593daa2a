''' <summary>
''' AddDrop is 0, the value of an unset field.
''' </summary>
Public Enum FastRowDropKind
    AddDrop = 0

    InsertationDrop = 1
End Enum
