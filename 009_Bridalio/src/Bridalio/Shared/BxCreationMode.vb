Namespace Bridalio.Shared
''' <summary>
''' Values run 0, 1 and 2 in declaration order, since none is set explicitly.
''' </summary>
Public Enum BxCreationMode
    Create
    CreateNew
    CreateOrOpen

End Enum
End Namespace
