''' <summary>
''' Non-generic subclass whose items can be of any type.
''' </summary>
Public Class BxFastObjectCombobox
    Inherits BxFastCombobox(Of Object)

End Class
