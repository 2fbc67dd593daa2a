''' <summary>
''' Uses base Reduce, so even a null reduction passes unchecked.
''' </summary>
Public Class PointerOpt2
    Inherits BxReduction

End Class
