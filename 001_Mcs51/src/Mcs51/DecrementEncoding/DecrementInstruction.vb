Imports Bridalio.Parser
Imports Bridalio.Shared.Text
Imports Bridalio.MCS51.Assembler
Imports Bridalio.MCS51.Assembler.ExpressionType
Imports CodeRules

Namespace Mcs51.DecrementEncoding

  ''' <summary>
  ''' Encodes DEC. Tokens(0) is the mnemonic and gives the error location; Tokens(1) carries the
  ''' operand as an ExpressionValue.
  ''' </summary>
  Friend Class DecrementInstruction
    Inherits AssemblerRuleBase


    Public Sub New(ByVal CodeGenerator As CodeGenerator)
      If CodeGenerator Is Nothing Then Throw New ArgumentNullException("CodeGenerator")
      SetCodeGenerator(CodeGenerator)
    End Sub

    Public Overrides Sub Receive(ByVal Token As NonterminalToken)
      If Token Is Nothing Then Throw New ArgumentNullException("Token")

      Dim Data As Byte()
      Dim Value As ExpressionValue = DirectCast(Token.Tokens(1).UserObject, ExpressionValue)
      Dim Line As Integer
      Dim TerminalToken As TerminalToken = DirectCast(Token.Tokens(0), TerminalToken)
      Dim Generator = GetCodeGenerator()
      Line = TerminalToken.Location.OriginalLineNumber
      Select Case Value.Typ
        Case ExpressionType.Accu
          Data = New Byte() {&H14}
        Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, _
          ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, _
          ExpressionType.R6, ExpressionType.R7
          ' The register form is one byte, 18h plus the register index, so R3 gives 1Bh. This
          ' relies on R0 to R7 being consecutive enum values.
          Data = New Byte() {CByte(&H18 + Value.Typ - ExpressionType.R0)}

        Case _
          ExpressionType.Constant, ExpressionType.aR0, ExpressionType.aR1, _
          ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, _
          ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7, _
          ExpressionType.Bool, ExpressionType.DATA
          ' Only the low 8 bits of the direct address are kept, so 1E3h is encoded as E3h.
          Data = New Byte() {&H15, CByte(Value.Value And &HFF)}
          If Not String.IsNullOrEmpty(Value.PostExpression) Then
            ' The operand byte sits at ProgramCounter + 1, one byte past the opcode.
            Generator.Symbols.AddFixup( _
              Generator.ProgramCounter, Value.PostExpression, _
              Generator.ProgramCounter + 1, 1, Line, TerminalToken.Location.ColumnNr, TerminalToken.Location.OriginalFilePath)
          End If

        Case StrLiteral
          If Value.StringLiteral.Length <> 1 Then
            Generator.AddError(Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, TerminalToken.Location)
            ' Exit Sub skips EmitNonterminal, so a multi-character or empty literal emits no bytes
            ' at all.
            Exit Sub
          Else
            Data = New Byte() {&H15, CByte(Asc(Value.StringLiteral(0)) And &HFF)}
          End If
        Case AtR0, AtR1
          ' @R0 encodes as 16h and @R1 as 17h.
          Data = New Byte() {CByte(&H16 + (Value.Typ - AtR0))}

        Case ExpressionType.UnknownIdentifier
          Generator.AddUnknownIdentifierError(Value.Text, TerminalToken.Location)
          ' The placeholder has the same two-byte length as the direct form.
          Data = New Byte() {0, 0}
        Case Else
          Generator.AddError(Bridalio.Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, TerminalToken.Location)
          Data = New Byte() {0, 0}
      End Select

      Generator = Nothing
      EmitNonterminal(Token, Data)
    End Sub
  End Class

End Namespace
