Imports Bridalio
Imports Bridalio.MCS51.Assembler

Namespace JumpIfCarry
''' <summary>
''' Encodes JC rel (opcode &amp;H40), a two-byte jump taken when carry is set.
''' </summary>
Friend Class JumpIfCarryRule
    Inherits Mcs51.Encoding.Relative.RelativeInstructionBase
    Public Sub New(ByVal generator As CodeGenerator)
        If generator Is Nothing Then Throw New ArgumentNullException(NameOf(generator))
        Me.SetCodeGenerator(generator)
    End Sub
    Public Overrides Sub Receive(ByVal token As Parser.NonterminalToken)
        If token Is Nothing Then Throw New ArgumentNullException(NameOf(token))       'To Inform of a Programming error

        Dim value As ExpressionValue = token.Tokens(1).UserObject
        Dim termToken As Parser.TerminalToken = token.Tokens(0)
        Dim Code As Byte(),
            gen As CodeGenerator = GetCodeGenerator()

        Select Case value.Typ
            Case ExpressionType.Constant
                Code = {&H40, CByte(value.Value And 255)}
                If value.PostExpression IsNot Nothing Then gen.PendingReferences.Add(New ForwardRefs.PendingFixup(gen.ProgramCounter, True, value.PostExpression, termToken.Location.ToExactRawPosition))
            Case ExpressionType.LABEL
                ' The displacement counts from the address after this 2-byte instruction, so 2 is
                ' subtracted; a result of -1 gives -3 And 255 = &HFD.
                Code = {&H40, CByte((Me.ComputeRelativeOffset(value.Value) - 2) And 255)}

            Case ExpressionType.UnknownIdentifier
                gen.PendingReferences.Add(New ForwardRefs.PendingFixup(gen.Segment.CursorPosition(), value.StringLiteral, termToken.Location.ToExactRawPosition))
                ' Zero is a placeholder until the recorded fixup supplies the displacement.
                Code = {&H40, 0}
            Case Else
                ' Nothing is emitted for an unsupported operand.
                gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, termToken.Location)
                Exit Sub
        End Select
        Me.EmitNonterminal(token, Code)
    End Sub
End Class
End Namespace
