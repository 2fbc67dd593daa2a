Imports System.Windows.Forms
Imports Bridalio.Shared.Logging

Public Class HideCommand
    Inherits RemoteCommand

#Region "Constructors"

    Public Sub New()
    End Sub

#End Region

    ''' <summary>
    ''' The trace entry is written before WindowState changes, so the log shows the command even if
    ''' minimizing throws.
    ''' </summary>
    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        BxLog.Trace("Remote: Executing command 'hide'")
        ' Only minimizes, like MinimizeCommand; Visible is left unchanged.
        context.WindowState = FormWindowState.Minimized
    End Sub
End Class
