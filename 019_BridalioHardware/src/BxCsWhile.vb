Public Class BxCsWhile

  ''' <summary>
  ''' handles the actual compilation of determinated functions
  ''' </summary>
  Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)

    Dim BreakContinueData As BxCodeSnippetCommandCollection
    Dim InitCmdCmp As BxCodesnippetCommand
    Dim BackJump As BxCodesnippetCommand

    If CsDs.Token(1) <> "(" Then
      CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
      Exit Sub
    End If

    BreakContinueData = New BxCodeSnippetCommandCollection
    ' Registered before the body compiles, so break and continue commands inside it are collected
    ' here.
    CsDs.LoopBreakAndContinueList.Add(BreakContinueData)

    InitCmdCmp = BxCsCompareExpression.Compile(CsDs, False)

    If Not InitCmdCmp Is Nothing Then

      InitCmdCmp.JumpType = BxCsJumpType.While

      ' How many tokens the header takes depends on the condition form found at Token(3).
      If CsDs.Token(3) = ")" Then
        'consume tokens
        CsDs.TokenConsumed = 4
      ElseIf CsDs.Token(3) = "++" Or CsDs.Token(3) = "--" Then
        'consume tokens
        CsDs.TokenConsumed = 7
      Else
        'consume tokens
        CsDs.TokenConsumed = 6
      End If

      CsDs.TokenCompiled = True

      BxCsCompile.Compile(CsDs, True)

      If CsDs.Token = "}" Then
        CsDs.TokenConsumed = 1
        CsDs.TokenCompiled = True
        CsDs.GotoNextFreshToken()
      End If

      ' This back-jump returns to the condition at the loop top. It copies the source line and
      ' snippet of the last body command.
      BackJump = CsDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE)
      BackJump.SourceCodeLineNumber = CsDs.SnippetCommands(CsDs.SnippetCommands.Count - 1).SourceCodeLineNumber
      BackJump.SourceCodeCodeSnippet = CsDs.SnippetCommands(CsDs.SnippetCommands.Count - 1).SourceCodeCodeSnippet
      BackJump.InsertJumpTarget(InitCmdCmp.csAddress)

      ' A compare that emitted no command gets no exit target; the loop is then left through break
      ' commands.
      If InitCmdCmp.Command <> BxCsCommands.NONE Then
        InitCmdCmp.InsertJumpTarget(BackJump.GetFirstCsAddressBehind)
      End If

      ' Breaks go behind the back-jump, and continues go to the condition.
      For Each BreakCmd As BxCodesnippetCommand In BreakContinueData.BreakCollection
        BreakCmd.InsertJumpTarget(BackJump.GetFirstCsAddressBehind)
      Next

      For Each ContinueCmd As BxCodesnippetCommand In BreakContinueData.ContinueCollection
        ContinueCmd.InsertJumpTarget(InitCmdCmp.csAddress)
      Next

      CsDs.LoopBreakAndContinueList.Remove(BreakContinueData)
    End If

  End Sub

End Class
