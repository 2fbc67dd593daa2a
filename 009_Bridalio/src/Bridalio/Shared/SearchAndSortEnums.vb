Namespace Bridalio.Shared
''' <summary>
''' Normal is 0, with no bits set, and the others are separate bits, so File Or Selection is 9.
''' </summary>
<Flags()>
Public Enum SearchLocations As Int32
    Normal = 0
    File = 1
    Project = 2
    System = 4
    Selection = 8
End Enum

Public Enum SearchAlgorithm As Int32
    FullText
    RegularExpressions
    Wildcards
    Binary
End Enum

Public Enum SortAlgorithm As Int32
    None
    Ascending
    Descending
End Enum

End Namespace
