Imports Bridalio.Shared
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups

Namespace Mcs51.Emitters.CompareRegister
	Friend Class CompareRegisterBranch
		Implements IResolver

		Private ReadOnly mCodeSegment As CodeSegment

		''' <exclude />
		Public Sub New(ByVal aCodeSegment As CodeSegment)
			mCodeSegment = aCodeSegment
		End Sub

		''' <exclude />
		Public Function Resolve(ByVal aInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If aInstruction Is Nothing Then Throw New ArgumentNullException(Language.App.Message(MessageKeys.Common.AssemblerParameterNotFound, "aInstruction"))

			' Typ 4 gives 184 (&HB8, CJNE R0,#data,rel).
			Dim Opcode As Byte = CByte(184 + (CInt(aInstruction.GetLeft().Typ) - ExpressionType.R0))
			Dim RightValue As Byte = CByte(aInstruction.GetRight().Value And &HFF)

			Dim Result As Byte()
			Dim fixup As BranchFixup
			If aInstruction.IsNegated() Then

				' When unequal, CJNE jumps 2 to JNC. When equal, SJMP 5 goes past the end. Only a
				' register below RightValue reaches the LJMP. A is never touched, so nothing is
				' pushed.
				Result = New Byte() {Opcode, RightValue, 2, &H80, 5, &H50, 3, 2, &H0, &H0}
				fixup = New BranchFixup(BranchKind.BranchKind.Absolute, mCodeSegment.CursorPosition() + 8, aInstruction.GetPosition())

			Else

				' Same layout, where SJMP 2 skips the JC on equality. Offset 6 is the JC
				' displacement.
				Result = New Byte() {Opcode, RightValue, 2, &H80, 2, &H40, &H0}
				fixup = New BranchFixup(BranchKind.BranchKind.Relative, mCodeSegment.CursorPosition() + 6, aInstruction.GetPosition())

			End If

			mCodeSegment.LoadContent(Result)

			Return fixup
		End Function
	End Class
End Namespace
