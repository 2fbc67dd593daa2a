Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Patches.StackSubtractBranch
    Friend Class StackSubtractBranch2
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
            Dim relocation As BranchFixup

            ' Typ 20 gives 0xE6, which is MOV A,@R0.
            Dim opcode As Byte = CByte(&HE6 + (CInt(e.GetLeft().Typ) - ExpressionType.AtR0))
            ' Here value is a direct address, because 0x95 is SUBB A,direct.
            Dim value As Byte = CByte(e.GetRight().Value And &HFF)

            ' Only the low byte of the right operand's Value is emitted, e.g. 0x130 becomes
            ' address 0x30.
            If e.IsNegated() Then ' Extended'
                ' CLR C clears the carry before the subtraction, because SUBB also subtracts the
                ' carry. POP ACC then restores A and keeps the borrow flag for JC.
                code = New Byte() {&HC0, &HE0, &HC3, opcode, _
                                   &H95, value, &HD0, &HE0, _
                                    &H40, &H3, &H2, 0, 0 _
                                    }
                ' Index 11 is the LJMP address, after the two-byte SUBB.
                relocation = New BranchFixup(BranchKind.BranchKind.Absolute, parent.CursorPosition() + 11, e.GetPosition())
            Else
                ' This form is ten bytes long, and the JNC displacement in the final byte counts
                ' from the end of the sequence.
                code = New Byte() {&HC0, &HE0, &HC3, opcode, _
                                   &H95, value, &HD0, &HE0, _
                                   &H50, 0 _
                                    }
                ' Index 9 is the JNC displacement.
                relocation = New BranchFixup(BranchKind.BranchKind.Relative, parent.CursorPosition() + 9, e.GetPosition())
            End If

            ' The fixup offsets were taken from CursorPosition before the bytes are stored here.
            parent.LoadContent(code)

            Return relocation
        End Function

    End Class
End Namespace
