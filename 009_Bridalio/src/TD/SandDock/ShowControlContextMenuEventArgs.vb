Namespace TD.SandDock
Public Class ShowControlContextMenuEventArgs
    Inherits EventArgs

    ''' <summary>The window whose tab was clicked.</summary>
    Public Property DockControl As DockControl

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

    Public Sub New(ctrl As DockControl, pos As Point, ctx As ContextMenuContext)
        Me.New(pos, ctx)
        Me.DockControl = ctrl
    End Sub
End Class
End Namespace
