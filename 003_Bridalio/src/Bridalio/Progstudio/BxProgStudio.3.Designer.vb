Namespace Bridalio.Progstudio

Partial Public Class BxProgStudio
    Inherits System.Windows.Forms.Form

End Class
End Namespace
