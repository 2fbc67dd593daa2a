Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports Bridalio.Localizer.StringProvider.Strings.Assembler
Imports Bridalio.MCS51.Assembler.Extensions
Imports CodeRules
Imports ForwardRefs

Namespace Mcs51.Rules.PageCallOperand '' acall addr11
    ''' <summary>
    ''' Two-operand call form: the first operand is a page number (0..7) and the second is the low
    ''' address byte.
    ''' </summary>
    Friend Class PageCallOperandRule : Inherits AssemblerRuleBase

        Public Sub New(cg As CodeGenerator)
            MyBase.New()
            If cg Is Nothing Then Throw New ArgumentNullException(NameOf(cg))
            SetCodeGenerator(cg)
        End Sub

        Public Overrides Sub Receive(node As NonterminalToken)
            Dim op1 As ExpressionValue = DirectCast(node.Tokens(1).UserObject, ExpressionValue)
            Dim op2 As ExpressionValue = DirectCast(node.Tokens(3).UserObject, ExpressionValue)
            Dim mnToken = DirectCast(node.Tokens(0), TerminalToken)

            Dim cg As CodeGenerator = GetCodeGenerator() 'Uppress 'accessing member of local instance thru instance of weak type'-warning
            Dim opcode_1 As Byte
            Select Case op1.Typ
                ' The value is range-checked before it is masked to one byte, so 0x105 is
                ' rejected.
                Case ExpressionType.Bool, ExpressionType.Constant
                    If op1.Value > &H7 Then
                        cg.AddError(ErrorsWarningsMessages.AsmError002, mnToken.Location)
                        Return
                    End If
                    opcode_1 = CByte(op1.Value And &HFF)
                Case ExpressionType.StrLiteral
                    If op1.StringLiteral.Length <> 1 Then
                        cg.AddError(ErrorsWarningsMessages.AsmError002, mnToken.Location)
                        Return
                    Else
                        opcode_1 = CByte(Asc(op1.StringLiteral(0)) And &HFF)
                    End If
                ' The error is recorded but encoding continues with page 0.
                Case Else
                    cg.AddError(ErrorsWarningsMessages.AsmError002, mnToken.Location)
            End Select

            ' Only three opcode bits hold the page, so values 0..7 are accepted. For example, 5
            ' shifts to 0xA0.
            If opcode_1 > &H7 Then
                cg.AddError(ErrorsWarningsMessages.AsmError002, mnToken.Location)
                Return
            Else
                opcode_1 <<= 5
            End If

            Dim opcode_2 As Byte
            Select Case op2.Typ
                Case ExpressionType.Bool, ExpressionType.Constant
                    opcode_2 = CByte(op2.Value And &HFF)
                Case ExpressionType.StrLiteral
                    If op2.StringLiteral.Length <> 1 Then
                        cg.AddError(ErrorsWarningsMessages.AsmError002, mnToken.Location)
                        Return
                    End If
                    opcode_2 = CByte(Asc(op2.StringLiteral(0)) And &HFF)
                ' The low byte stays 0 here. A fixup keyed to the current PC is queued to fill it
                ' in later.
                Case ExpressionType.UnknownIdentifier
                    Dim loc = mnToken.Location
                    cg.PendingReferences.Add(New PendingFixup(cg.Segment.CursorPosition(), op2.StringLiteral, loc.ToExactRawPosition))
                Case Else
                    cg.AddError(ErrorsWarningsMessages.AsmError002, mnToken.Location)
            End Select

            ' The low bits 0x11 select the call opcode. Page 5 with low byte 0x23 emits B1 23.
            Dim msb As Byte = CByte(opcode_1 Or &H11)
            cg = Nothing
            Me.EmitNonterminal(node, New Byte() {msb, opcode_2})
        End Sub

    End Class
End Namespace
