Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace App.Codegen.CompareImmediate
''' <summary>
''' Emits CJNE A,#data (0xB4), which jumps when A differs from the right value. A is only compared,
''' so it is not saved.
''' </summary>
Friend Class ImmediateCompareGenerator
    Implements IResolver

    Private ReadOnly _segment As CodeSegment

    Public Sub New(e As CodeSegment)
        MyBase.New()
        _segment = e
    End Sub

    Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
        If e Is Nothing Then Throw New ArgumentNullException("conditiondata")
        ' Only the low 8 bits are kept, so 0x1234 encodes as 0x34.
        Dim num As Byte = CByte(e.GetRight().Value And &HFF)
        Dim code As Byte()
        Dim fixup As BranchFixup
        ' The long form has CJNE hop 2 to an LJMP. Otherwise SJMP 3 skips past the end. The
        ' condition stays the same.
        If e.IsNegated() Then
            code = New Byte(7) {180, num, 2, &H80, 3, 2, 0, 0}
            fixup = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 6, e.GetPosition())
        Else
            code = New Byte(2) {180, num, 0}
            ' The displacement is the last byte, so it counts from the end of this code.
            fixup = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 2, e.GetPosition())
        End If
        _segment.LoadContent(code)
        Return fixup
    End Function
End Class
End Namespace
