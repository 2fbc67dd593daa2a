''' <summary>
''' Uses base Reduce: no rule check; the reduction is ignored.
''' </summary>
Public Class StructDeclaratorList2
    Inherits BxReduction

End Class
