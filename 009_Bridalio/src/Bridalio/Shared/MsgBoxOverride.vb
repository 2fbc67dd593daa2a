Namespace Bridalio.[Shared]
Module MsgBoxOverride
    Public Function MsgBox(ByVal Prompt As Object, Optional ByVal Buttons As Microsoft.VisualBasic.MsgBoxStyle = Microsoft.VisualBasic.MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As Microsoft.VisualBasic.MsgBoxResult
        Dim MyTitleString As String = Nothing
        ' Null or empty titles get the product name; whitespace titles pass through.
        If (Title Is Nothing OrElse String.IsNullOrEmpty(Title.ToString)) Then
            Try
                MyTitleString = My.Application.Info.ProductName
            Catch ex As Exception
                MyTitleString = "Prog-Express"
            End Try
        Else
            MyTitleString = Title.ToString
        End If
        ' Qualified call reaches the framework MsgBox, not this same-named function, which would
        ' recurse.
        Return Microsoft.VisualBasic.Interaction.MsgBox(Prompt, Buttons, MyTitleString)
    End Function
End Module
End Namespace
