Option Strict On
Option Explicit On
Option Infer Off
Public Class BxCsCall

  ''' <summary>
  ''' Compiles "name(arg, ...)" at TokenPosition. Each argument is moved into its parameter variable
  ''' before CALL is emitted. Returns the position just after ")", or 0 on error.
  ''' </summary>
  Friend Shared Function Compile(ByVal CsDs As BxCodeSnippetDataset,
                                 ByVal TokenPosition As Integer,
                                 ByVal ReturnValueRequired As Boolean) As Integer

    Dim ParIndex As Integer
    Dim FunctionParameter As BxCodeVariable
    Dim FunctionCallCommand As BxCodesnippetCommand
    Dim OperandType As BxCsOperandType

    If Not CsDs.CsFunctions.ContainsKey(CsDs.Token(TokenPosition)) Then
      CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
      Exit Function
    End If

    Dim Func As BxCodeFunction = CsDs.CsFunctions(CsDs.Token(TokenPosition))

    If ReturnValueRequired AndAlso Not Func.WithReturnValue Then
      CsDs.SetCompilerError(BxCsCompilerErrors.VoidFunctionWithoutReturnValue)
      Exit Function
    End If

    ' Skips the name and "(".
    TokenPosition += 2

    For Each FunctionParameter In Func.ParameterList
      OperandType = BxCsUtilities.GetOperandType(CsDs, CsDs.Token(TokenPosition))

      Select Case OperandType
        Case BxCsOperandType.Function
          ' A nested call must return a value. It is read from CompilerWorkingRegister straight
          ' after that call.
          Dim TempTokenPosition As Integer = Compile(CsDs, TokenPosition, True)
          If CsDs.CompilerError <> BxCsCompilerErrors.NoError Then Exit Function

          FunctionCallCommand = CsDs.GetNewSnippetCommand(BxCsCommands.MOVR, BxCsSpecialCommands.NONE)
          FunctionCallCommand.InsertRegister1(FunctionParameter)
          FunctionCallCommand.InsertRegister2(CsDs.GetVariable("CompilerWorkingRegister"))

          TokenPosition = TempTokenPosition - 1
        Case BxCsOperandType.Variable
          FunctionCallCommand = CsDs.GetNewSnippetCommand(BxCsCommands.MOVR, BxCsSpecialCommands.NONE)
          FunctionCallCommand.InsertRegister1(FunctionParameter)
          FunctionCallCommand.InsertRegister2(CsDs.GetVariable(CsDs.Token(TokenPosition)))
        Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
          Dim DataValue As Long = BxCsUtilities.GetOperandValue(CsDs, CsDs.Token(TokenPosition))
          FunctionCallCommand = CsDs.GetNewSnippetCommand(BxCsCommands.MOVD, BxCsSpecialCommands.NONE)
          FunctionCallCommand.InsertRegister1(FunctionParameter)
          FunctionCallCommand.Insert32BitDataValue(DataValue)
        Case Else
          CsDs.SetCompilerError(BxCsCompilerErrors.FunctionParameterExpected)
          Exit Function
      End Select

      ' Arguments are separated by ",", and the last one must be followed by ")".
      If ParIndex < Func.ParameterList.Count - 1 Then
        If CsDs.Token(TokenPosition + 1) <> "," Then
          CsDs.SetCompilerError(BxCsCompilerErrors.FunctionParameterExpected)
          Exit Function
        Else
          TokenPosition += 2
        End If

      Else
        If CsDs.Token(TokenPosition + 1) <> ")" Then
          CsDs.SetCompilerError(BxCsCompilerErrors.MissingClosingBrackets)
          Exit Function
        End If

      End If

      ParIndex += 1

    Next

    ' With no parameters TokenPosition sits on ")", otherwise on the last argument, so both cases
    ' end just after ")".
    If Func.ParameterList.Count = 0 Then TokenPosition += 1 Else TokenPosition += 2
    FunctionCallCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CALL, BxCsSpecialCommands.NONE)
    Func.AddFunctionCallCommand(FunctionCallCommand)


    CsDs.TokenCompiled = True
    CsDs.TokenConsumed = TokenPosition
    Compile = TokenPosition

  End Function
End Class
