Imports System.Windows.Forms

Public Class ExitCommand
    Inherits RemoteCommand

#Region "Constructors"

    Public Sub New()
    End Sub

#End Region

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        ' Application.Exit asks every form to close and ends the message loops.
        Application.Exit()
    End Sub
End Class
