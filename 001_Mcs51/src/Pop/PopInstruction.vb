Imports Bridalio.Localizer
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports CodeRules

Namespace Pop
    ''' <summary>
    ''' Encodes POP direct as D0 followed by the address's low byte. Every rejected operand reports
    ''' an error and returns without emitting bytes.
    ''' </summary>
    Friend Class PopInstruction
        Inherits AssemblerRuleBase
        Public Sub New(codeGen As CodeGenerator)
            If codeGen Is Nothing Then Throw New ArgumentNullException(NameOf(codeGen))
            SetCodeGenerator(codeGen)
        End Sub

        Public Overrides Sub Receive(nt As NonterminalToken)
            Dim token As TerminalToken = DirectCast(nt.Tokens(0), TerminalToken)
            Dim code As CodeGenerator = GetCodeGenerator()
            Dim iLineNumber As Integer = token.Location.OriginalLineNumber

            Dim source As ExpressionValue = DirectCast(nt.Tokens(1).UserObject, ExpressionValue)
            'Code << Opc
            Dim ops() As Byte
            ' Accu and the aRn types are accepted here and encoded from their Value like any
            ' direct address.
            Select Case source.Typ
                Case ExpressionType.Constant, ExpressionType.DATA, ExpressionType.Bool, ExpressionType.Accu, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7
                    ops = {&HD0, CByte(source.Value And &HFF)}
                    If source.PostExpression IsNot Nothing Then
                        code.Symbols.AddFixup(code.ProgramCounter, source.PostExpression, code.ProgramCounter + 1, 1, iLineNumber, token.Location.ColumnNr, token.Location.OriginalFilePath)
                    End If
                Case ExpressionType.StrLiteral
                    ' A one-character literal supplies its character code as the address. Longer
                    ' or empty literals are rejected.
                    If source.StringLiteral.Length <> 1 Then
                        code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, token.Location)
                        Exit Sub
                    End If
                    ops = {&HD0, CByte(Asc(source.StringLiteral(0)) And &HFF)}
                ' Register names R0 to R7 are rejected with AsmError030 because POP takes only a
                ' direct address.
                Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                    code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError030, token.Location)
                    Exit Sub
                Case Else
                    code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, token.Location)
                    Exit Sub
            End Select
            code = Nothing

            EmitNonterminal(nt, ops)
        End Sub
    End Class
End Namespace
