Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Encoders.DirectXorBranch

Friend Class DirectXorBranch2
Implements IResolver

  Private m_CodeSegment As CodeSegment

  Sub New(ByVal csAssembler As CodeSegment)
    m_CodeSegment = csAssembler
  End Sub

  Public Function Resolve(ByVal anInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
    If (anInstruction Is Nothing) Then Throw New ArgumentNullException("anInstruction")

    Dim Op1Reg As Byte '(Reg)
    Dim Op2Val As Byte '(Direct)

    ' Only the low byte of the right direct address is kept, so &H1A5 becomes &HA5.
    Op2Val = CByte(anInstruction.GetRight.Value And &HFF)
    ' Here the left operand is the indirect register; @R1 gives &H66 + 1 = &H67.
    Op1Reg = CByte(&H66 + (anInstruction.GetLeft.Typ - encsTypEnum.IndirectR0))

    Dim bCode() As Byte
    Dim addr As BranchFixup
    If (anInstruction.IsNegated) Then
      bCode = New Byte() {&HC0, &HE0, &HE5, Op2Val, Op1Reg, &H60, &H4, &HD0, &HE0, &H80, &H5, &HD0, &HE0, &H2, &H0, &H0}
      ' Offset 14 is the first of the two trailing zeros, which take the long target.
      addr = New BranchFixup(BranchKind.BranchKind.Absolute, m_CodeSegment.CursorPosition + 14, anInstruction.GetPosition)
    Else
      bCode = New Byte() {&HC0, &HE0, &HE5, Op2Val, Op1Reg, &H60, &H4, &HD0, &HE0, &H80, &H4, &HD0, &HE0, &H80, &H0}
      ' The offset is again 14, but here it is the final byte, because this array is one byte
      ' shorter.
      addr = New BranchFixup(BranchKind.BranchKind.Relative, m_CodeSegment.CursorPosition + 14, anInstruction.GetPosition)
    End If

    m_CodeSegment.LoadContent(bCode)

    Resolve = addr
  End Function

End Class

End Namespace
