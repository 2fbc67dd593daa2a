Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Encoders.CompareRegisterDirect

Friend Class CompareRegisterDirect2
Implements IResolver

  Private m_CodeSegment As CodeSegment

  Sub New(ByVal csAssembler As CodeSegment)
    m_CodeSegment = csAssembler
  End Sub

  Public Function Resolve(ByVal anInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
    If (anInstruction Is Nothing) Then Throw New ArgumentNullException("anInstruction")

    Dim Op2Val As Byte '(Direct)

    Dim regSrc As Byte
    ' The left operand must be a register type; R3 gives &HE8 + 3 = &HEB.
    regSrc = CByte(&HE8 + (anInstruction.GetLeft.Typ - encsTypEnum.RegisterR0))

    ' Only the low byte of the direct address is kept, so &H1A5 becomes &HA5 without an error.
    Op2Val = CByte(anInstruction.GetRight.Value And &HFF)

    Dim bCode() As Byte
    Dim addr As BranchFixup
    If (anInstruction.IsNegated) Then
      bCode = New Byte() {&HC0, &HE0, regSrc, &HB5, Op2Val, &H0, &HD0, &HE0, &H40, &H3, &H2, &H0, &H0}
      ' Offset 11 is the first of the two trailing zeros, which hold the long target.
      addr = New BranchFixup(BranchKind.BranchKind.Absolute, m_CodeSegment.CursorPosition + 11, anInstruction.GetPosition)
    Else
      bCode = New Byte() {&HC0, &HE0, regSrc, &HB5, Op2Val, &H0, &HD0, &HE0, &H50, &H0}
      ' Offset 9 is the single trailing zero, which holds the short target.
      addr = New BranchFixup(BranchKind.BranchKind.Relative, m_CodeSegment.CursorPosition + 9, anInstruction.GetPosition)
    End If

    ' The cursor is read before this call, so the fixup offsets count from the first byte of
    ' bCode.
    m_CodeSegment.LoadContent(bCode)

    Resolve = addr
  End Function

End Class

End Namespace
