Option Explicit On
Option Strict On

Imports Bridalio.Localizer.StringProvider
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser

Namespace Mcs51.Encoding.Relative
''' <summary>
''' This is the base for rules whose operand is a PC-relative offset. It adds only the offset
''' calculation to the assembler rule.
''' </summary>
Friend MustInherit Class RelativeInstructionBase
  Inherits CodeRules.AssemblerRuleBase
  ''' <summary>
  ''' The current address is read from the generator's segment, so this must be called before this
  ''' instruction's bytes are emitted.
  ''' </summary>
  Protected Function ComputeRelativeOffset(ByVal targetAddress As Integer) As Integer
    Dim nbCurrentPc As Integer
    nbCurrentPc = Me.GetCodeGenerator().Segment.CursorPosition()
    ' The result is the signed distance from the current segment address to the target, with no
    ' range check. Callers add any instruction-length adjustment and narrow it to a byte.
    Return targetAddress - nbCurrentPc
  End Function

  '    * Constructor
  Protected Sub New()
    MyBase.New()
  End Sub
End Class
End Namespace
Namespace Mcs51.Encoding.[Return]
''' <summary>
''' RET takes no operands, so the token contents are never examined.
''' </summary>
Friend Class ReturnInstruction
  Inherits CodeRules.AssemblerRuleBase
  '    * Constructor
  Public Sub New(ByVal codeGen As CodeGenerator)
    MyBase.New()
    ' Every Receive call depends on the generator, so a missing one is rejected at construction.
    If codeGen Is Nothing Then Throw New ArgumentNullException("codeGen")
    Me.SetCodeGenerator(codeGen)
  End Sub
  '    * Handles the semantic action when a rule is reduced
  Public Overrides Sub Receive(ByVal head As NonterminalToken)
    Me.EmitNonterminal(head, New Byte() {&H22})
  End Sub
End Class
End Namespace
Namespace Mcs51.Encoding.ReturnFromInterrupt
Friend Class ReturnFromInterruptInstruction
  Inherits CodeRules.AssemblerRuleBase
  '    * Constructor
  Public Sub New(ByVal codeGen As CodeGenerator)
    MyBase.New()
    If codeGen Is Nothing Then Throw New ArgumentNullException("codeGen")
    Me.SetCodeGenerator(codeGen)
  End Sub
  '    * Handles the semantic action when a rule is reduced
  Public Overrides Sub Receive(ByVal head As NonterminalToken)
    ' RETI takes no operands and always encodes as the single byte 0x32.
    Me.EmitNonterminal(head, New Byte() {&H32})
  End Sub
End Class
End Namespace
Namespace Mcs51.Encoding.RotateLeftAccu
Friend Class RotateLeftAccuInstruction
  Inherits CodeRules.AssemblerRuleBase
  '    * Constructor
  Public Sub New(ByVal codeGen As CodeGenerator)
    MyBase.New()
    If codeGen Is Nothing Then Throw New ArgumentNullException("codeGen")
    Me.SetCodeGenerator(codeGen)
  End Sub
  '    * Handles the semantic action when a rule is reduced
  Public Overrides Sub Receive(ByVal head As NonterminalToken)
    Dim exp As ExpressionValue
    exp = DirectCast(head.Tokens(1).UserObject, ExpressionValue)
    Dim exprText As String
    With Me.GetCodeGenerator()
      If exp.Typ <> ExpressionType.Accu Then
        Dim term As TerminalToken = DirectCast(head.Tokens(0), TerminalToken)
        exprText = Strings.Assembler.ErrorsWarningsMessages.AsmError002
        .AddError(exprText, term.Location)
      End If
    End With
    ' Unlike the carry rotates, the opcode is still emitted when the operand is rejected.
    Me.EmitNonterminal(head, New Byte() {&H23})
  End Sub
End Class
End Namespace
Namespace Mcs51.Encoding.RotateLeftCarry
Friend Class RotateLeftCarryInstruction
  Inherits CodeRules.AssemblerRuleBase
  '    * Constructor
  Public Sub New(ByVal codeGen As CodeGenerator)
    MyBase.New()
    If codeGen Is Nothing Then Throw New ArgumentNullException("codeGen")
    Me.SetCodeGenerator(codeGen)
  End Sub
  '    * Handles the semantic action when a rule is reduced
  Public Overrides Sub Receive(ByVal head As NonterminalToken)
    Dim exp As ExpressionValue
    exp = DirectCast(head.Tokens(1).UserObject, ExpressionValue)
    Dim term As TerminalToken = DirectCast(head.Tokens(0), TerminalToken)

    Dim exprText As String
    With Me.GetCodeGenerator()
      If exp.Typ <> ExpressionType.Accu Then
        exprText = Strings.Assembler.ErrorsWarningsMessages.AsmError002
        .AddError(exprText, term.Location)
        Exit Sub
      End If
    End With
    Me.EmitNonterminal(head, New Byte() {&H33})
  End Sub
End Class
End Namespace
Namespace Mcs51.Encoding.RotateRightAccu
Friend Class RotateRightAccuInstruction
  Inherits CodeRules.AssemblerRuleBase
  '    * Constructor
  Public Sub New(ByVal codeGen As CodeGenerator)
    MyBase.New()
    If codeGen Is Nothing Then Throw New ArgumentNullException("codeGen")
    Me.SetCodeGenerator(codeGen)
  End Sub
  '    * Handles the semantic action when a rule is reduced
  Public Overrides Sub Receive(ByVal head As NonterminalToken)
    Dim exp As ExpressionValue
    exp = DirectCast(head.Tokens(1).UserObject, ExpressionValue)
    Dim term As TerminalToken = DirectCast(head.Tokens(0), TerminalToken)

    Dim exprText As String
    With Me.GetCodeGenerator()
      If exp.Typ <> ExpressionType.Accu Then
        exprText = Strings.Assembler.ErrorsWarningsMessages.AsmError002
        .AddError(exprText, term.Location)
      End If
    End With
    ' This has the same behaviour as RL A: an error is reported but the byte is emitted anyway.
    Me.EmitNonterminal(head, New Byte() {&H3})
  End Sub
End Class
End Namespace
Namespace Mcs51.Encoding.RotateRightCarry
Friend Class RotateRightCarryInstruction
  Inherits CodeRules.AssemblerRuleBase
  '    * Constructor
  Public Sub New(ByVal codeGen As CodeGenerator)
    MyBase.New()
    If codeGen Is Nothing Then Throw New ArgumentNullException("codeGen")
    Me.SetCodeGenerator(codeGen)
  End Sub
  '    * Handles the semantic action when a rule is reduced
  Public Overrides Sub Receive(ByVal head As NonterminalToken)
    Dim exp As ExpressionValue
    exp = DirectCast(head.Tokens(1).UserObject, ExpressionValue)

    Dim exprText As String
    With Me.GetCodeGenerator()
      If exp.Typ <> ExpressionType.Accu Then
        Dim term As TerminalToken = DirectCast(head.Tokens(0), TerminalToken)
        exprText = Strings.Assembler.ErrorsWarningsMessages.AsmError002
        .AddError(exprText, term.Location)
        Exit Sub
      End If
    End With
    ' An error exits before emitting, so a rejected RRC operand produces no bytes.
    Me.EmitNonterminal(head, New Byte() {&H13})
  End Sub
End Class
End Namespace
Namespace Mcs51.Encoding.SetBit
Friend Class SetBitInstruction
  Inherits CodeRules.AssemblerRuleBase
  '    * Constructor
  Public Sub New(ByVal codeGen As CodeGenerator)
    MyBase.New()
    If codeGen Is Nothing Then Throw New ArgumentNullException("codeGen")
    Me.SetCodeGenerator(codeGen)
  End Sub
  '    * Handles the semantic action when a rule is reduced
  Public Overrides Sub Receive(ByVal head As NonterminalToken)
    Dim exp As ExpressionValue
    exp = DirectCast(head.Tokens(1).UserObject, ExpressionValue)
    Dim term As TerminalToken = DirectCast(head.Tokens(0), TerminalToken)
    Dim sourceLine As Integer
    Dim exprText As String
    Dim rVal As Byte()
    With Me.GetCodeGenerator()
      sourceLine = term.Location.OriginalLineNumber
      Dim linInfo As LineFileInfo = .ParserResult.PreOutput.GetFileInfo(term.Location.LineNr)
      Dim sourceFile As String = .ParserResult.PreOutput.Source
      Select Case exp.Typ
        Case ExpressionType.Constant, ExpressionType.BIT
          ' Only the low byte of the value is kept. A bit address above 255 is truncated here
          ' without an error.
          rVal = New Byte() {&HD2, CByte(exp.Value And &HFF)}
          If Not exp.PostExpression Is Nothing Then
            .Symbols.AddFixup(.ProgramCounter, exp.PostExpression, .ProgramCounter + 1, CByte(1), sourceLine, term.Location.ColumnNr, term.Location.OriginalFilePath)
          End If
        Case ExpressionType.Carry
          ' SETB C is a single byte with no operand.
          rVal = New Byte() {&HD3}
        Case ExpressionType.UnknownIdentifier
          If exp.Text IsNot Nothing Then
            exprText = exp.Text
          ElseIf exp.StringLiteral IsNot Nothing Then
            exprText = exp.StringLiteral
          Else
            ' This is the fallback so the error message always has some text when the identifier
            ' has neither a name nor a literal.
            exprText = "???"
          End If
          .AddUnknownIdentifierError(exprText, term.Location)
          ' Two zero bytes keep the output the same length as the two-byte SETB bit form even
          ' though assembly has already failed.
          rVal = New Byte() {0, 0}
        Case Else
          exprText = Strings.Assembler.ErrorsWarningsMessages.AsmError002
          .AddError(exprText, term.Location)
          rVal = New Byte() {0, 0}
      End Select
    End With
    Me.EmitNonterminal(head, rVal)
  End Sub
End Class
End Namespace
Namespace Mcs51.Encoding.ShortJump
Friend Class ShortJumpInstruction
  Inherits Mcs51.Encoding.Relative.RelativeInstructionBase
  '    * Constructor
  Public Sub New(ByVal codeGen As CodeGenerator)
    MyBase.New()
    If codeGen Is Nothing Then Throw New ArgumentNullException("codeGen")
    Me.SetCodeGenerator(codeGen)
  End Sub
  '    * Handles the semantic action when a rule is reduced
  Public Overrides Sub Receive(ByVal head As NonterminalToken)
    Dim exp As ExpressionValue
    exp = DirectCast(head.Tokens(1).UserObject, ExpressionValue)
    Dim term As TerminalToken = DirectCast(head.Tokens(0), TerminalToken)
    Dim exprText As String
    Dim rVal As Byte()
    With Me.GetCodeGenerator()
      Select Case exp.Typ
        Case ExpressionType.Constant
          rVal = New Byte() {&H80, CByte(exp.Value And &HFF)}
          If Not exp.PostExpression Is Nothing Then
            ' The True argument separates this constant-with-expression fixup from the identifier
            ' form used below. The emitted offset byte is only the constant's low byte until it is
            ' resolved.
            .PendingReferences.Add(New ForwardRefs.PendingFixup(.ProgramCounter, True, exp.PostExpression, term.Location.ToExactRawPosition()))
          End If
        Case ExpressionType.LABEL
          Dim newAdr As Integer
          newAdr = Me.ComputeRelativeOffset(exp.Value)
          ' A target out of the signed 8-bit reach is reported; the bytes are still emitted.
          If newAdr - 2 < -128 OrElse newAdr - 2 > 127 Then
            exprText = Strings.Assembler.ErrorsWarningsMessages.AsmError015
            .AddError(exprText, term.Location)
          End If
          ' SJMP is two bytes and the 8051 measures its offset from the byte after it, so 2 is
          ' taken off the distance from the opcode. At 0x0100 jumping to 0x0110 the byte is 0x0E;
          ' jumping back to 0x00F0 it is -18, masked to 0xEE.
          rVal = New Byte() {&H80, CByte((newAdr - 2) And &HFF)}
        Case ExpressionType.UnknownIdentifier
          ' The placeholder offset is 0. The pending fixup is keyed to the current segment address
          ' rather than ProgramCounter, unlike the Constant case above.
          .PendingReferences.Add(New ForwardRefs.PendingFixup(.Segment.CursorPosition(), exp.StringLiteral, term.Location.ToExactRawPosition()))
          rVal = New Byte() {&H80, CByte(0)}
        Case ExpressionType.CURRENT_ADR
          ' 0xFE is -2, so the jump lands on its own opcode. This is the usual form for a jump to
          ' the current address.
          rVal = New Byte() {&H80, CByte(&HFE)}
        Case Else
          exprText = Strings.Assembler.ErrorsWarningsMessages.AsmError002
          .AddError(exprText, term.Location)
          ' An invalid operand emits nothing at all. SetBit and SUBB emit two zero bytes instead.
          Exit Sub
      End Select
    End With
    Me.EmitNonterminal(head, rVal)
  End Sub
End Class
End Namespace
Namespace Mcs51.Encoding.SubtractWithBorrow
Friend Class SubtractWithBorrowInstruction
  Inherits CodeRules.AssemblerRuleBase
  '    * Constructor
  Public Sub New(ByVal codeGen As CodeGenerator)
    MyBase.New()
    If codeGen Is Nothing Then Throw New ArgumentNullException("codeGen")
    Me.SetCodeGenerator(codeGen)
  End Sub
  '    * Handles the semantic action when a rule is reduced
  Public Overrides Sub Receive(ByVal head As NonterminalToken)
    Dim accu As ExpressionValue
    accu = DirectCast(head.Tokens(1).UserObject, ExpressionValue)
    Dim exp As ExpressionValue
    ' Token 1 is the accumulator operand and token 3 is the source. Token 2 is not read.
    exp = DirectCast(head.Tokens(3).UserObject, ExpressionValue)
    Dim term As TerminalToken = DirectCast(head.Tokens(0), TerminalToken)
    Dim sourceLine As Integer
    Dim exprText As String, err As String, rVal As Byte()
    With Me.GetCodeGenerator()
      sourceLine = term.Location.OriginalLineNumber
      ' Only A is accepted as the first operand. Anything else stops before any bytes are emitted.
      If accu.Typ <> ExpressionType.Accu Then
        exprText = Strings.Assembler.ErrorsWarningsMessages.AsmError002
        .AddError(exprText, term.Location)
        Exit Sub
      End If
      Select Case exp.Typ
        Case ExpressionType.Constant, ExpressionType.Accu, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7, ExpressionType.Bool, ExpressionType.DATA
          rVal = New Byte() {&H95, CByte(exp.Value And &HFF)}
          If Not exp.PostExpression Is Nothing Then
            ' The fixup is anchored at the opcode address and patches one byte at ProgramCounter +
            ' 1, which is the operand byte after the opcode.
            .Symbols.AddFixup(.ProgramCounter, exp.PostExpression, .ProgramCounter + 1, CByte(1), sourceLine, term.Location.ColumnNr, term.Location.OriginalFilePath)
          End If
        Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
          ' This assumes R0..R7 are consecutive enum values starting at 4, giving 0x98..0x9F. For
          ' example, R3 (7) gives 0x98 + 3 = 0x9B.
          rVal = New Byte() {CByte((&H98 + (CInt(exp.Typ) - ExpressionType.R0)) And &HFF)}
        Case ExpressionType.AtR0, ExpressionType.AtR1
          ' This assumes AtR0 and AtR1 are the enum values 20 and 21, giving 0x96 and 0x97.
          rVal = New Byte() {CByte((&H96 + (CInt(exp.Typ) - ExpressionType.AtR0)) And &HFF)}
        Case ExpressionType.ConstantData
          ' The 0x94 form takes the low byte of the immediate value.
          rVal = New Byte() {&H94, CByte(exp.Value And &HFF)}
          If Not exp.PostExpression Is Nothing Then
            .Symbols.AddFixup(.ProgramCounter, exp.PostExpression, .ProgramCounter + 1, CByte(1), sourceLine, term.Location.ColumnNr, term.Location.OriginalFilePath)
          End If
        Case ExpressionType.StrLiteral
          If exp.StringLiteral.Length = 1 Then
            ' A one-character string is taken as a direct address equal to its character code.
            ' Longer strings are rejected.
            rVal = New Byte() {&H95, CByte(Asc(exp.StringLiteral(0)) And &HFF)}
          Else
            err = Strings.Assembler.ErrorsWarningsMessages.AsmError002
            .AddError(err, term.Location)
            Exit Sub
          End If
        Case ExpressionType.UnknownIdentifier
          If Not exp.PostExpression Is Nothing Then
            .Symbols.AddFixup(.ProgramCounter, exp.PostExpression, .ProgramCounter + 1, CByte(1), sourceLine, term.Location.ColumnNr, term.Location.OriginalFilePath)
          Else
            ' This is reported only when no expression is left to resolve later.
            .AddUnknownIdentifierError(exp.StringLiteral, term.Location)
          End If
          rVal = New Byte() {&H95, CByte(exp.Value And &HFF)}
        Case Else
          err = Strings.Assembler.ErrorsWarningsMessages.AsmError002
          .AddError(err, term.Location)
          rVal = New Byte() {0, 0}
      End Select
    End With
    Me.EmitNonterminal(head, rVal)
  End Sub
End Class
End Namespace
Namespace Mcs51.Encoding.SwapNibbles
Friend Class SwapNibblesInstruction
  Inherits CodeRules.AssemblerRuleBase
  '    * Constructor
  Public Sub New(ByVal codeGen As CodeGenerator)
    MyBase.New()
    If codeGen Is Nothing Then Throw New ArgumentNullException("codeGen")
    Me.SetCodeGenerator(codeGen)
  End Sub
  '    * Handles the semantic action when a rule is reduced
  Public Overrides Sub Receive(ByVal head As NonterminalToken)
    Dim exp As ExpressionValue
    exp = DirectCast(head.Tokens(1).UserObject, ExpressionValue)
    Dim term As TerminalToken = DirectCast(head.Tokens(0), TerminalToken)
    Dim exprText As String
    With Me.GetCodeGenerator()
      If exp.Typ <> ExpressionType.Accu Then
        exprText = Strings.Assembler.ErrorsWarningsMessages.AsmError002
        .AddError(exprText, term.Location)
        Exit Sub
      End If
    End With
    ' SWAP is only valid on A. Any other operand exits above, so nothing is emitted for it.
    Me.EmitNonterminal(head, New Byte() {&HC4})
  End Sub
End Class
End Namespace
Namespace Mcs51.Encoding.Exchange
Friend Class ExchangeInstruction
  Inherits CodeRules.AssemblerRuleBase
  '    * Constructor
  Public Sub New(ByVal codeGen As CodeGenerator)
    MyBase.New()
    If codeGen Is Nothing Then Throw New ArgumentNullException("codeGen")
    Me.SetCodeGenerator(codeGen)
  End Sub
  '    * Handles the semantic action when a rule is reduced
  Public Overrides Sub Receive(ByVal head As NonterminalToken)
    Dim accu As ExpressionValue
    accu = DirectCast(head.Tokens(1).UserObject, ExpressionValue)
    Dim exp As ExpressionValue
    exp = DirectCast(head.Tokens(3).UserObject, ExpressionValue)
    Dim term As TerminalToken = DirectCast(head.Tokens(0), TerminalToken)
    Dim sourceLine As Integer
    Dim exprText As String, err As String, rVal As Byte()
    With Me.GetCodeGenerator()
      sourceLine = term.Location.OriginalLineNumber
      If accu.Typ <> ExpressionType.Accu Then
        exprText = Strings.Assembler.ErrorsWarningsMessages.AsmError002
        .AddError(exprText, term.Location)
        Exit Sub
      End If
      Select Case exp.Typ
        Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
          ' The same register numbering as SUBB applies here: R0 (4) gives 0xC8 and R7 (11) gives
          ' 0xCF.
          rVal = New Byte() {CByte(&HC8 + (CInt(exp.Typ) - ExpressionType.R0))}
        Case ExpressionType.Constant, ExpressionType.Accu, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7, ExpressionType.Bool, ExpressionType.DATA
          rVal = New Byte() {&HC5, CByte(exp.Value And &HFF)}
          If Not exp.PostExpression Is Nothing Then
            .Symbols.AddFixup(.ProgramCounter, exp.PostExpression, .ProgramCounter + 1, CByte(1), sourceLine, term.Location.ColumnNr, term.Location.OriginalFilePath)
          End If
        Case ExpressionType.AtR0, ExpressionType.AtR1
          ' AtR0 (20) gives 0xC6 and AtR1 (21) gives 0xC7.
          rVal = New Byte() {CByte(&HC6 + (CInt(exp.Typ) - ExpressionType.AtR0))}
        Case ExpressionType.StrLiteral
          If exp.StringLiteral.Length = 1 Then
            rVal = New Byte() {&HC5, CByte(Asc(exp.StringLiteral(0)) And &HFF)}
          Else
            ' XCH reports a multi-character string as an unknown identifier, while SUBB reports it
            ' as a plain operand error.
            .AddUnknownIdentifierError(exp.StringLiteral, term.Location)
            rVal = New Byte() {0, 0}
          End If
        Case ExpressionType.UnknownIdentifier
          If Not exp.PostExpression Is Nothing Then
            .Symbols.AddFixup(.ProgramCounter, exp.PostExpression, .ProgramCounter + 1, CByte(1), sourceLine, term.Location.ColumnNr, term.Location.OriginalFilePath)
          Else
            .AddUnknownIdentifierError(exp.StringLiteral, term.Location)
          End If
          ' Unlike SUBB, an unresolved identifier still emits the XCH direct opcode with the
          ' current value's low byte, not zeros.
          rVal = New Byte() {&HC5, CByte(exp.Value And &HFF)}
        Case Else
          err = Strings.Assembler.ErrorsWarningsMessages.AsmError002
          .AddError(err, term.Location)
          rVal = New Byte() {0, 0}
      End Select
    End With
    Me.EmitNonterminal(head, rVal)
  End Sub
End Class
End Namespace
