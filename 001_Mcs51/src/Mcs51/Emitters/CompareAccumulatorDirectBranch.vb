Namespace Mcs51.Emitters

    ''' <summary>
    ''' Emits CJNE A,direct followed by a jump that is reached only when A is greater than the
    ''' direct byte. On equality, the SJMP steps over it.
    ''' </summary>
    Class CompareAccumulatorDirectBranch
        Implements IResolver

        Dim segment As Bridalio.MCS51.Assembler.CodeSegment

        Public Sub New(e As Bridalio.MCS51.Assembler.CodeSegment)
            ' Wir benötigen die Referenz auf das CodeSegment, da wir in Resolve selber Code
            ' erzeugen müssen
            segment = e
        End Sub

        Public Function Resolve(e As Conditions.CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException
            Dim operand As Byte = CByte(e.GetRight().Value And &HFF)
            Dim code As Byte()
            Dim fixup As BranchFixup

            If e.IsNegated() Then
                ' Wir geben zwar hier auch das geforderte Symbol (die Adresse zurück) der Opcode
                ' kann jedoch aufgrund der relativen Adressierung erst nach dem Hauptpass 
                ' endgültig vervollständigt werden.
                code = {&HB5, operand, &H2, &H80, &H5, &H40, &H3, &H2, 0, 0}
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, segment.CursorPosition() + 8, e.GetPosition())
            Else
                code = {&HB5, operand, &H2, &H80, &H2, &H50, 0}
                ' Offset 6 is the JNC displacement, limited to -128..+127 from the next
                ' instruction.
                fixup = New BranchFixup(BranchKind.BranchKind.Relative, segment.CursorPosition() + 6, e.GetPosition())
            End If
            segment.LoadContent(code)
            Return fixup
        End Function

    End Class

End Namespace
