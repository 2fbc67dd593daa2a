Imports Bridalio.Shared
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups

Namespace Mcs51.Emitters.CompareAccumulator
	Friend Class CompareAccumulatorBranch
		Implements IResolver

		Private ReadOnly mCodeSegment As CodeSegment

		''' <exclude />
		Public Sub New(ByVal anSegment As CodeSegment)
			mCodeSegment = anSegment
		End Sub

		''' <exclude />
		Public Function Resolve(ByVal aNode As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If aNode Is Nothing Then Throw New ArgumentNullException(Language.App.Message(MessageKeys.Common.AssemblerParameterNotFound, "aInstruction"))

			'PUSH ACC

			'POP	 ACC

			Dim LeftValue As Byte = CByte(aNode.GetLeft().Value And &HFF)
			' Only the low byte is kept, so a value of &H1FF is emitted as &HFF.
			Dim RightValue As Byte = CByte(aNode.GetRight().Value And &HFF)

			Dim Result As Byte()
			Dim fixup As BranchFixup

			If aNode.IsNegated() Then

				' Loads A from direct LeftValue. CJNE A,#RightValue with displacement 0 goes on to the
				' next byte either way and only sets carry when A is below RightValue.
				Result = New Byte() {&HC0, &HE0, &HE5, LeftValue, &HB4, RightValue, &H0, &HD0, &HE0, &H50, 3, 2, 0, 0}
				' Offset 12 is the LJMP address. JNC 3 lets the far jump run only when carry is
				' set.
				fixup = New BranchFixup(BranchKind.BranchKind.Absolute, mCodeSegment.CursorPosition() + 12, aNode.GetPosition())

			Else

				Result = New Byte() {&HC0, &HE0, &HE5, LeftValue, &HB4, RightValue, &H0, &HD0, &HE0, &H40, &H0}
				fixup = New BranchFixup(BranchKind.BranchKind.Relative, mCodeSegment.CursorPosition() + 10, aNode.GetPosition())

			End If

			mCodeSegment.LoadContent(Result)

			Return fixup
		End Function

	End Class
End Namespace
