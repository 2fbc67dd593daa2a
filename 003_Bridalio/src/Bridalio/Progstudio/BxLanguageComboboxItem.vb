Namespace Bridalio.Progstudio

    Public Class BxLanguageComboboxItem
        Public language As Localizer.LanguageEnum
        Public Text As String

        Public Sub New(ByVal text As String, ByVal language As Localizer.LanguageEnum)
            Me.language = language
            Me.Text = text
        End Sub

        ''' <summary>
        ''' The ComboBox displays ToString, so this localised text is what the user sees.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

End Namespace
