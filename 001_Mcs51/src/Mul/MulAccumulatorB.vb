Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports CodeRules

Namespace Mul
    ''' <summary>
    ''' MUL AB takes no operands, so nothing is validated and the single byte A4 is always emitted.
    ''' </summary>
    Friend Class MulAccumulatorB
        Inherits AssemblerRuleBase
        Public Sub New(codeGen As CodeGenerator)
            If codeGen Is Nothing Then Throw New ArgumentNullException(NameOf(codeGen))
            SetCodeGenerator(codeGen)
        End Sub

        Public Overrides Sub Receive(nt As NonterminalToken)
            If nt Is Nothing Then Throw New ArgumentNullException(NameOf(nt))

            ' MUL AB
            EmitNonterminal(nt, New Byte() {&HA4})
        End Sub
    End Class
End Namespace
