Namespace Bridalio.Progstudio
''' <summary>
''' Holds only the linker-arguments text box and stores no settings.
''' </summary>
Public Class BxSDCCOptions
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


End Class
End Namespace
