Imports Bridalio.Shared
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups

Namespace Mcs51.Emitters.SetCarryRegister
	Friend Class SetCarryRegisterBranch
		Implements IResolver

		Private ReadOnly mCodeSegment As CodeSegment

		''' <exclude />
		Public Sub New(ByVal aCodeSegment As CodeSegment)
			mCodeSegment = aCodeSegment
		End Sub

		''' <exclude />
		Public Function Resolve(ByVal aInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If aInstruction Is Nothing Then Throw New ArgumentNullException(Language.App.Message(MessageKeys.Common.AssemblerParameterNotFound, "aInstruction"))

			' Typ 4 gives 152 (&H98, SUBB A,R0).
			Dim Opcode2 As Byte = CByte(152 + (CInt(aInstruction.GetRight().Typ) - ExpressionType.R0))

			Dim Result As Byte()
			Dim fixup As BranchFixup
			If aInstruction.IsNegated() Then

				' SETB C makes SUBB compute A - reg - 1, so carry means A <= reg. For example, A 5
				' with reg 5 gives -1 and borrows, while A 6 gives 0.
				Result = New Byte() {&HC0, &HE0, &HD3, Opcode2, &HD0, &HE0, &H50, 3, 2, 0, 0}
				' Offset 9 is the LJMP address bytes.
				fixup = New BranchFixup(BranchKind.BranchKind.Absolute, mCodeSegment.CursorPosition() + 9, aInstruction.GetPosition())

			Else

				Result = New Byte() {&HC0, &HE0, &HD3, Opcode2, &HD0, &HE0, &H40, &H0}
				fixup = New BranchFixup(BranchKind.BranchKind.Relative, mCodeSegment.CursorPosition() + 7, aInstruction.GetPosition())

			End If

			mCodeSegment.LoadContent(Result)

			Return fixup
		End Function

	End Class
End Namespace
