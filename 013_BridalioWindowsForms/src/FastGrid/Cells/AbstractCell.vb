Imports System.Drawing
Imports System.Windows.Forms
Imports Bridalio.Windows.Forms.Rows

Namespace Cells

    ''' <summary>
    ''' Base of every FastGrid cell: a piece of text (with an optional image from the grid's
    ''' ImageList) in one column of a FastRow. A cell that is not read-only hands out an in-place
    ''' editor through CreateEditor; the grid gives the edited text back through CommitEditor.
    ''' </summary>
    Public MustInherit Class AbstractCell
        Implements ICloneable

        Private m_row As FastRow
        Private m_readonly As Boolean
        Private m_imageIndex As Integer = -1
        Private m_foreColor As Color = Color.Empty

        ''' <summary>
        ''' Raised whenever the text the cell shows changes.
        ''' </summary>
        Public Event TextChanged As EventHandler

        ''' <summary>
        ''' The shown text.
        ''' </summary>
        Public MustOverride Property Text() As String

        ''' <summary>
        ''' Gets the row this cell belongs to, Nothing until it is added to a row's Cells.
        ''' </summary>
        Public ReadOnly Property Row() As FastRow
            Get
                Return m_row
            End Get
        End Property

        ''' <summary>
        ''' Gets the grid that shows this cell, Nothing while its row is in no grid.
        ''' </summary>
        Public ReadOnly Property Grid() As FastGrid
            Get
                If m_row Is Nothing Then Return Nothing
                Return m_row.Grid
            End Get
        End Property

        ''' <summary>
        ''' Gets the index of this cell in its row, which is also its column index.
        ''' </summary>
        Public ReadOnly Property ColumnIndex() As Integer
            Get
                If m_row Is Nothing Then Return -1
                Return m_row.Cells.IndexOf(Me)
            End Get
        End Property

        ''' <summary>
        ''' A read-only cell gets no editor.
        ''' </summary>
        Public Property [Readonly]() As Boolean
            Get
                Return m_readonly
            End Get
            Set(ByVal value As Boolean)
                m_readonly = value
            End Set
        End Property

        ''' <summary>
        ''' Index into the grid's ImageList; -1 shows no image.
        ''' </summary>
        Public Property ImageIndex() As Integer
            Get
                Return m_imageIndex
            End Get
            Set(ByVal value As Integer)
                If m_imageIndex <> value Then
                    m_imageIndex = value
                    Invalidate()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text colour; Color.Empty takes the grid's ForeColor.
        ''' </summary>
        Public Property ForeColor() As Color
            Get
                Return m_foreColor
            End Get
            Set(ByVal value As Color)
                m_foreColor = value
                Invalidate()
            End Set
        End Property

        Public Property Tag() As Object

        Friend Sub SetRow(ByVal row As FastRow)
            m_row = row
        End Sub

        ''' <summary>
        ''' Raises TextChanged and repaints the grid.
        ''' </summary>
        Protected Overridable Sub OnTextChanged(ByVal e As EventArgs)
            RaiseEvent TextChanged(Me, e)
            Invalidate()
        End Sub

        ''' <summary>
        ''' Repaints the grid that shows this cell (skipped while the grid is between BeginUpdate
        ''' and EndUpdate).
        ''' </summary>
        Protected Sub Invalidate()
            Dim g As FastGrid = Me.Grid
            If g IsNot Nothing Then
                g.RequestRepaint()
            End If
        End Sub

        ''' <summary>
        ''' Creates the in-place editor, or Nothing where the cell cannot be edited.
        ''' </summary>
        Public Overridable Function CreateEditor() As ICellEditor
            Return Nothing
        End Function

        ''' <summary>
        ''' Takes the result of an editor made by CreateEditor into the cell.
        ''' </summary>
        Friend Overridable Sub CommitEditor(ByVal editor As ICellEditor)
            Dim ctl As Control = TryCast(editor, Control)
            If ctl IsNot Nothing Then
                Me.Text = ctl.Text
            End If
        End Sub

        ''' <summary>
        ''' Orders two cells of one column; the base compares the texts, ignoring case.
        ''' </summary>
        Public Overridable Function CompareTo(ByVal other As AbstractCell) As Integer
            If other Is Nothing Then Return 1
            Return String.Compare(Me.Text, other.Text, StringComparison.CurrentCultureIgnoreCase)
        End Function

        ''' <summary>
        ''' Draws the cell's image and text into bounds.
        ''' </summary>
        Public Overridable Sub Draw(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal font As Font, ByVal foreColor As Color, ByVal images As ImageList)
            Dim textBounds As Rectangle = bounds
            If images IsNot Nothing AndAlso m_imageIndex >= 0 AndAlso m_imageIndex < images.Images.Count Then
                Dim sz As Size = images.ImageSize
                Dim y As Integer = bounds.Top + (bounds.Height - sz.Height) \ 2
                graphics.DrawImage(images.Images(m_imageIndex), New Rectangle(bounds.Left + 1, y, sz.Width, sz.Height))
                textBounds = New Rectangle(bounds.Left + sz.Width + 3, bounds.Top, Math.Max(0, bounds.Width - sz.Width - 3), bounds.Height)
            End If
            If Not m_foreColor.IsEmpty Then foreColor = m_foreColor
            TextRenderer.DrawText(graphics, Me.Text, font, textBounds, foreColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine)
        End Sub

        ''' <summary>
        ''' Width the image takes in front of the text, used to place the editor over the text.
        ''' </summary>
        Friend Function ImageWidth(ByVal images As ImageList) As Integer
            If images IsNot Nothing AndAlso m_imageIndex >= 0 AndAlso m_imageIndex < images.Images.Count Then
                Return images.ImageSize.Width + 3
            End If
            Return 0
        End Function

        Public MustOverride Function Clone() As Object Implements ICloneable.Clone

        ''' <summary>
        ''' Copies the common settings onto a clone.
        ''' </summary>
        Protected Sub CopyTo(ByVal target As AbstractCell)
            target.m_readonly = m_readonly
            target.m_imageIndex = m_imageIndex
            target.m_foreColor = m_foreColor
            target.Tag = Tag
        End Sub

        Public Overrides Function ToString() As String
            Return Me.Text
        End Function
    End Class

End Namespace
