Imports Bridalio.MCS51.Assembler

Namespace Bridalio.Progstudio
''' <summary>
''' Ein Ausdruck(Debuggingausdruck) aus der Aufzählung
''' </summary>
''' <remarks>Es köennen in Struct undUnion mehrere Member enthalten sein.</remarks>
Public Class BxExpression


	''' <summary>Liste aller Elementmember insofern es ein StructUnion oder Class-Ausdruck ist</summary>
	Public ReadOnly Property Collection() As BxExpressions = New ExpressionCollection()

	''' <summary>Liste aller Datenmember insofern es ein StructUnion oder Class-Ausdruck ist</summary>
	Public ReadOnly Property DataMembers() As BxExpressions = New ExpressionCollection()

	''' <summary>Gültig oder Ungültiges Symbol bzw. Variable wurde nicht gefunden</summary>
	Public ReadOnly Property IsValidValue() As Boolean

	''' <summary>Bezeichner des Ausdruckes</summary>
	Public ReadOnly Property Name() As String

	''' <summary>Übergeordneter Ausdruck</summary>
	Public ReadOnly Property Parent() As BxExpression

	''' <summary>Symbolzugehörigkeit</summary>
	Public ReadOnly Property Type() As String

	''' <summary>Wert des Ausdruckes oder Fehlermeldungstext</summary>
	Public ReadOnly Property Value() As String

	''' <summary>
	''' List-backed implementation of BxExpressions. It exposes only enumeration, so entries cannot
	''' be added through the interface.
	''' </summary>
	Private Class ExpressionCollection
		Implements BxExpressions

		Private _items As New List(Of BxExpression)()

		Public Function GetEnumerator() As IEnumerator(Of BxExpression) Implements IEnumerable(Of BxExpression).GetEnumerator
			Return _items.GetEnumerator()
		End Function

		''' <summary>
		''' The non-generic enumerator required by IEnumerable returns the same list enumerator as
		''' the generic one.
		''' </summary>
		Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
			Return _items.GetEnumerator()
		End Function
	End Class

End Class
End Namespace
