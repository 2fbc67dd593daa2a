Imports System.Collections.ObjectModel
Imports Bridalio.Shared

''' <summary>
''' Compiles a switch statement. A variable operand gets a compare table behind the case code. A
''' constant operand compiles only the matching case and the cases it falls through into.
''' </summary>
Public Class BxCsSwitchCase

  ''' <summary>
  ''' handles the actual compilation of determinated functions
  ''' </summary>
  Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)

    Dim ConditionIsAlwaysTrue As Boolean
    Dim SwitchValue As Integer
    Dim ReachedTrueCaseDone As Boolean
    Dim CaseTrueFlag As Boolean

    Dim LastTableCommand As BxCodesnippetCommand = Nothing
    Dim DataCommands As New Collection(Of BxCodesnippetCommand)
    Dim CaseList As New Collection(Of BxCaseData)
    Dim CaseData As BxCaseData
    Dim DefaultCaseAddress As Integer = -1
    Dim SwitchOperand As BxCodeVariable = Nothing
    Dim SwitchCmdJump As BxCodesnippetCommand = Nothing

    ' Expects "switch ( x ) { case"; the first case label must directly follow the brace.
    If CsDs.Token(1) <> "(" Or CsDs.Token(3) <> ")" Or CsDs.Token(4) <> "{" Or
       CsDs.Token(5) <> "case" Then
      CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
      Exit Sub
    End If

    ' check, wether the switch value is a variable or a number
    If CsDs.VariableExistsInScope(CsDs.Token(2)) Then
      SwitchOperand = CsDs.GetVariable(CsDs.Token(2))
    Else
      ' or a Numeric
      ConditionIsAlwaysTrue = True
      SwitchValue = Number.ConvertToNumberFromHexOrDec(CsDs.Token(2))
    End If

    ' This jump is emitted before any case code and is later pointed at the compare table, so
    ' execution skips the case bodies and enters through the table.
    If Not ConditionIsAlwaysTrue Then
      ' New create lowlevel Jumpcmd
      SwitchCmdJump = CsDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE)
    End If

    ' consume tokens
    CsDs.TokenConsumed = 5
    ' goto next fresh token
    CsDs.GotoNextFreshToken()

    Dim BreakContinueData As New BxCodeSnippetCommandCollection
    CsDs.CurrentNestedLevel += 1
    CsDs.LoopBreakAndContinueList.Add(BreakContinueData)

    While CsDs.Token = "case"

      CaseData = New BxCaseData
      ' The address is taken before the placeholder below is emitted, so the table jumps land on
      ' that placeholder, even when the case body is empty.
      CaseData.CaseStartAddress = CsDs.NextCodeAddress
      CaseData.CaseValue = Number.ConvertToNumberFromHexOrDec(CsDs.Token(1))

      ' The converter's -1 result counts as an unreadable value.
      If CaseData.CaseValue = -1 Then
        CsDs.SetCompilerError(BxCsCompilerErrors.InvalidCaseValue)
        Exit Sub
      End If
      CaseList.Add(CaseData)

      ' add dummy for next cycle
      CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)

      ' consume token  ' case value  ':'
      CsDs.TokenConsumed = 3
      ' goto next fresh token
      CsDs.GotoNextFreshToken()

      If ConditionIsAlwaysTrue Then
        ' Once the matching case is found, CaseTrueFlag keeps the following cases compiling as
        ' fall-through until a break is met.
        If Not ReachedTrueCaseDone And (CaseData.CaseValue = SwitchValue Or CaseTrueFlag) Then ' testing for true case

          'we found the TRUE case so compile it
          BxCsCompile.Compile(CsDs, False)

          CaseTrueFlag = True
          ' was this a TRUE case with a break?
          If BreakContinueData.BreakCollection.Count > 0 Then
            ' remove last break
            CsDs.SnippetCommands.Remove(CsDs.SnippetCommands(CsDs.SnippetCommands.Count - 1))
            ' remove breakcmd from datalist
            BreakContinueData.BreakCollection.Clear()
            ReachedTrueCaseDone = True
          End If

        Else
          ' skip the code
          Do ' while token is not "}" AND is not "case"

            CsDs.TokenConsumed = 1
            CsDs.TokenCompiled = True

            CsDs.GotoNextFreshToken()

          Loop While CsDs.Token <> "}" And CsDs.Token <> "case"

        End If
      End If
      BxCsCompile.Compile(CsDs, False)

      ' A closing brace here ends the switch. False from GotoNextFreshToken means the source has
      ' ended.
      If CsDs.Token = "}" Then
        CsDs.TokenConsumed = 1
        CsDs.TokenCompiled = True
        If Not CsDs.GotoNextFreshToken() Then
          Exit While
        End If
      End If
    End While

    If CsDs.Token = "default" Then

      ' It stays -1 when there is no default case; the table check below depends on that.
      DefaultCaseAddress = CsDs.NextCodeAddress

      CsDs.TokenConsumed = 2
      CsDs.GotoNextFreshToken()

      BxCsCompile.Compile(CsDs, False)

      If CsDs.Token = "}" Then
        CsDs.TokenConsumed = 1
        CsDs.TokenCompiled = True
        CsDs.GotoNextFreshToken()
      End If
    End If

    If Not ConditionIsAlwaysTrue Then

      ' jump behind the case table at the end of the case code
      Dim JumpBehindCaseTable As BxCodesnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE)
      ' now insert the destination of this first jump cmd
      SwitchCmdJump.InsertJumpTarget(JumpBehindCaseTable.GetFirstCsAddressBehind)

      ' One CMPJE per case, in source order. With duplicate values, the first entry matches first.
      For Each EntriesOfTheSwitchData As BxCaseData In CaseList
        LastTableCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CMPJE, BxCsSpecialCommands.NONE)
        LastTableCommand.InsertRegister1(SwitchOperand)
        LastTableCommand.InsertJumpTarget(EntriesOfTheSwitchData.CaseStartAddress)
        LastTableCommand.Insert32BitDataValue(EntriesOfTheSwitchData.CaseValue)
      Next

      ' check if the switch has a default case
      If DefaultCaseAddress > -1 Then
        LastTableCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE)
        LastTableCommand.InsertJumpTarget(DefaultCaseAddress)
      End If

      ' LastTableCommand stays Nothing only when neither a case nor a default emitted a table command.
      If LastTableCommand Is Nothing Then
        CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
        Exit Sub
      End If

      ' The end of the case code and every break continue behind the table.
      JumpBehindCaseTable.InsertJumpTarget(LastTableCommand.GetFirstCsAddressBehind)
      For Each BreakCmd As BxCodesnippetCommand In BreakContinueData.BreakCollection
        BreakCmd.InsertJumpTarget(LastTableCommand.GetFirstCsAddressBehind)
      Next
    End If 'Not ConditionIsAlwaysTrue Then
    CsDs.LoopBreakAndContinueList.Remove(BreakContinueData)
  End Sub

End Class

''' <summary>
''' One case label: its value and the address of its code.
''' </summary>
Friend Class BxCaseData
  Friend CaseStartAddress As Integer
  Friend CaseValue As Integer
End Class
