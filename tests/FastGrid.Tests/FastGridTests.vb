Imports System.Reflection
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Windows.Forms
Imports Bridalio.Windows.Forms.Cells
Imports Bridalio.Windows.Forms.Rows
Imports Xunit

Public Class FastGridTests

    ''' <summary>
    ''' Paints the grid through its own OnPaint and passes mouse and keys to it as the user would.
    ''' </summary>
    Private Class TestGrid
        Inherits FastGrid

        Public Function Render() As Bitmap
            Dim bmp As New Bitmap(ClientSize.Width, ClientSize.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                OnPaint(New PaintEventArgs(g, ClientRectangle))
            End Using
            Return bmp
        End Function

        Public Sub DoubleClickAt(ByVal x As Integer, ByVal y As Integer)
            OnMouseDoubleClick(New MouseEventArgs(MouseButtons.Left, 2, x, y, 0))
        End Sub

        Public Sub Press(ByVal keyData As Keys)
            OnKeyDown(New KeyEventArgs(keyData))
        End Sub

        Public Sub Drop(ByVal row As FastRow, ByVal x As Integer, ByVal y As Integer)
            Dim data As New DataObject()
            data.SetData("Bridalio.Windows.Forms.Rows.FastRow", row)
            Dim screen As Point = PointToScreen(New Point(x, y))
            OnDragDrop(New DragEventArgs(data, 0, screen.X, screen.Y, DragDropEffects.Move, DragDropEffects.Move))
        End Sub
    End Class

    ' No headers, borders or grid lines: row i covers y = 20 * i to 20 * i + 19, columns are 50 wide.
    Private Shared Function NewGrid(ByVal columns As Integer) As TestGrid
        Dim grid As New TestGrid()
        grid.Size = New Size(50 * columns, 100)
        grid.ShowColumnHeaders = False
        grid.ShowRowHeaders = False
        grid.ShowFullGrid = False
        grid.HotTracking = False
        For i As Integer = 1 To columns
            grid.Columns.Add("c" & i, 50)
        Next
        Return grid
    End Function

    Private Shared Function NewRow(ByVal ParamArray cells As AbstractCell()) As FastRow
        Dim row As New FastRow()
        row.Cells.AddRange(cells)
        row.Height = 20
        Return row
    End Function

    Private Shared Function ColoredRow(ByVal color As Color) As FastRow
        Dim row As FastRow = NewRow(New FastTextCell())
        row.BackgroundColor = color
        Return row
    End Function

    ' Colour drawn at x = 40 and each y.
    Private Shared Function ColorsAt(ByVal grid As TestGrid, ByVal ParamArray ys As Integer()) As Integer()
        Dim bmp = grid.Render()
        Return ys.Select(Function(y) bmp.GetPixel(40, y).ToArgb()).ToArray()
    End Function

    Private Shared Sub PressOnEditor(ByVal editor As ICellEditor, ByVal key As Keys)
        Dim onKeyDown As MethodInfo = GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic)
        onKeyDown.Invoke(editor, New Object() {New KeyEventArgs(key)})
    End Sub

    <Fact>
    Public Sub UserEditOfIntegerCell_RaisesValueChangedWithTheNewValue()
        Dim grid = NewGrid(2)
        Dim cell As New FastIntegerCell(FastIntegerCell.WordDataLength._8Bit) With {.Base = BxNumberBase.Hexadecimal, .Value = 1}
        grid.Rows.Add(NewRow(New FastTextCell("R0") With {.Readonly = True}, cell))
        Dim changes As New List(Of FastBinCellValueChangedEventArgs)
        Dim finished As New List(Of AbstractCell)
        AddHandler cell.ValueChanged, Sub(s, e) changes.Add(e)
        AddHandler grid.CellTextEditFinished, Sub(s, e) finished.Add(e.Cell)

        ' The read-only name cell opens no editor; the value cell does, showing its hex text.
        grid.DoubleClickAt(25, 10)
        Assert.Null(grid.ActiveEditor)
        grid.DoubleClickAt(75, 10)
        Dim editor = grid.ActiveEditor
        Assert.Same(cell, editor.EditedCell)
        Assert.Equal("01", CType(editor, Control).Text)

        ' Escape drops the typed text.
        CType(editor, Control).Text = "7F"
        PressOnEditor(editor, Keys.Escape)
        Assert.Null(grid.ActiveEditor)
        Assert.Empty(changes)
        Assert.Empty(finished)

        ' Enter takes it, read in the cell's base.
        grid.DoubleClickAt(75, 10)
        editor = grid.ActiveEditor
        CType(editor, Control).Text = "2A"
        PressOnEditor(editor, Keys.Enter)
        Assert.Null(grid.ActiveEditor)
        Assert.Equal(42, cell.Value)
        Dim change = Assert.Single(changes)
        Assert.Same(cell, change.Cell)
        Assert.Equal(42, change.Value)
        Assert.Same(cell, Assert.Single(finished))

        ' Text that is no hex number leaves the value alone.
        grid.DoubleClickAt(75, 10)
        CType(grid.ActiveEditor, Control).Text = "xyz"
        PressOnEditor(grid.ActiveEditor, Keys.Enter)
        Assert.Equal(42, cell.Value)
        Assert.Single(changes)
    End Sub

    <Fact>
    Public Sub RowsAddedAndRemoved_ShowInTheRowCountAndDrawingOrder()
        Dim grid = NewGrid(1)
        Dim red = grid.Rows.Add(ColoredRow(Color.Red))
        Dim green = grid.Rows.Add(ColoredRow(Color.Lime))
        grid.Rows.Add(ColoredRow(Color.Blue))
        red.SubRows.Add(ColoredRow(Color.Yellow))


        Assert.Equal(3, grid.Rows.Count)
        Assert.Equal({Color.Red.ToArgb(), Color.Lime.ToArgb(), Color.Blue.ToArgb(), SystemColors.Window.ToArgb()}, ColorsAt(grid, 10, 30, 50, 70))

        grid.Rows.Remove(green)
        grid.Rows.Insert(0, ColoredRow(Color.Cyan))
        red.Expanded = True
        Assert.Equal(3, grid.Rows.Count)
        ' A collapsed parent hides its sub-row; expanded, the sub-row follows it.
        Assert.Equal({Color.Cyan.ToArgb(), Color.Red.ToArgb(), Color.Yellow.ToArgb(), Color.Blue.ToArgb(), SystemColors.Window.ToArgb()}, ColorsAt(grid, 10, 30, 50, 70, 90))

        grid.Rows.Clear()
        Assert.Equal(0, grid.Rows.Count)
        Assert.Equal({SystemColors.Window.ToArgb()}, ColorsAt(grid, 10))
    End Sub

    <Fact>
    Public Sub CtrlV_FillsTheCellsFromTheSelectedRow()
        Dim grid = NewGrid(2)
        For i As Integer = 0 To 2
            grid.Rows.Add(NewRow(New FastTextCell("t" & i), New FastIntegerCell() With {.Value = i}))
        Next
        grid.SelectedRows.SetSingleSelectionOn(grid.Rows(1))
        Clipboard.SetText("alpha" & vbTab & "5" & vbCrLf & "beta" & vbTab & "6" & vbCrLf)

        grid.Press(Keys.Control Or Keys.V)

        Dim texts = grid.Rows.Select(Function(r) r.Cells(0).Text & "/" & CType(r.Cells(1), FastIntegerCell).Value).ToArray()
        Assert.Equal({"t0/0", "alpha/5", "beta/6"}, texts)
    End Sub

    <Fact>
    Public Sub IntegerCellText_FollowsBaseWordLengthAndHexFormats()
        Dim saved = {FastIntegerCell.Uint8HexFormat, FastIntegerCell.Uint16HexFormat, FastIntegerCell.Uint32HexFormat}
        Try
            Dim cell As New FastIntegerCell(FastIntegerCell.WordDataLength._32Bit) With {.Value = &H12345, .Base = BxNumberBase.Hexadecimal}
            ' The IDE's two settings: with and without leading zeros.
            FastIntegerCell.Uint8HexFormat = "00"
            FastIntegerCell.Uint32HexFormat = "h00 00 00 00"
            Assert.Equal("h00 01 23 45", cell.Text)
            FastIntegerCell.Uint32HexFormat = "h0"
            Assert.Equal("h12345", cell.Text)
            cell.WordLength = FastIntegerCell.WordDataLength._8Bit
            cell.Value = 10
            Assert.Equal("0A", cell.Text)
            FastIntegerCell.Uint8HexFormat = "X"
            Assert.Equal("A", cell.Text)
            cell.Base = BxNumberBase.Binary
            Assert.Equal("00001010", cell.Text)

            ' Shown text reads back to the value it shows.
            cell.Base = BxNumberBase.Hexadecimal
            cell.Text = "h00 01 23 45"
            Assert.Equal(&H12345, cell.Value)
            cell.Text = "FFFFFFFF"
            Assert.Equal(-1, cell.Value)
        Finally
            FastIntegerCell.Uint8HexFormat = saved(0)
            FastIntegerCell.Uint16HexFormat = saved(1)
            FastIntegerCell.Uint32HexFormat = saved(2)
        End Try
    End Sub

    <Fact>
    Public Sub DroppedRow_GoesIntoAFolderOrBesideARowAndIsRaised()
        Dim grid = NewGrid(1)
        grid.UserDragDrop = True
        Dim folder = grid.Rows.Add(NewRow(New FastTextCell("folder")))
        folder.AllowsDropToSubrows = True
        Dim a = grid.Rows.Add(NewRow(New FastTextCell("a")))
        Dim b = grid.Rows.Add(NewRow(New FastTextCell("b")))
        Dim dropped As Integer = 0
        AddHandler grid.DroppedRow, Sub(s, e) dropped += 1

        ' The middle of the folder row drops into it.
        grid.Drop(b, 25, 10)
        Assert.Same(folder, b.ParentRow)
        Assert.Equal(1, dropped)
        ' The lower half of row "a" (now at y 40..59, below the expanded folder) drops behind it.
        grid.Drop(b, 25, 55)
        Assert.Null(b.ParentRow)
        Assert.Equal({"folder", "a", "b"}, grid.Rows.Select(Function(r) r.Cells(0).Text).ToArray())
        ' A folder cannot go into itself.
        grid.Drop(folder, 25, 10)
        Assert.Null(folder.ParentRow)
        Assert.Equal(2, dropped)
    End Sub
End Class
