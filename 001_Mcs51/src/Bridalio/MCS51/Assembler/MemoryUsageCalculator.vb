Imports Bridalio.Parser

Namespace Bridalio.MCS51.Assembler
''' <summary>
''' Gives a rough size estimate for parsing a parse tree, built up from fixed weights per grammar
''' rule.
''' </summary>
Public Class MemoryUsageCalculator

	''' <summary>
	''' Calculates the memory usage of a node.
	''' </summary>
	''' <param name="node">The node.</param>
	''' <returns>Returns a positive estimated value.</returns>
	Public Shared Function CalcMemoryUsageOfNode(node As Token) As Integer
		' Nothing and terminal tokens cost 0; only nonterminals add to the estimate.
		If node Is Nothing Then Return 0

		Dim nonterminal As NonterminalToken = TryCast(node, NonterminalToken)
		If nonterminal IsNot Nothing Then
			Return CalcMemoryUsageOfNonterminal(nonterminal)
		End If

		Return 0
	End Function

	''' <summary>
	''' Calculates the memory usage of a nonterminal token.
	''' </summary>
	''' <param name="e">The e.</param>
	Private Shared Function CalcMemoryUsageOfNonterminal(e As NonterminalToken) As Integer
		If e Is Nothing Then
			Throw New ArgumentNullException("e")
		End If

		Dim sym As String = e.Symbol.Name
		CalcMemoryUsageOfNonterminal = 0

		' The cases are grammar rule ids and must stay in step with the grammar tables.
		Select Case e.Rule.Id

			Case RuleConstants.Rule_Nonblockstm
				' The first child must be a nonterminal, or CType throws. Its children are counted
				' but not walked further down.
				Dim numbers As NonterminalToken = CType(e.Tokens(0), NonterminalToken)
				CalcMemoryUsageOfNonterminal += 1
				For i As Integer = 0 To numbers.Tokens.Length - 1
					' 1 for the list plus 1 per ordinary value. For example, the operands 5, R0
					' and 7 give 1 + 2 = 3.
					If TypeOf (numbers.Tokens(i).UserObject) Is ExpressionValue Then
						If Not IsSpecialType(CType(numbers.Tokens(i).UserObject, ExpressionValue)) Then CalcMemoryUsageOfNonterminal += 1
					End If
				Next


			Case RuleConstants.Rule_Ifblocks
				CalcMemoryUsageOfNonterminal += 10
				For i As Integer = 0 To e.Tokens.Length - 1
					CalcMemoryUsageOfNonterminal += CalcMemoryUsageOfNode(e.Tokens(i))
				Next

			Case 133 To 144

				CalcMemoryUsageOfNonterminal += 20
				For i As Integer = 0 To e.Tokens.Length - 1
					CalcMemoryUsageOfNonterminal += CalcMemoryUsageOfNode(e.Tokens(i))
				Next


			Case Else
				For i As Integer = 0 To e.Tokens.Length - 1
					CalcMemoryUsageOfNonterminal += CalcMemoryUsageOfNode(e.Tokens(i))
				Next
		End Select


	End Function

	''' <summary>
	''' Register, accumulator, carry and indirect operands add nothing to the estimate.
	''' </summary>
	Private Shared Function IsSpecialType(e As ExpressionValue) As Boolean
		Select Case e.Typ
			Case ExpressionType.Accu, ExpressionType.Carry, _
				ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7, _
				ExpressionType.AtR0, ExpressionType.AtR1
				Return True

			Case Else
				Return False
		End Select
	End Function
End Class
End Namespace
