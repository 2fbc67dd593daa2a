Imports Microsoft.VisualBasic.Interaction
Imports System
Imports System.Windows.Forms

Module MsgBoxOverride

    Public Function MsgBox(ByVal Prompt As Object,
                           Optional Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly,
                           Optional Title As Object = Nothing) _
                           As MsgBoxResult
        Dim strTitle As String
        ' Null or empty titles fall back to the product name.
        If (Title Is Nothing OrElse String.IsNullOrEmpty(Title.ToString)) Then
            Try
                strTitle = My.Application.Info.ProductName
            Catch
                ' Used only if reading the product name throws.
                strTitle = "Prog-Express"
            End Try
        Else
            strTitle = Title.ToString
        End If

        ' Qualified so it reaches the library MsgBox; an unqualified call would recurse here.
        Return Interaction.MsgBox(Prompt, Buttons, strTitle)
    End Function

End Module
