Imports System.Collections.ObjectModel
Imports Bridalio.Shared

Public Class BxCsIfStatement
    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
        Dim pCompileCommand As BxCodesnippetCommand
        Dim ConnectList As New Collection(Of BxCodesnippetCommand)
        Dim EndOfIfBlockList As New Collection(Of BxCodesnippetCommand)
        Dim JumpBehindCmpToAddr As Integer = -1   'wenn das nicht unten geändert wird, muss der jump am Ende hin

        ' With a pin the condition is ( Pin [ x ] op v ): 9 tokens, ending at Token(8). Otherwise
        ' it is ( a op b ): 6 tokens, ending at Token(5).
        If CsDs.Token(2) = "Pin" Then
            If CsDs.Token(1) <> "(" Or CsDs.Token(8) <> ")" Then
                CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                Exit Sub
            End If
            If CsDs.Token(3) <> "[" Or CsDs.Token(5) <> "]" Then
                CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                Exit Sub
            End If
        Else
            If CsDs.Token(1) <> "(" Or CsDs.Token(5) <> ")" Then
                CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                Exit Sub
            End If
        End If

        pCompileCommand = BxCsCompareExpression.Compile(CsDs, False)
        If pCompileCommand Is Nothing Then
            Exit Sub
        End If

        ' ConnectList keeps the compare of each if and else-if in source order. When false, each
        ' one jumps to the next one's address. The last one jumps behind the construct, or to the
        ' plain else body.
        ConnectList.Add(pCompileCommand)

        ' Once a branch is known to be constant true, every later else branch is skipped without
        ' code.
        Dim pCompareResultIsTrue As Boolean = pCompileCommand.CompareConstantTrue
        pCompileCommand.JumpType = BxCsJumpType.If
        CsDs.TokenCompiled = True
        If CsDs.Token(2) = "Pin" Then
            CsDs.TokenConsumed = 9
        Else
            CsDs.TokenConsumed = 6
        End If

        If pCompileCommand.CompareConstantFalse = False Then
            BxCsCompile.Compile(CsDs, True)

            If CsDs.Token() = "}" Then
                CsDs.TokenConsumed = 1
                CsDs.TokenCompiled = True

                If CsDs.GotoNextFreshToken() = False Then
                    Exit Sub
                End If
            End If
        Else
            CsDs.SkipNextCommandOrBlock()
        End If

        StepOverSemicolonBeforeElse(CsDs)

        ' The Jump is emitted behind the then-body so that this body skips the else parts. Its
        ' target is set at the end, once the code behind the whole construct is known. A constant
        ' compare needs no such jump.
        If pCompileCommand.CompareConstantTrue = False And pCompileCommand.CompareConstantFalse = False Then
            If CsDs.Token(0) = "else" Then
                EndOfIfBlockList.Add(CsDs.GetNewSnippetCommand(BxCsCommands.Jump, BxCsSpecialCommands.None))
            End If
        End If

        If CsDs.Token(0) = "else" Then
            Do Until CsDs.Token(0) <> "else"      'nach else optional if
                If pCompareResultIsTrue = False Then
                    CsDs.TokenCompiled = True
                    CsDs.TokenConsumed = 1

                    If CsDs.Token(1) = "if" Then
                        CsDs.GotoNextFreshToken()
                        pCompileCommand = BxCsCompareExpression.Compile(CsDs, False)
                        If pCompileCommand Is Nothing Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                            Exit Sub
                        End If
                        ConnectList.Add(pCompileCommand)

                        If CsDs.Token(2) = "Pin" Then
                            CsDs.TokenConsumed = 9
                        Else
                            CsDs.TokenConsumed = 6
                        End If

                        If pCompileCommand.CompareConstantFalse = True OrElse pCompareResultIsTrue = True Then
                            CsDs.SkipNextCommandOrBlock()
                        Else
                            If pCompileCommand.CompareConstantTrue = True Then
                                pCompareResultIsTrue = True
                            End If
                            pCompileCommand.JumpType = BxCsJumpType.If

                            BxCsCompile.Compile(CsDs, True)

                            If CsDs.Token = "}" Then
                                CsDs.TokenConsumed = 1
                                CsDs.TokenCompiled = True

                                If CsDs.GotoNextFreshToken() = False Then
                                    Exit Sub
                                End If
                            End If
                        End If

                        StepOverSemicolonBeforeElse(CsDs)

                        If pCompileCommand.CompareConstantFalse = False And pCompileCommand.CompareConstantTrue = False Then
                            If CsDs.Token(0) = "else" Then
                                EndOfIfBlockList.Add(CsDs.GetNewSnippetCommand(BxCsCommands.Jump, BxCsSpecialCommands.None))
                            End If
                        End If
                    Else
                        'if geskipped, also fix
                        JumpBehindCmpToAddr = CsDs.SnippetCommands.Item(CsDs.SnippetCommands.Count - 1).GetFirstCsAddressBehind
                        ' For a plain else, the last compare jumps to the first address behind the
                        ' code so far, which is where the else body starts.
                        BxCsCompile.Compile(CsDs, True)

                        If CsDs.Token = "}" Then
                            CsDs.TokenConsumed = 1
                            CsDs.TokenCompiled = True

                            If CsDs.GotoNextFreshToken() = False Then
                                Exit Sub
                            End If
                        End If
                    End If
                Else
                    CsDs.SkipNextCommandOrBlock()
                    StepOverSemicolonBeforeElse(CsDs)
                End If
            Loop
        Else
            ' Without an else, the compare jumps behind the body.
            If pCompileCommand.Command <> BxCsCommands.None Then
                JumpBehindCmpToAddr = CsDs.SnippetCommands.Item(CsDs.SnippetCommands.Count - 1).GetFirstCsAddressBehind
            End If
        End If

        ' The last compare is left out here and handled below.
        For i As Integer = 0 To ConnectList.Count - 2
            pCompileCommand = ConnectList(i)

            If pCompileCommand.Command <> BxCsCommands.None Then
                pCompileCommand.InsertJumpTarget(ConnectList(i + 1).csAddress)
            End If
        Next

        If ConnectList.Count > 0 Then
            pCompileCommand = ConnectList(ConnectList.Count - 1)

            If pCompileCommand.Command <> BxCsCommands.None Then
                If JumpBehindCmpToAddr > -1 Then
                    pCompileCommand.InsertJumpTarget(JumpBehindCmpToAddr)
                Else
                    pCompileCommand.InsertJumpTarget(CsDs.SnippetCommands.Item(CsDs.SnippetCommands.Count - 1).GetFirstCsAddressBehind)
                End If
            End If
        End If

        For Each pEndOf As BxCodesnippetCommand In EndOfIfBlockList
            pEndOf.InsertJumpTarget(CsDs.SnippetCommands.Item(CsDs.SnippetCommands.Count - 1).GetFirstCsAddressBehind)
        Next
    End Sub

    ''' <summary>
    ''' A single-statement body leaves its ";" current, so step over it to reach the else.
    ''' </summary>
    Private Shared Sub StepOverSemicolonBeforeElse(ByVal CsDs As BxCodeSnippetDataset)
        If CsDs.Token(0) = ";" Then
            If CsDs.Token(1) = "else" Then
                CsDs.TokenConsumed = 1
                CsDs.GotoNextFreshToken()
            End If
        End If
    End Sub
End Class
