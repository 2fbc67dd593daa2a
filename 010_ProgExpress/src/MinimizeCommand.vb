Imports System.Windows.Forms

Public Class MinimizeCommand
    Inherits RemoteCommand

#Region "Constructors"

    Public Sub New()
    End Sub

#End Region

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        ' Same effect as HideCommand, just without the trace message.
        context.WindowState = FormWindowState.Minimized
    End Sub
End Class
