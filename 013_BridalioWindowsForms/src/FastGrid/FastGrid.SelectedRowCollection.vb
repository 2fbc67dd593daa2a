Imports Bridalio.Windows.Forms.Rows

Partial Public Class FastGrid

    ''' <summary>
    ''' The selected rows of a grid, in the order they were selected. Changes raise the grid's
    ''' SelectedRowsChanged, except ClearSilent.
    ''' </summary>
    Public Class SelectedRowCollection
        Implements IEnumerable(Of FastRow)

        Private ReadOnly m_grid As FastGrid
        Private ReadOnly m_list As New List(Of FastRow)

        Friend Sub New(ByVal grid As FastGrid)
            m_grid = grid
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return m_list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As FastRow
            Get
                Return m_list(index)
            End Get
        End Property

        Public Function Contains(ByVal row As FastRow) As Boolean
            Return m_list.Contains(row)
        End Function

        ''' <summary>
        ''' Selects row alone and makes it the focused row.
        ''' </summary>
        Public Sub SetSingleSelectionOn(ByVal row As FastRow)
            m_list.Clear()
            If row IsNot Nothing Then m_list.Add(row)
            m_grid.SetFocusedRow(row)
            m_grid.EnsureVisible(row)
            m_grid.OnSelectedRowsChanged(EventArgs.Empty)
        End Sub

        Public Sub Add(ByVal row As FastRow)
            If row Is Nothing OrElse m_list.Contains(row) Then Return
            m_list.Add(row)
            m_grid.OnSelectedRowsChanged(EventArgs.Empty)
        End Sub

        Public Sub Remove(ByVal row As FastRow)
            If m_list.Remove(row) Then m_grid.OnSelectedRowsChanged(EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Selects the rows in the list, replacing the selection.
        ''' </summary>
        Friend Sub SetRange(ByVal rows As IEnumerable(Of FastRow))
            m_list.Clear()
            m_list.AddRange(rows)
            m_grid.OnSelectedRowsChanged(EventArgs.Empty)
        End Sub

        Public Sub Clear()
            If m_list.Count = 0 Then Return
            m_list.Clear()
            m_grid.OnSelectedRowsChanged(EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Empties the selection without raising SelectedRowsChanged.
        ''' </summary>
        Public Sub ClearSilent()
            m_list.Clear()
            m_grid.RequestRepaint()
        End Sub

        ''' <summary>
        ''' Drops rows that left the grid; True when one of them was selected.
        ''' </summary>
        Friend Function RemoveSilent(ByVal rows As IEnumerable(Of FastRow)) As Boolean
            Dim gone As New HashSet(Of FastRow)(rows)
            Return m_list.RemoveAll(Function(r) gone.Contains(r)) > 0
        End Function

        Public Function GetEnumerator() As IEnumerator(Of FastRow) Implements IEnumerable(Of FastRow).GetEnumerator
            Return m_list.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_list.GetEnumerator()
        End Function
    End Class

End Class
