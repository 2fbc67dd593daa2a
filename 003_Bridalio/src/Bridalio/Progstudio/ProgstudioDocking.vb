Imports TD.SandDock

Namespace Bridalio.Progstudio
Public Class ProgstudioDocking
    Inherits SandDockManager

    ''' <summary>
    ''' Both layout members forward unchanged to the base SandDockManager methods.
    ''' </summary>
    Public Overloads Function GetLayout() As String
        Return MyBase.GetLayout()
    End Function

    Public Overloads Sub SetLayout(ByVal value As String)
        MyBase.SetLayout(value)
    End Sub
End Class
End Namespace
