''' <summary>
''' Uses base Reduce: no rule check; the reduction is ignored.
''' </summary>
Public Class PointerOpt1
    Inherits BxReduction

End Class
