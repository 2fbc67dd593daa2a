Public MustInherit Class RemoteCommandWithParameter
    Inherits RemoteCommand

    ''' <summary>
    ''' Raw script text; each subclass parses or checks it in Execute.
    ''' </summary>
    Protected Property Argument As String

    Public Sub New(ByVal arg As String)
        MyBase.New()
        Me.Argument = arg
    End Sub
End Class
