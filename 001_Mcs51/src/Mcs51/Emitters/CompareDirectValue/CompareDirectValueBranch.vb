Imports Bridalio.Shared
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups

Namespace Mcs51.Emitters.CompareDirectValue
	Friend Class CompareDirectValueBranch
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

				' When unequal, CJNE A,direct jumps 3 to JC. On equality it falls into the LJMP,
				' and JC -5 returns to it, so the branch is taken when A <= the byte at RightValue.
				Result = New Byte() {&HB5, RightValue, 3, 2, &H0, &H0, &H40, &HFB}
				fixup = New BranchFixup(BranchKind.BranchKind.Absolute, mCodeSegment.CursorPosition() + 4, aInstruction.GetPosition())

			Else

				' JC -4 reuses the SJMP, whose displacement at offset 4 is patched later. These
				' displacements must stay in step with the layout.
				Result = New Byte() {&HB5, RightValue, 2, &H80, &H0, &H40, &HFC}
				fixup = New BranchFixup(BranchKind.BranchKind.Relative, mCodeSegment.CursorPosition() + 4, aInstruction.GetPosition())

			End If

			mCodeSegment.LoadContent(Result)

			Return fixup
		End Function

	End Class
End Namespace
