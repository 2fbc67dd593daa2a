' Performs macro expansion over a linked token list as a state machine. Start points the cursor at
' the first token, and RunStateMachine calls the handler registered for the current BitState until
' CompleteSTART. SearchMacro walks the list and hands defined identifiers to ExpandMacro. An
' object macro is replaced in place. For a function macro, the name and its parenthesised
' invocation are moved into TemporaryTokens while the arguments are split into argumentLists. A
' completed invocation is expanded by substituting macro-expanded arguments, applying ## and #,
' and splicing the result in; an incomplete one is put back unchanged. After each splice the
' cursor rests on the new tokens so they are rescanned, and arguments are expanded by a nested
' instance sharing the same BxPreprocessor.
Partial Friend Class BxPP_RMIT

    ''' <summary>
    ''' Handlers indexed by BitState value, filled once by InitializeStateHandlers; no handler is
    ''' ever invoked for CompleteSTART because RunStateMachine stops on it.
    ''' </summary>
    Private stateHandlers As BitMachine() = New BitMachine(10) {}

    Public Tokenlist As BxTokenList
    ''' <summary>
    ''' Cursor into Tokenlist; Nothing means the end of the list, which SearchMacro treats as
    ''' completion and the argument readers treat as an abandoned invocation.
    ''' </summary>
    Public currentNode As LinkedListNode(Of BxToken)
    Public pre As BxPreprocessor

    Private currentState As BitState

    Public FunctionMacroToExpand As BxFunctionMacro


    ''' <summary>
    ''' Tokens removed from Tokenlist while a function macro invocation is read, in original order:
    ''' name, parentheses, whitespace, commas and argument tokens. PutTokensBack reinserts them if
    ''' the invocation is incomplete; after a successful expansion they are dropped.
    ''' </summary>
    Public TemporaryTokens As New BxTokenList

    ''' <summary>
    ''' True right after a comma has opened a new argument and before any token has gone into it; a
    ''' further comma in that state abandons the invocation.
    ''' </summary>
    Private argumentSeparated As Boolean
    ''' <summary>
    ''' Depth of parentheses nested inside the arguments; only a ',' or ')' at depth 0 separates
    ''' arguments or ends the invocation.
    ''' </summary>
    Private parenDepth As Integer
    ''' <summary>
    ''' One token list per argument, the last one being filled. Whitespace goes only to
    ''' TemporaryTokens, so an argument holds only its non-whitespace tokens.
    ''' </summary>
    Private argumentLists As New List(Of BxTokenList)
    Private replacementTokens As BxTokenList
    Private objectMacro As BxObjectMacro


    Private Sub AddArgumentToken()
        ' The token goes to both the argument and TemporaryTokens; AddTempToken also takes it out
        ' of Tokenlist and advances the cursor.
        argumentLists(argumentLists.Count - 1).AddLast(CurTok)
        AddTempToken()
    End Sub

    Sub AddTempToken()
        TemporaryTokens.AddLast(CurTok)
        ' Removal already moves the cursor to the next token, so callers do not call NextNode
        ' afterwards.
        RemoveCurrentToken()
    End Sub

    Sub InitializeForReadingArguments(macro As BxObjectMacro)
        Me.FunctionMacroToExpand = TryCast(macro, BxFunctionMacro)
        Me.TemporaryTokens.Clear()
        argumentLists.Clear()
        ' Starting with one empty argument gives the first argument token a list to go into.
        argumentLists.Add(New BxTokenList)
        parenDepth = 0
    End Sub

    Public ReadOnly Property CurTok As BxToken
        Get
            Dim r As BxToken = Nothing
            If currentNode IsNot Nothing Then r = currentNode.Value
            Return r
        End Get
    End Property

    Sub Reset()
        Me.currentState = BitState.SEARCH_MACRO
        Me.currentNode = Me.Tokenlist.First
    End Sub

    Sub AddBefore(value As BxToken)
        Tokenlist.AddBefore(currentNode, value)
    End Sub

    Sub RemoveCurrentToken()
        ' Next must be read before Remove detaches the node. Requires currentNode to be
        ' non-Nothing.
        Dim nextNode = Me.currentNode.Next
        Me.Tokenlist.Remove(Me.currentNode)
        Me.currentNode = nextNode
    End Sub

    Private Sub RunStateMachine()
        ' Each handler consumes or advances tokens, changes state, or both; only SearchMacro at
        ' the end of the list sets CompleteSTART.
        Do While Me.currentState <> BitState.CompleteSTART
            Me.stateHandlers(Me.currentState).Invoke()
        Loop
    End Sub

    ''' <summary>
    ''' The list is processed in place, so the caller's list holds the expanded tokens on return.
    ''' </summary>
    Sub Start(value As BxTokenList)
        Me.Tokenlist = value
        Reset()
        RunStateMachine()
    End Sub

    Sub NextNode()
        currentNode = currentNode.Next
    End Sub

    Sub New(pre As BxPreprocessor)
        Me.pre = pre
        InitializeStateHandlers()
    End Sub

    Private Sub InitializeStateHandlers()
        Me.stateHandlers(BitState.SEARCH_MACRO) = AddressOf SearchMacro
        Me.stateHandlers(BitState.READ_ARGUMENTS) = AddressOf ReadArguments
        Me.stateHandlers(BitState.EXPAND_MACRO) = AddressOf ExpandMacro
        Me.stateHandlers(BitState.TRY_EXPAND_MACRO) = AddressOf TryExpandMacro
        Me.stateHandlers(BitState.EXPAND_FUNCTION_MACRO) = AddressOf ExpandFunctionMacro
        Me.stateHandlers(BitState.READ_BEGIN_OF_ARGUMENTS) = AddressOf ReadBeginOfArguments
        Me.stateHandlers(BitState.READ_ARGUMENT) = AddressOf PutTokensBack
        Me.stateHandlers(BitState.SKIP_WHILE_WHITESPACE) = AddressOf SkipWhitespace
        Me.stateHandlers(BitState.RAW_STRING_LITERAL) = AddressOf ReadArgumentToken
        Me.stateHandlers(BitState.NEW_ARGUMENT) = AddressOf StartNewArgument
        Me.stateHandlers(BitState.PUT_ARGUMENT_BACK) = AddressOf CompleteArguments
    End Sub

    Private Sub SetState(e As BitState)
        Me.currentState = e
    End Sub

    Private Sub ReadArgumentToken()
        ' SkipWhitespace routes whitespace elsewhere, so a token arriving from it clears
        ' argumentSeparated.
        If Me.CurTok.ID <> BxTokenID.Whitespace Then argumentSeparated = False
        AddArgumentToken()

        SetState(BitState.SKIP_WHILE_WHITESPACE)
    End Sub
    ''' <summary>
    ''' Abandons a function macro invocation: TemporaryTokens are restored at the cursor in their
    ''' original order and the search resumes at the second restored token, so the macro name itself
    ''' is not reconsidered. Example: restoring [F, space] before token x leaves the cursor on the
    ''' space.
    ''' </summary>
    Private Sub PutTokensBack()
        Dim start As LinkedListNode(Of BxToken)
        Dim current = TemporaryTokens.First
        If currentNode Is Nothing Then
            start = Me.Tokenlist.Last
            If current IsNot Nothing Then
                While current IsNot Nothing
                    Me.Tokenlist.AddLast(current.Value)
                    current = current.Next
                End While
                If start IsNot Nothing Then
                    ' start.Next is the restored name and start.Next.Next the token after it; if
                    ' only the name was restored this is Nothing and the search ends.
                    currentNode = start.Next.Next
                Else
                    ' The list was empty before restoring, so First is the name and its successor
                    ' is the resume point.
                    currentNode = Me.Tokenlist.First.Next
                End If
            End If
        Else
            start = Me.currentNode
            If current IsNot Nothing AndAlso start IsNot Nothing Then
                Dim newNode = Me.Tokenlist.AddBefore(start, current.Value)
                current = current.Next
                While current IsNot Nothing
                    Me.Tokenlist.AddBefore(start, current.Value)
                    current = current.Next
                End While
                currentNode = newNode.Next
            End If
        End If
        TemporaryTokens.Clear()
        SetState(BitState.SEARCH_MACRO)
    End Sub

    ''' <summary>
    ''' True only with a single argument that has no non-whitespace token, meaning no argument has
    ''' been read yet; with two or more arguments r keeps its default False.
    ''' </summary>
    Private Function IsEmptyArgumentList() As Boolean
        Dim r As Boolean
        If argumentLists.Count = 1 Then

            r = True
            Dim current As LinkedListNode(Of BxToken) = argumentLists(0).First
            While current IsNot Nothing AndAlso r
                If current.Value.ID <> BxTokenID.Whitespace Then r = False
                current = current.Next
            End While
        End If
        Return r
    End Function

    Private Sub StartNewArgument()
        ' A comma with no argument before it, leading or right after another comma, abandons the
        ' invocation by restoring the tokens. Examples: F(,x) and F(a,,b).
        If argumentSeparated OrElse IsEmptyArgumentList() Then
            SetState(BitState.READ_ARGUMENT)
        Else
            argumentLists.Add(New BxTokenList)
            argumentSeparated = True
            ' The comma goes only into TemporaryTokens, never into an argument.
            AddTempToken()
            SetState(BitState.SKIP_WHILE_WHITESPACE)
        End If
    End Sub

    Private Sub CompleteArguments()
        Me.SetState(BitState.EXPAND_FUNCTION_MACRO)
    End Sub

    ''' <summary>
    ''' A newline, EOF or the end of the list abandons the invocation. A ')' closing the
    ''' invocation is held but not stored in any argument, and moves on to expansion.
    ''' </summary>
    Private Sub SkipWhitespace()
        If CurTok Is Nothing OrElse CurTok.ID = BxTokenID.Newline OrElse
                CurTok.ID = BxTokenID.EOF Then
            SetState(BitState.READ_ARGUMENT)
        ElseIf CurTok.IsOpeningParenthesis() Then
            ' Nested parentheses are argument text and raise the depth, so inner commas and ')'
            ' stay inside the argument. Example: F((a,b)) yields one argument (a,b).
            argumentLists(argumentLists.Count - 1).AddLast(CurTok)
            parenDepth += 1
            AddTempToken()
        ElseIf CurTok.IsCloseingParenthesis() AndAlso parenDepth > 0 Then
            argumentLists(argumentLists.Count - 1).AddLast(CurTok)
            parenDepth -= 1
            AddTempToken()
        ElseIf CurTok.IsCloseingParenthesis() Then
            AddTempToken()
            SetState(BitState.PUT_ARGUMENT_BACK)
        ElseIf parenDepth = 0 AndAlso CurTok.ID = BxTokenID.Punctuation AndAlso CurTok.Text = "," Then
            SetState(BitState.NEW_ARGUMENT)
        ElseIf CurTok.ID = BxTokenID.Whitespace Then
            ' Whitespace is held only in TemporaryTokens, so arguments carry none.
            AddTempToken()
        Else
            ' Any other token belongs to the current argument; ReadArgumentToken stores it and
            ' returns to this state.
            SetState(BitState.RAW_STRING_LITERAL)
        End If
    End Sub

    ''' <summary>
    ''' Whitespace between the name and '(' is consumed. Anything else means the name has no
    ''' argument list and is put back unexpanded.
    ''' </summary>
    Private Sub ReadBeginOfArguments()
        If CurTok Is Nothing Then
            SetState(BitState.READ_ARGUMENT)
        ElseIf CurTok.IsOpeningParenthesis() Then
            AddTempToken()
            SetState(BitState.SKIP_WHILE_WHITESPACE)
        ElseIf CurTok.ID = BxTokenID.Whitespace Then
            AddTempToken()
        Else
            SetState(BitState.READ_ARGUMENT)
        End If
    End Sub

    Private Sub ReadArguments()
    End Sub

    ''' <summary>
    ''' Collects the arguments matched by a trailing var-args parameter. Example: parameters (a,
    ''' var-args) with arguments x, y, z run i from 1 to 2 and produce y , z, with a new ',' token
    ''' placed at the last collected token's position. With fewer arguments than parameters the
    ''' result is empty.
    ''' </summary>
    Private Function GetVarArgsTokens() As BxTokenList
        Dim r As New BxTokenList()
        If FunctionMacroToExpand.Parameter.Count > 0 AndAlso FunctionMacroToExpand.Parameter.Last.Value.Is_VAR_ARGS_Argument Then
            For i = FunctionMacroToExpand.Parameter.Count - 1 To argumentLists.Count - 1
                For Each t In argumentLists(i)
                    r.AddLast(t)
                Next
                If i < argumentLists.Count - 1 Then
                    r.AddLast(New BxToken(r.Last.Value.Position, BxTokenID.Punctuation, ",", r.Last.Value.OriginalText))
                End If
            Next
        End If
        Return r
    End Function

    Private Function GetArgumentTokens(node As LinkedListNode(Of BxToken)) As BxTokenList
        Dim r As BxTokenList
        ' A token with this text refers to the var-args arguments rather than a named parameter.
        If node.Value.Text = uPDswgOf(4118) Then
            r = GetVarArgsTokens()
        Else
            r = argumentLists(FunctionMacroToExpand.ParameterIndexOf(node.Value.Text))
        End If
        ' A clone is returned so substitution and nested expansion never alter the stored argument
        ' lists, which a parameter used twice reads again.
        Return r.CloneList()
    End Function

    ''' <summary>
    ''' True when the first non-whitespace token after node satisfies IsSharpXOperator; false at the
    ''' first other token or at the end of the list.
    ''' </summary>
    Private Shared Function IsFollowedBySharpXOperator(node As LinkedListNode(Of BxToken)) As Boolean
        Dim current = node
        Dim r As Boolean

        Do
            current = current.Next
            If current IsNot Nothing AndAlso current.Value.ID <> BxTokenID.Whitespace Then
                If current.Value.IsSharpXOperator Then
                    r = True
                Else
                    current = Nothing
                End If
            End If
        Loop While current IsNot Nothing AndAlso Not r
        Return r
    End Function

    ''' <summary>
    ''' The parameter node is replaced by its macro-expanded argument. e comes back ByRef at the
    ''' token after the inserted tokens, and the caller resumes there without advancing.
    ''' </summary>
    Private Sub ExpandArgument(ByRef e As LinkedListNode(Of BxToken))
        Dim expandedParameter = GetArgumentTokens(e)
        ' The nested instance expands the argument on its own list with the same defined macros,
        ' so the argument is fully expanded before insertion.
        Dim pp As New BxPP_RMIT(pre)
        pp.Start(expandedParameter)

        Dim parameterNode = e
        ' e is moved on before the parameter node is removed, since a detached node no longer has
        ' a Next.
        e = e.Next
        expandedParameter.InsertListAfter(parameterNode)

        parameterNode.List.Remove(parameterNode)
    End Sub

    ''' <summary>
    ''' Replaces each parameter reference in replacementTokens with its macro-expanded argument.
    ''' References that are operands of an IsSharpXOperator token, before or after it, are left for
    ''' ConcatenateArgumentTokens and StringizeArguments, which use the raw argument.
    ''' </summary>
    Private Sub ExpandArguments()
        Dim current As LinkedListNode(Of BxToken)
        Dim found As Boolean = False
        current = replacementTokens.First
        While current IsNot Nothing
            Dim Tok = current.Value
            If Tok.IsSharpXOperator Then
                ' found marks that the next parameter reference follows an operator and must stay
                ' raw; it is cleared when that reference is reached.
                found = True
            ElseIf (Tok.ID = BxTokenID.Identifer AndAlso
                    FunctionMacroToExpand.ParameterIndexOf(Tok.Text) >= 0) OrElse
                Tok.Text = uPDswgOf(4144) Then
                If Not found AndAlso Not IsFollowedBySharpXOperator(current) Then
                    ExpandArgument(current)
                    ' ExpandArgument already moved current past the inserted tokens, so the usual
                    ' advance is skipped.
                    Continue While
                End If
                found = False
            End If
            Tok = Nothing
            current = current.Next
        End While
    End Sub

    ''' <summary>
    ''' Turns each IsSharpOperator token followed, across whitespace only, by a parameter name into
    ''' one string literal made from the argument's ToString text. MemoWS collects the operator
    ''' node, the whitespace after it and the parameter node, and all of them are removed once the
    ''' literal is inserted in the operator's place.
    ''' </summary>
    Private Sub StringizeArguments()
        Dim current = replacementTokens.First
        Dim foundXsharp As Boolean = False
        Dim MemoWS As New List(Of LinkedListNode(Of BxToken))
        While current IsNot Nothing
            If Not current.Value.IsSharpOperator Then
                If current.Value.ID = BxTokenID.Identifer AndAlso
                    foundXsharp AndAlso
                    FunctionMacroToExpand.Parameter.ContainsText(current.Value.Text) Then
                    MemoWS.Add(current)
                    Dim p = GetArgumentTokens(current)
                    Dim s = p.ToString
                    Dim t As New BxToken(MemoWS(0).Value.Position, BxTokenID.StringLiteral, s, uPDswgOf(4170))
                    Dim stringNode = replacementTokens.AddBefore(MemoWS(0), t)
                    For Each tt In MemoWS
                        replacementTokens.Remove(tt)
                    Next
                    current = stringNode
                    MemoWS.Clear()
                    foundXsharp = False
                ElseIf current.Value.ID <> BxTokenID.Whitespace Then
                    ' Any other token after the operator ends the match and leaves the operator in
                    ' place.
                    foundXsharp = False
                Else
                    MemoWS.Add(current)
                End If
            Else
                MemoWS.Clear()
                foundXsharp = True
                MemoWS.Add(current)
            End If
            current = current.Next
        End While
    End Sub

    ''' <summary>
    ''' Handles each ## in turn. Whitespace around it is removed, a parameter operand is replaced by
    ''' its unexpanded argument, and the two facing tokens are merged by MeltToken into the node
    ''' that held the ##. Expects a non-whitespace token on each side of every ##.
    ''' </summary>
    Private Sub ConcatenateArgumentTokens()
        Dim current As LinkedListNode(Of BxToken) = replacementTokens.First

        Dim found As Boolean
        Do
            While current IsNot Nothing AndAlso Not found
                If current.Value.IsSharpSharpOperator Then
                    found = True
                Else
                    current = current.Next
                End If
            End While
            If Not found Then Exit Do

            Dim Xsharp = current
            current = Xsharp.Previous
            ' Each step moves left first and then removes the whitespace node just passed.
            While current.Value.ID = BxTokenID.Whitespace
                current = current.Previous
                current.List.Remove(current.Next)
            End While
            Dim Left = current
            current = Xsharp.Next

            While current.Value.ID = BxTokenID.Whitespace
                current = current.Next
                current.List.Remove(current.Previous)
            End While
            Dim Rigth = current

            Dim leftEmpty As Boolean = False
            Dim rightEmpty As Boolean = False
            If FunctionMacroToExpand.Parameter.ContainsText(Left.Value.Text) Then
                Dim r = GetArgumentTokens(Left)
                If r.Count = 0 Then
                    leftEmpty = True
                Else
                    ' The argument goes before the parameter node, its last token becomes the left
                    ' operand, and the parameter node is removed. Example: argument p q gives p q,
                    ' and q is melted with the right side.
                    r.InsertListBefore(Left)
                    Left = Left.Previous
                    Left.List.Remove(Left.Next)
                End If
            End If


            If FunctionMacroToExpand.Parameter.ContainsText(Rigth.Value.Text) Then
                Dim r = GetArgumentTokens(Rigth)
                If r.Count = 0 Then
                    rightEmpty = True
                Else
                    ' Likewise, the first token of the right argument becomes the right operand.
                    r.InsertListAfter(Rigth)
                    Rigth = Rigth.Next
                    Rigth.List.Remove(Rigth.Previous)
                End If
            End If

            Dim tok As BxToken
            ' An empty argument contributes nothing. The other operand is kept as is, and with
            ' both sides empty the ## node is removed too.
            If leftEmpty AndAlso rightEmpty Then
                tok = Nothing
            ElseIf leftEmpty Then
                tok = Rigth.Value
            ElseIf rightEmpty Then
                tok = Left.Value
            Else
                tok = Left.Value.MeltToken(Rigth.Value)
            End If
            Left.List.Remove(Left)
            Rigth.List.Remove(Rigth)
            ' The result reuses the ## node, so in a ## b ## c the melted ab is the left neighbour
            ' of the next ## and is melted with c.
            Xsharp.Value = tok

            found = False
            ' Scanning resumes after the result; Next is read before a possible removal of the
            ' node.
            current = Xsharp.Next
            If tok Is Nothing Then replacementTokens.Remove(Xsharp)

        Loop
    End Sub

    Private Sub ExpandFunctionMacro()

        ' Runs once ')' has closed the invocation, with the cursor on the token after it.
        ' Arguments are expanded first while ## and # operands stay raw, and concatenation
        ' precedes stringizing.
        replacementTokens = FunctionMacroToExpand.Replacement.CloneList()

        ExpandArguments()


        ConcatenateArgumentTokens()


        StringizeArguments()


        Dim rm, current As LinkedListNode(Of BxToken)

        current = replacementTokens.First
        If currentNode IsNot Nothing Then

            ' rm is the token before the insertion point, so rm.Next is afterwards the first
            ' inserted token and SearchMacro rescans the expansion. The invocation tokens were
            ' already taken out of Tokenlist and are not restored.
            rm = currentNode.Previous
            While current IsNot Nothing

                Me.Tokenlist.AddBefore(currentNode, current.Value)
                current = current.Next
            End While
            If rm IsNot Nothing Then
                currentNode = rm.Next
            Else
                currentNode = Me.Tokenlist.First
            End If
        Else

            If Me.Tokenlist.Count > 0 Then
                ' The old last token is remembered so NextNode lands on the first appended token.
                ' With no replacement tokens this leaves the cursor Nothing and searching ends.
                currentNode = Me.Tokenlist.Last
            End If
            While current IsNot Nothing
                Me.Tokenlist.AddLast(current.Value)
                current = current.Next

            End While

            If currentNode IsNot Nothing Then
                NextNode()
            Else
                currentNode = Me.Tokenlist.First
            End If
        End If
        SetState(BitState.SEARCH_MACRO)
    End Sub


    ''' <summary>
    ''' Same ## handling as ConcatenateArgumentTokens, for an object macro without parameters, so
    ''' the facing tokens are always melted; the same expectation on neighbours applies.
    ''' </summary>
    Private Sub ConcatenateTokens()

        Dim current As LinkedListNode(Of BxToken) = replacementTokens.First
        Dim found As Boolean
        Do
            While current IsNot Nothing AndAlso Not found
                If current.Value.IsSharpSharpOperator Then
                    found = True
                Else
                    current = current.Next
                End If
            End While
            If Not found Then Exit Do

            Dim Xsharp = current
            current = Xsharp.Previous
            While current.Value.ID = BxTokenID.Whitespace
                current = current.Previous
                current.List.Remove(current.Next)
            End While
            Dim Left = current

            current = Xsharp.Next

            While current.Value.ID = BxTokenID.Whitespace
                current = current.Next
                current.List.Remove(current.Previous)
            End While
            Dim Rigth = current

            Dim tok = Left.Value.MeltToken(Rigth.Value)
            Left.List.Remove(Left)
            Rigth.List.Remove(Rigth)
            Xsharp.Value = tok

            found = False
            current = Xsharp.Next

        Loop
    End Sub


    Private Sub TryExpandMacro()
        objectMacro = pre.DefinedMacros(CurTok.Text)
        ' A clone is processed so the stored definition stays unchanged for later uses.
        replacementTokens = objectMacro.Replacement.CloneList()
        ConcatenateTokens()
        Dim current = replacementTokens.First
        ' After the name is removed, rm.Next is the first inserted token, so the expansion is
        ' rescanned. With an empty replacement the cursor moves to the token that followed the
        ' name.
        Dim rm = currentNode.Previous
        Try
            While current IsNot Nothing
                AddBefore(current.Value)
                current = current.Next
            End While
        Catch ex As Exception
            Throw
        End Try
        Try
            If replacementTokens.Count = 0 Then
                Dim nextNode = Me.currentNode.Next
                Me.Tokenlist.Remove(Me.currentNode)
                currentNode = nextNode

            Else
                Me.Tokenlist.Remove(Me.currentNode)
                If rm IsNot Nothing Then
                    currentNode = rm.Next
                Else
                    currentNode = Me.Tokenlist.First
                End If
            End If
        Catch ex As Exception
            ' If removal fails, the cursor is moved past the name before the exception propagates.
            currentNode = currentNode.Next
            Throw
        End Try


        SetState(BitState.SEARCH_MACRO)
    End Sub




    Private Sub ExpandMacro()
        Dim macro = pre.DefinedMacros(CurTok.Text)
        If TypeOf macro Is BxFunctionMacro Then
            InitializeForReadingArguments(macro)

            ' The name is moved into TemporaryTokens so it can be restored if no argument list
            ' follows.
            AddTempToken()
            SetState(BitState.READ_BEGIN_OF_ARGUMENTS)
        Else
            SetState(BitState.TRY_EXPAND_MACRO)
        End If
    End Sub


    Private Sub SearchMacro()
        If CurTok Is Nothing Then
            SetState(BitState.CompleteSTART)
        ElseIf CurTok.ID = BxTokenID.Identifer AndAlso pre.IsDefined(CurTok.Text) AndAlso Not CurTok.MacroInvokes.Contains(CurTok.Text) Then
            SetState(BitState.EXPAND_MACRO)

        Else
            NextNode()
        End If
    End Sub


    Private Delegate Sub BitMachine()

End Class
