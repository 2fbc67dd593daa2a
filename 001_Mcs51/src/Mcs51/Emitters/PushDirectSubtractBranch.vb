Namespace Mcs51.Emitters

    ''' <summary>
    ''' MOV A,direct (hi) then SUBB A,#lo with the carry preset, so the borrow is clear only when
    ''' the byte at hi exceeds lo. For example, 7-6-1 = 0 jumps and 6-6-1 borrows. PUSH/POP keep A.
    ''' </summary>
    Class PushDirectSubtractBranch
        Implements IResolver

        Dim segment As Bridalio.MCS51.Assembler.CodeSegment

        Public Sub New(e As Bridalio.MCS51.Assembler.CodeSegment)
            ' Wir benötigen die Referenz auf das CodeSegment, da wir in Resolve selber Code
            ' erzeugen müssen
            segment = e
        End Sub

        Public Function Resolve(e As Conditions.CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException
            ' And &HFF keeps CByte in range, so only the low byte is encoded: 0x1234 becomes 0x34.
            Dim hi As Byte = CByte(e.GetLeft().Value And &HFF)
            Dim lo As Byte = CByte(e.GetRight().Value And &HFF)
            Dim code As Byte()
            Dim fixup As BranchFixup

            If e.IsNegated() Then
                code = {&HC0, &HE0, &HD3, &HE5, hi, &H94, lo, &HD0, &HE0, &H40, &H3, &H2, 0, 0}
                ' Wir geben zwar hier auch das geforderte Symbol (die Adresse zurück) der Opcode
                ' kann jedoch aufgrund der relativen Adressierung erst nach dem Hauptpass 
                ' endgültig vervollständigt werden.
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, segment.CursorPosition() + 12, e.GetPosition())
            Else
                code = {&HC0, &HE0, &HD3, &HE5, hi, &H94, lo, &HD0, &HE0, &H50, 0}
                fixup = New BranchFixup(BranchKind.BranchKind.Relative, segment.CursorPosition() + 10, e.GetPosition())
            End If
            segment.LoadContent(code)
            Return fixup
        End Function

    End Class

End Namespace
