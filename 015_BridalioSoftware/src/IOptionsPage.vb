''' <summary>
''' A page of the options dialog: InitializeOptions fills its controls from the settings,
''' ApplyChangedOptions writes them back.
''' </summary>
Public Interface IOptionsPage

    Sub InitializeOptions()

    Sub ApplyChangedOptions()

End Interface
