Imports Bridalio
Imports Bridalio.MCS51.Assembler


Namespace LongJump
''' <summary>
''' Encodes LJMP addr16 (opcode 2) as three bytes, address high byte first.
''' </summary>
Friend Class LongJumpRule
    Inherits CodeRules.AssemblerRuleBase
    Public Sub New(ByVal generator As CodeGenerator)
        If generator Is Nothing Then Throw New ArgumentNullException(NameOf(generator))
        Me.SetCodeGenerator(generator)
    End Sub
    Public Overrides Sub Receive(ByVal token As Parser.NonterminalToken)
        If token Is Nothing Then Throw New ArgumentNullException(NameOf(token))       'To Inform of a Programming error

        Dim value As ExpressionValue = token.Tokens(1).UserObject
        Dim termToken As Parser.TerminalToken = token.Tokens(0)
        Dim immd As Integer

        Dim gen As CodeGenerator = GetCodeGenerator()
        Select Case value.Typ
            Case ExpressionType.Constant, ExpressionType.Bool, ExpressionType.LABEL
                immd = value.Value
                value.OrinalName = "DPTR"
                If value.PostExpression IsNot Nothing Then gen.PendingReferences.Add(New ForwardRefs.PendingFixup(gen.ProgramCounter, False, value.PostExpression, termToken.Location.ToExactRawPosition))

            Case ExpressionType.StrLiteral
                ' Longer strings are rejected before anything is emitted; up to two characters
                ' pack with the first in the high byte.
                If value.StringLiteral.Length > 2 Then gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, termToken.Location) : Exit Sub
                For i As Integer = 0 To value.StringLiteral.Length - 1
                    immd <<= 8
                    immd = immd Or Asc(value.StringLiteral(i)) And 255
                Next
            ' A jump to the current address becomes SJMP (&H80, &HFE), two bytes instead of three;
            ' &HFE is -2, this instruction's own length.
            Case ExpressionType.CURRENT_ADR
                Me.EmitNonterminal(token, {&H80, &HFE})
                Exit Sub
            Case ExpressionType.UnknownIdentifier
                ' Zero address placeholder until the recorded fixup supplies the target.
                immd = 0
                gen.PendingReferences.Add(New ForwardRefs.PendingFixup(gen.Segment.CursorPosition(), value.StringLiteral, termToken.Location.ToExactRawPosition))
            Case Else
                ' immd keeps its initial 0, so three bytes are still emitted after the error.
                gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, termToken.Location)
        End Select

        ' For example immd = &H1234 emits 02 12 34.
        Me.EmitNonterminal(token, {2, CByte((immd >> 8) And 255), CByte(immd And 255)})
    End Sub
End Class
End Namespace
