Imports Bridalio.Shared
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups

Namespace Mcs51.Emitters.CompareImmediate
	Friend Class CompareImmediateBranch
		Implements IResolver

		Private ReadOnly mCodeSegment As CodeSegment

		''' <exclude />
		Public Sub New(ByVal aCodeSegment As CodeSegment)
			mCodeSegment = aCodeSegment
		End Sub

		''' <exclude />
		Public Function Resolve(ByVal aInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If aInstruction Is Nothing Then Throw New ArgumentNullException(Language.App.Message(MessageKeys.Common.AssemblerParameterNotFound, "aInstruction"))

			Dim RightValue As Byte = CByte(aInstruction.GetRight().Value And &HFF)

			Dim Result As Byte()
			Dim fixup As BranchFixup
			If aInstruction.IsNegated() Then

				' When unequal, CJNE jumps 3 to JC. On equality it falls into the LJMP, and JC -5
				' jumps back to that LJMP, so the branch is taken when A <= RightValue.
				Result = New Byte() {&HB4, RightValue, 3, 2, &H0, &H0, &H40, &HFB}
				' Offset 4 is where the LJMP address bytes sit.
				fixup = New BranchFixup(BranchKind.BranchKind.Absolute, mCodeSegment.CursorPosition() + 4, aInstruction.GetPosition())

			Else

				' Same shape with SJMP, where JC -4 reuses the SJMP. Inserting bytes would break
				' these backward displacements.
				Result = New Byte() {&HB4, RightValue, 2, &H80, &H0, &H40, &HFC}
				fixup = New BranchFixup(BranchKind.BranchKind.Relative, mCodeSegment.CursorPosition() + 4, aInstruction.GetPosition())

			End If

			mCodeSegment.LoadContent(Result)

			Return fixup
		End Function
	End Class
End Namespace
