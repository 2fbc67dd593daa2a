Option Explicit On
Option Strict On

Module MsgBoxOverride
	Public Function MsgBox(Prompt As Object, Optional Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional Title As Object = Nothing) As MsgBoxResult
		Dim nTitle As String
		' A Nothing or empty title falls back to the product name.
		If Title Is Nothing OrElse String.IsNullOrEmpty(Title.ToString()) Then
			Try
				nTitle = My.Application.Info.ProductName
			Catch
				nTitle = "Prog-Express"
			End Try
		Else
			nTitle = Title.ToString
		End If
		' Qualified, since an unqualified MsgBox here would call this function recursively.
		Return Interaction.MsgBox(Prompt, Buttons, nTitle)
	End Function
End Module
