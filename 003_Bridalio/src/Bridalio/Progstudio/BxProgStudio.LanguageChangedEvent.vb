#Region "Using"
Imports Bridalio.MCS51
Imports Bridalio.Localizer
Imports Bridalio.Compiler
Imports ActiproSoftware.SyntaxEditor
Imports Bridalio.Progstudio.Resources
Imports ActiproSoftware.Shared
Imports Bridalio.Updater
Imports Bridalio.Compiler.RuntimeChecks
Imports Bridalio.Monitor
Imports CySystemInfoLib
Imports ActiproSoftware.ProductLicensing
Imports Bridalio.Windows.Forms
#End Region

Namespace Bridalio.Progstudio

Partial Public Class BxProgStudio
    Implements ILanguageObserver
    ''' <summary>
    ''' Raised after the window has applied a new interface language (see OnLanguageChanged, which
    ''' implements ILanguageObserver.LanguageChanged).
    ''' </summary>
    Public Event LanguageChanged As EventHandler(Of EventArgs)

End Class
End Namespace
