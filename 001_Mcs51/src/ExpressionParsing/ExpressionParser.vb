Imports GoldParser
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Localizer.StringProvider

Namespace ExpressionParsing
''' <summary>
''' Evaluates the expression text of one fixup entry to an integer constant. Each call replaces the
''' parser and the position fields, so calls on one instance must not overlap.
''' </summary>
Class ExpressionParser

	Private codeGen As CodeGenerator

	Private currentParser As GoldParser.Parser
	Private expressionGrammar As GoldParser.Grammar

	Private lineOffset As Integer
	Private columnStart As Integer

	Private lineLast As Integer
	Private columnLast As Integer

	Private tokenLen As Integer


	Private ReadOnly Property FileName As String
		Get
			Return currentParser.FilePath
		End Get
	End Property

#Region "CTOR"

	Public Sub New(ByVal cg As CodeGenerator)

		InitParserAndGrammar()

		Me.codeGen = cg

	End Sub


	' Initialize the grammar with its set of tables
	Private Sub InitParserAndGrammar()

		' The stream is disposed as soon as the Grammar constructor returns, so the grammar must
		' read all its tables there. It is loaded once per instance and shared by every Evaluate
		' call.
		Using rs = New System.IO.MemoryStream(My.Resources.PostExpressionGrammatik_v1_3, False)

			Using reader = New IO.BinaryReader(rs)

				expressionGrammar = New GoldParser.Grammar(reader)

			End Using
		End Using

	End Sub

#End Region


