Imports Bridalio.Windows.Forms.Rows

Partial Public Class FastGrid

    ''' <summary>
    ''' The rows of a grid (FastGrid.Rows) or the sub-rows of a row (FastRow.SubRows). Every
    ''' change is shown by the grid at once, unless it is between BeginUpdate and EndUpdate.
    ''' </summary>
    Public Class FastRowCollection
        Implements IEnumerable(Of FastRow)

        Private ReadOnly m_list As New List(Of FastRow)
        Private ReadOnly m_grid As FastGrid
        Private ReadOnly m_parentRow As FastRow
        Private m_sortable As Boolean = True

        Friend Sub New(ByVal grid As FastGrid)
            m_grid = grid
        End Sub

        Friend Sub New(ByVal parentRow As FastRow)
            m_parentRow = parentRow
        End Sub

        ''' <summary>
        ''' The grid showing these rows; Nothing for sub-rows of a row in no grid.
        ''' </summary>
        Public ReadOnly Property Grid() As FastGrid
            Get
                If m_parentRow IsNot Nothing Then Return m_parentRow.Grid
                Return m_grid
            End Get
        End Property

        ''' <summary>
        ''' The row owning these sub-rows; Nothing for a grid's top-level rows.
        ''' </summary>
        Public ReadOnly Property ParentRow() As FastRow
            Get
                Return m_parentRow
            End Get
        End Property

        ''' <summary>
        ''' False keeps these rows in their order when the grid is sorted.
        ''' </summary>
        Public Property Sortable() As Boolean
            Get
                Return m_sortable
            End Get
            Set(ByVal value As Boolean)
                m_sortable = value
            End Set
        End Property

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

        Public Function Add(ByVal row As FastRow) As FastRow
            Insert(m_list.Count, row)
            Return row
        End Function

        ''' <summary>
        ''' Appends a row of one text cell showing the image imageIndex (-1 for none).
        ''' </summary>
        Public Function Add(ByVal text As String, ByVal imageIndex As Integer) As FastRow
            Dim row As New FastRow()
            Dim cell As New Cells.FastTextCell(text)
            cell.ImageIndex = imageIndex
            row.Cells.Add(cell)
            Return Add(row)
        End Function

        ''' <summary>
        ''' Inserts a row at index; a row still in another collection leaves it first.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal row As FastRow)
            If row Is Nothing Then Throw New ArgumentNullException("row")
            If row.IsSelfOrAncestorOf(m_parentRow) Then Throw New ArgumentException("A row cannot be added below itself.", "row")
            If row.OwnerCollection IsNot Nothing Then
                Dim old As FastRowCollection = row.OwnerCollection
                Dim oldIndex As Integer = old.IndexOf(row)
                old.RemoveAt(oldIndex)
                If old Is Me AndAlso oldIndex < index Then index -= 1
            End If
            m_list.Insert(index, row)
            row.SetOwner(Me)
            Changed()
        End Sub

        Public Function IndexOf(ByVal row As FastRow) As Integer
            Return m_list.IndexOf(row)
        End Function

        Public Function Contains(ByVal row As FastRow) As Boolean
            Return m_list.Contains(row)
        End Function

        Public Sub Remove(ByVal row As FastRow)
            Dim index As Integer = m_list.IndexOf(row)
            If index >= 0 Then RemoveAt(index)
        End Sub

        Public Sub RemoveAt(ByVal index As Integer)
            Dim row As FastRow = m_list(index)
            Dim g As FastGrid = Me.Grid
            m_list.RemoveAt(index)
            row.SetOwner(Nothing)
            If g IsNot Nothing Then g.RowsRemoved(New FastRow() {row})
            Changed()
        End Sub

        Public Sub Clear()
            If m_list.Count = 0 Then Return
            Dim removed As FastRow() = m_list.ToArray()
            Dim g As FastGrid = Me.Grid
            m_list.Clear()
            For Each row As FastRow In removed
                row.SetOwner(Nothing)
            Next
            If g IsNot Nothing Then g.RowsRemoved(removed)
            Changed()
        End Sub

        ''' <summary>
        ''' Sorts these rows by FastRow.CompareTo, and the sub-rows of each, leaving out
        ''' collections that are not Sortable. The sort is stable.
        ''' </summary>
        Public Sub Sort()
            SortRecursive()
            Changed()
        End Sub

        Private Sub SortRecursive()
            If m_sortable AndAlso m_list.Count > 1 Then
                Dim sorted As List(Of FastRow) = m_list.Select(Function(r, i) New KeyValuePair(Of Integer, FastRow)(i, r)) _
                    .OrderBy(Function(p) p.Value, Comparer(Of FastRow).Create(Function(a, b) a.CompareTo(b))) _
                    .ThenBy(Function(p) p.Key).Select(Function(p) p.Value).ToList()
                m_list.Clear()
                m_list.AddRange(sorted)
            End If
            For Each row As FastRow In m_list
                row.SubRows.SortRecursive()
            Next
        End Sub

        ''' <summary>
        ''' Walks these rows and all their sub-rows, each row before its sub-rows.
        ''' </summary>
        Public Function GetFastRowIterator() As IEnumerator
            Return Flatten(Me, False).ToList().GetEnumerator()
        End Function

        ''' <summary>
        ''' Every row of type T among these rows and their sub-rows; with onlyVisible, sub-rows of
        ''' collapsed rows are left out.
        ''' </summary>
        Public Function GetAllRows(Of T As FastRow)(ByVal onlyVisible As Boolean) As T()
            Return Flatten(Me, onlyVisible).OfType(Of T)().ToArray()
        End Function

        ''' <summary>
        ''' Calls action for each of these rows and, with recursive, for all their sub-rows.
        ''' </summary>
        Public Sub ForEach(ByVal action As Action(Of FastRow), ByVal recursive As Boolean)
            For Each row As FastRow In If(recursive, Flatten(Me, False), m_list).ToList()
                action(row)
            Next
        End Sub

        ''' <summary>
        ''' Calls action for each row of type T, as ForEach.
        ''' </summary>
        Public Sub ForEach(Of T As FastRow)(ByVal action As Action(Of T), ByVal recursive As Boolean)
            For Each row As T In If(recursive, Flatten(Me, False), m_list).OfType(Of T)().ToList()
                action(row)
            Next
        End Sub

        Private Shared Iterator Function Flatten(ByVal rows As FastRowCollection, ByVal onlyVisible As Boolean) As IEnumerable(Of FastRow)
            For Each row As FastRow In rows.m_list
                Yield row
                If Not onlyVisible OrElse row.Expanded Then
                    For Each child As FastRow In Flatten(row.SubRows, onlyVisible)
                        Yield child
                    Next
                End If
            Next
        End Function

        Private Sub Changed()
            Dim g As FastGrid = Me.Grid
            If g IsNot Nothing Then g.RowsChanged()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of FastRow) Implements IEnumerable(Of FastRow).GetEnumerator
            Return m_list.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_list.GetEnumerator()
        End Function
    End Class

End Class
