Imports Bridalio.Shared

Public Class BxCsDoLoop
    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
        ' This empty command only marks the loop start. Its csAddress is the target of the jump
        ' back.
        Dim pCompileCommand As BxCodesnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.None, BxCsSpecialCommands.None)
        Dim JumpBehindCmpToAddr As Integer
        pCompileCommand.JumpType = BxCsJumpType.DoWhile
        Dim cmdStartOfWhile As Integer = pCompileCommand.csAddress

        If CsDs.Token(1) <> "{" Then
            CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Exit Sub
        Else
            Dim pBreakContinue As New BxCodeSnippetCommandCollection
            Dim pCommand As BxCodesnippetCommand

            pCommand = CsDs.GetNewSnippetCommand(BxCsCommands.None, BxCsSpecialCommands.None)

            CsDs.TokenCompiled = True
            CsDs.TokenConsumed = 1

            ' The collection is made current for the body so that its break and continue commands
            ' are gathered here. It is removed once their targets are set.
            CsDs.LoopBreakAndContinueList.Add(pBreakContinue)
            BxCsCompile.Compile(CsDs, True)

            If CsDs.CompilerError = BxCsCompilerErrors.NoError Then
                If CsDs.Token = "}" Then
                    CsDs.TokenConsumed = 1
                    CsDs.TokenCompiled = True
                    If CsDs.GotoNextFreshToken() = False Then
                        Exit Sub
                    End If
                End If

                ' The form while(++AddressPins != AddressICJANE); compiles to one ICJANE command
                ' instead of a compare.
                If CsDs.Token(0) = "while" And CsDs.Token(1) = "(" And CsDs.Token(2) = "++" AndAlso CsDs.Token(3) = BxCsRegister.AddressPins.ToString Then

                    If CsDs.Token(4) <> "!=" Then
                        CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                        Exit Sub
                    End If
                    ' Any other operand only shows a message box. It is not a compiler error.
                    If CsDs.Token(5) <> "AddressICJANE" Then
                        MsgBox("Beim 'while(++...' AddressICJANE verwenden! ")
                    End If
                    If CsDs.Token(6) <> ")" Then
                        CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                        Exit Sub
                    End If
                    If CsDs.Token(7) <> ";" Then
                        CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
                        Exit Sub
                    End If

                    pCompileCommand = CsDs.GetNewSnippetCommand(BxCsCommands.ICJANE, BxCsSpecialCommands.None)
                    JumpBehindCmpToAddr = pCompileCommand.csAddress
                    CsDs.TokenCompiled = True
                    CsDs.TokenConsumed = 7

                End If
                ' pCompileCommand is still the start marker unless the ICJANE form matched.
                If pCompileCommand.Command <> BxCsCommands.ICJANE Then


                    If CsDs.Token(0) <> "while" Or CsDs.Token(1) <> "(" Then
                        CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                        Exit Sub
                    End If

                    If CsDs.Token(3) = ")" And CsDs.Token(4) <> ";" Then
                        CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
                    ElseIf CsDs.Token(5) = ")" And CsDs.Token(6) <> ";" Then
                        CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
                    ElseIf CsDs.Token(6) = ")" And CsDs.Token(7) <> ";" Then
                        CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
                    End If

                    pCompileCommand = BxCsCompareExpression.Compile(CsDs, True)
                    If pCompileCommand Is Nothing Then
                        Exit Sub
                    End If
                    ' continue jumps to the compare so the condition is evaluated again.
                    JumpBehindCmpToAddr = pCompileCommand.csAddress

                    ' Tokens consumed are 4 for while(x), 7 when Token(3) is ++ or --, and 6
                    ' otherwise.
                    If CsDs.Token(3) = ")" Then
                        CsDs.TokenConsumed = 4
                    ElseIf CsDs.Token(3) = "++" Or CsDs.Token(3) = "--" Then
                        CsDs.TokenConsumed = 7
                    Else
                        CsDs.TokenConsumed = 6
                    End If

                End If
                If pCompileCommand.Command <> BxCsCommands.None Then
                    pCompileCommand.JumpType = BxCsJumpType.DoWhile
                    pCompileCommand.InsertJumpTarget(cmdStartOfWhile)
                End If

                ' break jumps behind the loop's final command.
                For Each pCommand In pBreakContinue.BreakCollection
                    pCommand.InsertJumpTarget(pCompileCommand.GetFirstCsAddressBehind)
                Next

                For Each pCommand In pBreakContinue.ContinueCollection
                    pCommand.InsertJumpTarget(JumpBehindCmpToAddr)
                Next

                CsDs.LoopBreakAndContinueList.Remove(pBreakContinue)
                CsDs.TokenCompiled = True
            End If
        End If
    End Sub


End Class
