Namespace Mcs51.Emitters

    ''' <summary>
    ''' Compares A with Rn using SETB C then SUBB A,Rn, so the borrow is clear only when A &gt; Rn
    ''' (6-5-1 = 0 jumps, 5-5-1 borrows). POP ACC restores A and leaves C for the jump.
    ''' </summary>
    Class PushCompareBranch
        Implements IResolver

        Dim segment As Bridalio.MCS51.Assembler.CodeSegment

        Public Sub New(e As Bridalio.MCS51.Assembler.CodeSegment)
            ' Wir benötigen die Referenz auf das CodeSegment, da wir in Resolve selber Code
            ' erzeugen müssen
            segment = e
        End Sub

        Public Function Resolve(e As Conditions.CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException
            ' Typ 4 gives 0x98, SUBB A,R0. Only Typ 4 to 11 stay within SUBB A,R0..R7.
            Dim r2 As Byte = CByte(&H98 + (e.GetRight().Typ - Bridalio.MCS51.Assembler.ExpressionType.R0))
            Dim code As Byte()
            Dim fixup As BranchFixup

            If (e.IsNegated()) Then
                code = {&HC0, &HE0, &HD3, r2, &HD0, &HE0, &H40, &H3, &H2, 0, 0}
                ' Wir geben zwar hier auch das geforderte Symbol (die Adresse zurück) der Opcode
                ' kann jedoch aufgrund der relativen Adressierung erst nach dem Hauptpass 
                ' endgültig vervollständigt werden.
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, segment.CursorPosition() + 9, e.GetPosition())
            Else
                code = {&HC0, &HE0, &HD3, r2, &HD0, &HE0, &H50, 0}
                fixup = New BranchFixup(BranchKind.BranchKind.Relative, segment.CursorPosition() + 7, e.GetPosition())
            End If
            segment.LoadContent(code)
            Return fixup
        End Function

    End Class

End Namespace
