Option Strict On
Option Explicit On


Namespace Bridalio.Shared
    ''' <summary>
    ''' Has no members; it only adds a named type.
    ''' </summary>
    Public Class ControlInfo
    End Class
End Namespace
