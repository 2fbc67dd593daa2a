''' <summary>
''' None is 0, so an unset severity reads as None, not Error.
''' </summary>
Public Enum BxErrorType

    None

    [Error]


    Warning

    Message
End Enum
