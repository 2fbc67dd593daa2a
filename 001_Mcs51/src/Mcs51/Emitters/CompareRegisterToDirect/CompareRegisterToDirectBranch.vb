Imports Bridalio.Shared
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups

Namespace Mcs51.Emitters.CompareRegisterToDirect
	Friend Class CompareRegisterToDirectBranch
		Implements IResolver

		Private ReadOnly mCodeSegment As CodeSegment

		''' <exclude />
		Public Sub New(ByVal aCodeSegment As CodeSegment)
			mCodeSegment = aCodeSegment
		End Sub

		''' <exclude />
		Public Function Resolve(ByVal aInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If aInstruction Is Nothing Then Throw New ArgumentNullException(Language.App.Message(MessageKeys.Common.AssemblerParameterNotFound, "aInstruction"))

			' Typ 4 gives 232 (&HE8, MOV A,R0).
			Dim Opcode As Byte = CByte(232 + (CInt(aInstruction.GetLeft().Typ) - ExpressionType.R0))
			Dim RightValue As Byte = CByte(aInstruction.GetRight().Value And &HFF)

			Dim Result As Byte()
			Dim fixup As BranchFixup
			If aInstruction.IsNegated() Then

				' A is pushed because MOV A,reg overwrites it. CJNE A,direct with displacement 0
				' only sets carry, and POP ACC leaves carry as it is.
				Result = New Byte() {&HC0, &HE0, Opcode, &HB5, RightValue, &H0, &HD0, &HE0, &H50, 3, 2, 0, 0}
				' Offset 11 is the LJMP address. JNC 3 skips the LJMP unless carry is set.
				fixup = New BranchFixup(BranchKind.BranchKind.Absolute, mCodeSegment.CursorPosition() + 11, aInstruction.GetPosition())

			Else

				Result = New Byte() {&HC0, &HE0, Opcode, &HB5, RightValue, &H0, &HD0, &HE0, &H40, &H0}
				fixup = New BranchFixup(BranchKind.BranchKind.Relative, mCodeSegment.CursorPosition() + 9, aInstruction.GetPosition())

			End If

			mCodeSegment.LoadContent(Result)

			Return fixup
		End Function

	End Class
End Namespace
