Namespace Bridalio.Shared.Logging

    ''' <summary>
    ''' Values follow declaration order, so Trace (1) lies between Info and Warning.
    ''' </summary>
    Public Enum BxLogLevel
        Info
        Trace
        Warning
        [Error]
    End Enum

End Namespace
