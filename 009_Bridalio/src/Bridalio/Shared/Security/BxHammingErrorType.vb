Namespace Bridalio.Shared.Security
''' <summary>
''' CorrectableOneBitError is 0 and therefore what an unset field holds.
''' </summary>
Public Enum BxHammingErrorType
    CorrectableOneBitError
    EccByteError
    UncorrectableError
End Enum
End Namespace
