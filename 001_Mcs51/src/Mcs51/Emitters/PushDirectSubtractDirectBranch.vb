Namespace Mcs51.Emitters

    ''' <summary>
    ''' Compares two direct bytes: SUBB A,direct after SETB C leaves the borrow clear only when left
    ''' &gt; right. POP ACC restores A without changing C, so the jump reads the SUBB result.
    ''' </summary>
    Class PushDirectSubtractDirectBranch
        Implements IResolver

        '.db   0xC0,0xE0,0xD3,0xE5,op0,0x95,op1,0xD0,0xE0,0x40,0x3,0x2,0,0
        Dim segment As Bridalio.MCS51.Assembler.CodeSegment

        Public Sub New(e As Bridalio.MCS51.Assembler.CodeSegment)
            ' Wir benötigen die Referenz auf das CodeSegment, da wir in Resolve selber Code
            ' erzeugen müssen
            segment = e
        End Sub

        Public Function Resolve(e As Conditions.CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException
            Dim leftAddress As Byte = CByte(e.GetLeft().Value And &HFF)
            Dim rightAddress As Byte = CByte(e.GetRight().Value And &HFF)
            'MOV A,direct
            Dim code As Byte()
            Dim fixup As BranchFixup

            If e.IsNegated() Then
                ' Offset 12 is the first LJMP address byte. JC +3 skips the LJMP when left <=
                ' right.
                code = {&HC0, &HE0, &HD3, &HE5, leftAddress, &H95, rightAddress, &HD0, &HE0, &H40, &H3, &H2, 0, 0}
                ' Wir geben zwar hier auch das geforderte Symbol (die Adresse zurück) der Opcode
                ' kann jedoch aufgrund der relativen Adressierung erst nach dem Hauptpass 
                ' endgültig vervollständigt werden.
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, segment.CursorPosition() + 12, e.GetPosition())
            Else
                code = {&HC0, &HE0, &HD3, &HE5, leftAddress, &H95, rightAddress, &HD0, &HE0, &H50, 0}
                fixup = New BranchFixup(BranchKind.BranchKind.Relative, segment.CursorPosition() + 10, e.GetPosition())
            End If
            segment.LoadContent(code)
            Return fixup
        End Function

    End Class

End Namespace
