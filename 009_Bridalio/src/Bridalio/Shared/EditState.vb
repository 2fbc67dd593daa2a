Namespace Bridalio.Shared
''' <summary>
''' Each flag is a separate bit, so one value holds the whole command state; for example UndoEnabled
''' Or CopyEnabled is &amp;H24.
''' </summary>
<Flags()>
Public Enum EditState
    None = 0

    UndoVisible = &H1
    RedoVisible = &H2
    UndoEnabled = &H4  ''4
    RedoEnabled = &H8  ''8
    CutEnabled = &H10
    CopyEnabled = &H20
    PasteEnabled = &H40
    SelectAllEnabled = &H80

    DeleteEnabled = &H100
    RenameEnabled = &H200
    PropertiesEnabled = &H400


End Enum
End Namespace
