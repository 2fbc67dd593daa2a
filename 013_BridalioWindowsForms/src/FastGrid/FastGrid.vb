Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Windows.Forms.Cells
Imports Bridalio.Windows.Forms.Rows

''' <summary>
''' A grid of FastRows drawn by the control itself: column headers, optional row headers, rows
''' with sub-rows shown as a tree, grid lines, selection, in-place cell editing (a click on the
''' focused cell, a double click, F2 or Enter), row drag and drop, Ctrl+V pasting of clipboard
''' rows through ExcelDataPaste and Delete of the selected rows.
''' </summary>
Partial Public Class FastGrid
    Inherits Control

    Private Const IndentWidth As Integer = 16
    Private Const SeparatorGrip As Integer = 3

    Private ReadOnly m_rows As FastRowCollection
    Private ReadOnly m_columns As FastColumnCollection
    Private ReadOnly m_selectedRows As SelectedRowCollection
    Private WithEvents m_vScroll As New VScrollBar()
    Private WithEvents m_hScroll As New HScrollBar()

    Private m_focusedRow As FastRow
    Private m_focusedColumn As Integer
    Private m_anchorRow As FastRow
    Private m_hotRow As FastRow
    Private m_hotColumn As FastColumn
    Private m_pressedColumn As FastColumn

    Private m_updateCount As Integer
    Private m_layoutDirty As Boolean = True
    Private ReadOnly m_visibleRows As New List(Of FastRow)
    Private ReadOnly m_rowTops As New List(Of Integer)
    Private m_treeMode As Boolean
    Private m_firstVisible As Integer
    Private m_hOffset As Integer
    Private m_settingScroll As Boolean

    Private m_readonly As Boolean
    Private m_rowHeaderWidth As Integer = 20
    Private m_rowResizing As Boolean = True
    Private m_showColumnHeaders As Boolean = True
    Private m_showRowHeaders As Boolean = True
    Private m_showTreeLines As Boolean = True
    Private m_showHorizontalGridLines As Boolean = True
    Private m_showVerticalGridLines As Boolean = True
    Private m_hotTracking As Boolean = True
    Private m_imageList As ImageList
    Private m_borderStyle As BorderStyle = BorderStyle.None
    Private m_numberBase As BxNumberBase = BxNumberBase.Hexadecimal
    Private m_selectionMode As FastSelectionMode = FastSelectionMode.FullRow
    Private m_resizeStrategy As FastResizeStrategy = FastResizeStrategy.OuterResize
    Private m_renderer As IFastRenderer = New FastDefaultRenderer()
    Private m_sortColumnIndex As Integer = -1
    Private m_sortOrder As SortOrder = SortOrder.None

    Private m_editor As ICellEditor
    Private m_editOnMouseUp As Boolean
    Private m_resizeColumn As FastColumn
    Private m_resizeNextColumn As FastColumn
    Private m_resizeStartX As Integer
    Private m_resizeStartWidth As Integer
    Private m_resizeNextStartWidth As Integer
    Private m_resizeRow As FastRow
    Private m_resizeStartY As Integer
    Private m_resizeStartHeight As Integer

