Imports Bridalio
Imports Bridalio.MCS51.Assembler

Namespace JumpIfBitClear
''' <summary>
''' Encodes JNB bit,rel (opcode &amp;H30) as three bytes: opcode, bit address, displacement.
''' </summary>
Friend Class JumpIfBitClearRule
    Inherits Mcs51.Encoding.Relative.RelativeInstructionBase
    Public Sub New(ByVal generator As CodeGenerator)
        If generator Is Nothing Then Throw New ArgumentNullException(NameOf(generator))
        Me.SetCodeGenerator(generator)
    End Sub
    Public Overrides Sub Receive(ByVal token As Parser.NonterminalToken)
        Dim OperationCode As ExpressionValue = token.Tokens(1).UserObject
        Dim srcVal As ExpressionValue = token.Tokens(3).UserObject
        Dim termToken As Parser.TerminalToken = token.Tokens(0)
        Dim gen As CodeGenerator = GetCodeGenerator()

        Dim Code As Byte()

        Dim lineNr As Integer = termToken.Location.OriginalLineNumber

        ' A bit operand still to be resolved is registered at ProgramCounter + 1, where the
        ' bit-address byte follows the opcode.
        If Not String.IsNullOrEmpty(OperationCode.PostExpression) Then
            If Not String.IsNullOrEmpty(OperationCode.PostExpression) Then
                gen.Symbols.AddFixup(gen.ProgramCounter, OperationCode.PostExpression, gen.ProgramCounter + 1, 1, lineNr, termToken.Location.ColumnNr, termToken.Location.OriginalFilePath)
            End If
        End If
        Select Case srcVal.Typ
            Case ExpressionType.Constant
                Code = {&H30, CByte(OperationCode.Value And 255), CByte(srcVal.Value And 255)}
                If srcVal.PostExpression IsNot Nothing Then gen.PendingReferences.Add(New ForwardRefs.PendingFixup(gen.ProgramCounter, True, srcVal.PostExpression, termToken.Location.ToExactRawPosition))
            Case ExpressionType.LABEL
                ' The 3 is this instruction's length, since the displacement counts from the next
                ' address; a result of 0 gives -3 And 255 = &HFD.
                Code = {&H30, CByte(OperationCode.Value And 255), CByte((Me.ComputeRelativeOffset(srcVal.Value) - 3) And 255)}
            Case ExpressionType.UnknownIdentifier
                gen.PendingReferences.Add(New ForwardRefs.PendingFixup(gen.Segment.CursorPosition(), srcVal.StringLiteral, termToken.Location.ToExactRawPosition))
                Code = {&H30, CByte(OperationCode.Value And 255), 0}
            ' &HFD (-3) targets this instruction itself, so the code loops here while the bit
            ' stays clear.
            Case ExpressionType.CURRENT_ADR
                Code = {&H30, CByte(OperationCode.Value And 255), &HFD}
            ' No bytes are emitted for an unsupported target.
            Case Else
                gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, termToken.Location)
                Exit Sub
        End Select
        Me.EmitNonterminal(token, Code)
    End Sub
End Class
End Namespace
