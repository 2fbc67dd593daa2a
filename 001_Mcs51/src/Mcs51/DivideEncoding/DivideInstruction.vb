Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports Bridalio.MCS51.Assembler.ExpressionType
Imports CodeRules

Namespace Mcs51.DivideEncoding

  Friend Class DivideInstruction
    Inherits AssemblerRuleBase


    Public Sub New(ByVal CodeGenerator As CodeGenerator)
      If CodeGenerator Is Nothing Then Throw New ArgumentNullException("CodeGenerator")
      SetCodeGenerator(CodeGenerator)
    End Sub

    ''' <summary>
    ''' DIV AB has no operand variants, so the token is never inspected and the output is always the
    ''' single byte 84h.
    ''' </summary>
    Public Overrides Sub Receive(ByVal Token As NonterminalToken)
      Dim Data As Byte() = {&H84}

      EmitNonterminal(Token, Data)
      Exit Sub
    End Sub
  End Class

End Namespace
