Imports Bridalio
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser

Namespace Mcs51.Instructions.Cjne
    ''' <summary>
    ''' Encodes CJNE. A successful encoding is always three bytes: opcode, compared value, relative
    ''' jump offset.
    ''' </summary>
    Friend Class CjneInstruction
        Inherits Mcs51.Encoding.Relative.RelativeInstructionBase

        Public Sub New(e As CodeGenerator)
            MyBase.New()
            If e Is Nothing Then Throw New ArgumentNullException("e")
            SetCodeGenerator(e)
        End Sub

        ''' <summary>
        ''' The jump target (token 5) is first normalized into a Constant holding the offset, so the
        ''' encoding below reads only val.Value.
        ''' </summary>
        Public Overrides Sub Receive(e As NonterminalToken)
            Dim fx As Byte()
            Dim nameIdent As ExpressionValue = e.Tokens(1).UserObject
            Dim rsl As ExpressionValue = e.Tokens(3).UserObject
            Dim val As ExpressionValue = e.Tokens(5).UserObject
            Dim term As TerminalToken = e.Tokens(0)
            Dim gen As CodeGenerator = GetCodeGenerator()
            Select Case val.Typ
                Case ExpressionType.LABEL
                    ' The - 3 accounts for the three bytes of this instruction.
                    val = New ExpressionValue(nameIdent, ExpressionType.Constant, ComputeRelativeOffset(val.Value) - 3, nameIdent.Text, nameIdent.Token)
                Case ExpressionType.UnknownIdentifier
                    ' An unknown target is queued as a pending fix-up at the current segment
                    ' position and encoded with offset 0 until then.
                    gen.PendingReferences.Add(New ForwardRefs.PendingFixup(gen.Segment.CursorPosition(), val.StringLiteral, term.Location.ToExactRawPosition()))
                    val = New ExpressionValue(nameIdent, ExpressionType.Constant, 0, nameIdent.Text, nameIdent.Token)
                Case ExpressionType.CURRENT_ADR
                    ' An offset of -3 lands on the start of this three-byte instruction.
                    val = New ExpressionValue(nameIdent, ExpressionType.Constant, -3, nameIdent.Text, nameIdent.Token)
                Case ExpressionType.ConstantData
                    ' An immediate target is used as the raw offset.
                    val = New ExpressionValue(nameIdent, ExpressionType.Constant, val.Value, nameIdent.Text, nameIdent.Token)
                Case ExpressionType.Constant
                    ' The constant keeps its value. Any unresolved part is queued for a later
                    ' fix-up.
                    If (String.IsNullOrEmpty(val.PostExpression) = False) Then
                        gen.PendingReferences.Add(New ForwardRefs.PendingFixup(gen.Segment.CursorPosition(), True, val.PostExpression, term.Location.ToExactRawPosition()))
                    End If
                Case Else
                    If (String.IsNullOrEmpty(val.PostExpression) = False) Then
                        gen.PendingReferences.Add(New ForwardRefs.PendingFixup(gen.Segment.CursorPosition(), True, val.PostExpression, term.Location.ToExactRawPosition()))
                    End If
            End Select
            ' The first operand selects the opcode family.
            Select Case nameIdent.Typ
                Case ExpressionType.Accu
                    Select Case rsl.Typ
                        Case ExpressionType.Bool, ExpressionType.DATA, ExpressionType.Accu, ExpressionType.aR0, ExpressionType.aR1, ExpressionType.aR2, ExpressionType.aR3, ExpressionType.aR4, ExpressionType.aR5, ExpressionType.aR6, ExpressionType.aR7, ExpressionType.Constant
                            ' 0xB5 compares A with a direct address.
                            fx = New Byte() {&HB5, CByte(rsl.Value And 255), CByte(val.Value And 255)}
                        Case ExpressionType.StrLiteral
                            If rsl.StringLiteral.Length <> 1 Then
                                gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, term.Location)
                                fx = New Byte() {0, 0}
                            Else
                                fx = New Byte() {&HB5, CByte(Asc(rsl.StringLiteral(0)) And 255), CByte(val.Value And 255)}
                            End If
                        Case ExpressionType.ConstantData
                            ' 0xB4 compares A with an immediate value.
                            fx = New Byte() {&HB4, CByte(rsl.Value And 255), CByte(val.Value And 255)}
                        Case Else
                            gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, term.Location)
                            Return
                    End Select
                Case ExpressionType.R0, ExpressionType.R1, ExpressionType.R2, ExpressionType.R3, ExpressionType.R4, ExpressionType.R5, ExpressionType.R6, ExpressionType.R7
                    ' Register forms accept only an immediate second operand. Otherwise an error
                    ' is reported and no bytes are emitted.
                    If rsl.Typ <> ExpressionType.ConstantData Then
                        gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, term.Location)
                        Return
                    End If
                    ' R0 gives 0xB8 and R7 gives 0xBF, which relies on R0..R7 being consecutive
                    ' enum members.
                    fx = New Byte() {CByte(&HB8 + (nameIdent.Typ - ExpressionType.R0)), CByte(rsl.Value And 255), CByte(val.Value And 255)}
                Case ExpressionType.AtR0, ExpressionType.AtR1
                    If rsl.Typ <> ExpressionType.ConstantData Then
                        gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, term.Location)
                        Return
                    End If
                    ' AtR0 gives 0xB6 and AtR1 gives 0xB7.
                    fx = New Byte() {CByte(&HB6 + (nameIdent.Typ - ExpressionType.AtR0)), CByte(rsl.Value And 255), CByte(val.Value And 255)}
                Case Else
                    gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, term.Location)
                    Return
            End Select
            gen = Nothing
            EmitNonterminal(e, fx)
        End Sub
    End Class
End Namespace
