Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Encoders.CompareAccumulatorImmediate

Friend Class CompareAccumulatorImmediate2
Implements IResolver

  Private m_CodeSegment As CodeSegment

  Sub New(ByVal csAssembler As CodeSegment)
    m_CodeSegment = csAssembler
  End Sub

  Public Function Resolve(ByVal anInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
    If (anInstruction Is Nothing) Then Throw New ArgumentNullException("anInstruction")

    Dim Op2Val As Byte
    ' Only the low byte of the immediate is encoded, so 300 becomes 44 without an error.
    Op2Val = CByte(anInstruction.GetRight.Value And &HFF)

    Dim bCode() As Byte
    Dim addr As BranchFixup
    If (anInstruction.IsNegated) Then
      bCode = New Byte() {&HB4, Op2Val, &H3, &H2, &H0, &H0}
      ' Offset 4 is the first of the two trailing zeros, which take the long target.
      addr = New BranchFixup(BranchKind.BranchKind.Absolute, m_CodeSegment.CursorPosition + 4, anInstruction.GetPosition)
    Else
      bCode = New Byte() {&HB4, Op2Val, &H2, &H80, &H0}
      ' The offset is again 4, but here it is the last byte and the one-byte slot for the short
      ' target.
      addr = New BranchFixup(BranchKind.BranchKind.Relative, m_CodeSegment.CursorPosition + 4, anInstruction.GetPosition)
    End If

    m_CodeSegment.LoadContent(bCode)

    Resolve = addr
  End Function

End Class

End Namespace
