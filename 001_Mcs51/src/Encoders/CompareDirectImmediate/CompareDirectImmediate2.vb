Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups
Imports Mcs51.Emitters

Namespace Encoders.CompareDirectImmediate

Friend Class CompareDirectImmediate2
Implements IResolver

  Private m_CodeSegment As CodeSegment

  Sub New(ByVal csAssembler As CodeSegment)
    m_CodeSegment = csAssembler
  End Sub

  Public Function Resolve(ByVal anInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
    If (anInstruction Is Nothing) Then Throw New ArgumentNullException("anInstruction")

    Dim Op1Dir As Byte
    Dim Op2Val As Byte
    ' Both operands keep only their low byte; a direct address of &H1A5 becomes &HA5.
    Op1Dir = CByte(anInstruction.GetLeft.Value And &HFF)
    Op2Val = CByte(anInstruction.GetRight.Value And &HFF)

    Dim bCode() As Byte
    Dim addr As BranchFixup
    If (anInstruction.IsNegated) Then
      bCode = New Byte() {&HC0, &HE0, &HE5, Op1Dir, &HB4, Op2Val, &H5, &HD0, &HE0, &H2, &H0, &H0, &HD0, &HE0}
      ' Offset 10 is the first of two zeros that take the long target; two more bytes follow this
      ' slot, so it does not end the array.
      addr = New BranchFixup(BranchKind.BranchKind.Absolute, m_CodeSegment.CursorPosition + 10, anInstruction.GetPosition)
    Else
      bCode = New Byte() {&HC0, &HE0, &HE5, Op1Dir, &HB4, Op2Val, &H4, &HD0, &HE0, &H80, &H0, &HD0, &HE0}
      ' Offset 10 is the single zero that takes the short target, and it is again followed by two
      ' bytes.
      addr = New BranchFixup(BranchKind.BranchKind.Relative, m_CodeSegment.CursorPosition + 10, anInstruction.GetPosition)
    End If

    m_CodeSegment.LoadContent(bCode)

    Resolve = addr
  End Function

End Class

End Namespace
