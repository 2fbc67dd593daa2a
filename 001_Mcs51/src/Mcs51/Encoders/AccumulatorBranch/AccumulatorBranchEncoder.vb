Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Encoders.AccumulatorBranch
    Friend Class AccumulatorBranchEncoder
        Implements IResolver

        Private ReadOnly m_segment As CodeSegment

        Public Sub New(e As CodeSegment)
            MyBase.New()
            m_segment = e
        End Sub

        Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException("eOpCodeArg1")

            ' Typ 20 gives 230 (0xE6). CByte throws OverflowException if the sum falls outside 0
            ' to 255.
            Dim opcode As Byte = CByte(230 + (CInt(e.GetLeft().Typ) - ExpressionType.AtR0))
            ' The low byte is the direct address that SUBB (0x95) reads, so 0x1234 becomes 0x34.
            Dim valueByte As Byte = CByte(e.GetRight().Value And &HFF)

            Dim code As Byte()
            Dim fixup As BranchFixup

            If e.IsNegated() Then
                ' Because SETB C adds one to the subtrahend, carry is set exactly when left <= the
                ' byte at that address. POP ACC leaves carry intact.
                code = New Byte() {&HC0, &HE0, &HD3,
                                   opcode, &H95, valueByte,
                                   &HD0, &HE0,
                                   &H50,
                                   &H3,
                                   &H2, &H0, &H0}

                ' Offset 11 is the LJMP address. JNC +3 skips the LJMP when carry is clear.
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, m_segment.CursorPosition() + 11,
                                             e.GetPosition())
            Else
                code = New Byte() {&HC0, &HE0, &HD3,
                                   opcode, &H95, valueByte,
                                   &HD0, &HE0,
                                   &H40,
                                   &H0}

                fixup = New BranchFixup(BranchKind.BranchKind.Relative, m_segment.CursorPosition() + 9,
                                             e.GetPosition())
            End If

            m_segment.LoadContent(code)
            Return fixup
        End Function
    End Class
End Namespace
