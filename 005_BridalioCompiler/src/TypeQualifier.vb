''' <summary>
''' None is 0, so an unset TypeQualifier reads as None.
''' </summary>
Public Enum TypeQualifier As Integer
    None = 0
    [const] = 1
    restrict = 2
    [volatile] = 3
End Enum
