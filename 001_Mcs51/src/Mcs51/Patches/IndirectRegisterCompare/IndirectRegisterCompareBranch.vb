Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Patches.IndirectRegisterCompare
    Friend Class IndirectRegisterCompareBranch
        Implements IResolver

        Private parent As CodeSegment

        Public Sub New(ByVal e As CodeSegment)
            parent = e
        End Sub

        Public Function Resolve(ByVal e As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then
                Throw New ArgumentNullException("Parameter Command is NULL.")
            End If
            Dim code() As Byte

            ' Typ 20 gives 0xB6, which is CJNE @R0,#imm, and 21 gives 0xB7.
            Dim opcode As Byte = CByte(&HB6 + (CInt(e.GetLeft().Typ) - ExpressionType.AtR0))
            Dim value As Byte = CByte(e.GetRight().Value And &HFF)
            Dim relocation As BranchFixup

            If e.IsNegated() Then ' Extended'
                ' CJNE +3 reaches the JNC, and JNC -5 returns to the LJMP. Index 4 is its address.
                code = New Byte() {opcode, value, 3, 2, 0, 0, &H50, _
                                    &HFB _
                                    }
                relocation = New BranchFixup(BranchKind.BranchKind.Absolute, parent.CursorPosition() + 4, e.GetPosition())
            Else
                ' CJNE +2 reaches the JNC, and JNC -4 returns to the SJMP. Index 4 is its
                ' displacement.
                code = New Byte() {opcode, value, 2, &H80, 0, &H50, _
                                    &HFC _
                                    }
                relocation = New BranchFixup(BranchKind.BranchKind.Relative, parent.CursorPosition() + 4, e.GetPosition())
            End If

            parent.LoadContent(code)

            Return relocation
        End Function

    End Class
End Namespace
