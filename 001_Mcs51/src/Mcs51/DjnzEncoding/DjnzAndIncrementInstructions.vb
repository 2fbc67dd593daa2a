Imports Bridalio.Parser
Imports Bridalio.Shared.Text
Imports Bridalio.MCS51.Assembler
Imports Bridalio.MCS51.Assembler.ExpressionType
Imports CodeRules
Imports Mcs51.Encoding.Relative
Imports ForwardRefs

Namespace Mcs51.DjnzEncoding

  ''' <summary>
  ''' Encodes DJNZ. Tokens(1) is the counter operand and Tokens(3) is the jump target.
  ''' </summary>
  Friend Class DjnzInstruction
    Inherits RelativeInstructionBase


    Public Sub New(ByVal CodeGenerator As CodeGenerator)
      If CodeGenerator Is Nothing Then Throw New ArgumentNullException("CodeGenerator")
      SetCodeGenerator(CodeGenerator)
    End Sub

    Public Overrides Sub Receive(ByVal Token As NonterminalToken)
      Dim Data As Byte()
      Dim Addr As ExpressionValue = DirectCast(Token.Tokens(1).UserObject, ExpressionValue)
      Dim Value As ExpressionValue = DirectCast(Token.Tokens(3).UserObject, ExpressionValue)
      Dim Line As Integer
      Dim TerminalToken As TerminalToken = DirectCast(Token.Tokens(0), TerminalToken)
      Dim AddrValue As ExpressionValue
      Dim Generator = GetCodeGenerator()
      Line = TerminalToken.Location.OriginalLineNumber
      Select Case Value.Typ
        Case LABEL
          ' The offset is reduced by the instruction length: 2 for the Rn form and 3 for the
          ' direct form. For example, a value of 10 with R2 as the counter encodes as 8.
          Value = New ExpressionValue(Addr, ExpressionType.Constant, CInt(ComputeRelativeOffset(Value.Value) - IIf(Addr.Typ >= R0 AndAlso Addr.Typ <= R7, 2, 3)), "", Addr.Token)
        Case ExpressionType.UnknownIdentifier
          ' An identifier that the symbol table already holds as a LABEL is resolved now, the same
          ' way as the LABEL case.
          If GetCodeGenerator().ParserResult.Symboltable.Contains(Value.StringLiteral) AndAlso DirectCast(GetCodeGenerator().ParserResult.Symboltable(Value.StringLiteral), ExpressionValue).Typ = LABEL Then
            AddrValue = DirectCast(GetCodeGenerator().ParserResult.Symboltable(Value.StringLiteral), ExpressionValue)
            Value = New ExpressionValue(Addr, ExpressionType.Constant, CInt(ComputeRelativeOffset(AddrValue.Value) - IIf(Addr.Typ >= R0 AndAlso Addr.Typ <= R7, 2, 3)), "", Addr.Token)
          Else
            ' Otherwise a fixup is queued at the current segment address, and 0 stands in as the
            ' offset until that fixup is resolved.
            Generator.PendingReferences.Add(New PendingFixup(Generator.Segment.CursorPosition(), Value.StringLiteral, TerminalToken.Location.ToExactRawPosition()))
            Value = New ExpressionValue(Addr, Constant, 0, Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmWarn004, Addr.Token)
          End If
        Case Constant
          If Not String.IsNullOrEmpty(Value.PostExpression) Then
            Generator.PendingReferences.Add(New PendingFixup(Generator.Segment.CursorPosition(), True, Value.PostExpression, TerminalToken.Location.ToExactRawPosition()))
          End If
      End Select


      ' A relative offset must fit a signed byte, -128..127. The error is reported, but bytes are
      ' still emitted, masked to 8 bits.
      If Value.Value > 127 OrElse Value.Value < -128 Then
        Generator.AddError(Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError015, TerminalToken.Location)
      End If

      Select Case Addr.Typ
        Case R0, R1, R2, R3, R4, R5, R6, R7
          If Value.Typ = ExpressionType.CURRENT_ADR Then
            ' FEh is -2, a jump back to the start of this two-byte instruction.
            Data = New Byte() {CByte(&HD8 + (Addr.Typ - R0)), &HFE}
          Else
            Data = New Byte() {CByte(&HD8 + (Addr.Typ - R0)), CByte(Value.Value And &HFF)}
          End If
        Case _
          Constant, Accu, aR0, aR1, aR2, _
          aR3, aR4, aR5, aR6, aR7, _
          Bool, ExpressionType.DATA
          If Value.Typ = ExpressionType.CURRENT_ADR Then
            ' FDh is -3, a jump back to the start of this three-byte direct form.
            Data = New Byte() {&HD5, CByte(Addr.Value And &HFF), &HFD}
          Else
            Data = New Byte() {&HD5, CByte(Addr.Value And &HFF), CByte(Value.Value And &HFF)}

            If Not String.IsNullOrEmpty(Addr.PostExpression) Then
              ' The counter's direct address is the byte at ProgramCounter + 1.
              Generator.Symbols.AddFixup(Generator.ProgramCounter, Addr.PostExpression, Generator.ProgramCounter + 1, 1, Line, TerminalToken.Location.ColumnNr, TerminalToken.Location.OriginalFilePath)
            End If
          End If
        Case StrLiteral
          If Addr.StringLiteral.Length <> 1 Then
            Generator.AddError(Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, TerminalToken.Location)
            ' A literal that is not exactly one character produces no bytes.
            Exit Sub
          Else
            If Value.Typ = ExpressionType.CURRENT_ADR Then
              Data = New Byte() {&HD5, CByte(Asc(Addr.StringLiteral(0)) And &HFF), &HFD}
            Else
              Data = New Byte() {&HD5, CByte(Asc(Addr.StringLiteral(0)) And &HFF), CByte(Value.Value And &HFF)}
            End If
          End If
        Case ExpressionType.UnknownIdentifier
          If Not String.IsNullOrEmpty(Addr.StringLiteral) Then
            Generator.Symbols.AddFixup(Generator.ProgramCounter, Addr.StringLiteral, Generator.ProgramCounter + 1, 1, Line, TerminalToken.Location.ColumnNr, TerminalToken.Location.OriginalFilePath)
          End If
          Data = New Byte() {&HD5, CByte(Addr.Value), CByte(Value.Value And &HFF)}
        Case Else
          Generator.AddError(Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, TerminalToken.Location)
          Data = New Byte() {0, 0}
      End Select

      EmitNonterminal(Token, Data)

      Generator = Nothing
      Exit Sub
    End Sub
  End Class

End Namespace

Namespace Mcs51.IncrementEncoding

  ''' <summary>
  ''' Encodes INC. Tokens(1) is either a terminal or an expression operand.
  ''' </summary>
  Friend Class IncrementInstruction
    Inherits AssemblerRuleBase


    Public Sub New(ByVal CodeGenerator As CodeGenerator)
      If CodeGenerator Is Nothing Then Throw New ArgumentNullException("CodeGenerator")
      SetCodeGenerator(CodeGenerator)
    End Sub

    Public Overrides Sub Receive(ByVal Token As NonterminalToken)
      Dim Data As Byte()
      Dim Line As Integer
      Dim TerminalToken As TerminalToken = DirectCast(Token.Tokens(0), TerminalToken)
      Dim Value As ExpressionValue
      Dim Generator = GetCodeGenerator()
      Line = TerminalToken.Location.OriginalLineNumber

      ' Any terminal operand is encoded as INC DPTR, A3h, without checking which terminal it is.
      If TypeOf Token.Tokens(1) Is TerminalToken Then
        Data = New Byte() {&HA3}
      Else
        Value = DirectCast(Token.Tokens(1).UserObject, ExpressionValue)
        Select Case Value.Typ
          Case ExpressionType.Accu
            Data = New Byte() {&H4}
          Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, _
            ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, _
            ExpressionType.R6, ExpressionType.R7
            ' The register form is 08h plus the register index, so R5 gives 0Dh.
            Data = New Byte() {CByte(&H8 + Value.Typ - ExpressionType.R0)}

          Case _
            ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, _
            ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, _
            ExpressionType.aR6, ExpressionType.aR7, _
            ExpressionType.Bool, ExpressionType.DATA
            Data = New Byte() {&H5, CByte(Value.Value And &HFF)}

            If Not String.IsNullOrEmpty(Value.PostExpression) Then
              ' The operand byte is one past the opcode at the current segment address.
              GetCodeGenerator().Symbols.AddFixup(Generator.ProgramCounter, Value.PostExpression, Generator.Segment.CursorPosition() + 1, 1, Line, TerminalToken.Location.ColumnNr, TerminalToken.Location.OriginalFilePath)
            End If

          Case ExpressionType.Constant
            If Not String.IsNullOrEmpty(Value.PostExpression) Then
              GetCodeGenerator().Symbols.AddFixup(Generator.ProgramCounter, Value.PostExpression, Generator.Segment.CursorPosition() + 1, 1, Line, TerminalToken.Location.ColumnNr, TerminalToken.Location.OriginalFilePath)
            End If

            Data = New Byte() {&H5, CByte(Value.Value And &HFF)}

          Case StrLiteral
            If Value.StringLiteral.Length <> 1 Then
              Generator.AddError(Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, TerminalToken.Location)
              ' Exit Sub skips EmitNonterminal, so no bytes are produced for a bad literal.
              Exit Sub
            Else
              Data = New Byte() {&H5, CByte(Asc(Value.StringLiteral(0)) And &HFF)}
            End If
          Case ExpressionType.AtR0, ExpressionType.AtR1
            ' @R0 encodes as 06h and @R1 as 07h.
            Data = New Byte() {CByte(&H6 + (Value.Typ - AtR0))}
          Case ExpressionType.UnknownIdentifier
            Generator.AddUnknownIdentifierError(Value.Text, TerminalToken.Location)
            Data = New Byte() {0, 0}
          Case Else
            Generator.AddError(Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, TerminalToken.Location)
            Data = New Byte() {0, 0}
        End Select
      End If

      Generator = Nothing
      EmitNonterminal(Token, Data)
      Exit Sub
    End Sub
  End Class

End Namespace
