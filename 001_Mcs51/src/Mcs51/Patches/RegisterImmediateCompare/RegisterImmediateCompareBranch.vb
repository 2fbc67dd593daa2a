Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Patches.RegisterImmediateCompare
    ''' <summary>
    ''' CJNE Rn,#imm sets the carry without touching A, so this form needs no PUSH/POP or CLR C.
    ''' </summary>
    Friend Class RegisterImmediateCompareBranch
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

            ' Typ 4 gives 0xB8, which is CJNE R0,#imm. Each step up selects the next register.
            Dim opcode As Byte = CByte(&HB8 + (CInt(e.GetLeft().Typ) - ExpressionType.R0))
            Dim value As Byte = CByte(e.GetRight().Value And &HFF)

            If e.IsNegated() Then ' Extended'
                ' CJNE displacement 0 falls through either way. Index 6 is the LJMP address.
                code = New Byte() {opcode, value, 0, &H40, 3, 2, 0, 0 _
                                    }
                relocation = New BranchFixup(BranchKind.BranchKind.Absolute, parent.CursorPosition() + 6, e.GetPosition())
            Else
                ' Index 4 is the JNC displacement.
                code = New Byte() {opcode, value, 0, &H50, 0 _
                                    }
                relocation = New BranchFixup(BranchKind.BranchKind.Relative, parent.CursorPosition() + 4, e.GetPosition())
            End If

            parent.LoadContent(code)

            Return relocation
        End Function

    End Class
End Namespace
