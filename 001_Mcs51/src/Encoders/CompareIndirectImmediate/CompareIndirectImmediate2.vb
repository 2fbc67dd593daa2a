Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Encoders.CompareIndirectImmediate

Friend Class CompareIndirectImmediate2
Implements IResolver

  Private m_CodeSegment As CodeSegment

  Sub New(ByVal csAssembler As CodeSegment)
    m_CodeSegment = csAssembler
  End Sub

  Public Function Resolve(ByVal anInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
    If (anInstruction Is Nothing) Then Throw New ArgumentNullException("anInstruction")

    Dim Op1Reg As Byte '(Reg)
    Dim Op2Val As Byte

    ' The left operand must be an indirect register type; @R1 gives &HB6 + 1 = &HB7.
    Op1Reg = CByte(&HB6 + (anInstruction.GetLeft.Typ - encsTypEnum.IndirectR0))
    ' Only the low byte of the immediate is kept, so 300 becomes 44 without an error.
    Op2Val = CByte(anInstruction.GetRight.Value And &HFF)

    Dim bCode() As Byte
    Dim addr As BranchFixup
    If (anInstruction.IsNegated) Then
      bCode = New Byte() {Op1Reg, Op2Val, &H3, &H2, &H0, &H0}
      ' Offset 4 is the first of the two trailing zeros, which take the long target.
      addr = New BranchFixup(BranchKind.BranchKind.Absolute, m_CodeSegment.CursorPosition + 4, anInstruction.GetPosition)
    Else
      bCode = New Byte() {Op1Reg, Op2Val, &H2, &H80, &H0}
      ' The offset is again 4, but here it is the last byte and holds the short target.
      addr = New BranchFixup(BranchKind.BranchKind.Relative, m_CodeSegment.CursorPosition + 4, anInstruction.GetPosition)
    End If

    m_CodeSegment.LoadContent(bCode)

    Resolve = addr
  End Function

End Class

End Namespace
