Imports Bridalio
Imports Bridalio.MCS51.Assembler

Namespace LongCall
''' <summary>
''' Encodes LCALL addr16 (opcode &amp;H12) as three bytes, address high byte first.
''' </summary>
Friend Class LongCallRule
    Inherits CodeRules.AssemblerRuleBase
    Public Sub New(ByVal generator As CodeGenerator)
        If generator Is Nothing Then Throw New ArgumentNullException(NameOf(generator))
        Me.SetCodeGenerator(generator)
    End Sub
    Public Overrides Sub Receive(ByVal token As Parser.NonterminalToken)

        Dim value As ExpressionValue = token.Tokens(1).UserObject
        Dim termToken As Parser.TerminalToken = token.Tokens(0)
        Dim immd As Integer

        Dim gen As CodeGenerator = GetCodeGenerator()
        Select Case value.Typ
            Case ExpressionType.Constant, ExpressionType.LABEL, ExpressionType.Bool
                immd = value.Value
                If value.PostExpression IsNot Nothing Then gen.PendingReferences.Add(New ForwardRefs.PendingFixup(gen.ProgramCounter, False, value.PostExpression, termToken.Location.ToExactRawPosition))
            Case ExpressionType.StrLiteral
                ' Up to two characters are packed, the first in the high byte: "AB" gives &H4142,
                ' "A" gives &H0041, an empty string 0.
                If value.StringLiteral.Length > 2 Then gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, termToken.Location) : Exit Sub
                For i As Integer = 0 To value.StringLiteral.Length - 1
                    immd <<= 8
                    ' And binds tighter than Or, so only the low 8 bits of each character code are
                    ' merged.
                    immd = immd Or Asc(value.StringLiteral(i)) And 255
                Next
            Case ExpressionType.UnknownIdentifier
                immd = 0
                Dim id As String = value.Text
                gen.PendingReferences.Add(New ForwardRefs.PendingFixup(gen.Segment.CursorPosition(), id, termToken.Location.ToExactRawPosition))
            ' immd keeps its initial 0, so three bytes are still emitted after the error.
            Case Else
                gen.AddError(Localizer.StringProvider.Strings.Assembler.ErrorsWarningsMessages.AsmError002, termToken.Location)
        End Select

        ' For example immd = &H1234 emits 12 12 34.
        Me.EmitNonterminal(token, {&H12, CByte((immd >> 8) And 255), CByte(immd And 255)})
    End Sub
End Class
End Namespace
