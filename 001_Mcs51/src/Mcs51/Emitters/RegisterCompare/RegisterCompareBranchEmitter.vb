Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Emitters.RegisterCompare
    Friend Class RegisterCompareBranchEmitter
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

            ' Typ is rebased by 4: a Typ of 5 gives &HB9. A sum above 255 makes CByte throw.
            Dim first As Byte = CByte(&HB8US + condition.GetLeft().Typ - ExpressionType.R0)
            Dim second As Byte = CByte(condition.GetRight().Value And &HFFUS)

            Dim ret As BranchFixup

            If condition.IsNegated() Then
                bytes = New Byte() {first, second, &H2, &H80, &H3, &H2, &H0, &H0}
                ' Offset 6 is the two trailing zero bytes of this 8-byte array.
                ret = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 6, condition.GetPosition())
            Else
                bytes = New Byte() {first, second, &H0}
                ' The short 3-byte form has its single placeholder at offset 2, so the two offsets
                ' differ.
                ret = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 2, condition.GetPosition())
            End If

            _segment.LoadContent(bytes)
            Return ret
        End Function
    End Class
End Namespace
