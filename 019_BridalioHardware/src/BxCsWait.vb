Imports Bridalio.Shared

''' <summary>
''' Compiles "wait t;", "wait t + t;" and "wait t - t;" into a WAIT command.
''' </summary>
Public Class BxCsWait

  ''' <summary>
  ''' handles the actual compilation of determinated functions
  ''' </summary>
  Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)

    Dim WaitTimeInNs As Long
    Dim TimeBaseInTenNanoSeconts As Long
    Dim NextTokenIndex As Integer
    Dim Value2InNs As Long

    Dim Value1Text As String = CsDs.Token(1)
    Dim OperandType As BxCsOperandType = BxCsUtilities.GetOperandType(CsDs, Value1Text)

    ' is parameter a constant of a variable
    If OperandType = BxCsOperandType.ConstantWait Or OperandType = BxCsOperandType.Variable Then

      WaitTimeInNs = Number.ConvertWaitStringToNanoseconds(Value1Text)

      ' test, if constant contains valid time suffix
      If WaitTimeInNs = -1 Then
        CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue)
        Exit Sub
      End If

      ' determine next token
      Select Case CsDs.Token(2)

        ' end of wait command
        Case ";"
          ' This is the index of the ";" token.
          NextTokenIndex = 2

        ' time arithmetic = addition ?
        Case "+"
          Value2InNs = Number.ConvertWaitStringToNanoseconds(CsDs.Token(3))
          If Value2InNs = -1 Then
            CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue)
            Exit Sub
          End If
          WaitTimeInNs = WaitTimeInNs + Value2InNs
          If CsDs.Token(4) <> ";" Then
            CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
            Exit Sub
          End If
          NextTokenIndex = 4

        ' time arithmetic = subtraction ?
        Case "-"
          Value2InNs = Number.ConvertWaitStringToNanoseconds(CsDs.Token(3))
          If Value2InNs = -1 Then
            CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue)
            Exit Sub
          End If
          WaitTimeInNs = WaitTimeInNs - Value2InNs
          If CsDs.Token(4) <> ";" Then
            CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
            Exit Sub
          End If
          NextTokenIndex = 4

        Case Else
          CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
          Exit Sub

      End Select

      ' is wait time bigger than zero ?
      If WaitTimeInNs > 0 Then
        ' add pre/post calculation overhead
        WaitTimeInNs -= 10

        ' convert ns to 10ns multiplications
        TimeBaseInTenNanoSeconts = Math.Max(2, CLng(Math.Ceiling((WaitTimeInNs * 8.06) / 100)))

        ' value to high for wait command ?
        If TimeBaseInTenNanoSeconts > UInteger.MaxValue Then
          CsDs.SetCompilerError(BxCsCompilerErrors.ValueOverflow)
          Exit Sub
        End If

        CsDs.GetNewSnippetCommand(BxCsCommands.WAIT, BxCsSpecialCommands.NONE).Insert32BitDataValue(CUInt(TimeBaseInTenNanoSeconts))
      Else
        ' no wait time needed, the progress counter must remain consistent
        CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)
      End If

    Else
      CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue)
      Exit Sub
    End If

    ' consume token
    CsDs.TokenCompiled = True
    CsDs.TokenConsumed = NextTokenIndex

  End Sub
End Class
