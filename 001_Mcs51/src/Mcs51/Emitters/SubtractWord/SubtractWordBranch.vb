Imports Bridalio.Shared
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups

Namespace Mcs51.Emitters.SubtractWord
	Friend Class SubtractWordBranch
		Implements IResolver

		Private ReadOnly mCodeSegment As CodeSegment

		''' <exclude />
		Public Sub New(ByVal aCodeSegment As CodeSegment)
			mCodeSegment = aCodeSegment
		End Sub

		''' <exclude />
		Public Function Resolve(ByVal aInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If aInstruction Is Nothing Then Throw New ArgumentNullException(Language.App.Message(MessageKeys.Common.AssemblerParameterNotFound, "aInstruction"))

			Dim Opcode As Byte = CByte(232 + (CInt(aInstruction.GetLeft().Typ) - ExpressionType.R0))
			' Typ 4 gives 152 (&H98, SUBB A,R0).
			Dim Opcode2 As Byte = CByte(152 + (CInt(aInstruction.GetRight().Typ) - ExpressionType.R0))

			Dim Result As Byte()
			Dim fixup As BranchFixup
			If aInstruction.IsNegated() Then

				' CLR C comes first, or a stale carry would also be subtracted. The branch fires
				' when SUBB borrows, that is, when the first value is below the second.
				Result = New Byte() {&HC0, &HE0, &HC3, Opcode, Opcode2, &HD0, &HE0, &H50, 3, 2, 0, 0}
				fixup = New BranchFixup(BranchKind.BranchKind.Absolute, mCodeSegment.CursorPosition() + 10, aInstruction.GetPosition())

			Else

				Result = New Byte() {&HC0, &HE0, &HC3, Opcode, Opcode2, &HD0, &HE0, &H40, 0}
				' Offset 8 is the JC displacement byte.
				fixup = New BranchFixup(BranchKind.BranchKind.Relative, mCodeSegment.CursorPosition() + 8, aInstruction.GetPosition())

			End If

			mCodeSegment.LoadContent(Result)

			Return fixup
		End Function

	End Class
End Namespace
