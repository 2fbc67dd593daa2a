Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace App.Codegen.RegisterCompare
''' <summary>
''' Emits a jump taken when A differs from Rn. XRL overwrites A, so ACC is pushed and then popped on
''' both paths.
''' </summary>
Friend Class RegisterCompareGenerator
    Implements IResolver

    Private ReadOnly _segment As CodeSegment

    Public Sub New(e As CodeSegment)
        MyBase.New()
        _segment = e
    End Sub

    Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
        If e Is Nothing Then Throw New ArgumentNullException("conditiondata")
        ' Typ 4 gives 0x68 (XRL A,R0), and each higher Typ adds one, up to R7.
        Dim opcode As Byte = CByte(104 + (CInt(e.GetRight().Typ) - ExpressionType.R0))
        Dim code As Byte()
        Dim fixup As BranchFixup
        ' IsNegated only picks LJMP over SJMP. JNZ goes to the POP before the jump, and equality
        ' pops and skips to the end.
        If e.IsNegated() Then
            code = New Byte(13) {&HC0, &HE0, opcode, &H70, 4, &HD0, &HE0, &H80, 5, &HD0, &HE0, 2, 0, 0}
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
