''' <summary>
''' ChooseFile is 0, the default style.
''' </summary>
Public Enum BxFileChooserStyle
    ChooseFile
    ChooseFolder

End Enum
