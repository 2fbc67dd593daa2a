Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace App.Codegen.DirectCompareLoad
''' <summary>
''' Loads A from the left direct address, then CJNE with the right constant. The jump is taken when
''' they differ.
''' </summary>
Friend Class DirectCompareLoadGenerator
    Implements IResolver

    Private ReadOnly _segment As CodeSegment

    Public Sub New(e As CodeSegment)
        MyBase.New()
        _segment = e
    End Sub

    Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
        If e Is Nothing Then Throw New ArgumentNullException("conditiondata")
        ' Both operands are truncated to their low 8 bits.
        Dim b As Byte = CByte(e.GetLeft().Value And &HFF)
        Dim b2 As Byte = CByte(e.GetRight().Value And &HFF)
        Dim code As Byte()
        Dim fixup As BranchFixup
        If e.IsNegated() Then
            ' MOV overwrites A, so ACC is pushed and popped on both paths. CJNE skips 4 to the pop
            ' before the jump. Byte 14 holds the LJMP high byte or the displacement.
            code = New Byte(15) {&HC0, &HE0, 229, b, &HB4, b2, 4, &HD0, &HE0, &H80, 5, &HD0, &HE0, 2, 0, 0}
            fixup = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 14, e.GetPosition())
        Else
            code = New Byte(14) {&HC0, &HE0, 229, b, &HB4, b2, 4, &HD0, &HE0, &H80, 4, &HD0, &HE0, &H80, 0}
            fixup = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 14, e.GetPosition())
        End If
        _segment.LoadContent(code)
        Return fixup
    End Function
End Class
End Namespace
