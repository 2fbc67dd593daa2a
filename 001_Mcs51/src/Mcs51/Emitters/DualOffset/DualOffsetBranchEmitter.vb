Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Emitters.DualOffset
    Friend Class DualOffsetBranchEmitter
        Implements IResolver

        Private _segment As CodeSegment

        Sub New(ByVal segment As CodeSegment)
            _segment = segment
        End Sub

        Function Resolve(ByVal condition As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If condition Is Nothing Then
                Throw New ArgumentNullException(NameOf(condition))
            End If

            Dim bytes() As Byte

            ' Both operands are Typ values rebased by 20: a Typ of 20 leaves the bases &HE6 and
            ' &H96 unchanged.
            Dim leftOpcode As Byte = CByte(&HE6US + condition.GetLeft().Typ - ExpressionType.AtR0)
            Dim rightOpcode As Byte = CByte(&H96US + condition.GetRight().Typ - ExpressionType.AtR0)

            Dim ret As BranchFixup

            If condition.IsNegated() Then
                bytes = New Byte() {&HC0, &HE0, &HC3, leftOpcode, rightOpcode, &HD0, &HE0, &H50, &H3, &H2, &H0, &H0}
                ' Offset 10 is the two trailing zero bytes of this 12-byte array.
                ret = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 10, condition.GetPosition())
            Else
                bytes = New Byte() {&HC0, &HE0, &HC3, leftOpcode, rightOpcode, &HD0, &HE0, &H40, &H0}
                ' The 9-byte form has one placeholder at offset 8. Keep each offset in step with
                ' its array length.
                ret = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 8, condition.GetPosition())
            End If

            _segment.LoadContent(bytes)
            Return ret
        End Function
    End Class
End Namespace
