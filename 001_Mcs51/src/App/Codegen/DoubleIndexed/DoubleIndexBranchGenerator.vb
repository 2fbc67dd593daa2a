Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace App.Codegen.DoubleIndexed
Friend Class DoubleIndexBranchGenerator
    Implements IResolver

    Private ReadOnly _segment As CodeSegment

    Public Sub New(e As CodeSegment)
        MyBase.New()
        _segment = e
    End Sub

    Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
        If e Is Nothing Then Throw New ArgumentNullException("conditiondata")
        ' Typ 20 gives 0xE6 (MOV A,@R0). The second opcode follows the XRL A,@Ri rule.
        Dim opcode As Byte = CByte(230 + (CInt(e.GetLeft().Typ) - ExpressionType.AtR0))
        Dim opcode2 As Byte = CByte(102 + (CInt(e.GetRight().Typ) - ExpressionType.AtR0))
        Dim code As Byte()
        Dim fixup As BranchFixup
        If e.IsNegated() Then
            ' This is one byte longer than the single-register form, so every offset shifts by
            ' one. Byte 13 holds the address or displacement.
            code = New Byte(14) {&HC0, &HE0, opcode, opcode2, &H70, 4, &HD0, &HE0, &H80, 5, &HD0, &HE0, 2, 0, 0}
            fixup = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 13, e.GetPosition())
        Else
            code = New Byte(13) {&HC0, &HE0, opcode, opcode2, &H70, 4, &HD0, &HE0, &H80, 4, &HD0, &HE0, &H80, 0}
            fixup = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 13, e.GetPosition())
        End If
        _segment.LoadContent(code)
        Return fixup
    End Function
End Class
End Namespace
