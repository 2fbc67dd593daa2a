Imports Bridalio.Shared
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups

Namespace Mcs51.Emitters.SetCarrySubtract
	Friend Class SetCarrySubtractBranch
		Implements IResolver

		Private ReadOnly mCodeSegment As CodeSegment

		''' <exclude />
		Public Sub New(ByVal aCodeSegment As CodeSegment)
			mCodeSegment = aCodeSegment
		End Sub

		''' <exclude />
		Public Function Resolve(ByVal aInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If aInstruction Is Nothing Then Throw New ArgumentNullException(Language.App.Message(MessageKeys.Common.AssemblerParameterNotFound, "aInstruction"))

			' Typ 20 gives 150 (&H96, SUBB A,@R0).
			Dim Opcode2 As Byte = CByte(150 + (CInt(aInstruction.GetRight().Typ) - ExpressionType.AtR0))

			Dim Result As Byte()
			Dim fixup As BranchFixup
			If aInstruction.IsNegated() Then

				' SETB C turns SUBB into A - value - 1, so carry is set when A <= value. Equal
				' values borrow 1.
				Result = New Byte() {&HC0, &HE0, &HD3, Opcode2, &HD0, &HE0, &H50, 3, 2, 0, 0}
				fixup = New BranchFixup(BranchKind.BranchKind.Absolute, mCodeSegment.CursorPosition() + 9, aInstruction.GetPosition())

			Else

				Result = New Byte() {&HC0, &HE0, &HD3, Opcode2, &HD0, &HE0, &H40, &H0}
				' Offset 7 is the JC displacement, counted from the cursor as it stood before
				' LoadContent.
				fixup = New BranchFixup(BranchKind.BranchKind.Relative, mCodeSegment.CursorPosition() + 7, aInstruction.GetPosition())

			End If

			mCodeSegment.LoadContent(Result)

			Return fixup
		End Function

	End Class
End Namespace
