''' <summary>
''' Uses base Reduce, so even a null reduction passes unchecked.
''' </summary>
Public Class StructDeclaratonList1
    Inherits BxReduction

End Class
