Module MsgBoxOverride

    Public Function MsgBox(Prompt As Object, Optional Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional Title As Object = Nothing) As MsgBoxResult

        Dim AppName As String

        ' Null or empty titles fall back to the product name.
        If (Title Is Nothing) OrElse (String.IsNullOrEmpty(Title.ToString)) Then
            Try
                AppName = My.Application.Info.ProductName
            Catch ex As Exception
                AppName = "Prog-Express"
            End Try
        Else
            AppName = Title.ToString
        End If

        ' Qualified call, because an unqualified MsgBox here would resolve to this function and
        ' recurse.
        Return Interaction.MsgBox(Prompt, Buttons, AppName)

    End Function

End Module
