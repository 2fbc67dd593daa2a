''' <summary>
''' The databases the programs open. DatabaseFilenames maps each kind that ships a file to its
''' file name; a kind without an entry there has no file.
''' </summary>
Public Enum DataBaseEnum
    NotSpecified = 0
    ChipDB
    LocalizationDB
    ProductionDB
    SettingsDB
    BusinessManager
    Operative
    SoftwareTests
End Enum
