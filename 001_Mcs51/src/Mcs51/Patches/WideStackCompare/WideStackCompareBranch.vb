Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Patches.WideStackCompare
    Friend Class WideStackCompareBranch
        Implements IResolver

        Private parent As CodeSegment

        Public Sub New(ByVal e As CodeSegment)
            parent = e
        End Sub

        ''' <summary>
        ''' Typ 21 on both sides gives 0xE7 and 0x97, using R1 twice. If both operands name the same
        ''' register, A is subtracted from itself and never borrows, so JNC always jumps and JC
        ''' never skips the LJMP.
        ''' </summary>
        Public Function Resolve(ByVal e As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then
                Throw New ArgumentNullException("Parameter Command is NULL.")
            End If

            Dim code() As Byte
            Dim relocation As BranchFixup

            ' Typ 20 gives 0xE6, which is MOV A,@R0.
            Dim leftOpcode As Byte = CByte(&HE6 + (CInt(e.GetLeft().Typ) - ExpressionType.AtR0))
            ' Typ 20 gives 0x96, which is SUBB A,@R0.
            Dim rightOpcode As Byte = CByte(&H96 + (CInt(e.GetRight().Typ) - ExpressionType.AtR0))

            If e.IsNegated() Then ' Extended'
                ' JC +3 jumps past the three-byte LJMP when SUBB borrows.
                code = New Byte() {&HC0, &HE0, &HC3, leftOpcode, rightOpcode, &HD0, &HE0, &H40, _
                                    &H3, &H2, 0, 0 _
                                    }
                ' The extra MOV shifts the LJMP address to index 10.
                relocation = New BranchFixup(BranchKind.BranchKind.Absolute, parent.CursorPosition() + 10, e.GetPosition())
            Else
                ' JNC is the final instruction, so its displacement counts from the end of these
                ' nine bytes.
                code = New Byte() {&HC0, &HE0, &HC3, leftOpcode, rightOpcode, &HD0, &HE0, &H50, 0 _
                                    }
                ' Index 8 is the JNC displacement.
                relocation = New BranchFixup(BranchKind.BranchKind.Relative, parent.CursorPosition() + 8, e.GetPosition())
            End If

            ' CursorPosition was read above, before these bytes are written.
            parent.LoadContent(code)

            Return relocation
        End Function

    End Class
End Namespace
