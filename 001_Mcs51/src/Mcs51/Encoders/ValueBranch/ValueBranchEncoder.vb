Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Encoders.ValueBranch
    Friend Class ValueBranchEncoder
        Implements IResolver

        Private ReadOnly m_segment As CodeSegment

        Public Sub New(e As CodeSegment)
            MyBase.New()
            m_segment = e
        End Sub

        Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException("eOpCodeArg1")

            ' Typ 20 gives the CJNE opcode 0xB6, and Typ 21 gives 0xB7.
            Dim opcode As Byte = CByte(&HB6 + (CInt(e.GetLeft().Typ) - ExpressionType.AtR0))
            ' Only the low byte is kept, so 0x1234 is encoded as 0x34.
            Dim valueByte As Byte = CByte(e.GetRight().Value And &HFF)

            Dim code As Byte()
            Dim fixup As BranchFixup

            If e.IsNegated() Then
                ' Equality falls into the LJMP. Otherwise CJNE +3 lands on JC -5, which goes back
                ' to the LJMP when left < value. The target is reached when left <= value.
                code = New Byte() {opcode, valueByte,
                                   &H3,
                                   &H2, &H0, &H0, &H40, &HFB}

                ' Offset 4 is the LJMP address.
                fixup = New BranchFixup(BranchKind.BranchKind.Absolute, m_segment.CursorPosition() + 4,
                                             e.GetPosition())
            Else
                code = New Byte() {opcode, valueByte,
                                   &H2, &H80, &H0, &H40, &HFC}

                fixup = New BranchFixup(BranchKind.BranchKind.Relative, m_segment.CursorPosition() + 4,
                                             e.GetPosition())
            End If

            m_segment.LoadContent(code)
            Return fixup
        End Function
    End Class
End Namespace
