Public Class MessageBoxListener
    Inherits TraceListener


    Private Sub PoorManMessage(ByVal msg As String, ByVal ParamArray args() As Object)
        ' Trace text is used as a format string only when args are given.
        If args Is Nothing OrElse args.Length = 0 Then
            MsgBox(msg & vbCrLf & "OK to continue", vbInformation, My.Application.Info.ProductName)
        Else
            MsgBox(String.Format(msg & vbCrLf & "OK to continue", args), vbInformation, My.Application.Info.ProductName)
        End If
    End Sub

    ''' <summary>
    ''' Every write opens a modal box and waits for OK.
    ''' </summary>
    Public Overrides Sub Write(message As String)
        PoorManMessage(message)
    End Sub

    Public Overrides Sub WriteLine(message As String)
        PoorManMessage(message)
    End Sub
End Class
