''' <summary>
''' How open documents treat files changed outside the program: whether they are checked for
''' external modifications, whether they are reloaded without asking, and how many file operations
''' of the program itself are pending (while any are, changes seen on disk are the program's own).
''' </summary>
Public NotInheritable Class BxFileChangeObserver

    Private Sub New()
    End Sub

    Public Shared Property GlobalEnabled As Boolean

    Public Shared Property AutoReloadModifications As Boolean

    Public Shared Property PendlingOperations As Integer

End Class
