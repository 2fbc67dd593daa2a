Namespace TD.SandDock
Public Class ShowControlContextMenuEventArgs
    Inherits EventArgs

    Public Property Position As Point
    Public Property Context As ContextMenuContext

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The parameterless constructor leaves Position and Context at their defaults.
    ''' </summary>
    Public Sub New(pos As Point, ctx As ContextMenuContext)
        Me.Position = pos
        Me.Context = ctx
    End Sub
End Class
End Namespace
