Option Strict On
Option Explicit On
Option Infer Off

Public Class BxCsBreak
    ''' <summary>
    ''' Compiles "break;". The JUMP is added to the break list of the innermost loop, which is the
    ''' last entry of LoopBreakAndContinueList. A missing or empty list means there is no enclosing
    ''' loop.
    ''' </summary>
    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
        If CsDs.Token(1) <> ";" Then
            CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
            Exit Sub
        End If

        If CsDs.LoopBreakAndContinueList Is Nothing Then
            CsDs.SetCompilerError(BxCsCompilerErrors.BreakOutsideLoop)
            Exit Sub
        End If

        Dim JumpCommand As BxCodesnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE)

        If CsDs.LoopBreakAndContinueList.Count > 0 Then
            CsDs.LoopBreakAndContinueList(CsDs.LoopBreakAndContinueList.Count - 1).BreakCollection.Add(JumpCommand)
        Else
            CsDs.SetCompilerError(BxCsCompilerErrors.BreakOutsideLoop)
            Exit Sub
        End If

        CsDs.TokenCompiled = True
        CsDs.TokenConsumed = 1

    End Sub


End Class
