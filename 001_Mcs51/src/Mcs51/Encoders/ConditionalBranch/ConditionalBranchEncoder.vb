Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Encoders.ConditionalBranch
    Friend Class ConditionalBranchEncoder
        Implements IResolver

        Private ReadOnly m_segment As CodeSegment

        Public Sub New(e As CodeSegment)
            MyBase.New()
            m_segment = e
        End Sub

        Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException("eOpCodeArg1")

            Dim valueByte As Byte = CByte(e.GetRight().Value And &HFF)

            Dim code As Byte()
            Dim fixup As BranchFixup

            If e.IsNegated() Then
                ' CJNE A (0xB4) compares A with the immediate. On equality, SJMP +5 goes past the
                ' end. When A < value, JC +3 also skips the LJMP, so the LJMP runs only when A >
                ' value.
                code = New Byte() {&HB4, valueByte,
                                   &H2, &H80, &H5, &H40, &H3, &H2, &H0, &H0}

                ' Offset 8 is the LJMP address. The other branch patches the JNC displacement at
                ' offset 6, with SJMP +2 skipping it on equality.
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, m_segment.CursorPosition() + 8,
                                             e.GetPosition())
            Else
                code = New Byte() {&HB4, valueByte,
                                   &H2, &H80, &H2, &H50, &H0}

                fixup = New BranchFixup(BranchKind.BranchKind.Relative, m_segment.CursorPosition() + 6,
                                             e.GetPosition())
            End If

            m_segment.LoadContent(code)
            Return fixup
        End Function
    End Class
End Namespace
