Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Emitters.OffsetPair
    Friend Class OffsetPairBranchEmitter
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

            ' Typ is rebased by 20: a Typ of 21 gives &HE7. A sum above 255 makes CByte throw.
            Dim rightOpcode As Byte = CByte(&HE6US + condition.GetRight().Typ - ExpressionType.AtR0)
            Dim leftOpcode As Byte = CByte(&H68US + condition.GetLeft().Typ - ExpressionType.R0)

            Dim ret As BranchFixup

            If condition.IsNegated() Then
                bytes = New Byte() {&HC0, &HE0, rightOpcode, leftOpcode, &H70, &H4, &HD0, &HE0, &H80, &H5, &HD0, &HE0, &H2, &H0, &H0}
                ' Offset 13 is the two trailing zero bytes of this 15-byte array.
                ret = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 13, condition.GetPosition())
            Else
                bytes = New Byte() {&HC0, &HE0, rightOpcode, leftOpcode, &H70, &H4, &HD0, &HE0, &H80, &H4, &HD0, &HE0, &H80, &H0}
                ' The 14-byte form keeps one placeholder byte, again at offset 13.
                ret = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 13, condition.GetPosition())
            End If

            _segment.LoadContent(bytes)
            Return ret
        End Function
    End Class
End Namespace
