Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Emitters.ImmediateCompare
    Friend Class ImmediateCompareBranchEmitter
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

            ' Right Typ is rebased by 20: a Typ of 21 gives &H97. Sums above 255 make CByte throw.
            Dim first As Byte = CByte(&H96US + condition.GetRight().Typ - ExpressionType.AtR0)

            Dim ret As BranchFixup

            If condition.IsNegated() Then
                bytes = New Byte() {&HC0, &HE0, &HC3, first, &HD0, &HE0, &H50, &H3, &H2, &H0, &H0}
                ' Offset 9 is the two trailing zero bytes of this 11-byte array.
                ret = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 9, condition.GetPosition())
            Else
                bytes = New Byte() {&HC0, &HE0, &HC3, first, &HD0, &HE0, &H40, &H0}
                ' The 8-byte form ends in one placeholder at offset 7, so the offsets differ by
                ' branch.
                ret = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 7, condition.GetPosition())
            End If

            _segment.LoadContent(bytes)
            Return ret
        End Function
    End Class
End Namespace
