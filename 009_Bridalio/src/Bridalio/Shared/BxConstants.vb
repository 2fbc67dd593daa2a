Namespace Bridalio.[Shared]
''' <summary>
''' Process-wide switches for user messages: a remote-controlled or operator session turns them
''' off.
''' </summary>
Public Class BxConstants

    ''' <summary>
    ''' Whether error messages are shown to the user.
    ''' </summary>
    Public Shared Property ShowErrors As Boolean = True

    ''' <summary>
    ''' Whether warning messages are shown to the user.
    ''' </summary>
    Public Shared Property ShowWarnings As Boolean = True

End Class
End Namespace
