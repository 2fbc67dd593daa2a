''' <summary>
''' Backspace is 0, and members are numbered in declared order.
''' </summary>
Public Enum BxHexeditorDocumentModificationType
    Backspace
    Custom
    Cut
    Delete
    Paste
    Replace
    ReplaceAll
    Typeing

End Enum
