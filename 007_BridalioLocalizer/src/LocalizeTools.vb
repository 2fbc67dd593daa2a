Imports System.Drawing
Imports System.Globalization

''' <summary>
''' Names, ISO 639 codes and flag images of the interface languages.
''' </summary>
Public NotInheritable Class LocalizeTools

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The language a setting names (the enum name, e.g. "French"). An empty or unknown name gives
    ''' DefaultLanguage.
    ''' </summary>
    Public Shared Function GetLanguageEnumForString(ByVal name As String) As LanguageEnum
        Dim result As LanguageEnum
        If Not String.IsNullOrEmpty(name) AndAlso [Enum].TryParse(name.Trim(), True, result) AndAlso [Enum].IsDefined(GetType(LanguageEnum), result) Then
            Return result
        End If
        Return LanguageEnum.DefaultLanguage
    End Function

    ''' <summary>
    ''' The two-letter ISO 639-1 code of a language. The languages that follow Windows give the
    ''' code of the current interface culture.
    ''' </summary>
    Public Shared Function LanguageToIso639(ByVal language As LanguageEnum) As String
        Select Case language
            Case LanguageEnum.English, LanguageEnum.English_US, LanguageEnum.English_CA : Return "en"
            Case LanguageEnum.German, LanguageEnum.German_Standard, LanguageEnum.German_DE, LanguageEnum.German_CH,
                 LanguageEnum.Deutsch, LanguageEnum.TestDeutsch : Return "de"
            Case LanguageEnum.Arabic : Return "ar"
            Case LanguageEnum.Bulgarian : Return "bg"
            Case LanguageEnum.Chinese, LanguageEnum.ChineseSimplified : Return "zh"
            Case LanguageEnum.Croatian : Return "hr"
            Case LanguageEnum.Czech : Return "cs"
            Case LanguageEnum.Danish : Return "da"
            Case LanguageEnum.Dutch : Return "nl"
            Case LanguageEnum.Espanol, LanguageEnum.Spanish : Return "es"
            Case LanguageEnum.Finnish : Return "fi"
            Case LanguageEnum.French : Return "fr"
            Case LanguageEnum.Greek : Return "el"
            Case LanguageEnum.Hungarian : Return "hu"
            Case LanguageEnum.Indonesian : Return "id"
            Case LanguageEnum.Italian, LanguageEnum.Italiano : Return "it"
            Case LanguageEnum.Japanese : Return "ja"
            Case LanguageEnum.Korean : Return "ko"
            Case LanguageEnum.Norwegian : Return "no"
            Case LanguageEnum.Polish : Return "pl"
            Case LanguageEnum.Portuguese, LanguageEnum.PortuguesePortugal, LanguageEnum.PortugueseBrazilian,
                 LanguageEnum.Portugesisch_PT, LanguageEnum.Portugesisch_BR : Return "pt"
            Case LanguageEnum.Russian : Return "ru"
            Case LanguageEnum.Slovakian : Return "sk"
            Case LanguageEnum.Slovenian : Return "sl"
            Case LanguageEnum.Swedish : Return "sv"
            Case LanguageEnum.Turkish : Return "tr"
            Case LanguageEnum.Vietnamese : Return "vi"
            Case Else : Return Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName
        End Select
    End Function

    ''' <summary>
    ''' The language of a two-letter ISO 639-1 code; a code of no listed language gives English.
    ''' </summary>
    Public Shared Function Iso639ToLanguage(ByVal code As String) As LanguageEnum
        Select Case If(code, String.Empty).Trim().ToLowerInvariant()
            Case "de" : Return LanguageEnum.German
            Case "ar" : Return LanguageEnum.Arabic
            Case "bg" : Return LanguageEnum.Bulgarian
            Case "zh" : Return LanguageEnum.ChineseSimplified
            Case "hr" : Return LanguageEnum.Croatian
            Case "cs" : Return LanguageEnum.Czech
            Case "da" : Return LanguageEnum.Danish
            Case "nl" : Return LanguageEnum.Dutch
            Case "es" : Return LanguageEnum.Spanish
            Case "fi" : Return LanguageEnum.Finnish
            Case "fr" : Return LanguageEnum.French
            Case "el" : Return LanguageEnum.Greek
            Case "hu" : Return LanguageEnum.Hungarian
            Case "id" : Return LanguageEnum.Indonesian
            Case "it" : Return LanguageEnum.Italian
            Case "ja" : Return LanguageEnum.Japanese
            Case "ko" : Return LanguageEnum.Korean
            Case "no", "nb", "nn" : Return LanguageEnum.Norwegian
            Case "pl" : Return LanguageEnum.Polish
            Case "pt" : Return LanguageEnum.Portuguese
            Case "ru" : Return LanguageEnum.Russian
            Case "sk" : Return LanguageEnum.Slovakian
            Case "sl" : Return LanguageEnum.Slovenian
            Case "sv" : Return LanguageEnum.Swedish
            Case "tr" : Return LanguageEnum.Turkish
            Case "vi" : Return LanguageEnum.Vietnamese
            Case Else : Return LanguageEnum.English
        End Select
    End Function

    ''' <summary>
    ''' The name of a language: English and German in the interface language, the others in their
    ''' own language; the languages that follow Windows are called "Automatic".
    ''' </summary>
    Public Shared Function GetLanguageString(ByVal language As LanguageEnum) As String
        If IsFollowingWindows(language) Then Return StringProvider.Strings.Languages.Automatic
        Select Case LanguageToIso639(language)
            Case "en" : Return StringProvider.Strings.Languages.English
            Case "de" : Return StringProvider.Strings.Languages.German
        End Select
        Try
            Dim culture As CultureInfo = CultureInfo.GetCultureInfo(LanguageToIso639(language))
            Return culture.TextInfo.ToTitleCase(culture.NativeName)
        Catch ex As CultureNotFoundException
            Return language.ToString()
        End Try
    End Function

    ''' <summary>
    ''' The flag of a language, or Nothing for the languages that follow Windows, which have none.
    ''' </summary>
    Public Shared Function GetLanguageImage(ByVal language As LanguageEnum, ByVal size As LanguageImageSizes) As Image
        If IsFollowingWindows(language) Then Return Nothing
        Return LanguageImages.Flag24
    End Function

    Private Shared Function IsFollowingWindows(ByVal language As LanguageEnum) As Boolean
        Select Case language
            Case LanguageEnum.DefaultLanguage, LanguageEnum.Automatic, LanguageEnum.CurrentWinUI, LanguageEnum.NeutralInvariant
                Return True
        End Select
        Return False
    End Function

End Class
