Imports Bridalio.Localizer
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports CodeRules

Namespace Orl
    ''' <summary>
    ''' Encodes ORL with accumulator, direct-address and carry destinations. Most rejected operands
    ''' report an error and emit two zero bytes, but a bad token count emits nothing.
    ''' </summary>
    Friend Class OrlInstruction
        Inherits AssemblerRuleBase
        Public Sub New(codeGen As CodeGenerator)
            If codeGen Is Nothing Then Throw New ArgumentNullException(NameOf(codeGen))
            SetCodeGenerator(codeGen)
        End Sub

        Public Overrides Sub Receive(nt As NonterminalToken)
            If nt Is Nothing Then Throw New ArgumentNullException(NameOf(nt))

            Dim dest As ExpressionValue = DirectCast(nt.Tokens(1).UserObject, ExpressionValue)
            Dim token As TerminalToken = DirectCast(nt.Tokens(0), TerminalToken)
            Dim code As CodeGenerator = GetCodeGenerator()

            ' Every fixup below records this line, plus the column and file of the mnemonic.
            Dim iLineNumber As Integer = token.Location.OriginalLineNumber
            Dim source As ExpressionValue
            ' Five tokens put the source in token 3. Six tokens carry an extra token before it,
            ' which puts it in token 4.
            If nt.Tokens.Length = 5 Then
                source = DirectCast(nt.Tokens(3).UserObject, ExpressionValue)
            ElseIf nt.Tokens.Length = 6 Then
                source = DirectCast(nt.Tokens(4).UserObject, ExpressionValue)
            Else
                code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, token.Location)
                Exit Sub
            End If
            Dim ops() As Byte
            Select Case dest.Typ
                Case ExpressionType.Accu
                    Select Case source.Typ
                        ' Direct-address sources encode as 45 plus the address's low byte, so a
                        ' value of &H1E3 becomes 45 E3.
                        Case ExpressionType.Bool, ExpressionType.Constant, ExpressionType.DATA, ExpressionType.Accu, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7
                            ops = {&H45, CByte(source.Value And &HFF)}
                            If source.PostExpression IsNot Nothing Then
                                ' The fixup targets one byte at PC+1, which is the operand byte
                                ' after the opcode.
                                code.Symbols.AddFixup(code.ProgramCounter, source.PostExpression, code.ProgramCounter + 1, 1, iLineNumber, token.Location.ColumnNr, token.Location.OriginalFilePath)
                            End If
                        Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                            ' R0 to R7 give 48 to 4F, so R3 gives 4B. This needs R0..R7 to be
                            ' consecutive in ExpressionType.
                            ops = {CByte(&H48 + (source.Typ - ExpressionType.R0) And &HFF)}
                        Case ExpressionType.AtR0, ExpressionType.AtR1
                            ops = {CByte(&H46 + (source.Typ - ExpressionType.AtR0) And &HFF)}
                        ' Immediate data uses 44, not the 45 of the direct form.
                        Case ExpressionType.ConstantData
                            ops = {&H44, CByte(source.Value And &HFF)}
                            If source.PostExpression IsNot Nothing Then
                                code.Symbols.AddFixup(code.ProgramCounter, source.PostExpression, code.ProgramCounter + 1, 1, iLineNumber, token.Location.ColumnNr, token.Location.OriginalFilePath)
                            End If
                        Case ExpressionType.StrLiteral
                            ' Only a one-character literal is accepted, and its character code is
                            ' the operand, so 'A' gives 45 41.
                            If source.StringLiteral.Length <> 1 Then
                                code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, token.Location)
                                ops = {0, 0}
                            Else
                                ops = {&H45, CByte(Asc(source.StringLiteral(0)) And &HFF)}
                            End If
                        ' With a pending PostExpression, the byte is left for the fixup. Without
                        ' one, the name is reported as AsmError001.
                        Case ExpressionType.UnknownIdentifier   ' forward references
                            ops = {&H45, CByte(source.Value And &HFF)}
                            If source.PostExpression IsNot Nothing Then
                                code.Symbols.AddFixup(code.ProgramCounter, source.PostExpression, code.ProgramCounter + 1, 1, iLineNumber, token.Location.ColumnNr, token.Location.OriginalFilePath)
                            Else
                                Dim sError As String = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001
                                If Not String.IsNullOrEmpty(source.Text) Then
                                    sError &= ": '" & source.Text & "'"
                                End If
                                code.AddError(sError, token.Location)
                            End If
                        Case Else
                            code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, token.Location)
                            ops = {0, 0}
                    End Select
                ' The destination fixup is registered before the source is examined.
                Case ExpressionType.Constant, ExpressionType.DATA, ExpressionType.Bool, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7
                    If dest.PostExpression IsNot Nothing Then
                        code.Symbols.AddFixup(code.ProgramCounter, dest.PostExpression, code.ProgramCounter + 1, 1, iLineNumber, token.Location.ColumnNr, token.Location.OriginalFilePath)
                    End If
                    Select Case source.Typ
                        Case ExpressionType.Accu
                            ops = {&H42, CByte(dest.Value And &HFF)}
                        Case ExpressionType.ConstantData
                            ' This form takes three bytes (43, address, data), so the immediate's
                            ' fixup targets PC+2 rather than PC+1.
                            ops = {&H43, CByte(dest.Value And &HFF), CByte(source.Value And &HFF)}
                            If source.PostExpression IsNot Nothing Then
                                code.Symbols.AddFixup(code.ProgramCounter, source.PostExpression, code.ProgramCounter + 2, 1, iLineNumber, token.Location.ColumnNr, token.Location.OriginalFilePath)
                            End If
                        Case ExpressionType.UnknownIdentifier   ' forward references
                            code.AddUnknownIdentifierError(source.Text, token.Location)
                            ops = {0, 0}
                        Case Else
                            code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, token.Location)
                            ops = {0, 0}
                    End Select
                Case ExpressionType.Carry
                    Select Case source.Typ
                        Case ExpressionType.Constant, ExpressionType.BIT
                            ' Five tokens give 72 (ORL C,bit), and six give A0, the
                            ' complemented-bit form ORL C,/bit.
                            ops = {CByte(IIf(nt.Tokens.Length = 5, &H72, &HA0)), CByte(source.Value And &HFF)}
                            If source.PostExpression IsNot Nothing Then
                                code.Symbols.AddFixup(code.ProgramCounter, source.PostExpression, code.ProgramCounter + 1, 1, iLineNumber, token.Location.ColumnNr, token.Location.OriginalFilePath)
                            End If
                        Case ExpressionType.UnknownIdentifier   ' forward references
                            code.AddUnknownIdentifierError(source.StringLiteral, token.Location)
                            ops = {0, 0}
                        Case Else
                            code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, token.Location)
                            ops = {0, 0}
                    End Select
                ' An unresolved destination is always reported, with its text appended even when
                ' empty.
                Case ExpressionType.UnknownIdentifier
                    Dim sError As String = StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001
                    sError &= ": '" & dest.Text & "'"
                    code.AddError(sError, token.Location)
                    ops = {0, 0}
                Case Else
                    code.AddError(StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, token.Location)
                    ops = {0, 0}
            End Select
            code = Nothing

            EmitNonterminal(nt, ops)
        End Sub
    End Class
End Namespace
