''' <summary>
''' Element der dynamischen Memory-Liste
''' </summary>
Public Class BxCallGraphMemoryElement
    ''' <summary>
    ''' Both constructors start the set with either a single index or all indices of the given
    ''' set.
    ''' </summary>
    Public FunctionIndicies As New BxIntegerSet
    Public Length As Integer
    Public Sub New(ByVal index As Integer, ByVal length As Integer)
        Me.FunctionIndicies.Add(index)
        Me.Length = length
    End Sub
    Public Sub New(ByVal range As BxIntegerSet, ByVal length As Integer)
        Me.FunctionIndicies.Add(range)
        Me.Length = length
    End Sub
End Class

Public Class BxCallGraphMemoryList
    Inherits LinkedList(Of BxCallGraphMemoryElement)
End Class
