Namespace Bridalio.Progstudio
''' <summary>
''' Plain fields with no range checks; any integer values are accepted.
''' </summary>
Public Class Breakpoint
    Public Offset As Integer
    Public Length As Integer
End Class
End Namespace
