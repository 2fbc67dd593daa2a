Namespace Bridalio.Shared.BxDrawing
''' <summary>
''' Values are fixed explicitly from 0 through 5, so integer casts map straight onto members.
''' </summary>
Public Enum PanoseFontFamilyType
    PAN_ANY = 0
    PAN_NO_FIT = 1
    PAN_FAMILY_TEXT_DISPLAY = 2
    PAN_FAMILY_SCRIPT = 3
    PAN_FAMILY_DECORATIVE = 4
    PAN_FAMILY_PICTORIAL = 5
End Enum
End Namespace
