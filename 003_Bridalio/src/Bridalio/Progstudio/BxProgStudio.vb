Imports System.Windows.Forms
Imports Bridalio.IO
Imports Bridalio.Compiler
Imports Bridalio.Localizer
Imports Bridalio.Windows.Forms
Imports Bridalio.Monitor
Imports Bridalio.Hardware
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes

Namespace Bridalio.Progstudio

    Partial Public Class BxProgStudio
        Inherits System.Windows.Forms.Form
        Implements ILanguageObserver


    End Class
End Namespace
