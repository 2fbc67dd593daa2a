Namespace Bridalio.Progstudio
''' <summary>
''' No overrides here, so CreateProject keeps the base version and throws.
''' </summary>
Public Class BxSDCCProjectTemplate

End Class
End Namespace
