Imports Bridalio.MCS51.Assembler

Namespace Bridalio.Progstudio
''' <summary>
''' Enthält die Informationen zu einer aufgerufenen Funktion
''' </summary>	
Public Class BxStackFrame

	''' <summary>Zugriff auf die Entwicklungsumgebung</summary>
	Public ReadOnly Property ProgStudio() As BxProgStudio

	''' <summary>Liste aller Argumente dieser Funktion</summary>
	Public ReadOnly Property Arguments() As BxExpressions


	''' <summary>Collection aller Stackeinträge</summary>
	Public ReadOnly Property Collection() As BxStackFrames = New StackFrameCollection()

	''' <summary>Funktionsname</summary>
	Public ReadOnly Property FunktionName() As String

	''' <summary>Elternknoten</summary>
	Public ReadOnly Property Parent() As BxStackFrame

	''' <summary>Liste aller Localen Variablen der Funktion</summary>
	Public ReadOnly Property Locals() As BxExpressions

	''' <summary>Modulname</summary>
	Public ReadOnly Property [Module]() As String

	''' <summary>
	''' List-backed implementation of BxStackFrames. It offers only enumeration and has no members
	''' for adding frames.
	''' </summary>
	Private Class StackFrameCollection
		Implements BxStackFrames

		Private _items As New List(Of BxStackFrame)()

		Public Function GetEnumerator() As IEnumerator(Of BxStackFrame) Implements IEnumerable(Of BxStackFrame).GetEnumerator
			Return _items.GetEnumerator()
		End Function

		''' <summary>
		''' The non-generic IEnumerable counterpart returns the same list enumerator.
		''' </summary>
		Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
			Return _items.GetEnumerator()
		End Function
	End Class

End Class
End Namespace
