Namespace FixupProcessing
	Friend Class FixupList
		Inherits System.Collections.ObjectModel.Collection(Of FixupModel.FixupEntry)

		''' <summary>
		''' The entry constructor takes the filename fourth, after aLineIndex, so its argument order
		''' differs from this signature.
		''' </summary>
		Public Sub AddFixup(aFileIndex As Integer, aFilename As String, aBevore As Integer, aLineIndex As Integer, aStartIndexInLine As Integer, aBeginnIndex As Integer, aLine As String)
			Me.Add(New FixupModel.FixupEntry(aFileIndex, aBevore, aLineIndex, aFilename, aStartIndexInLine, aBeginnIndex, aLine))
		End Sub

		Public Sub ApplyFixups(anCodeGenerator As Bridalio.MCS51.Assembler.CodeGenerator)
			Dim lExpression As New ExpressionParsing.ExpressionParser(anCodeGenerator)
			Dim lExpressionValue As Bridalio.MCS51.Assembler.ExpressionValue
			Dim i As Integer = 0
			For Each lentry As FixupModel.FixupEntry In Me
				i += 1
				Try
					lExpressionValue = lExpression.Evaluate(lentry)
					' A 2-byte value is written high byte first. For example, &H1234 puts &H12 at
					' Address and &H34 at Address + 1.
					If (lentry.Size = 2) Then
						anCodeGenerator.Segment.SetByteAt(lentry.Address, CByte((lExpressionValue.Value >> 8) And 255))
						anCodeGenerator.Segment.SetByteAt(lentry.Address + 1, CByte(lExpressionValue.Value And 255))
					ElseIf (lentry.Size = 1) Then
						' A 1-byte value keeps only the low 8 bits, so &H1234 writes &H34.
						anCodeGenerator.Segment.SetByteAt(lentry.Address, CByte(lExpressionValue.Value And 255))
					Else
						Throw New NotSupportedException("BytesPerValueCount != 1 && BytesPerValueCount != 2")
					End If
				Catch exp As InvalidCastException
					anCodeGenerator.ErrorList.Add(lentry.SourceText, lentry.Displacement, lentry.BeginIndex, Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError101)
				Catch exp As Exception
					MsgBox("Type-Error in For-Next-Loop", MsgBoxStyle.Critical)
					anCodeGenerator.ErrorList.Add(lentry.SourceText, lentry.Displacement, lentry.BeginIndex, Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError101)
				End Try

			Next
		End Sub
	End Class
End Namespace