#Region "Events"
    ''' <summary>
    ''' Raised after an in-place edit has been taken into its cell.
    ''' </summary>
    Public Event CellTextEditFinished As EventHandler(Of CellTextEventArgs)
    Public Event SelectedRowsChanged As EventHandler
    Public Event RowMouseDoubleClick As EventHandler(Of RowMouseEventArgs)
    ''' <summary>
    ''' Raised when ShowHorizontalGridLines, ShowVerticalGridLines or ShowFullGrid change.
    ''' </summary>
    Public Event GridLinesChanged As EventHandler
    ''' <summary>
    ''' Raised through OnUserChangedValue, by rows that report a value the user changed.
    ''' </summary>
    Public Event UserChangedValue As EventHandler(Of FastBinCellValueChangedEventArgs)
    ''' <summary>
    ''' Raised after the user dropped a row into the grid.
    ''' </summary>
    Public Event DroppedRow As EventHandler
    Public Event NumberBaseChanged As EventHandler

    Protected Overridable Sub OnCellTextEditFinished(ByVal e As CellTextEventArgs)
        RaiseEvent CellTextEditFinished(Me, e)
    End Sub

    Protected Overridable Sub OnSelectedRowsChanged(ByVal e As EventArgs)
        RequestRepaint()
        RaiseEvent SelectedRowsChanged(Me, e)
    End Sub

    Protected Overridable Sub OnRowMouseDoubleClick(ByVal e As RowMouseEventArgs)
        RaiseEvent RowMouseDoubleClick(Me, e)
    End Sub

    Protected Overridable Sub OnGridLinesChanged(ByVal e As EventArgs)
        RequestRepaint()
        RaiseEvent GridLinesChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Raises UserChangedValue; public so that rows can report a value the user changed.
    ''' </summary>
    Public Overridable Sub OnUserChangedValue(ByVal e As FastBinCellValueChangedEventArgs)
        RaiseEvent UserChangedValue(Me, e)
    End Sub

    Protected Overridable Sub OnDroppedRow(ByVal e As EventArgs)
        RaiseEvent DroppedRow(Me, e)
    End Sub

    Protected Overridable Sub OnNumberBaseChanged(ByVal e As EventArgs)
        RaiseEvent NumberBaseChanged(Me, e)
    End Sub
#End Region

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
        m_rows = New FastRowCollection(Me)
        m_columns = New FastColumnCollection(Me)
        m_selectedRows = New SelectedRowCollection(Me)
        MyBase.BackColor = SystemColors.Window
        m_vScroll.Visible = False
        m_hScroll.Visible = False
        m_vScroll.Cursor = Cursors.Default
        m_hScroll.Cursor = Cursors.Default
        Controls.Add(m_vScroll)
        Controls.Add(m_hScroll)
    End Sub

    Protected Overrides ReadOnly Property DefaultSize() As Size
        Get
            Return New Size(200, 150)
        End Get
    End Property

#Region "Properties"
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Rows() As FastRowCollection
        Get
            Return m_rows
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Columns() As FastColumnCollection
        Get
            Return m_columns
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property SelectedRows() As SelectedRowCollection
        Get
            Return m_selectedRows
        End Get
    End Property

    ''' <summary>
    ''' The focused row while it is selected, else Nothing.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property SelectedAndFocusedRow() As FastRow
        Get
            If m_focusedRow IsNot Nothing AndAlso m_focusedRow.Grid Is Me AndAlso m_selectedRows.Contains(m_focusedRow) Then
                Return m_focusedRow
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The first row shown; setting a row scrolls it to the top (Nothing leaves the grid as it is).
    ''' </summary>
    <Browsable(False)>
    Public Property TopRow() As FastRow
        Get
            EnsureLayout()
            If m_firstVisible < m_visibleRows.Count Then Return m_visibleRows(m_firstVisible)
            Return Nothing
        End Get
        Set(ByVal value As FastRow)
            If value Is Nothing OrElse value.Grid IsNot Me Then Return
            EnsureLayout()
            Dim index As Integer = m_visibleRows.IndexOf(value)
            If index >= 0 Then SetFirstVisible(index)
        End Set
    End Property

    ''' <summary>
    ''' The column header under the mouse, drawn hot while HotTracking is on.
    ''' </summary>
    <Browsable(False)>
    Public Property HotColumn() As FastColumn
        Get
            Return m_hotColumn
        End Get
        Set(ByVal value As FastColumn)
            If m_hotColumn IsNot value Then
                m_hotColumn = value
                RequestRepaint()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Highlights the row and the column header under the mouse.
    ''' </summary>
    <DefaultValue(True)>
    Public Property HotTracking() As Boolean
        Get
            Return m_hotTracking
        End Get
        Set(ByVal value As Boolean)
            m_hotTracking = value
            If Not value Then
                m_hotRow = Nothing
                m_hotColumn = Nothing
            End If
            RequestRepaint()
        End Set
    End Property

    ''' <summary>
    ''' Images shown by cells and column headers through their ImageIndex.
    ''' </summary>
    Public Property ImageList() As ImageList
        Get
            Return m_imageList
        End Get
        Set(ByVal value As ImageList)
            m_imageList = value
            RowsChanged()
        End Set
    End Property

    ''' <summary>
    ''' A row dragged out of the grid also carries the text of its first cell, so it can be
    ''' dropped into other controls.
    ''' </summary>
    <DefaultValue(False)>
    Public Property NormalDragDrop() As Boolean

    ''' <summary>
    ''' A read-only grid starts no editor and takes no drops, pastes or Delete key.
    ''' </summary>
    <DefaultValue(False)>
    Public Property [Readonly]() As Boolean
        Get
            Return m_readonly
        End Get
        Set(ByVal value As Boolean)
            m_readonly = value
            If value Then EndEdit(False)
        End Set
    End Property

    <DefaultValue(20)>
    Public Property RowHeaderWidth() As Integer
        Get
            Return m_rowHeaderWidth
        End Get
        Set(ByVal value As Integer)
            m_rowHeaderWidth = Math.Max(0, value)
            ColumnsChanged()
        End Set
    End Property

    ''' <summary>
    ''' Lets the user drag the lower edge of a row header to change the row's height.
    ''' </summary>
    <DefaultValue(True)>
    Public Property RowResizing() As Boolean
        Get
            Return m_rowResizing
        End Get
        Set(ByVal value As Boolean)
            m_rowResizing = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowColumnHeaders() As Boolean
        Get
            Return m_showColumnHeaders
        End Get
        Set(ByVal value As Boolean)
            m_showColumnHeaders = value
            ColumnsChanged()
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowRowHeaders() As Boolean
        Get
            Return m_showRowHeaders
        End Get
        Set(ByVal value As Boolean)
            m_showRowHeaders = value
            ColumnsChanged()
        End Set
    End Property

    ''' <summary>
    ''' Draws dotted lines joining sub-rows to their parents.
    ''' </summary>
    <DefaultValue(True)>
    Public Property ShowTreeLines() As Boolean
        Get
            Return m_showTreeLines
        End Get
        Set(ByVal value As Boolean)
            m_showTreeLines = value
            RequestRepaint()
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowHorizontalGridLines() As Boolean
        Get
            Return m_showHorizontalGridLines
        End Get
        Set(ByVal value As Boolean)
            If m_showHorizontalGridLines <> value Then
                m_showHorizontalGridLines = value
                OnGridLinesChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowVerticalGridLines() As Boolean
        Get
            Return m_showVerticalGridLines
        End Get
        Set(ByVal value As Boolean)
            If m_showVerticalGridLines <> value Then
                m_showVerticalGridLines = value
                OnGridLinesChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' True while both horizontal and vertical grid lines are shown; setting it sets both.
    ''' </summary>
    <DefaultValue(True)>
    Public Property ShowFullGrid() As Boolean
        Get
            Return m_showHorizontalGridLines AndAlso m_showVerticalGridLines
        End Get
        Set(ByVal value As Boolean)
            If m_showHorizontalGridLines <> value OrElse m_showVerticalGridLines <> value Then
                m_showHorizontalGridLines = value
                m_showVerticalGridLines = value
                OnGridLinesChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lets the user drag rows and drop them before, behind or into other rows.
    ''' </summary>
    <DefaultValue(False)>
    Public Property UserDragDrop() As Boolean
        Get
            Return m_userDragDrop
        End Get
        Set(ByVal value As Boolean)
            m_userDragDrop = value
            If value Then MyBase.AllowDrop = True
        End Set
    End Property
    Private m_userDragDrop As Boolean

    ''' <summary>
    ''' The area around the mouse-down point that the mouse must leave to start dragging a row;
    ''' empty while no drag is pending.
    ''' </summary>
    Public Property DragBox() As Rectangle

    <DefaultValue(GetType(BorderStyle), "None")>
    Public Property BorderStyle() As BorderStyle
        Get
            Return m_borderStyle
        End Get
        Set(ByVal value As BorderStyle)
            m_borderStyle = value
            ColumnsChanged()
        End Set
    End Property

    ''' <summary>
    ''' Base of every FastIntegerCell in the grid; setting it sets the Base of each and raises
    ''' NumberBaseChanged when it changed.
    ''' </summary>
    Public Property NumberBase() As BxNumberBase
        Get
            Return m_numberBase
        End Get
        Set(ByVal value As BxNumberBase)
            Dim changed As Boolean = m_numberBase <> value
            m_numberBase = value
            BeginUpdate()
            m_rows.ForEach(Sub(row As FastRow)
                               For Each cell As AbstractCell In row.Cells
                                   Dim intCell As FastIntegerCell = TryCast(cell, FastIntegerCell)
                                   If intCell IsNot Nothing Then intCell.Base = value
                               Next
                           End Sub, True)
            EndUpdate()
            If changed Then OnNumberBaseChanged(EventArgs.Empty)
        End Set
    End Property

    <DefaultValue(GetType(FastSelectionMode), "FullRow")>
    Public Property SelectionMode() As FastSelectionMode
        Get
            Return m_selectionMode
        End Get
        Set(ByVal value As FastSelectionMode)
            m_selectionMode = value
            RequestRepaint()
        End Set
    End Property

    ''' <summary>
    ''' OuterResize moves the columns behind a resized one; InnerResize takes the width from the
    ''' next column.
    ''' </summary>
    <DefaultValue(GetType(FastResizeStrategy), "OuterResize")>
    Public Property ResizeStrategy() As FastResizeStrategy
        Get
            Return m_resizeStrategy
        End Get
        Set(ByVal value As FastResizeStrategy)
            m_resizeStrategy = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Renderer() As IFastRenderer
        Get
            Return m_renderer
        End Get
        Set(ByVal value As IFastRenderer)
            m_renderer = If(value, New FastDefaultRenderer())
            RequestRepaint()
        End Set
    End Property

    ''' <summary>
    ''' DragOver while a row is dragged over the grid, else Normal.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property Mode() As BxGridMode
        Get
            Return m_mode
        End Get
    End Property
    Private m_mode As BxGridMode = BxGridMode.Normal

    ''' <summary>
    ''' Column the rows are sorted by (set by a click on a sortable header); -1 sorts by the
    ''' first cell.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property SortColumnIndex() As Integer
        Get
            Return m_sortColumnIndex
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property SortOrder() As SortOrder
        Get
            Return m_sortOrder
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property VerticalScrollbar() As VScrollBar
        Get
            Return m_vScroll
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property HorizontalScrollbar() As HScrollBar
        Get
            Return m_hScroll
        End Get
    End Property

    ''' <summary>
    ''' The editor shown over a cell, Nothing while no cell is edited.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property ActiveEditor() As ICellEditor
        Get
            Return m_editor
        End Get
    End Property

    ''' <summary>
    ''' Height of a row whose Height is -1.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property RowHeight() As Integer
        Get
            Dim h As Integer = Font.Height + 4
            If m_imageList IsNot Nothing Then h = Math.Max(h, m_imageList.ImageSize.Height + 2)
            Return h
        End Get
    End Property
#End Region

#Region "Updates and layout"
    ''' <summary>
    ''' Holds back layout and painting until the matching EndUpdate.
    ''' </summary>
    Public Sub BeginUpdate()
        m_updateCount += 1
    End Sub

    Public Sub EndUpdate()
        If m_updateCount > 0 Then m_updateCount -= 1
        If m_updateCount = 0 Then
            UpdateScrollbars()
            Invalidate()
        End If
    End Sub

    Friend Sub RequestRepaint()
        If m_updateCount = 0 Then Invalidate()
    End Sub

    ''' <summary>
    ''' Rows were added, removed, moved, expanded or resized.
    ''' </summary>
    Friend Sub RowsChanged()
        m_layoutDirty = True
        If m_updateCount = 0 Then
            UpdateScrollbars()
            Invalidate()
        End If
    End Sub

    Friend Sub ColumnsChanged()
        RowsChanged()
    End Sub

    ''' <summary>
    ''' Rows left the grid: they leave the selection, the focus and the editor too.
    ''' </summary>
    Friend Sub RowsRemoved(ByVal rows As IEnumerable(Of FastRow))
        Dim gone As New HashSet(Of FastRow)()
        For Each row As FastRow In rows
            gone.Add(row)
            row.SubRows.ForEach(Sub(r As FastRow) gone.Add(r), True)
        Next
        If m_editor IsNot Nothing AndAlso gone.Contains(m_editor.EditedCell.Row) Then EndEdit(False)
        If gone.Contains(m_focusedRow) Then m_focusedRow = Nothing
        If gone.Contains(m_anchorRow) Then m_anchorRow = Nothing
        If gone.Contains(m_hotRow) Then m_hotRow = Nothing
        If m_selectedRows.RemoveSilent(gone) Then OnSelectedRowsChanged(EventArgs.Empty)
    End Sub

    Private Sub EnsureLayout()
        If Not m_layoutDirty Then Return
        m_layoutDirty = False
        m_visibleRows.Clear()
        m_rowTops.Clear()
        m_treeMode = False
        Dim y As Integer = 0
        Dim defaultHeight As Integer = RowHeight
        Dim stack As New Stack(Of IEnumerator(Of FastRow))()
        stack.Push(m_rows.GetEnumerator())
        While stack.Count > 0
            Dim it As IEnumerator(Of FastRow) = stack.Peek()
            If Not it.MoveNext() Then
                stack.Pop()
                Continue While
            End If
            Dim row As FastRow = it.Current
            m_visibleRows.Add(row)
            m_rowTops.Add(y)
            y += If(row.Height >= 0, row.Height, defaultHeight)
            If row.SubRows.Count > 0 Then
                m_treeMode = True
                If row.Expanded Then stack.Push(row.SubRows.GetEnumerator())
            End If
        End While
        m_rowTops.Add(y)
        Dim x As Integer = RowHeaderAreaWidth
        For Each column As FastColumn In m_columns
            column.X = x
            column.Y = 0
            column.Height = HeaderHeight
            x += column.Width
        Next
        If m_firstVisible > Math.Max(0, m_visibleRows.Count - 1) Then m_firstVisible = Math.Max(0, m_visibleRows.Count - 1)
    End Sub

    Private ReadOnly Property BorderWidth() As Integer
        Get
            Select Case m_borderStyle
                Case Global.System.Windows.Forms.BorderStyle.FixedSingle
                    Return 1
                Case Global.System.Windows.Forms.BorderStyle.Fixed3D
                    Return 2
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    Private ReadOnly Property HeaderHeight() As Integer
        Get
            Return If(m_showColumnHeaders, Font.Height + 8, 0)
        End Get
    End Property

    Private ReadOnly Property RowHeaderAreaWidth() As Integer
        Get
            Return If(m_showRowHeaders, m_rowHeaderWidth, 0)
        End Get
    End Property

    Private ReadOnly Property TotalColumnsWidth() As Integer
        Get
            Return RowHeaderAreaWidth + m_columns.Sum(Function(c) c.Width)
        End Get
    End Property

    ''' <summary>
    ''' The client area inside the border and the scroll bars.
    ''' </summary>
    Private ReadOnly Property ContentBounds() As Rectangle
        Get
            Dim b As Integer = BorderWidth
            Dim r As New Rectangle(b, b, ClientSize.Width - 2 * b, ClientSize.Height - 2 * b)
            If m_vScroll.Visible Then r.Width -= m_vScroll.Width
            If m_hScroll.Visible Then r.Height -= m_hScroll.Height
            r.Width = Math.Max(0, r.Width)
            r.Height = Math.Max(0, r.Height)
            Return r
        End Get
    End Property

    ''' <summary>
    ''' The area the rows are drawn in, below the headers.
    ''' </summary>
    Private ReadOnly Property RowsBounds() As Rectangle
        Get
            Dim c As Rectangle = ContentBounds
            Dim h As Integer = Math.Min(HeaderHeight, c.Height)
            Return New Rectangle(c.Left, c.Top + h, c.Width, c.Height - h)
        End Get
    End Property

    ''' <summary>
    ''' The first visible index that still fills the rows area down to the last row.
    ''' </summary>
    Private Function MaxFirstVisible(ByVal areaHeight As Integer) As Integer
        Dim count As Integer = m_visibleRows.Count
        If count = 0 Then Return 0
        Dim total As Integer = m_rowTops(count)
        Dim index As Integer = count - 1
        While index > 0 AndAlso total - m_rowTops(index - 1) <= areaHeight
            index -= 1
        End While
        Return index
    End Function

    ''' <summary>
    ''' Shows the horizontal scroll bar when the columns are wider than the grid.
    ''' </summary>
    Public Sub UpdateHorizontalScrollbar()
        UpdateScrollbars()
    End Sub

    Private Sub UpdateScrollbars()
        EnsureLayout()
        Dim b As Integer = BorderWidth
        Dim outerWidth As Integer = Math.Max(0, ClientSize.Width - 2 * b)
        Dim outerHeight As Integer = Math.Max(0, ClientSize.Height - 2 * b - HeaderHeight)
        Dim needV As Boolean = False
        Dim needH As Boolean = False
        Dim totalRows As Integer = m_rowTops(m_visibleRows.Count)
        Dim totalWidth As Integer = TotalColumnsWidth
        For pass As Integer = 1 To 2
            Dim w As Integer = outerWidth - If(needV, SystemInformation.VerticalScrollBarWidth, 0)
            Dim h As Integer = outerHeight - If(needH, SystemInformation.HorizontalScrollBarHeight, 0)
            needV = totalRows > h
            needH = totalWidth > w
        Next
        Dim areaWidth As Integer = outerWidth - If(needV, SystemInformation.VerticalScrollBarWidth, 0)
        Dim areaHeight As Integer = outerHeight - If(needH, SystemInformation.HorizontalScrollBarHeight, 0)
        m_settingScroll = True
        Try
            m_vScroll.Bounds = New Rectangle(ClientSize.Width - b - SystemInformation.VerticalScrollBarWidth, b, SystemInformation.VerticalScrollBarWidth, Math.Max(0, ClientSize.Height - 2 * b - If(needH, SystemInformation.HorizontalScrollBarHeight, 0)))
            m_hScroll.Bounds = New Rectangle(b, ClientSize.Height - b - SystemInformation.HorizontalScrollBarHeight, Math.Max(0, ClientSize.Width - 2 * b - If(needV, SystemInformation.VerticalScrollBarWidth, 0)), SystemInformation.HorizontalScrollBarHeight)
            Dim maxFirst As Integer = If(needV, MaxFirstVisible(areaHeight), 0)
            If m_firstVisible > maxFirst Then m_firstVisible = maxFirst
            Dim page As Integer = Math.Max(1, m_visibleRows.Count - maxFirst)
            m_vScroll.Minimum = 0
            m_vScroll.LargeChange = page
            m_vScroll.SmallChange = 1
            m_vScroll.Maximum = maxFirst + page - 1
            m_vScroll.Value = m_firstVisible
            m_vScroll.Visible = needV
            Dim maxOffset As Integer = If(needH, totalWidth - areaWidth, 0)
            If m_hOffset > maxOffset Then m_hOffset = Math.Max(0, maxOffset)
            m_hScroll.Minimum = 0
            m_hScroll.LargeChange = Math.Max(1, areaWidth)
            m_hScroll.SmallChange = 16
            m_hScroll.Maximum = Math.Max(0, totalWidth - 1)
            m_hScroll.Value = m_hOffset
            m_hScroll.Visible = needH
        Finally
            m_settingScroll = False
        End Try
    End Sub

    Private Sub SetFirstVisible(ByVal index As Integer)
        EnsureLayout()
        Dim maxFirst As Integer = MaxFirstVisible(RowsBounds.Height)
        index = Math.Max(0, Math.Min(index, maxFirst))
        If index <> m_firstVisible Then
            EndEdit(True)
            m_firstVisible = index
            m_settingScroll = True
            Try
                If index <= m_vScroll.Maximum Then m_vScroll.Value = index
            Finally
                m_settingScroll = False
            End Try
            Invalidate()
        End If
    End Sub

    Private Sub VScroll_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_vScroll.ValueChanged
        If m_settingScroll Then Return
        EndEdit(True)
        m_firstVisible = m_vScroll.Value
        Invalidate()
    End Sub

    Private Sub HScroll_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_hScroll.ValueChanged
        If m_settingScroll Then Return
        EndEdit(True)
        m_hOffset = m_hScroll.Value
        Invalidate()
    End Sub

    ''' <summary>
    ''' Expands the parents of row and scrolls it into view.
    ''' </summary>
    Public Sub EnsureVisible(ByVal row As FastRow)
        If row Is Nothing OrElse row.Grid IsNot Me Then Return
        Dim p As FastRow = row.ParentRow
        While p IsNot Nothing
            p.Expanded = True
            p = p.ParentRow
        End While
        EnsureLayout()
        Dim index As Integer = m_visibleRows.IndexOf(row)
        If index < 0 Then Return
        If index < m_firstVisible Then
            SetFirstVisible(index)
        Else
            Dim areaHeight As Integer = RowsBounds.Height
            Dim first As Integer = m_firstVisible
            While first < index AndAlso m_rowTops(index + 1) - m_rowTops(first) > areaHeight
                first += 1
            End While
            SetFirstVisible(first)
        End If
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        EndEdit(True)
        UpdateScrollbars()
        Invalidate()
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
        MyBase.OnFontChanged(e)
        RowsChanged()
    End Sub
#End Region

#Region "Geometry"
    Private Enum HitArea
        None
        Header
        HeaderSeparator
        RowHeader
        RowSeparator
        ExpandButton
        Cell
        RowBlank
    End Enum

    Private Structure HitInfo
        Public Area As HitArea
        Public Row As FastRow
        Public VisibleIndex As Integer
        Public ColumnIndex As Integer
    End Structure

    ''' <summary>
    ''' Left edge of a column in client coordinates.
    ''' </summary>
    Private Function ColumnLeft(ByVal column As FastColumn) As Integer
        Return ContentBounds.Left + column.X - m_hOffset
    End Function

    ''' <summary>
    ''' Client top of a visible row, or Integer.MinValue when it is scrolled away above.
    ''' </summary>
    Private Function RowTop(ByVal visibleIndex As Integer) As Integer
        Return RowsBounds.Top + m_rowTops(visibleIndex) - m_rowTops(m_firstVisible)
    End Function

    Private Function RowIndent(ByVal row As FastRow) As Integer
        Return row.Level * IndentWidth + If(m_treeMode, IndentWidth, 0)
    End Function

    Private Function HitTest(ByVal pt As Point) As HitInfo
        EnsureLayout()
        Dim hit As New HitInfo With {.Area = HitArea.None, .VisibleIndex = -1, .ColumnIndex = -1}
        Dim content As Rectangle = ContentBounds
        If Not content.Contains(pt) Then Return hit
        For i As Integer = 0 To m_columns.Count - 1
            Dim left As Integer = ColumnLeft(m_columns(i))
            If pt.X >= left AndAlso pt.X < left + m_columns(i).Width Then
                hit.ColumnIndex = i
                Exit For
            End If
        Next
        If pt.Y < RowsBounds.Top Then
            hit.Area = HitArea.Header
            For i As Integer = 0 To m_columns.Count - 1
                Dim right As Integer = ColumnLeft(m_columns(i)) + m_columns(i).Width
                If Math.Abs(pt.X - right) <= SeparatorGrip Then
                    hit.Area = HitArea.HeaderSeparator
                    hit.ColumnIndex = i
                End If
            Next
            Return hit
        End If
        For index As Integer = m_firstVisible To m_visibleRows.Count - 1
            Dim top As Integer = RowTop(index)
            If top > content.Bottom Then Exit For
            Dim bottom As Integer = RowTop(index + 1)
            If pt.Y >= top AndAlso pt.Y < bottom Then
                Dim row As FastRow = m_visibleRows(index)
                hit.Row = row
                hit.VisibleIndex = index
                If m_showRowHeaders AndAlso pt.X < content.Left + m_rowHeaderWidth Then
                    hit.Area = If(m_rowResizing AndAlso bottom - pt.Y <= SeparatorGrip, HitArea.RowSeparator, HitArea.RowHeader)
                    hit.ColumnIndex = -1
                ElseIf hit.ColumnIndex = 0 AndAlso row.SubRows.Count > 0 AndAlso m_columns.Count > 0 Then
                    Dim buttonLeft As Integer = ColumnLeft(m_columns(0)) + row.Level * IndentWidth
                    hit.Area = If(pt.X >= buttonLeft AndAlso pt.X < buttonLeft + IndentWidth, HitArea.ExpandButton, HitArea.Cell)
                Else
                    hit.Area = If(hit.ColumnIndex >= 0 AndAlso hit.ColumnIndex < row.Cells.Count, HitArea.Cell, HitArea.RowBlank)
                End If
                Return hit
            End If
        Next
        Return hit
    End Function

    ''' <summary>
    ''' Client bounds of the text part of a cell (behind indent and image), where the editor goes.
    ''' </summary>
    Private Function CellTextBounds(ByVal visibleIndex As Integer, ByVal columnIndex As Integer) As Rectangle
        Dim row As FastRow = m_visibleRows(visibleIndex)
        Dim column As FastColumn = m_columns(columnIndex)
        Dim left As Integer = ColumnLeft(column)
        Dim width As Integer = column.Width
        If columnIndex = 0 Then
            Dim indent As Integer = RowIndent(row)
            left += indent
            width -= indent
        End If
        If columnIndex < row.Cells.Count Then
            Dim imageWidth As Integer = row.Cells(columnIndex).ImageWidth(m_imageList)
            left += imageWidth
            width -= imageWidth
        End If
        Dim top As Integer = RowTop(visibleIndex)
        Return New Rectangle(left, top, Math.Max(0, width), RowTop(visibleIndex + 1) - top)
    End Function