#Region "Token Handler"

	''' <summary>
	''' Nothing to do here; Evaluate reads the result from TokenSyntaxNode after the loop.
	''' </summary>
	Private Sub HandleAccept()
	End Sub

	Private Sub HandleCommentBlockRead()
		Throw New NotSupportedException
	End Sub

	Private Sub HandleCommentError()
		Debugger.Break()
	End Sub

	Private Sub HandleCommentLine()
		Debugger.Break()
	End Sub

	Private Sub HandleEmpty()
		Debugger.Break()
	End Sub

	Private Sub HandleInternalError()
		Debugger.Break()
	End Sub

	Private Sub HandleLexicalError()
		HandleInvalidToken()
	End Sub

	Private Sub HandleNotLoadedError()
		Debugger.Break()
	End Sub

	Private Sub HandleInvalidToken()

		Dim message As String = Strings.Assembler.ErrorsWarningsMessages.AsmError000

		' Places the error at the last token read, shifted by where the expression starts in the
		' source.
		codeGen.ErrorList.Add(FileName, lineOffset + lineLast, columnStart + columnLast, message)

	End Sub

#End Region

#Region "Reduction Handlers"


	Private Function CreateValueNode(ByVal first As SyntaxNode, ByVal last As SyntaxNode, ByVal value As Integer) As ValueNode

		' The node text is cut from the parsed line, from the first node's start to the last
		' node's end. Example: first.Column 12 with columnStart 10 gives start 2. last.Column 14
		' with one-character text gives 5, which stays under the cap on a 20-character line, so
		' the slice is 3 characters. Substring throws ArgumentOutOfRangeException if the end
		' falls before the start.
		Dim start As Integer = Math.Max(first.Column - columnStart, 0)
		Dim endR As Integer = Math.Min(last.Column - columnStart + last.Text.Length, currentParser.LineText.Length)
		Dim nodeText As String = currentParser.LineText.Substring(start, endR - start)

		' The merged node takes its file, line and column from the first node.
		Return New ValueNode(nodeText, first.FileName, first.Line, first.Column, value)

	End Function

	Private Sub HandleReductionC69()

		Select Case currentParser.ReductionRule.Definition

			Case ResourceStrings.StringTable.GetString(12042)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(12064)

				Dim byteNode As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(0), ValueNode)
				Dim bitNode As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(2), ValueNode)

				Dim bitNumber As Integer

				' On ArgumentOutOfRangeException the error is recorded at the byte operand and
				' bitNumber keeps its default 0.
				Try
					bitNumber = Expression.CalculateBitNumber(byteNode.Value, bitNode.Value)
				Catch ex As ArgumentOutOfRangeException

					Dim message As String = Strings.Assembler.ErrorsWarningsMessages.AsmError021

					codeGen.ErrorList.Add(FileName, byteNode.Line, byteNode.Column, message)

				End Try

				' Reached on both paths, so after an out-of-range error a node with value 0 is
				' still produced and parsing goes on.
				currentParser.TokenSyntaxNode = CreateValueNode(byteNode, bitNode, bitNumber)

			Case Else
				If currentParser.ReductionRule.Index = 15 Then
					currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)
				End If
		End Select

	End Sub

	Private Sub HandleReductionC70()

		Select Case currentParser.ReductionRule.Definition

			Case ResourceStrings.StringTable.GetString(12116)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(12138)

				Dim left As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(0), ValueNode)
				Dim right As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(2), ValueNode)
				Dim op As SyntaxNode = DirectCast(currentParser.GetReductionSyntaxNode(1), SyntaxNode)

				If op.Text = ResourceStrings.StringTable.GetString(12208) OrElse
					op.Text = ResourceStrings.StringTable.GetString(12218) Then

					' Each operator is accepted under either of two texts.
					currentParser.TokenSyntaxNode = CreateValueNode(left, right, left.Value And right.Value)

				ElseIf op.Text = ResourceStrings.StringTable.GetString(12236) OrElse
						   op.Text = ResourceStrings.StringTable.GetString(12244) Then

					currentParser.TokenSyntaxNode = CreateValueNode(left, right, left.Value Or right.Value)

				ElseIf op.Text = ResourceStrings.StringTable.GetString(12260) OrElse
						   op.Text = ResourceStrings.StringTable.GetString(12270) Then

					currentParser.TokenSyntaxNode = CreateValueNode(left, right, left.Value Xor right.Value)

				End If

			Case Else
				Debugger.Break()
		End Select

	End Sub


	Private Sub HandleReductionC66()

		Select Case currentParser.ReductionRule.Definition

			Case ResourceStrings.StringTable.GetString(12286)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(12308)

				Dim left As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(0), ValueNode)
				Dim right As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(2), ValueNode)
				Dim op As SyntaxNode = DirectCast(currentParser.GetReductionSyntaxNode(1), SyntaxNode)

				If op.Text = ResourceStrings.StringTable.GetString(12380) OrElse
					op.Text = ResourceStrings.StringTable.GetString(12390) Then

					currentParser.TokenSyntaxNode = CreateValueNode(left, right, left.Value And right.Value)

				ElseIf op.Text = ResourceStrings.StringTable.GetString(12408) OrElse
						   op.Text = ResourceStrings.StringTable.GetString(12416) Then

					currentParser.TokenSyntaxNode = CreateValueNode(left, right, left.Value Or right.Value)

				End If

			Case Else
				Throw New NotSupportedException
		End Select

	End Sub

	Private Sub HandleReductionC67()

		Select Case currentParser.ReductionRule.Definition

			Case ResourceStrings.StringTable.GetString(12432)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(12458)

				Dim operand As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(1), ValueNode)
				Dim op As SyntaxNode = DirectCast(currentParser.GetReductionSyntaxNode(0), SyntaxNode)

				' Not is a bitwise complement on a 32-bit Integer, not a logical negation, so 5
				' becomes -6.
				currentParser.TokenSyntaxNode = CreateValueNode(op, operand, Not operand.Value)

			Case Else
				Debugger.Break()
		End Select

	End Sub

	Private Sub HandleReductionC79()

		Select Case currentParser.ReductionRule.Definition

			Case ResourceStrings.StringTable.GetString(12492)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(12520)

				Dim left As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(0), ValueNode)
				Dim op As SyntaxNode = DirectCast(currentParser.GetReductionSyntaxNode(1), SyntaxNode)
				Dim right As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(2), ValueNode)

				If op.Text = ResourceStrings.StringTable.GetString(12606) Then

					' A shift on an Integer uses only the low five bits of the count, so 1 << 33
					' gives 2. >> keeps the sign, so -8 >> 1 gives -4.
					currentParser.TokenSyntaxNode = CreateValueNode(left, right, left.Value >> right.Value)

				ElseIf op.Text = ResourceStrings.StringTable.GetString(12614) Then

					' The same five-bit count rule applies here: 1 << 32 gives 1, not 0.
					currentParser.TokenSyntaxNode = CreateValueNode(left, right, left.Value << right.Value)

				End If

			Case Else
				Debugger.Break()
		End Select

	End Sub

	Private Sub HandleReductionC80()

		Select Case currentParser.ReductionRule.Definition

			Case ResourceStrings.StringTable.GetString(12622)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(12644)

				Dim left As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(0), ValueNode)
				Dim right As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(2), ValueNode)

				' Only the left value is kept; the right operand contributes text only. The text
				' is joined directly rather than cut from the line as CreateValueNode does.
				currentParser.TokenSyntaxNode = New ValueNode(left.Text & right.Text, left.FileName, left.Line, left.Column, left.Value)

			Case Else
				Throw New NotSupportedException
		End Select

	End Sub

	Private Sub HandleReductionC81()

		Select Case currentParser.ReductionRule.Definition

			Case ResourceStrings.StringTable.GetString(12696)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(12726)

				Dim left As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(0), ValueNode)
				Dim op As SyntaxNode = DirectCast(currentParser.GetReductionSyntaxNode(1), SyntaxNode)
				Dim right As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(2), ValueNode)

				If op.Text = ResourceStrings.StringTable.GetString(12806) Then

					currentParser.TokenSyntaxNode = CreateValueNode(left, right, left.Value + right.Value)

				ElseIf op.Text = ResourceStrings.StringTable.GetString(12812) Then

					currentParser.TokenSyntaxNode = CreateValueNode(left, right, left.Value - right.Value)

				Else
					Debugger.Break()
				End If

			Case Else
				Throw New NotSupportedException
		End Select

	End Sub

	Private Sub HandleReductionC76()

		Select Case currentParser.ReductionRule.Definition

			Case ResourceStrings.StringTable.GetString(12818)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(12842)

				Dim left As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(0), ValueNode)
				Dim op As SyntaxNode = DirectCast(currentParser.GetReductionSyntaxNode(1), SyntaxNode)
				Dim right As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(2), ValueNode)

				' Integer Mod by zero throws DivideByZeroException. The sign follows the left
				' operand, so -7 Mod 3 gives -1.
				currentParser.TokenSyntaxNode = CreateValueNode(left, right, left.Value Mod right.Value)

			Case Else
				Debugger.Break()
		End Select

	End Sub

	Private Sub HandleReductionC82()

		Select Case currentParser.ReductionRule.Definition

			Case ResourceStrings.StringTable.GetString(12902)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(12930)

				Dim left As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(0), ValueNode)
				Dim op As SyntaxNode = DirectCast(currentParser.GetReductionSyntaxNode(1), SyntaxNode)
				Dim right As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(2), ValueNode)

				If op.Text = ResourceStrings.StringTable.GetString(13014) Then

					' Integer * throws OverflowException past the Integer range unless integer
					' overflow checks are turned off for the project.
					currentParser.TokenSyntaxNode = CreateValueNode(left, right, left.Value * right.Value)

				ElseIf op.Text = ResourceStrings.StringTable.GetString(13020) Then

					' Integer division truncates toward zero, so 7 / 2 gives 3 and 5 / 2 gives 2.
					' A zero divisor is recorded as an error and the quotient keeps its default 0.
					Dim quotient As Integer
					If right.Value = 0 Then
						codeGen.ErrorList.Add(FileName, right.Line, right.Column, Strings.Assembler.ErrorsWarningsMessages.AsmError018)
					Else
						quotient = left.Value \ right.Value
					End If
					currentParser.TokenSyntaxNode = CreateValueNode(left, right, quotient)

				End If

			Case Else
				Debugger.Break()
		End Select

	End Sub

	Private Sub HandleReductionC65()

		Select Case currentParser.ReductionRule.Definition

			Case ResourceStrings.StringTable.GetString(13026)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case Else
				Throw New NotSupportedException

		End Select

	End Sub

	Private Sub HandleReductionC77()

		Select Case currentParser.ReductionRule.Definition

			Case ResourceStrings.StringTable.GetString(13052)

				Dim op As SyntaxNode = DirectCast(currentParser.GetReductionSyntaxNode(0), SyntaxNode)
				Dim operand As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(1), ValueNode)

				If op.Text = ResourceStrings.StringTable.GetString(13112) Then

					' Keeps bits 0 to 7: &H1234 gives &H34, and -1 gives &HFF.
					currentParser.TokenSyntaxNode = CreateValueNode(op, operand, operand.Value And &HFF)

				ElseIf op.Text = ResourceStrings.StringTable.GetString(13122) Then

					' Only bits 8 to 15 survive: &H12345 gives &H23. The shift binds tighter than
					' And, so the trailing mask applies to the shifted value.
					currentParser.TokenSyntaxNode = CreateValueNode(op, operand, (operand.Value And &HFF00) >> 8 And &HFF)

				Else
					Throw New NotSupportedException
				End If

			Case Else
				Throw New NotSupportedException
		End Select

	End Sub

	Private Sub HandleReductionC73()

		Select Case currentParser.ReductionRule.Definition

			Case ResourceStrings.StringTable.GetString(13134)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(13152)

				Dim left As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(0), ValueNode)
				Dim right As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(2), ValueNode)

				' Math.Pow works in Double and CInt rounds the result. 2 ^ 10 gives 1024, while 2
				' ^ -1 gives 0.5, which rounds to 0. Results beyond the Integer range throw
				' OverflowException.
				currentParser.TokenSyntaxNode = CreateValueNode(left, right, CInt(Math.Pow(left.Value, right.Value)))

			Case Else
				Throw New NotSupportedException
		End Select

	End Sub

	Private Sub HandleReductionC74()

		Select Case currentParser.ReductionRule.Definition

			Case ResourceStrings.StringTable.GetString(13210)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(13238)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(13258)
				Dim valueNode As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(0), ValueNode)
				currentParser.TokenSyntaxNode = valueNode

			Case ResourceStrings.StringTable.GetString(13264)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(1)

			Case ResourceStrings.StringTable.GetString(13308)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(13330)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(13354)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case Else
				Throw New NotSupportedException

		End Select

	End Sub

	Private Sub Handlec72Reduction()

		Select Case currentParser.ReductionRule.Definition

			Case ResourceStrings.StringTable.GetString(13360)
				Dim valueNode As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(0), ValueNode)
				currentParser.TokenSyntaxNode = valueNode

			Case Else
				Throw New NotSupportedException
		End Select

	End Sub

	Private Sub HandleReductionC71()

		Select Case currentParser.ReductionRule.Definition

			Case ResourceStrings.StringTable.GetString(13382)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case Else
				Throw New NotSupportedException

		End Select

	End Sub


	''' <summary>
	''' Dispatches on the rule name. Rules without their own handler pass their first child up
	''' unchanged.
	''' </summary>
	Private Sub HandleReduction()

		Select Case currentParser.ReductionRule.Name

			Case ResourceStrings.StringTable.GetString(13406)
				Me.Handlec72Reduction()

			Case ResourceStrings.StringTable.GetString(13426)
				HandleReductionC71()

			Case ResourceStrings.StringTable.GetString(13454)
				HandleReductionC74()

			Case ResourceStrings.StringTable.GetString(13472)
				HandleReductionC73()

			Case ResourceStrings.StringTable.GetString(13498)
				HandleReductionC65()

			Case ResourceStrings.StringTable.GetString(13526)
				HandleReductionC82()

			Case ResourceStrings.StringTable.GetString(13550)
				HandleReductionC76()

			Case ResourceStrings.StringTable.GetString(13580)
				HandleReductionC81()

			Case ResourceStrings.StringTable.GetString(13602)
				HandleReductionC80()

			Case ResourceStrings.StringTable.GetString(13630)
				HandleReductionC79()

			Case ResourceStrings.StringTable.GetString(13656)
				HandleReductionC67()

			Case ResourceStrings.StringTable.GetString(13678)
				HandleReductionC66()

			Case ResourceStrings.StringTable.GetString(13700)
				HandleReductionC70()

			Case ResourceStrings.StringTable.GetString(13722)
				HandleReductionC69()

			Case ResourceStrings.StringTable.GetString(13750)
				HandleReductionC77()

			Case ResourceStrings.StringTable.GetString(13780)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(13814)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(13846)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(13880)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(13916)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case ResourceStrings.StringTable.GetString(13946)
				currentParser.TokenSyntaxNode = currentParser.GetReductionSyntaxNode(0)

			Case Else

				If currentParser.ReductionRule.Index = 15 Then

					Dim stringNode As ValueNode = DirectCast(currentParser.GetReductionSyntaxNode(1), ValueNode)

					'Merge concat or string token
					currentParser.TokenSyntaxNode = New ValueNode(ResourceStrings.StringTable.GetString(13978) & stringNode.Text, stringNode.FileName, stringNode.Line, stringNode.Column - 1, stringNode.Value)

				Else
					Throw New NotSupportedException
				End If

		End Select

	End Sub
#End Region


#Region "Token"

	Private Sub HandleTokenRead()

		Select Case currentParser.TokenSymbol.Name

			Case ResourceStrings.StringTable.GetString(13984)
				Dim tokenText As String = currentParser.TokenText
				' Integer.Parse takes decimal text under the current culture. Text beyond the
				' Integer range is recorded as an error and num keeps its default 0.
				Dim num As Integer
				Try
					num = Integer.Parse(tokenText)
				Catch ex As OverflowException
					codeGen.ErrorList.Add(FileName, currentParser.LineNumber + lineOffset - 1, currentParser.TokenCharPosition + columnStart - 1, Strings.Assembler.ErrorsWarningsMessages.AsmError000)
				End Try

				currentParser.TokenSyntaxNode = New ValueNode(tokenText, Me.FileName, currentParser.LineNumber + lineOffset - 1, currentParser.TokenCharPosition + columnStart - 1, num)


			Case ResourceStrings.StringTable.GetString(14006)
				Dim tokenText As String = currentParser.TokenText
				Dim tokenString As String = currentParser.TokenString

				' Only symbols already resolved to a plain ExpressionValue are used. A symbol of
				' another type, or one still carrying its own PostExpression, throws instead of
				' being resolved here.
				If codeGen.ParserResult.Symboltable.Contains(tokenText) Then

					Dim val As ExpressionValue = TryCast(codeGen.ParserResult.Symboltable(tokenText), ExpressionValue)

					If val Is Nothing Then
						Throw New NotSupportedException
					End If

					If Not val.PostExpression Is Nothing Then
						Throw New NotSupportedException
					End If

					currentParser.TokenSyntaxNode = New ValueNode(tokenText, Me.FileName, currentParser.LineNumber + lineOffset - 1, currentParser.TokenCharPosition + columnStart - 1, val.Value)

				Else
					' An unknown symbol is reported and given the value 1, so the expression still
					' reduces to a result.
					Dim message As String = String.Format(Strings.Assembler.ErrorsWarningsMessages.unknownIdentiferX, tokenText)
					Dim lastTokenString As String = currentParser.TokenString
					Dim lastSymbol As GoldParser.Symbol = currentParser.TokenSymbol
					Dim lastSyntaxNode As Object = currentParser.TokenSyntaxNode

					codeGen.ErrorList.Add(FileName, lineOffset + currentParser.LineNumber - 1, columnStart, message)

					currentParser.TokenSyntaxNode = New ValueNode(tokenText, Me.FileName, lineOffset + currentParser.LineNumber, columnStart + currentParser.CharPosition - 1, 1)
				End If


			Case ResourceStrings.StringTable.GetString(14030)
				' The value comes from tokenLen, which holds the entry's LineNumber, not from the
				' token text.
				currentParser.TokenSyntaxNode = New ValueNode(currentParser.TokenText, Me.FileName, lineOffset + currentParser.LineNumber, columnStart + currentParser.CharPosition - 1, tokenLen)

			Case ResourceStrings.StringTable.GetString(14036)
				currentParser.TokenSyntaxNode = New ValueNode(currentParser.TokenText, Me.FileName, lineOffset + currentParser.LineNumber, columnStart + currentParser.CharPosition - 1, &HE0)

			Case ResourceStrings.StringTable.GetString(14042), ResourceStrings.StringTable.GetString(14052), ResourceStrings.StringTable.GetString(14058),
				 ResourceStrings.StringTable.GetString(14064), ResourceStrings.StringTable.GetString(14070)
				currentParser.TokenSyntaxNode = New SyntaxNode(currentParser.TokenText, Me.FileName, lineOffset + currentParser.LineNumber, columnStart + currentParser.CharPosition - 1)

			Case ResourceStrings.StringTable.GetString(14076), ResourceStrings.StringTable.GetString(14082)
				currentParser.TokenSyntaxNode = New SyntaxNode(currentParser.TokenText, Me.FileName, lineOffset + currentParser.LineNumber, columnStart + currentParser.CharPosition - 1)

			Case ResourceStrings.StringTable.GetString(14088), ResourceStrings.StringTable.GetString(14094),
				 ResourceStrings.StringTable.GetString(14100), ResourceStrings.StringTable.GetString(14108)
				currentParser.TokenSyntaxNode = New SyntaxNode(currentParser.TokenText, Me.FileName, lineOffset + currentParser.LineNumber, columnStart + currentParser.CharPosition - 1)

			Case ResourceStrings.StringTable.GetString(14116), ResourceStrings.StringTable.GetString(14126),
				 ResourceStrings.StringTable.GetString(14138), ResourceStrings.StringTable.GetString(14148)
				currentParser.TokenSyntaxNode = New SyntaxNode(currentParser.TokenText, Me.FileName, lineOffset + currentParser.LineNumber, columnStart + currentParser.CharPosition - 1)

			Case ResourceStrings.StringTable.GetString(14158), ResourceStrings.StringTable.GetString(14166), ResourceStrings.StringTable.GetString(14176)
				' The text is upper-cased so later comparisons on the node text see one spelling
				' whatever case the source used.
				currentParser.TokenSyntaxNode = New SyntaxNode(currentParser.TokenText.ToUpper, Me.FileName, lineOffset + currentParser.LineNumber, columnStart + currentParser.CharPosition - 1)

			Case ResourceStrings.StringTable.GetString(14182)
				currentParser.TokenSyntaxNode = New SyntaxNode(currentParser.TokenText.ToUpper, Me.FileName, lineOffset + currentParser.LineNumber, columnStart + currentParser.CharPosition - 1)

			Case ResourceStrings.StringTable.GetString(14192)
				currentParser.TokenSyntaxNode = New SyntaxNode(currentParser.TokenText.ToUpper, Me.FileName, lineOffset + currentParser.LineNumber, columnStart + currentParser.CharPosition - 1)


			Case Else

				Throw New NotSupportedException

		End Select

		' Records the last token's position, which HandleInvalidToken uses to place a syntax
		' error. Evaluate does not reset these fields, so before the first token they still hold
		' the previous expression's values.
		lineLast = currentParser.LineNumber - 1
		columnLast = currentParser.CharPosition - 1

	End Sub

#End Region


#Region "Main Parser Control Logic"

	Public Function Evaluate(ByVal argument As FixupModel.FixupEntry) As ExpressionValue

		' The text parsed is the entry's SymbolName. Displacement and ColumnOffset below place it
		' within its source line, so every node position is absolute.
		currentParser = New GoldParser.Parser(New System.IO.StringReader(argument.SymbolName()), Me.expressionGrammar, argument.SourceText(), argument.Displacement())
		currentParser.TrimReductions = True

		lineOffset = argument.Displacement() 'The line of the start of the parsed string
		columnStart = argument.BeginIndex() 'The column of the start of the parsed string
		tokenLen = argument.LineNumber()

		Dim done As Boolean = False

		' Only Accept, LexicalError and SyntaxError end the loop; every other message goes to its
		' handler and parsing resumes.
		While Not done

			Dim response As GoldParser.ParseMessage = currentParser.Parse()

			Select Case response

				Case ParseMessage.Accept
					HandleAccept()
					done = True

				Case ParseMessage.CommentBlockRead
					HandleCommentBlockRead()

				Case ParseMessage.CommentError
					HandleCommentError()

				Case ParseMessage.CommentLineRead
					HandleCommentLine()

				Case ParseMessage.Empty
					HandleEmpty()

				Case ParseMessage.InternalError
					HandleInternalError()

				Case ParseMessage.LexicalError
					HandleLexicalError()
					done = True

				Case ParseMessage.NotLoadedError
					HandleNotLoadedError()

				Case ParseMessage.Reduction
					HandleReduction()

				Case ParseMessage.TokenRead
					HandleTokenRead()

				Case ParseMessage.SyntaxError
					' The error is recorded and parsing stops. The node read last is still
					' examined after the loop.
					HandleInvalidToken()
					done = True

			End Select
		End While

		' After Accept this is the node of the final reduction. After a syntax error it is the
		' last node read, so a partial value can come back alongside the error.
		Dim result As ValueNode = TryCast(currentParser.TokenSyntaxNode, ValueNode)

		If result Is Nothing Then
			Dim message As String = Strings.Assembler.ErrorsWarningsMessages.AsmError101

			codeGen.ErrorList.Add(argument.SourceText(), argument.Displacement(), argument.BeginIndex(), message)

			' A missing value still returns a constant 1 so the caller always gets an
			' ExpressionValue; the error is already in the list.
			Return New ExpressionValue(ExpressionType.Constant, 1, ResourceStrings.StringTable.GetString(14198), Nothing)
		End If

		Return New ExpressionValue(ExpressionType.Constant, result.Value, result.Text, Nothing)

	End Function

#End Region


#Region "Calculation"

	Private Function Evaluate(ByVal nonterm As Bridalio.Parser.NonterminalToken) As Object

		Dim result As Object = Nothing

		Try

			If nonterm.Tokens.Length = 1 Then
				' A single token: return the value of its expression

				result = nonterm.Tokens(0).UserObject

			ElseIf nonterm.Rule.Id = 14 Then

				result = Expression.EvaluateBitExpression(DirectCast(nonterm.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterm.Tokens(2).UserObject, ExpressionValue))

			ElseIf nonterm.Rule.Id = 17 Then

				Dim nonterminalExpression As Bridalio.Parser.NonterminalToken = DirectCast(nonterm.Tokens(1), Bridalio.Parser.NonterminalToken)

				'Special case xor sign
				If nonterminalExpression.Rule.Id = 13 Then
					result = Expression.EvaluateXorExpression(DirectCast(nonterm.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterm.Tokens(2).UserObject, ExpressionValue))
				Else
					result = Expression.EvaluateBitExpression(DirectCast(nonterm.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterm.Tokens(2).UserObject, ExpressionValue))
				End If

			ElseIf nonterm.Rule.Id = 19 Then
				result = Expression.EvaluateAndExpression(DirectCast(nonterm.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterm.Tokens(2).UserObject, ExpressionValue))

			ElseIf nonterm.Rule.Id = 21 Then
				result = Expression.EvaluateNotExpression(DirectCast(nonterm.Tokens(1).UserObject, ExpressionValue))

			ElseIf nonterm.Rule.Id = 23 Then

				Dim nonterminal As Bridalio.Parser.NonterminalToken = DirectCast(nonterm.Tokens(1), Bridalio.Parser.NonterminalToken)

				If nonterminal.Rule.Id = 7 Then
					result = Expression.EvaluateLShiftExpression(DirectCast(nonterm.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterm.Tokens(2).UserObject, ExpressionValue))
				Else
					result = Expression.EvaluateRShiftExpression(DirectCast(nonterm.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterm.Tokens(2).UserObject, ExpressionValue))
				End If

			ElseIf nonterm.Rule.Id = 25 Then
				result = Expression.EvaluateConcatExpression(DirectCast(nonterm.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterm.Tokens(2).UserObject, ExpressionValue))

			ElseIf nonterm.Rule.Id = 27 Then

				Dim nonterminal As Bridalio.Parser.NonterminalToken = DirectCast(nonterm.Tokens(1), Bridalio.Parser.NonterminalToken)

				If nonterminal.Rule.Id = 5 Then
					result = Expression.EvaluatePlusExpression(DirectCast(nonterm.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterm.Tokens(2).UserObject, ExpressionValue))
				Else
					result = Expression.EvaluateMinusExpression(DirectCast(nonterm.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterm.Tokens(2).UserObject, ExpressionValue))
				End If

			ElseIf nonterm.Rule.Id = 29 Then
				result = Expression.EvaluateModExpression(DirectCast(nonterm.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterm.Tokens(2).UserObject, ExpressionValue))

			ElseIf nonterm.Rule.Id = 31 Then

				Dim nonterminal As Bridalio.Parser.NonterminalToken = DirectCast(nonterm.Tokens(1), Bridalio.Parser.NonterminalToken)
				If nonterminal.Rule.Id = 3 Then
					result = Expression.EvaluateMultExpression(DirectCast(nonterm.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterm.Tokens(2).UserObject, ExpressionValue))
				Else
					result = Expression.EvaluateDivExpression(DirectCast(nonterm.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterm.Tokens(2).UserObject, ExpressionValue))
				End If

			ElseIf nonterm.Rule.Id = 33 Then

				Dim nonterminal As Bridalio.Parser.NonterminalToken = DirectCast(nonterm.Tokens(0), Bridalio.Parser.NonterminalToken)

				If nonterminal.Rule.Id = 1 Then
					result = Expression.EvaluateUnaryHighExpression(DirectCast(nonterm.Tokens(1).UserObject, ExpressionValue))
				Else
					result = Expression.EvaluateUnaryLowExpression(DirectCast(nonterm.Tokens(1).UserObject, ExpressionValue))
				End If

			ElseIf nonterm.Rule.Id = 35 Then
				result = Expression.EvaluateNegateExpression(DirectCast(nonterm.Tokens(1).UserObject, ExpressionValue))

			ElseIf nonterm.Rule.Id = 37 Then
				result = Expression.EvaluatePowerExpression(DirectCast(nonterm.Tokens(0).UserObject, ExpressionValue), DirectCast(nonterm.Tokens(2).UserObject, ExpressionValue))

			ElseIf nonterm.Rule.Id = 15 Then
				result = nonterm.Tokens(1).UserObject

			ElseIf nonterm.Rule.Id = 39 Then
				result = nonterm.Tokens(1).UserObject
			End If

		Catch ex As ArgumentException

			Dim terminal As Bridalio.Parser.TerminalToken = DirectCast(nonterm.Tokens(1), Bridalio.Parser.TerminalToken)
			Dim message As String = Strings.Assembler.ErrorsWarningsMessages.AsmError013
			codeGen.AddError(message, terminal.Location)

			'Default to zero
			result = New ExpressionValue(ExpressionType.BIT, 0, "", nonterm)
		End Try

		Return result

	End Function

#End Region


#Region "Nodes"

	''' <summary>
	''' Text and absolute source position of a token, already shifted by lineOffset and columnStart.
	''' Reduction handlers cast operand children to ValueNode, so an operand that is only a
	''' SyntaxNode fails with InvalidCastException.
	''' </summary>
	Private Class SyntaxNode

		Public FileName As String
		Public Text As String
		Public Line As Integer
		Public Column As Integer

		Public Sub New(ByVal str As String, ByVal file As String, ByVal line As Integer, ByVal column As Integer)

			Me.FileName = file
			Me.Text = str
			Me.Line = line
			Me.Column = column

		End Sub

	End Class

	''' <summary>
	''' Adds the integer value that operands and reduced expressions carry up the tree.
	''' </summary>
	Private Class ValueNode
		Inherits SyntaxNode

		Public Value As Integer

		Public Sub New(ByVal str As String, ByVal file As String, ByVal line As Integer, ByVal column As Integer, ByVal val As Integer)

			MyBase.New(str, file, line, column)
			Me.Value = val

		End Sub

	End Class

#End Region

End Class
End Namespace
