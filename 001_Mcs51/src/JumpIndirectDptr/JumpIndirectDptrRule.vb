Imports Bridalio
Imports Bridalio.MCS51.Assembler

Namespace JumpIndirectDptr
Friend Class JumpIndirectDptrRule
    Inherits CodeRules.AssemblerRuleBase
    Public Sub New(ByVal generator As CodeGenerator)
        ' Rejecting a null generator here stops the rule from being built without the generator
        ' that EmitNonterminal relies on later.
        If generator Is Nothing Then Throw New ArgumentNullException(NameOf(generator))
        Me.SetCodeGenerator(generator)
    End Sub

    Public Overrides Sub Receive(token As Parser.NonterminalToken)
        ' The instruction is always emitted as one fixed byte with no operand bytes.
        Me.EmitNonterminal(token, {&H73})
    End Sub
End Class
End Namespace
