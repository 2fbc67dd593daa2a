Imports Bridalio.Localizer
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports CodeRules

Namespace Movx
    ''' <summary>
    ''' Encodes the three MOVX forms as one-byte opcodes. Any rejected operand combination reports
    ''' AsmError002 and still emits two zero bytes.
    ''' </summary>
    Friend Class MovxTransfer
        Inherits AssemblerRuleBase
        Public Sub New(codeGen As CodeGenerator)
            If codeGen Is Nothing Then Throw New ArgumentNullException(NameOf(codeGen))
            SetCodeGenerator(codeGen)
        End Sub

        Public Overrides Sub Receive(nt As NonterminalToken)
            If nt Is Nothing Then Throw New ArgumentNullException(NameOf(nt))

            Dim ops() As Byte

            Dim token As TerminalToken
            Dim code As CodeGenerator = GetCodeGenerator()
            ' A terminal in slot 1 means the @DPTR-destination form, and its source value is in
            ' token 3.
            If TypeOf nt.Tokens(1) Is TerminalToken Then
                ' MOVX @DPTR,A
                Dim expr1 As ExpressionValue = DirectCast(nt.Tokens(3).UserObject, ExpressionValue)
                ' A missing source value throws here, while the two-operand form reports
                ' AsmError002 instead.
                If expr1 Is Nothing Then Throw New ArgumentNullException(NameOf(expr1))
                If expr1.Typ = ExpressionType.Accu Then
                    ops = {&HF0}
                Else
                    token = DirectCast(nt.Tokens(0), TerminalToken)
                    code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, token.Location)
                    ops = {0, 0}
                End If
            Else
                ' The @Ri opcodes add the offset from AtR0, so @R1 gives E3 or F3 only while AtR1
                ' is the member right after AtR0.
                Dim dest As ExpressionValue = DirectCast(nt.Tokens(1).UserObject, ExpressionValue)
                Dim source As ExpressionValue = DirectCast(nt.Tokens(3).UserObject, ExpressionValue)
                If dest Is Nothing OrElse source Is Nothing Then
                    token = DirectCast(nt.Tokens(0), TerminalToken)
                    code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, token.Location)
                    ops = {0, 0}
                ElseIf dest.Typ = ExpressionType.Accu AndAlso source.Typ = ExpressionType.AtDPTR Then
                    ' MOVX A,@DPTR
                    ops = {&HE0}
                ElseIf dest.Typ = ExpressionType.Accu AndAlso (source.Typ = ExpressionType.AtR0 OrElse source.Typ = ExpressionType.AtR1) Then
                    ' MOVX A,@Ri
                    ops = {CByte(&HE2 + (source.Typ - ExpressionType.AtR0))}
                ElseIf (dest.Typ = ExpressionType.AtR0 OrElse dest.Typ = ExpressionType.AtR1) AndAlso source.Typ = ExpressionType.Accu Then
                    ' MOVX @Ri,A
                    ops = {CByte(&HF2 + (dest.Typ - ExpressionType.AtR0))}
                Else
                    token = DirectCast(nt.Tokens(0), TerminalToken)
                    code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, token.Location)
                    ops = {0, 0}
                End If
            End If
            'Code << Opc
            code = Nothing

            EmitNonterminal(nt, ops)
        End Sub
    End Class
End Namespace
