Imports Bridalio.Shared.Text
Imports Bridalio.Shared.Language
Imports System.IO

Public Class BxPreprocessor

    ''' <summary>
    ''' Evaluates a preprocessor condition by recursive descent over a linked token list. Each Parse
    ''' level takes the current node ByRef, consumes what it recognizes, and leaves the node on the
    ''' first token it cannot use, so the caller sees how far the expression reached. Levels run
    ''' from ParseConditional, with the lowest precedence, down to ParsePrimary, in C operator
    ''' order. Errors go to the compiler's error list and parsing continues with a best-effort
    ''' value; only an ArithmeticException escaping a level aborts the whole evaluation.
    ''' </summary>
    Private Class ExpressionEvaluator
        ''' <summary>
        ''' Operator sets are space-separated strings. The levels that test membership Split them,
        ''' using the default delimiter of a space, into arrays held in Static locals. The split
        ''' therefore happens once, and Array.IndexOf compares whole token texts.
        ''' </summary>
        Private Const MultiplicativeOperators As String = "* / %"
        Private Const UnaryOperators As String = "++ -- & * + - ~ !"
        Private Const RelationalOperators As String = "< > <= >="
        ''' <summary>
        ''' Back-reference used by the "defined" handling and by ParsePrimary to look up and expand
        ''' macros.
        ''' </summary>
        Private owner As BxPreprocessor
        Public Sub New(ByVal preprocessor As BxPreprocessor)
            owner = preprocessor
        End Sub
        ''' <summary>
        ''' Advances the ByRef node past whitespace tokens, stopping at the first other token or at
        ''' Nothing when the list ends.
        ''' </summary>
        Private Shared Sub SkipWhitespace(ByRef node As LinkedListNode(Of BxToken))
            While node IsNot Nothing AndAlso node.Value.ID = BxTokenID.Whitespace
                node = node.Next
            End While
        End Sub
        ''' <summary>
        ''' Matches only a punctuation token whose text equals the given text exactly. A
        ''' "&amp;&amp;" token never satisfies a test for "&amp;", and a Nothing node at the end of
        ''' the list is simply no match.
        ''' </summary>
        Private Shared Function IsPunctuation(ByVal node As LinkedListNode(Of BxToken), ByVal text As String) As Boolean
            If node Is Nothing OrElse node.Value.ID <> BxTokenID.Punctuation OrElse node.Value.Text <> text Then Return False
            Return True
        End Function
        ''' <summary>
        ''' Returns False with value 0 for an empty list, and False when an ArithmeticException
        ''' escapes the parse. Errors reported through the error list still return True with
        ''' whatever value was computed. Tokens left after the parsed expression are not examined
        ''' here.
        ''' </summary>
        Public Function TryEvaluate(ByVal tokens As BxTokenList, ByRef value As Integer) As Boolean
            Dim success As Boolean = True
            ' The whitespace is cut from the caller's own list before the emptiness test, so a
            ' line holding only blanks counts as empty.
            tokens.CutAllWhiteSpaces()
            If tokens.Count = 0 Then
                value = 0
                Return False
            End If
            Dim node As LinkedListNode(Of BxToken) = tokens.First
            Try
                ' value is assigned only if parsing completes; when an exception is caught, the
                ' caller's variable keeps what it held before.
                value = ParseExpression(node)
            Catch ex As ArithmeticException
                success = False
            End Try
            Return success
        End Function
        Public Function ParseExpression(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Return ParseConditional(node)
        End Function
        ''' <summary>
        ''' Evaluates "cond ? a : b" with both branches always parsed and computed. The false branch
        ''' is parsed by ParseConditional again, so "0 ? 1 : 0 ? 2 : 3" groups as 0 ? 1 : (0 ? 2 :
        ''' 3) and yields 3. A division by zero in the branch not chosen is still reported.
        ''' </summary>
        Private Function ParseConditional(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Dim result As Integer = ParseLogicalOr(node)
            If IsPunctuation(node, "?") Then
                Dim questionToken As BxToken = node.Value
                node = node.Next()
                ' The middle operand may be any full expression, including another conditional.
                Dim whenTrue As Integer = ParseExpression(node)
                If IsPunctuation(node, ":") Then
                    node = node.Next()
                    Dim whenFalse As Integer = ParseConditional(node)
                    If result <> 0 Then
                        result = whenTrue
                    Else
                        result = whenFalse
                    End If
                Else
                    ' Without ":", the error points at the "?" token, one token is skipped, and
                    ' the result stays the value of the condition.
                    BxCompiler.Singleton.ErrorList.Add(BxErrorID.ExpectedColonX, questionToken, BxErrorType.[Error])
                    If node IsNot Nothing Then node = node.Next()
                End If
            End If
            Return result
        End Function
        ''' <summary>
        ''' Left-associative loop whose result is normalized to 0 or 1, so 5 || 0 gives 1. The right
        ''' operand is parsed and evaluated even when the left is already nonzero.
        ''' </summary>
        Private Function ParseLogicalOr(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Dim result As Integer = ParseLogicalAnd(node)
            While IsPunctuation(node, "||")
                node = node.Next()
                Dim right As Integer = ParseLogicalAnd(node)
                If result <> 0 OrElse right <> 0 Then
                    result = 1
                Else
                    result = 0
                End If
            End While
            Return result
        End Function
        ''' <summary>
        ''' Normalizes to 0 or 1 like ParseLogicalOr: 2 &amp;&amp; 3 gives 1 and 2 &amp;&amp; 0
        ''' gives 0. Both sides are always evaluated.
        ''' </summary>
        Private Function ParseLogicalAnd(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Dim result As Integer = ParseBitwiseOr(node)
            While IsPunctuation(node, "&&")
                node = node.Next()
                Dim right As Integer = ParseBitwiseOr(node)
                If result = 0 OrElse right = 0 Then
                    result = 0
                Else
                    result = 1
                End If
            End While
            Return result
        End Function
        ''' <summary>
        ''' The bitwise levels nest "|" over "^" over "&amp;", so 6 | 1 &amp; 3 is 6 Or (1 And 3),
        ''' which is 7.
        ''' </summary>
        Private Function ParseBitwiseOr(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Dim result As Integer = ParseBitwiseXor(node)
            While IsPunctuation(node, "|")
                node = node.Next()
                Dim right As Integer = ParseBitwiseXor(node)
                result = result Or right
            End While
            Return result
        End Function
        ''' <summary>
        ''' Same loop shape as ParseBitwiseOr, one precedence step tighter; 5 ^ 3 gives 6.
        ''' </summary>
        Private Function ParseBitwiseXor(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Dim result As Integer = ParseBitwiseAnd(node)
            While IsPunctuation(node, "^")
                node = node.Next()
                Dim right As Integer = ParseBitwiseAnd(node)
                result = result Xor right
            End While
            Return result
        End Function
        ''' <summary>
        ''' "&amp;" binds tighter than "^" and "|" but looser than equality, so 1 &amp; 2 == 2 is 1
        ''' And (2 == 2), which is 1.
        ''' </summary>
        Private Function ParseBitwiseAnd(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Dim result As Integer = ParseEquality(node)
            While IsPunctuation(node, "&")
                node = node.Next()
                Dim right As Integer = ParseEquality(node)
                result = result And right
            End While
            Return result
        End Function
        ''' <summary>
        ''' Each comparison yields 0 or 1 and feeds the next one, left to right: 2 == 2 == 2 becomes
        ''' 1 == 2, which is 0.
        ''' </summary>
        Private Function ParseEquality(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Dim result As Integer = ParseRelational(node)
            While IsPunctuation(node, "!=") OrElse IsPunctuation(node, "==")
                Dim op As String = node.Value.Text
                node = node.Next()
                Dim right As Integer = ParseRelational(node)
                If op = "==" Then
                    If result = right Then
                        result = 1
                    Else
                        result = 0
                    End If
                ElseIf op = "!=" Then
                    If result <> right Then
                        result = 1
                    Else
                        result = 0
                    End If
                End If
            End While
            Return result
        End Function
        ''' <summary>
        ''' Chains like equality: 3 &lt; 2 &lt; 1 is evaluated as (3 &lt; 2) &lt; 1, that is 0 &lt;
        ''' 1, giving 1.
        ''' </summary>
        Private Function ParseRelational(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Dim result As Integer = ParseShift(node)
            Static relationalOps As String() = Split(RelationalOperators)
            ' The operator must be a punctuation token whose whole text is one of "<", ">", "<="
            ' or ">=".
            While node IsNot Nothing AndAlso node.Value.ID = BxTokenID.Punctuation AndAlso Array.IndexOf(relationalOps, node.Value.Text) >= 0
                Dim op As String = node.Value.Text
                node = node.Next()
                Dim right As Integer = ParseShift(node)
                If op = "<" Then
                    If result < right Then
                        result = 1
                    Else
                        result = 0
                    End If
                ElseIf op = ">" Then
                    If result > right Then
                        result = 1
                    Else
                        result = 0
                    End If
                ElseIf op = "<=" Then
                    If result <= right Then
                        result = 1
                    Else
                        result = 0
                    End If
                ElseIf op = ">=" Then
                    If result >= right Then
                        result = 1
                    Else
                        result = 0
                    End If
                End If
            End While
            Return result
        End Function
        ''' <summary>
        ''' Shifts use Visual Basic's Integer operators. "&gt;&gt;" is arithmetic, so -8 &gt;&gt; 1
        ''' gives -4. The shift count is masked to its low five bits, so 1 &lt;&lt; 33 gives 2.
        ''' </summary>
        Private Function ParseShift(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Dim result As Integer = ParseAdditive(node)
            While IsPunctuation(node, ">>") OrElse IsPunctuation(node, "<<")
                Dim op As String = node.Value.Text
                node = node.Next()
                Dim right As Integer = ParseAdditive(node)
                If op = ">>" Then
                    result = result >> right
                ElseIf op = "<<" Then
                    result = result << right
                End If
            End While
            Return result
        End Function
        ''' <summary>
        ''' Left-associative: 10 - 3 - 2 is (10 - 3) - 2, which is 5.
        ''' </summary>
        Private Function ParseAdditive(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Dim result As Integer = ParseMultiplicative(node)
            While IsPunctuation(node, "+") OrElse IsPunctuation(node, "-")
                Dim op As String = node.Value.Text
                Dim opToken As BxToken = node.Value
                node = node.Next()
                Dim right As Integer = ParseMultiplicative(node)
                ' With Integer overflow checking in effect, 2147483647 + 1 throws
                ' OverflowException. It is reported at the operator token and result keeps its
                ' value from before the operation, so evaluation continues.
                Try
                    If op = "+" Then
                        result += right
                    ElseIf op = "-" Then
                        result -= right
                    End If
                Catch ex As OverflowException
                    BxCompiler.Singleton.ErrorList.Add(BxErrorID.OverflowInIntegerConstantExpression, opToken, BxErrorType.[Error])
                End Try
            End While
            Return result
        End Function
        ''' <summary>
        ''' "/" uses Integer division and "%" uses Mod, both truncating toward zero: 7 / 2 gives 3,
        ''' -7 / 2 gives -3 and -7 % 2 gives -1.
        ''' </summary>
        Private Function ParseMultiplicative(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Dim result As Integer = ParseCast(node)
            Static multiplicativeOps As String() = Split(MultiplicativeOperators)
            While node IsNot Nothing AndAlso node.Value.ID = BxTokenID.Punctuation AndAlso Array.IndexOf(multiplicativeOps, node.Value.Text) >= 0
                Dim op As String = node.Value.Text
                Dim opToken As BxToken = node.Value
                node = node.Next()
                Dim right As Integer = ParseCast(node)
                Dim errors As BxCompilerErrorList = BxCompiler.Singleton.ErrorList
                Try
                    If op = "*" Then
                        result *= right
                    ElseIf op = "/" Then
                        ' Division or modulo by zero is reported at the operator and the left
                        ' value is kept, so 8 / 0 continues as 8.
                        If right = 0 Then
                            errors.Add(BxErrorID.ExpressionDividedByZero, opToken, BxErrorType.[Error])
                        Else
                            result \= right
                        End If
                    ElseIf op = "%" Then
                        If right = 0 Then
                            errors.Add(BxErrorID.ExpressionDividedByZero, opToken, BxErrorType.[Error])
                        Else
                            result = result Mod right
                        End If
                    End If
                Catch ex As ArithmeticException
                    errors.Add(BxErrorID.OverflowInIntegerConstantExpression, opToken, BxErrorType.[Error])
                End Try
            End While
            Return result
        End Function
        ''' <summary>
        ''' No cast syntax is recognized; this level only forwards to ParseUnary.
        ''' </summary>
        Private Function ParseCast(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Return ParseUnary(node)
        End Function
        ''' <summary>
        ''' Handles "defined NAME" and "defined ( NAME )" first, yielding 1 when the name is in the
        ''' macro dictionary and 0 otherwise, without expanding the name. Otherwise it collects a
        ''' run of prefix operators on a stack, evaluates the operand, then applies the operators
        ''' innermost first.
        ''' </summary>
        Private Function ParseUnary(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Dim result As Integer
            Static unaryOps As String() = Split(UnaryOperators)
            Dim token As BxToken
            Dim operators As New Stack(Of BxToken)
            Dim text As String
            Dim errors As BxCompilerErrorList = BxCompiler.Singleton.ErrorList
            ' Only an identifier token spelled exactly "defined" starts this form; the name after
            ' it is looked up by its text.
            If node IsNot Nothing AndAlso node.Value.ID = BxTokenID.Identifer AndAlso node.Value.Text = "defined" Then
                token = node.Value
                node = node.Next()
                If node IsNot Nothing AndAlso node.Value.ID = BxTokenID.Identifer Then
                    ' result starts at the Integer default of 0, so an undefined name leaves 0.
                    If owner.IsDefined(node.Value.Text) Then result = 1
                    node = node.Next()
                    Return result
                Else
                    If IsPunctuation(node, "(") Then
                        node = node.Next()
                        ' e sollte nun auf ein Identifier zeigen
                        If node IsNot Nothing AndAlso node.Value.ID = BxTokenID.Identifer Then
                            If owner.IsDefined(node.Value.Text) Then result = 1
                            token = node.Value
                            node = node.Next()
                            If IsPunctuation(node, ")") Then
                                node = node.Next()
                                Return result
                            Else
                                ' In the parenthesized form, a missing ")" is reported at the
                                ' token found in its place, or at the name when the list ended
                                ' there, and one token is skipped.
                                If node IsNot Nothing Then
                                    errors.Add(BxErrorID.MissedClosingBracket, node.Value, BxErrorType.Error)
                                Else
                                    errors.Add(BxErrorID.MissedClosingBracket, token, BxErrorType.Error)
                                End If
                                If node IsNot Nothing Then node = node.Next()
                                Return result
                            End If
                        Else
                            ' Here token still holds the "defined" token, so the error points at
                            ' it. One following token is skipped and 0 is returned.
                            errors.Add(BxErrorID.ExpectedIdentifier, token, BxErrorType.Error)
                            If node IsNot Nothing Then node = node.Next()
                            Return result
                        End If
                    Else
                        errors.Add(BxErrorID.ExpectedIdentifier, token, BxErrorType.Error)
                        If node IsNot Nothing Then node = node.Next()
                        Return result
                    End If
                End If
            End If
            ' The whole run of consecutive unary operators is taken before the operand, so "- ~ 0"
            ' pushes "-" and then "~".
            While node IsNot Nothing AndAlso node.Value.ID = BxTokenID.Punctuation AndAlso Array.IndexOf(unaryOps, node.Value.Text) >= 0
                operators.Push(node.Value)
                node = node.Next()
            End While
            ' The operand goes through ParseUnary again so that a "defined" following the
            ' operators is still recognized; with no operators, ParsePostfix parses it directly.
            If operators.Count > 0 Then
                result = ParseUnary(node)
            Else
                result = ParsePostfix(node)
            End If
            ' Popping applies the operator nearest the operand first: for "- ~ 0", "~" gives -1
            ' and then "-" gives 1.
            While operators.Count > 0
                token = operators.Pop()
                text = token.Text
                Select Case text
                    ' Prefix "++" and "--" simply add or subtract 1 from the value, since there is
                    ' no variable to update.
                    Case "++"
                        result += 1
                    Case "--"
                        result -= 1
                    ' Address-of and dereference have no meaning on a constant; they are reported
                    ' and leave the value unchanged.
                    Case "&", "*"
                        errors.Add(BxErrorID.OperatorXSHouldNotBeUsedHere, token, BxErrorType.Error)
                    Case "+"
                        Continue While
                    ' Negating Integer.MinValue overflows when checking is in effect. That
                    ' exception is not caught here and reaches TryEvaluate, which returns False.
                    Case "-"
                        result = -result
                    ' Not on an Integer is the bitwise complement, so ~0 gives -1.
                    Case "~"
                        result = Not result
                    Case "!"
                        If result = 0 Then
                            result = 1
                        Else
                            result = 0
                        End If
                End Select
            End While
            Return result
        End Function
        ''' <summary>
        ''' Each trailing "++" or "--" changes the value already parsed, so "5++" yields 6 and "5--
        ''' --" yields 3.
        ''' </summary>
        Private Function ParsePostfix(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Dim result As Integer = ParsePrimary(node)
            While IsPunctuation(node, "++") OrElse IsPunctuation(node, "--")
                If node.Value.Text = "++" Then
                    result += 1
                    node = node.Next()
                ElseIf node.Value.Text = "--" Then
                    result -= 1
                    node = node.Next()
                End If
            End While
            Return result
        End Function
        ''' <summary>
        ''' Parses one primary. result starts at 1, which is returned when the list has ended or a
        ''' token cannot supply a value. An identifier naming a macro is replaced in the list by its
        ''' replacement tokens, and the loop starts over on the first of them, so nested macros
        ''' expand step by step. Any other identifier yields 0. Every other path ends the loop after
        ''' consuming one token or one parenthesized group.
        ''' </summary>
        Private Function ParsePrimary(ByRef node As LinkedListNode(Of BxToken)) As Integer
            Dim result As Integer = 1
            While True
                SkipWhitespace(node)
                Dim errors As BxCompilerErrorList = BxCompiler.Singleton.ErrorList
                ' At the end of the list nothing is consumed and the initial 1 is returned.
                If node Is Nothing Then Exit While
                Dim token As BxToken = node.Value
                If token.ID = BxTokenID.Identifer Then
                    Dim name As String = token.Text
                    If owner.IsDefined(name) Then
                        ' ist ein Identifier und ein Macro, also soll der Makroinhalt für die Ausdrucksauswertung
                        ' Verwendung finden. Eventuell rekursiv.

                        If owner.DefinedMacros.ContainsKey(name) Then
                            ' ist ein Makro mit einem konstanten Wert
                            Dim macro As BxObjectMacro = owner.DefinedMacros(name)
                            ' CutAllWhiteSpaces is applied to the list CloneList returns, not to
                            ' macro.Replacement itself.
                            Dim list As BxTokenList = macro.Replacement.CloneList()
                            list.CutAllWhiteSpaces()
                            ' Walking from the last replacement token and inserting each one
                            ' directly after the identifier node keeps the original order. For a
                            ' body "( 2 + 3 )" and input "N * 4", the list becomes "N ( 2 + 3 ) *
                            ' 4".
                            Dim current As LinkedListNode(Of BxToken) = list.Last
                            While current IsNot Nothing
                                node.List.AddAfter(node, current.Value)
                                current = current.Previous
                            End While
                            ' The identifier is removed only after node has moved to its
                            ' successor. That successor is the first inserted token, or the token
                            ' after the identifier when the body is empty, and parsing resumes
                            ' there.
                            Dim expandedNode As LinkedListNode(Of BxToken) = node
                            node = node.Next
                            expandedNode.List.Remove(expandedNode)
                            ' Continue restarts the loop so the inserted tokens are parsed as the
                            ' primary.
                            Continue While
                        Else
                            errors.Add("Macro cannot be evaluated in a preprocessor expression", node.Value, BxErrorType.[Error])
                            node = node.Next
                            Exit While
                        End If
                    Else
                        ' An identifier that is not a defined macro evaluates to 0.
                        result = 0
                        node = node.Next
                        Exit While
                    End If
                ElseIf token.ID = BxTokenID.Constant OrElse token.ID = BxTokenID.ppNumber Then
                    ' Tokens prepared by PrepareToken carry ConstInfo, and an integer constant
                    ' supplies its stored value.
                    If TypeOf token.ConstInfo Is Constant(Of Integer) Then
                        result = CType(token.ConstInfo, Constant(Of Integer)).Value
                    ElseIf TypeOf token.ConstInfo Is Constant(Of Double) Then
                        ' A floating constant is reported and the primary keeps its value of 1.
                        errors.Add(BxErrorID.FloatNumberNotValidForPreprocessorConstant, node.Value, BxErrorType.[Error])
                    Else
                        ' Any mix of u, U, l and L at the end is removed before parsing, so "10UL"
                        ' becomes "10".
                        Dim numberText As String = token.Text.TrimEnd("u"c, "U"c, "l"c, "L"c)
                        If numberText.StartsWith("0x", StringComparison.InvariantCultureIgnoreCase) Then
                            ' Hex digits are parsed as a 32-bit pattern: "0xFF" gives 255 and
                            ' "0xFFFFFFFF" gives -1. Digits that do not parse give 1.
                            If Not Integer.TryParse(numberText.Substring(2), System.Globalization.NumberStyles.AllowHexSpecifier, System.Globalization.CultureInfo.InvariantCulture, result) Then
                                result = 1
                            End If
                        ElseIf Not Integer.TryParse(numberText, result) Then
                            result = 1
                        End If
                    End If
                    node = node.Next()
                ElseIf token.ID = BxTokenID.StringLiteral Then
                    errors.Add(BxErrorID.StringLiteralsNotValidForPreprocessorConstant, node.Value, BxErrorType.[Error])
                    node = node.Next()
                ElseIf token.ID = BxTokenID.Punctuation AndAlso token.Text = "(" Then
                    ' Enter a new expression level here.
                    Dim firstBraket As BxToken = node.Value
                    node = node.Next
                    result = ParseConditional(node)
                    SkipWhitespace(node)
                    If Not IsPunctuation(node, ")") Then
                        If node IsNot Nothing Then
                            firstBraket = node.Value
                        End If
                        errors.Add(BxErrorID.MissedClosingBracket, firstBraket, BxErrorType.Error)
                    End If
                    If node IsNot Nothing Then
                        node = node.Next
                    End If
                Else
                    ' Any other token is reported and skipped, and the primary is worth 1.
                    If node IsNot Nothing Then
                        errors.Add(BxErrorID.LiteralOrOperatorExpectedInPreprocessorExpression, node.Value, BxErrorType.Error)
                        node = node.Next
                    End If
                End If
                Exit While
            End While
            Return result
        End Function

    End Class

    ''' <summary>
    ''' Text of the whole output queue, taken before whitespace and newline tokens are stripped.
    ''' </summary>
    Private LastTextOutput_var As String
    ''' <summary>
    ''' Macro table shared by the directive handlers and the expression evaluator; it is not cleared
    ''' between runs of one instance.
    ''' </summary>
    Private _DefinedMacros As BxMacroDictionary
    Private evaluator As ExpressionEvaluator
    ''' <summary>
    ''' One handler per PreprocessorState, indexed by the enum's numeric value. The bounds 0 to 42
    ''' give one slot for each of the 43 states.
    ''' </summary>
    Private ExecutionTable(42) As StateHandler
    ''' <summary>
    ''' State whose handler Run invokes next. Each handler sets it to choose its successor; leaving
    ''' it unchanged makes the same handler run again on the following token.
    ''' </summary>
    Private state As PreprocessorState
    ''' <summary>
    ''' Output queue filled token by token while running, then replaced by the filtered queue in
    ''' FinalizeTokenOutput.
    ''' </summary>
    Friend dfa_tokenoutput As BxTokenQueue
    ''' <summary>
    ''' Name token of the #define being read. It stays Nothing until a name is seen, which
    ''' OnDefineEnd treats as a missing name.
    ''' </summary>
    Private MakroName_ As BxToken
    ''' <summary>
    ''' The "#" token of the current directive, used as the error position when #define has no name.
    ''' </summary>
    Private LastToken As BxToken
    ''' <summary>
    ''' Every token read while trying to collect a function-macro invocation, in order, so
    ''' OnInvocationAbort can push them all back to the tokenizer.
    ''' </summary>
    Private self_defined_tokens As New BxTokenList()
    Private invokedMacroName As BxToken
    ''' <summary>
    ''' Actual arguments of the invocation being collected, one list per argument; the last entry is
    ''' the argument currently receiving tokens.
    ''' </summary>
    Private my_list As New List(Of BxTokenList)
    ''' <summary>
    ''' Nesting depth of parentheses inside an actual argument; OnNestedParenthesis raises it at "("
    ''' and lowers it at ")".
    ''' </summary>
    Private parenthesisDepth As Integer
    ''' <summary>
    ''' True right after an argument comma until a token is stored in the new argument. A second
    ''' comma while it is still True aborts the invocation.
    ''' </summary>
    Private last_token_is_preprocessor_whitespace As Boolean
    ''' <summary>
    ''' Used while reading formal parameters. It is True right after a parameter name, when only a
    ''' comma or ")" may follow, and False after "(" or a comma, when a name is expected.
    ''' </summary>
    Private noArgListMsgSent As Boolean
    ''' <summary>
    ''' Formal parameter names of the #define being read. A non-Nothing value marks a function-like
    ''' macro even when the list is empty.
    ''' </summary>
    Private formal_arg_list As BxTokenList
    Public ReadingFormalArguments As Boolean
    ''' <summary>
    ''' Replacement body of the #define being read.
    ''' </summary>
    Private token_of_elems As BxTokenList
    ''' <summary>
    ''' One ConditionState per open #if, #ifdef or #ifndef group, innermost on top.
    ''' </summary>
    Private ifstack As ConditionStack
    Private pp_tokenizer As BxPPTokenizer
    ''' <summary>
    ''' Tokenizers of the files that hold a pending #include, innermost includer on top. Run resumes
    ''' them as each included file finishes.
    ''' </summary>
    Private file_stack As Stack(Of BxPPTokenizer)
    Friend ActualArgListReplacer As New BxPP_RMIT(Me)
    ''' <summary>
    ''' The "include" token, used as the error position for every diagnostic of the directive.
    ''' </summary>
    Private includeToken As BxToken
    ''' <summary>
    ''' Working copy of the macro body during one expansion; ReplaceArguments, PasteTokens and
    ''' StringizeArguments edit it in place.
    ''' </summary>
    Private expansionTokens As BxTokenList
    ''' <summary>
    ''' Function macro being invoked. It is Nothing during object-macro expansion, so PasteTokens
    ''' does no parameter substitution then.
    ''' </summary>
    Private curFunctionMacro As BxFunctionMacro
    Public invokedMakroStack As New List(Of String)
    Private curObjectMacro As BxObjectMacro

    ''' <summary>
    ''' State of one conditional group. ParentActive records whether all enclosing groups were
    ''' active at its opening, and IsActive whether the current branch's lines are processed.
    ''' BranchTaken records whether some branch of the group was already selected, which keeps later
    ''' #elif and #else branches off. ElseSeen records whether #else was met.
    ''' </summary>
    Private Class ConditionState
        Friend ParentActive As Boolean
        Friend DirectiveToken As BxToken
        Friend IsActive As Boolean
        Friend BranchTaken As Boolean
        Friend ElseSeen As Boolean
    End Class

    Private Class ConditionStack
        Inherits Stack(Of ConditionState)

        ''' <summary>
        ''' True only when every open group is active. An empty stack gives True, so code outside
        ''' any conditional is processed.
        ''' </summary>
        Public Function AllActive() As Boolean

            For Each item As ConditionState In Me
                If item.IsActive = False Then Return False
            Next

            Return True
        End Function

    End Class

    Private Delegate Sub StateHandler()

    ''' <summary>
    ''' The execution table must be filled before Run invokes any state.
    ''' </summary>
    Public Sub New()
        InitializeExecutionTable()
        ifstack = New ConditionStack()
        file_stack = New Stack(Of BxPPTokenizer)()
        _DefinedMacros = New BxMacroDictionary()
        evaluator = New ExpressionEvaluator(Me)
    End Sub

    Public ReadOnly Property LastTextOutput As String
        Get
            Return LastTextOutput_var
        End Get
    End Property

    Public ReadOnly Property DefinedMacros As BxMacroDictionary
        Get
            Return _DefinedMacros
        End Get
    End Property

    ''' <summary>
    ''' Builds a text report: the macro dump, then every queued output token with a running counter
    ''' and a header each time the token's file path changes, then the text output. The queue is
    ''' drained while printing and refilled afterwards in the same order, so the report does not
    ''' consume the output. It needs dfa_tokenoutput, which is only created by ResetState during a
    ''' ProcessInput call.
    ''' </summary>
    Public Function DumpDebugInformations() As String
        Dim sb As New System.Text.StringBuilder()
        sb.AppendLine(New String("-"c, 112))
        sb.AppendLine("        BRIDALIO 51 C-COMPILER preprocessor debug file")
        sb.AppendLine(New String("-"c, 112))
        sb.AppendLine(String.Format("        Version           : {0}", My.Application.Info.Version.ToString(3)))
        sb.AppendLine(String.Format("        Date              : {0}", Date.Now.ToShortDateString()))
        sb.AppendLine(String.Format("        Time              : {0}", Now.ToLongTimeString()))
        sb.AppendLine(New String("-"c, 112))
        sb.AppendLine()
        sb.Append(DefinedMacros.Dump())
        Dim aktmcrofile As String = ""
        Dim lastfile As String = ""
        ' Counter of printed tokens starting at 0, not a source line number.
        Dim zeile As Integer = 0
        sb.AppendLine()
        sb.AppendLine("        Preprocessor output")
        sb.AppendLine(New String("-"c, 112))
        Dim ov As New Queue(Of BxToken)
        Dim t As BxToken = Nothing
        If dfa_tokenoutput.Count > 0 Then
            t = dfa_tokenoutput.Dequeue()
            aktmcrofile = t.Position.FilePath
        End If

        Do Until t Is Nothing

            If aktmcrofile <> lastfile Then
                sb.AppendLine("Tokens For File """ & aktmcrofile & """ :")
                lastfile = aktmcrofile
            End If

            ov.Enqueue(t)

            sb.AppendLine("Line:" & zeile.ToString("D5") & " " & t.ToString())
            zeile += 1

            If dfa_tokenoutput.Count > 0 Then
                t = dfa_tokenoutput.Dequeue()
                aktmcrofile = t.Position.FilePath
            Else
                t = Nothing
            End If

        Loop

        ' Re-enqueueing from the FIFO copy restores the queue's original order.
        If ov.Count > 0 Then t = ov.Dequeue() Else t = Nothing
        Do Until t Is Nothing
            dfa_tokenoutput.Enqueue(t)
            If ov.Count > 0 Then t = ov.Dequeue() Else t = Nothing
        Loop

        sb.AppendLine()
        sb.AppendLine("        Text preprocessor output")
        sb.AppendLine(New String("-"c, 112))

        sb.AppendLine(LastTextOutput)

        Return sb.ToString()
    End Function


    Public Function IsDefined(ByVal macroName As String) As Boolean
        Return _DefinedMacros.ContainsKey(macroName)
    End Function

    ''' <summary>
    ''' Reads the named file through BxRawText and runs the preprocessor over it.
    ''' </summary>
    Public Function ProcessInput(ByVal filePath As String) As BxTokenQueue
        If filePath Is Nothing Then Throw New ArgumentNullException("filePath")
        Return Run(New BxRawDataStream(New BxRawText(filePath, True)))
    End Function
    ''' <summary>
    ''' Drives the state machine: each pass calls the handler of the current state, which peeks at
    ''' or reads tokens and sets the next state. Finished means the current file is done; a saved
    ''' includer, if any, is resumed at line start, and otherwise the loop ends. Afterwards the text
    ''' output is taken from the complete queue, and the queue is reduced to the tokens the compiler
    ''' consumes.
    ''' </summary>
    Private Function Run(ByVal stream As BxRawDataStream) As BxTokenQueue
        ' Clears the condition stack and the output but keeps the macros and the include stack, so
        ' a reused instance sees definitions from earlier runs.
        ResetState()
        pp_tokenizer = New BxPPTokenizer(stream)
        state = PreprocessorState.LineStart
        Do
            If state = PreprocessorState.Finished Then
                ' A finished included file returns control to the tokenizer of its includer, which
                ' continues with the tokens after its #include line.
                If file_stack.Count > 0 Then
                    pp_tokenizer = file_stack.Pop()
                    state = PreprocessorState.LineStart
                Else
                    Exit Do
                End If
            Else
                ExecutionTable(CInt(state)).Invoke()
            End If
        Loop

        pp_tokenizer = Nothing
        If Not dfa_tokenoutput Is Nothing Then
            LastTextOutput_var = dfa_tokenoutput.GetOutputString()
        Else
            LastTextOutput_var = String.Empty
        End If

        ' After this the queue holds no whitespace or newline tokens, adjacent string literals are
        ' merged, and the other tokens are prepared.
        FinalizeTokenOutput()

        Return dfa_tokenoutput
    End Function
    ''' <summary>
    ''' Same as the path-only overload but preprocesses the given text, with filePath used for
    ''' positions and for resolving relative includes.
    ''' </summary>
    Public Function ProcessInput(ByVal filePath As String, ByVal content As String) As BxTokenQueue
        If filePath Is Nothing Then Throw New ArgumentNullException("filePath")
        Return Run(New BxRawDataStream(New BxRawText(filePath, content, True)))
    End Function

    ''' <summary>
    ''' Each call uses a fresh instance, so no macros carry over from earlier calls.
    ''' </summary>
    Public Shared Function Process(ByVal filePath As String, ByVal fileContent As String) As BxTokenQueue
        Dim inst As New BxPreprocessor()
        Return inst.ProcessInput(filePath, fileContent)
    End Function

    Public Shared Function Process(ByVal filePath As String) As BxTokenQueue
        Dim inst As New BxPreprocessor()
        Return inst.ProcessInput(filePath)
    End Function

    ''' <summary>
    ''' Each slot index is the numeric value of a PreprocessorState member, and all 43 slots are
    ''' filled. A new state needs a larger array and its own slot, or Invoke on the empty slot
    ''' fails.
    ''' </summary>
    Private Sub InitializeExecutionTable()
        ExecutionTable(30) = AddressOf OnActualArgumentToken
        ExecutionTable(20) = AddressOf OnFormalArgument
        ExecutionTable(23) = AddressOf OnReplacementToken
        ExecutionTable(29) = AddressOf OnInvocationAbort
        ExecutionTable(31) = AddressOf OnActualArgumentComma
        ExecutionTable(28) = AddressOf OnActualArgumentsEnd
        ExecutionTable(32) = AddressOf OnNestedParenthesis
        ExecutionTable(19) = AddressOf OnFormalArgumentComma
        ExecutionTable(6) = AddressOf OnDefineDirective
        ExecutionTable(24) = AddressOf OnDefineEnd
        ExecutionTable(7) = AddressOf OnInactiveDirective
        ExecutionTable(8) = AddressOf OnDirective
        ExecutionTable(35) = AddressOf OnElifDirective
        ExecutionTable(36) = AddressOf OnElseDirective
        ExecutionTable(3) = AddressOf OnFinished
        ExecutionTable(37) = AddressOf OnEndifDirective
        ExecutionTable(2) = AddressOf OnEndOfFile
        ExecutionTable(38) = AddressOf OnErrorDirective
        ExecutionTable(18) = AddressOf OnFormalArgumentsEnd
        ExecutionTable(16) = AddressOf OnFormalArgumentsStart
        ExecutionTable(9) = AddressOf OnIfDirective
        ExecutionTable(10) = AddressOf OnIfdefDirective
        ExecutionTable(11) = AddressOf OnIfndefDirective
        ExecutionTable(27) = AddressOf OnActualArgumentsNext
        ExecutionTable(17) = AddressOf OnFormalArgumentsNext
        ExecutionTable(22) = AddressOf OnReplacementNext
        ExecutionTable(12) = AddressOf OnIncludeDirective
        ExecutionTable(33) = AddressOf OnExpandFunctionMacro
        ExecutionTable(34) = AddressOf OnExpandObjectMacro
        ExecutionTable(26) = AddressOf OnActualArgumentsStart
        ExecutionTable(41) = AddressOf OnLineDirective
        ExecutionTable(14) = AddressOf OnMacroName
        ExecutionTable(25) = AddressOf OnMacroInvocation
        ExecutionTable(40) = AddressOf OnPragmaDirective
        ExecutionTable(42) = AddressOf OnOutputToken
        ExecutionTable(1) = AddressOf OnSharp
        ExecutionTable(5) = AddressOf OnSkipLine
        ExecutionTable(0) = AddressOf OnLineStart
        ExecutionTable(4) = AddressOf OnCheckMacro
        ExecutionTable(39) = AddressOf OnUndefDirective
        ExecutionTable(13) = AddressOf OnWhitespaceBeforeMacroName
        ExecutionTable(15) = AddressOf OnWhitespaceAfterMacroName
        ExecutionTable(21) = AddressOf OnFormalArgumentWhitespace
    End Sub
    ''' <summary>
    ''' Precondition: my_list has at least one entry, which OnActualArgumentsStart ensures.
    ''' </summary>
    Private Function CurrentArgument() As BxTokenList
        Return my_list(my_list.Count - 1)
    End Function
    Private Function IsSingleEmptyArgument() As Boolean
        If my_list.Count = 1 Then
            Dim ok As Boolean = True
            Dim node As LinkedListNode(Of BxToken) = my_list(0).First
            While node IsNot Nothing AndAlso ok
                If node.Value.ID <> BxTokenID.Whitespace Then
                    ok = False
                End If
            End While
            Return ok
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Resets every piece of #define reading state so the next #define starts clean. It is called
    ''' on success and on most error paths, and it also drops the collected replacement body.
    ''' </summary>
    Public Sub CleanupFormalArgumentReading()
        ReadingFormalArguments = False
        formal_arg_list = Nothing
        noArgListMsgSent = False
        token_of_elems = Nothing
    End Sub
    Private Sub ResetState()
        ifstack.Clear()
        dfa_tokenoutput = New BxTokenQueue()
        LastTextOutput_var = String.Empty
    End Sub
    ''' <summary>
    ''' Merges into ppToken the string literals that follow it in the output queue, separated only
    ''' by whitespace. Each one is unescaped and folded in through ConcatenateText, together with
    ''' the original text of the whitespace and of the literal. Merging stops at the first token
    ''' that is neither whitespace nor a string literal, including a newline token. The consumed
    ''' tokens leave the queue.
    ''' </summary>
    Private Function ConcatenateStringLiterals(ByVal ppToken As BxToken) As BxToken
        Dim ret As BxToken = ppToken
        Dim sb As New System.Text.StringBuilder()
        ret.UnescapeText()
        Do While dfa_tokenoutput.Count > 0
            ppToken = dfa_tokenoutput.Peek()
            If ppToken.ID = BxTokenID.Whitespace Then
                sb.Append(ppToken.OriginalText)
                dfa_tokenoutput.Dequeue()
            ElseIf ppToken.ID = BxTokenID.StringLiteral Then
                sb.Append(ppToken.OriginalText)
                ppToken.UnescapeText()
                ret.ConcatenateText(ppToken.Text, sb.ToString())
                ' The gathered original text starts afresh for the next literal.
                sb.Length = 0
                dfa_tokenoutput.Dequeue()
            Else
                Exit Do
            End If
        Loop
        Return ret
    End Function
    ''' <summary>
    ''' Rebuilds the output queue: string literals go through ConcatenateStringLiterals, whitespace
    ''' and newline tokens are dropped, and every other token is prepared. ConcatenateStringLiterals
    ''' reads ahead in dfa_tokenoutput, so it must remain the source queue until the loop ends.
    ''' </summary>
    Private Sub FinalizeTokenOutput()
        Dim lList As New BxTokenQueue()
        Do While dfa_tokenoutput.Count > 0
            Dim t As BxToken = dfa_tokenoutput.Dequeue()
            If t.ID = BxTokenID.StringLiteral Then
                lList.Enqueue(ConcatenateStringLiterals(t))
            ElseIf t.ID <> BxTokenID.Whitespace AndAlso t.ID <> BxTokenID.Newline Then
                PrepareToken(t)
                lList.Enqueue(t)
            End If
        Loop
        dfa_tokenoutput = lList
    End Sub
    ''' <summary>
    ''' Makes a token ready for the compiler: numbers and character constants get constant
    ''' information, and identifiers go through ConvertToKeyword.
    ''' </summary>
    Private Shared Sub PrepareToken(ByVal Token As BxToken)
        If Token Is Nothing Then Throw New ArgumentNullException("Token")
        If Token.ID = BxTokenID.Whitespace Then Throw New ArgumentException("Token suitable")
        If Token.ID = BxTokenID.ppNumber Then
            Token.CreateConstantInfo()
        ElseIf Token.ID = BxTokenID.CharacterConstant Then
            Token.CreateConstantInfo()
        ElseIf Token.ID = BxTokenID.Identifer Then
            Token.ConvertToKeyword()
        End If
    End Sub
    ''' <summary>
    ''' Removes whitespace tokens from the list in place and prepares the rest. The next node is
    ''' taken before a removal so the walk continues.
    ''' </summary>
    Private Shared Sub PrepareTokens(ByVal l As BxTokenList)

        Dim node As LinkedListNode(Of BxToken)
        If l Is Nothing Then Throw New ArgumentNullException("l")
        node = l.First

        Do While node IsNot Nothing
            If node.Value.ID = BxTokenID.Whitespace Then
                Dim whitespace As LinkedListNode(Of BxToken) = node
                node = node.Next
                l.Remove(whitespace)
            Else
                PrepareToken(node.Value)
                node = node.Next
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Inside an inactive group only conditional directives are acted on, so nested #if and #endif
    ''' pairs stay balanced; other directives are skipped with their lines. The directive name is
    ''' only peeked at; the chosen handler reads it.
    ''' </summary>
    Private Sub OnInactiveDirective()
        Dim ppToken As BxToken = pp_tokenizer.PeekToken()
        Dim text As String = ppToken.Text
        If text = "if" Then
            state = PreprocessorState.IfDirective
        ElseIf text = "ifdef" Then
            state = PreprocessorState.IfdefDirective
        ElseIf text = "ifndef" Then
            state = PreprocessorState.IfndefDirective
        ElseIf text = "elif" Then
            state = PreprocessorState.ElifDirective
        ElseIf text = "else" Then
            state = PreprocessorState.ElseDirective
        ElseIf text = "endif" Then
            state = PreprocessorState.EndifDirective
        Else
            state = PreprocessorState.SkipLine
        End If
    End Sub
    ''' <summary>
    ''' Dispatches on the directive name in an active region. An unknown name is reported at the
    ''' tokenizer's last read token, and its line is skipped.
    ''' </summary>
    Private Sub OnDirective()
        Dim ppToken As BxToken = pp_tokenizer.PeekToken()
        Dim text As String = ppToken.Text
        If text = "if" Then
            state = PreprocessorState.IfDirective
        ElseIf text = "ifdef" Then
            state = PreprocessorState.IfdefDirective
        ElseIf text = "ifndef" Then
            state = PreprocessorState.IfndefDirective
        ElseIf text = "elif" Then
            state = PreprocessorState.ElifDirective
        ElseIf text = "else" Then
            state = PreprocessorState.ElseDirective
        ElseIf text = "endif" Then
            state = PreprocessorState.EndifDirective
        ElseIf text = "define" Then
            state = PreprocessorState.DefineDirective
        ElseIf text = "error" Then
            state = PreprocessorState.ErrorDirective
        ElseIf text = "undef" Then
            state = PreprocessorState.UndefDirective
        ElseIf text = "pragma" Then
            state = PreprocessorState.PragmaDirective
        ElseIf text = "line" Then
            state = PreprocessorState.LineDirective
        ElseIf text = "include" Then
            state = PreprocessorState.IncludeDirective
        Else
            BxCompiler.AddError(BxErrorID.PreprocessorUnknownDirectiveDetected, pp_tokenizer.LastReadedToken)
            state = PreprocessorState.SkipLine
        End If
    End Sub
    ''' <summary>
    ''' Unclosed conditionals are reported only when the outermost file ends, so a group opened in
    ''' an included file stays open after returning to its includer.
    ''' </summary>
    Private Sub OnEndOfFile()
        If file_stack.Count = 0 Then
            Do While ifstack.Count > 0
                Dim t As ConditionState = ifstack.Pop()
                BxCompiler.AddError(BxErrorID.UnclosedIfDirective, t.DirectiveToken)
            Loop
        End If
        state = PreprocessorState.Finished
    End Sub
    ''' <summary>
    ''' The "#" is read here and kept in LastToken. On whitespace the state stays Sharp, so the next
    ''' pass reads the whitespace as LastToken and looks again. "#  define" therefore works, with
    ''' one warning per whitespace token.
    ''' </summary>
    Private Sub OnSharp()
        LastToken = pp_tokenizer.ReadToken()

        Dim t As BxToken = pp_tokenizer.PeekToken()
        ' A "#" alone on its line is passed on as whitespace, with a warning.
        If t.ID = BxTokenID.Newline Then
            pp_tokenizer.ReadToken()
            t.NewLineToWhitespace()
            dfa_tokenoutput.Enqueue(t)
            BxCompiler.AddWarning(BxErrorID.PreprocessorLineWithoutDirective, t)
            state = PreprocessorState.LineStart
        ElseIf t.ID = BxTokenID.Identifer Then
            If ifstack.AllActive() Then
                state = PreprocessorState.Directive
            Else
                state = PreprocessorState.InactiveDirective
            End If
        ElseIf t Is BxToken.EofToken Then
            pp_tokenizer.ReadToken()
            BxCompiler.AddWarning(BxErrorID.PreprocessorLineWithoutDirective, t)
            state = PreprocessorState.EndOfFile
        ElseIf t.ID = BxTokenID.Whitespace Then
            BxCompiler.AddWarning(BxErrorID.PreprocessorWhiteSpaceAfterSharpSymbol, t)
        Else
            state = PreprocessorState.SkipLine
            BxCompiler.AddWarning(BxErrorID.PreprocessorLineWithoutDirective, t)
        End If
    End Sub
    ''' <summary>
    ''' Leading whitespace and newline tokens are copied to the output, newlines as whitespace,
    ''' while the state stays LineStart. "#" starts a directive only as the first non-whitespace
    ''' token of a line. Text in an inactive group is skipped line by line.
    ''' </summary>
    Private Sub OnLineStart()
        Dim t As BxToken = pp_tokenizer.PeekToken()
        If t.ID = BxTokenID.Whitespace OrElse t.ID = BxTokenID.Newline Then
            pp_tokenizer.ReadToken()
            If t.ID = BxTokenID.Newline Then
                t.NewLineToWhitespace()
            End If
            dfa_tokenoutput.Enqueue(t)
        ElseIf t.ID = BxTokenID.Punctuation AndAlso t.Text = "#" Then
            state = PreprocessorState.Sharp
        ElseIf t Is BxToken.EofToken Then
            pp_tokenizer.ReadToken()
            state = PreprocessorState.EndOfFile
        ElseIf ifstack.AllActive() Then
            state = PreprocessorState.CheckMacro
        Else
            state = PreprocessorState.SkipLine
        End If
    End Sub
    ''' <summary>
    ''' Reads "define" and clears any name left from an earlier #define.
    ''' </summary>
    Private Sub OnDefineDirective()
        pp_tokenizer.ReadToken()
        MakroName_ = Nothing
        Dim t As BxToken = pp_tokenizer.PeekToken()
        If t.ID = BxTokenID.Whitespace Then
            state = PreprocessorState.WhitespaceBeforeMacroName
        ElseIf t.ID = BxTokenID.Identifer Then
            state = PreprocessorState.MacroName
        Else
            BxCompiler.AddError(BxErrorID.ExpectedIdentifier, t)
            state = PreprocessorState.SkipLine
        End If
    End Sub

    ''' <summary>
    ''' Entered on the newline or end of file that closes a #define, and reads that token. Trailing
    ''' whitespace and a trailing "##" are dropped from the body. For a function-like macro, every
    ''' identifier after "#" (whitespace ignored) must be a formal parameter, otherwise nothing is
    ''' defined; "#define S(a) # b" is reported at b. A non-Nothing parameter list, even an empty
    ''' one as in "#define F() x", makes a function macro.
    ''' </summary>
    Private Sub OnDefineEnd()
        pp_tokenizer.ReadToken()
        Dim macroNameToken As BxToken = MakroName_
        Dim formalArgsList As BxTokenList = formal_arg_list
        Dim replacementBody As BxTokenList = token_of_elems

        If macroNameToken Is Nothing Then
            ' "#define" with no name reaches here with MakroName_ Nothing, and the error points at
            ' the "#".
            BxCompiler.AddError(BxErrorID.NoMacroNameGivenInDefineDirective, LastToken)
            state = PreprocessorState.SkipLine
            Exit Sub
        End If

        ' A macro without a body gets an empty list, so "#define X" defines X with an empty
        ' replacement.
        If replacementBody Is Nothing Then
            replacementBody = New BxTokenList()
        Else
            replacementBody.TrimEnd()
            If replacementBody.Count > 0 AndAlso replacementBody.Last.Value.IsSharpSharpOperator() Then
                BxCompiler.AddError(BxErrorID.SharpSharpCanNotAppearAtEitherEndOfAMacroExpansion, replacementBody.Last.Value)
                replacementBody.RemoveLast()
            End If
        End If

        If formalArgsList IsNot Nothing Then
            Dim token As LinkedListNode(Of BxToken) = replacementBody.First
            Dim LastWhitewasSharp As Boolean = False
            Do While token IsNot Nothing
                ' Any non-whitespace token other than "#" ends the expectation, so only the first
                ' identifier after a "#" is checked.
                If token.Value.IsSharpOperator() Then
                    LastWhitewasSharp = True
                ElseIf token.Value.ID = BxTokenID.Identifer AndAlso LastWhitewasSharp = True AndAlso formalArgsList.ContainsText(token.Value.Text) = False Then
                    BxCompiler.AddError(BxErrorID.MacroParameterAfterSharpOperatorIsNoFormalParameter, token.Value)
                    CleanupFormalArgumentReading()
                    state = PreprocessorState.LineStart
                    Exit Sub
                ElseIf token.Value.ID <> BxTokenID.Whitespace Then
                    LastWhitewasSharp = False
                End If
                token = token.Next()
            Loop

            DefinedMacros.Add(macroNameToken, formalArgsList, replacementBody)
        Else
            DefinedMacros.Add(macroNameToken, replacementBody)
        End If

        CleanupFormalArgumentReading()

        state = PreprocessorState.LineStart
    End Sub

    ''' <summary>
    ''' A comma is accepted only right after a parameter name; "(,a)" and "(a,,b)" are reported and
    ''' the line is skipped.
    ''' </summary>
    Private Sub OnFormalArgumentComma()
        Dim commaToken As BxToken = pp_tokenizer.ReadToken()
        If Not noArgListMsgSent Then
            BxCompiler.AddError(BxErrorID.ExpectedIdentifierOrEllipsisInMacroParameterList, commaToken)
            state = PreprocessorState.SkipLine
        Else
            noArgListMsgSent = False
            state = PreprocessorState.FormalArgumentWhitespace
        End If
    End Sub

    ''' <summary>
    ''' Reads a parameter name. A name right after another name, as in "(a b)", is reported as
    ''' missing a comma, and a name already in the list is reported as a duplicate. Either error
    ''' abandons the definition and skips the line.
    ''' </summary>
    Private Sub OnFormalArgument()
        If formal_arg_list Is Nothing Then formal_arg_list = New BxTokenList()
        Dim token As BxToken = pp_tokenizer.ReadToken()
        If noArgListMsgSent Then
            CleanupFormalArgumentReading()
            BxCompiler.AddError(BxErrorID.MacroParametersMustBeCommaSeparated, token)
            state = PreprocessorState.SkipLine
        Else
            ' Check for duplicate argument

            Dim found As Boolean = False
            Dim node As LinkedListNode(Of BxToken) = formal_arg_list.First
            Do While found = False AndAlso node IsNot Nothing
                If node.Value.Text = token.Text Then
                    found = True
                Else
                    node = node.Next
                End If
            Loop
            If found Then
                BxCompiler.AddError(BxErrorID.DuplicateArgumentNameInMacroParameterlistX, token, BxErrorType.Error, token.Text)
                CleanupFormalArgumentReading()
                state = PreprocessorState.SkipLine
            Else
                formal_arg_list.AddLast(token)
                state = PreprocessorState.FormalArgumentsNext
                ' After a name, only a comma or ")" is valid.
                noArgListMsgSent = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Consumes ")" and starts the body immediately; no whitespace is needed after the parameter
    ''' list.
    ''' </summary>
    Private Sub OnFormalArgumentsEnd()
        pp_tokenizer.ReadToken()
        state = PreprocessorState.ReplacementNext
    End Sub

    ''' <summary>
    ''' Reached only when "(" directly follows the macro name. "#define F (x)", with a space, is an
    ''' object macro whose body is "(x)".
    ''' </summary>
    Private Sub OnFormalArgumentsStart()
        pp_tokenizer.ReadToken()
        ReadingFormalArguments = True
        formal_arg_list = New BxTokenList()

        Dim ppToken As BxToken = pp_tokenizer.PeekToken()
        ' The parameter list must end on the same line.
        If ppToken.ID = BxTokenID.Newline Then
            CleanupFormalArgumentReading()
            BxCompiler.AddError(BxErrorID.SyntaxErrorInArgumentListOfFunctionMacro, ppToken)
            state = PreprocessorState.SkipLine
        ElseIf ppToken.ID = BxTokenID.Whitespace Then
            state = PreprocessorState.FormalArgumentWhitespace
        ElseIf ppToken.IsCloseingParenthesis() Then
            state = PreprocessorState.FormalArgumentsEnd
        Else
            state = PreprocessorState.FormalArgumentsNext
        End If
    End Sub

    Private Sub OnFormalArgumentsNext()
        Dim ppToken As BxToken = pp_tokenizer.PeekToken()
        ' Besides identifiers, the variadic parameter token is accepted as a parameter name.
        If ppToken.ID = BxTokenID.Identifer OrElse ppToken.Is_VAR_ARGS_Argument() Then
            state = PreprocessorState.FormalArgument
        ElseIf ppToken.IsCloseingParenthesis() Then
            state = PreprocessorState.FormalArgumentsEnd
        ElseIf ppToken.IsComma() Then
            state = PreprocessorState.FormalArgumentComma
        ElseIf ppToken.ID = BxTokenID.Whitespace Then
            state = PreprocessorState.FormalArgumentWhitespace
        Else
            CleanupFormalArgumentReading()
            BxCompiler.AddError(BxErrorID.SyntaxErrorInArgumentListOfFunctionMacro, ppToken)
            state = PreprocessorState.SkipLine
        End If
    End Sub

    ''' <summary>
    ''' Consumes one whitespace token per pass while keeping the state, then hands the next token to
    ''' the ")" handling or to FormalArgumentsNext.
    ''' </summary>
    Private Sub OnFormalArgumentWhitespace()
        Dim t As BxToken = pp_tokenizer.PeekToken()
        If t.ID = BxTokenID.Whitespace Then
            pp_tokenizer.ReadToken()
        ElseIf t.IsCloseingParenthesis() Then
            state = PreprocessorState.FormalArgumentsEnd
        Else
            state = PreprocessorState.FormalArgumentsNext
        End If
    End Sub

    ''' <summary>
    ''' The body ends at a newline or end-of-file token, which stays unread for OnDefineEnd.
    ''' </summary>
    Private Sub OnReplacementNext()
        Dim t As BxToken = pp_tokenizer.PeekToken()
        If t.ID = BxTokenID.Newline OrElse t.ID = BxTokenID.EOF Then
            state = PreprocessorState.DefineEnd
        Else
            state = PreprocessorState.ReplacementToken
        End If
    End Sub

    Private Sub OnReplacementToken()

        If token_of_elems Is Nothing Then token_of_elems = New BxTokenList()
        Dim t As BxToken = pp_tokenizer.ReadToken()

        ' Whitespace is kept only after the first body token, so leading blanks never enter the
        ' body while inner ones do; trailing ones are trimmed in OnDefineEnd.
        If t.ID <> BxTokenID.Whitespace OrElse token_of_elems.Count <> 0 Then
            ' A "##" as the first body token is reported and dropped.
            If t.IsSharpSharpOperator() AndAlso token_of_elems.Count = 0 Then
                BxCompiler.AddError(BxErrorID.SharpSharpCanNotAppearAtEitherEndOfAMacroExpansion, t)
            Else
                token_of_elems.AddLast(t)
            End If
        End If

        state = PreprocessorState.ReplacementNext
    End Sub
    ''' <summary>
    ''' The token right after the name decides the form. "(" without a space starts a parameter
    ''' list, and whitespace or a newline leads to a body or an empty macro. Anything else, as in
    ''' "#define X+1", draws a warning and starts the body with that token.
    ''' </summary>
    Private Sub OnMacroName()
        MakroName_ = pp_tokenizer.ReadToken()
        Dim t As BxToken = pp_tokenizer.PeekToken()
        If t.IsOpeningParenthesis() Then
            state = PreprocessorState.FormalArgumentsStart
        ElseIf t.ID = BxTokenID.Whitespace Then
            state = PreprocessorState.WhitespaceAfterMacroName
        ElseIf t.ID = BxTokenID.Newline Then
            state = PreprocessorState.DefineEnd
        Else
            BxCompiler.AddWarning(BxErrorID.ExpectedWhitespaceBetweenMakroNameAndReplacementList, t)
            state = PreprocessorState.ReplacementNext
        End If
    End Sub
    ''' <summary>
    ''' Skips whitespace between the name and the body, one token per pass.
    ''' </summary>
    Private Sub OnWhitespaceAfterMacroName()
        Dim t As BxToken = pp_tokenizer.PeekToken()
        If t.ID = BxTokenID.Whitespace Then
            pp_tokenizer.ReadToken()
        ElseIf t.ID = BxTokenID.Newline Then
            state = PreprocessorState.DefineEnd
        Else
            state = PreprocessorState.ReplacementNext
        End If
    End Sub
    ''' <summary>
    ''' Skips whitespace between "define" and the name; a newline here means the name is missing.
    ''' </summary>
    Private Sub OnWhitespaceBeforeMacroName()
        Dim t As BxToken = pp_tokenizer.PeekToken()
        If t.ID = BxTokenID.Whitespace Then
            pp_tokenizer.ReadToken()
        ElseIf t.ID = BxTokenID.Identifer Then
            state = PreprocessorState.MacroName
        ElseIf t.ID = BxTokenID.Newline Then
            state = PreprocessorState.DefineEnd
        Else
            BxCompiler.AddError(BxErrorID.ExpectedIdentifier, t)
            state = PreprocessorState.SkipLine
        End If
    End Sub

    ''' <summary>
    ''' #elif is evaluated only when the enclosing groups are active and no earlier branch was
    ''' taken. Otherwise the group is made inactive and the line is skipped without evaluation. The
    ''' tokens are evaluated as read, so macros are expanded only by ParsePrimary and numbers are
    ''' parsed from their text.
    ''' </summary>
    Private Sub OnElifDirective()
        Dim condStackItem As ConditionState
        Dim t As BxToken = pp_tokenizer.ReadToken()
        If ifstack.Count = 0 Then
            BxCompiler.Singleton.ErrorList.Add(BxErrorID.PreprocessorElseDirectiveWithoutLeadingIfDirective, t, BxErrorType.[Error])
            state = PreprocessorState.SkipLine
            Exit Sub
        End If
        condStackItem = ifstack.Peek()

        If Not condStackItem.ParentActive OrElse condStackItem.BranchTaken Then
            condStackItem.IsActive = False
            state = PreprocessorState.SkipLine
            Exit Sub
        End If

        Dim value As Integer
        Dim ppTokens As BxTokenList = pp_tokenizer.ReadTokensTillEndOfLine()
        ppTokens.CutAllWhiteSpaces()
        ' A failed evaluation is reported and leaves the group's state as it was.
        If Not evaluator.TryEvaluate(ppTokens, value) Then
            BxCompiler.AddError(BxErrorID.CriticalError, t)
            state = PreprocessorState.LineStart
            Exit Sub
        End If

        ' A true #elif becomes the taken branch, which keeps every later branch of the group
        ' inactive.
        If value <> 0 Then
            condStackItem.IsActive = True
            condStackItem.BranchTaken = True
        Else
            condStackItem.IsActive = False
        End If

        state = PreprocessorState.LineStart
    End Sub

    ''' <summary>
    ''' #else makes the group active only if no branch was taken yet, and inactive otherwise. Inside
    ''' an inactive parent, or after an earlier #else, the rest of the line is skipped without
    ''' further checks; otherwise extra tokens after #else are reported.
    ''' </summary>
    Private Sub OnElseDirective()
        Dim t As BxToken = pp_tokenizer.ReadToken()
        Dim condStackItem As ConditionState

        If ifstack.Count = 0 Then
            BxCompiler.AddError(BxErrorID.PreprocessorElseDirectiveWithoutLeadingIfDirective, t)
            state = PreprocessorState.SkipLine
            Exit Sub
        End If
        condStackItem = ifstack.Peek()

        If condStackItem.BranchTaken Then
            condStackItem.IsActive = False
        Else
            condStackItem.BranchTaken = True
            condStackItem.IsActive = True
        End If

        If condStackItem.ParentActive = False Then
            condStackItem.ElseSeen = True
            state = PreprocessorState.SkipLine
            Exit Sub
        End If

        If condStackItem.ElseSeen Then
            BxCompiler.AddError(BxErrorID.PreprocessorElseAfterElse, t)
            state = PreprocessorState.SkipLine
            Exit Sub
        End If

        pp_tokenizer.SkipWhitespace()
        Dim tn As BxToken = pp_tokenizer.PeekToken()
        If tn.ID <> BxTokenID.Newline Then
            BxCompiler.AddError(BxErrorID.TokensAfterPreprocessorElseDirectiveAreNotAllowed, tn)
        End If

        condStackItem.ElseSeen = True

        state = PreprocessorState.SkipLine

    End Sub

    Private Sub OnFinished()
    End Sub

    ''' <summary>
    ''' Closes the innermost group and reports extra tokens before the end of the line. The rest of
    ''' the line is skipped in every case.
    ''' </summary>
    Private Sub OnEndifDirective()
        ' We have detected an endif preprocessor directive
        Dim ppToken As BxToken = pp_tokenizer.ReadToken()
        If ifstack.Count = 0 Then
            BxCompiler.AddError(BxErrorID.PreprocessorEndifDirectiveWithoutLeadingIfDirective, ppToken)
            state = PreprocessorState.SkipLine
        Else
            ifstack.Pop()
            pp_tokenizer.SkipWhitespace()
            Dim ppToken2 As BxToken = pp_tokenizer.PeekToken()
            If ppToken2.ID <> BxTokenID.Newline Then
                BxCompiler.AddError(BxErrorID.TokensAfterPreprocessorEndifDirectiveArenotAllowed, ppToken2)
                state = PreprocessorState.SkipLine
            Else
                state = PreprocessorState.SkipLine
            End If
        End If

    End Sub

    ''' <summary>
    ''' Collects the text of every token after "error", up to and including the closing newline or
    ''' end of file, and reports it as an error at the "error" token. RTrim removes trailing spaces.
    ''' The newline has been consumed, so processing resumes at line start.
    ''' </summary>
    Private Sub OnErrorDirective()
        Dim t As BxToken = pp_tokenizer.ReadToken()
        Dim message As New System.Text.StringBuilder()
        Dim token As BxToken
        Do
            token = pp_tokenizer.ReadToken()
            message.Append(token.Text)
        Loop While token.ID <> BxTokenID.Newline AndAlso token IsNot BxToken.EofToken

        BxCompiler.AddError(RTrim(message.ToString()), t)

        state = PreprocessorState.LineStart
    End Sub

    ''' <summary>
    ''' Reads the rest of the line, passes it to a BxPP_RMIT through Start, prepares the tokens so
    ''' numbers carry constant information, and evaluates them; a failed evaluation is reported and
    ''' treated as 0. The expression is evaluated even when an enclosing group is inactive. The new
    ''' group is active only if its parent is and the value is nonzero. BranchTaken follows
    ''' IsActive, so "#if 0" leaves a later #elif or #else free to be chosen.
    ''' </summary>
    Private Sub OnIfDirective()

        Dim directiveToken As BxToken = pp_tokenizer.ReadToken()
        Dim ppTokens As BxTokenList = pp_tokenizer.ReadTokensTillEndOfLine()
        Dim value As Integer

        Dim expander As New BxPP_RMIT(Me)
        expander.Start(ppTokens)

        PrepareTokens(ppTokens)

        If Not evaluator.TryEvaluate(ppTokens, value) Then
            BxCompiler.AddError(BxErrorID.CriticalError, directiveToken)
            value = 0
        End If
        Dim item As New ConditionState()
        item.ParentActive = ifstack.AllActive()
        item.ElseSeen = False
        item.IsActive = item.ParentActive AndAlso (value <> 0)
        item.DirectiveToken = directiveToken
        item.BranchTaken = item.IsActive
        ifstack.Push(item)

        state = PreprocessorState.LineStart
    End Sub

    ''' <summary>
    ''' Under an inactive parent the name is not read. The pushed group is marked active and taken,
    ''' so its lines stay skipped through the parent, and a later #else of this group stays
    ''' inactive. With an active parent, a missing name is reported and an inactive group is still
    ''' pushed, so the matching #endif balances.
    ''' </summary>
    Private Sub OnIfdefDirective()

        pp_tokenizer.ReadToken()

        Dim item As New ConditionState()
        item.ParentActive = ifstack.AllActive()
        If item.ParentActive = False Then
            item.ParentActive = False
            item.IsActive = True
            item.BranchTaken = True
            ifstack.Push(item)
            state = PreprocessorState.SkipLine
        Else

            pp_tokenizer.SkipWhitespace()

            Dim t As BxToken = pp_tokenizer.PeekToken()
            If t.ID <> BxTokenID.Identifer Then
                BxCompiler.AddError(BxErrorID.ExpectedIdentifier, t)
                ifstack.Push(item)
                state = PreprocessorState.SkipLine
            Else
                t = pp_tokenizer.ReadToken()

                ' Now waiting for end of line
                pp_tokenizer.SkipWhitespace()

                ' Now the whitespaces are cutted

                Dim tn As BxToken = pp_tokenizer.PeekToken()
                If tn.ID <> BxTokenID.Newline Then
                    BxCompiler.AddError(BxErrorID.ExcessiveTokenSequenceAfterDefinedNameX, t, BxErrorType.[Error], t.Text)
                End If

                ' The group is active when the name is in the macro table. Otherwise IsActive and
                ' BranchTaken stay False, leaving #else free to be chosen.
                If DefinedMacros.ContainsKey(t.Text) Then
                    item.IsActive = True
                    item.BranchTaken = True
                End If

                ifstack.Push(item)
                state = PreprocessorState.SkipLine
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same handling as OnIfdefDirective with the test inverted: the group is active when the name
    ''' is not defined.
    ''' </summary>
    Private Sub OnIfndefDirective()

        pp_tokenizer.ReadToken()

        Dim item As New ConditionState()
        item.ParentActive = ifstack.AllActive()
        If item.ParentActive = False Then
            item.ParentActive = False
            item.IsActive = True
            item.BranchTaken = True
            ifstack.Push(item)
            state = PreprocessorState.SkipLine
        Else

            pp_tokenizer.SkipWhitespace()

            Dim t As BxToken = pp_tokenizer.PeekToken()
            If t.ID <> BxTokenID.Identifer Then
                BxCompiler.AddError(BxErrorID.ExpectedIdentifier, t)
                ifstack.Push(item)
                state = PreprocessorState.SkipLine
            Else
                t = pp_tokenizer.ReadToken()

                ' Now waiting for end of line
                pp_tokenizer.SkipWhitespace()

                Dim tn As BxToken = pp_tokenizer.PeekToken()
                If tn.ID <> BxTokenID.Newline Then
                    BxCompiler.AddError(BxErrorID.ExcessiveTokenSequenceAfterDefinedNameX, t, BxErrorType.[Error], t.Text)
                End If

                If Not DefinedMacros.ContainsKey(t.Text) Then
                    item.IsActive = True
                    item.BranchTaken = True
                End If

                ifstack.Push(item)
                state = PreprocessorState.SkipLine
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tells whether filePath, compared case-insensitively, is the current file or one of the files
    ''' waiting on an #include. The saved tokenizers are popped onto a temporary stack while
    ''' comparing and then pushed back from it, which restores their original order.
    ''' </summary>
    Private Function IsFileInIncludeStack(ByVal filePath As String) As Boolean
        ' If the file is already in the nested include stack,
        ' return true
        ' else return false

        Dim popped As New Stack(Of BxPPTokenizer)()
        Dim found As Boolean = False

        If file_stack.Count > 0 Then
            Dim tokenizer As BxPPTokenizer = file_stack.Pop()
            Do While tokenizer IsNot Nothing AndAlso found = False
                If tokenizer.GetFilePath().Equals(filePath, StringComparison.InvariantCultureIgnoreCase) Then
                    found = True
                    If file_stack.Count > 0 Then
                        popped.Push(tokenizer)
                        tokenizer = file_stack.Pop()
                    End If
                End If
                popped.Push(tokenizer)
                If file_stack.Count > 0 Then
                    tokenizer = file_stack.Pop()
                Else
                    tokenizer = Nothing
                End If
            Loop
            If tokenizer IsNot Nothing Then
                popped.Push(tokenizer)
                tokenizer = Nothing
            End If
            ' Popping from the temporary stack undoes the reversal made while searching.
            Do
                If popped.Count > 0 Then
                    tokenizer = popped.Pop()
                Else
                    tokenizer = Nothing
                End If
                If Not tokenizer Is Nothing Then
                    file_stack.Push(tokenizer)
                End If
            Loop Until tokenizer Is Nothing

        End If


        ' Check the current pp_tokenizer
        If pp_tokenizer.GetFilePath().Equals(filePath, StringComparison.InvariantCultureIgnoreCase) Then
            found = True
        End If

        Return found
    End Function
    ''' <summary>
    ''' Works on the trimmed text of the whole list. "&lt;name&gt;" must span the entire text and
    ''' sets wasQuoteForm to True; for "&lt;stdio.h&gt;" the name is stdio.h. Otherwise the first
    ''' "..." anywhere in the text is taken and wasQuoteForm is set to False. When neither form
    ''' matches, it returns False and leaves both ByRef values untouched.
    ''' </summary>
    Private Shared Function TryParseIncludeFileName(ByVal List As BxTokenList, ByRef wasQuoteForm As Boolean, ByRef Fileaddress As String) As Boolean
        Dim s As String = Trim(List.ToString())
        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(s, "\A<([^>]+)>\z")
        Dim found As Boolean = False
        If m.Success Then
            wasQuoteForm = True
            Fileaddress = Trim(m.Groups("1").Value)
            found = True
        Else
            m = System.Text.RegularExpressions.Regex.Match(s, """(?<FILE>[^""]+)""")
            If m.Success Then
                wasQuoteForm = False
                Fileaddress = m.Groups("FILE").Value
                found = True
            End If
        End If
        Return found
    End Function

    ''' <summary>
    ''' Parses the file name, resolves it, and switches tokenizing to the included file, saving the
    ''' current tokenizer so Run resumes it when the included file finishes. A relative name is
    ''' tried against the directory of the current file, then against each additional include
    ''' directory in order, and the first existing file wins. The "&lt;...&gt;" and "..." forms use
    ''' the same search.
    ''' </summary>
    Private Sub OnIncludeDirective()
        ' We have detected an include preprocessor directive
        includeToken = pp_tokenizer.ReadToken()

        Dim wasQuoteForm As Boolean
        Dim includeFile As String

        Dim tokens_until_newline As BxTokenList = pp_tokenizer.ReadTokensTillEndOfLine()

        tokens_until_newline.IndicateStringTextLikeIncludeLine()

        includeFile = String.Empty

        Dim success As Boolean = TryParseIncludeFileName(tokens_until_newline, wasQuoteForm, includeFile)

        If Not success Then
            Dim tokens_before_newline As New BxTokenList()
            success = TryParseIncludeFileName(tokens_before_newline, wasQuoteForm, includeFile)
            If Not success Then
                BxCompiler.Singleton.ErrorList.Add(BxErrorID.UnableToDetectTheFileNameToImportViaTheGivenMacroOrIncludeDirective, includeToken, BxErrorType.[Error])
            End If
        End If

        If String.IsNullOrEmpty(includeFile) = False Then
            ' On platforms using "\" as the separator, one leading slash or backslash is removed,
            ' so "/inc/a.h" becomes the relative "inc/a.h". A leading pair, as in "\\server\x", is
            ' kept.
            If includeFile.Length > 2 Then
                If (includeFile(0) = "\"c OrElse includeFile(0) = "/"c) AndAlso System.IO.Path.DirectorySeparatorChar = "\"c Then
                    If includeFile(1) <> "\"c AndAlso includeFile(1) <> "/"c Then
                        includeFile = includeFile.Substring(1)
                    End If
                End If
            End If

            With BxCompiler.Singleton

                If Not System.IO.Path.IsPathRooted(includeFile) Then
                    Dim cF As String = pp_tokenizer.GetFilePath()
                    Dim cDir As String = System.IO.Path.GetDirectoryName(cF)
                    If System.IO.Directory.Exists(cDir) = True Then
                        Dim candidate As String = System.IO.Path.Combine(cDir, includeFile)
                        ' GetFullPath resolves "." and ".." segments relative to the including
                        ' file's directory.
                        candidate = System.IO.Path.GetFullPath(candidate)
                        If System.IO.File.Exists(candidate) Then
                            includeFile = candidate
                        Else
                            Dim c_search As Boolean = False
                            Dim c As Integer = 0
                            Do While c_search = False AndAlso _
                            c < .AdditionalIncludeDirectories.Count
                                Dim d As String = .AdditionalIncludeDirectories(c)
                                If System.IO.Directory.Exists(d) = True Then

                                    candidate = System.IO.Path.Combine(d, includeFile)
                                    ' Collapses "\.\" (with the platform separator) in the
                                    ' candidate, so "inc\.\a.h" becomes "inc\a.h".
                                    candidate = candidate.Replace(System.IO.Path.DirectorySeparatorChar & "." & System.IO.Path.DirectorySeparatorChar, System.IO.Path.DirectorySeparatorChar)
                                    If System.IO.File.Exists(candidate) = True Then
                                        includeFile = candidate
                                        c_search = True
                                    End If
                                End If
                                c += 1
                            Loop

                        End If

                    End If
                End If
            End With

        End If

        ' When no search succeeded, includeFile is still the name as written, and File.Exists
        ' resolves a relative name against the process's current directory.
        If Not System.IO.File.Exists(includeFile) Then
            BxCompiler.AddError(BxErrorID.UnableToOpenInputFileX, includeToken, BxErrorType.[Error], includeFile)
        Else
            Dim sourceFile As New BxRawDataStream(New BxRawText(includeFile, True))

            ' At 255 saved tokenizers the include is refused with a nesting error, and processing
            ' continues in the current file.
            If file_stack.Count >= 255 Then
                BxCompiler.AddError(BxErrorID.MaximumIncludeNestingDeepReached, includeToken)
            ElseIf file_stack.Count > 512 Then
                file_stack.Clear()
                MsgBox("INTERNALERR: File stack is overflow, clearing!", MsgBoxStyle.Critical, "Overflow of file stack")
            Else
                IsFileInIncludeStack(includeFile)
                file_stack.Push(pp_tokenizer)
                ' The current tokenizer is saved before the new one replaces it; state LineStart
                ' then reads the included file from its start.
                pp_tokenizer = New BxPPTokenizer(sourceFile)
            End If
        End If

        state = PreprocessorState.LineStart
    End Sub
    ''' <summary>
    ''' Copies a parenthesized group into the current argument whole, commas included, so F((a,b))
    ''' gets the single argument (a,b). The state stays here, reading one token per pass, until the
    ''' depth returns to 0. A newline or end of file inside the group aborts the invocation.
    ''' </summary>
    Private Sub OnNestedParenthesis()
        Dim argument As BxTokenList = CurrentArgument()

        Dim token As BxToken = pp_tokenizer.ReadToken()
        self_defined_tokens.AddLast(token)
        argument.AddLast(token)
        last_token_is_preprocessor_whitespace = False

        If token.IsOpeningParenthesis() Then
            parenthesisDepth += 1
        ElseIf token.IsCloseingParenthesis() Then
            parenthesisDepth -= 1
        End If

        If parenthesisDepth = 0 Then
            state = PreprocessorState.ActualArgumentsNext
        ElseIf token.ID = BxTokenID.EOF OrElse token.ID = BxTokenID.Newline Then
            state = PreprocessorState.InvocationAbort
        End If
    End Sub
    ''' <summary>
    ''' Leading whitespace of an argument is recorded for push-back but not stored in the argument.
    ''' </summary>
    Private Sub OnActualArgumentToken()

        Dim argument As BxTokenList = CurrentArgument()
        Dim token As BxToken = pp_tokenizer.ReadToken()
        self_defined_tokens.AddLast(token)

        If token.ID <> BxTokenID.Whitespace OrElse argument.Count <> 0 Then
            argument.AddLast(token)
            last_token_is_preprocessor_whitespace = False
        End If
        state = PreprocessorState.ActualArgumentsNext
    End Sub

    ''' <summary>
    ''' Pushes back every token consumed for the attempted invocation, last first, so the tokenizer
    ''' yields them in their original order. OutputToken then emits the macro name unexpanded, and
    ''' scanning continues after it. For a function macro named F, "F + 1" passes through unchanged.
    ''' </summary>
    Private Sub OnInvocationAbort()
        ' We should unget all tokens and exit macro processing
        Dim Cc As LinkedListNode(Of BxToken) = self_defined_tokens.Last
        Do While Not Cc Is Nothing
            pp_tokenizer.UnreadToken(Cc.Value)
            Cc = Cc.Previous
        Loop
        self_defined_tokens.Clear()
        state = PreprocessorState.OutputToken
    End Sub
    ''' <summary>
    ''' Starts the next argument. The comma is recorded for push-back but belongs to no argument.
    ''' Setting the flag makes a comma with nothing stored since the previous one, as in F(a,,b) or
    ''' F(a, ,b), abort the invocation.
    ''' </summary>
    Private Sub OnActualArgumentComma()
        If last_token_is_preprocessor_whitespace = True OrElse IsSingleEmptyArgument() Then
            state = PreprocessorState.InvocationAbort
        Else
            my_list.Add(New BxTokenList)
            state = PreprocessorState.ActualArgumentsNext
            last_token_is_preprocessor_whitespace = True
            Dim token As BxToken = pp_tokenizer.ReadToken()
            self_defined_tokens.AddLast(token)
        End If
    End Sub

    ''' <summary>
    ''' Reads ")" and drops an empty last argument. F() thus counts zero arguments, because my_list
    ''' starts with one empty list, and F(a,) counts one. Fewer arguments than parameters, or more
    ''' without a variadic parameter, is reported and the invocation aborted, so the call passes
    ''' through unexpanded.
    ''' </summary>
    Private Sub OnActualArgumentsEnd()
        Dim Nt As BxToken = pp_tokenizer.ReadToken()
        self_defined_tokens.AddLast(Nt)

        If my_list.Count > 0 AndAlso my_list(my_list.Count - 1).Count = 0 Then
            ' Cleanup
            my_list.RemoveAt(my_list.Count - 1)
        End If
        ' TryCast gives Nothing when the name does not map to a function macro.
        Dim mo As BxFunctionMacro = TryCast(DefinedMacros(invokedMacroName.Text), BxFunctionMacro)

        If mo Is Nothing Then
            BxCompiler.AddError(BxErrorID.InternalCompilerError, Nt)
        ElseIf my_list.Count < mo.Parameter.Count Then
            BxCompiler.AddError(BxErrorID.MacroArgumentCountIsLesserThanExpected, invokedMacroName)
        ElseIf my_list.Count > mo.Parameter.Count AndAlso mo.HasVariableParameterlist = False Then
            BxCompiler.AddError(BxErrorID.MacroArgumentCountIsGreaterThanExpected, invokedMacroName)
        Else
            If (mo.HasVariableParameterlist OrElse mo.Parameter.Count <> my_list.Count) AndAlso _
               (Not mo.HasVariableParameterlist OrElse mo.Parameter.Count > my_list.Count) Then
                System.Diagnostics.Debugger.Break()
            Else
                ' Passing both count checks leads to expansion with this macro.
                curFunctionMacro = mo
                state = PreprocessorState.ExpandFunctionMacro
                Exit Sub
            End If
        End If

        state = PreprocessorState.InvocationAbort
    End Sub

    ''' <summary>
    ''' Dispatches on the next token without reading it; the chosen handler reads it.
    ''' </summary>
    Private Sub OnActualArgumentsNext()
        Dim ppToken As BxToken = pp_tokenizer.PeekToken()
        If ppToken.IsComma() Then
            state = PreprocessorState.ActualArgumentComma
        ElseIf ppToken.IsCloseingParenthesis() Then
            state = PreprocessorState.ActualArgumentsEnd
        ElseIf ppToken.ID = BxTokenID.Newline OrElse ppToken.ID = BxTokenID.EOF Then
            state = PreprocessorState.InvocationAbort
        ElseIf ppToken.IsOpeningParenthesis() Then
            state = PreprocessorState.NestedParenthesis
        Else
            state = PreprocessorState.ActualArgumentToken
        End If
    End Sub
    ''' <summary>
    ''' The first token after the macro name must be "(". Whitespace keeps this state, so the next
    ''' token is tried again, and each pass resets the argument lists. Any other token, including a
    ''' newline, aborts, so an invocation's "(" must be on the same line as the name.
    ''' </summary>
    Private Sub OnActualArgumentsStart()
        Dim t As BxToken = pp_tokenizer.ReadToken()
        self_defined_tokens.AddLast(t)
        my_list.Clear()
        my_list.Add(New BxTokenList())
        parenthesisDepth = 0

        If t.IsOpeningParenthesis() Then
            last_token_is_preprocessor_whitespace = False
            state = PreprocessorState.ActualArgumentsNext
        ElseIf t.ID <> BxTokenID.Whitespace Then
            state = PreprocessorState.InvocationAbort
        End If
    End Sub

    ''' <summary>
    ''' __VA_ARGS__ takes the joined variadic arguments; any other parameter takes the argument at
    ''' the index ParameterIndexOf gives. The caller receives the CloneList result for splicing.
    ''' </summary>
    Private Function GetArgumentTokens(ByVal node As LinkedListNode(Of BxToken)) As BxTokenList
        Dim argument As BxTokenList
        If node.Value.Text = "__VA_ARGS__" Then
            argument = GetVariableArguments()
        Else
            argument = my_list(curFunctionMacro.ParameterIndexOf(node.Value.Text))
        End If
        Return argument.CloneList()
    End Function

    ''' <summary>
    ''' Works only when the last parameter is variadic. It joins every argument from that
    ''' parameter's position on, inserting a "," token positioned at the last token of the preceding
    ''' argument. For F(x, ...) called as F(1, 2, 3) this gives 2 , 3; for F(1) it is empty.
    ''' </summary>
    Private Function GetVariableArguments() As BxTokenList
        Dim result As New BxTokenList()
        Dim index As Integer
        If curFunctionMacro.Parameter.Count > 0 AndAlso curFunctionMacro.Parameter.Last.Value.Is_VAR_ARGS_Argument() Then
            index = curFunctionMacro.Parameter.Count - 1
            While index < my_list.Count
                For Each token As BxToken In my_list(index)
                    result.AddLast(token)
                Next
                index += 1
                If index < my_list.Count Then
                    result.AddLast(New BxToken(result.Last.Value.Position, BxTokenID.Punctuation, ",", result.Last.Value.OriginalText))
                End If
            End While
        End If
        Return result
    End Function

    ''' <summary>
    ''' Looks at the next non-whitespace token after node and reports whether it is a "#" or "##"
    ''' operator. Any other token, or the end of the list, gives False.
    ''' </summary>
    Private Shared Function IsFollowedBySharpOperator(ByVal node As LinkedListNode(Of BxToken)) As Boolean
        Dim found As Boolean
        Dim current As LinkedListNode(Of BxToken) = node
        Do
            current = current.Next
            If current IsNot Nothing AndAlso current.Value.ID <> BxTokenID.Whitespace Then
                If current.Value.IsSharpXOperator() Then
                    found = True
                Else
                    current = Nothing
                End If
            End If
        Loop While current IsNot Nothing AndAlso Not found
        Return found
    End Function

    ''' <summary>
    ''' Replaces each parameter that neither follows nor precedes a "#" or "##" operator with its
    ''' argument tokens, after passing those tokens to a new BxPP_RMIT through Start. Parameters
    ''' next to those operators are left for PasteTokens and StringizeArguments.
    ''' </summary>
    Private Sub ReplaceArguments()
        Dim node As LinkedListNode(Of BxToken)
        Dim afterSharp As Boolean = False
        node = expansionTokens.First
        While node IsNot Nothing
            Dim replacer As BxPP_RMIT
            Dim argument As BxTokenList
            Dim token As BxToken = node.Value
            If token.IsSharpXOperator() Then
                afterSharp = True
            ElseIf (token.ID = BxTokenID.Identifer AndAlso curFunctionMacro.ParameterIndexOf(token.Text) >= 0) OrElse token.Text = "__VA_ARGS__" Then
                If Not afterSharp AndAlso Not IsFollowedBySharpOperator(node) Then
                    argument = GetArgumentTokens(node)
                    replacer = New BxPP_RMIT(Me)
                    replacer.Start(argument)
                    ' The argument goes in before the parameter node, which is then removed.
                    ' Scanning resumes after it, so inserted tokens are never rescanned for
                    ' parameters.
                    argument.InsertListBefore(node)
                    If node.Next IsNot Nothing Then
                        node = node.Next
                        node.List.Remove(node.Previous)
                        Continue While
                    End If
                    node.List.Remove(node)
                    node = Nothing
                    Continue While
                End If
                ' A parameter that followed "#" is left in place and ends the "#" context.
                afterSharp = False
            ElseIf token.ID <> BxTokenID.Whitespace Then
                afterSharp = False
            End If
            node = node.Next
        End While
    End Sub

    ''' <summary>
    ''' Replaces "# param", with whitespace allowed between, by one string literal token holding the
    ''' argument's ToString text and the original text "#". The "#", the whitespace and the
    ''' parameter are removed, and the literal takes the place of the "#". A "#" followed by
    ''' anything other than a parameter stays in the body.
    ''' </summary>
    Private Sub StringizeArguments()
        Dim afterSharp As Boolean
        Dim node As LinkedListNode(Of BxToken) = expansionTokens.First
        afterSharp = False
        Dim pending As New List(Of LinkedListNode(Of BxToken))
        Dim argument As BxTokenList
        Dim text As String
        Dim literal As BxToken
        While node IsNot Nothing
            If node.Value.IsSharpOperator() Then
                ' Each "#" restarts the pending list, so only the nearest "#" is removed along
                ' with the parameter.
                pending.Clear()
                afterSharp = True
                pending.Add(node)
            ElseIf node.Value.ID = BxTokenID.Identifer AndAlso afterSharp AndAlso curFunctionMacro.Parameter.ContainsText(node.Value.Text) Then
                pending.Add(node)
                argument = GetArgumentTokens(node)
                text = argument.ToString()
                literal = New BxToken(pending(0).Value.Position, BxTokenID.StringLiteral, text, "#")
                Dim literalNode As LinkedListNode(Of BxToken) = expansionTokens.AddBefore(pending(0), literal)
                For Each removed As LinkedListNode(Of BxToken) In pending
                    expansionTokens.Remove(removed)
                Next
                ' Scanning continues after the new literal.
                node = literalNode
                afterSharp = False
            ElseIf node.Value.ID <> BxTokenID.Whitespace Then
                afterSharp = False
            Else
                pending.Add(node)
            End If
            node = node.Next
        End While
    End Sub

    ''' <summary>
    ''' Resolves every "##" from left to right. Whitespace around the operator is removed, and a
    ''' parameter operand is replaced by its argument tokens without expansion. The tokens adjacent
    ''' to "##" (the last token of a left argument, the first of a right one) are joined through
    ''' MeltToken, and the joined token replaces the operator node. In "a ## b ## c", the second
    ''' "##" therefore takes the result of the first as its left operand. The body checks in
    ''' OnReplacementToken and OnDefineEnd keep "##" from being first or last, so both operands
    ''' exist.
    ''' </summary>
    Private Sub PasteTokens()
        Dim found As Boolean
        Dim node As LinkedListNode(Of BxToken) = expansionTokens.First
        Do
            While node IsNot Nothing AndAlso Not found
                If node.Value.IsSharpSharpOperator() Then
                    found = True
                Else
                    node = node.Next
                End If
            End While
            If Not found Then Exit Do

            Dim pasted As BxToken
            Dim operatorNode As LinkedListNode(Of BxToken) = node
            node = operatorNode.Previous
            While node.Value.ID = BxTokenID.Whitespace
                node = node.Previous
                node.List.Remove(node.Next)
            End While
            Dim leftNode As LinkedListNode(Of BxToken) = node
            node = operatorNode.Next
            While node.Value.ID = BxTokenID.Whitespace
                node = node.Next
                node.List.Remove(node.Previous)
            End While
            Dim rightNode As LinkedListNode(Of BxToken) = node
            If curFunctionMacro IsNot Nothing AndAlso curFunctionMacro.Parameter.ContainsText(leftNode.Value.Text) Then
                Dim leftArgument As BxTokenList = GetArgumentTokens(leftNode)
                If leftArgument.Count = 0 Then
                    System.Diagnostics.Debugger.Break()
                Else
                    ' The argument goes before the parameter node, which is then removed, so
                    ' leftNode ends on the argument's last token.
                    leftArgument.InsertListBefore(leftNode)
                    leftNode = leftNode.Previous
                    leftNode.List.Remove(leftNode.Next)
                End If
            End If
            If curFunctionMacro IsNot Nothing AndAlso curFunctionMacro.Parameter.ContainsText(rightNode.Value.Text) Then
                Dim rightArgument As BxTokenList = GetArgumentTokens(rightNode)
                If rightArgument.Count = 0 Then
                    System.Diagnostics.Debugger.Break()
                Else
                    ' Mirror of the left side: the argument goes after the parameter node, so
                    ' rightNode ends on the argument's first token.
                    rightArgument.InsertListAfter(rightNode)
                    rightNode = rightNode.Next
                    rightNode.List.Remove(rightNode.Previous)
                End If
            End If
            pasted = leftNode.Value.MeltToken(rightNode.Value)
            leftNode.List.Remove(leftNode)
            rightNode.List.Remove(rightNode)
            ' Storing the pasted token in the operator node keeps it at the operator's place in
            ' the list.
            operatorNode.Value = pasted
            found = False
            node = operatorNode.Next
        Loop
    End Sub

    ''' <summary>
    ''' Expands a function macro. A copy of the body has its parameters replaced, then "##" pasting
    ''' is done, then "#" stringizing. The result is pushed back into the tokenizer from last to
    ''' first so it is read in order. Each pushed token is a clone carrying this macro's name and
    ''' the invocation's own history in MacroInvokes, which OnCheckMacro uses to avoid expanding a
    ''' macro inside its own expansion. The state CheckMacro then rescans the pushed tokens for
    ''' further macros.
    ''' </summary>
    Private Sub OnExpandFunctionMacro()
        expansionTokens = curFunctionMacro.Replacement.CloneList()
        Dim node As LinkedListNode(Of BxToken)
        ReplaceArguments()
        PasteTokens()
        StringizeArguments()
        node = expansionTokens.Last
        While node IsNot Nothing
            Dim token As BxToken = node.Value.Clone()
            token.MacroInvokes.Add(curFunctionMacro.Identifier.Text)
            For Each invoke As String In invokedMacroName.MacroInvokes
                token.MacroInvokes.Add(invoke)
            Next
            pp_tokenizer.UnreadToken(token)
            node = node.Previous
        End While
        state = PreprocessorState.CheckMacro
    End Sub

    ''' <summary>
    ''' Object macros get "##" pasting only, and clearing curFunctionMacro keeps PasteTokens from
    ''' treating operands as parameters. The macro name was already read, so a macro with a missing
    ''' or empty replacement simply disappears from the output.
    ''' </summary>
    Private Sub OnExpandObjectMacro()
        curFunctionMacro = Nothing
        If curObjectMacro.Replacement IsNot Nothing Then
            expansionTokens = curObjectMacro.Replacement.CloneList()
            PasteTokens()
            Dim token As BxToken
            Dim node As LinkedListNode(Of BxToken) = expansionTokens.Last
            While node IsNot Nothing
                token = node.Value.Clone()
                ' ManipulateToken receives the macro and the invocation's position and original
                ' text.
                token.ManipulateToken(curObjectMacro, invokedMacroName.Position, invokedMacroName.OriginalText)
                For Each invoke As String In invokedMacroName.MacroInvokes
                    token.MacroInvokes.Add(invoke)
                Next
                pp_tokenizer.UnreadToken(token)
                node = node.Previous
            End While
        End If
        state = PreprocessorState.CheckMacro
    End Sub

    ''' <summary>
    ''' Reads the macro name and records it as the first token to push back if a function invocation
    ''' is abandoned. A function macro moves on to argument collection; any other macro is expanded
    ''' directly. A failure while looking up the name is reported as an internal error.
    ''' </summary>
    Private Sub OnMacroInvocation()
        self_defined_tokens.Clear()
        invokedMacroName = pp_tokenizer.ReadToken()
        self_defined_tokens.AddLast(invokedMacroName)
        Try
            Dim functionMacro As BxFunctionMacro
            Dim macro As BxObjectMacro = DefinedMacros(invokedMacroName.Text)
            functionMacro = TryCast(macro, BxFunctionMacro)
            If functionMacro IsNot Nothing Then
                curFunctionMacro = functionMacro
                state = PreprocessorState.ActualArgumentsStart
                Exit Sub
            End If
            curObjectMacro = macro
            state = PreprocessorState.ExpandObjectMacro
        Catch ex As Exception
            BxCompiler.AddError(BxErrorID.InternalCompilerError, invokedMacroName)
            state = PreprocessorState.OutputToken
        End Try
    End Sub

    ''' <summary>
    ''' The whole trimmed text must be a run of digits, optionally followed by whitespace and a
    ''' quoted file name; 42 "a.c" gives 42 and a.c. A digit run beyond the Integer range makes
    ''' TryParse set lineNumber to 0. An empty quoted name leaves fileName unchanged.
    ''' </summary>
    Private Shared Function TryParseLineDirective(ByVal List As BxTokenList, ByRef lineNumber As Integer, ByRef fileName As String) As Boolean
        Dim s As String = Trim(List.ToString())
        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(s, "\A(?<LINE>\d+)(\s+""(?<FILE>[^""]*)"")?\z")
        Dim found As Boolean = False
        If m.Success Then
            If m.Groups("LINE") IsNot Nothing Then
                Integer.TryParse(m.Groups("LINE").Value, lineNumber)
            End If
            If Not String.IsNullOrEmpty(m.Groups("FILE").Value) Then
                fileName = m.Groups("FILE").Value
            End If
            found = True
        End If
        Return found
    End Function

    ''' <summary>
    ''' -1 marks that no line number was parsed, so the virtual line is set only after a successful
    ''' parse. The virtual file name changes only when one was given.
    ''' </summary>
    Private Sub OnLineDirective()
        Dim fileName As String
        Dim lineNumber As Integer
        Dim directiveToken As BxToken = pp_tokenizer.ReadToken()
        Dim tokens_until_newline As BxTokenList = pp_tokenizer.ReadTokensTillEndOfLine()
        lineNumber = -1
        fileName = String.Empty
        If Not TryParseLineDirective(tokens_until_newline, lineNumber, fileName) Then
            Dim tokens_before_newline As New BxTokenList()
            If Not TryParseLineDirective(tokens_before_newline, lineNumber, fileName) Then
                BxCompiler.Singleton.ErrorList.Add(BxErrorID.InvalidLineDirective, directiveToken, BxErrorType.[Error])
            End If
        End If
        If lineNumber <> -1 Then
            pp_tokenizer.SetVirtualLineNumber(lineNumber)
        End If
        If Not String.IsNullOrEmpty(fileName) Then
            pp_tokenizer.SetVirtualFileName(fileName)
        End If
        state = PreprocessorState.LineStart
    End Sub

    Private Sub OnPragmaDirective()
        state = PreprocessorState.SkipLine
    End Sub

    ''' <summary>
    ''' Passes one token to the output unchanged. After a newline, the next line starts at LineStart
    ''' so a "#" there can begin a directive. Newline tokens reach the queue here and are dropped in
    ''' FinalizeTokenOutput.
    ''' </summary>
    Private Sub OnOutputToken()
        Dim t As BxToken = pp_tokenizer.ReadToken()
        dfa_tokenoutput.Enqueue(t)
        If t.ID = BxTokenID.Newline Then
            state = PreprocessorState.LineStart
        Else
            state = PreprocessorState.CheckMacro
        End If
    End Sub

    ''' <summary>
    ''' Reads one token per pass, keeping the state, until the newline that ends the line or the
    ''' end-of-file token.
    ''' </summary>
    Private Sub OnSkipLine()
        Dim t As BxToken = pp_tokenizer.ReadToken()
        If t.ID = BxTokenID.Newline Then
            state = PreprocessorState.LineStart
        ElseIf t Is BxToken.EofToken Then
            state = PreprocessorState.EndOfFile
        End If
    End Sub

    ''' <summary>
    ''' An identifier expands only if it names a macro that is not in its own MacroInvokes history.
    ''' Tokens pushed back by a function macro F's expansion carry F in that history, so an F among
    ''' them is output as is.
    ''' </summary>
    Private Sub OnCheckMacro()
        Dim t As BxToken = pp_tokenizer.PeekToken()
        If t.ID = BxTokenID.Identifer AndAlso IsDefined(t.Text) AndAlso Not t.MacroInvokes.Contains(t.Text) Then
            state = PreprocessorState.MacroInvocation
        Else
            state = PreprocessorState.OutputToken
        End If
    End Sub

    ''' <summary>
    ''' Removes one macro. An unknown name draws a warning, and tokens after the name draw an error.
    ''' The rest of the line is skipped either way.
    ''' </summary>
    Private Sub OnUndefDirective()
        pp_tokenizer.ReadToken()
        pp_tokenizer.SkipWhitespace()
        Dim t As BxToken = pp_tokenizer.PeekToken()
        If t.ID <> BxTokenID.Identifer Then
            BxCompiler.AddError(BxErrorID.MacroNamesMustBeIdentifiers, t)
        Else
            pp_tokenizer.ReadToken()
            If Not DefinedMacros.Remove(t.Text) Then
                BxCompiler.AddError(BxErrorID.UndefHasNoEffectMacroXIsNotDefined, t, BxErrorType.Warning, t.Text)
            End If
            pp_tokenizer.SkipWhitespace()
            t = pp_tokenizer.PeekToken()
            If t.ID <> BxTokenID.Newline Then
                BxCompiler.AddError(BxErrorID.TokensAfterPreprocessorUndefDirectiveAreNotAllowed, t)
            End If
        End If
        state = PreprocessorState.SkipLine
    End Sub

    ''' <summary>
    ''' Values are indices into ExecutionTable and must stay 0 to 42 without gaps, matching
    ''' InitializeExecutionTable.
    ''' </summary>
    Private Enum PreprocessorState
        LineStart = 0
        Sharp = 1
        EndOfFile = 2
        Finished = 3
        CheckMacro = 4
        SkipLine = 5
        DefineDirective = 6
        InactiveDirective = 7
        Directive = 8
        IfDirective = 9
        IfdefDirective = 10
        IfndefDirective = 11
        IncludeDirective = 12
        WhitespaceBeforeMacroName = 13
        MacroName = 14
        WhitespaceAfterMacroName = 15
        FormalArgumentsStart = 16
        FormalArgumentsNext = 17
        FormalArgumentsEnd = 18
        FormalArgumentComma = 19
        FormalArgument = 20
        FormalArgumentWhitespace = 21
        ReplacementNext = 22
        ReplacementToken = 23
        DefineEnd = 24
        MacroInvocation = 25
        ActualArgumentsStart = 26
        ActualArgumentsNext = 27
        ActualArgumentsEnd = 28
        InvocationAbort = 29
        ActualArgumentToken = 30
        ActualArgumentComma = 31
        NestedParenthesis = 32
        ExpandFunctionMacro = 33
        ExpandObjectMacro = 34
        ElifDirective = 35
        ElseDirective = 36
        EndifDirective = 37
        ErrorDirective = 38
        UndefDirective = 39
        PragmaDirective = 40
        LineDirective = 41
        OutputToken = 42
    End Enum

End Class
