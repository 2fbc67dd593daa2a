#Region " Imports "

Imports Bridalio.Compiler
Imports Bridalio.Frontend
Imports Bridalio.Monitor
Imports Bridalio.Shared
Imports Bridalio.Utils

#End Region

Namespace Bridalio.Progstudio
  Partial Public Class BxProgStudio
    Inherits System.Windows.Forms.Form
    Implements Bridalio.Localizer.ILanguageObserver

    ''' <summary>
    ''' Declared WithEvents so any Handles clauses for this field follow whichever dockable window
    ''' is assigned to it.
    ''' </summary>
    Friend WithEvents WindowProjectManager As TD.SandDock.DockableWindow
  End Class

End Namespace
