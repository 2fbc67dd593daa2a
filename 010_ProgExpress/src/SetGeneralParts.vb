''' <summary>
''' Each member maps to one auto-load radio button on the settings page.
''' </summary>
Public Enum AutoLoadOption
    LastSettings
    LastProject
    SpecifiedProject
End Enum

Public Enum ProgExpressModeEnum
    NotSpecified
    StartScreen
    ProgramChip
    CopyChip
    ReadChip
    ProductionMode
    HexEditor
    SoftwareOptions
End Enum
