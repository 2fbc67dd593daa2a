Namespace TD.SandDock
''' <summary>
''' Handlers set the inherited Cancel to ask that closing stop.
''' </summary>
Public Class DockControlClosingEventArgs
    Inherits System.ComponentModel.CancelEventArgs

    Public Property DockControl As DockControl

    Public Sub New()
    End Sub

    Public Sub New(ctrl As DockControl)
        Me.DockControl = ctrl
    End Sub

End Class
End Namespace
