Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports Bridalio.Localizer.StringProvider.Strings.Assembler
Imports Bridalio.MCS51.Assembler.Extensions
Imports CodeRules

Namespace Mcs51.Rules.AddAccumulator

#Region "       ADD A"   '0010 01Zs##  ADD A, ##
    ''' <summary>
    ''' ADD A, operand. If the first operand is not the accumulator, an error is reported and no
    ''' bytes are emitted.
    ''' </summary>
    Friend Class AddAccumulatorRule : Inherits AssemblerRuleBase

        Public Sub New(cg As CodeGenerator)
            MyBase.New()
            If cg Is Nothing Then Throw New ArgumentNullException(NameOf(cg))
            SetCodeGenerator(cg)
        End Sub

        Public Overrides Sub Receive(node As NonterminalToken)
            Dim op1 As ExpressionValue = DirectCast(node.Tokens(1).UserObject, ExpressionValue)
            Dim op2 As ExpressionValue = DirectCast(node.Tokens(3).UserObject, ExpressionValue)
            Dim t = DirectCast(node.Tokens(0), TerminalToken)

            Dim cg As CodeGenerator = GetCodeGenerator() 'Uppress 'accessing member of local instance thru instance of weak type'-warning
            Dim opcode_2() As Byte
            If op1.Typ <> ExpressionType.Accu Then
                cg.AddError(ErrorsWarningsMessages.AsmError002, t.Location)
            Else
                Select Case op2.Typ
                    ' Direct-address forms encode as 0x25 plus the address byte. Values above 255
                    ' are reported but still masked to the low byte and emitted.
                    Case ExpressionType.Accu, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, _
                                ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7, _
                                ExpressionType.Bool, ExpressionType.Constant, ExpressionType.DATA

                        If op2.Value > 255 Then
                            cg.AddError(ErrorsWarningsMessages.AsmError019, t.Location)
                        End If

                        opcode_2 = New Byte() {&H25, CByte(op2.Value And &HFF)}

                    Case ExpressionType.R0 To ExpressionType.R7
                        ' R0..R7 become one-byte opcodes 0x28..0x2F, so R3 gives 0x2B. This relies
                        ' on R0..R7 being consecutive in ExpressionType.
                        opcode_2 = New Byte() {CByte(&H28 + (op2.Typ - ExpressionType.R0) And &HFF)}

                    Case ExpressionType.AtR0, ExpressionType.AtR1
                        ' @R0 gives 0x26 and @R1 gives 0x27; AtR1 must directly follow AtR0 in
                        ' ExpressionType.
                        opcode_2 = New Byte() {CByte(&H26 + (op2.Typ - ExpressionType.AtR0) And &HFF)}

                    Case ExpressionType.ConstantData
                        If op2.Value > 255 Then
                            cg.AddError(ErrorsWarningsMessages.AsmError019, t.Location)
                        End If
                        ' The immediate form is 0x24 plus the data byte.
                        opcode_2 = New Byte() {&H24, CByte(op2.Value And &HFF)}

                        ' The post expression is registered for the operand byte at PC+1 with
                        ' width 1, so it is patched after symbols resolve.
                        If Not String.IsNullOrEmpty(op2.PostExpression) Then
                            Dim orgLineNr = t.Location.OriginalLineNumber
                            cg.Symbols.AddFixup(cg.ProgramCounter, op2.PostExpression, cg.ProgramCounter + 1, 1, orgLineNr, t.Location.ColumnNr, t.Location.OriginalFilePath)
                        End If
                    Case ExpressionType.StrLiteral
                        If op2.StringLiteral.Length <> 1 Then
                            cg.AddError(ErrorsWarningsMessages.AsmError002, t.Location)
                            ' A bad literal emits a single zero byte, unlike the two-byte
                            ' placeholders below.
                            opcode_2 = New Byte() {0}
                        Else
                            opcode_2 = New Byte() {&H25, CByte(Asc(op2.StringLiteral(0)) And &HFF)}
                        End If
                    Case ExpressionType.UnknownIdentifier
                        cg.AddUnknownIdentifierError(op2.Text, t.Location)
                        ' No fixup is queued for an unknown name; it is reported at once, and two
                        ' zero bytes keep the instruction's size.
                        opcode_2 = New Byte() {0, 0}
                    Case Else
                        cg.AddError(ErrorsWarningsMessages.AsmError002, t.Location)
                        opcode_2 = New Byte() {0, 0}
                End Select
                EmitNonterminal(node, opcode_2)
            End If
            cg = Nothing
        End Sub

    End Class
#End Region

End Namespace
