Imports Bridalio.Localizer

Namespace Bridalio.Progstudio
Partial Public Class BxProgStudio
    Inherits System.Windows.Forms.Form
    Implements ILanguageObserver

    Friend WithEvents WindowMnemonicsInfo As TD.SandDock.DockableWindow
    Friend WithEvents WindowOutput As TD.SandDock.DockableWindow
    Friend WithEvents WindowMonitor As TD.SandDock.DockableWindow
    Friend WithEvents WindowBreakpoints As TD.SandDock.DockableWindow
    Friend WithEvents WindowRam As TD.SandDock.DockableWindow
    Friend WithEvents WindowXRam As TD.SandDock.DockableWindow
    Friend WithEvents WindowLocals As TD.SandDock.DockableWindow
    Friend WithEvents WindowWatch1 As TD.SandDock.DockableWindow
    Friend WithEvents WindowWatch2 As TD.SandDock.DockableWindow
    Friend WithEvents WindowWatch3 As TD.SandDock.DockableWindow
    Friend WithEvents ToolBarProjectManager As TD.SandBar.ToolBar
End Class
End Namespace
