Namespace Mcs51.Emitters

    Class PushDoubleCompareBranch
        Implements IResolver

        Dim segment As Bridalio.MCS51.Assembler.CodeSegment

        Public Sub New(e As Bridalio.MCS51.Assembler.CodeSegment)
            ' Wir benötigen die Referenz auf das CodeSegment, da wir in Resolve selber Code
            ' erzeugen müssen
            segment = e
        End Sub

        Public Function Resolve(e As Conditions.CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException
            ' Typ 20 and 21 give 0xE6/0xE7 (MOV A,@R0/@R1) and 0x96/0x97 (SUBB A,@R0/@R1).
            Dim leftOpcode As Byte = CByte(230 + (e.GetLeft().Typ - Bridalio.MCS51.Assembler.ExpressionType.AtR0))
            Dim rightOpcode As Byte = CByte(150 + (e.GetRight().Typ - Bridalio.MCS51.Assembler.ExpressionType.AtR0))
            Dim code As Byte()
            Dim fixup As BranchFixup

            If e.IsNegated() Then
                code = {&HC0, &HE0, &HD3, leftOpcode, rightOpcode, &HD0, &HE0, &H40, &H3, &H2, 0, 0}
                ' Wir geben zwar hier auch das geforderte Symbol (die Adresse zurück) der Opcode
                ' kann jedoch aufgrund der relativen Adressierung erst nach dem Hauptpass 
                ' endgültig vervollständigt werden.
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, segment.CursorPosition() + 10, e.GetPosition())
            Else
                code = {&HC0, &HE0, &HD3, leftOpcode, rightOpcode, &HD0, &HE0, &H50, 0}
                fixup = New BranchFixup(BranchKind.BranchKind.Relative, segment.CursorPosition() + 8, e.GetPosition())
            End If
            segment.LoadContent(code)
            Return fixup
        End Function

    End Class

End Namespace
