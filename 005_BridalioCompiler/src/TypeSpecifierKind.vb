''' <summary>
''' None is 0, so a default TypeSpecifierKind means no specifier.
''' </summary>
Public Enum TypeSpecifierKind As Integer
    None = 0
    TypeName = 1
    StructOrUnion = 2
    Enumeration = 3
End Enum
