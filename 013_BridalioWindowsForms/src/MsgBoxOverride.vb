''' <summary>
''' Overrides the default MsgBox() with program defaults
''' </summary>
Friend Module MsgBoxOverride

	''' <summary>
	''' Shows a MessageBox. Uses the Assembly ProductName as Caption if a Title is null or empty
	''' </summary>
	Public Function MsgBox(Prompt As Object, Optional Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional Title As Object = Nothing) As MsgBoxResult
		Dim Caption As String
		' A title whose text is empty also gets the default caption.
		If Title Is Nothing OrElse String.IsNullOrEmpty(Title.ToString) Then
			Try
				Caption = My.Application.Info.ProductName
			Catch
				Caption = "Prog-Express"
			End Try
		Else
			Caption = Title.ToString
		End If

		' Fully qualified, because an unqualified MsgBox here would call this function itself and
		' recurse.
		Return Microsoft.VisualBasic.MsgBox(Prompt, Buttons, Caption)
	End Function
End Module
