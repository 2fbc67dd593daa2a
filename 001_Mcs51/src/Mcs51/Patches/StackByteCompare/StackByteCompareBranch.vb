Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Patches.StackByteCompare
    Friend Class StackByteCompareBranch
        Implements IResolver

        Private parent As CodeSegment

        Public Sub New(ByVal e As CodeSegment)
            parent = e
        End Sub

        Public Function Resolve(ByVal e As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then
                Throw New ArgumentNullException("Parameter Command is NULL.")
            End If

            ' With no MOV to load A, each form is one byte shorter than the register variant,
            ' which moves the fixup indexes down to 9 and 7.
            Dim code() As Byte
            Dim relocation As BranchFixup

            ' Typ 20 gives 0x96, which is SUBB A,@R0, and 21 gives 0x97.
            Dim opcode As Byte = CByte(&H96 + (CInt(e.GetRight().Typ) - ExpressionType.AtR0))

            If e.IsNegated() Then ' Extended'
                code = New Byte() {&HC0, &HE0, &HC3, opcode, _
                                   &HD0, &HE0, &H40, &H3, &H2, 0, 0 _
                                    }
                ' Index 9 is the LJMP address. JC +3 skips the LJMP when the subtraction borrows.
                relocation = New BranchFixup(BranchKind.BranchKind.Absolute, parent.CursorPosition() + 9, e.GetPosition())
            Else
                ' JNC jumps when SUBB does not borrow. For example, A 5 and @R0 3 give 2 with no
                ' borrow, so the jump is taken, while A 3 and @R0 5 borrow and fall through.
                code = New Byte() {&HC0, &HE0, &HC3, opcode, _
                                   &HD0, &HE0, &H50, 0 _
                                    }
                ' Index 7 is the JNC displacement.
                relocation = New BranchFixup(BranchKind.BranchKind.Relative, parent.CursorPosition() + 7, e.GetPosition())
            End If

            ' The zero bytes at the recorded index are left for the returned BranchFixup to fill.
            parent.LoadContent(code)

            Return relocation
        End Function

    End Class
End Namespace
