Namespace Mcs51.Emitters

    Class PushIndirectCompareBranch
        Implements IResolver

        Dim segment As Bridalio.MCS51.Assembler.CodeSegment

        Public Sub New(e As Bridalio.MCS51.Assembler.CodeSegment)
            ' Wir benötigen die Referenz auf das CodeSegment, da wir in Resolve selber Code
            ' erzeugen müssen
            segment = e
        End Sub

        Public Function Resolve(e As Conditions.CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException

            ' E6 is MOV A,@R0, and each Typ step past AtR0 adds one.
            Dim br As Byte = CByte(230 + (e.GetLeft().Typ - Bridalio.MCS51.Assembler.ExpressionType.AtR0))
            Dim operand As Byte = CByte(e.GetRight().Value And &HFF)
            Dim code As Byte()
            Dim fixup As BranchFixup

            If (e.IsNegated()) Then
                ' With carry preset, SUBB borrows when @Ri is at most the byte, so JC skips the
                ' LJMP; POP ACC leaves carry unchanged.
                code = {&HC0, &HE0, &HD3, br, &H95, operand, &HD0, &HE0, &H40, &H3, &H2, 0, 0}
                ' Offset 11 is the LJMP address, after the two-byte SUBB.
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, segment.CursorPosition() + 11, e.GetPosition())
            Else
                ' JNC branches only when @Ri exceeds the byte.
                code = {&HC0, &HE0, &HD3, br, &H95, operand, &HD0, &HE0, &H50, 0}
                ' Offset 9 is the JNC displacement.
                fixup = New BranchFixup(BranchKind.BranchKind.Relative, segment.CursorPosition() + 9, e.GetPosition())
            End If
            segment.LoadContent(code)
            Return fixup
        End Function

    End Class

End Namespace
