Imports TD.SandDock

Namespace Bridalio.Progstudio
    Public Class OpenProjectManagerCommand
        Inherits BxAbstractProgStudioCommand

        Public Overrides Sub Execute()
            ' Opens the panel with the OnScreenActivate method.
            ProgStudio.WindowProjectManager.Open(WindowOpenMethod.OnScreenActivate)
        End Sub

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
            ' The menu button and the speed button both run the same Execute.
            AddHandler ide.BtnProjectManager.Activate, AddressOf OnExecute
            AddHandler ide.SpeedBtnProjectManager.Activate, AddressOf OnExecute
        End Sub
    End Class

End Namespace
