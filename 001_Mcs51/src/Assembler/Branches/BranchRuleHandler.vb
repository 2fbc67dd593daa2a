Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Localizer
Imports Bridalio.Shared.Text
Imports Conditions
Imports CodedErrors

Namespace Assembler.Branches

    ''' <summary>
    ''' Handles the three conditional-branch rules (125, 126, 127). For each one it builds a
    ''' CompareCondition, emits a 3-byte long jump at the cursor and hands the resulting fixup to
    ''' EncodeBranch.
    ''' </summary>
    Friend Class BranchRuleHandler
        Inherits HandleTokenRuleStrategy

        Private _code As CodeGenerator

        Public Sub New(ByVal parent As CodeGenerator)
            _code = parent
        End Sub

        ''' <summary>
        ''' Tokens that are not nonterminals, and rules other than 125 to 127, are ignored without
        ''' any error.
        ''' </summary>
        Public Overrides Sub HandleToken(e As Token)
            Dim nonterminal As NonterminalToken = TryCast(e, NonterminalToken)
            If (nonterminal Is Nothing) Then
                Return
            End If

            Select Case (nonterminal.Rule.Id)
                Case RuleConstants.Rule_Loopstm_Do_Loop
                    HandleDoTestLoop(nonterminal)
                Case RuleConstants.Rule_Loopstm_Do_Loop2
                    HandleDoLoopTest(nonterminal)
                Case RuleConstants.Rule_Loopstm_While_End_While
                    HandleWhileEndWhile(nonterminal)
            End Select

            Return
        End Sub

        ''' <summary>
        ''' The length runs from the keyword's original column to the UserObject of the first
        ''' rule-13 nonterminal after it. For example, a keyword at column 5 and a rule-13 value of
        ''' 17 give a length of 12.
        ''' </summary>
        Private Sub HandleDebugInfoRule(ByVal e As NonterminalToken)

            Dim startColumn As Integer
            Dim startFile As String
            Dim startLine As Integer
            Dim length As Integer = -1
            Dim keyword As TerminalToken = CType(e.Tokens(0), TerminalToken)
            startColumn = keyword.Location.OriginalColumnNumber
            startLine = keyword.Location.OriginalLineNumber
            startFile = keyword.Location.OriginalFilePath

            For i As Integer = 1 To e.Tokens.Length - 1
                If TypeOf e.Tokens(i) Is NonterminalToken AndAlso CType(e.Tokens(i), NonterminalToken).Rule.Id = RuleConstants.Rule_Nl_Newline Then
                    length = CInt(CType(e.Tokens(i), NonterminalToken).UserObject - startColumn)
                    Exit For
                End If
            Next

            ' No rule-13 token was found, so no span can be measured. This stops assembly instead
            ' of recording a bogus entry.
            If length = -1 Then
                Dim methodName As String = StringProvider.Strings.Assembler.PleaseReportError01
                Throw New NotSupportedException(methodName)
            End If

            _code.DebugInfo.Add(New DebugInfoEntry(_code.Segment.CursorPosition(), startFile, startLine, startColumn, length, True, True, False, False))

        End Sub

        ''' <summary>
        ''' Rule 125 token layout: 0 keyword, 1 operator nonterminal, 2 left expression, 3
        ''' comparison, 4 right expression, 6 separator, 7 trailing keyword.
        ''' </summary>
        Private Sub HandleDoTestLoop(ByRef e As NonterminalToken)

            Dim condition As CompareCondition
            Dim encoding As BranchEncoding
            Dim compOperator As CompOperator
            Dim startToken As TerminalToken
            Dim ErrorText As String
            Dim fixup As BranchFixup
            Dim isWhileTest As Boolean = True

            startToken = TryCast(e.Tokens(0), TerminalToken)
            Dim startLocation As Location = startToken.Location
            Dim startExactLocation As BxRawTextPosition = startToken.Location.ToExactRawPosition

            If _code.EmitDebugInfo Then HandleDebugInfoRule(e)

            'is == or !=, but not <
            Dim testTypeToken As NonterminalToken = CType(e.Tokens(1), NonterminalToken)
            ' Any operator rule other than 128 stores the negated comparison. For example,
            ' GreaterEqual becomes LessThan.
            isWhileTest = (testTypeToken.Rule.Id = RuleConstants.Rule_Testtype_While)
            compOperator = CType(e.Tokens(3).UserObject, CompOperator)
            If isWhileTest = False Then compOperator = InvertCompOperator(compOperator)

            condition = New CompareCondition(CType(e.Tokens(2).UserObject, ExpressionValue), CType(e.Tokens(4).UserObject, ExpressionValue), compOperator, True, startExactLocation)

            ' The jump target is captured here, before the separator is visited. Any code the
            ' separator emits therefore lies after the target address.
            encoding.SetAddress(_code.Segment.CursorPosition())

            Try
                fixup = _code.Writer.Resolve(condition)
            Catch ex As ArgumentException
                ErrorText = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002
                _code.AddError(ErrorText, startToken.Location)
                ' A NotActive fixup is used so that EncodeBranch still receives a value and
                ' assembly can continue after the error has been reported.
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, 0, startExactLocation)
            End Try

            'Statement separator
            _code.VisitToken(e.Tokens(6))

            If _code.EmitDebugInfo Then

                Dim length As Integer = 4
                ' This entry is added after the separator has been visited, so its address is the
                ' cursor position where the jump bytes will land.
                Dim startColumn As Integer = CType(e.Tokens(7), TerminalToken).Location.ColumnNr
                Dim startLine As Integer = CType(e.Tokens(7), TerminalToken).Location.OriginalLineNumber
                Dim startFile As String = CType(e.Tokens(7), TerminalToken).Location.OriginalFilePath
                _code.DebugInfo.Add(New DebugInfoEntry(_code.Segment.CursorPosition(), startFile, startLine, startColumn, length, True, True, False, False))

            End If

            'Jump long
            Try
                ' Opcode 2 is the 8051 LJMP, followed by the address high byte and then the low
                ' byte. For example, a captured position of 0x1234 emits 02 12 34.
                _code.Segment.LoadContent(New Byte() {2, encoding.HighByte(), encoding.LowByte()})
            Catch ex As ArgumentOutOfRangeException
                ' Load failures are reported rather than thrown. The fixup is still encoded below.
                ErrorText = StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning
                _code.AddError(ErrorText, startToken.Location)
            Catch ex As CodedException
                ErrorText = StringProvider.Strings.Assembler.ErrorsWarningsMessages.OverwritingMemoryError
                _code.AddError(ErrorText, startToken.Location)
            End Try

            _code.EncodeBranch(fixup)

        End Sub

        ''' <summary>
        ''' Rule 126 token layout: 0 start keyword, 2 separator, 3 condition keyword, 4 operator
        ''' nonterminal, 5 left expression, 6 comparison, 7 right expression. Unlike rule 125, the
        ''' separator is visited before StartConditionalAssembly.
        ''' </summary>
        Private Sub HandleDoLoopTest(ByRef e As NonterminalToken)

            Dim condition As CompareCondition
            Dim compOperator As CompOperator
            Dim encoding As BranchEncoding

            Dim startToken As TerminalToken = TryCast(e.Tokens(0), TerminalToken)
            Dim startLocation As Location = startToken.Location
            Dim startExactLocation As BxRawTextPosition = startToken.Location.ToExactRawPosition

            Dim ErrorText As String
            Dim fixup As BranchFixup
            Dim isWhileTest As Boolean

            Dim conditionToken As TerminalToken = TryCast(e.Tokens(3), TerminalToken)
            Dim conditionLocation As Location = conditionToken.Location
            Dim conditionExactLocation As BxRawTextPosition = conditionToken.Location.ToExactRawPosition

            Dim e1expr As ExpressionValue
            Dim e2expr As ExpressionValue

            If _code.EmitDebugInfo Then

                Dim length As Integer = 2
                Dim startColumn As Integer = CType(e.Tokens(0), TerminalToken).Location.ColumnNr
                Dim startLine As Integer = startToken.Location.OriginalLineNumber
                Dim startFile As String = startToken.Location.OriginalFilePath
                ' This first entry is placed at the cursor position before the separator's output.
                ' It is the only entry in this file added with the first flag set to False.
                _code.DebugInfo.Add(New DebugInfoEntry(_code.Segment.CursorPosition(), startFile, startLine, startColumn, length, False, True, False, False))

            End If

            'is == or !=, not <
            Dim testTypeToken As NonterminalToken = CType(e.Tokens(4), NonterminalToken)
            isWhileTest = (testTypeToken.Rule.Id = RuleConstants.Rule_Testtype_While)

            compOperator = CType(e.Tokens(6).UserObject, CompOperator)
            If isWhileTest = False Then compOperator = InvertCompOperator(compOperator)
            e1expr = CType(e.Tokens(5).UserObject, ExpressionValue)
            e2expr = CType(e.Tokens(7).UserObject, ExpressionValue)

            condition = New CompareCondition(e1expr, e2expr, compOperator, True, conditionExactLocation)

            ' The target is taken before the separator is visited, just as in rule 125.
            encoding.SetAddress(_code.Segment.CursorPosition())

            'Statement separator
            _code.VisitToken(e.Tokens(2))

            If _code.EmitDebugInfo Then

                Dim length As Integer = -1
                Dim startColumn As Integer = conditionToken.Location.OriginalColumnNumber
                Dim startLine As Integer = conditionToken.Location.OriginalLineNumber
                Dim startFile As String = conditionToken.Location.OriginalFilePath
                ' The search starts at the operator token because the condition keyword is token
                ' 3, not token 0.
                For i As Integer = 4 To e.Tokens.Length - 1
                    If TypeOf e.Tokens(i) Is NonterminalToken AndAlso CType(e.Tokens(i), NonterminalToken).Rule.Id = RuleConstants.Rule_Nl_Newline Then
                        length = CInt(CType(e.Tokens(i), NonterminalToken).UserObject - startColumn)
                        Exit For
                    End If
                Next
                If length = -1 Then
                    Dim methodName As String = StringProvider.Strings.Assembler.PleaseReportError01
                    Throw New NotSupportedException(methodName)
                End If
                _code.DebugInfo.Add(New DebugInfoEntry(_code.Segment.CursorPosition(), startFile, startLine, startColumn, length, True, True, False, False))

            End If

            Try
                fixup = _code.Writer.Resolve(condition)
            Catch ex As ArgumentException
                ErrorText = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002
                ' The condition error is reported at the condition keyword, but load errors below
                ' are reported at the start keyword.
                _code.AddError(ErrorText, conditionToken.Location)
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, 0, conditionExactLocation)
            End Try

            'Jump long
            Try
                _code.Segment.LoadContent(New Byte() {2, encoding.HighByte(), encoding.LowByte()})
            Catch ex As ArgumentOutOfRangeException
                ErrorText = StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning
                _code.AddError(ErrorText, startToken.Location)
            Catch ex As CodedException
                ErrorText = StringProvider.Strings.Assembler.ErrorsWarningsMessages.OverwritingMemoryError
                _code.AddError(ErrorText, startToken.Location)
            End Try

            _code.EncodeBranch(fixup)

        End Sub

        ''' <summary>
        ''' Rule 127 token layout: 0 keyword, 1 left expression, 2 comparison, 3 right expression, 5
        ''' separator, 6 trailing keyword. The comparison is used as written, with no inversion.
        ''' </summary>
        Private Sub HandleWhileEndWhile(ByRef e As NonterminalToken)

            Dim condition As CompareCondition
            Dim encoding As BranchEncoding
            Dim fixup As BranchFixup
            Dim keyword As TerminalToken

            Dim startToken As TerminalToken = TryCast(e.Tokens(0), TerminalToken)
            Dim startLocation As Location = startToken.Location
            Dim startExactLocation As BxRawTextPosition = startToken.Location.ToExactRawPosition

            If _code.EmitDebugInfo Then HandleKeywordDebugInfo(e)

            condition = New CompareCondition(CType(e.Tokens(1).UserObject, ExpressionValue), CType(e.Tokens(3).UserObject, ExpressionValue), CType(e.Tokens(2).UserObject, CompOperator), True, startExactLocation)

            encoding.SetAddress(_code.Segment.CursorPosition())

            keyword = TryCast(e.Tokens(0), TerminalToken)

            Try
                fixup = _code.Writer.Resolve(condition)
            Catch ex As ArgumentException
                Dim ErrorText As String = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002
                _code.AddError(ErrorText, keyword.Location)
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, 0, startExactLocation)
            End Try

            'Statement separator
            _code.VisitToken(e.Tokens(5))

            ' As in the other rules, this entry is added only when EmitDebugInfo is on.
            If _code.EmitDebugInfo Then
                Dim length As Integer
                Dim startColumn As Integer = CType(e.Tokens(6), TerminalToken).Location.OriginalColumnNumber
                Dim startLine As Integer = CType(e.Tokens(6), TerminalToken).Location.OriginalLineNumber
                Dim startFile As String = CType(e.Tokens(6), TerminalToken).Location.OriginalFilePath
                ' The span length is the length of a fixed string-table entry, not a length measured
                ' from the source.
                length = StringTable.GetString(4558).Length
                _code.DebugInfo.Add(New DebugInfoEntry(_code.Segment.CursorPosition(), startFile, startLine, startColumn, length, True, True, False, False))
            End If

            'Jump long
            Try
                _code.Segment.LoadContent(New Byte() {2, encoding.HighByte(), encoding.LowByte()})
            Catch ex As ArgumentOutOfRangeException
                Dim ErrorText As String = StringProvider.Strings.Assembler.ErrorsWarningsMessages.CommunityMemoryWarning
                _code.AddError(ErrorText, keyword.Location)
            Catch ex As CodedException
                Dim ErrorText As String = StringProvider.Strings.Assembler.ErrorsWarningsMessages.OverwritingMemoryError
                _code.AddError(ErrorText, keyword.Location)
            End Try

            _code.EncodeBranch(fixup)

        End Sub

        ''' <summary>
        ''' The span length comes from a fixed string-table entry, not from a rule-13 token.
        ''' </summary>
        Private Sub HandleKeywordDebugInfo(ByVal e As NonterminalToken)

            Dim startColumn As Integer
            Dim startFile As String
            Dim keyword As TerminalToken
            Dim startLine As Integer
            Dim length As Integer = -1
            keyword = CType(e.Tokens(0), TerminalToken)
            startColumn = keyword.Location.OriginalColumnNumber
            startLine = keyword.Location.OriginalLineNumber
            startFile = keyword.Location.OriginalFilePath

            length = StringTable.GetString(4568).Length

            If length = -1 Then
                Dim methodName As String = StringProvider.Strings.Assembler.PleaseReportError01
                Throw New NotSupportedException(methodName)
            End If

            _code.DebugInfo.Add(New DebugInfoEntry(_code.Segment.CursorPosition(), startFile, startLine, startColumn, length, True, True, False, False))

        End Sub

        ''' <summary>
        ''' This maps each comparison to its logical negation, so a branch can be taken on the
        ''' opposite outcome.
        ''' </summary>
        Private Shared Function InvertCompOperator(ByVal op As CompOperator) As CompOperator

            Dim result As CompOperator
            Select Case (op)
                Case CompOperator.Equal
                    Return CompOperator.NotEqual
                Case CompOperator.GreaterEqual
                    Return CompOperator.LessThan
                Case CompOperator.GreaterThan
                    Return CompOperator.LessEqual
                Case CompOperator.LessEqual
                    Return CompOperator.GreaterThan
                Case CompOperator.LessThan
                    Return CompOperator.GreaterEqual
                Case Else
                    Return result
            End Select

        End Function

    End Class

End Namespace
