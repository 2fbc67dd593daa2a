Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Encoders.XorRegisterZero

Friend Class XorRegisterZero2
Implements IResolver

  Private m_CodeSegment As CodeSegment

  Sub New(ByVal csAssembler As CodeSegment)
    m_CodeSegment = csAssembler
  End Sub

  Public Function Resolve(ByVal anInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
    If (anInstruction Is Nothing) Then Throw New ArgumentNullException("anInstruction")

    Dim Op1Reg As Byte '(Reg)
    ' Only the right operand is read, and it must be a register type; R5 gives &H68 + 5 = &H6D.
    Op1Reg = CByte(&H68 + (anInstruction.GetRight.Typ - encsTypEnum.RegisterR0))

    Dim bCode() As Byte
    Dim addr As BranchFixup
    If (anInstruction.IsNegated) Then
      bCode = New Byte() {&HC0, &HE0, Op1Reg, &H60, &H4, &HD0, &HE0, &H80, &H5, &HD0, &HE0, &H2, &H0, &H0}
      ' Offset 12 is the first of the two trailing zeros, which take the long target.
      addr = New BranchFixup(BranchKind.BranchKind.Absolute, m_CodeSegment.CursorPosition + 12, anInstruction.GetPosition)
    Else
      bCode = New Byte() {&HC0, &HE0, Op1Reg, &H60, &H4, &HD0, &HE0, &H80, &H4, &HD0, &HE0, &H80, &H0}
      ' The offset is again 12, but here it is the final byte, because this array is one byte
      ' shorter.
      addr = New BranchFixup(BranchKind.BranchKind.Relative, m_CodeSegment.CursorPosition + 12, anInstruction.GetPosition)
    End If

    m_CodeSegment.LoadContent(bCode)

    Resolve = addr
  End Function

End Class

End Namespace
