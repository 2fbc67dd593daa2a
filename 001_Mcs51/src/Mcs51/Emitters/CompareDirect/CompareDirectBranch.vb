Imports Bridalio.Shared
Imports Bridalio.Parser
Imports Bridalio.MCS51.Assembler
Imports Conditions
Imports BranchFixups

Namespace Mcs51.Emitters.CompareDirect
	Friend Class CompareDirectBranch
		Implements IResolver

		Private ReadOnly mCodeSegment As CodeSegment

		''' <exclude />
		Public Sub New(ByVal aCodeSegment As CodeSegment)
			mCodeSegment = aCodeSegment
		End Sub

		''' <exclude />
		Public Function Resolve(ByVal aInstruction As CompareCondition) As BranchFixup Implements IResolver.Resolve
            If aInstruction Is Nothing Then Throw New ArgumentNullException(Language.App.Message(MessageKeys.Common.AssemblerParameterNotFound, "aInstruction"))

			Dim LeftValue As Byte = CByte(aInstruction.GetLeft().Value And &HFF)
			Dim RightValue As Byte = CByte(aInstruction.GetRight().Value And &HFF)

			Dim Result As Byte()
			Dim fixup As BranchFixup
			If aInstruction.IsNegated() Then

				' CJNE A,direct sets carry when the byte at LeftValue is below the byte at RightValue.
				' POP ACC restores A and keeps that carry.
				Result = New Byte() {&HC0, &HE0, &HE5, LeftValue, &HB5, RightValue, &H0, &HD0, &HE0, &H50, 3, 2, 0, 0}
				fixup = New BranchFixup(BranchKind.BranchKind.Absolute, mCodeSegment.CursorPosition() + 12, aInstruction.GetPosition())

			Else

				Result = New Byte() {&HC0, &HE0, &HE5, LeftValue, &HB5, RightValue, &H0, &HD0, &HE0, &H40, &H0}
				' Offset 10 is the JC displacement byte. Any change to Result must move this
				' offset with it.
				fixup = New BranchFixup(BranchKind.BranchKind.Relative, mCodeSegment.CursorPosition() + 10, aInstruction.GetPosition())

			End If

			' The offsets count from the cursor as it stood before these bytes were loaded.
			mCodeSegment.LoadContent(Result)

			Return fixup
		End Function
	End Class
End Namespace
