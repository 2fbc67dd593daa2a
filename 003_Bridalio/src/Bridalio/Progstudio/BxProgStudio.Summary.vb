Imports ActiproSoftware.SyntaxEditor
Imports Bridalio.Compiler
Imports Bridalio.Compiler.Shared
Imports Bridalio.MCS51
Imports Bridalio.Parser
Imports Bridalio.Localizer
Imports Bridalio.Monitor
Imports Bridalio.Hardware
Imports Bridalio.Shared
Imports My

Namespace Bridalio.Progstudio

''' <summary>Main form</summary>
Partial Public Class BxProgStudio
    Implements ILanguageObserver

End Class
End Namespace
