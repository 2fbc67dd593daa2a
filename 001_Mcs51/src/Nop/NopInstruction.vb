Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports CodeRules

Namespace Nop
    Friend Class NopInstruction
        Inherits AssemblerRuleBase
        Public Sub New(codeGen As CodeGenerator)
            If codeGen Is Nothing Then Throw New ArgumentNullException(NameOf(codeGen))
            SetCodeGenerator(codeGen)
        End Sub

        ''' <summary>
        ''' NOP has no operands and always emits the single byte 00.
        ''' </summary>
        Public Overrides Sub Receive(nt As NonterminalToken)
            ' NOP
            EmitNonterminal(nt, New Byte() {&H0})
        End Sub
    End Class
End Namespace
