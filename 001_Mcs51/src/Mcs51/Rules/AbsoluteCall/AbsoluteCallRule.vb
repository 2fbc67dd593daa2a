Imports Bridalio.Localizer.StringProvider.Strings.Assembler
Imports Bridalio.MCS51.Assembler
Imports Bridalio.MCS51.Assembler.Extensions
Imports Bridalio.Parser
Imports CodeRules
Imports ForwardRefs

Namespace Mcs51.Rules.AbsoluteCall '' ACALL addr11
    ''' <summary>
    ''' Encodes ACALL with one address operand as two bytes: an opcode byte with low bits 0x11, then
    ''' the low address byte.
    ''' </summary>
    Friend Class AbsoluteCallRule : Inherits AssemblerRuleBase

        Public Sub New(cg As CodeGenerator)
            MyBase.New()
            If cg Is Nothing Then Throw New ArgumentNullException(NameOf(cg))
            SetCodeGenerator(cg)
        End Sub

        Public Overrides Sub Receive(node As NonterminalToken)
            Dim ev As ExpressionValue = DirectCast(node.Tokens(1).UserObject, ExpressionValue)
            Dim mnToken As TerminalToken = DirectCast(node.Tokens(0), TerminalToken)

            Dim cg As CodeGenerator = GetCodeGenerator() 'Uppress 'accessing member of local instance thru instance of weak type'-warning
            Dim adr As Integer
            Select Case ev.Typ
                Case ExpressionType.Bool, ExpressionType.Constant, ExpressionType.Label
                    ' Only the low 16 bits of the value are kept as the target address.
                    adr = ev.Value And &HFFFF
                    If ev.PostExpression IsNot Nothing Then cg.PendingReferences.Add(New PendingFixup(cg.ProgramCounter, False, ev.PostExpression, mnToken.Location.ToExactRawPosition))

                Case ExpressionType.StrLiteral
                    If ev.StringLiteral.Length > 2 Then
                        cg.AddError(ErrorsWarningsMessages.AsmError002, mnToken.Location)
                        Return
                    End If
                    ' Up to two characters are packed high byte first, so "AB" gives 0x4142; an
                    ' empty literal leaves the address at 0.
                    For i = 0 To ev.StringLiteral.Length - 1
                        adr <<= 8
                        adr = adr Or (Asc(ev.StringLiteral(i)) And 255)
                    Next
                Case ExpressionType.UnknownIdentifier
                    ' -1 marks a name that is not yet known: the page check is skipped and zeros
                    ' are emitted until the fixup runs.
                    adr = -1
                    cg.PendingReferences.Add(New PendingFixup(cg.Segment.CursorPosition(), ev.StringLiteral, mnToken.Location.ToExactRawPosition))
                Case Else
                    cg.AddError(ErrorsWarningsMessages.AsmError002, mnToken.Location)
                    Return
            End Select

            If adr = -1 Then
                adr = 0
            Else
                ' The target must be in the same 2 KB block as the address after this 2-byte
                ' instruction. With PC 0x07FE that address is 0x0800, so a target of 0x0700 is
                ' reported.
                Dim pc = (GetCodeGenerator().Segment.CursorPosition() + 2) And &HF800
                Dim a = adr And &HF800
                If pc <> a Then
                    Dim s As String = ErrorsWarningsMessages.AsmError015
                    GetCodeGenerator().AddError(s, mnToken.Location)
                End If
            End If

            Dim msb As Byte = CByte((adr >> 3 And &HE0) Or &H11)
            Dim lsb As Byte = CByte(adr And &HFF)

            If cg.EmitDebugInfo = True Then
                Dim t = DirectCast(node.Tokens(0), TerminalToken)
                ' Offset of the third token's stored column from the mnemonic's column, passed
                ' along as the in-line offset for debug info.
                Dim in_ln_offsd As Integer = node.Tokens(2).UserObject - t.Location.ColumnNr
                Me.EmitWithDebugInfo(New Byte() {msb, lsb}, t.Location.OriginalFilePath, t.Location.OriginalLineNumber, t.Location.OriginalColumnNumber, in_ln_offsd)
            Else
                Me.EmitBytes(New Byte() {msb, lsb})
            End If
            cg = Nothing
        End Sub

    End Class
End Namespace
