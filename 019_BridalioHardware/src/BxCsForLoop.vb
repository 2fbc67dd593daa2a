Imports Bridalio.Shared

Public Class BxCsForLoop
    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
        Dim StepBegin As Integer
        Dim pCompileCommand As BxCodesnippetCommand
        Dim j As Integer
        Dim PositionBehindBody As Integer
        Dim JumpBehindCmpToAddr As Integer
        Dim BackJump As BxCodesnippetCommand
        Dim pBreakContinue As BxCodeSnippetCommandCollection

        If CsDs.Token(1) <> "(" Then
            CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Exit Sub
        End If

        CsDs.TokenCompiled = True
        CsDs.TokenConsumed = 2

        ' init part
        BxCsCompile.Compile(CsDs, True)
        ' Step over the ";" ending the init part; the compare follows.
        If CsDs.Token(0) = ";" Then
            CsDs.TokenCompiled = True
            CsDs.TokenConsumed = 1
            If CsDs.GotoNextFreshToken() = False Then
                CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                Exit Sub
            End If
        End If

        'compare part
        If CsDs.VariableExistsInScope(CsDs.Token(0)) = True Then
            Dim pCompareOperator As String
            ' The compare's jump target is set behind the loop at the end.
            If CsDs.VariableExistsInScope(CsDs.Token(2)) = True Then
                pCompareOperator = CsDs.Token(1)
                If pCompareOperator = "==" Then
                    pCompileCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CmpjnER, BxCsSpecialCommands.None)
                ElseIf pCompareOperator = "!=" Then
                    pCompileCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CmpjER, BxCsSpecialCommands.None)
                Else
                    CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                    Exit Sub
                End If

                pCompileCommand.InsertRegister1(CsDs.GetVariable(CsDs.Token(0)))
                pCompileCommand.InsertRegister2(CsDs.GetVariable(CsDs.Token(2)))
            Else
                pCompareOperator = CsDs.Token(1)
                If pCompareOperator = "==" Then
                    pCompileCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CmpjnE, BxCsSpecialCommands.None)
                ElseIf pCompareOperator = "!=" Then
                    pCompileCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CmpjE, BxCsSpecialCommands.None)
                Else
                    CsDs.SetCompilerError(BxCsCompilerErrors.UnknownOperator)
                    Exit Sub
                End If

                If CsDs.VariableExistsInScope(CsDs.Token(0)) = True Then
                    pCompileCommand.InsertRegister1(CsDs.GetVariable(CsDs.Token(0)))
                    ' The right operand is a constant, in hex or decimal.
                    pCompileCommand.Insert32BitDataValue(Bridalio.Shared.Number.ConvertToNumberFromHexOrDec(CsDs.Token(2)))
                Else
                    CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
                    Exit Sub
                End If
            End If
        Else
            ' Variable ist ein Pin
            If CsDs.Token(1) = "==" And CsDs.Token(2) = "1" Then
                pCompileCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JpLow, BxCsSpecialCommands.None)
            ElseIf CsDs.Token(1) = "==" And CsDs.Token(2) = "0" Then
                pCompileCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JpHigh, BxCsSpecialCommands.None)
            ElseIf CsDs.Token(1) = "!=" And CsDs.Token(2) = "1" Then
                pCompileCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JpHigh, BxCsSpecialCommands.None)
            ElseIf CsDs.Token(1) = "!=" And CsDs.Token(2) = "0" Then
                pCompileCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JpLow, BxCsSpecialCommands.None)
            Else
                CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
                Exit Sub
            End If
            Dim pPinNumbers() As Byte = CsDs.GetPinNumbers(CsDs.Token(0))

            If pPinNumbers IsNot Nothing Then
                ' An upper bound above 0 means the name stands for more than one pin.
                If pPinNumbers.GetUpperBound(0) > 0 Then
                    ' mehrere kann man nicht nehmen
                    CsDs.SetCompilerError(BxCsCompilerErrors.ComparingMultipleUsedPinNamesNotAllowed)
                    Exit Sub
                End If

                pCompileCommand.InsertPinNumber(pPinNumbers(0))
            Else
                CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
                Exit Sub
            End If
        End If

        pCompileCommand.JumpType = BxCsJumpType.For

        ' Remember where the step part starts. The compare takes 4 tokens (a op b ;), so in for (i
        ' = 0; i != 10; i++) the step begins at i++.
        StepBegin = CsDs.TokenPosition + 4
        j = 0
        ' Find the ")" that closes the header. The step tokens are jumped over now and compiled
        ' after the body.
        While CsDs.Token(j) IsNot Nothing
            If CsDs.Token(j) = ")" Then
                Exit While
            End If

            j += 1
        End While

        If CsDs.Token(j) Is Nothing Then
            CsDs.SetCompilerError(BxCsCompilerErrors.MissingClosingBrackets)
            Exit Sub
        End If

        CsDs.TokenConsumed = j + 1

        ' This collection is made current for the body so its break and continue commands are
        ' gathered here.
        pBreakContinue = New BxCodeSnippetCommandCollection
        CsDs.LoopBreakAndContinueList.Add(pBreakContinue)

        BxCsCompile.Compile(CsDs, True)

        If CsDs.Token() = "}" Then
            CsDs.TokenConsumed = 1
            CsDs.TokenCompiled = True
            ' The loop is finished below even when no token follows the closing brace.
            CsDs.GotoNextFreshToken()
        End If
        ' Save the position behind the body, compile the step from StepBegin, then return.
        ' TokenConsumed = 0 keeps the restored position from moving.
        PositionBehindBody = CsDs.TokenPosition
        CsDs.TokenPosition = StepBegin

        ' continue jumps here, to the first address of the step code.
        JumpBehindCmpToAddr = CsDs.SnippetCommands.Item(CsDs.SnippetCommands.Count - 1).GetFirstCsAddressBehind

        ' Token(1) picks a compound update (++, +=, ...) or a plain assignment for the step.
        Select Case CsDs.Token(1)
            Case "+=", "-=", "&=", "|=", "^=", "<<=", ">>=", "++", "--"
                BxCsCombinate.Compile(CsDs)
            Case Else
                BxCsAllocation.Compile(CsDs)
        End Select

        CsDs.TokenPosition = PositionBehindBody
        CsDs.TokenConsumed = 0

        ' The back jump to the compare ends the loop body. A failing compare and a break both land
        ' behind it.
        BackJump = CsDs.GetNewSnippetCommand(BxCsCommands.Jump, BxCsSpecialCommands.None)
        BackJump.InsertJumpTarget(pCompileCommand.csAddress)

        pCompileCommand.InsertJumpTarget(BackJump.GetFirstCsAddressBehind)

        For Each pCommand As BxCodesnippetCommand In pBreakContinue.BreakCollection
            pCommand.InsertJumpTarget(BackJump.GetFirstCsAddressBehind)
        Next

        For Each pCommand As BxCodesnippetCommand In pBreakContinue.ContinueCollection
            pCommand.InsertJumpTarget(JumpBehindCmpToAddr)
        Next

        CsDs.LoopBreakAndContinueList.Remove(pBreakContinue)

        CsDs.TokenCompiled = True
    End Sub

End Class
