Public Class MessageBoxListener
    Inherits TraceListener


    Private Sub PoorManMessage(ByVal msg As String, ByVal ParamArray args() As Object)
        ' Trace text is used as a format string only when args are given.
        Dim text As String = msg & vbCrLf & "OK to continue"
        If args IsNot Nothing AndAlso args.Length > 0 Then text = String.Format(text, args)
        MsgBox(text, vbInformation, My.Application.Info.ProductName)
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
