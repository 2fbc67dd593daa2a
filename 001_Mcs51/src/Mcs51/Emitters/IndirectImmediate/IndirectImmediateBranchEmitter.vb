Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Emitters.IndirectImmediate
    Friend Class IndirectImmediateBranchEmitter
        Implements IResolver

        Private _segment As CodeSegment

        Sub New(ByVal segment As CodeSegment)
            _segment = segment
        End Sub

        ''' <summary>
        ''' A null condition throws before any bytes are written, leaving the segment unchanged.
        ''' </summary>
        Function Resolve(ByVal condition As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If condition Is Nothing Then
                Throw New ArgumentNullException(NameOf(condition))
            End If

            Dim bytes() As Byte

            ' Left Typ is rebased by 20: a Typ of 21 gives &HB7. Sums above 255 make CByte throw.
            Dim first As Byte = CByte(&HB6US + condition.GetLeft().Typ - ExpressionType.AtR0)
            Dim second As Byte = CByte(condition.GetRight().Value And &HFFUS)

            Dim ret As BranchFixup

            If condition.IsNegated() Then
                bytes = New Byte() {first, second, &H2, &H80, &H5, &H50, &H3, &H2, &H0, &H0}
                ' Offset 8 is the two trailing zero bytes of this 10-byte array.
                ret = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 8, condition.GetPosition())
            Else
                bytes = New Byte() {first, second, &H2, &H80, &H2, &H40, &H0}
                ' The 7-byte form has one placeholder at offset 6.
                ret = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 6, condition.GetPosition())
            End If
            ' The fixup positions were read before this load, so they count from the first emitted
            ' byte.
            _segment.LoadContent(bytes)
            Return ret
        End Function
    End Class
End Namespace
