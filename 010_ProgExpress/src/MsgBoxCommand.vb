Imports Bridalio.Windows.Forms
Imports System.Windows.Forms

Public Class MsgBoxCommand
    Inherits RemoteCommandWithParameter

    Public Overrides Sub Execute(ByVal context As ProgExpress.MainForm)
        ' Cancel empties the pending queue so the operator can abort the rest of the script; OK
        ' continues.
        If BxMsgBox.ShowDialog(Me.Argument, MessageBoxButtons.OKCancel, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing) = DialogResult.Cancel Then
            context.RemoteControl.Commands.Clear()
        End If
    End Sub

#Region "Constructors"

    Public Sub New(ByVal arg As String)
        MyBase.New(arg)
    End Sub

#End Region
End Class
