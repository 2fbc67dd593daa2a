Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Encoders.DirectValueBranch
    Friend Class DirectValueBranchEncoder
        Implements IResolver

        Private ReadOnly m_segment As CodeSegment

        Public Sub New(e As CodeSegment)
            MyBase.New()
            m_segment = e
        End Sub

        Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException("eOpCodeArg1")

            ' MOV A (0xE5) loads from the left byte as a direct address. The right byte is the
            ' SUBB immediate (0x94). Only the low 8 bits of each are kept.
            Dim leftValueByte As Byte = CByte(e.GetLeft().Value And &HFF)
            Dim rightValueByte As Byte = CByte(e.GetRight().Value And &HFF)

            Dim code As Byte()
            Dim fixup As BranchFixup

            If e.IsNegated() Then
                ' With SETB C first, carry ends set exactly when the byte at that address <= the
                ' immediate. POP ACC keeps carry.
                code = New Byte() {&HC0, &HE0, &HD3, &HE5, leftValueByte, &H94, rightValueByte,
                                   &HD0, &HE0,
                                   &H50,
                                   &H3,
                                   &H2, &H0, &H0}

                ' Offset 12 is the LJMP address. In the other branch, offset 10 is the JC
                ' displacement.
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, m_segment.CursorPosition() + 12,
                                             e.GetPosition())
            Else
                code = New Byte() {&HC0, &HE0, &HD3, &HE5, leftValueByte, &H94, rightValueByte,
                                   &HD0, &HE0,
                                   &H40, &H0}

                fixup = New BranchFixup(BranchKind.BranchKind.Relative, m_segment.CursorPosition() + 10,
                                             e.GetPosition())
            End If

            m_segment.LoadContent(code)
            Return fixup
        End Function
    End Class
End Namespace
