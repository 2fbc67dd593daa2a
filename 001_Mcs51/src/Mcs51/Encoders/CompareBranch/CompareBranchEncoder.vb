Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Encoders.CompareBranch
    Friend Class CompareBranchEncoder
        Implements IResolver

        Private ReadOnly m_segment As CodeSegment

        Public Sub New(e As CodeSegment)
            MyBase.New()
            m_segment = e
        End Sub

        Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If e Is Nothing Then Throw New ArgumentNullException("eOpCodeArg1")

            ' Typ 20 gives 230 (0xE6) and Typ 21 gives 231. CByte throws OverflowException instead
            ' of wrapping if the sum falls outside 0 to 255.
            Dim leftOpcode As Byte = CByte(230 + (CInt(e.GetLeft().Typ) - ExpressionType.AtR0))
            Dim rightOpcode As Byte = CByte(150 + (CInt(e.GetRight().Typ) - ExpressionType.AtR0))

            Dim code As Byte()
            Dim fixup As BranchFixup

            If e.IsNegated() Then
                ' SETB C makes SUBB subtract one extra, so carry ends set exactly when left <=
                ' right, unsigned. POP ACC restores A and keeps carry for the jump.
                code = New Byte() {&HC0, &HE0, &HD3,
                    leftOpcode, rightOpcode,
                    &HD0, &HE0,
                    &H50,
                    &H3,
                    &H2, &H0, &H0}

                ' Offset 10 is the LJMP address. JNC +3 skips the LJMP when carry is clear.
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
