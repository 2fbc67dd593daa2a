Imports System.Windows.Forms

Public Class ShowCommand
    Inherits RemoteCommand


#Region "Constructors"

    Public Sub New()
    End Sub

#End Region

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        ' Restores from minimized first, then shows the window in case it was hidden.
        context.WindowState = FormWindowState.Normal
        context.Visible = True
    End Sub
End Class
