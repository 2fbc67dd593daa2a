Imports Bridalio.Windows.Forms.Rows

Namespace Cells

    ''' <summary>
    ''' The cells of one FastRow, in column order.
    ''' </summary>
    Public Class FastCellCollection
        Implements IEnumerable(Of AbstractCell)

        Private ReadOnly m_row As FastRow
        Private ReadOnly m_list As New List(Of AbstractCell)

        Friend Sub New(ByVal row As FastRow)
            m_row = row
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return m_list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As AbstractCell
            Get
                Return m_list(index)
            End Get
        End Property

        ''' <summary>
        ''' Appends a cell; a cell taken from another row leaves that row.
        ''' </summary>
        Public Function Add(ByVal cell As AbstractCell) As AbstractCell
            Insert(m_list.Count, cell)
            Return cell
        End Function

        ''' <summary>
        ''' Appends a text cell with the given text.
        ''' </summary>
        Public Function Add(ByVal text As String, ByVal [readonly] As Boolean) As FastTextCell
            Dim cell As New FastTextCell(text)
            cell.Readonly = [readonly]
            Add(cell)
            Return cell
        End Function

        Public Sub AddRange(ByVal cells As AbstractCell())
            For Each cell As AbstractCell In cells
                Add(cell)
            Next
        End Sub

        Public Sub Insert(ByVal index As Integer, ByVal cell As AbstractCell)
            If cell Is Nothing Then Throw New ArgumentNullException("cell")
            If cell.Row IsNot Nothing Then cell.Row.Cells.Remove(cell)
            m_list.Insert(index, cell)
            cell.SetRow(m_row)
            Changed()
        End Sub

        Public Function IndexOf(ByVal cell As AbstractCell) As Integer
            Return m_list.IndexOf(cell)
        End Function

        Public Function Contains(ByVal cell As AbstractCell) As Boolean
            Return m_list.Contains(cell)
        End Function

        Public Sub Remove(ByVal cell As AbstractCell)
            Dim index As Integer = m_list.IndexOf(cell)
            If index >= 0 Then RemoveAt(index)
        End Sub

        Public Sub RemoveAt(ByVal index As Integer)
            Dim cell As AbstractCell = m_list(index)
            m_list.RemoveAt(index)
            cell.SetRow(Nothing)
            Changed()
        End Sub

        Public Sub Clear()
            For Each cell As AbstractCell In m_list
                cell.SetRow(Nothing)
            Next
            m_list.Clear()
            Changed()
        End Sub

        Private Sub Changed()
            Dim g As FastGrid = m_row.Grid
            If g IsNot Nothing Then g.RequestRepaint()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of AbstractCell) Implements IEnumerable(Of AbstractCell).GetEnumerator
            Return m_list.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_list.GetEnumerator()
        End Function
    End Class

End Namespace
