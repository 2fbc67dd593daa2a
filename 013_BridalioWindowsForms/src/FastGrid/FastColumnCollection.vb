''' <summary>
''' The columns of a FastGrid, left to right.
''' </summary>
Public Class FastColumnCollection
    Implements IEnumerable(Of FastColumn)

    Private ReadOnly m_grid As FastGrid
    Private ReadOnly m_list As New List(Of FastColumn)

    Friend Sub New(ByVal grid As FastGrid)
        m_grid = grid
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return m_list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As FastColumn
        Get
            Return m_list(index)
        End Get
    End Property

    Public Function Add(ByVal column As FastColumn) As FastColumn
        If column Is Nothing Then Throw New ArgumentNullException("column")
        m_list.Add(column)
        column.SetGrid(m_grid)
        m_grid.ColumnsChanged()
        Return column
    End Function

    ''' <summary>
    ''' Appends a column with the header text and width.
    ''' </summary>
    Public Function Add(ByVal text As String, ByVal width As Integer) As FastColumn
        Return Add(New FastColumn(text, width))
    End Function

    Public Sub AddRange(ByVal columns As FastColumn())
        For Each column As FastColumn In columns
            Add(column)
        Next
    End Sub

    Public Function IndexOf(ByVal column As FastColumn) As Integer
        Return m_list.IndexOf(column)
    End Function

    Public Sub Remove(ByVal column As FastColumn)
        If m_list.Remove(column) Then
            column.SetGrid(Nothing)
            m_grid.ColumnsChanged()
        End If
    End Sub

    Public Sub Clear()
        For Each column As FastColumn In m_list
            column.SetGrid(Nothing)
        Next
        m_list.Clear()
        m_grid.ColumnsChanged()
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of FastColumn) Implements IEnumerable(Of FastColumn).GetEnumerator
        Return m_list.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_list.GetEnumerator()
    End Function
End Class
