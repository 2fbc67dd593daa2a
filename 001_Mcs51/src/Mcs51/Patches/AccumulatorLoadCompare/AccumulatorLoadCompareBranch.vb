Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Patches.AccumulatorLoadCompare
    ''' <summary>
    ''' Loads a direct byte into A and compares it with an immediate. CJNE sets the carry itself
    ''' when A is smaller, so no CLR C is needed.
    ''' </summary>
    Friend Class AccumulatorLoadCompareBranch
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

            Dim register As Byte = CByte(e.GetLeft().Value And &HFF)
            Dim value As Byte = CByte(e.GetRight().Value And &HFF)

            If e.IsNegated() Then ' Extended'
                ' CJNE displacement 0 continues at the next instruction either way. Only the carry
                ' it leaves matters.
                code = New Byte() {&HC0, &HE0, &HE5, register, &HB4, value, _
                                    0, &HD0, &HE0, &H40, 3, 2, 0, 0 _
                                    }
                ' Index 12 is the LJMP address. JC +3 skips it when A was smaller.
                relocation = New BranchFixup(BranchKind.BranchKind.Absolute, parent.CursorPosition() + 12, e.GetPosition())
            Else
                code = New Byte() {&HC0, &HE0, &HE5, register, &HB4, value, _
                                   0, &HD0, &HE0, &H50, 0 _
                                    }
                ' Index 10 is the JNC displacement.
                relocation = New BranchFixup(BranchKind.BranchKind.Relative, parent.CursorPosition() + 10, e.GetPosition())
            End If

            parent.LoadContent(code)

            Return relocation
        End Function

    End Class
End Namespace
