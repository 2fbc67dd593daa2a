Namespace Bridalio.Progstudio
    ''' <summary>
    ''' Public fields, so any handler that receives the instance can set them.
    ''' </summary>
    Public Class BxSourceEditorIdentifierHoverEventArgs

        Inherits EventArgs

        Public Text As String
        Public TooltipText As String

    End Class
End Namespace
