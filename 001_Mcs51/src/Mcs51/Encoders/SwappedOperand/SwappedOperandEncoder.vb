Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Encoders.SwappedOperand
    Friend Class SwappedOperandEncoder
        Implements IResolver

        Private ReadOnly m_segment As CodeSegment

        Public Sub New(e As CodeSegment)
            MyBase.New()
            m_segment = e
        End Sub

        Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException("eOpCodeArg1")

            ' Both low bytes are direct addresses: MOV A (0xE5) reads the left one, and SUBB
            ' (0x95) subtracts the right one.
            Dim leftValueByte As Byte = CByte(e.GetLeft().Value And &HFF)
            Dim rightValueByte As Byte = CByte(e.GetRight().Value And &HFF)

            Dim code As Byte()
            Dim fixup As BranchFixup

            If e.IsNegated() Then
                ' SETB C makes carry end set exactly when left <= right, unsigned. For example, 7
                ' - 7 - 1 borrows. PUSH and POP ACC leave A unchanged.
                code = New Byte() {&HC0, &HE0, &HD3, &HE5,
                                   leftValueByte, &H95, rightValueByte,
                                   &HD0, &HE0,
                                   &H50,
                                   &H3,
                                   &H2, &H0, &H0}

                ' Offset 12 is the LJMP address. JNC +3 skips the LJMP when carry is clear.
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, m_segment.CursorPosition() + 12,
                                             e.GetPosition())
            Else
                code = New Byte() {&HC0, &HE0, &HD3, &HE5,
                                   leftValueByte, &H95, rightValueByte,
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
