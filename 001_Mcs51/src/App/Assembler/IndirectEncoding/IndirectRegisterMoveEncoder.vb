Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports Bridalio.Localizer.StringProvider.Strings.Assembler

Namespace App.Assembler.IndirectEncoding
''' --------------------------------------------------------------------------------
''' <summary>
'''     xchd a, @ri
'''     <description>
'''     <code>XCHD A,@R0          'Rule:  ~= Statement</code>
'''     <code>XCHD A,@R1          '   :  ~= Statement</code>
'''     </description>
''' </summary>
''' --------------------------------------------------------------------------------
Friend Class IndirectRegisterMoveEncoder
    Inherits CodeRules.AssemblerRuleBase

#Region "Ctor"

    Public Sub New(codeGenerator As CodeGenerator)
        MyBase.New()
        If codeGenerator Is Nothing Then Throw New ArgumentNullException(NameOf(codeGenerator))
        Me.SetCodeGenerator(codeGenerator)
    End Sub

#End Region


#Region "IRule Member"

    Public Overrides Sub Receive(rule As NonterminalToken)
        ' Token 0 is the mnemonic and token 3 the @Ri operand. The accumulator token between them
        ' is never read here.
        Dim source As ExpressionValue = rule.Tokens(3).UserObject
        Dim mnemonic As TerminalToken = rule.Tokens(0)
        Dim codeGen As CodeGenerator = Me.GetCodeGenerator()
        ' Only @R0 and @R1 are encodable. Any other source reports AsmError002 and returns before
        ' EmitNonterminal, so no bytes are emitted for the line.
        If source.Typ <> ExpressionType.AtR0 AndAlso source.Typ <> ExpressionType.AtR1 Then
            codeGen.AddError(ErrorsWarningsMessages.AsmError002, mnemonic.Location)
            Return
        End If
        ' The opcode below adds the distance from AtR0, so AtR1 must directly follow AtR0 in
        ' ExpressionType. @R0 gives D6H and @R1 gives D7H.
        codeGen = Nothing
        'XCHD A, @RI     1101 011i
        Me.EmitNonterminal(rule, {CByte(&HD6 + (source.Typ - ExpressionType.AtR0))})
    End Sub

#End Region

End Class
End Namespace
