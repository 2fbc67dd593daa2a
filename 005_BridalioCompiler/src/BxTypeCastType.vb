''' <summary>
''' None (0) means no cast; the others are bracketed because they are VB keywords.
''' </summary>
Public Enum BxTypeCastType
    None
    [explicit]
    [implicit]
End Enum
