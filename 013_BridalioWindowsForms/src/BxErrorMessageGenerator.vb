''' <summary>
''' Tells the user about an error that stopped a task: what the program was doing (stateInfo),
''' the error's message and, below, its full text.
''' </summary>
Public NotInheritable Class BxErrorMessageGenerator

    Private Sub New()
    End Sub

    Public Shared Sub ShowErrorMessage(ex As Exception, stateInfo As String)
        Dim message As New Text.StringBuilder()
        If Not String.IsNullOrEmpty(stateInfo) Then message.AppendLine(stateInfo).AppendLine()
        If ex IsNot Nothing Then
            message.AppendLine(ex.GetType().Name & ": " & ex.Message).AppendLine()
            message.Append(ex.ToString())
        End If
        BxMsgBox.ShowDialog(message.ToString(), MessageBoxButtons.OK, SystemIcons.Error.ToBitmap())
    End Sub
End Class
