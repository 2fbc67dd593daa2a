Imports Bridalio
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser

Namespace Mcs51.Instructions.Da
    ''' <summary>
    ''' Encodes DA, whose only valid operand is the accumulator.
    ''' </summary>
    Friend Class DaInstruction
        Inherits CodeRules.AssemblerRuleBase

        Public Sub New(e As CodeGenerator)
            MyBase.New()
            If e Is Nothing Then Throw New ArgumentNullException("e")
            SetCodeGenerator(e)
        End Sub

        Public Overrides Sub Receive(e As NonterminalToken)
            Dim nameIdent As ExpressionValue = e.Tokens(1).UserObject
            Dim term As TerminalToken
            Dim gen As CodeGenerator = GetCodeGenerator()
            ' An invalid operand is reported, but 0xD4 is still emitted, so the output is always
            ' exactly one byte.
            If (nameIdent.Typ <> ExpressionType.Accu) Then
                term = e.Tokens(0)
                gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, term.Location)
            End If
            gen = Nothing
            EmitNonterminal(e, New Byte() {&HD4})
        End Sub
    End Class
End Namespace
