Namespace Bridalio.Progstudio

    Partial Public Class BxExternalToolsDialog

        ''' <summary>The main window the dialog belongs to (set by the constructor that takes it).</summary>
        Private _ps As BxProgStudio

    End Class

End Namespace
