Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace App.Codegen.BoolBranch
''' <summary>
''' Emits a jump based on a single bit or the carry flag.
''' </summary>
Friend Class BoolBranchGenerator
    Implements IResolver

    Private ReadOnly _segment As CodeSegment

    Public Sub New(e As CodeSegment)
        MyBase.New()
        _segment = e
    End Sub

    Public Function Resolve(e As CompareCondition) As BranchFixup Implements IResolver.Resolve
        If e Is Nothing Then Throw New ArgumentNullException("conditiondata")
        ' A comparison with a non-zero Bool or constant uses JNC or JNB, which jump when the flag
        ' is clear. A zero or other right operand falls to JC or JB below, which jump when it is
        ' set.
        If (e.GetRight().Typ = ExpressionType.Bool OrElse e.GetRight().Typ = ExpressionType.ConstantData) AndAlso e.GetRight().Value <> 0 Then
            Select Case e.GetLeft().Typ
                Case ExpressionType.Carry
                    Dim carryCode As Byte()
                    Dim carryFixup As BranchFixup
                    ' In the long form, JNC hops 2 to the LJMP at byte 4. Otherwise SJMP 3 lands
                    ' past the end. Byte 5 is the address high byte.
                    If e.IsNegated() Then
                        carryCode = New Byte(6) {80, 2, &H80, 3, 2, 0, 0}
                        carryFixup = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 5, e.GetPosition())
                    Else
                        carryCode = New Byte(1) {80, 0}
                        ' JNC is two bytes, so its displacement is byte 1 and counts from the end.
                        carryFixup = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 1, e.GetPosition())
                    End If
                    _segment.LoadContent(carryCode)
                    Return carryFixup
                Case Else
                    ' Any non-carry left operand is used as a bit address. Only its low 8 bits are
                    ' kept.
                    Dim value As Byte = CByte(e.GetLeft().Value And &HFF)
                    Dim bitCode As Byte()
                    Dim bitFixup As BranchFixup
                    ' JNB carries a bit byte, so the offsets are one larger than for carry: the
                    ' LJMP address is at byte 6 and the displacement at byte 2.
                    If e.IsNegated() Then
                        bitCode = New Byte(7) {48, value, 2, &H80, 3, 2, 0, 0}
                        bitFixup = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 6, e.GetPosition())
                    Else
                        bitCode = New Byte(2) {48, value, 0}
                        bitFixup = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 2, e.GetPosition())
                    End If
                    _segment.LoadContent(bitCode)
                    Return bitFixup
            End Select
        End If
        Dim code As Byte()
        Dim fixup As BranchFixup
        ' This section uses the same layouts, with JC (0x40) and JB (0x20) replacing JNC and JNB.
        Select Case e.GetLeft().Typ
            Case ExpressionType.Carry
                If e.IsNegated() Then
                    code = New Byte(6) {64, 2, &H80, 3, 2, 0, 0}
                    fixup = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 5, e.GetPosition())
                Else
                    code = New Byte(1) {64, 0}
                    fixup = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 1, e.GetPosition())
                End If
            Case Else
                Dim value2 As Byte = CByte(e.GetLeft().Value And &HFF)
                If e.IsNegated() Then
                    code = New Byte(7) {32, value2, 2, &H80, 3, 2, 0, 0}
                    fixup = New BranchFixup(BranchKind.BranchKind.Absolute, _segment.CursorPosition() + 6, e.GetPosition())
                Else
                    code = New Byte(2) {32, value2, 0}
                    fixup = New BranchFixup(BranchKind.BranchKind.Relative, _segment.CursorPosition() + 2, e.GetPosition())
                End If
        End Select
        _segment.LoadContent(code)
        Return fixup
    End Function
End Class
End Namespace
