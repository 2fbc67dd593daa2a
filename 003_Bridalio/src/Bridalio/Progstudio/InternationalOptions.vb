Namespace Bridalio.Progstudio
Partial Public Class InternationalOptions : Implements IOptionsPage
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

#Region "IOptionsPage Members"

    Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions

        Software.Settings.ProgStudio.Surface.Language = BxComboLanguage.LanguageStringID

        ' The setting is already stored when this parses it; a value that is neither a
        ' LanguageEnum name nor a number throws ArgumentException.
        Localizer.StringProvider.Language = [Enum].Parse(GetType(Localizer.LanguageEnum), Software.Settings.ProgStudio.Surface.Language)

    End Sub

    Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions

        BxComboLanguage.LanguageStringID = Software.Settings.ProgStudio.Surface.Language

    End Sub

#End Region

End Class
End Namespace
