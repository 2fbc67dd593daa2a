Namespace Bridalio.Shared
''' <summary>
''' Exposes only a read-only FileName and a Reload call, and these are the members IEditor inherits.
''' </summary>
Public Interface IObservedItem

    ReadOnly Property FileName As String

    Sub Reload()

End Interface
End Namespace
