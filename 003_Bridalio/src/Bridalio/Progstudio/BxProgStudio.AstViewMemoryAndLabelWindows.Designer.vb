Namespace Bridalio.Progstudio
Partial Class BxProgStudio
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

    Friend WithEvents WindowAstView As TD.SandDock.DockableWindow
    Friend WithEvents ShowAllProjectFiles As Bridalio.Windows.Forms.BxSandbarButtonItem
    Friend WithEvents WindowMemory As TD.SandDock.DockableWindow
    Friend WithEvents WindowLabel As TD.SandDock.DockableWindow
#End Region
End Class
End Namespace
