Public Class BxIntegerSet
Implements IEnumerable
	' Summary:
	'     Initializes a new instance that is empty.
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Values stay unique and keep insertion order until Sort is called. Each Add or Remove scans
	''' the list, so bulk calls take quadratic time.
	''' </summary>
	Private mlsItems As New List(Of Integer)


	' Summary:
	'     Adds a value to the list
	'
	' Parameters:
	'   value:
	'     The value to be added to the list
	Public Sub Add(ByVal value As Integer)
		' A value already present is ignored, which keeps every value unique.
		If Not mlsItems.Contains(value) Then mlsItems.Add(value)
	End Sub
	Public Sub Add(ByVal range As Collections.Generic.IList(Of Integer))
		For Each i As Integer In range
			Add(i)
		Next
	End Sub

	Public Sub Add(ByVal value As BxIntegerSet)
		For Each i As Integer In value.mlsItems
			Add(i)
		Next
		
	End Sub

	' Summary:
	'     Removes a value from the list.
	Public Sub Remove(ByVal value As Integer)
		' A missing value is ignored. Because values are unique, removing the first match removes
		' the only one.
		If mlsItems.Contains(value) Then mlsItems.Remove(value)

	End Sub


	Public Sub Sort()
		mlsItems.Sort()
	End Sub


	Public Sub Remove(ByVal range As Collections.Generic.IList(Of Integer))
		For Each i As Integer In range
			Remove(i)
		Next
	End Sub

	Public Sub Remove(ByVal range As BxIntegerSet)
		For Each i As Integer In range
			Remove(i)
		Next
	End Sub
	' Summary:
	'     Gets the number of elements contained in the list.
	Public ReadOnly Property Count As Integer
		Get
			Return mlsItems.Count
		End Get
	End Property

	' Summary:
	'     Gets the element at the specified index.
	'
	' Parameters:
	'   index:
	'     The zero-based index of the element to get.
	Default Public ReadOnly Property Item(ByVal index As Integer) As Integer
		Get
			Return mlsItems(index)
		End Get
	End Property

	' Summary:
	'     Removes all elements from the list.
	Public Sub Clear()
		Me.mlsItems.Clear()
	End Sub

	' Summary:
	'     Determines whether an element is in the list
	'
	' Parameters:
	'   item:
	'     The object to locate in the list.
	'
	' Returns:
	'     true if item is found in the list; otherwise, false.
	Public Function Contains(ByVal item As Integer) As Boolean
		Return Me.mlsItems.Contains(item)
	End Function

	''' <summary>
	''' An empty set always counts as contained.
	''' </summary>
	Public Function Contains(ByVal value As BxIntegerSet) As Boolean
		For Each j As Integer In value
			If Not mlsItems.Contains(j) Then Return False
		Next
		Return True
	End Function

	Public Shared Function Union(ByVal set1 As BxIntegerSet, ByVal set2 As Integer) As BxIntegerSet
		Dim r As New BxIntegerSet
		r.Add(set1)
		r.Add(set2)
		Return r
	End Function

	''' <summary>
	''' The result lists set1's values first, then any new values from set2. For example, {3, 1} and
	''' {1, 2} give {3, 1, 2}. Neither input is changed.
	''' </summary>
	Public Shared Function Union(ByVal set1 As BxIntegerSet, ByVal set2 As BxIntegerSet) As BxIntegerSet
		Dim r As New BxIntegerSet
		r.Add(set1)
		r.Add(set2)
		Return r
	End Function

	Public Shared Function Union(ByVal set1 As Integer, ByVal set2 As BxIntegerSet) As BxIntegerSet
		Dim r As New BxIntegerSet
		r.Add(set1)
		r.Add(set2)
		Return r
	End Function

	' Summary:
	'     Returns the enumerator to iterate through the list
	'
	' Returns:
	'     The System.Collections.Generic.List<T> enumerator
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		Return mlsItems.GetEnumerator
	End Function

	Private Function SharedToString(ByVal v As Integer) As String
		If v < 0 Then
			Return "-Ln"
		Else
			Return v.ToString
		End If
	End Function

	''' <summary>
	''' Prints {Ln3, Ln7} for 3 and 7 in list order, and {} when empty.
	''' </summary>
	Public Overrides Function ToString() As String
		Dim sb As New Text.StringBuilder
		sb.Append("{")

		If mlsItems.Count > 0 Then
			sb.Append("Ln" & mlsItems(0))
		End If
		For i As Integer = 1 To mlsItems.Count - 1
			sb.Append(", Ln" & mlsItems(i))
		Next

		sb.Append("}")
		Return sb.ToString
	End Function


End Class
