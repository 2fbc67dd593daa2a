Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace App.Codegen.IndirectCompare
Friend Class IndirectCompareGenerator
    Implements IResolver

    Private ReadOnly _segment As CodeSegment

    Public Sub New(e As CodeSegment)
        MyBase.New()
        _segment = e
    End Sub

    Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
        If e Is Nothing Then Throw New ArgumentNullException("conditiondata")
        ' Typ 20 gives 0xB6 (CJNE @R0,#data), and 21 gives 0xB7.
        Dim num As Byte = CByte(182 + (CInt(e.GetLeft().Typ) - ExpressionType.AtR0))
        Dim b As Byte = CByte(e.GetRight().Value And &HFF)
        Dim code As Byte()
        Dim fixup As BranchFixup
        ' IsNegated selects the long form: CJNE hops 2 to an LJMP at byte 5. The condition is
        ' unchanged.
        If e.IsNegated() Then
            code = New Byte(7) {num, b, 2, &H80, 3, 2, 0, 0}
            fixup = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 6, e.GetPosition())
        Else
            code = New Byte(2) {num, b, 0}
            ' The displacement is the last byte, so it counts from the end of this code.
            fixup = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 2, e.GetPosition())
        End If
        _segment.LoadContent(code)
        Return fixup
    End Function
End Class
End Namespace
