Namespace Bridalio.Progstudio
    ''' <summary>
    ''' Opens the syntax-tree panel when OpenAstViewButton is activated.
    ''' </summary>
    Public Class OpenAstViewCommand
        Inherits BxAbstractProgStudioCommand

        Public Overrides Sub Execute()
            ProgStudio.WindowAstView.Open()
        End Sub

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            AddHandler ide.OpenAstViewButton.Activate, AddressOf OnExecute
        End Sub
    End Class

End Namespace
