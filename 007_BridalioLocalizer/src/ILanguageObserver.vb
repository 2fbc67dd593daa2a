''' <summary>
''' A window or control whose texts follow the interface language. StringProvider calls
''' LanguageChanged when the observer is added and after every change of the language.
''' </summary>
Public Interface ILanguageObserver
    Sub LanguageChanged(ByVal sender As Object)
End Interface