#End Region

#Region "Painting"
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        EnsureLayout()
        Dim g As Graphics = e.Graphics
        g.Clear(BackColor)
        Dim content As Rectangle = ContentBounds
        Dim rowsArea As Rectangle = RowsBounds
        Dim active As Boolean = ContainsFocus

        Dim oldClip As Region = g.Clip
        g.SetClip(rowsArea, CombineMode.Intersect)
        Dim totalRight As Integer = content.Left + TotalColumnsWidth - m_hOffset
        For index As Integer = m_firstVisible To m_visibleRows.Count - 1
            Dim top As Integer = RowTop(index)
            If top >= rowsArea.Bottom Then Exit For
            PaintRow(g, index, top, RowTop(index + 1) - top, active)
        Next
        If m_showVerticalGridLines Then
            Dim rowsBottom As Integer = If(m_visibleRows.Count = 0, rowsArea.Top, Math.Min(rowsArea.Bottom, RowTop(m_visibleRows.Count)))
            For Each column As FastColumn In m_columns
                Dim x As Integer = ColumnLeft(column) + column.Width - 1
                g.DrawLine(SystemPens.ControlLight, x, rowsArea.Top, x, rowsBottom - 1)
            Next
        End If
        If m_mode = BxGridMode.DragOver AndAlso m_dropValid Then PaintDropMarker(g)
        g.Clip = oldClip

        If m_showColumnHeaders Then PaintHeaders(g, content)
        PaintBorder(g)
        MyBase.OnPaint(e)
    End Sub

    Private Sub PaintRow(ByVal g As Graphics, ByVal index As Integer, ByVal top As Integer, ByVal height As Integer, ByVal active As Boolean)
        Dim row As FastRow = m_visibleRows(index)
        Dim content As Rectangle = ContentBounds
        Dim cellsLeft As Integer = content.Left + RowHeaderAreaWidth - m_hOffset
        Dim cellsRight As Integer = content.Left + TotalColumnsWidth - m_hOffset
        Dim rowRect As New Rectangle(cellsLeft, top, Math.Max(0, cellsRight - cellsLeft), height)

        If Not row.BackgroundColor.IsEmpty Then
            Using b As New SolidBrush(row.BackgroundColor)
                g.FillRectangle(b, rowRect)
            End Using
        End If
        If m_hotTracking AndAlso row Is m_hotRow AndAlso m_mode = BxGridMode.Normal Then
            Using b As New SolidBrush(Color.FromArgb(40, SystemColors.Highlight))
                g.FillRectangle(b, rowRect)
            End Using
        End If

        Dim selected As Boolean = m_selectedRows.Contains(row)
        Dim highlight As Rectangle = Rectangle.Empty
        If selected AndAlso m_columns.Count > 0 Then
            Dim firstText As Rectangle = CellTextBounds(index, 0)
            Select Case m_selectionMode
                Case FastSelectionMode.FullRow
                    highlight = rowRect
                Case FastSelectionMode.NearFullFow
                    highlight = Rectangle.FromLTRB(firstText.Left, top, rowRect.Right, top + height)
                Case FastSelectionMode.ExplorerLike
                    Dim textWidth As Integer = If(row.Cells.Count > 0, TextRenderer.MeasureText(row.Cells(0).Text, Font).Width, 0)
                    highlight = New Rectangle(firstText.Left, top, Math.Min(firstText.Width, textWidth + 2), height)
                Case FastSelectionMode.FullCell
                    Dim col As Integer = Math.Max(0, Math.Min(m_focusedColumn, m_columns.Count - 1))
                    highlight = CellTextBounds(index, col)
            End Select
            Using b As New SolidBrush(If(active, SystemColors.Highlight, SystemColors.ControlLight))
                g.FillRectangle(b, highlight)
            End Using
        End If

        For col As Integer = 0 To Math.Min(m_columns.Count, row.Cells.Count) - 1
            Dim column As FastColumn = m_columns(col)
            Dim left As Integer = ColumnLeft(column)
            If left > content.Right OrElse left + column.Width < content.Left Then Continue For
            Dim cellBounds As Rectangle = CellTextBounds(index, col)
            Dim imageLeft As Integer = cellBounds.Left - row.Cells(col).ImageWidth(m_imageList)
            cellBounds = New Rectangle(imageLeft, cellBounds.Top, cellBounds.Right - imageLeft, cellBounds.Height)
            Dim fore As Color = ForeColor
            If selected AndAlso active AndAlso highlight.IntersectsWith(cellBounds) AndAlso highlight.Left <= cellBounds.Left + 2 Then fore = SystemColors.HighlightText
            Dim saved As Region = g.Clip
            g.SetClip(New Rectangle(left, top, column.Width, height), CombineMode.Intersect)
            row.Cells(col).Draw(g, Rectangle.Inflate(cellBounds, -2, 0), Font, fore, m_imageList)
            g.Clip = saved
        Next

        If m_columns.Count > 0 AndAlso m_treeMode Then
            Dim treeLeft As Integer = ColumnLeft(m_columns(0))
            If m_showTreeLines Then PaintTreeLines(g, row, treeLeft, top, height)
            If row.SubRows.Count > 0 Then
                m_renderer.DrawExpandButton(g, New Rectangle(treeLeft + row.Level * IndentWidth, top, IndentWidth, height), row.Expanded)
            End If
        End If

        If m_showHorizontalGridLines Then
            g.DrawLine(SystemPens.ControlLight, rowRect.Left, top + height - 1, rowRect.Right - 1, top + height - 1)
        End If
        If m_showRowHeaders AndAlso m_rowHeaderWidth > 0 Then
            Dim header As New Rectangle(content.Left, top, m_rowHeaderWidth, height)
            g.FillRectangle(SystemBrushes.Control, header)
            g.DrawLine(SystemPens.ControlDark, header.Right - 1, header.Top, header.Right - 1, header.Bottom - 1)
            g.DrawLine(SystemPens.ControlDark, header.Left, header.Bottom - 1, header.Right - 1, header.Bottom - 1)
            If row Is m_focusedRow Then
                Dim cy As Integer = top + height \ 2
                Dim cx As Integer = header.Left + header.Width \ 2 - 2
                g.FillPolygon(SystemBrushes.ControlText, New Point() {New Point(cx, cy - 4), New Point(cx + 4, cy), New Point(cx, cy + 4)})
            End If
        End If
        If active AndAlso row Is m_focusedRow AndAlso Not highlight.IsEmpty AndAlso m_editor Is Nothing Then
            ControlPaint.DrawFocusRectangle(g, highlight)
        End If
    End Sub

    Private Sub PaintTreeLines(ByVal g As Graphics, ByVal row As FastRow, ByVal treeLeft As Integer, ByVal top As Integer, ByVal height As Integer)
        Using pen As New Pen(SystemColors.GrayText)
            pen.DashStyle = DashStyle.Dot
            Dim level As Integer = row.Level
            Dim mid As Integer = top + height \ 2
            Dim x As Integer = treeLeft + level * IndentWidth + IndentWidth \ 2
            Dim isFirstTop As Boolean = row.ParentRow Is Nothing AndAlso m_rows.IndexOf(row) = 0
            g.DrawLine(pen, x, If(isFirstTop, mid, top), x, If(row.NextRow IsNot Nothing, top + height, mid))
            g.DrawLine(pen, x, mid, x + IndentWidth \ 2, mid)
            Dim ancestor As FastRow = row.ParentRow
            Dim ancestorLevel As Integer = level - 1
            While ancestor IsNot Nothing
                If ancestor.NextRow IsNot Nothing Then
                    Dim ax As Integer = treeLeft + ancestorLevel * IndentWidth + IndentWidth \ 2
                    g.DrawLine(pen, ax, top, ax, top + height)
                End If
                ancestor = ancestor.ParentRow
                ancestorLevel -= 1
            End While
        End Using
    End Sub

    Private Sub PaintHeaders(ByVal g As Graphics, ByVal content As Rectangle)
        Dim headerRect As New Rectangle(content.Left, content.Top, content.Width, Math.Min(HeaderHeight, content.Height))
        Dim oldClip As Region = g.Clip
        g.SetClip(headerRect, CombineMode.Intersect)
        m_renderer.DrawColumnHeaderBackground(g, headerRect, BxState.Normal, False, False)
        For i As Integer = 0 To m_columns.Count - 1
            Dim column As FastColumn = m_columns(i)
            Dim bounds As New Rectangle(ColumnLeft(column), headerRect.Top, column.Width, headerRect.Height)
            If bounds.Right < headerRect.Left OrElse bounds.Left > headerRect.Right Then Continue For
            Dim state As BxState = BxState.Normal
            If Not Enabled Then state = state Or BxState.Disabled
            If m_hotTracking AndAlso column Is m_hotColumn Then state = state Or BxState.Hot
            If column Is m_pressedColumn Then state = state Or BxState.Pressed
            m_renderer.DrawColumnHeaderBackground(g, bounds, state, i > 0, True)
            m_renderer.DrawColumnHeader(g, column, bounds, state, If(i = m_sortColumnIndex, m_sortOrder, SortOrder.None))
        Next
        If m_showRowHeaders AndAlso m_rowHeaderWidth > 0 Then
            m_renderer.DrawColumnHeaderBackground(g, New Rectangle(headerRect.Left, headerRect.Top, m_rowHeaderWidth, headerRect.Height), BxState.Normal, False, True)
        End If
        g.Clip = oldClip
    End Sub

    Private Sub PaintBorder(ByVal g As Graphics)
        Select Case m_borderStyle
            Case Global.System.Windows.Forms.BorderStyle.FixedSingle
                ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            Case Global.System.Windows.Forms.BorderStyle.Fixed3D
                ControlPaint.DrawBorder3D(g, ClientRectangle, Border3DStyle.Sunken)
        End Select
    End Sub
