Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Encoders.XorIndirectZero

Friend Class XorIndirectZero2
Implements IResolver

  Private m_CodeSegment As CodeSegment

  Sub New(ByVal csAssembler As CodeSegment)
    m_CodeSegment = csAssembler
  End Sub

  Public Function Resolve(ByVal anInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
    If (anInstruction Is Nothing) Then Throw New ArgumentNullException("anInstruction")

    Dim Op2Val As Byte
    ' Only the right operand is read, and it must be an indirect register type; @R1 gives &H66 + 1
    ' = &H67.
    Op2Val = CByte(&H66 + (anInstruction.GetRight.Typ - encsTypEnum.IndirectR0))

    Dim bCode() As Byte
    Dim addr As BranchFixup
    If (anInstruction.IsNegated) Then
      bCode = New Byte() {&HC0, &HE0, Op2Val, &H60, &H4, &HD0, &HE0, &H80, &H5, &HD0, &HE0, &H2, &H0, &H0}
      ' Offset 12 is the first of the two trailing zeros, which take the long target.
      addr = New BranchFixup(BranchKind.BranchKind.Absolute, m_CodeSegment.CursorPosition + 12, anInstruction.GetPosition)
    Else
      bCode = New Byte() {&HC0, &HE0, Op2Val, &H60, &H4, &HD0, &HE0, &H80, &H4, &HD0, &HE0, &H80, &H0}
      ' Both branches use offset 12; here it is the final byte, because this array is one byte
      ' shorter.
      addr = New BranchFixup(BranchKind.BranchKind.Relative, m_CodeSegment.CursorPosition + 12, anInstruction.GetPosition)
    End If

    m_CodeSegment.LoadContent(bCode)

    Resolve = addr
  End Function

End Class

End Namespace
