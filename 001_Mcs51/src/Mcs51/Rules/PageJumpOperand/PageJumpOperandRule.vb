Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports Bridalio.Localizer.StringProvider.Strings.Assembler
Imports Bridalio.MCS51.Assembler.Extensions
Imports CodeRules
Imports ForwardRefs

Namespace Mcs51.Rules.PageJumpOperand '' ajmp addr11
    ''' <summary>
    ''' Jump form with an explicit page number and low byte, encoded as (page &lt;&lt; 5) Or 1
    ''' followed by the low byte.
    ''' </summary>
    Friend Class PageJumpOperandRule : Inherits AssemblerRuleBase

        Public Sub New(cg As CodeGenerator)
            MyBase.New()
            If cg Is Nothing Then Throw New ArgumentNullException(NameOf(cg))
            SetCodeGenerator(cg)
        End Sub

        Public Overrides Sub Receive(node As NonterminalToken)
            If node Is Nothing Then Throw New ArgumentNullException(NameOf(node))
            Dim op1 As ExpressionValue = DirectCast(node.Tokens(1).UserObject, ExpressionValue)
            Dim op2 As ExpressionValue = DirectCast(node.Tokens(3).UserObject, ExpressionValue)
            Dim t = DirectCast(node.Tokens(0), TerminalToken)

            Dim cg As CodeGenerator = GetCodeGenerator() 'Uppress 'accessing member of local instance thru instance of weak type'-warning
            Dim opcode_1 As Byte
            Select Case op1.Typ
                Case ExpressionType.Bool, ExpressionType.Constant
                    opcode_1 = CByte(op1.Value And &HFF)
                    If op1.Value > &HFF Then
                        cg.AddError(ErrorsWarningsMessages.AsmError002, t.Location)
                    End If

                Case ExpressionType.StrLiteral
                    If op1.StringLiteral.Length <> 1 Then
                        cg.AddError(ErrorsWarningsMessages.AsmError002, t.Location)
                    End If
                    If op1.StringLiteral.Length > 0 Then opcode_1 = CByte(Asc(op1.StringLiteral(0)) And &HFF)

                Case Else
                    cg.AddError(ErrorsWarningsMessages.AsmError002, t.Location)
            End Select

            ' A page above 7 is reported but encoding continues. The shift drops the high bits, so
            ' 9 becomes 0x20.
            If opcode_1 > &H7 Then
                cg.AddError(ErrorsWarningsMessages.AsmError002, t.Location)
            End If

            opcode_1 <<= 5

            Dim opcode_2 As Byte
            Select Case op2.Typ
                Case ExpressionType.Bool, ExpressionType.Constant
                    opcode_2 = CByte(op2.Value And &HFF)

                Case ExpressionType.StrLiteral
                    If op2.StringLiteral.Length <> 1 Then
                        cg.AddError(ErrorsWarningsMessages.AsmError002, t.Location)
                    End If
                    If op2.StringLiteral.Length > 0 Then opcode_2 = CByte(Asc(op2.StringLiteral(0)) And &HFF)
                ' A name defined later leaves the low byte 0. A fixup keyed to the current PC is
                ' queued, and it writes the page and low byte of the name's address.
                Case ExpressionType.UnknownIdentifier
                    cg.PendingReferences.Add(New PendingFixup(cg.Segment.CursorPosition(), op2.StringLiteral, t.Location.ToExactRawPosition))
                ' Any other operand type is reported as unknown and nothing is emitted.
                Case Else
                    cg.AddUnknownIdentifierError(op2.Text, t.Location)
                    Return
            End Select

            ' Page 5 with low byte 0x23 emits A1 23.
            Dim opcode_3 As Byte = CByte(opcode_1 Or 1)
            cg = Nothing
            EmitNonterminal(node, New Byte() {opcode_3, opcode_2})
        End Sub


    End Class
End Namespace