#End Region

#Region "Selection and editing"
    Private Sub SetFocusedRow(ByVal row As FastRow)
        m_focusedRow = row
        m_anchorRow = row
        RequestRepaint()
    End Sub

    ''' <summary>
    ''' Opens the in-place editor on cell of row, or on the first editable cell shown when cell
    ''' is Nothing. False when the grid is read-only or the cell cannot be edited.
    ''' </summary>
    Public Function StartEditor(ByVal row As FastRow, ByVal cell As AbstractCell) As Boolean
        If m_readonly OrElse row Is Nothing OrElse row.Grid IsNot Me Then Return False
        If cell Is Nothing Then
            For i As Integer = 0 To Math.Min(row.Cells.Count, m_columns.Count) - 1
                If Not row.Cells(i).Readonly Then
                    cell = row.Cells(i)
                    Exit For
                End If
            Next
        End If
        If cell Is Nothing OrElse cell.Row IsNot row OrElse cell.Readonly Then Return False
        Dim columnIndex As Integer = row.Cells.IndexOf(cell)
        If columnIndex >= m_columns.Count Then Return False
        EndEdit(True)
        EnsureVisible(row)
        EnsureLayout()
        Dim visibleIndex As Integer = m_visibleRows.IndexOf(row)
        If visibleIndex < 0 Then Return False
        Dim editor As ICellEditor = cell.CreateEditor()
        If editor Is Nothing Then Return False
        Dim ctl As Control = CType(editor, Control)
        ctl.Font = Font
        ctl.Bounds = CellTextBounds(visibleIndex, columnIndex)
        m_focusedColumn = columnIndex
        m_editor = editor
        Controls.Add(ctl)
        ctl.BringToFront()
        ctl.Focus()
        Dim box As TextBox = TryCast(ctl, TextBox)
        If box IsNot Nothing Then box.SelectAll()
        Invalidate()
        Return True
    End Function

    ''' <summary>
    ''' Closes the editor; with commit its text goes into the cell and CellTextEditFinished is
    ''' raised.
    ''' </summary>
    Public Sub EndEdit(ByVal commit As Boolean)
        If m_editor Is Nothing Then Return
        Dim editor As ICellEditor = m_editor
        m_editor = Nothing
        Dim cell As AbstractCell = editor.EditedCell
        Dim ctl As Control = CType(editor, Control)
        Dim hadFocus As Boolean = ctl.ContainsFocus
        If commit Then cell.CommitEditor(editor)
        ctl.Visible = False
        Controls.Remove(ctl)
        If IsHandleCreated AndAlso Not IsDisposed Then
            BeginInvoke(New MethodInvoker(AddressOf editor.Dispose))
        Else
            editor.Dispose()
        End If
        If hadFocus Then Me.Focus()
        If commit Then OnCellTextEditFinished(New CellTextEventArgs(cell))
        RequestRepaint()
    End Sub

    ''' <summary>
    ''' Removes the selected rows that are not Undeletable (with their sub-rows).
    ''' </summary>
    Public Sub Delete()
        Dim victims As List(Of FastRow) = m_selectedRows.Where(Function(r) Not r.Undeletable).ToList()
        BeginUpdate()
        For Each row As FastRow In victims
            Dim owner As FastRowCollection = row.OwnerCollection
            If owner IsNot Nothing Then owner.Remove(row)
        Next
        EndUpdate()
    End Sub

    Private Sub SortBy(ByVal columnIndex As Integer)
        If m_sortColumnIndex = columnIndex AndAlso m_sortOrder = SortOrder.Ascending Then
            m_sortOrder = SortOrder.Descending
        Else
            m_sortOrder = SortOrder.Ascending
        End If
        m_sortColumnIndex = columnIndex
        m_rows.Sort()
    End Sub

    ''' <summary>
    ''' Moves the focus to a visible row; with extend the selection runs from the anchor row.
    ''' </summary>
    Private Sub MoveFocusTo(ByVal visibleIndex As Integer, ByVal extend As Boolean)
        EnsureLayout()
        If m_visibleRows.Count = 0 Then Return
        visibleIndex = Math.Max(0, Math.Min(visibleIndex, m_visibleRows.Count - 1))
        Dim row As FastRow = m_visibleRows(visibleIndex)
        If extend AndAlso m_anchorRow IsNot Nothing AndAlso m_visibleRows.Contains(m_anchorRow) Then
            Dim a As Integer = m_visibleRows.IndexOf(m_anchorRow)
            Dim anchor As FastRow = m_anchorRow
            m_selectedRows.SetRange(m_visibleRows.GetRange(Math.Min(a, visibleIndex), Math.Abs(a - visibleIndex) + 1))
            m_focusedRow = row
            m_anchorRow = anchor
            EnsureVisible(row)
        Else
            m_selectedRows.SetSingleSelectionOn(row)
        End If
    End Sub
