Namespace Bridalio.Shared.Text
''' <summary>
''' None is 0, the default when no format is chosen.
''' </summary>
Public Enum BxRawTextStringFormat
    None
    Compact
    Debug
End Enum
End Namespace
