Namespace Mcs51.Emitters

    ''' <summary>
    ''' MOV A,Rn then SUBB A,direct with C preset, so the borrow is clear only when Rn &gt; the
    ''' direct byte. For example, 9-8-1 = 0 jumps. A is restored around the comparison.
    ''' </summary>
    Class PushRegisterSubtractDirectBranch
        Implements IResolver

        Dim segment As Bridalio.MCS51.Assembler.CodeSegment

        Public Sub New(e As Bridalio.MCS51.Assembler.CodeSegment)
            ' Wir benötigen die Referenz auf das CodeSegment, da wir in Resolve selber Code
            ' erzeugen müssen
            segment = e
        End Sub

        Public Function Resolve(e As Conditions.CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException
            Dim registerOpcode As Byte = CByte(232 + (e.GetLeft().Typ - Bridalio.MCS51.Assembler.ExpressionType.R0))
            Dim address As Byte = CByte(e.GetRight().Value And &HFF)
            Dim code As Byte()
            Dim fixup As BranchFixup

            If e.IsNegated() Then
                code = {&HC0, &HE0, &HD3, registerOpcode, &H95, address, &HD0, &HE0, &H40, &H3, &H2, 0, 0}
                ' Wir geben zwar hier auch das geforderte Symbol (die Adresse zurück) der Opcode
                ' kann jedoch aufgrund der relativen Adressierung erst nach dem Hauptpass 
                ' endgültig vervollständigt werden.
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, segment.CursorPosition() + 11, e.GetPosition())
            Else
                code = {&HC0, &HE0, &HD3, registerOpcode, &H95, address, &HD0, &HE0, &H50, 0}
                ' Offset 9 is the JNC displacement, which stays 0 here and is completed from the
                ' fixup.
                fixup = New BranchFixup(BranchKind.BranchKind.Relative, segment.CursorPosition() + 9, e.GetPosition())
            End If
            segment.LoadContent(code)
            Return fixup
        End Function

    End Class

End Namespace
