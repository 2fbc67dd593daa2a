Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Encoders.CompareBranchWide
    Friend Class CompareBranchWideEncoder
        Implements IResolver

        Private ReadOnly m_segment As CodeSegment

        Public Sub New(e As CodeSegment)
            MyBase.New()
            m_segment = e
        End Sub

        Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException("eOpCodeArg1")

            ' Typ 4 gives 232 (0xE8) and Typ 11 gives 239. The right operand counts from Typ 20
            ' instead. CByte throws OverflowException outside 0 to 255.
            Dim leftOpcode As Byte = CByte(232 + (CInt(e.GetLeft().Typ) - ExpressionType.R0))
            Dim rightOpcode As Byte = CByte(150 + (CInt(e.GetRight().Typ) - ExpressionType.AtR0))

            Dim code As Byte()
            Dim fixup As BranchFixup

            If e.IsNegated() Then
                ' SETB C before SUBB leaves carry set exactly when left <= right, unsigned. POP
                ' ACC restores A without touching carry, so the jump still sees the result.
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
