Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Patches.AccumulatorCompareImmediate
    ''' <summary>
    ''' Jumps when A is equal to or above the immediate. CJNE falls through on equal, and JNC jumps
    ''' back to the jump when there is no borrow.
    ''' </summary>
    Friend Class AccumulatorCompareImmediateBranch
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

            ' Only the low 8 bits are emitted, so 0x1FF becomes 0xFF.
            Dim value As Byte = CByte(e.GetRight().Value And &HFF)

            If e.IsNegated() Then ' Extended'
                ' CJNE +3 lands on the JNC, and JNC 0xFB (-5) goes back to the LJMP. Index 4 is
                ' its address.
                code = New Byte() {&HB4, value, 3, 2, 0, 0, &H50, &HFB _
                                    }
                relocation = New BranchFixup(BranchKind.BranchKind.Absolute, parent.CursorPosition() + 4, e.GetPosition())
            Else
                ' CJNE +2 lands on the JNC, and JNC 0xFC (-4) goes back to the SJMP. Index 4 is
                ' its displacement.
                code = New Byte() {&HB4, value, 2, &H80, 0, &H50, &HFC _
                                    }
                relocation = New BranchFixup(BranchKind.BranchKind.Relative, parent.CursorPosition() + 4, e.GetPosition())
            End If

            parent.LoadContent(code)

            Return relocation
        End Function

    End Class
End Namespace
