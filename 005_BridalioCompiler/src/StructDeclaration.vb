''' <summary>
''' Uses base Reduce: no rule check; the reduction is ignored.
''' </summary>
Public Class StructDeclaration
    Inherits BxReduction

End Class
