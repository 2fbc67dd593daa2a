Imports Bridalio.Localizer
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports CodeRules

Namespace Movc
    ''' <summary>
    ''' Encodes the two MOVC lookup forms. The statement is expected to span seven tokens.
    ''' </summary>
    Friend Class MovcAccumulatorLookup
        Inherits AssemblerRuleBase
        Public Sub New(codeGen As CodeGenerator)
            If codeGen Is Nothing Then Throw New ArgumentNullException(NameOf(codeGen))
            SetCodeGenerator(codeGen)
        End Sub

        Public Overrides Sub Receive(nt As NonterminalToken)
            If nt Is Nothing Then Throw New ArgumentNullException(NameOf(nt))

            Dim ops() As Byte

            ' Every error in this rule is reported at the mnemonic token's location.
            Dim token As TerminalToken = DirectCast(nt.Tokens(0), TerminalToken)
            Dim code As CodeGenerator = GetCodeGenerator()
            If nt.Tokens.Length <> 7 Then
                code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, token.Location)
            End If

            Dim expr1 As ExpressionValue = DirectCast(nt.Tokens(1).UserObject, ExpressionValue)
            If expr1.Typ <> ExpressionType.Accu Then
                code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, token.Location)
            End If
            If TypeOf (nt.Tokens(5)) IsNot TerminalToken Then
                code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, token.Location)
            End If
            Dim term As TerminalToken = DirectCast(nt.Tokens(5), TerminalToken)
            ' The text of token 5 alone picks the encoding: DPTR gives 93 and PC gives 83.
            Select Case term.Text.ToUpper
                Case "DPTR"
                    ' MOVC A,@A+DPTR
                    ops = {&H93}
                Case "PC"
                    ' MOVC A,@A+PC
                    ops = {&H83}
                Case Else
                    ' Unrecognised text returns without emitting any bytes for this statement.
                    code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, token.Location)
                    Exit Sub
            End Select
            code = Nothing

            EmitNonterminal(nt, ops)
        End Sub
    End Class
End Namespace
