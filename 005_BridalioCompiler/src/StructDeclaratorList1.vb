''' <summary>
''' Uses base Reduce, so even a null reduction passes unchecked.
''' </summary>
Public Class StructDeclaratorList1
    Inherits BxReduction

End Class
