Namespace Bridalio.Shared
''' <summary>
''' DontCare is 0 and thus what an unset field holds.
''' </summary>
Public Enum BxVerticalAlignment As Int32
    DontCare
    Top
    Middle
    Bottom
End Enum

Public Enum BxRounding As Int32
    Normal
    Floor
    Ceiling
End Enum

Public Enum BxPositionReferencePoint As Int32
    Unspecified
    Before
    After
End Enum

''' <summary>
''' Values match Windows Forms DialogResult only up to Cancel and differ from Options onward, so
''' convert by name rather than by casting.
''' </summary>
Public Enum BxDialogResult As Int32
    None
    OK
    Cancel
    Options
    Ignore
    Yes
    No
End Enum

Public Enum BxLevelOfDetail As Int32
    Summary
    Full
End Enum
End Namespace
