Imports System.Drawing
Imports Bridalio.Windows.Forms.Cells

Namespace Rows

    ''' <summary>
    ''' One row of a FastGrid: its cells in column order and its sub-rows, which the grid shows
    ''' indented below it while the row is Expanded. Rows are ordered by CompareTo when their
    ''' collection is sorted.
    ''' </summary>
    Public Class FastRow
        Implements IComparable, ICloneable

        Private ReadOnly m_cells As FastCellCollection
        Private ReadOnly m_subRows As FastGrid.FastRowCollection
        Private m_owner As FastGrid.FastRowCollection
        Private m_expanded As Boolean
        Private m_backgroundColor As Color = Color.Empty
        Private m_height As Integer = -1

        Public Sub New()
            m_cells = New FastCellCollection(Me)
            m_subRows = New FastGrid.FastRowCollection(Me)
            Me.AllowDrag = True
            Me.AllowDrop = True
            Me.AllowsDropBeforeOrBehindMe = True
        End Sub

#Region "Structure"
        Public ReadOnly Property Cells() As FastCellCollection
            Get
                Return m_cells
            End Get
        End Property

        Public ReadOnly Property SubRows() As FastGrid.FastRowCollection
            Get
                Return m_subRows
            End Get
        End Property

        ''' <summary>
        ''' The collection holding this row, Nothing while it is in none.
        ''' </summary>
        Public ReadOnly Property OwnerCollection() As FastGrid.FastRowCollection
            Get
                Return m_owner
            End Get
        End Property

        Friend Sub SetOwner(ByVal owner As FastGrid.FastRowCollection)
            m_owner = owner
        End Sub

        ''' <summary>
        ''' The row whose SubRows hold this row; Nothing for a top-level row.
        ''' </summary>
        Public ReadOnly Property ParentRow() As FastRow
            Get
                If m_owner Is Nothing Then Return Nothing
                Return m_owner.ParentRow
            End Get
        End Property

        ''' <summary>
        ''' The next row of the same collection; Nothing for the last one.
        ''' </summary>
        Public ReadOnly Property NextRow() As FastRow
            Get
                If m_owner Is Nothing Then Return Nothing
                Dim index As Integer = m_owner.IndexOf(Me)
                If index < 0 OrElse index + 1 >= m_owner.Count Then Return Nothing
                Return m_owner(index + 1)
            End Get
        End Property

        ''' <summary>
        ''' The grid showing this row, Nothing while the row (or a parent) is in no grid.
        ''' </summary>
        Public ReadOnly Property Grid() As FastGrid
            Get
                If m_owner Is Nothing Then Return Nothing
                Return m_owner.Grid
            End Get
        End Property

        ''' <summary>
        ''' Nesting depth; 0 for a top-level row.
        ''' </summary>
        Public ReadOnly Property Level() As Integer
            Get
                Dim depth As Integer = 0
                Dim p As FastRow = Me.ParentRow
                While p IsNot Nothing
                    depth += 1
                    p = p.ParentRow
                End While
                Return depth
            End Get
        End Property

        ''' <summary>
        ''' True when row is this row or one of its parents.
        ''' </summary>
        Public Function IsSelfOrAncestorOf(ByVal row As FastRow) As Boolean
            Dim r As FastRow = row
            While r IsNot Nothing
                If r Is Me Then Return True
                r = r.ParentRow
            End While
            Return False
        End Function
#End Region

#Region "Appearance and state"
        ''' <summary>
        ''' Shows the sub-rows below this row.
        ''' </summary>
        Public Property Expanded() As Boolean
            Get
                Return m_expanded
            End Get
            Set(ByVal value As Boolean)
                If m_expanded <> value Then
                    m_expanded = value
                    Dim g As FastGrid = Me.Grid
                    If g IsNot Nothing Then g.RowsChanged()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Background of the row; Color.Empty takes the grid's BackColor.
        ''' </summary>
        Public Property BackgroundColor() As Color
            Get
                Return m_backgroundColor
            End Get
            Set(ByVal value As Color)
                m_backgroundColor = value
                Dim g As FastGrid = Me.Grid
                If g IsNot Nothing Then g.RequestRepaint()
            End Set
        End Property

        ''' <summary>
        ''' Height in pixels; -1 takes the grid's row height.
        ''' </summary>
        Public Property Height() As Integer
            Get
                Return m_height
            End Get
            Set(ByVal value As Integer)
                m_height = value
                Dim g As FastGrid = Me.Grid
                If g IsNot Nothing Then g.RowsChanged()
            End Set
        End Property

        ''' <summary>
        ''' True while the row is in its grid's selection.
        ''' </summary>
        Public ReadOnly Property Selected() As Boolean
            Get
                Dim g As FastGrid = Me.Grid
                Return g IsNot Nothing AndAlso g.SelectedRows.Contains(Me)
            End Get
        End Property

        Public Property Tag() As Object

        ''' <summary>
        ''' An undeletable row stays when the grid deletes its selection.
        ''' </summary>
        Public Property Undeletable() As Boolean

        ''' <summary>
        ''' The user may drag this row to another place.
        ''' </summary>
        Public Property AllowDrag() As Boolean

        ''' <summary>
        ''' A dragged row may be dropped onto this row (as set by AllowsDropToSubrows and
        ''' AllowsDropBeforeOrBehindMe).
        ''' </summary>
        Public Property AllowDrop() As Boolean

        ''' <summary>
        ''' A dragged row may be dropped into this row's SubRows.
        ''' </summary>
        Public Property AllowsDropToSubrows() As Boolean

        ''' <summary>
        ''' A dragged row may be dropped before or behind this row, into its collection.
        ''' </summary>
        Public Property AllowsDropBeforeOrBehindMe() As Boolean
#End Region

        ''' <summary>
        ''' Starts the grid's in-place editor on cell, or on the first editable cell of this row
        ''' when cell is Nothing.
        ''' </summary>
        Public Function StartEditor(ByVal cell As AbstractCell) As Boolean
            Dim g As FastGrid = Me.Grid
            If g Is Nothing Then Return False
            Return g.StartEditor(Me, cell)
        End Function

        ''' <summary>
        ''' Orders rows by the cell in the grid's sort column (the first cell without a grid), in
        ''' the grid's sort order.
        ''' </summary>
        Public Overridable Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Dim other As FastRow = TryCast(obj, FastRow)
            If other Is Nothing Then Return 0
            Dim column As Integer = 0
            Dim descending As Boolean = False
            Dim g As FastGrid = If(Me.Grid, other.Grid)
            If g IsNot Nothing AndAlso g.SortColumnIndex >= 0 Then
                column = g.SortColumnIndex
                descending = g.SortOrder = Global.System.Windows.Forms.SortOrder.Descending
            End If
            Dim mine As AbstractCell = If(column < m_cells.Count, m_cells(column), Nothing)
            Dim theirs As AbstractCell = If(column < other.m_cells.Count, other.m_cells(column), Nothing)
            Dim result As Integer
            If mine Is Nothing Then
                result = If(theirs Is Nothing, 0, -1)
            Else
                result = mine.CompareTo(theirs)
            End If
            Return If(descending, -result, result)
        End Function

        ''' <summary>
        ''' A copy of the row with copies of its cells and sub-rows, in no collection.
        ''' </summary>
        Public Overridable Function Clone() As Object Implements ICloneable.Clone
            Dim c As New FastRow()
            For Each cell As AbstractCell In m_cells
                c.Cells.Add(CType(cell.Clone(), AbstractCell))
            Next
            For Each child As FastRow In m_subRows
                c.SubRows.Add(CType(child.Clone(), FastRow))
            Next
            c.m_expanded = m_expanded
            c.m_backgroundColor = m_backgroundColor
            c.m_height = m_height
            c.Tag = Tag
            c.Undeletable = Undeletable
            c.AllowDrag = AllowDrag
            c.AllowDrop = AllowDrop
            c.AllowsDropToSubrows = AllowsDropToSubrows
            c.AllowsDropBeforeOrBehindMe = AllowsDropBeforeOrBehindMe
            Return c
        End Function
    End Class

End Namespace
