Namespace Bridalio.Progstudio

Partial Class BxProgStudio
    Inherits System.Windows.Forms.Form
    Implements Bridalio.Localizer.ILanguageObserver

    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents leftSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents rightSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents bottomSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents topSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents SandDockManager1 As ProgstudioDocking

End Class

End Namespace
