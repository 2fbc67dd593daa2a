Public Class SelectFileCommand
    Inherits RemoteCommandWithParameter

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        ' Passes the raw argument; unlike OpenCommand, no file existence check happens here.
        context.SelectFile(Me.Argument)
    End Sub

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub
End Class