#End Region

#Region "Mouse"
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        EndEdit(True)
        If Not Focused AndAlso CanFocus Then Focus()
        m_editOnMouseUp = False
        Dim hit As HitInfo = HitTest(e.Location)
        Select Case hit.Area
            Case HitArea.HeaderSeparator
                If e.Button = MouseButtons.Left Then
                    m_resizeColumn = m_columns(hit.ColumnIndex)
                    m_resizeStartX = e.X
                    m_resizeStartWidth = m_resizeColumn.Width
                    m_resizeNextColumn = If(m_resizeStrategy = FastResizeStrategy.InnerResize AndAlso hit.ColumnIndex + 1 < m_columns.Count, m_columns(hit.ColumnIndex + 1), Nothing)
                    m_resizeNextStartWidth = If(m_resizeNextColumn Is Nothing, 0, m_resizeNextColumn.Width)
                End If
            Case HitArea.Header
                If e.Button = MouseButtons.Left AndAlso hit.ColumnIndex >= 0 Then
                    m_pressedColumn = m_columns(hit.ColumnIndex)
                    Invalidate()
                End If
            Case HitArea.RowSeparator
                If e.Button = MouseButtons.Left Then
                    m_resizeRow = hit.Row
                    m_resizeStartY = e.Y
                    m_resizeStartHeight = RowTop(hit.VisibleIndex + 1) - RowTop(hit.VisibleIndex)
                End If
            Case HitArea.ExpandButton
                hit.Row.Expanded = Not hit.Row.Expanded
            Case HitArea.Cell, HitArea.RowHeader, HitArea.RowBlank
                Dim row As FastRow = hit.Row
                Dim wasFocusedCell As Boolean = row Is m_focusedRow AndAlso m_selectedRows.Count = 1 AndAlso m_selectedRows.Contains(row) AndAlso hit.ColumnIndex = m_focusedColumn
                Dim modifiers As Keys = Control.ModifierKeys
                If e.Button = MouseButtons.Right AndAlso m_selectedRows.Contains(row) Then
                    m_focusedRow = row
                ElseIf (modifiers And Keys.Control) = Keys.Control Then
                    If m_selectedRows.Contains(row) Then m_selectedRows.Remove(row) Else m_selectedRows.Add(row)
                    SetFocusedRow(row)
                ElseIf (modifiers And Keys.Shift) = Keys.Shift Then
                    MoveFocusTo(hit.VisibleIndex, True)
                Else
                    m_selectedRows.SetSingleSelectionOn(row)
                End If
                If hit.ColumnIndex >= 0 Then m_focusedColumn = hit.ColumnIndex
                m_editOnMouseUp = e.Button = MouseButtons.Left AndAlso e.Clicks = 1 AndAlso wasFocusedCell AndAlso hit.Area = HitArea.Cell AndAlso modifiers = Keys.None
                If e.Button = MouseButtons.Left AndAlso m_userDragDrop AndAlso row.AllowDrag Then
                    m_dragRow = row
                    Dim sz As Size = SystemInformation.DragSize
                    DragBox = New Rectangle(e.X - sz.Width \ 2, e.Y - sz.Height \ 2, sz.Width, sz.Height)
                End If
                RequestRepaint()
            Case Else
                If e.Button = MouseButtons.Left Then m_selectedRows.Clear()
        End Select
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If m_resizeColumn IsNot Nothing Then
            Dim delta As Integer = e.X - m_resizeStartX
            If m_resizeNextColumn IsNot Nothing Then
                delta = Math.Max(4 - m_resizeStartWidth, Math.Min(delta, m_resizeNextStartWidth - 4))
                m_resizeNextColumn.Width = m_resizeNextStartWidth - delta
            End If
            m_resizeColumn.Width = Math.Max(4, m_resizeStartWidth + delta)
            Return
        End If
        If m_resizeRow IsNot Nothing Then
            m_resizeRow.Height = Math.Max(4, m_resizeStartHeight + e.Y - m_resizeStartY)
            Return
        End If
        If m_dragRow IsNot Nothing AndAlso e.Button = MouseButtons.Left AndAlso Not DragBox.IsEmpty AndAlso Not DragBox.Contains(e.Location) Then
            m_editOnMouseUp = False
            StartRowDrag()
            Return
        End If
        If e.Button = MouseButtons.None Then
            Dim hit As HitInfo = HitTest(e.Location)
            Select Case hit.Area
                Case HitArea.HeaderSeparator
                    Cursor = Cursors.VSplit
                Case HitArea.RowSeparator
                    Cursor = Cursors.HSplit
                Case Else
                    Cursor = Cursors.Default
            End Select
            If m_hotTracking Then
                Dim hotRow As FastRow = If(hit.Area = HitArea.Header OrElse hit.Area = HitArea.HeaderSeparator, Nothing, hit.Row)
                Dim hotColumn As FastColumn = If(hit.Area = HitArea.Header AndAlso hit.ColumnIndex >= 0, m_columns(hit.ColumnIndex), Nothing)
                If hotRow IsNot m_hotRow OrElse hotColumn IsNot m_hotColumn Then
                    m_hotRow = hotRow
                    m_hotColumn = hotColumn
                    Invalidate()
                End If
            End If
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        Dim hit As HitInfo = HitTest(e.Location)
        If m_resizeColumn IsNot Nothing OrElse m_resizeRow IsNot Nothing Then
            m_resizeColumn = Nothing
            m_resizeNextColumn = Nothing
            m_resizeRow = Nothing
            UpdateScrollbars()
        ElseIf m_pressedColumn IsNot Nothing Then
            Dim pressed As FastColumn = m_pressedColumn
            m_pressedColumn = Nothing
            If hit.Area = HitArea.Header AndAlso hit.ColumnIndex >= 0 AndAlso m_columns(hit.ColumnIndex) Is pressed AndAlso pressed.IsSortable Then
                SortBy(hit.ColumnIndex)
            End If
            Invalidate()
        ElseIf m_editOnMouseUp Then
            m_editOnMouseUp = False
            If hit.Area = HitArea.Cell AndAlso hit.Row Is m_focusedRow AndAlso hit.ColumnIndex = m_focusedColumn Then
                StartEditor(hit.Row, hit.Row.Cells(hit.ColumnIndex))
            End If
        End If
        m_dragRow = Nothing
        DragBox = Rectangle.Empty
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        m_editOnMouseUp = False
        Dim hit As HitInfo = HitTest(e.Location)
        If hit.Area <> HitArea.Cell AndAlso hit.Area <> HitArea.RowBlank Then Return
        Dim cell As AbstractCell = If(hit.Area = HitArea.Cell, hit.Row.Cells(hit.ColumnIndex), Nothing)
        OnRowMouseDoubleClick(New RowMouseEventArgs(hit.Row, cell, e))
        If e.Button <> MouseButtons.Left Then Return
        If cell IsNot Nothing AndAlso Not cell.Readonly AndAlso Not m_readonly Then
            StartEditor(hit.Row, cell)
        ElseIf hit.Row.SubRows.Count > 0 AndAlso hit.Row.Grid Is Me Then
            hit.Row.Expanded = Not hit.Row.Expanded
        End If
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        SetFirstVisible(m_firstVisible - Math.Sign(e.Delta) * SystemInformation.MouseWheelScrollLines)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        If m_hotRow IsNot Nothing OrElse m_hotColumn IsNot Nothing Then
            m_hotRow = Nothing
            m_hotColumn = Nothing
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        MyBase.OnLostFocus(e)
        Invalidate()
    End Sub
