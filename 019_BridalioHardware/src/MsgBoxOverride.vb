Option Strict On

Imports Microsoft.VisualBasic

Friend Module MsgBoxOverride
    Public Function MsgBox(Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult

        Dim strTitle As String
        ' An empty title also falls back to the product name.
        If Title Is Nothing OrElse String.IsNullOrEmpty(Title.ToString()) Then
            Try
                strTitle = My.Application.Info.ProductName
            Catch
                strTitle = "Prog-Express"
            End Try
        Else
            strTitle = Title.ToString()
        End If

        ' Fully qualified so the call reaches the library dialog instead of recursing into this
        ' MsgBox.
        Return Microsoft.VisualBasic.Interaction.MsgBox(Prompt, Buttons, strTitle)

    End Function
End Module
