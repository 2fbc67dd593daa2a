Public Class ClearLogCommand
    Inherits RemoteCommand

#Region "Constructors"

    Public Sub New()
    End Sub

#End Region

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        ' Takes no argument; the clearing itself is done by MainForm.
        context.RemoteClearLog()
    End Sub
End Class
