Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Encoders.CompareCarryRegister

Friend Class CompareCarryRegister2
Implements IResolver

  Private m_CodeSegment As CodeSegment

  Sub New(ByVal csAssembler As CodeSegment)
    m_CodeSegment = csAssembler
  End Sub

  Public Function Resolve(ByVal anInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
    If (anInstruction Is Nothing) Then Throw New ArgumentNullException("anInstruction")

    Dim Op1Reg As Byte
    Dim Op2Val As Byte
    ' Both operands must be register types; a left R1 gives &HE9, and a right R2 gives &H98 + 2 =
    ' &H9A.
    Op1Reg = CByte(&HE8 + (anInstruction.GetLeft.Typ - encsTypEnum.RegisterR0))
    Op2Val = CByte(&H98 + (anInstruction.GetRight.Typ - encsTypEnum.RegisterR0))

    Dim bCode() As Byte
    Dim addr As BranchFixup
    If (anInstruction.IsNegated) Then
      bCode = New Byte() {&HC0, &HE0, &HC3, Op1Reg, Op2Val, &HD0, &HE0, &H40, &H3, &H2, &H0, &H0}
      ' Offset 10 is the first of the two trailing zeros, which take the long target.
      addr = New BranchFixup(BranchKind.BranchKind.Absolute, m_CodeSegment.CursorPosition + 10, anInstruction.GetPosition)
    Else
      bCode = New Byte() {&HC0, &HE0, &HC3, Op1Reg, Op2Val, &HD0, &HE0, &H50, &H0}
      ' Offset 8 is the last byte, the one-byte slot for the short target.
      addr = New BranchFixup(BranchKind.BranchKind.Relative, m_CodeSegment.CursorPosition + 8, anInstruction.GetPosition)
    End If

    m_CodeSegment.LoadContent(bCode)

    Resolve = addr
  End Function

End Class

End Namespace
