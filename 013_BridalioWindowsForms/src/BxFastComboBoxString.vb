''' <summary>
''' Non-generic subclass whose items are typed as String.
''' </summary>
Public Class BxFastComboBoxString
    Inherits BxFastCombobox(Of String)

End Class
