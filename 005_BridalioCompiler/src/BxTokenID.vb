''' <summary>
''' None is 0 and later values count up one by one, so reordering changes every later token id.
''' </summary>
Public Enum BxTokenID

    None = 0
    Whitespace
    Newline
    Identifer
    ppNumber
    Constant
    StringLiteral
    Punctuation
    CharacterConstant
    Other

    HeaderName
    Keyword
    EOF
End Enum
