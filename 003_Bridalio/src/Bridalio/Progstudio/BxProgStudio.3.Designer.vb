Namespace Bridalio.Progstudio

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class BxProgStudio
    Inherits System.Windows.Forms.Form

End Class
End Namespace