#End Region

#Region "Keyboard"
    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown, Keys.Enter
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.Handled OrElse m_editor IsNot Nothing Then Return
        EnsureLayout()
        Dim current As Integer = If(m_focusedRow Is Nothing, -1, m_visibleRows.IndexOf(m_focusedRow))
        Dim page As Integer = Math.Max(1, RowsBounds.Height \ Math.Max(1, RowHeight))
        e.Handled = True
        Select Case e.KeyCode
            Case Keys.Up
                MoveFocusTo(current - 1, e.Shift)
            Case Keys.Down
                MoveFocusTo(current + 1, e.Shift)
            Case Keys.PageUp
                MoveFocusTo(current - page, e.Shift)
            Case Keys.PageDown
                MoveFocusTo(current + page, e.Shift)
            Case Keys.Home
                MoveFocusTo(0, e.Shift)
            Case Keys.End
                MoveFocusTo(m_visibleRows.Count - 1, e.Shift)
            Case Keys.Left
                If m_selectionMode = FastSelectionMode.FullCell Then
                    m_focusedColumn = Math.Max(0, m_focusedColumn - 1)
                    Invalidate()
                ElseIf m_focusedRow IsNot Nothing AndAlso m_focusedRow.Expanded AndAlso m_focusedRow.SubRows.Count > 0 Then
                    m_focusedRow.Expanded = False
                ElseIf m_focusedRow IsNot Nothing AndAlso m_focusedRow.ParentRow IsNot Nothing Then
                    m_selectedRows.SetSingleSelectionOn(m_focusedRow.ParentRow)
                End If
            Case Keys.Right
                If m_selectionMode = FastSelectionMode.FullCell Then
                    m_focusedColumn = Math.Min(Math.Max(0, m_columns.Count - 1), m_focusedColumn + 1)
                    Invalidate()
                ElseIf m_focusedRow IsNot Nothing AndAlso m_focusedRow.SubRows.Count > 0 Then
                    m_focusedRow.Expanded = True
                End If
            Case Keys.F2, Keys.Enter
                If m_focusedRow IsNot Nothing Then
                    Dim cell As AbstractCell = Nothing
                    If m_focusedColumn >= 0 AndAlso m_focusedColumn < m_focusedRow.Cells.Count AndAlso Not m_focusedRow.Cells(m_focusedColumn).Readonly Then
                        cell = m_focusedRow.Cells(m_focusedColumn)
                    End If
                    StartEditor(m_focusedRow, cell)
                End If
            Case Keys.Delete
                If Not m_readonly Then Delete()
            Case Keys.V
                If e.Control AndAlso Not m_readonly Then
                    ExcelDataPaste.PasteExcelData(Me)
                Else
                    e.Handled = False
                End If
            Case Else
                e.Handled = False
        End Select
    End Sub
#End Region

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then EndEdit(False)
        MyBase.Dispose(disposing)
    End Sub

End Class
