Imports Bridalio.Shared
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups

Namespace Mcs51.Emitters.SubtractDirect
	Friend Class SubtractDirectBranch
		Implements IResolver

		Private ReadOnly mCodeSegment As CodeSegment

		''' <exclude />
		Public Sub New(ByVal aCodeSegment As CodeSegment)
			mCodeSegment = aCodeSegment
		End Sub

		''' <exclude />
		Public Function Resolve(ByVal aInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If aInstruction Is Nothing Then Throw New ArgumentNullException(Language.App.Message(MessageKeys.Common.AssemblerParameterNotFound, "aInstruction"))

			' Typ 20 gives 230 (&HE6, MOV A,@R0).
			Dim Opcode As Byte = CByte(230 + (CInt(aInstruction.GetLeft().Typ) - ExpressionType.AtR0))
			Dim RightValue As Byte = CByte(aInstruction.GetRight().Value And &HFF)

			Dim Result As Byte()
			Dim fixup As BranchFixup
			If aInstruction.IsNegated() Then

				' The sequence is CLR C, load A, then SUBB A,direct, so carry means the loaded
				' byte is below the byte at RightValue. A is pushed because SUBB overwrites it, and
				' POP keeps the carry.
				Result = New Byte() {&HC0, &HE0, &HC3, Opcode, &H95, RightValue, &HD0, &HE0, &H50, 3, 2, 0, 0}
				fixup = New BranchFixup(BranchKind.BranchKind.Absolute, mCodeSegment.CursorPosition() + 11, aInstruction.GetPosition())

			Else

				Result = New Byte() {&HC0, &HE0, &HC3, Opcode, &H95, RightValue, &HD0, &HE0, &H40, 0}
				' Offset 9 is the JC displacement byte.
				fixup = New BranchFixup(BranchKind.BranchKind.Relative, mCodeSegment.CursorPosition() + 9, aInstruction.GetPosition())

			End If

			mCodeSegment.LoadContent(Result)

			Return fixup
		End Function
	End Class
End Namespace
