Namespace Bridalio.Shared
''' <summary>
''' Unknown is 0, the default, and Auto sits apart from the concrete formats that start at Binary.
''' </summary>
Public Enum HexFileFormat
    Unknown
    Auto
    Binary
    Intel
    Motorola
    Tektronix
    TektronixExtended
    StraightHex
    Jedec
    AsciiSpace
    AsciiHex

End Enum
End Namespace
