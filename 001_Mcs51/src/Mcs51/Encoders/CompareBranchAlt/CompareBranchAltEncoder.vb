Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Encoders.CompareBranchAlt
    Friend Class CompareBranchAltEncoder
        Implements IResolver

        Private ReadOnly m_segment As CodeSegment

        Public Sub New(e As CodeSegment)
            MyBase.New()
            m_segment = e
        End Sub

        Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException("eOpCodeArg1")

            ' Both operands count from Typ 4: Typ 4 gives 232 (0xE8) for MOV A and 152 (0x98) for
            ' SUBB.
            Dim leftOpcode As Byte = CByte(232 + (CInt(e.GetLeft().Typ) - ExpressionType.R0))
            Dim rightOpcode As Byte = CByte(152 + (CInt(e.GetRight().Typ) - ExpressionType.R0))

            Dim code As Byte()
            Dim fixup As BranchFixup

            If e.IsNegated() Then
                ' SETB C comes first, so carry ends set exactly when left <= right, unsigned. For
                ' example, 3 - 3 - 1 borrows and 4 - 3 - 1 does not. POP ACC keeps carry.
                code = New Byte() {&HC0, &HE0, &HD3,
                                   leftOpcode, rightOpcode,
                                   &HD0, &HE0,
                                   &H50,
                                   &H3,
                                   &H2, &H0, &H0}

                ' Offset 10 is the LJMP address. The other branch patches the JC displacement at
                ' offset 8.
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, m_segment.CursorPosition() + 10,
                                             e.GetPosition())
            Else
                code = New Byte() {&HC0, &HE0, &HD3,
                                   leftOpcode, rightOpcode,
                                   &HD0, &HE0,
                                   &H40,
                                   &H0}

                fixup = New BranchFixup(BranchKind.BranchKind.Relative, m_segment.CursorPosition() + 8,
                                             e.GetPosition())
            End If

            m_segment.LoadContent(code)
            Return fixup
        End Function
    End Class
End Namespace
