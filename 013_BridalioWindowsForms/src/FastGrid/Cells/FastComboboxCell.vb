Imports System.Drawing
Imports System.Windows.Forms

Namespace Cells

    ''' <summary>
    ''' A cell choosing one of a list of items, edited in place with a combo box. Its text is the
    ''' selected item's text (or, with DropDownStyle DropDown, any typed text); every change of
    ''' that text raises TextChanged, also when SelectedIndex is set in code or Clear empties it.
    ''' </summary>
    Public Class FastComboboxCell
        Inherits AbstractCell

        Private ReadOnly m_items As New List(Of Object)
        Private m_selectedIndex As Integer = -1
        Private m_text As String = String.Empty
        Private m_dropDownStyle As ComboBoxStyle = ComboBoxStyle.DropDown

        Public Property DropDownStyle() As ComboBoxStyle
            Get
                Return m_dropDownStyle
            End Get
            Set(ByVal value As ComboBoxStyle)
                m_dropDownStyle = value
            End Set
        End Property

        ''' <summary>
        ''' The items offered, in order.
        ''' </summary>
        Public ReadOnly Property Items() As IList(Of Object)
            Get
                Return m_items
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return m_items.Count
            End Get
        End Property

        Public Function Add(ByVal item As Object) As Integer
            m_items.Add(item)
            Return m_items.Count - 1
        End Function

        ''' <summary>
        ''' Removes every item, which also clears the selection and the text.
        ''' </summary>
        Public Sub Clear()
            m_items.Clear()
            m_selectedIndex = -1
            SetText(String.Empty)
        End Sub

        ''' <summary>
        ''' Index of the selected item, -1 for none.
        ''' </summary>
        Public Property SelectedIndex() As Integer
            Get
                Return m_selectedIndex
            End Get
            Set(ByVal value As Integer)
                If value < -1 OrElse value >= m_items.Count Then Throw New ArgumentOutOfRangeException("value")
                m_selectedIndex = value
                SetText(If(value = -1, String.Empty, ItemText(m_items(value))))
            End Set
        End Property

        Public ReadOnly Property SelectedItem() As Object
            Get
                If m_selectedIndex < 0 Then Return Nothing
                Return m_items(m_selectedIndex)
            End Get
        End Property

        ''' <summary>
        ''' Setting a text selects the first item of that text. With DropDownList a text that
        ''' names no item is ignored; with DropDown it is kept and the selection cleared.
        ''' </summary>
        Public Overrides Property Text() As String
            Get
                Return m_text
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = String.Empty
                Dim index As Integer = m_items.FindIndex(Function(item) ItemText(item) = value)
                If index >= 0 Then
                    Me.SelectedIndex = index
                ElseIf m_dropDownStyle <> ComboBoxStyle.DropDownList Then
                    m_selectedIndex = -1
                    SetText(value)
                End If
            End Set
        End Property

        Private Shared Function ItemText(ByVal item As Object) As String
            If item Is Nothing Then Return String.Empty
            Return item.ToString()
        End Function

        Private Sub SetText(ByVal value As String)
            If m_text <> value Then
                m_text = value
                OnTextChanged(EventArgs.Empty)
            End If
        End Sub

        Public Overrides Function CreateEditor() As ICellEditor
            If Me.Readonly Then Return Nothing
            Return New FastComboboxCellEditor(Me)
        End Function

        Friend Overrides Sub CommitEditor(ByVal editor As ICellEditor)
            Dim combo As ComboBox = TryCast(editor, ComboBox)
            If combo Is Nothing Then Return
            If combo.SelectedIndex >= 0 Then
                Me.SelectedIndex = combo.SelectedIndex
            Else
                Me.Text = combo.Text
            End If
        End Sub

        ''' <summary>
        ''' Draws the text with a drop-down arrow at the right edge.
        ''' </summary>
        Public Overrides Sub Draw(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal font As Font, ByVal foreColor As Color, ByVal images As ImageList)
            Dim arrowWidth As Integer = If(Me.Readonly, 0, Math.Min(9, bounds.Width))
            MyBase.Draw(graphics, New Rectangle(bounds.Left, bounds.Top, bounds.Width - arrowWidth, bounds.Height), font, foreColor, images)
            If arrowWidth > 0 Then
                Dim cx As Integer = bounds.Right - 5
                Dim cy As Integer = bounds.Top + bounds.Height \ 2
                graphics.FillPolygon(SystemBrushes.ControlDark, New Point() {New Point(cx - 3, cy - 1), New Point(cx + 4, cy - 1), New Point(cx, cy + 3)})
            End If
        End Sub

        Public Overrides Function Clone() As Object
            Dim c As New FastComboboxCell()
            CopyTo(c)
            c.m_items.AddRange(m_items)
            c.m_selectedIndex = m_selectedIndex
            c.m_text = m_text
            c.m_dropDownStyle = m_dropDownStyle
            Return c
        End Function
    End Class

End Namespace
