Imports Bridalio.Windows.Forms
Imports Bridalio.Shared.CALTAVEX

Public Class SaveLogCommand
    Inherits RemoteCommandWithParameter

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        Dim myPath As String = Me.Argument
        ' An unwritable path skips saving silently; no message is shown to the operator.
        If BxFileInfo.IsWriteable(myPath) Then
            context.RemoteSaveLog(myPath)
        End If
    End Sub

#Region "Constructors"

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub

#End Region
End Class
