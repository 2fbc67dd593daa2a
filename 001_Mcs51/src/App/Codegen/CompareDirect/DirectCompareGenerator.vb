Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace App.Codegen.CompareDirect
''' <summary>
''' Emits CJNE A,direct (0xB5), which jumps when A differs from the direct byte. A is only compared,
''' so it is not saved.
''' </summary>
Friend Class DirectCompareGenerator
    Implements IResolver

    Private ReadOnly _segment As CodeSegment

    Public Sub New(e As CodeSegment)
        MyBase.New()
        _segment = e
    End Sub

    Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
        If e Is Nothing Then Throw New ArgumentNullException("conditiondata")
        ' Only the low 8 bits of the direct address are kept.
        Dim num As Byte = CByte(e.GetRight().Value And &HFF)
        Dim code As Byte()
        Dim fixup As BranchFixup
        ' CJNE hops 2 to the LJMP at byte 5, whose address starts at byte 6. The SJMP 3 falls
        ' through past the end.
        If e.IsNegated() Then
            code = New Byte(7) {181, num, 2, &H80, 3, 2, 0, 0}
            fixup = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 6, e.GetPosition())
        Else
            code = New Byte(2) {181, num, 0}
            fixup = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 2, e.GetPosition())
        End If
        _segment.LoadContent(code)
        Return fixup
    End Function
End Class
End Namespace
