Option Explicit On
Option Infer Off
Option Strict On

Module MsgBoxOverride

    Function MsgBox(Prompt As Object, Optional Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional Title As Object = Nothing) As MsgBoxResult
        Dim ourTitle As String

        ' A title whose text is empty counts as missing.
        If (Title Is Nothing) OrElse String.IsNullOrEmpty(Title.ToString) Then
            Try
                ourTitle = My.Application.Info.ProductName
            Catch
                ourTitle = "Prog-Express"
            End Try
        Else
            ourTitle = Title.ToString
        End If


        ' Qualified with Interaction so this call does not resolve back to this function and
        ' recurse.
        Return Interaction.MsgBox(Prompt, Buttons, ourTitle)
    End Function
End Module
