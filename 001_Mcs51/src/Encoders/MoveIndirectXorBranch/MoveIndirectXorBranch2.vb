Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Encoders.MoveIndirectXorBranch

Friend Class MoveIndirectXorBranch2
Implements IResolver

  Private m_CodeSegment As CodeSegment

  Sub New(ByVal csAssembler As CodeSegment)
    m_CodeSegment = csAssembler
  End Sub

  Public Function Resolve(ByVal anInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
    If (anInstruction Is Nothing) Then Throw New ArgumentNullException("anInstruction")

    Dim Op1Reg As Byte '(Reg)
    Dim Op2Val As Byte

    ' Both operands must be indirect register types counted from IndirectR0; a left @R1 gives
    ' &HE7, and a right @R0 gives &H66.
    Op1Reg = CByte(&HE6 + (anInstruction.GetLeft.Typ - encsTypEnum.IndirectR0))
    Op2Val = CByte(&H66 + (anInstruction.GetRight.Typ - encsTypEnum.IndirectR0))

    Dim bCode() As Byte
    Dim addr As BranchFixup
    If (anInstruction.IsNegated) Then
      bCode = New Byte() {&HC0, &HE0, Op1Reg, Op2Val, &H60, &H4, &HD0, &HE0, &H80, &H5, &HD0, &HE0, &H2, &H0, &H0}
      ' Offset 13 is the first of the two trailing zeros, which take the long target.
      addr = New BranchFixup(BranchKind.BranchKind.Absolute, m_CodeSegment.CursorPosition + 13, anInstruction.GetPosition)
    Else
      bCode = New Byte() {&HC0, &HE0, Op1Reg, Op2Val, &H60, &H4, &HD0, &HE0, &H80, &H4, &HD0, &HE0, &H80, &H0}
      ' The offset is again 13, but here it is the final byte of an array that is one byte
      ' shorter.
      addr = New BranchFixup(BranchKind.BranchKind.Relative, m_CodeSegment.CursorPosition + 13, anInstruction.GetPosition)
    End If

    m_CodeSegment.LoadContent(bCode)

    Resolve = addr
  End Function

End Class

End Namespace
