Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Emitters.IndirectCompare
    ''' <summary>
    ''' Both operands come from Typ rather than Value, so no constant is emitted.
    ''' </summary>
    Friend Class IndirectCompareBranchEmitter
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

            ' Both bytes rebase Typ by 4: a Typ of 4 leaves the bases &HE8 and &H68 unchanged.
            Dim first As Byte = CByte(&HE8US + condition.GetLeft().Typ - ExpressionType.R0)
            Dim second As Byte = CByte(&H68US + condition.GetRight().Typ - ExpressionType.R0)

            Dim ret As BranchFixup

            If condition.IsNegated() Then
                bytes = New Byte() {&HC0, &HE0, first, second, &H70, &H4, &HD0, &HE0, &H80, &H5, &HD0, &HE0, &H2, &H0, &H0}
                ' Offset 13 is the two trailing zero bytes of this 15-byte array.
                ret = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 13, condition.GetPosition())
            Else
                bytes = New Byte() {&HC0, &HE0, first, second, &H70, &H4, &HD0, &HE0, &H80, &H4, &HD0, &HE0, &H80, &H0}
                ' A single placeholder byte at offset 13 ends this 14-byte form.
                ret = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 13, condition.GetPosition())
            End If

            _segment.LoadContent(bytes)
            Return ret
        End Function
    End Class
End Namespace
