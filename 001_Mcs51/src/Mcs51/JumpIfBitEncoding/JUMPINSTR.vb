Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports Bridalio.MCS51.Assembler.ExpressionType
Imports Bridalio.Shared.Text
Imports Mcs51.Encoding.Relative
Imports ForwardRefs

Namespace Mcs51.JumpIfBitEncoding

  ''' <summary>
  ''' Encodes JB as 20h, bit address, rel. Tokens(1) is the bit and Tokens(3) is the target.
  ''' </summary>
  Friend Class JumpIfBitSetInstruction
    Inherits RelativeInstructionBase


    Public Sub New(ByVal CodeGenerator As CodeGenerator)
      If CodeGenerator Is Nothing Then Throw New ArgumentNullException("CodeGenerator")
      SetCodeGenerator(CodeGenerator)
    End Sub

    Public Overrides Sub Receive(ByVal Token As NonterminalToken)
      If Token Is Nothing Then Throw New ArgumentNullException("Token")

      Dim FirstValue As ExpressionValue = DirectCast(Token.Tokens(1).UserObject, ExpressionValue)
      Dim Data As Byte()
      Dim Line As Integer
      Dim SecondValue As ExpressionValue = DirectCast(Token.Tokens(3).UserObject, ExpressionValue)
      Dim TerminalToken As TerminalToken = DirectCast(Token.Tokens(0), TerminalToken)
      Dim Position As BxRawExactTextPosition
      Dim GeneratorCore = GetCodeGenerator()
      Line = TerminalToken.Location.OriginalLineNumber
      If Not String.IsNullOrEmpty(FirstValue.PostExpression) AndAlso Not String.IsNullOrEmpty(FirstValue.PostExpression) Then
        ' The bit address is the byte at ProgramCounter + 1.
        GeneratorCore.Symbols.AddFixup(GeneratorCore.ProgramCounter, FirstValue.PostExpression, GeneratorCore.ProgramCounter + 1, 1, Line, TerminalToken.Location.ColumnNr, TerminalToken.Location.OriginalFilePath)
      End If

      Select Case SecondValue.Typ
        Case Constant
          Data = New Byte() {&H20, CByte(FirstValue.Value And &HFF), CByte(SecondValue.Value And &HFF)}
          If SecondValue.PostExpression IsNot Nothing Then
            ' The check here is only for Nothing, so an empty PostExpression is queued as well.
            GeneratorCore.PendingReferences.Add(New PendingFixup(GeneratorCore.ProgramCounter, True, SecondValue.PostExpression, TerminalToken.Location.ToExactRawPosition()))
          End If

        Case LABEL
          ' Subtraction binds tighter than And, so the mask applies to the difference. An offset
          ' of -2 minus 3 gives -5, encoded as FBh.
          Data = New Byte() {&H20, CByte(FirstValue.Value And &HFF), CByte(ComputeRelativeOffset(SecondValue.Value) - 3 And &HFF)}

        Case ExpressionType.UnknownIdentifier
          Position = TerminalToken.Location.ToExactRawPosition()
          ' The target is not yet known, so a fixup is queued at the current address and the
          ' offset byte stays 0 until it is patched.
          GeneratorCore.PendingReferences.Add(New PendingFixup(GeneratorCore.Segment.CursorPosition(), SecondValue.StringLiteral, Position))
          Data = New Byte() {&H20, CByte(FirstValue.Value And &HFF), 0}

        Case ExpressionType.CURRENT_ADR
          ' FDh is -3, a jump back to the start of this three-byte instruction.
          Data = New Byte() {&H20, CByte(FirstValue.Value And &HFF), &HFD}

        Case Else
          GeneratorCore.AddError(Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, TerminalToken.Location)
          ' Exit Sub skips EmitNonterminal, so an unsupported target emits no bytes.
          Exit Sub
      End Select

      GeneratorCore = Nothing
      EmitNonterminal(Token, Data)
    End Sub
  End Class

End Namespace

Namespace Mcs51.JumpIfBitClearEncoding

  ''' <summary>
  ''' Encodes JBC as 10h, bit address, rel. Unlike JB, a current-address target has no case here and
  ''' falls into the error branch.
  ''' </summary>
  Friend Class JumpIfBitSetAndClearInstruction
    Inherits RelativeInstructionBase


    Public Sub New(ByVal CodeGenerator As CodeGenerator)
      If CodeGenerator Is Nothing Then Throw New ArgumentNullException("CodeGenerator")
      SetCodeGenerator(CodeGenerator)
    End Sub

    Public Overrides Sub Receive(ByVal Token As NonterminalToken)
      If Token Is Nothing Then Throw New ArgumentNullException("Token")

      Dim FirstValue As ExpressionValue = DirectCast(Token.Tokens(1).UserObject, ExpressionValue)
      Dim Data As Byte()
      Dim Line As Integer
      Dim SecondValue As ExpressionValue = DirectCast(Token.Tokens(3).UserObject, ExpressionValue)
      Dim TerminalToken As TerminalToken = DirectCast(Token.Tokens(0), TerminalToken)
      Dim Generator = GetCodeGenerator()
      Line = TerminalToken.Location.OriginalLineNumber
      If Not String.IsNullOrEmpty(FirstValue.PostExpression) AndAlso Not String.IsNullOrEmpty(FirstValue.PostExpression) Then
        Generator.Symbols.AddFixup(Generator.ProgramCounter, FirstValue.PostExpression, Generator.ProgramCounter + 1, 1, Line, TerminalToken.Location.ColumnNr, TerminalToken.Location.OriginalFilePath)
      End If

      Select Case SecondValue.Typ
        Case Constant
          Data = New Byte() {&H10, CByte(FirstValue.Value And &HFF), CByte(SecondValue.Value And &HFF)}
          If SecondValue.PostExpression IsNot Nothing Then
            Generator.PendingReferences.Add(New PendingFixup(Generator.ProgramCounter, True, SecondValue.PostExpression, TerminalToken.Location.ToExactRawPosition()))
          End If
        Case LABEL
          ' Subtracting 3 accounts for the three-byte length; the result is masked to 8 bits after
          ' the subtraction.
          Data = New Byte() {&H10, CByte(FirstValue.Value And &HFF), CByte(ComputeRelativeOffset(SecondValue.Value) - 3 And &HFF)}
        Case ExpressionType.UnknownIdentifier
          ' The unresolved target is recorded at the current segment address for later patching.
          Generator.PendingReferences.Add(New PendingFixup(Generator.Segment.CursorPosition(), SecondValue.StringLiteral, TerminalToken.Location.ToExactRawPosition()))
          Data = New Byte() {&H10, CByte(FirstValue.Value And &HFF), 0}
        Case Else
          Generator.AddError(Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, TerminalToken.Location)
          Data = New Byte() {0}
      End Select

      Generator = Nothing
      EmitNonterminal(Token, Data)
    End Sub
  End Class

End Namespace
