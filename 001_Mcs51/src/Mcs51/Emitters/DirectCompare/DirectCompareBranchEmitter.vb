Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Emitters.DirectCompare
    Friend Class DirectCompareBranchEmitter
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

            ' Typ is rebased by 4: a Typ of 6 gives &HEA. Sums above 255 make CByte throw.
            Dim first As Byte = CByte(&HE8US + condition.GetLeft().Typ - ExpressionType.R0)
            ' Only the low 8 bits of Value are emitted.
            Dim second As Byte = CByte(condition.GetRight().Value And &HFFUS)

            Dim ret As BranchFixup

            If condition.IsNegated() Then
                bytes = New Byte() {&HC0, &HE0, first, &HB5, second, &H4, &HD0, &HE0, &H80, &H5, &HD0, &HE0, &H2, &H0, &H0}
                ' Offset 13 is the two trailing zero bytes of this 15-byte array.
                ret = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 13, condition.GetPosition())
            Else
                bytes = New Byte() {&HC0, &HE0, first, &HB5, second, &H4, &HD0, &HE0, &H80, &H4, &HD0, &HE0, &H80, &H0}
                ' The 14-byte form has one placeholder byte, also at offset 13.
                ret = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 13, condition.GetPosition())
            End If

            _segment.LoadContent(bytes)
            Return ret
        End Function
    End Class
End Namespace
