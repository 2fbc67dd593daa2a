Imports Bridalio.MCS51.Assembler
Imports Bridalio.Parser
Imports Bridalio.Localizer.StringProvider.Strings.Assembler
Imports Bridalio.MCS51.Assembler.Extensions
Imports CodeRules
Imports ForwardRefs

Namespace Mcs51.Rules.AjmpLabel '' AJMP addr11
    ''' <summary>
    ''' Encodes AJMP addr11 like ACALL, except the opcode's low bits are 0x01.
    ''' </summary>
    Friend Class AjmpLabelRule : Inherits AssemblerRuleBase

        Public Sub New(cg As CodeGenerator)
            MyBase.New()
            If cg Is Nothing Then Throw New ArgumentNullException(NameOf(cg))
            SetCodeGenerator(cg)
        End Sub

        Public Overrides Sub Receive(node As NonterminalToken)
            If node Is Nothing Then Throw New ArgumentNullException(NameOf(node))
            Dim op As ExpressionValue = DirectCast(node.Tokens(1).UserObject, ExpressionValue)
            Dim mnToken As TerminalToken = DirectCast(node.Tokens(0), TerminalToken)
            Dim adr As Integer

            Dim cg As CodeGenerator = GetCodeGenerator() 'Uppress 'accessing member of local instance thru instance of weak type'-warning
            Select Case op.Typ
                Case ExpressionType.Bool, ExpressionType.Constant, ExpressionType.Label
                    ' The value is kept to 16 bits. A post expression is queued as a fixup at the
                    ' current PC.
                    adr = op.Value And &HFFFF
                    If op.PostExpression IsNot Nothing Then cg.PendingReferences.Add(New PendingFixup(cg.ProgramCounter, False, op.PostExpression, mnToken.Location.ToExactRawPosition))
                Case ExpressionType.StrLiteral
                    If op.StringLiteral.Length > 2 Then
                        cg.AddError(ErrorsWarningsMessages.AsmError002, mnToken.Location)
                        Return
                    End If
                    ' Up to two characters are packed high byte first, so "AB" gives 0x4142; an
                    ' empty literal gives 0.
                    For i = 0 To op.StringLiteral.Length - 1
                        adr <<= 8
                        adr = adr Or (Asc(op.StringLiteral(i)) And 255)
                    Next
                Case ExpressionType.UnknownIdentifier
                    ' -1 skips the page check and emits zeros until the fixup fills in the
                    ' address.
                    adr = -1
                    cg.PendingReferences.Add(New PendingFixup(cg.Segment.CursorPosition(), op.StringLiteral, mnToken.Location.ToExactRawPosition))
                Case Else
                    ' There is no return here, so the address stays 0 and the page check still
                    ' runs.
                    cg.AddError(ErrorsWarningsMessages.AsmError002, mnToken.Location)
            End Select


            If adr = -1 Then
                adr = 0
            Else
                ' The target must be in the 2 KB block of the address after this 2-byte
                ' instruction.
                Dim pc = (GetCodeGenerator().Segment.CursorPosition() + 2) And &HF800
                Dim a = adr And &HF800
                If pc <> a Then
                    Dim s As String = ErrorsWarningsMessages.AsmError015
                    GetCodeGenerator().AddError(s, mnToken.Location)
                End If
            End If

            Dim opcode() As Byte = New Byte() {CByte((adr >> 3 And &HE0) Or &H1), CByte(adr And &HFF)}
            EmitNonterminal(node, opcode)
            cg = Nothing
        End Sub

    End Class
End Namespace
