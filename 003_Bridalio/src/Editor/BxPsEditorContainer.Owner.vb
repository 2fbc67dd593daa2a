Namespace Bridalio.Progstudio
Partial Public Class BxPsEditorContainer

    ''' <summary>The main window the document belongs to (set by the constructor).</summary>
    Private myProgStudio As BxProgStudio

End Class
End Namespace
