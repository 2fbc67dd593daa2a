Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Mcs51.Emitters.OffsetImmediate
    Friend Class OffsetImmediateBranchEmitter
        Implements IResolver

        Private _segment As CodeSegment

        Sub New(ByVal segment As CodeSegment)
            _segment = segment
        End Sub

        ''' <summary>
        ''' Only Right's Typ shapes the output; Left is not read.
        ''' </summary>
        Function Resolve(ByVal condition As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If condition Is Nothing Then
                Throw New ArgumentNullException(NameOf(condition))
            End If

            Dim bytes() As Byte

            ' Right Typ is rebased by 4: a Typ of 7 gives &H9B. Sums above 255 make CByte throw.
            Dim opcode As Byte = CByte(&H98US + condition.GetRight().Typ - ExpressionType.R0)

            Dim ret As BranchFixup

            If condition.IsNegated() Then
                bytes = New Byte() {&HC0, &HE0, &HC3, opcode, &HD0, &HE0, &H50, &H3, &H2, &H0, &H0}
                ' Offset 9 is the two trailing zero bytes of this 11-byte array.
                ret = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 9, condition.GetPosition())
            Else
                bytes = New Byte() {&HC0, &HE0, &HC3, opcode, &HD0, &HE0, &H40, &H0}
                ' The 8-byte form has one placeholder at offset 7.
                ret = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 7, condition.GetPosition())
            End If

            _segment.LoadContent(bytes)
            Return ret
        End Function
    End Class
End Namespace
