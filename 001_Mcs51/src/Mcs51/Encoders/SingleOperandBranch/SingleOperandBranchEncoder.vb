Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Encoders.SingleOperandBranch
    Friend Class SingleOperandBranchEncoder
        Implements IResolver

        Private ReadOnly m_segment As CodeSegment

        Public Sub New(e As CodeSegment)
            MyBase.New()
            m_segment = e
        End Sub

        Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException("eOpCodeArg1")

            ' Only the right operand is read. SUBB takes the accumulator's current value as the
            ' left side, and PUSH ACC does not change it. Typ 20 gives 150 (0x96).
            Dim opcode As Byte = CByte(150 + (CInt(e.GetRight().Typ) - ExpressionType.AtR0))

            Dim code As Byte()
            Dim fixup As BranchFixup

            If e.IsNegated() Then
                ' Carry set here means A <= right, so this form jumps when carry is clear. JC +3
                ' skips the LJMP, and the other branch uses JNC.
                code = New Byte() {&HC0, &HE0, &HD3, opcode,
                                   &HD0, &HE0,
                                   &H40,
                                   &H3,
                                   &H2, &H0, &H0}

                ' Offset 9 is the LJMP address.
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, m_segment.CursorPosition() + 9,
                                             e.GetPosition())
            Else
                code = New Byte() {&HC0, &HE0, &HD3, opcode,
                                   &HD0, &HE0,
                                   &H50,
                                   &H0}

                fixup = New BranchFixup(BranchKind.BranchKind.Relative, m_segment.CursorPosition() + 7,
                                             e.GetPosition())
            End If

            m_segment.LoadContent(code)
            Return fixup
        End Function
    End Class
End Namespace
