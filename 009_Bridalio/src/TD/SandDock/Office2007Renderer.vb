Namespace TD.SandDock
    ''' <summary>Office 2007 renderer stub.</summary>
    Public Class Office2007Renderer
    End Class
End Namespace
