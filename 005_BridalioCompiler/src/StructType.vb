''' <summary>
''' None (0) is the default for a type that is neither a union nor a structure.
''' </summary>
Public Enum StructType
    None
    [Union]
    [Structure]
End Enum
