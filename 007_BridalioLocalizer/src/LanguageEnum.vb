''' <summary>
''' The interface languages. Automatic, DefaultLanguage, CurrentWinUI and NeutralInvariant follow
''' the user interface culture of Windows; the others name one language (several names of one
''' language, such as German_DE and Deutsch, read the same texts).
''' </summary>
Public Enum LanguageEnum
    DefaultLanguage = 0
    Automatic
    CurrentWinUI
    NeutralInvariant
    English
    English_US
    English_CA
    German
    German_Standard
    German_DE
    German_CH
    Deutsch
    TestDeutsch
    Arabic
    Bulgarian
    Chinese
    ChineseSimplified
    Croatian
    Czech
    Danish
    Dutch
    Espanol
    Spanish
    Finnish
    French
    Greek
    Hungarian
    Indonesian
    Italian
    Italiano
    Japanese
    Korean
    Norwegian
    Polish
    Portuguese
    PortuguesePortugal
    PortugueseBrazilian
    Portugesisch_PT
    Portugesisch_BR
    Russian
    Slovakian
    Slovenian
    Swedish
    Turkish
    Vietnamese
End Enum
