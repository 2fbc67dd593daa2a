Imports Bridalio
Imports Bridalio.MCS51.Assembler

Namespace JumpIfAccNotZero
''' <summary>
''' Encodes JNZ rel (opcode &amp;H70), a two-byte jump taken when the accumulator is not zero.
''' </summary>
Friend Class JumpIfAccNotZeroRule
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
                Code = {&H70, CByte(value.Value And 255)}
                If value.PostExpression IsNot Nothing Then gen.PendingReferences.Add(New ForwardRefs.PendingFixup(gen.ProgramCounter, True, value.PostExpression, termToken.Location.ToExactRawPosition))
            Case ExpressionType.LABEL
                ' The displacement counts from the address after this 2-byte instruction: 5 gives
                ' 3, and -1 gives -3, stored as &HFD.
                Code = {&H70, CByte((Me.ComputeRelativeOffset(value.Value) - 2) And 255)}

            Case ExpressionType.UnknownIdentifier
                gen.PendingReferences.Add(New ForwardRefs.PendingFixup(gen.Segment.CursorPosition(), value.StringLiteral, termToken.Location.ToExactRawPosition))
                ' Placeholder byte until the pending fixup patches the displacement.
                Code = {&H70, 0}
            Case Else
                gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, termToken.Location)
                ' Two zero bytes still fill the instruction's place after the error is reported.
                Code = {0, 0}
        End Select
        Me.EmitNonterminal(token, Code)
    End Sub
End Class
End Namespace
