''' <summary>
''' Uses base Reduce: no rule check; the reduction is ignored.
''' </summary>
Public Class SpecifierQualifierlist1
    Inherits BxReduction

End Class
