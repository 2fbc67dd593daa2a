Imports Bridalio.Shared
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups

Namespace Mcs51.Emitters.SubtractIndirect
	Friend Class SubtractIndirectBranch
		Implements IResolver

		Private ReadOnly mCodeSegment As CodeSegment

		''' <exclude />
		Public Sub New(ByVal aCodeSegment As CodeSegment)
			mCodeSegment = aCodeSegment
		End Sub

		''' <exclude />
		Public Function Resolve(ByVal aInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If aInstruction Is Nothing Then Throw New ArgumentNullException(Language.App.Message(MessageKeys.Common.AssemblerParameterNotFound, "aInstruction"))

			' Typ 4 gives 232 (&HE8, MOV A,R0). A sum above 255 makes CByte throw.
			Dim Opcode As Byte = CByte(232 + (CInt(aInstruction.GetLeft().Typ) - ExpressionType.R0))
			' Typ 20 gives 150 (&H96, SUBB A,@R0).
			Dim Opcode2 As Byte = CByte(150 + (CInt(aInstruction.GetRight().Typ) - ExpressionType.AtR0))

			Dim Result As Byte()
			Dim fixup As BranchFixup
			If aInstruction.IsNegated() Then

				' CLR C stops a stale carry from being subtracted, and POP ACC leaves the borrow
				' in carry. JNC 3 hops over the LJMP unless carry is set.
				Result = New Byte() {&HC0, &HE0, &HC3, Opcode, Opcode2, &HD0, &HE0, &H50, 3, 2, 0, 0}
				' Offset 10 is where the LJMP address bytes sit in Result.
				fixup = New BranchFixup(BranchKind.BranchKind.Absolute, mCodeSegment.CursorPosition() + 10, aInstruction.GetPosition())

			Else

				Result = New Byte() {&HC0, &HE0, &HC3, Opcode, Opcode2, &HD0, &HE0, &H40, 0}
				fixup = New BranchFixup(BranchKind.BranchKind.Relative, mCodeSegment.CursorPosition() + 8, aInstruction.GetPosition())

			End If

			mCodeSegment.LoadContent(Result)

			Return fixup
		End Function
	End Class
End Namespace
