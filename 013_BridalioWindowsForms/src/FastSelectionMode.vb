''' <summary>
''' Explicit values; FullRow is 0 and so is the default.
''' </summary>
Public Enum FastSelectionMode
    FullRow = 0
    FullCell = 1
    ExplorerLike = 2
    NearFullFow = 3

End Enum
