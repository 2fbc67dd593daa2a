Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace App.Codegen.DirectLoad
Friend Class DirectLoadBranchGenerator
    Implements IResolver

    Private ReadOnly _segment As CodeSegment

    Public Sub New(e As CodeSegment)
        MyBase.New()
        _segment = e
    End Sub

    Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
        If e Is Nothing Then Throw New ArgumentNullException("conditiondata")
        ' The right operand's Value is used as a direct address, low byte only.
        Dim num As Byte = CByte(e.GetRight().Value And &HFF)
        ' Typ 20 gives 0x66 (XRL A,@R0).
        Dim num2 As Byte = CByte(102 + (CInt(e.GetLeft().Typ) - ExpressionType.AtR0))
        Dim code As Byte()
        Dim fixup As BranchFixup
        If e.IsNegated() Then
            ' PUSH precedes the MOV, so the caller's A survives. Byte 14 is the LJMP high byte,
            ' and the short form's displacement sits at byte 14.
            code = New Byte(15) {&HC0, &HE0, 229, num, num2, &H70, 4, &HD0, &HE0, &H80, 5, &HD0, &HE0, 2, 0, 0}
            fixup = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 14, e.GetPosition())
        Else
            code = New Byte(14) {&HC0, &HE0, 229, num, num2, &H70, 4, &HD0, &HE0, &H80, 4, &HD0, &HE0, &H80, 0}
            fixup = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 14, e.GetPosition())
        End If
        _segment.LoadContent(code)
        Return fixup
    End Function
End Class
End Namespace
