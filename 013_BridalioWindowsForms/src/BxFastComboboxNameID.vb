''' <summary>
''' Non-generic subclass with String keys and Integer values.
''' </summary>
Public Class BxFastComboboxNameID
    Inherits BxFastKeyValueCombobox(Of String, Integer)

End Class
