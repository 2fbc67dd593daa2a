''' <summary>Sizes of the language flag images.</summary>
Public Enum LanguageImageSizes
    ''' <summary>24 x 16 pixels.</summary>
    Flag24
End Enum
