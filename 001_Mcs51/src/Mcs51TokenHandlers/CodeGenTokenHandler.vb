Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports CodedErrors
Imports Conditions
Imports BranchFixups
Imports ErrorMessages = Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages

Namespace Mcs51TokenHandlers
	''' <summary>
	''' Encodes conditional statement rules 133 to 145 into the code segment through the shared
	''' CodeGenerator.
	''' </summary>
	Friend Class CodeGenTokenHandler
		Inherits HandleTokenRuleStrategy

		Private codeGen As CodeGenerator

		Public Overrides Sub HandleToken(e As Token)
			' A token that is not a NonterminalToken throws InvalidCastException.
			EncodeConditional(DirectCast(e, NonterminalToken), False)
		End Sub

		Public Sub New(e As CodeGenerator)
			codeGen = e
		End Sub

		Private Shared Function IsBlockEnd(e As Token) As Boolean
			If e Is Nothing Then
				Throw New ArgumentNullException(StringTable.BtLA6NloY6(3958))
			End If

			Dim ntoken = TryCast(e, NonterminalToken)
			If ntoken IsNot Nothing Then
				' Only rules 145 and 142 count as a block end here.
				If ntoken.Rule.Id = RuleConstants.Rule_Ifblocks_Else OrElse ntoken.Rule.Id = RuleConstants.Rule_Ifblocks_Elseif_Then Then
					Return True
				End If
			End If

			Return False
		End Function


		''' <summary>
		''' Adds up the code size of the statements after the condition until a block end. For
		''' example, blocks of 60, 60 and 60 bytes reach 180 after the third, which is over 127, so
		''' the result is True. The count stops as soon as it passes 127.
		''' </summary>
		Private Shared Function NeedsLongJump(ByVal e As NonterminalToken) As Boolean
			Dim memUsage As Integer
			For i = 4 To e.Tokens.Length - 1
				If IsBlockEnd(e.Tokens(i)) Then
					' stop at the end of the inner if block
					Exit For
				End If
				memUsage += MemoryUsageCalculator.CalcMemoryUsageOfNode(e.Tokens(i))
				If memUsage > 127 Then
					Exit For
				End If
			Next
			Return memUsage > 127
		End Function


		''' <summary>
		''' Tokens(0) must be a TerminalToken, because its location is read without a check.
		''' </summary>
		Private Function GetCondition(ByRef e As NonterminalToken) As CompareCondition

			Dim tToken As TerminalToken = TryCast(e.Tokens(0), TerminalToken)

			Dim pos = tToken.Location.ToExactRawPosition()

			Select Case e.Rule.Id
				Case RuleConstants.Rule_Ifstm_If_Then_End_If, RuleConstants.Rule_Ifstm_If_Then, RuleConstants.Rule_Ifstm_If_Then_Else, RuleConstants.Rule_Ifblocks_Elseif_Then

					Return New CompareCondition(DirectCast(e.Tokens(1).UserObject, ExpressionValue),
								   DirectCast(e.Tokens(3).UserObject, ExpressionValue),
								   CType(e.Tokens(2).UserObject, CompOperator),
								   NeedsLongJump(e),
								   pos)

				' A set bit is compared with the Bool value -1.
				Case RuleConstants.Rule_Ifstm_If_Bit_Then_End_If, RuleConstants.Rule_Ifstm_If_Bit_Then, RuleConstants.Rule_Ifstm_If_Bit_Then_Else, RuleConstants.Rule_Ifblocks_Elseif_Bit_Then
					Dim expValue = DirectCast(e.Tokens(2).UserObject, ExpressionValue)
					Dim leftVal = New ExpressionValue(ExpressionType.BIT, expValue.Value, "", e)
					Return New CompareCondition(leftVal,
										   New ExpressionValue(ExpressionType.Bool, -1, "", e),
										   CompOperator.Equal,
										   NeedsLongJump(e),
										   pos)

				' A cleared bit is compared with the Bool value 0, and the bit operand is at
				' Tokens(3) instead of Tokens(2).
				Case RuleConstants.Rule_Ifstm_If_Not_Bit_Then_End_If, RuleConstants.Rule_Ifstm_If_Not_Bit_Then, RuleConstants.Rule_Ifstm_If_Not_Bit_Then_Else, RuleConstants.Rule_Ifblocks_Elseif_Not_Bit_Then
					Dim expValue = DirectCast(e.Tokens(3).UserObject, ExpressionValue)
					Dim leftVal = New ExpressionValue(ExpressionType.BIT, expValue.Value, "", e)
					Return New CompareCondition(leftVal,
										   New ExpressionValue(ExpressionType.Bool, 0, "", e),
										   CompOperator.Equal,
										   NeedsLongJump(e),
										   pos)

				Case Else
					Throw New ArgumentException(StringTable.BtLA6NloY6(3970))
			End Select
		End Function


		''' <summary>
		''' Only runs when debug info is emitted. It throws if no child terminal has symbol id 133.
		''' </summary>
		Private Sub AddConditionDebugInfo(ByVal e As NonterminalToken)
			' add debug infos for ifend line
			If Not codeGen.EmitDebugInfo Then Return

			Dim columnNr As Integer, origLineNr As Integer, origFilePath As String, length As Integer = -1

			Dim tToken = TryCast(e.Tokens(0), TerminalToken)
			Dim tokenLoc As Location = tToken.Location

			Dim thenToken As TerminalToken = Nothing
			columnNr = tokenLoc.ColumnNr
			origLineNr = tokenLoc.OriginalLineNumber
			origFilePath = tokenLoc.OriginalFilePath

			For i = 1 To e.Tokens.Length - 1
				If TypeOf e.Tokens(i) Is TerminalToken AndAlso DirectCast(e.Tokens(i), TerminalToken).Symbol.Id = SymbolConstants.Symbol_Then Then
					thenToken = DirectCast(e.Tokens(i), TerminalToken)
					Exit For
				End If
			Next

			If thenToken Is Nothing Then
				Throw New NotSupportedException(StringTable.BtLA6NloY6(4044))
			End If

			length = CInt(thenToken.UserObject - columnNr + StringTable.BtLA6NloY6(4114).Length)
			' This only throws when the computed length is exactly -1.
			If length = -1 Then
				Throw New NotSupportedException(StringTable.BtLA6NloY6(4126))
			End If

			' add debug infos
			codeGen.DebugInfo.Add(New DebugInfoEntry(codeGen.Segment.CursorPosition(),
									 origFilePath,
									 origLineNr,
									 columnNr,
									 length,
									 True,
									 True,
									 False,
									 False))
		End Sub


		Private Sub EncodeCompareThen(ByVal e As NonterminalToken, ByVal StartLabel As BranchFixup)

			' encode then part
			codeGen.DispatchNonterminal(e.Tokens(5))

			' append GOTO-Instruction to end-of-block
			codeGen.EncodeBranch(StartLabel)
		End Sub

		Private Sub EncodeCompareThenElse(ByVal e As NonterminalToken, ByVal StartLabel As BranchFixup)
			' encodes IF-THEN-ELSE-Statement
			Dim fixpoint As BranchFixup
			Dim msg As String, loc As Location

			Dim tNode = TryCast(e.Tokens(0), TerminalToken)
			loc = tNode.Location
			Dim fileInfo As LineFileInfo
			Dim posinfo As Bridalio.Shared.Text.BxRawTextPosition = tNode.Location.ToExactRawPosition()

			' encode then part
			codeGen.DispatchNonterminal(e.Tokens(5))

			' The fixup is created before the two bytes are reserved: the cursor then still points
			' at the first byte, and +1 targets the operand byte that gets patched later.
			fixpoint = New BranchFixup(BranchKind.BranchKind.Relative, codeGen.Segment.CursorPosition() + 1, posinfo)
			Try
				' add block for goto instruction
				codeGen.Segment.LoadContent(New Byte() {128, 0})
			Catch ex As ArgumentOutOfRangeException
				msg = ErrorMessages.CommunityMemoryWarning
				codeGen.AddError(msg, tNode.Location)
			Catch ex As CodedException
				msg = ErrorMessages.OverwritingMemoryError
				codeGen.AddError(msg, tNode.Location)
			End Try

			' StartLabel is resolved after the reserved goto, so a false condition lands at the
			' start of the else part; resolving it earlier would run the goto and skip the else.
			codeGen.EncodeBranch(StartLabel)

			' get else-part
			Dim trueStatement As NonterminalToken = DirectCast(DirectCast(e.Tokens(7), NonterminalToken).Tokens(0), NonterminalToken)
			' corret filename and linenr
			If TypeOf (trueStatement.Tokens(0)) Is TerminalToken Then
				tNode = DirectCast(trueStatement.Tokens(0), TerminalToken)
				loc = New Location(tNode.Location)
				fileInfo = codeGen.ParserResult.PreOutput.GetFileInfo(loc.LineNr)
				trueStatement.Tokens(0) = New TerminalToken(tNode.Symbol, tNode.Text, loc)
			End If
			If TypeOf trueStatement.Tokens(trueStatement.Tokens.Length - 1) Is NonterminalToken Then
				' This lowers the last child's UserObject by 2 in place, so dispatching the same
				' tree again would subtract a second time.
				trueStatement.Tokens(trueStatement.Tokens.Length - 1).UserObject = trueStatement.Tokens(trueStatement.Tokens.Length - 1).UserObject - 2
			End If

			' else statement
			codeGen.DispatchNonterminal(e.Tokens(7))

			' save here after the else-part the current address to fixup the previously reserved GOTO
			codeGen.EncodeBranch(fixpoint)
		End Sub


		Private Sub EncodeBitThen(ByVal e As NonterminalToken, ByVal StartLabel As BranchFixup)

			' encode statement
			codeGen.DispatchNonterminal(e.Tokens(4))

			' append GOTO-Instruction to end-of-block
			codeGen.EncodeBranch(StartLabel)
		End Sub

		Private Sub EncodeBitThenElse(ByVal e As NonterminalToken, ByVal StartLabel As BranchFixup)
			' encodes IF-THEN-ELSE-Statement
			Dim fixpoint As BranchFixup
			Dim msg As String, loc As Location

			Dim tToken = TryCast(e.Tokens(0), TerminalToken)
			loc = tToken.Location
			Dim trueStatement As NonterminalToken
			Dim posinfo As Bridalio.Shared.Text.BxRawTextPosition = tToken.Location.ToExactRawPosition()

			' encode then part
			codeGen.DispatchNonterminal(e.Tokens(4))

			fixpoint = New BranchFixup(BranchKind.BranchKind.Relative, codeGen.Segment.CursorPosition() + 1, posinfo)
			Try
				' add block for goto instruction
				codeGen.Segment.LoadContent(New Byte() {128, 0})
			Catch ex As ArgumentOutOfRangeException
				msg = ErrorMessages.CommunityMemoryWarning
				codeGen.AddError(msg, tToken.Location)
			Catch ex As CodedException
				msg = ErrorMessages.OverwritingMemoryError
				codeGen.AddError(msg, tToken.Location)
			End Try

			' set label for endblock instruction
			codeGen.EncodeBranch(StartLabel)

			' get else-part
			trueStatement = DirectCast(DirectCast(e.Tokens(6), NonterminalToken).Tokens(0), NonterminalToken)
			' corret filename and linenr
			If TypeOf (trueStatement.Tokens(0)) Is TerminalToken Then
				tToken = DirectCast(trueStatement.Tokens(0), TerminalToken)
				Dim fileInfo As LineFileInfo = codeGen.ParserResult.PreOutput.GetFileInfo(tToken.Location.LineNr)
				trueStatement.Tokens(0) = New TerminalToken(tToken.Symbol, tToken.Text, New Location(tToken.Location))
			End If
			If TypeOf trueStatement.Tokens(trueStatement.Tokens.Length - 1) Is NonterminalToken Then
				trueStatement.Tokens(trueStatement.Tokens.Length - 1).UserObject = trueStatement.Tokens(trueStatement.Tokens.Length - 1).UserObject - 2
			End If

			' else statement
			codeGen.DispatchNonterminal(e.Tokens(6))

			' save here after the else-part the current address to fixup the previously reserved GOTO
			codeGen.EncodeBranch(fixpoint)
		End Sub


		Private Sub EncodeNotBitThen(ByVal e As NonterminalToken, ByVal StartLabel As BranchFixup)

			' encode then part
			codeGen.DispatchNonterminal(e.Tokens(5))

			' append GOTO-Instruction to end-of-block
			codeGen.EncodeBranch(StartLabel)
		End Sub

		Private Sub EncodeNotBitThenElse(ByVal e As NonterminalToken, ByVal StartLabel As BranchFixup)
			' encodes IF-THEN-ELSE-Statement
			Dim fixpoint As BranchFixup
			Dim msg As String, loc As Location

			Dim tNode = TryCast(e.Tokens(0), TerminalToken)
			loc = tNode.Location
			Dim fileInfo As LineFileInfo
			Dim posinfo As Bridalio.Shared.Text.BxRawTextPosition = tNode.Location.ToExactRawPosition()
			' encode then part
			codeGen.DispatchNonterminal(e.Tokens(5))

			fixpoint = New BranchFixup(BranchKind.BranchKind.Relative, codeGen.Segment.CursorPosition() + 1, Nothing)
			Try
				' add block for goto instruction
				codeGen.Segment.LoadContent(New Byte() {128, 0})
			Catch ex As ArgumentOutOfRangeException
				msg = ErrorMessages.CommunityMemoryWarning
				codeGen.AddError(msg, tNode.Location)
			Catch ex As CodedException
				msg = ErrorMessages.OverwritingMemoryError
				codeGen.AddError(msg, tNode.Location)
			End Try
			' set label for endblock instruction
			codeGen.EncodeBranch(StartLabel)
			Dim falseStatement As NonterminalToken = DirectCast(DirectCast(e.Tokens(7), NonterminalToken).Tokens(0), NonterminalToken)

			If TypeOf (falseStatement.Tokens(0)) Is TerminalToken Then
				tNode = DirectCast(falseStatement.Tokens(0), TerminalToken)
				fileInfo = codeGen.ParserResult.PreOutput.GetFileInfo(tNode.Location.LineNr)
				falseStatement.Tokens(0) = New TerminalToken(tNode.Symbol, tNode.Text, New Location(tNode.Location))
			End If
			If TypeOf falseStatement.Tokens(falseStatement.Tokens.Length - 1) Is NonterminalToken Then
				falseStatement.Tokens(falseStatement.Tokens.Length - 1).UserObject = falseStatement.Tokens(falseStatement.Tokens.Length - 1).UserObject - 2
			End If

			' false-part
			codeGen.DispatchNonterminal(e.Tokens(7))

			codeGen.EncodeBranch(fixpoint)
		End Sub

		''' <summary>
		''' Returns False for rules that have a block form, so that EncodeConditional passes them to
		''' EncodeBlock.
		''' </summary>
		Private Function EncodeSingleStatement(ByVal e As NonterminalToken, ByVal StartLabel As BranchFixup) As Boolean
			Select Case e.Rule.Id
				Case RuleConstants.Rule_Ifstm_If_Then
					EncodeCompareThen(e, StartLabel)
				Case RuleConstants.Rule_Ifstm_If_Then_Else
					EncodeCompareThenElse(e, StartLabel)
				Case RuleConstants.Rule_Ifstm_If_Bit_Then
					EncodeBitThen(e, StartLabel)
				Case RuleConstants.Rule_Ifstm_If_Bit_Then_Else
					EncodeBitThenElse(e, StartLabel)
				Case RuleConstants.Rule_Ifstm_If_Not_Bit_Then
					EncodeNotBitThen(e, StartLabel)
				Case RuleConstants.Rule_Ifstm_If_Not_Bit_Then_Else
					EncodeNotBitThenElse(e, StartLabel)
				Case Else
					Return False
			End Select

			Return True
		End Function


		''' <summary>
		''' Walks the block from Tokens(4) onward. Each else/elseif child resolves the previous
		''' StartLabel and, for 142 to 144, builds a new condition and label. Returns True only when
		''' debug info cannot be built.
		''' </summary>
		Private Function EncodeBlock(ByRef e As NonterminalToken, ByRef StartLabel As BranchFixup, ByVal BlockendFixups As List(Of BranchFixup), ByVal cond As CompareCondition) As Boolean

			Dim nttok As NonterminalToken
			Dim msg As String

			' statement block
			Dim i = 4
			Do While e IsNot Nothing

				If TypeOf e.Tokens(i) Is NonterminalToken Then

					nttok = DirectCast(e.Tokens(i), NonterminalToken)
					Select Case nttok.Rule.Id
						Case RuleConstants.Rule_Ifblocks_Elseif_Then, RuleConstants.Rule_Ifblocks_Elseif_Bit_Then, RuleConstants.Rule_Ifblocks_Elseif_Not_Bit_Then, RuleConstants.Rule_Ifblocks_Else
							' end-of-block
							Dim tTok As TerminalToken = TryCast(e.Tokens(0), TerminalToken)
							Dim tLoc As Location = tTok.Location
							Dim posinfo As Bridalio.Shared.Text.BxRawTextPosition = tTok.Location.ToExactRawPosition()

							' save end-of-block for later fixup
							Dim endblock As New BranchFixup(BranchKind.BranchKind.Absolute, codeGen.Segment.CursorPosition() + 1, posinfo)
							BlockendFixups.Add(endblock)
							Try
								' no code here
								codeGen.DebugInfo.Add(New DebugInfoEntry(codeGen.Segment.CursorPosition(),
										   tLoc.OriginalFilePath,
										   0, 0, 0,
										   True, True, True, True))
								' add block for goto instruction
								codeGen.Segment.LoadContent(New Byte() {2, 0, 0})
							Catch ex As ArgumentOutOfRangeException
								msg = ErrorMessages.CommunityMemoryWarning
								codeGen.AddError(msg, tTok.Location)
							Catch ex As CodedException
								msg = ErrorMessages.OverwritingMemoryError
								codeGen.AddError(msg, tTok.Location)
							End Try

							' set label for endblock instruction
							codeGen.EncodeBranch(StartLabel)
							' Cleared because a block without its own condition leaves no pending
							' false-branch, and EncodeConditional only resolves StartLabel when it
							' is not Nothing.
							StartLabel = Nothing

							' set nttok, next nt-token
							e = DirectCast(e.Tokens(i), NonterminalToken)
							' Scanning restarts inside the end-of-block child; the increment below
							' moves i to 1, so that child's leading terminal is skipped.
							i = 0

							If codeGen.EmitDebugInfo Then
								Dim tNode = DirectCast(e.Tokens(0), TerminalToken)
								Dim lnr As Integer = tNode.Location.LineNr
								Dim origLnr As Integer = tTok.Location.OriginalLineNumber
								Dim column As Integer = tNode.Location.ColumnNr
								Dim file As String = tTok.Location.OriginalFilePath
								Dim length As Integer
								Dim isStmtBegin As Boolean = False
								Select Case e.Rule.Id
									Case RuleConstants.Rule_Ifblocks_Else
										length = CInt(e.Tokens(1).UserObject - column)

									Case RuleConstants.Rule_Ifblocks_Elseif_Bit_Then
										length = CInt(e.Tokens(4).UserObject - column)
										isStmtBegin = True

									Case RuleConstants.Rule_Ifblocks_Elseif_Then, RuleConstants.Rule_Ifblocks_Elseif_Not_Bit_Then
										length = CInt(e.Tokens(5).UserObject - column)
										isStmtBegin = True

									Case Else
										msg = ErrorMessages.AsmError100
										codeGen.AddError(msg, tTok.Location)
										' Returning True makes EncodeConditional skip resolving
										' StartLabel and the block-end fixups.
										Return True
								End Select
								codeGen.DebugInfo.Add(New DebugInfoEntry(codeGen.Segment.CursorPosition(),
														file, origLnr, column, length, isStmtBegin, True, False, False))
							End If

							Select Case e.Rule.Id
								Case RuleConstants.Rule_Ifblocks_Elseif_Then, RuleConstants.Rule_Ifblocks_Elseif_Bit_Then, RuleConstants.Rule_Ifblocks_Elseif_Not_Bit_Then
									' Boolean ausdrucksvariable besorgen für die reset bedingung (muss von compare_nt komen)
									cond = GetCondition(e)
									Try
										' generate code for compare_nt

										StartLabel = codeGen.Writer.Resolve(cond)
									Catch ex As ArgumentException
										msg = ErrorMessages.AsmError002
										codeGen.AddError(msg, tTok.Location)
										StartLabel = New BranchFixup(BranchKind.BranchKind.Absolute, 0, posinfo)
									End Try

							End Select

						Case RuleConstants.Rule_Ifstm_If_Then_End_If, RuleConstants.Rule_Ifstm_If_Then, RuleConstants.Rule_Ifstm_If_Then_Else, RuleConstants.Rule_Ifstm_If_Bit_Then_End_If, RuleConstants.Rule_Ifstm_If_Bit_Then, RuleConstants.Rule_Ifstm_If_Bit_Then_Else, RuleConstants.Rule_Ifstm_If_Not_Bit_Then_End_If, RuleConstants.Rule_Ifstm_If_Not_Bit_Then, RuleConstants.Rule_Ifstm_If_Not_Bit_Then_Else
							' Nested conditionals inside a block are encoded recursively, each
							' with its own fixups.
							EncodeConditional(nttok, True)

						Case Else
							codeGen.DispatchNonterminal(e.Tokens(i))
					End Select
				End If

				i += 1
				If i >= e.Tokens.Length Then e = Nothing
			Loop

			Return False
		End Function


		''' <summary>
		''' Layout: the condition with StartLabel, then the then part, then optional else parts. All
		''' block-end gotos are resolved at the end.
		''' </summary>
		Private Sub EncodeConditional(ByVal e As NonterminalToken, Optional ByVal reset As Boolean = False)
			Dim StartLabel As BranchFixup

			' EncodeBlock takes e ByRef and leaves it Nothing when it finishes, so the original
			' statement is kept here for the closing debug entry.
			Dim whileStmt As NonterminalToken = e

			' List with fixups for endblock-symbol
			Dim BlockendFixups As New List(Of BranchFixup)

			AddConditionDebugInfo(e)

			Dim exp As CompareCondition = GetCondition(e)

			Dim tnode As TerminalToken = TryCast(e.Tokens(0), TerminalToken)
			Dim loc As Location = tnode.Location
			Dim posinfo As Bridalio.Shared.Text.BxRawTextPosition = tnode.Location.ToExactRawPosition()
			Dim msg As String
			Try
				' Boolean ausdrucksvariable besorgen für die reset bedingung (muss von compare_nt komen)
				StartLabel = codeGen.Writer.Resolve(exp)
			Catch ex As ArgumentException
				msg = ErrorMessages.AsmError002
				codeGen.AddError(msg, tnode.Location)
				' A placeholder label at position 0 lets encoding continue after the error has
				' been recorded.
				StartLabel = New BranchFixup(BranchKind.BranchKind.Absolute, 0, posinfo)
			Catch ex As CodedException
				msg = ErrorMessages.OverwritingMemoryError
				codeGen.AddError(msg, tnode.Location)
				StartLabel = New BranchFixup(BranchKind.BranchKind.Absolute, 0, posinfo)
			End Try

			If EncodeSingleStatement(e, StartLabel) Then
				Return
			ElseIf EncodeBlock(e, StartLabel, BlockendFixups, exp) Then
				Return
			ElseIf StartLabel IsNot Nothing Then
				' append StartLabel without instruction after statement-block if it is a compare_nt
				codeGen.EncodeBranch(StartLabel)
			End If

			' set label for endblock-fixups
			Dim i As Integer
			For i = 0 To BlockendFixups.Count - 1
				codeGen.EncodeBranch(BlockendFixups.Item(i))
			Next

			If codeGen.EmitDebugInfo Then
				Dim sToken As TerminalToken
				Dim startlnr As Integer, column As Integer, origFilePath As String
				Dim length As Integer = -1
				Dim index As Integer

				' The index is the position of the closing keyword in each block rule;
				' single-statement rules add no entry.
				Select Case whileStmt.Rule.Id
					Case RuleConstants.Rule_Ifstm_If_Then_End_If, RuleConstants.Rule_Ifstm_If_Not_Bit_Then_End_If
						index = 8
					Case RuleConstants.Rule_Ifstm_If_Bit_Then_End_If
						index = 7
					Case RuleConstants.Rule_Ifstm_If_Then, RuleConstants.Rule_Ifstm_If_Then_Else, RuleConstants.Rule_Ifstm_If_Bit_Then, RuleConstants.Rule_Ifstm_If_Bit_Then_Else
						' no debug info
						Return
					Case Else
						Return
				End Select

				sToken = DirectCast(whileStmt.Tokens(index), TerminalToken)
				startlnr = sToken.Location.OriginalLineNumber
				column = sToken.Location.OriginalColumnNumber
				origFilePath = sToken.Location.OriginalFilePath
				' The span runs from the token at index to the end of the next token. For example,
				' a start at column 5 and a next token at column 12 with text "end" give 12 + 3 -
				' 5 = 10.
				length = CType(whileStmt.Tokens(index + 1), TerminalToken).Location.ColumnNr + CType(whileStmt.Tokens(index + 1), TerminalToken).Text.Length - CType(whileStmt.Tokens(index), TerminalToken).Location.ColumnNr
				If length = -1 Then
					Throw New NotSupportedException(StringTable.BtLA6NloY6(4234))
				End If

				codeGen.DebugInfo.Add(New DebugInfoEntry(codeGen.Segment.CursorPosition(), origFilePath, startlnr, column, length, False, False, False, False))
			End If
		End Sub

	End Class
End Namespace
