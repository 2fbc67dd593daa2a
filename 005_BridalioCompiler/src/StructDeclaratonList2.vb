''' <summary>
''' Uses base Reduce: no rule check; the reduction is ignored.
''' </summary>
Public Class StructDeclaratonList2
    Inherits BxReduction

End Class
