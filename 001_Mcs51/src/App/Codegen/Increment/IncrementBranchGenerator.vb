Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace App.Codegen.Increment
Friend Class IncrementBranchGenerator
    Implements IResolver

    Private ReadOnly _segment As CodeSegment

    Public Sub New(e As CodeSegment)
        MyBase.New()
        _segment = e
    End Sub

    Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
        If e Is Nothing Then Throw New ArgumentNullException("conditiondata")
        ' Typ 20 gives 0x66 (XRL A,@R0), and each higher Typ adds one to the opcode.
        Dim opcode As Byte = CByte(102 + (CInt(e.GetRight().Typ) - ExpressionType.AtR0))
        Dim code As Byte()
        Dim fixup As BranchFixup
        ' Both forms jump when the XOR leaves A non-zero. IsNegated only chooses a 16-bit LJMP
        ' over an SJMP.
        If e.IsNegated() Then
            code = New Byte(13) {&HC0, &HE0, opcode, &H70, 4, &HD0, &HE0, &H80, 5, &HD0, &HE0, 2, 0, 0}
            ' Byte 12 is the LJMP address high byte. On equality the SJMP 5 lands just past the
            ' end.
            fixup = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 12, e.GetPosition())
        Else
            code = New Byte(12) {&HC0, &HE0, opcode, &H70, 4, &HD0, &HE0, &H80, 4, &HD0, &HE0, &H80, 0}
            fixup = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 12, e.GetPosition())
        End If
        _segment.LoadContent(code)
        Return fixup
    End Function
End Class
End Namespace
