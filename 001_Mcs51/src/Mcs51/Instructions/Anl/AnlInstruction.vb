Imports Bridalio
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser


Namespace Mcs51.Instructions.Anl
    ''' <summary>
    ''' Encodes ANL in its accumulator, direct-address and carry forms. Operand expressions that are
    ''' still unresolved are registered as one-byte fix-ups.
    ''' </summary>
    Friend Class AnlInstruction
        Inherits CodeRules.AssemblerRuleBase

        Public Sub New(e As CodeGenerator)
            MyBase.New()
            If e Is Nothing Then Throw New ArgumentNullException("e")
            SetCodeGenerator(e)
        End Sub

        ''' <summary>
        ''' The first operand (token 1) selects the form. Where the second operand sits depends on
        ''' how many tokens there are.
        ''' </summary>
        Public Overrides Sub Receive(e As NonterminalToken)
            Dim fx As Byte()
            Dim rsl As ExpressionValue = e.Tokens(1).UserObject
            Dim val As ExpressionValue
            Dim origLine As Integer
            Dim term As TerminalToken = e.Tokens(0)
            Dim gen As CodeGenerator = GetCodeGenerator()
            origLine = term.Location.OriginalLineNumber
            ' Only five- or six-token forms are accepted. Any other count reports an error and
            ' returns without emitting bytes.
            If (e.Tokens.Length = 5) Then
                val = e.Tokens(3).UserObject
            ElseIf e.Tokens.Length = 6 Then
                val = e.Tokens(4).UserObject
            Else
                gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, term.Location)
                Return
            End If
            Select Case rsl.Typ
                Case ExpressionType.Accu
                    Select Case val.Typ
                        Case ExpressionType.Bool, ExpressionType.DATA, ExpressionType.Accu, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7, ExpressionType.Constant
                            ' Direct-address form 0x55. Only the low byte of the value is kept, so
                            ' 0x1A5 encodes as 0xA5.
                            fx = New Byte() {&H55, CByte(val.Value And 255)}
                            ' The fix-up targets ProgramCounter + 1, the operand byte after the
                            ' opcode, with a width of 1.
                            If String.IsNullOrEmpty(val.PostExpression) = False Then
                                gen.Symbols.AddFixup(gen.ProgramCounter, val.PostExpression, gen.ProgramCounter + 1, 1, origLine, term.Location.ColumnNr, term.Location.OriginalFilePath)
                            End If
                        Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                            ' Relies on R0..R7 being consecutive enum members, so R0 gives 0x58
                            ' and R7 gives 0x5F.
                            fx = New Byte() {CByte(&H58 + (val.Typ - ExpressionType.R0) And 255)}
                        Case ExpressionType.AtR0, ExpressionType.AtR1
                            ' AtR0 gives 0x56 and AtR1 gives 0x57.
                            fx = New Byte() {CByte(&H56 + (val.Typ - ExpressionType.AtR0) And 255)}
                        Case ExpressionType.ConstantData
                            fx = New Byte() {&H54, CByte(val.Value And 255)}
                            If String.IsNullOrEmpty(val.PostExpression) = False Then
                                gen.Symbols.AddFixup(gen.ProgramCounter, val.PostExpression, gen.ProgramCounter + 1, 1, origLine, term.Location.ColumnNr, term.Location.OriginalFilePath)
                            End If
                        Case ExpressionType.StrLiteral
                            ' A character literal must be exactly one character long. Its
                            ' character code becomes the operand byte.
                            If val.StringLiteral.Length <> 1 Then
                                gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, term.Location)
                                Return
                            Else
                                fx = New Byte() {&H55, CByte(Asc(val.StringLiteral(0)) And 255)}
                            End If
                        Case ExpressionType.UnknownIdentifier
                            gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001 & val.Text, term.Location)
                            ' Error paths here emit a two-byte zero placeholder instead of
                            ' returning.
                            fx = New Byte() {0, 0}
                        Case Else
                            gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, term.Location)
                            fx = New Byte() {0, 0}
                    End Select
                Case ExpressionType.DATA, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7, ExpressionType.Bool, ExpressionType.Constant
                    ' The destination's fix-up is registered before the source is checked, so it
                    ' is recorded even when the source is then rejected.
                    If (String.IsNullOrEmpty(rsl.PostExpression) = False) Then
                        gen.Symbols.AddFixup(gen.ProgramCounter, rsl.PostExpression, gen.ProgramCounter + 1, 1, origLine, term.Location.ColumnNr, term.Location.OriginalFilePath)
                    End If
                    Select Case val.Typ
                        Case ExpressionType.Accu
                            fx = New Byte() {&H52, CByte(rsl.Value And 255)}
                        Case ExpressionType.ConstantData
                            ' Three bytes: opcode, destination address, immediate data.
                            fx = New Byte() {&H53, CByte(rsl.Value And 255), CByte(val.Value And 255)}
                            ' The immediate is the third byte, hence ProgramCounter + 2.
                            If String.IsNullOrEmpty(val.PostExpression) = False Then
                                gen.Symbols.AddFixup(gen.ProgramCounter, val.PostExpression, gen.ProgramCounter + 2, 1, origLine, term.Location.ColumnNr, term.Location.OriginalFilePath)
                            End If
                        Case ExpressionType.UnknownIdentifier
                            gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001 & val.Text, term.Location)
                            fx = New Byte() {0, 0}
                        Case Else
                            gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, term.Location)
                            fx = New Byte() {0, 0}
                    End Select
                Case ExpressionType.Carry
                    Select Case val.Typ
                        Case ExpressionType.BIT, ExpressionType.Constant
                            ' Five tokens select 0x82. Six tokens, with one extra token before the
                            ' bit operand, select 0xB0.
                            fx = New Byte() {CByte(IIf((e.Tokens.Length = 5), &H82, &HB0)), CByte(val.Value And 255)}
                            If String.IsNullOrEmpty(val.PostExpression) = False Then
                                gen.Symbols.AddFixup(gen.ProgramCounter, val.PostExpression, gen.ProgramCounter + 1, 1, origLine, term.Location.ColumnNr, term.Location.OriginalFilePath)
                            End If
                        Case ExpressionType.UnknownIdentifier
                            gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001 & val.Text, term.Location)
                            fx = New Byte() {0, 0}
                        Case Else
                            gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, term.Location)
                            fx = New Byte() {0, 0}
                    End Select
                Case ExpressionType.UnknownIdentifier
                    gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError001 & rsl.Text, term.Location)
                    fx = New Byte() {0, 0}
                Case Else
                    gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002 & rsl.Text, term.Location)
                    fx = New Byte() {0, 0}
            End Select
            gen = Nothing
            EmitNonterminal(e, fx)
        End Sub
    End Class
End Namespace
